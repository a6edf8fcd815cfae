Imports System.Data.SqlClient

' The database, the FTP server and the dialogs are shared, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the stand-in database (started by tests/run.sh), the FTP server's folder
''' and the program's dialogs.
''' </summary>
Friend Module Ambiente

    ''' <summary>
    ''' The stand-in's connection setting (stubs/SqlServer), which the build makes this assembly's
    ''' config.
    ''' </summary>
    Friend ReadOnly Property ConnectionString As String
        Get
            Return Configuration.ConfigurationManager.ConnectionStrings("ExportSELLOUT.My.MySettings.cnnDbNegozi").ConnectionString
        End Get
    End Property

    Friend ReadOnly Property FtpRoot As String
        Get
            Return Environment.GetEnvironmentVariable("FTP_ROOT")
        End Get
    End Property

    ''' <summary>
    ''' An empty folder of the FTP server, by its name under the server's root.
    ''' </summary>
    Friend Function CartellaFtp(nome As String) As String
        Dim d = Path.Combine(FtpRoot, nome)
        If Directory.Exists(d) Then Directory.Delete(d, True)
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' Points the program's classes at the stand-in, as Module1.Main does, and loads the shipped
    ''' settings.
    ''' </summary>
    Friend Sub Connetti()
        ' Mono reads no setting from a test domain's config, so the program's setting is given here.
        Global.ExportSELLOUT.My.MySettings.Default("cnnDbNegozi") = ConnectionString
        If SQLDatabase.ConnectionString <> ConnectionString Then SQLDatabase.ConnectionString = ConnectionString
        CFGManager.caricaImpostazioni()
    End Sub

    ''' <summary>
    ''' Runs one statement; the values are @p0, @p1, ... in order.
    ''' </summary>
    Friend Function Sql(testo As String, ParamArray valori() As Object) As Object
        Using conn As New SqlConnection(ConnectionString), cmd As New SqlCommand(testo, conn)
            conn.Open()
            For i As Integer = 0 To valori.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(valori(i), DBNull.Value))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Three shops: NEG01 never synced, NEG02 synced on 1 January 2026, NEG03 disabled; two
    ''' articles; a packing list before NEG01's start-up, a transfer from NEG01 to NEG02, one sale
    ''' of NEG01, one sale of NEG02 before its last sync and one after; their stock.
    ''' </summary>
    Friend Sub CaricaScenario()
        For Each tabella In {"Negozio", "Articolo", "Movimento", "Giacenza", "ScontrinoT", "TrasferimentoT", "PLT"}
            Sql("DELETE FROM " & tabella)
        Next
        Dim startUp = #1/1/2020#
        Sql("INSERT INTO Negozio (IDNegozio, Descrizione, Disabilitato, DataStartUP, SyncBen, FTPPassword) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", "NEG01", "Centro", False, startUp, Nothing, "segreta")
        Sql("INSERT INTO Negozio (IDNegozio, Descrizione, Disabilitato, DataStartUP, SyncBen, FTPPassword) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", "NEG02", "Stazione", False, startUp, #1/1/2026#, "altra")
        Sql("INSERT INTO Negozio (IDNegozio, Descrizione, Disabilitato, DataStartUP, SyncBen, FTPPassword) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", "NEG03", "Chiuso", True, startUp, Nothing, "")
        Sql("INSERT INTO Articolo (IDArticolo, Articolo, Taglia, Colore, Collezione, Tipologia, Costo, Prezzo) VALUES ('A1S', 'A1', 'S', '01', 'C1', 'T1', 10, 30)")
        Sql("INSERT INTO Articolo (IDArticolo, Articolo, Taglia, Colore, Collezione, Tipologia, Costo, Prezzo) VALUES ('A2M', 'A2', 'M', '02', 'C1', 'T2', 12, 40)")
        Sql("INSERT INTO PLT (IDPLT, IDNegozio, IDFornitore, DescFornitore, DataSpedizione) VALUES (1, 'NEG01', 'F01', 'Fornitore Uno', @p0)", #11/30/2019#)
        Sql("INSERT INTO TrasferimentoT (IDTrasferimentoTServer, IDNegozio, IDNegozioDestinazione, DataSpedizione) VALUES (7, 'NEG01', 'NEG02', @p0)", #2/1/2026#)
        Sql("INSERT INTO ScontrinoT (IDScontrinoTServer, IDNegozio, Importo, Deduzione) VALUES (1, 'NEG01', 25, 5)")
        Sql("INSERT INTO ScontrinoT (IDScontrinoTServer, IDNegozio, Importo, Deduzione) VALUES (2, 'NEG02', 20, 0)")
        Sql("INSERT INTO ScontrinoT (IDScontrinoTServer, IDNegozio, Importo, Deduzione) VALUES (3, 'NEG02', 40, 0)")
        Movimento(1, "NEG01", "A1S", 5, #12/1/2019#, "Carico", "PackingList", "1", 1, 30)
        Movimento(2, "NEG01", "A1S", 1, #6/1/2026 10:00:00 AM#, "Scarico", "Scontrino", "1", -1, 25)
        Movimento(3, "NEG02", "A1S", 1, #12/1/2025#, "Scarico", "Scontrino", "2", -1, 20)
        Movimento(4, "NEG02", "A2M", 1, #6/2/2026 11:30:00 AM#, "Scarico", "Scontrino", "3", -1, 40)
        Movimento(5, "NEG01", "A1S", 1, #2/1/2026#, "Scarico", "Bolla", "7", -1, 30)
        Movimento(6, "NEG02", "A1S", 1, #2/1/2026#, "Carico", "Bolla", "7", 1, 30)
        Sql("INSERT INTO Giacenza (IDArticolo, IDNegozio, GiacenzaTotale) VALUES ('A1S', 'NEG01', 3)")
        Sql("INSERT INTO Giacenza (IDArticolo, IDNegozio, GiacenzaTotale) VALUES ('A1S', 'NEG02', 2)")
        Sql("INSERT INTO Giacenza (IDArticolo, IDNegozio, GiacenzaTotale) VALUES ('A2M', 'NEG02', 0)")
    End Sub

    Friend Sub Movimento(id As Integer, negozio As String, articolo As String, quantita As Integer, data As Date, tipoMovimento As String, tipoDocumento As String, documento As String, peso As Decimal, prezzo As Decimal)
        Sql("INSERT INTO Movimento (IDMovimento, IDNegozio, IDArticolo, Quantita, Data, TipoMovimento, TipoDocumento, CodiceDocumento, Peso, Prezzo, Costo) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, 10)",
            id, negozio, articolo, quantita, data, tipoMovimento, tipoDocumento, documento, peso, prezzo)
    End Sub

    ''' <summary>
    ''' Runs azione while every dialog it opens is looked at (ispeziona) and closed with the named
    ''' button once the message loop is idle; gives the dialogs, closed and disposed, in the order
    ''' shown.
    ''' </summary>
    Friend Function ConDialoghi(azione As Action, Optional bottone As String = "btnOK", Optional ispeziona As Action(Of Form) = Nothing) As List(Of Form)
        Dim visti As New List(Of Form)
        Dim handler As EventHandler = Sub(s, e)
                                          For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                              If visti.Contains(f) OrElse Not f.Visible Then Continue For
                                              visti.Add(f)
                                              If ispeziona IsNot Nothing Then ispeziona(f)
                                              CType(f.Controls.Find(bottone, True)(0), Button).PerformClick()
                                          Next
                                      End Sub
        AddHandler Application.Idle, handler
        Try
            azione()
        Finally
            RemoveHandler Application.Idle, handler
        End Try
        Return visti
    End Function

    Friend Function Messaggio(f As Form) As String
        Return f.Controls.Find("lblMsg", True)(0).Text
    End Function

End Module
