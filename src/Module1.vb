' Runs a batch export of per-shop data to XML files. Main sets the database connection string and
' loads the configuration before EsportaStrategy runs, since the export reads both. In SERVER mode
' the shops that qualify are exported one by one into the temp folder. Their files are then either
' moved to a tool folder or sent by FTP. Only after a successful transfer does each exported shop
' get the cutoff time stored as its last sync date. Failures are logged and reported through a
' message box.
Imports ExportSELLOUT.fendalia.common

Module Module1

    Sub Main()
        '''Imposto la stringa di connessione al database
        SQLDatabase.ConnectionString = My.Settings.cnnDbNegozi
        Manager.CFGManager.caricaImpostazioni()
        EsportaStrategy()

    End Sub

    Private Sub EsportaStrategy()
        Try
            Dim syncmng As New Manager.SyncManager
            Dim nmng As New Manager.NegoziManager
            Dim listaCodNeg As New List(Of String)
            Dim l_Neg As Manager.NegoziManager.Negozio = Nothing
            Dim l_codNegConEsito As New List(Of String)
            Dim fullpath As String = String.Empty
            Dim esito As Boolean = True
            ' Built from the configured source and FTP paths; it is used only on the FTP branch
            ' further down.
            Dim files As New Manager.FilesManager(Manager.CFGManager.FilesSrcPath, Manager.CFGManager.FTPPath)
            ' The same cutoff value is passed to the export and later stored as the sync date, so
            ' both use one instant.
            Dim DataAttuale As Date = Now
            '''ultimo minuto
            DataAttuale = DataAttuale.AddMinutes(-5)
            ' Truncates to a whole minute after stepping back five minutes. For example,
            ' 10:32:47.250 becomes 10:27:47.250 and then 10:27:00.000.
            DataAttuale = DataAttuale.AddSeconds(-DataAttuale.Second)
            DataAttuale = DataAttuale.AddMilliseconds(-DataAttuale.Millisecond)

            If Manager.CFGManager.Modalita.ToUpper = "SERVER" Then
                Dim listaNegAbilitatiPerStrategy As New List(Of String)
                For Each cod As String In nmng.getListaCodiciNegozi()
                    l_Neg = nmng.leggiNegozio(cod)
                    ' Keeps shops that are not disabled and have a startup date after the
                    ' 01-01-1950 cutoff. A shop without a startup date is skipped before the
                    ' comparison runs.
                    If Not l_Neg.disabilitato And l_Neg.DataStartUP.HasValue Then
                        If l_Neg.DataStartUP > "01-01-1950" Then
                            listaNegAbilitatiPerStrategy.Add(cod)
                        End If
                    End If
                Next
                ' With no eligible shop, the method stops here: no file is written and no sync
                ' date changes.
                If listaNegAbilitatiPerStrategy.Count = 0 Then
                    frmMsgBox.MostraMessaggio("Non è disponibile nessun negozio per l'esportazione di SELLOUT.", frmMsgBox.tipoFinestra.Ok, frmMsgBox.defaultposition.Si, Nothing)
                    Exit Sub
                End If
                Dim path As String = IO.Path.GetTempPath
                Threading.Thread.Sleep(50)
                For Each cod As String In listaNegAbilitatiPerStrategy
                    l_Neg = nmng.leggiNegozio(cod)
                    Try
                        ' Reset on each pass so that a failure never removes the file path of the
                        ' previous shop.
                        fullpath = ""
                        Dim xmldoc As New Xml.XmlDocument
                        syncmng.ExportaMicroStrategy(l_Neg, l_Neg.SyncBen, DataAttuale, xmldoc)
                        ' The name is the configured prefix, the shop ID, an underscore, the
                        ' current time as yyyyMMdd_HHmmss, and .xml.
                        fullpath = Manager.CFGManager.SyncBenFTPPrefisso + l_Neg.IDNegozio + "_" + Format(Now, "yyyyMMdd_HHmmss") + ".xml"
                        fullpath = IO.Path.Combine(path, fullpath)
                        xmldoc.Save(fullpath)
                        ' A shop is added to both lists only after its file has been saved, so the
                        ' later steps see only shops whose export succeeded.
                        listaCodNeg.Add(fullpath)
                        l_codNegConEsito.Add(l_Neg.IDNegozio)
                    Catch ex As Exception
                        Try
                            ' Takes any file of the failing shop out of the transfer list, so that
                            ' shop is neither sent nor dated.
                            If listaCodNeg.Contains(fullpath) Then
                                listaCodNeg.Remove(fullpath)
                            End If
                        Catch ex1 As Exception
                            MyLog.SystemError("ExportMicro", "Errore nella rimozione del file/negozio dalla sincronizzazione con MicroStategy per il negozio " + l_Neg.IDNegozio + ": " + ex1.Message + If(ex1.InnerException Is Nothing, "", " (" + ex1.InnerException.Message + ")"), ex1)
                        End Try
                        esito = False
                        MyLog.UserError("ExportMicro", "Errore nell'esportazione MicroStategy per il negozio " + l_Neg.IDNegozio + ": " + ex.Message + If(ex.InnerException Is Nothing, "", " (" + ex.InnerException.Message + ")"), ex)
                        MyLog.SystemError("ExportMicro", "Errore nell'esportazione MicroStategy per il negozio " + l_Neg.IDNegozio + ": " + ex.Message + If(ex.InnerException Is Nothing, "", " (" + ex.InnerException.Message + ")"), ex)
                    End Try
                Next
                If Manager.CFGManager.SyncBenByTool Then '''Se è attiva l'opzione per spostare nella cartella per il tool
                    ' Clears failures from the export phase. A shop whose export failed therefore
                    ' shows no message box on this branch; only a failed move does.
                    esito = True
                    '''sposto i File nella cartella per il tool
                    For Each fullpath In listaCodNeg
                        Dim tentativi As Integer = 0
                        Try
                            Dim nomefile As String = IO.Path.GetFileName(fullpath)
                            Dim dest As String = IO.Path.Combine(Manager.CFGManager.SyncBenByToolPath, nomefile)
                            IO.File.Move(fullpath, dest)
                            Application.DoEvents()
                            ' Retries the move up to six more times, calling DoEvents between
                            ' tries, for as long as the destination file is missing.
                            While Not IO.File.Exists(dest) And tentativi < 6
                                tentativi = tentativi + 1
                                Try
                                    IO.File.Move(fullpath, dest)
                                Catch ex As Exception
                                End Try
                                Application.DoEvents()
                            End While
                            If Not IO.File.Exists(dest) Then
                                Throw New Exception("ATTENZIONE!, il file dalla cartella temporanea non è stato spostato")
                            End If
                        Catch ex As Exception
                            esito = False
                            MyLog.UserError("ExportMicro", "Impossibile esportare i dati in FTP!", ex)
                            MyLog.SystemError("ExportMicro", "Impossibile esportare i dati in FTP!", ex)
                            ' The first file that cannot be moved stops the loop, and no sync date
                            ' is updated.
                            Exit For
                        End Try
                    Next
                    If esito Then
                        '''Se i file sono stati correttamente spostati aggiorno le date
                        For Each codice As String In l_codNegConEsito
                            ' Re-reads each shop before its sync date is written to the cutoff.
                            l_Neg = nmng.leggiNegozio(codice)
                            nmng.ImpostaDataSyncStrategi(l_Neg, DataAttuale)
                        Next
                    End If

                ElseIf Not files.putFTPFiles(listaCodNeg, Manager.CFGManager.SyncBenFTPFolder, Manager.CFGManager.SyncBenFTPPath, Manager.CFGManager.SyncBenFTPUser, Manager.CFGManager.SyncBenFTPPsw, True) Then
                    esito = False
                    MyLog.UserError("ExportMicro", "Impossibile esportare i dati in FTP!", Nothing)
                    MyLog.SystemError("ExportMicro", "Impossibile esportare i dati in FTP!", Nothing)
                Else
                    ' The upload succeeded, so sync dates are updated for the exported shops, even
                    ' if another shop's export failed earlier.
                    For Each codice As String In l_codNegConEsito
                        l_Neg = nmng.leggiNegozio(codice)
                        nmng.ImpostaDataSyncStrategi(l_Neg, DataAttuale)
                    Next

                End If
            End If
            If Not esito Then
                frmMsgBox.MostraMessaggio("Errore nell'esportazione dei dati a MicroStrategy!", frmMsgBox.tipoFinestra.Ok, frmMsgBox.defaultposition.Si, Nothing)
            End If
        Catch ex As Exception
            ' Catches any error that escapes the steps above and shows its message to the user.
            frmMsgBox.MostraMessaggio("Importazione fallita: " + ex.Message, frmMsgBox.tipoFinestra.Ok, frmMsgBox.defaultposition.Si, Nothing)
        End Try
    End Sub

End Module
