Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' FilesManager: file intake and cataloguing beside the exe, the shop exchange with the FTP
''' server started by tests/run.sh, and the shop XML tables.
''' </summary>
Public Class FilesTests

    ''' <summary>
    ''' A separate source folder for each test instance.
    ''' </summary>
    Private ReadOnly mSorgente As String = Path.Combine(Path.GetTempPath, "FilesTests_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' IDNegozio names the shop's folder under WorkingDir\IN_Negozi, as the assertions below show.
    ''' </summary>
    Private ReadOnly mNegozio As New NegoziManager.Negozio With {.IDNegozio = "NEG01", .FTPPassword = "segreta"}

    Public Sub New()
        Directory.CreateDirectory(mSorgente)
        ' WorkingDir and Archive beside the exe are wiped, so file counts see only what this test
        ' produces.
        For Each cartella In {"WorkingDir", "Archive"}
            If Directory.Exists(Path.Combine(Application.StartupPath, cartella)) Then Directory.Delete(Path.Combine(Application.StartupPath, cartella), True)
        Next
    End Sub

    Private Function Manager() As FilesManager
        ' A new FilesManager for each call, on the same source folder and FTP base; everything it
        ' keeps lies on disk.
        Return New FilesManager(mSorgente & "\", "ftp://127.0.0.1:2121/")
    End Function

    Private Function Scrivi(cartella As String, nome As String, Optional testo As String = "<x/>") As String
        Directory.CreateDirectory(cartella)
        File.WriteAllText(Path.Combine(cartella, nome), testo)
        ' Gives back the full path, so calls can be nested as arguments to Zip.
        Return Path.Combine(cartella, nome)
    End Function

    Private Shared Sub Zip(file As String, ParamArray contenuti() As String)
        Using z As New ZipOutputStream(IO.File.Create(file))
            For Each c In contenuti
                ' Entries are named by file name alone, so the source folders are flattened.
                z.PutNextEntry(New ZipEntry(Path.GetFileName(c)))
                Dim b = IO.File.ReadAllBytes(c)
                z.Write(b, 0, b.Length)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Zips the files below cartella under their paths in it.
    ''' </summary>
    Private Shared Function ZipCartella(file As String, cartella As String) As String
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using z As New ZipOutputStream(IO.File.Create(file))
            For Each c In Directory.GetFiles(cartella, "*", SearchOption.AllDirectories)
                ' The path relative to cartella with forward slashes: with cartella C:\t\p1, the
                ' file C:\t\p1\dentro\PL1.txt becomes dentro/PL1.txt.
                z.PutNextEntry(New ZipEntry(c.Substring(cartella.Length + 1).Replace("\", "/")))
                Dim b = IO.File.ReadAllBytes(c)
                z.Write(b, 0, b.Length)
            Next
        End Using
        Return file
    End Function

    Private Shared Function Voci(file As String) As String()
        Using z As New ZipFile(file)
            ' Sorted, so comparisons don't depend on the entry order in the zip.
            Return z.Cast(Of ZipEntry).Select(Function(e) e.Name).OrderBy(Function(n) n).ToArray
        End Using
    End Function

    Private Function Lavoro(ParamArray parti() As String) As String
        ' Lavoro("IN_Negozi", "NEG01") gives the WorkingDir\IN_Negozi\NEG01 folder beside the exe.
        Return Path.Combine({Application.StartupPath, "WorkingDir"}.Concat(parti).ToArray)
    End Function

    <Fact>
    Public Sub Intake_FilesOrdersAndUnpacksNestedZips()
        Dim interni = Path.Combine(mSorgente, "interni")
        Dim nidificato = Path.Combine(interni, "interno.zip")
        Zip(nidificato, Scrivi(interni, "Negozi.xml"))
        Zip(Path.Combine(mSorgente, "pacco.zip"), Scrivi(interni, "Ordini_2.xml"), nidificato)
        Scrivi(mSorgente, "Ordini.xml")
        Scrivi(mSorgente, "Tabelle.xml")
        ' Only pacco.zip (Ordini_2.xml plus interno.zip holding Negozi.xml) and the loose
        ' Ordini.xml and Tabelle.xml remain as input.
        Directory.Delete(interni, True)
        ' getFiles files the orders, stamped, and empties the source folder.
        Dim ordini = Manager().getFiles(FilesManager.TipoFile.Ordine)
        ' Two orders, the loose one and the one from pacco.zip, each with a 14-digit stamp before
        ' the extension.
        Assert.Equal(2, ordini.Count)
        Assert.All(ordini, Sub(o) Assert.Matches("Ordini(_2)?\d{14}\.xml$", o))
        Assert.Equal(2, Directory.GetFiles(Lavoro("Ordini")).Length)
        ' Even the files that are not orders leave the source folder.
        Assert.Empty(Directory.GetFiles(mSorgente))
        ' getFile takes one file, or the matching files of a zip holding a nested zip.
        Zip(Path.Combine(mSorgente, "tabelle.zip"), Scrivi(mSorgente, "Tabelle.xml"))
        ' The outer zip lies outside the source folder, so getFile takes it by path.
        Dim esterno = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N") & ".zip")
        Zip(esterno, Path.Combine(mSorgente, "tabelle.zip"), Scrivi(mSorgente, "Negozi.xml"))
        Assert.EndsWith("Tabelle.xml", Manager().getFile(esterno, FilesManager.TipoFile.Tabella).Single)
        Assert.Equal("Negozi.xml", Path.GetFileName(Manager().getFile(esterno, FilesManager.TipoFile.Negozio).Single))
        ' A shop file asked for as an order yields nothing.
        Assert.Empty(Manager().getFile(Path.Combine(mSorgente, "Negozi.xml"), FilesManager.TipoFile.Ordine))
        ' Tabelle.xml lands in WorkingDir\Tabelle under its own name, without a stamp.
        Assert.True(File.Exists(Lavoro("Tabelle", "Tabelle.xml")))
        ' A zip in a folder of the zip, and inner zips that unpack into folders of their own.
        Dim pacchi = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N"))
        Scrivi(Path.Combine(pacchi, "p1", "dentro"), "PL1.txt")
        Scrivi(Path.Combine(pacchi, "p2", "dentro"), "LS1.txt")
        ZipCartella(Path.Combine(pacchi, "zip", "cartella", "primo.zip"), Path.Combine(pacchi, "p1"))
        ZipCartella(Path.Combine(pacchi, "zip", "secondo.zip"), Path.Combine(pacchi, "p2"))
        ' annidati.zip holds primo.zip one folder deeper than secondo.zip, and each of those
        ' unpacks into its own dentro folder.
        Dim annidati = ZipCartella(Path.Combine(pacchi, "annidati.zip"), Path.Combine(pacchi, "zip"))
        File.Copy(annidati, Path.Combine(mSorgente, "annidati.zip"))
        ' Both text files count as packing lists, whatever depth their zip sat at.
        Assert.Equal({"LS1.txt", "PL1.txt"}, Manager().getFiles(FilesManager.TipoFile.PackingList).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
        Assert.Empty(Directory.GetFiles(mSorgente))
        Assert.Equal({"LS1.txt", "PL1.txt"}, Manager().getFile(annidati, FilesManager.TipoFile.PackingList).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub Catalogue_ArchivesBySeasonYearAndTime()
        Dim fm = Manager()
        Dim pl = Scrivi(mSorgente, "PL001.txt"), ls = Scrivi(mSorgente, "LS001.txt")
        ' Season AP with year 24 files both files under 2024, in both the AI and the PE folders.
        fm.catalogaPL(pl, ls, "AP", New List(Of String) From {"24"})
        Dim archivio = Path.Combine(Application.StartupPath, "Archive")
        For Each stagione In {"AI", "PE"}
            Assert.True(File.Exists(Path.Combine(archivio, "PackingList", "2024", stagione, "PL001.txt")))
            Assert.True(File.Exists(Path.Combine(archivio, "PackingList", "2024", stagione, "LS001.txt")))
        Next
        ' The packing list is moved, not copied.
        Assert.False(File.Exists(pl))
        ' Season E with the four-digit year 2025 goes only to PE, and no AI folder is created.
        fm.catalogaOrdine(Scrivi(mSorgente, "Ordini.xml"), "E", New List(Of String) From {"2025"})
        Assert.True(File.Exists(Path.Combine(archivio, "Ordini", "2025", "PE", "Ordini.xml")))
        Assert.False(Directory.Exists(Path.Combine(archivio, "Ordini", "2025", "AI")))
        fm.catalogaTabelle(Scrivi(mSorgente, "Tabelle.xml"))
        fm.catalogaNegozi(Scrivi(mSorgente, "Negozi.xml"))
        ' Tables and shop files are archived flat, with a numeric stamp in the name.
        Assert.Matches("Tabelle\d+\.xml$", Directory.GetFiles(Path.Combine(archivio, "Tabelle")).Single)
        Assert.Matches("Negozi\d+\.xml$", Directory.GetFiles(Path.Combine(archivio, "Negozi")).Single)
    End Sub

    <Fact>
    Public Sub ShopExchange_PutsListsGetsAndDeletesOverFtp()
        Dim fm = Manager()
        ' The local folders behind /IN/ and /OUT/ on the test FTP server.
        Dim inServer = CartellaFtp("IN"), outServer = CartellaFtp("OUT")
        ' The server side sends DataSync.zip into /IN/.
        Assert.True(fm.putFTPFiles(New List(Of String) From {Scrivi(mSorgente, "Articoli.xml"), Scrivi(mSorgente, "Giacenze.xml")}, mNegozio, FilesManager.TipoChiamante.Server))
        Assert.Equal({"Articoli.xml", "Giacenze.xml"}, Voci(Path.Combine(inServer, "DataSync.zip")))
        ' A reduced export is possible until /IN/ holds an Options file; other files may follow a zip.
        Scrivi(inServer, "Note.txt")
        Assert.True(fm.possoEseguireEsportazioneRidotta(mNegozio))
        Scrivi(inServer, "Options.xml")
        Assert.False(fm.possoEseguireEsportazioneRidotta(mNegozio))
        ' The server side reads /OUT/: zips are unpacked into the shop's folder.
        Zip(Path.Combine(outServer, "Scontrini.zip"), Scrivi(mSorgente, "Scontrini.xml"))
        Scrivi(outServer, "Note.txt")
        ' As the server caller, /OUT/ is read: the zip is unpacked and Note.txt is taken as it is.
        Dim ricevuti = fm.getFTPFiles(mNegozio, FilesManager.TipoChiamante.Server)
        Assert.Equal({"Note.txt", "Scontrini.xml"}, ricevuti.Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
        Assert.True(File.Exists(Lavoro("IN_Negozi", "NEG01", "Scontrini.xml")))
        ' Deletion uses the names on the server, so the zip is deleted, not its contents.
        Assert.True(fm.delFTPFiles(New List(Of String) From {"Scontrini.zip", "Note.txt"}, mNegozio, FilesManager.TipoChiamante.Server))
        Assert.Empty(Directory.GetFiles(outServer))
        ' A missing file cannot be deleted.
        Assert.False(fm.delFTPFiles(New List(Of String) From {"Nessuno.txt"}, mNegozio, FilesManager.TipoChiamante.Server))
    End Sub

    <Fact>
    Public Sub ShopTables_ReadWithSchemaAndDeleteTheSet()
        Dim fm = Manager()
        Dim tabella As New DataTable("Articoli")
        tabella.Columns.Add("IDArticolo", GetType(String))
        tabella.Columns.Add("Prezzo", GetType(Decimal))
        tabella.Rows.Add("A1S", 30D)
        Directory.CreateDirectory(Lavoro("IN_Negozi", "NEG01"))
        ' WriteSchema keeps the column types, so Prezzo reads back as a Decimal and equals 30D.
        tabella.WriteXml(Lavoro("IN_Negozi", "NEG01", "Articoli.xml"), XmlWriteMode.WriteSchema)
        Dim letta = fm.caricaDataTable(FilesManager.TipoDataTable.Articoli, mNegozio)
        Assert.Equal(30D, letta.Rows(0)("Prezzo"))
        ' With no Giacenze.xml in the shop's folder the result is Nothing, not an empty table.
        Assert.Null(fm.caricaDataTable(FilesManager.TipoDataTable.Giacenze, mNegozio))
        fm.cancellaFilesImportazione(mNegozio)
        Assert.False(File.Exists(Lavoro("IN_Negozi", "NEG01", "Articoli.xml")))
    End Sub

End Class
