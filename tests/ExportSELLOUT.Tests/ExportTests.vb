Imports System.Xml

''' <summary>
''' The sell-out export as the program runs it (Module1.Main), against the stand-in and the FTP
''' server: tool folder, FTP, a failed upload, no eligible shop, another mode.
''' </summary>
Public Class ExportTests
    Implements IDisposable

    ''' <summary>
    ''' The settings file beside the exe: the CFGManager setters persist into it, so the constructor
    ''' keeps its text and Dispose writes it back, keeping one test's mode or FTP values out of the
    ''' next.
    ''' </summary>
    Private ReadOnly mGenerale As String = Path.Combine(Application.StartupPath, "ConfigurationFiles", "Generale.xml")
    Private ReadOnly mOriginale As String
    ''' <summary>
    ''' A new temp folder for each test instance, so counting the files in mTool sees only this
    ''' run's exports.
    ''' </summary>
    Private ReadOnly mTool As String = Path.Combine(Path.GetTempPath, "ToolData_" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        ' The text is read before any setter below writes to the file, so the restored copy is the
        ' shipped one.
        mOriginale = File.ReadAllText(mGenerale)
        Connetti()
        ' Reloads the data each time, so NEG01 starts never stamped and NEG02 stamped at 1/1/2026,
        ' as the assertions below expect.
        CaricaScenario()
        Directory.CreateDirectory(mTool)
        CFGManager.SyncBenFTPPrefisso = "SO_"
        CFGManager.SyncBenByToolPath = mTool
        ' Host and port without a scheme; the server-down test points this at 2122 instead.
        CFGManager.SyncBenFTPPath = "127.0.0.1:2121"
        ' Not /In/: MONO_IOMAP matches names case-insensitively, and FilesTests uses /IN/.
        CFGManager.SyncBenFTPFolder = "/SellOut/"
        CFGManager.SyncBenFTPUser = "NEG01"
        CFGManager.SyncBenFTPPsw = "segreta"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllText(mGenerale, mOriginale)
    End Sub

    ''' <summary>
    ''' Runs the program; gives the messages of the dialogs it showed.
    ''' </summary>
    Private Shared Function Esegui() As List(Of String)
        Dim messaggi As New List(Of String)
        ' Each dialog the program shows adds its message, so an empty list means the run showed no
        ' dialog at all.
        ConDialoghi(Sub() Module1.Main(), ispeziona:=Sub(f) messaggi.Add(Messaggio(f)))
        Return messaggi
    End Function

    Private Shared Function SyncBen(negozio As String) As Object
        ' Gives DBNull.Value for a shop never stamped, which the tests compare against directly.
        Return Sql("SELECT SyncBen FROM Negozio WHERE IDNegozio = @p0", negozio)
    End Function

    Private Shared Function Documento(cartella As String, negozio As String) As XmlDocument
        Dim doc As New XmlDocument
        ' Single fails on zero files or on more than one, so every lookup also asserts exactly one
        ' export per shop.
        doc.Load(Directory.GetFiles(cartella, "SO_" & negozio & "_*.xml").Single)
        Return doc
    End Function

    <Fact>
    Public Sub ToToolFolder_OneFilePerEnabledShop_ThenStampsTheCutoff()
        CFGManager.SyncBenByTool = True
        Dim prima = Now
        Assert.Empty(Esegui())
        ' Sorted so NEG01 comes first; NEG03 is disabled and gets no file.
        Dim nomi = Directory.GetFiles(mTool).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n).ToList
        Assert.Equal(2, nomi.Count)
        ' Prefix, shop, then an eight-digit date and a six-digit time.
        Assert.Matches("^SO_NEG01_\d{8}_\d{6}\.xml$", nomi(0))
        Assert.Matches("^SO_NEG02_\d{8}_\d{6}\.xml$", nomi(1))

        ' The never-synced shop: its whole history, its positive stock and its start-up stock.
        Dim neg01 = Documento(mTool, "NEG01").DocumentElement
        Assert.Equal("SELLOUT", neg01.Name)
        Assert.Equal("NEG01", neg01.GetAttribute("Negozio"))
        ' No DaData attribute, because SyncBen is still null for this shop.
        Assert.False(neg01.HasAttribute("DaData"))
        Dim vendita = CType(neg01.SelectSingleNode("Vendite/Riga"), XmlElement)
        Assert.Equal("2", vendita.GetAttribute("IDD"))
        ' Decimals come out with four places and a dot.
        Assert.Equal("25.0000", vendita.GetAttribute("Prezzo"))
        Assert.Equal("A1S", vendita.GetAttribute("CodiceSku"))
        Assert.Equal("3.0000", CType(neg01.SelectSingleNode("Giacenze/Riga"), XmlElement).GetAttribute("Giacenza"))
        Assert.Equal("5.0000", CType(neg01.SelectSingleNode("StartUP/Riga"), XmlElement).GetAttribute("Quantita"))

        ' The shop synced before: only what came after, no zero stock, no start-up stock.
        Dim neg02 = Documento(mTool, "NEG02").DocumentElement
        Assert.Equal("2026-01-01T00:00:00", neg02.GetAttribute("DaData"))
        Assert.Equal("4", CType(neg02.SelectSingleNode("Vendite/Riga"), XmlElement).GetAttribute("IDD"))
        Assert.Single(neg02.SelectNodes("Vendite/Riga"))
        Assert.Equal("A1", CType(neg02.SelectSingleNode("Giacenze/Riga"), XmlElement).GetAttribute("Articolo"))
        Assert.Single(neg02.SelectNodes("Giacenze/Riga"))
        Assert.Null(neg02.SelectSingleNode("StartUP"))

        ' Both stamped with the cutoff: five minutes back, on the whole minute, as exported.
        Dim cutoff = CDate(SyncBen("NEG01"))
        Assert.Equal(cutoff, CDate(SyncBen("NEG02")))
        Assert.Equal(0, cutoff.Second)
        ' Run at 10:07:42, the cutoff is 10:02:00; the window 10:01:42 to 10:03:42 allows for the
        ' drop to the whole minute.
        Assert.InRange(cutoff, prima.AddMinutes(-6), prima.AddMinutes(-4))
        Assert.Equal(cutoff.ToString("s"), neg01.GetAttribute("AData"))
        Assert.Equal(DBNull.Value, SyncBen("NEG03"))

        ' A second run exports no sale twice.
        For Each f In Directory.GetFiles(mTool)
            ' Emptied so Documento finds only the second run's files.
            File.Delete(f)
        Next
        Assert.Empty(Esegui())
        ' The second run starts from the first cutoff, so the sales already sent fall outside its
        ' period.
        Assert.Equal(cutoff.ToString("s"), Documento(mTool, "NEG01").DocumentElement.GetAttribute("DaData"))
        Assert.Empty(Documento(mTool, "NEG01").SelectNodes("SELLOUT/Vendite/Riga"))
        Assert.Empty(Documento(mTool, "NEG02").SelectNodes("SELLOUT/Vendite/Riga"))
    End Sub

    <Fact>
    Public Sub ByFtp_UploadsEachFileToTheFolder_ThenStamps()
        CFGManager.SyncBenByTool = False
        ' The local folder behind /SellOut/ on the test FTP server, where uploads appear.
        Dim cartella = CartellaFtp("SellOut")
        Assert.Empty(Esegui())
        Assert.Equal("NEG02", Documento(cartella, "NEG02").DocumentElement.GetAttribute("Negozio"))
        Assert.Single(Directory.GetFiles(cartella, "SO_NEG01_*.xml"))
        Assert.NotEqual(DBNull.Value, SyncBen("NEG01"))
        ' In FTP mode the tool folder is left empty.
        Assert.Empty(Directory.GetFiles(mTool))
    End Sub

    <Fact>
    Public Sub ByFtp_ServerDown_ShowsTheErrorAndStampsNothing()
        CFGManager.SyncBenByTool = False
        ' Nothing listens on this port, so every upload fails.
        CFGManager.SyncBenFTPPath = "127.0.0.1:2122"
        Assert.Equal({"Errore nell'esportazione dei dati a MicroStrategy!"}, Esegui())
        ' After the failure no stamp moves: NEG01 stays null and NEG02 keeps its earlier date.
        Assert.Equal(DBNull.Value, SyncBen("NEG01"))
        Assert.Equal(#1/1/2026#, CDate(SyncBen("NEG02")))
    End Sub

    <Fact>
    Public Sub NoEligibleShop_ShowsTheMessage()
        CFGManager.SyncBenByTool = True
        ' A start-up date not after 1950 does not qualify either.
        Sql("UPDATE Negozio SET Disabilitato = 1 WHERE IDNegozio <> 'NEG02'")
        ' NEG02 is now the only enabled shop, and 1/1/1950 is not after 1950, so no shop
        ' qualifies.
        Sql("UPDATE Negozio SET DataStartUP = @p0 WHERE IDNegozio = 'NEG02'", #1/1/1950#)
        Assert.Equal({"Non è disponibile nessun negozio per l'esportazione di SELLOUT."}, Esegui())
        Assert.Empty(Directory.GetFiles(mTool))
    End Sub

    <Fact>
    Public Sub ClientMode_ExportsNothing()
        CFGManager.SyncBenByTool = True
        ' The setter persists the mode to the settings file, which Dispose restores.
        CFGManager.Modalita = "CLIENT"
        Assert.Empty(Esegui())
        Assert.Empty(Directory.GetFiles(mTool))
        Assert.Equal(DBNull.Value, SyncBen("NEG01"))
    End Sub

End Class
