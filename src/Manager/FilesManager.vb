' Moves and catalogues store data files between a source folder, a working folder under the
' application directory, an archive folder and FTP exchange folders, and turns downloaded XML
' files into DataTables. getFile and getFiles unpack zip archives, including zips nested inside
' them, into temporary folders whose names start with tmpName. They sort the results by file name
' into the working subfolders, and cancellaDirectoryTMP removes those temporary folders in a
' Finally block. putFTPFiles, getFTPFiles and delFTPFiles pick the remote IN or OUT folder from
' TipoChiamante, so a Server and a Client read and write opposite folders. getFTPFiles fills
' IN_Negozi\<IDNegozio>, and caricaDataTable and cancellaFilesImportazione then read and clear
' that folder. Progress is reported through OperazioneInCorso and OperazioneCompletata.
Imports System.IO

Imports ICSharpCode.SharpZipLib.Checksum
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core

Imports ExportSELLOUT.fendalia.common

Namespace Manager
''' <summary>
''' Classe per la gestione dello spostamento e cancellazione dei files
''' presenti nella cartella del terminale ed effettua l'inoltro ad una cartella
''' preposta per la memorizzazione;
''' inoltre provvede alla cancellazione dei files non utili o non catalogati;
''' 
''' questa classe si occupa anche dell'inserimento e prelievo del file DataSync.zip
''' nella cartella IN del negozio
''' 
''' </summary>
''' <remarks></remarks>

Public Class FilesManager
    ''' <summary>
    ''' Evento generato durante l'operazione di spostamento o esportazione dei files
    ''' </summary>
    ''' <remarks></remarks>
    Public Event OperazioneInCorso(ByVal Avanzamento As Integer, ByVal Totale As Integer)
    ''' <summary>
    ''' Evento lanciato alla conclusione dell'operazione di spostamento o esportazione dei files
    ''' </summary>
    ''' <remarks></remarks>
    Public Event OperazioneCompletata()

    ''' <summary>
    ''' Chooses the working subfolder and the file-name rule in getFile, getFiles and spostaFile.
    ''' Inventario has no Case in any of those Select blocks: it keeps an empty folder name, and
    ''' valutaSeSpostareIlFile returns False for it.
    ''' </summary>
    Public Enum TipoFile
        Ordine
        Tabella
        Negozio
        PackingList
        Inventario
    End Enum

    ''' <summary>
    ''' Picks the FTP folder pairing: a Server reads and deletes in /OUT/ and uploads to /IN/, and a
    ''' Client does the reverse, so each side reads what the other wrote.
    ''' </summary>
    Public Enum TipoChiamante
        Client
        Server
    End Enum

    ''' <summary>
    ''' Each member maps to one XML file in caricaDataTable. For example, OperatoriNegozio reads
    ''' Operatori.xml and MovimentiInventario reads MovInv.xml, while Fatture and FattureT both read
    ''' Fatture.xml.
    ''' </summary>
    Public Enum TipoDataTable
        Trasferimenti
        DesVar
        Negozi
        PossessoriNegozi
        MarchiNegozio
        OperatoriNegozio
        StagioniNegozio
        Giacenze
        Articoli
        BarCode
        Scontrini
        Tirella
        Options
        Spezzato
        MovimentiInventario
        Fatture
        FattureT
        Iva
        ScontriniPromo
    End Enum

    ''' <summary>
    ''' Subfolder names under the working folder. IN_Negozi is also used directly under the system
    ''' temp path by putFTPFiles, getFTPFiles and possoEseguireEsportazioneRidotta.
    ''' </summary>
    Private Const NegoziNameFolder As String = "Negozi"
    Private Const TabelleNameFolder As String = "Tabelle"
    Private Const OrdiniNameFolder As String = "Ordini"
    Private Const PackingListNameFolder As String = "PackingList"
    Private Const IN_NegoziNameFolder As String = "IN_Negozi"

    ''' <summary>
    ''' Sevrono ad evitare che la grossa mole di invocazioni in rapida sucessione freezi il form chiamante
    ''' </summary>
    ''' <remarks></remarks>
    Private AggiornaProgressBarEvent As New System.EventArgs
    ''' <summary>
    ''' Each FTP method replaces this field with a new client built from its own credentials, so it
    ''' always holds the client of the most recent call on this instance.
    ''' </summary>
    Private ftp As ExportSELLOUT.fendalia.common.FTPclient

    ''' <summary>
    ''' Working folder, StartupPath\WorkingDir\ with a trailing separator. Files accepted by
    ''' getFile, getFiles and getFTPFiles end up in its subfolders.
    ''' </summary>
    Private mFilesDstPath As String
    ''' <summary>
    ''' Folder scanned by getFiles. Every file in it is processed and then deleted.
    ''' </summary>
    Private mFilesSrcPath As String
    ''' <summary>
    ''' FTP host passed to FTPclient by the methods that take a Negozio. The user name is the
    ''' store's IDNegozio.
    ''' </summary>
    Private mFilesFtpPath As String
    ''' <summary>
    ''' Value of Path.GetTempPath, which ends with a separator. That lets tmpName and a GUID be
    ''' appended directly, and lets cancellaDirectoryTMP strip it off to get a folder's leaf name.
    ''' </summary>
    Private mFilesTmpPath As String
    ''' <summary>
    ''' Archive root, StartupPath\Archive\. The catalogue methods build year and season subfolders
    ''' under it.
    ''' </summary>
    Private mFilesArchivePath As String

    ''' <summary>
    ''' Prefix of every temporary extraction folder made by getFile and getFiles.
    ''' cancellaDirectoryTMP deletes any folder in the temp path whose name starts with it, so
    ''' changing it here changes what gets cleaned up.
    ''' </summary>
    Private Const tmpName As String = "SPCX56G01"

    ''' <summary>
    ''' Costruttore della classe; indicare il path dove sono contenuti i files
    ''' (solitamente sotto /Windows/FlashDisk) per la copia dei file ed il path
    ''' di destinazione (solitamente sotto \MyDocuments) e cosi pure i file ed il path
    ''' per gestire l'invio e ricezione dei file dal sito FTP
    ''' </summary>
    ''' <param name="FilesSrcPath"></param>
    ''' <param name="FTPPath"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal FilesSrcPath As String, ByVal FTPPath As String)
        ' Only stores paths and creates nothing on disk. The base working subfolders appear when
        ' controllaCartelleBase runs from getFile, getFiles or getFTPFiles.
        Try
            mFilesDstPath = Application.StartupPath & "\WorkingDir\"
            mFilesArchivePath = Application.StartupPath & "\Archive\"
            Me.mFilesSrcPath = FilesSrcPath
            Me.mFilesFtpPath = FTPPath
            Me.mFilesTmpPath = System.IO.Path.GetTempPath
        Catch ex As Exception
            Throw New Exception("Errore nel costruttore di FilesManager!", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Controlla che siano presenti le cartelle base per gestire la copia dei vari file;
    ''' inoltre legge tutti i path per abilitare le varie operazioni
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub controllaCartelleBase()
        ' Creates the five working subfolders if they are absent. CreateDirectory also creates
        ' WorkingDir itself on first use. Any failure is wrapped and rethrown, which stops the
        ' calling import before any file is moved.
        Try
            If Not System.IO.Directory.Exists(mFilesDstPath & NegoziNameFolder) Then
                System.IO.Directory.CreateDirectory(mFilesDstPath & "\" & NegoziNameFolder)
                System.Threading.Thread.Sleep(50)
            End If

            If Not System.IO.Directory.Exists(mFilesDstPath & OrdiniNameFolder) Then
                System.IO.Directory.CreateDirectory(mFilesDstPath & "\" & OrdiniNameFolder)
                System.Threading.Thread.Sleep(50)
            End If

            If Not System.IO.Directory.Exists(mFilesDstPath & TabelleNameFolder) Then
                System.IO.Directory.CreateDirectory(mFilesDstPath & "\" & TabelleNameFolder)
                System.Threading.Thread.Sleep(50)
            End If

            If Not System.IO.Directory.Exists(mFilesDstPath & PackingListNameFolder) Then
                System.IO.Directory.CreateDirectory(mFilesDstPath & "\" & PackingListNameFolder)
                System.Threading.Thread.Sleep(50)
            End If

            If Not System.IO.Directory.Exists(mFilesDstPath & IN_NegoziNameFolder) Then
                System.IO.Directory.CreateDirectory(mFilesDstPath & "\" & IN_NegoziNameFolder)
                System.Threading.Thread.Sleep(50)
            End If
        Catch ex As Exception
            Throw New Exception("Eccezione nella creazione della struttura base delle cartelle", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Si occupa di catalogare i files della PackingList
    ''' </summary>
    ''' <param name="NomeFilePLB"></param>
    ''' <param name="NomeFileLSB"></param>
    ''' <param name="Stagioni"></param>
    ''' <param name="AnnoLst"></param>
    ''' <remarks></remarks>
    Public Sub catalogaPL(ByVal NomeFilePLB As String, ByVal NomeFileLSB As String, ByVal Stagioni As String, ByVal AnnoLst As List(Of String), Optional ByVal CancellaFile As Boolean = True)
        ' Season flags derived from the Stagioni letters. Each flag selects one archive
        ' destination, and several can be set at once.
        Dim Inv As Boolean = False
        Dim Ant As Boolean = False
        Dim Per As Boolean = False

        Dim DestAI As String
        Dim PathPL As String
        Dim DestPE As String
        Dim InvDest As String

        Try
            ' Contains is case-sensitive, so only upper-case letters count. For example, "AI" sets
            ' only Ant, "PC" sets Per and Inv, and "ai" sets nothing, so no file is copied.
            If Stagioni.Contains("A") Or Stagioni.Contains("I") Then Ant = True
            If Stagioni.Contains("P") Or Stagioni.Contains("E") Then Per = True
            If Stagioni.Contains("C") Then Inv = True

            ' Relies on mFilesArchivePath ending with a separator, which gives Archive\PackingList
            ' without an extra "\".
            PathPL = Me.mFilesArchivePath & PackingListNameFolder

            For Each Anno As String In AnnoLst
                'aggiunto per uniformare gli anni nell'importazione delle pl.
                If CInt(Anno) < 100 Then Anno = 2000 + CInt(Anno)

                ' For year 2015 the paths are Archive\PackingList\2015\AI\, ...\2015\PE\ and
                ' ...\2015\. Each ends with a separator so a file name can be appended.
                DestAI = PathPL & "\" & Anno & "\AI\"
                DestPE = PathPL & "\" & Anno & "\PE\"
                InvDest = PathPL & "\" & Anno & "\"

                If Ant Then
                    If Not System.IO.Directory.Exists(DestAI) Then System.IO.Directory.CreateDirectory(DestAI)
                    System.Threading.Thread.Sleep(50)

                    ' File.Copy without the overwrite flag throws when the target exists, so a
                    ' previous copy with the same name is removed first. Re-cataloguing the same
                    ' packing list therefore replaces it.
                    If System.IO.File.Exists(DestAI & System.IO.Path.GetFileName(NomeFilePLB)) Then
                        System.IO.File.Delete(DestAI & System.IO.Path.GetFileName(NomeFilePLB))
                        System.Threading.Thread.Sleep(50)
                    End If
                    System.IO.File.Copy(NomeFilePLB, DestAI & System.IO.Path.GetFileName(NomeFilePLB))
                    System.Threading.Thread.Sleep(50)

                    ' The LSB file is optional. An empty or whitespace-only name skips its copy,
                    ' and only the PLB file is archived.
                    If NomeFileLSB.Trim <> "" Then
                        If System.IO.File.Exists(DestAI & System.IO.Path.GetFileName(NomeFileLSB)) Then
                            System.IO.File.Delete(DestAI & System.IO.Path.GetFileName(NomeFileLSB))
                            System.Threading.Thread.Sleep(50)
                        End If
                        System.IO.File.Copy(NomeFileLSB, DestAI & System.IO.Path.GetFileName(NomeFileLSB))
                        System.Threading.Thread.Sleep(50)
                    End If
                End If

                If Per Then
                    If Not System.IO.Directory.Exists(DestPE) Then System.IO.Directory.CreateDirectory(DestPE)
                    System.Threading.Thread.Sleep(50)

                    If System.IO.File.Exists(DestPE & System.IO.Path.GetFileName(NomeFilePLB)) Then
                        System.IO.File.Delete(DestPE & System.IO.Path.GetFileName(NomeFilePLB))
                        System.Threading.Thread.Sleep(50)
                    End If
                    System.IO.File.Copy(NomeFilePLB, DestPE & System.IO.Path.GetFileName(NomeFilePLB))
                    System.Threading.Thread.Sleep(50)

                    If NomeFileLSB.Trim <> "" Then
                        If System.IO.File.Exists(DestPE & System.IO.Path.GetFileName(NomeFileLSB)) Then
                            System.IO.File.Delete(DestPE & System.IO.Path.GetFileName(NomeFileLSB))
                            System.Threading.Thread.Sleep(50)
                        End If
                        System.IO.File.Copy(NomeFileLSB, DestPE & System.IO.Path.GetFileName(NomeFileLSB))
                        System.Threading.Thread.Sleep(50)
                    End If
                End If

                ' Season "C" has no season subfolder. These files go directly into the year
                ' folder, beside AI and PE.
                If Inv Then
                    If Not System.IO.Directory.Exists(InvDest) Then System.IO.Directory.CreateDirectory(InvDest)
                    System.Threading.Thread.Sleep(50)

                    If System.IO.File.Exists(InvDest & System.IO.Path.GetFileName(NomeFilePLB)) Then
                        System.IO.File.Delete(InvDest & System.IO.Path.GetFileName(NomeFilePLB))
                        System.Threading.Thread.Sleep(50)
                    End If
                    System.IO.File.Copy(NomeFilePLB, InvDest & System.IO.Path.GetFileName(NomeFilePLB))
                    System.Threading.Thread.Sleep(50)

                    If NomeFileLSB.Trim <> "" Then
                        If System.IO.File.Exists(InvDest & System.IO.Path.GetFileName(NomeFileLSB)) Then
                            System.IO.File.Delete(InvDest & System.IO.Path.GetFileName(NomeFileLSB))
                            System.Threading.Thread.Sleep(50)
                        End If
                        System.IO.File.Copy(NomeFileLSB, InvDest & System.IO.Path.GetFileName(NomeFileLSB))
                        System.Threading.Thread.Sleep(50)
                    End If
                End If
            Next

            ' Runs only after every year and season has been copied, because each copy reads from
            ' the original files.
            If CancellaFile Then
                System.IO.File.Delete(NomeFilePLB)
                System.Threading.Thread.Sleep(50)
                If NomeFileLSB <> "" Then System.IO.File.Delete(NomeFileLSB)
                System.Threading.Thread.Sleep(50)
            End If
        Catch ex As Exception
            ' Errors are logged, not rethrown, so the caller gets no signal. Copies already made
            ' remain, and the source files are kept if the failure came before this deletion.
            MyLog.SystemError("FilesManager", "Errore nella catalogazione delle PackingList: " & NomeFilePLB, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Si occupa di catalogare i files dell'Ordine
    ''' </summary>
    ''' <param name="NomeFile"></param>
    ''' <param name="Stagioni"></param>
    ''' <param name="AnnoLst"></param>
    ''' <remarks></remarks>
    Public Sub catalogaOrdine(ByVal NomeFile As String, ByVal Stagioni As String, ByVal AnnoLst As List(Of String), Optional ByVal CancellaFile As Boolean = True)
        ' Same scheme as catalogaPL for a single order file, with only the AI and PE destinations.
        ' The letter C is ignored here.
        Dim Ant As Boolean = False
        Dim Per As Boolean = False

        Dim DestAI As String
        Dim PathOR As String
        Dim DestPE As String
        Dim Anno As String

        Try
            If Stagioni.Contains("A") Or Stagioni.Contains("I") Then Ant = True
            If Stagioni.Contains("P") Or Stagioni.Contains("E") Then Per = True
            PathOR = Me.mFilesArchivePath & OrdiniNameFolder

            For Each Anno In AnnoLst
                'aggiunto per uniformare gli anni nell'importazione delle pl.
                If CInt(Anno) < 100 Then Anno = 2000 + CInt(Anno)

                DestAI = PathOR & "\" & Anno & "\AI\"
                DestPE = PathOR & "\" & Anno & "\PE\"

                If Ant Then
                    If Not System.IO.Directory.Exists(DestAI) Then System.IO.Directory.CreateDirectory(DestAI)
                    System.Threading.Thread.Sleep(50)

                    If System.IO.File.Exists(DestAI & System.IO.Path.GetFileName(NomeFile)) Then
                        System.IO.File.Delete(DestAI & System.IO.Path.GetFileName(NomeFile))
                        System.Threading.Thread.Sleep(50)
                    End If
                    System.IO.File.Copy(NomeFile, DestAI & System.IO.Path.GetFileName(NomeFile))
                    System.Threading.Thread.Sleep(50)
                End If

                If Per Then
                    If Not System.IO.Directory.Exists(DestPE) Then System.IO.Directory.CreateDirectory(DestPE)
                    System.Threading.Thread.Sleep(50)

                    If System.IO.File.Exists(DestPE & System.IO.Path.GetFileName(NomeFile)) Then
                        System.IO.File.Delete(DestPE & System.IO.Path.GetFileName(NomeFile))
                        System.Threading.Thread.Sleep(50)
                    End If
                    System.IO.File.Copy(NomeFile, DestPE & System.IO.Path.GetFileName(NomeFile))
                    System.Threading.Thread.Sleep(50)
                End If
            Next

            ' With CancellaFile False, the order stays in place after archiving, for example so a
            ' caller can process it further.
            If CancellaFile Then
                System.IO.File.Delete(NomeFile)
                System.Threading.Thread.Sleep(50)
            End If
        Catch ex As Exception
            ' As in catalogaPL, the failure is only logged: copies already made to some years stay
            ' in place and the source is not deleted.
            ExportSELLOUT.fendalia.common.MyLog.SystemError("FilesManager", "Errore nella catalogazione degli ordini: " & NomeFile, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sposta il file contenente le Tabelle e lo cataloga ad una data e ore specifica
    ''' </summary>
    ''' <param name="nomeFileTabelle"></param>
    ''' <remarks></remarks>
    Public Sub catalogaTabelle(ByVal nomeFileTabelle As String)
        ' Timestamp built from unpadded date and time parts, so its length varies: month 3 adds
        ' "3" and month 12 adds "12".
        Dim oraCreazione As String = Now.Year & Now.Month & Now.Day & Now.Hour & Now.Minute & Now.Second

        If Not System.IO.Directory.Exists(Me.mFilesArchivePath & TabelleNameFolder) Then System.IO.Directory.CreateDirectory(Me.mFilesArchivePath & TabelleNameFolder)
        System.Threading.Thread.Sleep(50)

        ' Moves the file into Archive\Tabelle with the timestamp inserted before the extension,
        ' for example tabelle.xml to tabelle<timestamp>.xml. File.Move throws if that name already
        ' exists, and nothing here catches the error.
        System.IO.File.Move(nomeFileTabelle, Me.mFilesArchivePath & "Tabelle\" & System.IO.Path.GetFileNameWithoutExtension(nomeFileTabelle) & oraCreazione & System.IO.Path.GetExtension(nomeFileTabelle))
        System.Threading.Thread.Sleep(50)
    End Sub

    ''' <summary>
    ''' Sposta il file contenente la tabella dei negozi e lo cataloga ad una data e ore specifica
    ''' </summary>
    ''' <param name="nomeFileNegozi"></param>
    ''' <remarks></remarks>
    Public Sub catalogaNegozi(ByVal nomeFileNegozi As String)
        ' Same unpadded timestamp as catalogaTabelle, used to give each archived store table its
        ' own name.
        Dim oraCreazione As String = Now.Year & Now.Month & Now.Day & Now.Hour & Now.Minute & Now.Second

        If Not System.IO.Directory.Exists(Me.mFilesArchivePath & NegoziNameFolder) Then System.IO.Directory.CreateDirectory(Me.mFilesArchivePath & NegoziNameFolder)
        System.Threading.Thread.Sleep(50)

        ' The file is moved into Archive\Negozi, so it no longer exists at its source path
        ' afterwards. An existing target name makes Move throw to the caller.
        System.IO.File.Move(nomeFileNegozi, Me.mFilesArchivePath & "Negozi\" & System.IO.Path.GetFileNameWithoutExtension(nomeFileNegozi) & oraCreazione & System.IO.Path.GetExtension(nomeFileNegozi))
        System.Threading.Thread.Sleep(50)
    End Sub

    ''' <summary>
    ''' Wrapper alla funzione di importazione files in modo da poterla richiamare trami
    ''' una invocazione asincrona
    ''' </summary>
    ''' <param name="MyFile"></param>
    ''' <param name="Tipo"></param>
    ''' <remarks></remarks>
    Public Function getFile(ByVal MyFile As String, ByVal Tipo As FilesManager.TipoFile) As List(Of String)
        ' The scope joins or starts an ambient transaction with the options in SQLDatabase.objTO.
        ' It is completed only when processing succeeds, so an exception leaves it uncompleted.
        Using Scope As New System.Transactions.TransactionScope(Transactions.TransactionScopeOption.Required, _
                                                                ExportSELLOUT.fendalia.common.SQLDatabase.objTO)
            Try
                Dim tmpDst As System.IO.FileInfo()
                Dim dstName As String
                Dim lstFileAppoggio As IO.DirectoryInfo, lstFileDest As IO.DirectoryInfo
                Dim file As IO.FileInfo
                Dim lstStr As List(Of String)
                Dim destStr As String, destPath As String
                Dim srcFolder As String
                Dim srcFiles As IO.FileInfo()
                Dim singleFile As IO.FileInfo

                Try
                    lstStr = New List(Of String)

                    dstName = ""
                    ' Default staging location. It is replaced by a unique temporary folder when
                    ' the input is a zip.
                    destPath = Me.mFilesTmpPath
                    destStr = ""
                    srcFolder = ""

                    file = New IO.FileInfo(MyFile)
                    'controllo che tutte le cartelle di destinazione siano presenti
                    Me.controllaCartelleBase()
                    
                    ' Maps the requested type to its working subfolder. A type without a Case,
                    ' such as Inventario, leaves destStr empty.
                    Select Case Tipo
                        Case FilesManager.TipoFile.Negozio
                            destStr = NegoziNameFolder
                        Case FilesManager.TipoFile.Ordine
                            destStr = OrdiniNameFolder
                        Case FilesManager.TipoFile.PackingList
                            destStr = PackingListNameFolder
                        Case FilesManager.TipoFile.Tabella
                            destStr = TabelleNameFolder
                    End Select
                    ' A zip input is unpacked and its entries are judged one by one. Any other
                    ' file is judged by its own name in the Else branch.
                    If System.IO.Path.GetExtension(file.Name).ToLower = ".zip" Then
                        '========================================================================
                        '================  PACKING LlST FILES   =================================
                        destPath = Me.mFilesTmpPath & tmpName & Guid.NewGuid.ToString
                        ' The GUID makes the folder name unique, and the tmpName prefix lets
                        ' cancellaDirectoryTMP find and remove it in the Finally block.
                        If IO.Directory.Exists(destPath) Then IO.Directory.Delete(destPath, True)
                        IO.Directory.CreateDirectory(destPath)
                        Threading.Thread.Sleep(50)

                        'estraggo tutto il file nella tmp
                        estraiZIPfile(file.FullName, destPath)

                        ' destPath becomes the flat staging area that collects every file,
                        ' including files that come out of nested zips.
                        lstFileAppoggio = New IO.DirectoryInfo(destPath)
                        ' A second unique temporary folder where each inner zip is unpacked before
                        ' its files are copied up into destPath.
                        srcFolder = Me.mFilesTmpPath & tmpName & Guid.NewGuid.ToString
                        lstFileDest = New IO.DirectoryInfo(srcFolder)
                        ' Repeats until no zip remains anywhere under destPath. An inner zip that
                        ' itself contains a zip is copied into destPath as a new zip and handled
                        ' on the next pass, so nesting of any depth is flattened.
                        Do While lstFileAppoggio.GetFiles("*.zip", IO.SearchOption.AllDirectories).Length > 0
                            tmpDst = lstFileAppoggio.GetFiles("*.zip", IO.SearchOption.AllDirectories)
                            For Each singleFile In tmpDst
                                ' The previous inner zip may have left empty subfolders here.
                                If IO.Directory.Exists(srcFolder) Then IO.Directory.Delete(srcFolder, True)
                                estraiZIPfile(singleFile.FullName, srcFolder)

                                ' Copies the inner zip's files flat into destPath under their own
                                ' names. File.Copy without overwrite throws if a file with that
                                ' name is already staged, and the exception ends the whole getFile
                                ' call.
                                srcFiles = lstFileDest.GetFiles("*.*", IO.SearchOption.AllDirectories)
                                For Each tmpFile As IO.FileInfo In srcFiles
                                    IO.File.Copy(tmpFile.FullName, destPath & "\" & IO.Path.GetFileNameWithoutExtension(tmpFile.Name) & IO.Path.GetExtension(tmpFile.Name))
                                    Threading.Thread.Sleep(50)
                                    ' Failures to delete here are ignored. cancellaDirectoryTMP
                                    ' removes the whole folder later anyway.
                                    Try
                                        IO.File.Delete(tmpFile.FullName)
                                        Threading.Thread.Sleep(50)
                                    Catch ex As Exception

                                    End Try
                                Next
                                ' Removing the inner zip after unpacking is what lets the outer
                                ' loop reach zero zips and stop.
                                Try
                                    IO.File.Delete(singleFile.FullName)
                                    Threading.Thread.Sleep(50)
                                Catch ex As Exception

                                End Try
                            Next
                        Loop

                        ' The inner-zip folder is removed recursively. A failure is ignored
                        ' because the Finally cleanup also deletes every tmpName folder.
                        Try
                            If System.IO.Directory.Exists(srcFolder) Then
                                System.IO.Directory.Delete(srcFolder, True)
                                Threading.Thread.Sleep(50)
                            End If
                        Catch ex As Exception

                        End Try

                        'ora posso analizzare ogni singolo file
                        tmpDst = lstFileAppoggio.GetFiles("*.*", IO.SearchOption.AllDirectories)
                        ' Only staged files whose names pass valutaSeSpostareIlFile for the
                        ' requested type are copied. The others are left for the temporary
                        ' cleanup.
                        For Each singleFile In tmpDst
                            If Me.valutaSeSpostareIlFile(singleFile.Name, Tipo) Then
                                'giro il file nella cartella di destinazione
                                If Tipo = TipoFile.PackingList Then
                                    dstName = ""
                                Else
                                    dstName = Now.Year & Format(Now.Month, "0#") & _
                                            Format(Now.Day, "0#") & Format(Now.Hour, "0#") & _
                                            Format(Now.Minute, "0#") & Format(Now.Second, "0#")
                                End If

                                'cancello il file di destinazione se esiste in modo da poterlo sovrascrivere
                                If IO.File.Exists(Me.mFilesDstPath & destStr & "\" & IO.Path.GetFileNameWithoutExtension(singleFile.Name) & IO.Path.GetExtension(singleFile.Name)) Then
                                    ' In this zip branch the target keeps the original file name,
                                    ' so a file from a later import replaces the earlier one.
                                    IO.File.Delete(Me.mFilesDstPath & destStr & "\" & IO.Path.GetFileNameWithoutExtension(singleFile.Name) & IO.Path.GetExtension(singleFile.Name))
                                    Threading.Thread.Sleep(50)
                                End If

                                'copio il file (in modo da poter gestire un backup dello stesso) nella cartella di destinazione
                                IO.File.Copy(singleFile.FullName, Me.mFilesDstPath & destStr & "\" & IO.Path.GetFileNameWithoutExtension(singleFile.Name) & IO.Path.GetExtension(singleFile.Name))
                                Threading.Thread.Sleep(50)
                                ' The returned list holds destination paths in the working folder,
                                ' not staging paths, so callers can open the files after the
                                ' temporary folders are gone.
                                lstStr.Add(Me.mFilesDstPath & destStr & "\" & IO.Path.GetFileNameWithoutExtension(singleFile.Name) & IO.Path.GetExtension(singleFile.Name))

                                'cancello il file appoggio
                                Try
                                    ' Deleting the staged copy is best-effort, since the temporary
                                    ' tree is removed afterwards.
                                    IO.File.Delete(singleFile.FullName)
                                    Threading.Thread.Sleep(50)
                                Catch ex As Exception

                                End Try
                            End If
                        Next

                        lstFileAppoggio = Nothing
                        tmpDst = Nothing
                        '================  FINE PL FILES   ======================================
                        '========================================================================
                    Else
                        '========================================================================
                        '================  ALTRI FILES  =========================================
                        If Me.valutaSeSpostareIlFile(file.Name, Tipo) Then
                            ' For a non-zip input, every accepted type except PackingList gets a
                            ' yyyyMMddHHmmss suffix. Format "0#" pads each part to two digits, so
                            ' month 3 gives "03" and the suffix is always 14 digits.
                            If Tipo = TipoFile.PackingList Then
                                dstName = ""
                            Else
                                dstName = Now.Year & Format(Now.Month, "0#") & _
                                       Format(Now.Day, "0#") & Format(Now.Hour, "0#") & _
                                       Format(Now.Minute, "0#") & Format(Now.Second, "0#")
                            End If

                            'cancello il file di destinazione se esiste in modo da poterlo sovrascrivere
                            If IO.File.Exists(Me.mFilesDstPath & destStr & "\" & IO.Path.GetFileNameWithoutExtension(file.Name) & dstName & IO.Path.GetExtension(file.Name)) Then
                                ' With the seconds-level suffix, a clash only occurs for the same
                                ' name within the same second. Without a suffix, for PackingList,
                                ' the previous file is replaced.
                                IO.File.Delete(Me.mFilesDstPath & destStr & "\" & IO.Path.GetFileNameWithoutExtension(file.Name) & dstName & IO.Path.GetExtension(file.Name))
                                Threading.Thread.Sleep(50)
                            End If

                            'copio il file (in modo da poter gestire un backup dello stesso) nella cartella di destinazione
                            IO.File.Copy(file.FullName, Me.mFilesDstPath & destStr & "\" & IO.Path.GetFileNameWithoutExtension(file.Name) & dstName & IO.Path.GetExtension(file.Name))
                            Threading.Thread.Sleep(50)
                            ' The input file itself is copied and never deleted by this method,
                            ' unlike getFiles, which removes its sources.
                            lstStr.Add(Me.mFilesDstPath & destStr & "\" & IO.Path.GetFileNameWithoutExtension(file.Name) & dstName & IO.Path.GetExtension(file.Name))
                        End If
                    End If
                    '================  ALTRI FILES  =========================================
                    '========================================================================

                    RaiseEvent OperazioneCompletata()

                    file = Nothing
                    ' Reached only after all copies succeed. The list returned can be empty if no
                    ' name matched the type.
                    Scope.Complete()
                    Return lstStr
                Catch ex As Exception
                    ' Any failure is wrapped with this message. The scope is not completed, and
                    ' the Finally still removes the temporary folders.
                    Throw New Exception("Eccezione in getFiles", ex)
                End Try
            Finally
                ' Runs on success and on failure. cancellaDirectoryTMP raises OperazioneInCorso
                ' for each folder removed and then OperazioneCompletata, so listeners see a second
                ' completion after the one raised above.
                Me.cancellaDirectoryTMP()
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Sposta i files dalla cartella di provenienza (solitamente dentro al device) 
    ''' e li sposta nella cartella di destinazione (solitamente dentro ad i files di archivio);
    ''' il clculo viene effettuato sulla base del tipo di file da gestire;
    ''' una volta spostato il file viene cancellato dalla cartella sorgente.
    ''' </summary>
    ''' <param name="Tipo">Indica il tipo di file che si vuole movere;
    ''' valori ammessi sono:
    ''' Negozio,
    ''' Ordine,
    ''' Tabella,
    ''' PackingList,
    ''' Inventario</param>
    ''' <remarks></remarks>
    Public Function getFiles(ByVal Tipo As FilesManager.TipoFile) As List(Of String)
        ' Same transaction setup as getFile. This version processes the whole source folder and
        ' then deletes every file in it.
        Using Scope As System.Transactions.TransactionScope = New System.Transactions.TransactionScope(Transactions.TransactionScopeOption.Required, _
                                                                ExportSELLOUT.fendalia.common.SQLDatabase.objTO)
            Try
                Dim tmpDst As System.IO.FileInfo(), tmpDst1 As System.IO.FileInfo()
                Dim dstName As String, contTotale As Integer
                Dim Sorgente As IO.DirectoryInfo
                Dim lstStr As List(Of String)
                Dim destStr As String, destPath As String
                Dim srcFolder As String
                Dim srcLstFiles As IO.FileInfo()
                Dim lstFileAppoggio As IO.DirectoryInfo, lstFileDest As IO.DirectoryInfo
                Dim singleFile As IO.FileInfo

                Try
                    lstStr = New List(Of String)

                    dstName = ""
                    destPath = Me.mFilesTmpPath
                    Me.controllaCartelleBase()

                    'ricavo il path di destinazione e la cartella di origine
                    destStr = ""
                    Select Case Tipo
                        Case FilesManager.TipoFile.Negozio
                            destStr = NegoziNameFolder
                        Case FilesManager.TipoFile.Ordine
                            destStr = OrdiniNameFolder
                        Case FilesManager.TipoFile.PackingList
                            destStr = PackingListNameFolder
                        Case FilesManager.TipoFile.Tabella
                            destStr = TabelleNameFolder
                    End Select
                    ' Files already sitting in the target working subfolder, for example left by
                    ' an earlier run, are returned too. With an empty destStr this lists the files
                    ' in the WorkingDir root.
                    Sorgente = New IO.DirectoryInfo(Me.mFilesDstPath & destStr)
                    tmpDst = Sorgente.GetFiles("*.*")
                    For Each MyFile As IO.FileInfo In tmpDst
                        lstStr.Add(MyFile.FullName)
                    Next

                    ' Every file in the source folder is handled here, whatever its name, and
                    ' removed after processing.
                    Sorgente = New IO.DirectoryInfo(Me.mFilesSrcPath)
                    tmpDst = Sorgente.GetFiles("*.*")
                    contTotale = 0

                    For Each MyFile As IO.FileInfo In tmpDst
                        'se è un file ZIP lo estraggo prima di valutazione
                        If System.IO.Path.GetExtension(MyFile.Name).ToLower = ".zip" Then
                            '========================================================================
                            '================  PACKING LlST FILES   =================================
                            destPath = Me.mFilesTmpPath & tmpName & Guid.NewGuid.ToString
                            ' The GUID folder should not exist yet. It is deleted first only so
                            ' extraction always starts from an empty folder.
                            If IO.Directory.Exists(destPath) Then
                                IO.Directory.Delete(destPath, True)
                                Threading.Thread.Sleep(50)
                            End If
                            IO.Directory.CreateDirectory(destPath)
                            Threading.Thread.Sleep(50)

                            'estraggo tutto il file nella tmp
                            estraiZIPfile(MyFile.FullName, destPath)

                            lstFileAppoggio = New IO.DirectoryInfo(destPath)
                            srcFolder = Me.mFilesTmpPath & tmpName & Guid.NewGuid.ToString
                            lstFileDest = New IO.DirectoryInfo(srcFolder)
                            ' Same flattening loop as in getFile. Nested zips are unpacked until
                            ' none remain under destPath.
                            Do While lstFileAppoggio.GetFiles("*.zip", IO.SearchOption.AllDirectories).Length > 0
                                tmpDst1 = lstFileAppoggio.GetFiles("*.zip", IO.SearchOption.AllDirectories)
                                For Each singleFile In tmpDst1
                                    ' The previous inner zip may have left empty subfolders here.
                                    If IO.Directory.Exists(srcFolder) Then IO.Directory.Delete(srcFolder, True)
                                    estraiZIPfile(singleFile.FullName, srcFolder)

                                    srcLstFiles = lstFileDest.GetFiles("*.*", IO.SearchOption.AllDirectories)
                                    For Each tmpFile As IO.FileInfo In srcLstFiles
                                        ' Unlike getFile, a failed delete here is not caught, so
                                        ' it aborts the whole getFiles call.
                                        IO.File.Copy(tmpFile.FullName, destPath & "\" & IO.Path.GetFileNameWithoutExtension(tmpFile.Name) & IO.Path.GetExtension(tmpFile.Name))
                                        Threading.Thread.Sleep(50)
                                        IO.File.Delete(tmpFile.FullName)
                                        Threading.Thread.Sleep(50)
                                    Next
                                    Try
                                        IO.File.Delete(singleFile.FullName)
                                        Threading.Thread.Sleep(50)
                                    Catch ex As Exception

                                    End Try
                                Next
                            Loop

                            Try
                                ' This non-recursive delete fails if anything remains in the
                                ' folder. The failure is ignored because cancellaDirectoryTMP
                                ' removes it in the Finally.
                                IO.Directory.Delete(srcFolder)
                                Threading.Thread.Sleep(50)
                            Catch ex As Exception
                            End Try

                            'ora posso analizzare ogni singolo file
                            tmpDst1 = lstFileAppoggio.GetFiles("*.*", IO.SearchOption.AllDirectories)
                            ' spostaFile detects each staged file's type from its name. It copies
                            ' the file only when that type equals Tipo, and then deletes the
                            ' staged file.
                            For Each singleFile In tmpDst1
                                Me.spostaFile(singleFile.FullName, Tipo, lstStr)
                            Next

                            lstFileAppoggio = Nothing
                            tmpDst1 = Nothing
                            singleFile = Nothing
                            '================  FINE PL FILES   ======================================
                            '========================================================================
                        Else
                            ' A plain file is handed to spostaFile directly from the source
                            ' folder, so spostaFile deletes it there. The delete after the
                            ' progress event then finds no file, which File.Delete ignores.
                            Me.spostaFile(MyFile.FullName, Tipo, lstStr)
                        End If

                        'aggiorno il progressBar
                        contTotale += 1
                        ' Progress counts source files, not unpacked entries: a folder of 4 files
                        ' reports 1/4 through 4/4. The source file is then deleted whether or not
                        ' it matched, so unrecognised files in the source folder are removed too.
                        RaiseEvent OperazioneInCorso(contTotale, tmpDst.Length)

                        'cancello il file che è copiato
                        IO.File.Delete(MyFile.FullName)
                        Threading.Thread.Sleep(50)
                    Next

                    ' OperazioneCompletata fires here and again from cancellaDirectoryTMP in the
                    ' Finally block.
                    RaiseEvent OperazioneCompletata()


                    Sorgente = Nothing
                    tmpDst = Nothing

                    Scope.Complete()
                    Return lstStr
                Catch ex As Exception
                    Throw New Exception("Eccezione in getFiles", ex)
                End Try
            Finally
                Me.cancellaDirectoryTMP()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Gestisce lo spostamento singolo dei files di input nella cartella di archivio;
    ''' la funzione è chiamata ricorsivamente per sondare anche cartelle ZIP che possono esserci
    ''' nel pacchetto
    ''' </summary>
    ''' <param name="NomeFile"></param>
    ''' <param name="TipoDaCaricare"></param>
    ''' <param name="lstStr"></param>
    ''' <remarks></remarks>
    Private Sub spostaFile(ByVal NomeFile As String, ByVal TipoDaCaricare As FilesManager.TipoFile, ByRef lstStr As List(Of String))
        ' Detects the file's type from its name, whatever type was requested. lstStr is the
        ' caller's list, and paths are appended to it without duplicates.
        Dim TipoRilevato As TipoFile
        Dim verif As Boolean = True
        Dim dststr As String, dstName As String
        ' Name rules, all case-insensitive and ignoring the extension: exactly "negozi", starting
        ' with "ordini", starting with "pl" or "ls", or exactly "tabelle". Any other name leaves
        ' verif False, and the file is neither copied nor deleted.
        Try
            'learn the type of file
            If System.IO.Path.GetFileNameWithoutExtension(NomeFile).ToLower = "negozi" Then
                TipoRilevato = FilesManager.TipoFile.Negozio
            ElseIf System.IO.Path.GetFileNameWithoutExtension(NomeFile).ToLower.StartsWith("ordini") Then
                TipoRilevato = FilesManager.TipoFile.Ordine
            ElseIf System.IO.Path.GetFileNameWithoutExtension(NomeFile).ToLower.StartsWith("pl") Or System.IO.Path.GetFileNameWithoutExtension(NomeFile).ToLower.StartsWith("ls") Then
                TipoRilevato = FilesManager.TipoFile.PackingList
            ElseIf System.IO.Path.GetFileNameWithoutExtension(NomeFile).ToLower = "tabelle" Then
                TipoRilevato = FilesManager.TipoFile.Tabella
            Else
                'sto tentando di spostare un file non conforme!!
                verif = False
            End If

            ' Names that match no rule skip everything below, so the file stays where it is.
            If verif Then
                dststr = ""
                Select Case TipoRilevato
                    Case FilesManager.TipoFile.Negozio
                        dststr = NegoziNameFolder
                    Case FilesManager.TipoFile.Ordine
                        dststr = OrdiniNameFolder
                    Case FilesManager.TipoFile.PackingList
                        dststr = PackingListNameFolder
                    Case FilesManager.TipoFile.Tabella
                        dststr = TabelleNameFolder
                End Select

                '=================== ================== ===================
                '=================== sposto il file    ===================
                '=================== ================== ===================

                If TipoRilevato = FilesManager.TipoFile.PackingList Or TipoRilevato = FilesManager.TipoFile.Tabella Or TipoRilevato = FilesManager.TipoFile.Negozio Then
                    ' Only orders get the 14-digit yyyyMMddHHmmss suffix. For example,
                    ' ORDINI_5.txt becomes Ordini\ORDINI_5<suffix>.txt, while pl01.dat keeps its
                    ' own name in PackingList.
                    dstName = ""
                Else
                    dstName = Now.Year & Format(Now.Month, "0#") & _
                       Format(Now.Day, "0#") & Format(Now.Hour, "0#") & _
                       Format(Now.Minute, "0#") & Format(Now.Second, "0#")
                End If

                'cancello il file di destinazione se esiste in modo da poterlo sovrascrivere
                If IO.File.Exists(Me.mFilesDstPath & dststr & "\" & IO.Path.GetFileNameWithoutExtension(NomeFile) & dstName & IO.Path.GetExtension(NomeFile)) Then
                    ' Runs before the type check below, so an existing file with the target name
                    ' is removed even when this file is not the type being loaded.
                    IO.File.Delete(Me.mFilesDstPath & dststr & "\" & IO.Path.GetFileNameWithoutExtension(NomeFile) & dstName & IO.Path.GetExtension(NomeFile))
                    Threading.Thread.Sleep(50)
                End If

                ' Copies only when the detected type is the requested one. For example, with
                ' TipoDaCaricare Ordine, a file named tabelle.xml is not copied but is still
                ' deleted below.
                If TipoRilevato = TipoDaCaricare Then
                    'copio il file (in modo da poter gestire un backup dello stesso) nella cartella di destinazione
                    IO.File.Copy(NomeFile, Me.mFilesDstPath & dststr & "\" & IO.Path.GetFileNameWithoutExtension(NomeFile) & dstName & IO.Path.GetExtension(NomeFile))
                    Threading.Thread.Sleep(50)
                    ' Prevents a duplicate entry when the same destination was already listed, for
                    ' example by the leftover scan at the start of getFiles.
                    If Not lstStr.Contains(Me.mFilesDstPath & dststr & "\" & IO.Path.GetFileNameWithoutExtension(NomeFile) & dstName & IO.Path.GetExtension(NomeFile)) Then
                        lstStr.Add(Me.mFilesDstPath & dststr & "\" & IO.Path.GetFileNameWithoutExtension(NomeFile) & dstName & IO.Path.GetExtension(NomeFile))
                    End If
                End If
                'cancello il file appoggio
                Try
                    ' Deletion is best-effort and happens for every recognised file, whether or
                    ' not it was copied.
                    IO.File.Delete(NomeFile)
                    Threading.Thread.Sleep(50)
                Catch ex As Exception
                End Try
                '=================== ================== ===================
                '=================== ================== ===================
                '=================== ================== ===================
            End If
        Catch ex As Exception
            ' Wraps any failure from building paths, deleting or copying. getFiles does not catch
            ' it, so the remaining files are not processed.
            Throw New Exception("Eccezione nella valutazione e spostamento del file!", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Elimina tutta la struttura delle cartelle che sono state temporaneamente create per estrarre files;
    ''' viene cancellato solo le directory che iniziano col nome temporaneo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub cancellaDirectoryTMP()
        ' Looks only at the top level of the temp path. Subfolders are removed recursively, but
        ' temporary folders not starting with tmpName are never touched.
        Dim destDirs As String() = System.IO.Directory.GetDirectories(Me.mFilesTmpPath)
        Dim cont As Integer

        For Each destFolder As String In destDirs
            ' Lets the message loop run between deletions so a form handling the progress events
            ' can redraw during long cleanups.
            Application.DoEvents()
            ' Removing the temp path prefix leaves the folder's leaf name. Only names beginning
            ' with tmpName are deleted, so folders left by earlier runs are cleaned as well.
            If destFolder.Replace(Me.mFilesTmpPath, "").StartsWith(tmpName) Then
                IO.Directory.Delete(destFolder, True)
                Threading.Thread.Sleep(50)

                ' The total is the number of all folders in the temp path, not only the matching
                ' ones, so the bar may finish short of full.
                cont += 1

                'aggiorno la progress bar
                RaiseEvent OperazioneInCorso(cont, destDirs.Length)
            End If
        Next

        ' Raised even when nothing was deleted. This is the completion event callers of getFile,
        ' getFiles and getFTPFiles receive last.
        RaiseEvent OperazioneCompletata()
    End Sub

    ''' <summary>
    ''' Serve a stabilire se il file passsato deve essere spostato
    ''' </summary>
    ''' <param name="NomeFile"></param>
    ''' <param name="Tipo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function valutaSeSpostareIlFile(ByVal NomeFile As String, ByVal Tipo As FilesManager.TipoFile) As Boolean
        ' Each check is exact and case-insensitive, except for packing lists, which match any name
        ' starting with pl or ls. Inventario has no Case, so the function ends without a Return
        ' and yields False.
        Try
            Select Case Tipo
                Case TipoFile.Negozio
                    If System.IO.Path.GetFileNameWithoutExtension(NomeFile).ToLower = "negozi" Then
                        Return True
                    End If
                    Return False
                ' Only the exact name "ordini" passes here, while spostaFile accepts any name
                ' starting with "ordini". A file named ordini_5.txt is therefore taken by getFiles
                ' but skipped by getFile.
                Case TipoFile.Ordine
                    If System.IO.Path.GetFileNameWithoutExtension(NomeFile).ToLower = "ordini" Then
                        Return True
                    End If
                    Return False
                Case TipoFile.PackingList
                    If System.IO.Path.GetFileNameWithoutExtension(NomeFile).ToLower.StartsWith("pl") Or System.IO.Path.GetFileNameWithoutExtension(NomeFile).ToLower.StartsWith("ls") Then
                    Return True
                    End If
                    Return False
                Case TipoFile.Tabella
                    If System.IO.Path.GetFileNameWithoutExtension(NomeFile).ToLower = "tabelle" Then
                        Return True
                    End If
                    Return False
            End Select
        Catch ex As Exception
            ' Wraps errors from the path functions. The caller's own Catch then wraps this again.
            Throw New Exception("Eccezione nella valutazione del file da importare!", ex)
        End Try
    End Function

    ''' <summary>
    ''' Cancella i files dalla cartella degli scambi sul sito FTP
    ''' </summary>
    ''' <param name="LSTfiles"></param>
    ''' <param name="Negozio"></param>
    ''' <param name="chiamante"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function delFTPFiles(ByVal LSTfiles As List(Of String), ByVal Negozio As NegoziManager.Negozio, ByVal chiamante As FilesManager.TipoChiamante) As Boolean
        ' Removes each named file from the exchange folder this caller reads, /OUT/ for a Server
        ' and /IN/ for a Client. The names are relative to that folder.
        Using Scope As System.Transactions.TransactionScope = New System.Transactions.TransactionScope(Transactions.TransactionScopeOption.Required, _
                                                                ExportSELLOUT.fendalia.common.SQLDatabase.objTO)
            Try
                Dim RetVal As Boolean = True

                Dim dirCurr As String

                Dim currFile As String

                ' The store's ID and FTP password are the login. The host is the FTP path given to
                ' the constructor.
                ftp = New ExportSELLOUT.fendalia.common.FTPclient(Me.mFilesFtpPath, Negozio.IDNegozio, Negozio.FTPPassword)

                If chiamante = FilesManager.TipoChiamante.Server Then
                    dirCurr = "/OUT/"
                Else
                    dirCurr = "/IN/"
                End If
                'cancello i files in dirFTP
                RetVal = True
                ' A failed delete does not stop the loop, so the other files are still attempted.
                ' The failure only makes the result False.
                For Each currFile In LSTfiles
                    If ftp.FtpDelete(dirCurr & currFile) = False Then
                        RetVal = False
                    End If
                Next

                Scope.Complete()
                ' True when every delete reported success. An empty list also gives True, since no
                ' delete was attempted.
                Return RetVal Or LSTfiles.Count = 0
            Catch ex As Exception
                Throw New Exception("Eccezione nella cancellazione dei file FTP.", ex)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Costruisce il file Zip DataSync contenente i file passati nella lista e lo invia al server FTP.
    ''' </summary>
    ''' <param name="LSTfiles"></param>
    ''' <param name="Negozio"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function putFTPFiles(ByVal LSTfiles As List(Of String), ByVal Negozio As NegoziManager.Negozio, ByVal chiamante As FilesManager.TipoChiamante) As Boolean
        ' Packs the listed files into DataSync.zip and uploads it to the folder the other side
        ' reads: /IN/ for a Server and /OUT/ for a Client, the reverse of getFTPFiles and
        ' delFTPFiles.
        Using Scope As System.Transactions.TransactionScope = New System.Transactions.TransactionScope(Transactions.TransactionScopeOption.Required, _
                                                                ExportSELLOUT.fendalia.common.SQLDatabase.objTO)
            Try
                Dim RetVal As Boolean = True

                Dim nomeFileZip As String, nomeFileIN As String, dirCurr As String
                nomeFileZip = "DataSync.zip"
                ' The zip is built in the system temp folder under IN_Negozi, not in the working
                ' folder.
                nomeFileIN = System.IO.Path.GetTempPath

                ' The staging folder is recreated empty each time, so an old DataSync.zip is never
                ' uploaded by mistake.
                If System.IO.Directory.Exists(nomeFileIN & IN_NegoziNameFolder) Then System.IO.Directory.Delete(nomeFileIN & IN_NegoziNameFolder, True)
                System.IO.Directory.CreateDirectory(nomeFileIN & IN_NegoziNameFolder)
                Threading.Thread.Sleep(50)

                'creo il file Zip 
                Me.creaZipFile(nomeFileIN & "IN_Negozi\" & nomeFileZip, LSTfiles)

                ' Created after the zip exists, so a failure while zipping never opens an FTP
                ' connection.
                ftp = New ExportSELLOUT.fendalia.common.FTPclient(Me.mFilesFtpPath, Negozio.IDNegozio, Negozio.FTPPassword)

                If chiamante = FilesManager.TipoChiamante.Server Then
                    dirCurr = "/IN/"
                Else
                    dirCurr = "/OUT/"
                End If
                ' The remote name is always DataSync.zip, so a new upload goes to the same name in
                ' the target folder. True fills the argument that the other overload takes from
                ' ftpPassivo.
                If Not ftp.Upload(nomeFileIN & "IN_Negozi\" & nomeFileZip, dirCurr & nomeFileZip, True) Then
                    RetVal = False
                End If

                Scope.Complete()
                Return RetVal
            Catch ex As Exception
                Throw New Exception("Eccezione nell'invio FTP del files.", ex)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Overload per l'invio del contenuto della cartella di appoggio LOGs verso il server
    ''' </summary>
    ''' <param name="LSTfiles"></param>
    ''' <param name="folder"></param>
    ''' <param name="strSitoFTP"></param>
    ''' <param name="strUserFTP"></param>
    ''' <param name="strPassFTP"></param>
    ''' <param name="ftpPassivo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function putFTPFiles(ByVal LSTfiles As List(Of String), ByVal folder As String, ByVal strSitoFTP As String, ByVal strUserFTP As String, ByVal strPassFTP As String, Optional ByVal ftpPassivo As Boolean = True) As Boolean
        ' Uploads each file unzipped, under its bare file name, with explicit FTP credentials
        ' instead of a store's.
        Using Scope As System.Transactions.TransactionScope = New System.Transactions.TransactionScope(Transactions.TransactionScopeOption.Required, _
                                                                ExportSELLOUT.fendalia.common.SQLDatabase.objTO)
            Try
                Dim RetVal As Boolean = True

                Dim currFile As String

                ftp = New ExportSELLOUT.fendalia.common.FTPclient(strSitoFTP, strUserFTP, strPassFTP)
                ' An empty folder leaves the client's default directory, so the files go wherever
                ' the login starts.
                If folder <> "" Then
                    ftp.CurrentDirectory = folder
                End If
                For Each currFile In LSTfiles
                    ' Only the file name is sent, so two local paths with the same name go to the
                    ' same remote name. A failed upload leaves RetVal False, and the loop
                    ' continues.
                    If Not ftp.Upload(currFile, System.IO.Path.GetFileName(currFile), ftpPassivo) Then
                        RetVal = False
                    End If
                Next

                Scope.Complete()
                Return RetVal
            Catch ex As Exception
                Throw New Exception("Eccezione nell'invio FTP del files.", ex)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Si occupa di scaricare i files contenuti nella cartella di IN nella cartella preposta;
    ''' I files zippati verranno automaticamente estratti
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getFTPFiles(ByVal Negozio As NegoziManager.Negozio, ByVal chiamante As FilesManager.TipoChiamante) As List(Of String)
        ' Wipes the local IN_Negozi\<Negozio.IDNegozio> folder, downloads every file in the caller's read
        ' folder, unpacks zips flat into that local folder and returns the paths. It returns
        ' Nothing, not an empty list, at the first failed download. Files fetched before that stay
        ' on disk, and the scope is not completed.
        Using Scope As System.Transactions.TransactionScope = New System.Transactions.TransactionScope(Transactions.TransactionScopeOption.Required, _
                                                                ExportSELLOUT.fendalia.common.SQLDatabase.objTO)
            Try
                Dim MyDir As ExportSELLOUT.fendalia.common.FTPdirectory, MyFiles As ExportSELLOUT.fendalia.common.FTPdirectory
                Dim dirCurr As String
                Dim lstFiles As List(Of String)

                lstFiles = New List(Of String)

                ' Progress is a fixed six-step scale. Step 3 is raised once per downloaded file,
                ' and steps 4 and 5 once per zip, so the bar can move back and forth with several
                ' files.
                RaiseEvent OperazioneInCorso(1, 6)
                ftp = New ExportSELLOUT.fendalia.common.FTPclient(Me.mFilesFtpPath, Negozio.IDNegozio, Negozio.FTPPassword)
                ' Clearing the store folder before downloading means the XML files read later by
                ' caricaDataTable come only from this download.
                If IO.Directory.Exists(Me.mFilesDstPath & IN_NegoziNameFolder & "\" & Negozio.IDNegozio) Then
                    IO.Directory.Delete(Me.mFilesDstPath & IN_NegoziNameFolder & "\" & Negozio.IDNegozio, True)
                    Threading.Thread.Sleep(50)
                End If
                IO.Directory.CreateDirectory(Me.mFilesDstPath & IN_NegoziNameFolder & "\" & Negozio.IDNegozio)
                Threading.Thread.Sleep(50)
                ' Runs after the store folder was created, which already created IN_Negozi. The
                ' other base subfolders are ensured here.
                Me.controllaCartelleBase()

                ' Reads the folder the other side uploads to: a Server reads /OUT/ and a Client
                ' reads /IN/.
                If chiamante = FilesManager.TipoChiamante.Server Then
                    dirCurr = "/OUT/"
                Else
                    dirCurr = "/IN/"
                End If
                'scarico i files di dirFTP nella cartella di IN_Negozi
                RaiseEvent OperazioneInCorso(2, 6)
                ' Lists the remote folder. GetFiles with an empty filter yields every file entry
                ' in it.
                MyDir = ftp.ListDirectoryDetail(dirCurr)
                MyFiles = MyDir.GetFiles("")

                For Each MyFile As ExportSELLOUT.fendalia.common.FTPfileInfo In MyFiles
                    ' Files are saved flat in IN_Negozi\<IDNegozio> under their remote names. A
                    ' later file with the same name overwrites an earlier one only if Download
                    ' permits it.
                    If Not ftp.Download(MyFile.FullName, Me.mFilesDstPath & "IN_Negozi\" & Negozio.IDNegozio & "\" & System.IO.Path.GetFileName(MyFile.Filename), True) Then
                        Return Nothing
                    End If
                    RaiseEvent OperazioneInCorso(3, 6)

                    'ora il file è stato ricevuto, e lo estraggo se zippato
                    Dim FileScaricato As String = Me.mFilesDstPath & "IN_Negozi\" & Negozio.IDNegozio & "\" & System.IO.Path.GetFileName(MyFile.Filename)
                    If System.IO.Path.GetExtension(FileScaricato).ToLower = ".zip" Then
                        'decomprimo il file in una cartella di TMP
                        Dim tmpPath As String = System.IO.Path.GetTempPath
                        ' The shared temp IN_Negozi folder does not start with tmpName, so
                        ' cancellaDirectoryTMP leaves it alone. It is reset before each zip so
                        ' entries from an earlier zip are not picked up again.
                        If IO.Directory.Exists(tmpPath & IN_NegoziNameFolder) Then IO.Directory.Delete(tmpPath & IN_NegoziNameFolder, True)
                        IO.Directory.CreateDirectory(tmpPath & IN_NegoziNameFolder)
                        Threading.Thread.Sleep(50)

                        'estraggo il file
                        estraiZIPfile(FileScaricato, tmpPath & IN_NegoziNameFolder)

                        RaiseEvent OperazioneInCorso(4, 6)

                        'copio il contenuto nella cartella di destinazione
                        Dim tmpDir As New IO.DirectoryInfo(tmpPath & IN_NegoziNameFolder)
                        Dim tmpFileArray As System.IO.FileInfo() = tmpDir.GetFiles("*.*", IO.SearchOption.AllDirectories)
                        For Each tmpFiles As IO.FileInfo In tmpFileArray
                            ' The zip's entries are flattened into the store folder under their
                            ' own names. File.Copy without overwrite throws if that name already
                            ' exists there, and the error ends the download with the wrapped
                            ' exception.
                            System.IO.File.Copy(tmpFiles.FullName, Me.mFilesDstPath & "IN_Negozi\" & Negozio.IDNegozio & "\" & IO.Path.GetFileNameWithoutExtension(tmpFiles.Name) & IO.Path.GetExtension(tmpFiles.Name))
                            Threading.Thread.Sleep(50)
                            lstFiles.Add(Me.mFilesDstPath & "IN_Negozi\" & Negozio.IDNegozio & "\" & IO.Path.GetFileNameWithoutExtension(tmpFiles.Name) & IO.Path.GetExtension(tmpFiles.Name))
                            Try
                                System.IO.File.Delete(tmpFiles.FullName)
                                Threading.Thread.Sleep(50)
                            Catch ex As Exception
                            End Try
                        Next
                        RaiseEvent OperazioneInCorso(5, 6)
                        ' The downloaded zip is deleted after unpacking, so only its extracted
                        ' files remain in the folder and in the returned list.
                        System.IO.File.Delete(FileScaricato)
                        Threading.Thread.Sleep(50)
                    Else
                        'ho degli altri file da gestire come linea prodotti o xml
                        lstFiles.Add(FileScaricato)
                    End If
                Next
                ' Reached only when every download succeeded. The scope is completed before
                ' OperazioneCompletata is raised.
                RaiseEvent OperazioneInCorso(6, 6)
                Scope.Complete()
                RaiseEvent OperazioneCompletata()

                Return lstFiles
            Catch ex As Exception
                Throw New Exception("Eccezione nella ricezione files dal server FTP.", ex)
            Finally
                ' Runs on every path, including the early Return Nothing, so the tmpName folders
                ' are always removed and their events raised.
                Me.cancellaDirectoryTMP()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Estrae files ZIP passati come parametro
    ''' </summary>
    ''' <param name="fpath"></param>
    ''' <param name="destPath"></param>
    ''' <remarks></remarks>
    Private Sub estraiZIPfile(ByVal fpath As String, ByVal destPath As String)
        ' Extracts every file entry of the zip at fpath under destPath, keeping its relative
        ' folders. destPath is recreated first, and any entry that would land outside it aborts
        ' the extraction.
        Using Scope As System.Transactions.TransactionScope = New System.Transactions.TransactionScope(Transactions.TransactionScopeOption.Required, _
                                                                ExportSELLOUT.fendalia.common.SQLDatabase.objTO)
            Try
                Dim bufferLunghezza As Integer = 2048
                ' VB array bounds are inclusive, so this allocates 2049 bytes, while each Read
                ' asks for at most 2048.
                Dim buffer(bufferLunghezza) As Byte
                ' This non-recursive delete throws if destPath is not empty. That is why the
                ' callers empty or recursively delete the folder before calling this method.
                If IO.Directory.Exists(destPath) Then
                    IO.Directory.Delete(destPath)
                    Threading.Thread.Sleep(50)
                End If
                IO.Directory.CreateDirectory(destPath)
                Threading.Thread.Sleep(50)
                Dim mainFolder As New System.IO.DirectoryInfo(destPath)
                Dim MyStream As System.IO.Stream
                Dim currentFileStream As System.IO.FileStream
                Dim tmpZip As ZipFile
                Dim tmpFile As ZipEntry
                Dim size As Integer

                ' The base path is made absolute and given a trailing separator. Without the
                ' separator, C:\T\A would also prefix C:\T\AB\x and accept a sibling folder.
                Dim basePath As String = IO.Path.GetFullPath(destPath)
                If Not basePath.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then basePath &= IO.Path.DirectorySeparatorChar
                Dim targetPath As String

                tmpZip = New ZipFile(fpath)
                For Each tmpFile In tmpZip
                    If Not tmpFile.IsDirectory Then
                        ' Resolves the entry against the base and rejects any result outside it.
                        ' For example, an entry named ..\x.txt resolves to the parent folder,
                        ' fails StartsWith, closes the archive and throws.
                        targetPath = IO.Path.GetFullPath(IO.Path.Combine(basePath, tmpFile.Name))
                        If Not targetPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
                            tmpZip.Close()
                            Throw New Exception("Percorso non valido nell'archivio: " & tmpFile.Name)
                        End If
                        MyStream = tmpZip.GetInputStream(tmpFile)
                        ' Entries stored in subfolders, such as sub\a.xml, need that subfolder
                        ' created before the file can be opened.
                        If IO.Path.GetDirectoryName(tmpFile.Name) <> "" Then
                            mainFolder.CreateSubdirectory(IO.Path.GetDirectoryName(tmpFile.Name))
                            Threading.Thread.Sleep(50)
                        End If

                        If IO.File.Exists(destPath & "\" & tmpFile.Name) Then
                            IO.File.Delete(destPath & "\" & tmpFile.Name)
                            Threading.Thread.Sleep(50)
                        End If
                        ' FileMode.Create would also truncate an existing file. The delete above
                        ' makes the target fresh either way.
                        currentFileStream = System.IO.File.Open(destPath & "\" & tmpFile.Name, IO.FileMode.Create)

                        ' Copies in blocks until Read returns 0 at the end of the entry. Only the
                        ' count actually read is written, so the last short block is not padded.
                        Do
                            size = MyStream.Read(buffer, 0, bufferLunghezza)
                            If size <= 0 Then Exit Do
                            currentFileStream.Write(buffer, 0, size)
                        Loop
                        currentFileStream.Close()
                        currentFileStream.Dispose()
                    End If
                Next

                tmpFile = Nothing
                MyStream = Nothing
                currentFileStream = Nothing
                bufferLunghezza = Nothing
                size = Nothing
                buffer = Nothing
                mainFolder = Nothing
                ' Closing the ZipFile releases the archive, so callers can delete the zip right
                ' after this method returns.
                tmpZip.Close()
                tmpZip = Nothing

                ' Any failure above, including a rejected entry path, skips this line and is
                ' wrapped as an extraction error.
                Scope.Complete()
            Catch ex As Exception
                Throw New Exception("Eccezione nell'estrazione dei files.", ex)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Genera un file Zip
    ''' </summary>
    ''' <param name="ZipFileName"></param>
    ''' <param name="sourceFiles"></param>
    ''' <param name="LivelloCompressione"></param>
    ''' <remarks></remarks>
    Public Sub creaZipFile(ByVal ZipFileName As String, ByVal sourceFiles As List(Of String), Optional ByVal LivelloCompressione As Integer = 7)
        ' Writes the listed files into a new zip at ZipFileName. File.Create overwrites an
        ' existing file of that name. Public, and also used by putFTPFiles.
        Using Scope As System.Transactions.TransactionScope = New System.Transactions.TransactionScope(Transactions.TransactionScopeOption.Required, _
                                                                ExportSELLOUT.fendalia.common.SQLDatabase.objTO)
            Try
                Dim Z_out As ZipOutputStream = New ZipOutputStream(IO.File.Create(ZipFileName))
                Dim Crc As Crc32 = New Crc32()
                Dim fileStream As System.IO.FileStream
                Dim File As String
                Dim entry As ZipEntry
                Dim readBuffer As Byte()
                Dim sizebuffer As Integer


                ' SharpZipLib levels run from 0, meaning stored without compression, to 9, meaning
                ' best compression. The default of 7 trades speed for size.
                Z_out.SetLevel(LivelloCompressione)
                For Each File In sourceFiles
                    ' Entries get bare file names, so the archive is flat. Two sources with the
                    ' same name in different folders become two entries with one name.
                    entry = New ZipEntry(IO.Path.GetFileName(File))
                    fileStream = System.IO.File.OpenRead(File)
                    ' A new 200000-byte buffer is allocated for each file and filled in chunks
                    ' until the position reaches the length.
                    readBuffer = New Byte(199999) {}
                    Crc.Reset()
                    Z_out.PutNextEntry(entry)
                    ' An empty file skips the loop, which still produces an entry with size 0 and
                    ' the CRC of no data.
                    Do While fileStream.Position < fileStream.Length
                        sizebuffer = fileStream.Read(readBuffer, 0, readBuffer.Length)
                        Z_out.Write(readBuffer, 0, sizebuffer)
                        Crc.Update(New ArraySegment(Of Byte)(readBuffer, 0, sizebuffer))
                    Loop
                    ' CRC, timestamp and size are set on the entry after its data is written. The
                    ' entry's timestamp is the source file's creation time.
                    entry.Crc = Crc.Value
                    entry.DateTime = System.IO.File.GetCreationTime(File)
                    entry.Size = fileStream.Length
                    fileStream.Close()
                Next
                ' Finish writes the central directory. Without it the zip could not be opened,
                ' even though all entry data had been written.
                Z_out.Finish()
                Z_out.Close()

                Scope.Complete()
            Catch ex As Exception
                Throw New Exception("Eccezione nella creazione dei files.", ex)
            End Try
        End Using
    End Sub


    ''' <summary>
    ''' Serve a verificare se è possibile effettuare una esportazione ridotta;
    ''' la condizione è verificata dal fatto che non deve esserci il file di options 
    ''' nel negozio in IN; quindi verifica se lo trova e restituisce il risultato
    ''' True: se non c'è il file Options
    ''' False: qualora lo trovi
    ''' </summary>
    ''' <param name="negozio"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function possoEseguireEsportazioneRidotta(ByVal negozio As NegoziManager.Negozio) As Boolean
        ' Reports whether a reduced export is allowed: True when no Options.xml is waiting in the
        ' store's /IN/ folder, either loose or inside a zip. It always checks /IN/, whatever the
        ' caller type.
        Using Scope As System.Transactions.TransactionScope = New System.Transactions.TransactionScope(Transactions.TransactionScopeOption.Required, _
                                                                ExportSELLOUT.fendalia.common.SQLDatabase.objTO)
            Try
                Dim MyDir As ExportSELLOUT.fendalia.common.FTPdirectory, MyFiles As ExportSELLOUT.fendalia.common.FTPdirectory
                Dim dirCurr As String
                Dim PossoEseguire As Boolean = True

                ftp = New ExportSELLOUT.fendalia.common.FTPclient(Me.mFilesFtpPath, negozio.IDNegozio, negozio.FTPPassword)
                'svuoto la directory
                Dim tmpIN As String = System.IO.Path.GetTempPath & IN_NegoziNameFolder
                ' Uses the shared temp IN_Negozi folder, also used by putFTPFiles and getFTPFiles,
                ' so it is recreated empty first.
                If System.IO.Directory.Exists(tmpIN) Then IO.Directory.Delete(tmpIN, True)
                System.IO.Directory.CreateDirectory(tmpIN)
                Threading.Thread.Sleep(50)
                'scarico i files di dirFTP nella cartella di IN_Negozi
                dirCurr = "/IN/"
                'lsto le directory
                MyDir = ftp.ListDirectoryDetail(dirCurr)
                ' Every file in /IN/ is downloaded for the check. The loop continues after a
                ' match, so all files are fetched.
                MyFiles = MyDir.GetFiles("")

                For Each MyFile As ExportSELLOUT.fendalia.common.FTPfileInfo In MyFiles
                    ' A failed download returns False at once, so the reduced export is refused
                    ' when the folder cannot be fully inspected.
                    If Not ftp.Download(MyFile.FullName, tmpIN & "\" & System.IO.Path.GetFileName(MyFile.Filename), True) Then Return False
                    'ora il file è stato ricevuto, e lo estraggo se zippato
                    Dim FileScaricato As String = tmpIN & "\" & System.IO.Path.GetFileName(MyFile.Filename)
                    If System.IO.Path.GetExtension(FileScaricato).ToLower = ".zip" Then
                        'decomprimo il file in una cartella di TMP
                        If IO.Directory.Exists(tmpIN & "\zip") Then IO.Directory.Delete(tmpIN & "\zip", True)
                        ' Each zip is unpacked into its own zip subfolder, which is emptied first
                        ' and deleted after the check.
                        IO.Directory.CreateDirectory(tmpIN & "\zip")
                        Threading.Thread.Sleep(50)

                        'estraggo il file
                        estraiZIPfile(FileScaricato, tmpIN & "\zip")

                        Dim Dir As New System.IO.DirectoryInfo(tmpIN & "\zip")
                        ' Only the top level of the unpacked zip is searched. An Options.xml
                        ' inside a subfolder of the zip is not found.
                        Dim Files As System.IO.FileInfo() = Dir.GetFiles("Options.xml")
                        If Files.Count > 0 Then PossoEseguire = False

                        If IO.Directory.Exists(tmpIN & "\zip") Then IO.Directory.Delete(tmpIN & "\zip", True)
                    Else
                        ' This name test is case-sensitive: options.xml would not block the
                        ' reduced export, although the pattern search on zip contents above
                        ' follows the file system's case rules.
                        If IO.Path.GetFileName(MyFile.Filename) = "Options.xml" Then PossoEseguire = False
                    End If
                Next

                Scope.Complete()

                ' False as soon as any file, loose or zipped, was Options.xml. Otherwise the
                ' default True is returned, which includes an empty /IN/ folder.
                Return PossoEseguire
            Catch ex As Exception
                Throw New Exception("Eccezione nella verifica dei file nel server FTP.", ex)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Loads the XML file for the given table type from IN_Negozi\&lt;IDNegozio&gt;, using the
    ''' schema stored in the file, and returns the first table of the DataSet. It returns Nothing
    ''' when the file gives no table or when reading fails.
    ''' </summary>
    Public Function caricaDataTable(ByVal tipo As TipoDataTable, ByVal Negozio As NegoziManager.Negozio) As DataTable
        Dim tmpData As New DataSet

        Try
            tmpData.Clear()
            Select Case tipo
                Case TipoDataTable.MarchiNegozio
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\MarchiNegozio.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.Articoli
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Articoli.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.BarCode
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\BarCode.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.DesVar
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\DesVar.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.Giacenze
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Giacenze.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.Negozi
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Negozi.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.OperatoriNegozio
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Operatori.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.StagioniNegozio
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Stagioni.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.PossessoriNegozi
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\PossessoriNegozi.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.Scontrini
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Scontrini.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.ScontriniPromo
                    ' Promotional receipts are optional. A missing file leaves the DataSet empty,
                    ' so Nothing is returned without an error.
                    If IO.File.Exists(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\ScontriniPromo.xml") Then
                        tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\ScontriniPromo.xml", XmlReadMode.ReadSchema)
                    End If
                Case TipoDataTable.Tirella
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Tirella.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.Trasferimenti
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Trasferimenti.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.Options
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Options.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.Spezzato
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Spezzato.xml", XmlReadMode.ReadSchema)
                Case TipoDataTable.MovimentiInventario
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\MovInv.xml", XmlReadMode.ReadSchema)
                ' Both invoice types read the same file. When it is missing, a warning is logged
                ' and Nothing is returned.
                Case TipoDataTable.Fatture, TipoDataTable.FattureT
                    If IO.File.Exists(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Fatture.xml") Then
                        tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Fatture.xml", XmlReadMode.ReadSchema)
                    Else
                        MyLog.SystemWarnig("FilesManager", "File delle Fatture non presente per il negozio " & Negozio.IDNegozio, Nothing)
                    End If
                Case TipoDataTable.Iva
                    tmpData.ReadXml(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Iva.xml", XmlReadMode.ReadSchema)
            End Select

            ' Only the first table is returned. Any further tables defined in the file are
            ' dropped.
            If tmpData.Tables.Count > 0 Then
                Return tmpData.Tables(0)
            Else : Return Nothing
            End If
        Catch ex As Exception
            ' Any read error, such as a missing mandatory file or malformed XML, becomes Nothing,
            ' so callers cannot tell a failure from an empty result.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Cancella i files di importazione dalla cartella IN
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub cancellaFilesImportazione(ByVal Negozio As NegoziManager.Negozio)
        ' Deletes the imported XML files from the store folder. File.Delete does not throw for a
        ' missing file, but the first other error stops the remaining deletions and is only
        ' logged.
        Try
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\MarchiNegozio.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Articoli.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\BarCode.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\DesVar.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Giacenze.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Negozi.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Operatori.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Stagioni.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\PossessoriNegozi.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Scontrini.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Tirella.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Trasferimenti.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Spezzato.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Options.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\MovInv.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Iva.xml")
            IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\Fatture.xml")

            ' The promotional file has its own Try, so an error deleting it is ignored and never
            ' reaches the log.
            Try
                IO.File.Delete(Me.mFilesDstPath & "\IN_Negozi\" & Negozio.IDNegozio & "\ScontriniPromo.xml")
            Catch ex As Exception

            End Try
        Catch ex As Exception
            MyLog.SystemError("FilesManager", "Errore in cancellazione file di importazione.", ex)
        End Try
    End Sub
End Class
End Namespace
