''' <summary>
''' The database classes against the SQL Server stand-in: Desvar, stock, shops and the data
''' contexts.
''' </summary>
Public Class DatabaseTests

    Public Sub New()
        Connetti()
    End Sub

    <Fact>
    Public Sub Desvar_SavesUpdatesReadsAndDeletesAKey()
        Dim dm As New DesvarManager
        dm.cancellaChiave("TEST")
        ' Without a sequence each new code goes after the key's highest.
        dm.nuovo(New DesvarManager.DesVar("TEST", "B", "Bravo"))
        dm.nuovo(New DesvarManager.DesVar("TEST", "A", "Alfa"))
        ' Saving an existing code updates it instead of adding a row.
        dm.nuovo(New DesvarManager.DesVar("TEST", "B", "Bravo due", 5, 0, "it", "nota"))
        Dim tutti = dm.leggi("TEST")
        Assert.Equal({"A", "B"}, tutti.Select(Function(d) d.Codice))
        Assert.Equal({2, 5}, tutti.Select(Function(d) d.Sequenza))
        Assert.Equal("Bravo due", tutti(1).Descrizione)
        Assert.Equal("nota", tutti(1).Note)
        Dim uno = dm.leggi("TEST", "A").Single
        Assert.Equal("Alfa", uno.Descrizione)
        Assert.True(uno.ID > 0)
        ' Without a sequence an existing code keeps its own.
        dm.nuovo(New DesvarManager.DesVar("TEST", "A", "Alfa due"))
        Assert.Equal({2, 5}, dm.leggi("TEST").Select(Function(d) d.Sequenza))
        dm.cancellaChiave("TEST")
        Assert.Empty(dm.leggi("TEST"))
    End Sub

    <Fact>
    Public Sub Stock_ImportAddRecomputeReadAndVerify()
        Sql("DELETE FROM Giacenza WHERE IDNegozio = 'GT'")
        Sql("DELETE FROM Movimento WHERE IDNegozio = 'GT'")
        Sql("DELETE FROM Articolo WHERE IDArticolo LIKE 'GT%'")
        Sql("INSERT INTO Articolo (IDArticolo, Articolo, Taglia, Colore) VALUES ('GT1', 'GTA', 'S', '01')")
        Sql("INSERT INTO Articolo (IDArticolo, Articolo, Taglia, Colore) VALUES ('GT2', 'GTA', 'S', '01')")
        Dim gm As New GiacenzeManager
        ' The imported total is replaced by the sum of the fields: 10 + 5 - 3.
        gm.importa("GT1", "GT", 0, 10, 5, 0, 0, -3, 0, 0, 99, Now, "x", Now)
        Assert.Equal(12D, gm.RilevaGiacenzaArticolo("GT1", "GT"))
        ' A second import of the same row updates it.
        gm.importa("GT1", "GT", 0, 20, 5, 0, 0, -3, 0, 0, 0, Now, "x", Now)
        Assert.Equal(22D, gm.RilevaGiacenzaArticolo("GT1", "GT"))
        ' modifica adds to one field, creating the row when missing, and recomputes.
        gm.modifica("GT1", "GT", GiacenzeManager.CampiGiacenza.ScaricoRettifica, -2)
        gm.modifica("GT2", "GT", GiacenzeManager.CampiGiacenza.CaricoBolleServer, 4)
        Assert.Equal(20D, gm.RilevaGiacenzaArticolo("GT1", "GT"))
        Assert.Equal(4D, gm.RilevaGiacenzaArticolo("GT2", "GT"))
        ' By article, size and colour the rows of the shop are summed; no row gives 0.
        Assert.Equal(24D, gm.RilevaGiacenzaArticolo("GTA", "S", "01", "GT"))
        Assert.Equal(0D, gm.RilevaGiacenzaArticolo("GTA", "M", "01", "GT"))
        Assert.Equal(0D, gm.RilevaGiacenzaArticolo("NESSUNO", "GT"))
        ' Totals agree with the movements until a movement is added.
        Movimento(901, "GT", "GT1", 20, Now, "Carico", "PackingList", "9", 1, 0)
        Movimento(902, "GT", "GT2", 4, Now, "Carico", "Bolla", "9", 1, 0)
        Assert.True(gm.VerificaGiacenzaCorretta("GT"))
        ' A client checks the same totals: its movements include those of server origin.
        Dim file = Path.Combine(Application.StartupPath, "ConfigurationFiles", "Generale.xml")
        Dim prima = IO.File.ReadAllText(file)
        Try
            CFGManager.Modalita = "CLIENT"
            Assert.True(gm.VerificaGiacenzaCorretta("GT"))
        Finally
            IO.File.WriteAllText(file, prima)
            CFGManager.caricaImpostazioni()
        End Try
        Movimento(903, "GT", "GT2", 1, Now, "Carico", "Bolla", "9", 1, 0)
        Assert.False(gm.VerificaGiacenzaCorretta("GT"))
        ' The script of the full recompute needs a real SQL Server; its failure reaches the caller.
        Assert.Throws(Of Exception)(Sub() gm.RicalcoloTotaleGiacenze("GT", Now))
        ' With the server unreachable the verification fails instead of answering.
        Try
            Assert.ThrowsAny(Of Exception)(Sub() SQLDatabase.ConnectionString = New SqlClient.SqlConnectionStringBuilder(ConnectionString) With {.DataSource = "127.0.0.1,1", .ConnectTimeout = 1}.ConnectionString)
            Assert.Throws(Of Exception)(Sub() gm.VerificaGiacenzaCorretta("GT"))
        Finally
            SQLDatabase.ConnectionString = ConnectionString
        End Try
    End Sub

    <Fact>
    Public Sub Shops_ListReadAndStampSync()
        CaricaScenario()
        Dim nm As New NegoziManager
        Assert.Equal({"NEG01", "NEG02", "NEG03"}, nm.getListaCodiciNegozi())
        Dim neg = nm.leggiNegozio("NEG02")
        Assert.False(neg.disabilitato)
        Assert.Equal(#1/1/2020#, neg.DataStartUP.Value)
        Assert.Equal(#1/1/2026#, neg.SyncBen.Value)
        Assert.Equal("altra", neg.FTPPassword)
        Assert.True(nm.leggiNegozio("NEG03").disabilitato)
        Assert.False(nm.leggiNegozio("NEG01").SyncBen.HasValue)
        Assert.Null(nm.leggiNegozio("NESSUNO"))
        nm.ImpostaDataSyncStrategi(neg, #12/15/2026 10:02:00 AM#)
        Assert.Equal(#12/15/2026 10:02:00 AM#, nm.leggiNegozio("NEG02").SyncBen.Value)
        Assert.False(nm.leggiNegozio("NEG01").SyncBen.HasValue)
    End Sub

    <Fact>
    Public Sub InventoryContext_QueriesEachTableAndSubmitsAnInsertAndAnUpdate()
        CaricaScenario()
        Using dc As New InventariDataContext(ConnectionString)
            Assert.Equal("Stazione", dc.DBNegozio.Single(Function(n) n.IDNegozio = "NEG02").Descrizione)
            Assert.Equal(30D, dc.DBArticolo.Single(Function(a) a.IDArticolo = "A1S").Prezzo)
            Assert.Equal(3, dc.DBMovimento.Where(Function(m) m.IDNegozio = "NEG01").Count)
            Assert.Equal(-1D, dc.DBMovimento.Single(Function(m) m.IDMovimento = 2).Peso.Value)
            Assert.Equal(2D, dc.DBGiacenza.Single(Function(g) g.IDNegozio = "NEG02" AndAlso g.IDArticolo = "A1S").GiacenzaTotale)
            Dim riga As New DBMovimentiInventario With {.IDNegozio = "NEG01", .IDInventario = 1, .DescInv = "Inventario", .IDArticolo = "A1S", .Quantita = 3, .SyncCS = "SERVER", .chkQtaOK = True}
            dc.DBMovimentiInventario.InsertOnSubmit(riga)
            dc.SubmitChanges()
            Assert.True(riga.IDMovInv > 0)
            ' A row whose DataIns took the schema's default: the update checks every column it read.
            dc.DBGiacenza.Single(Function(g) g.IDNegozio = "NEG01" AndAlso g.IDArticolo = "A1S").GiacenzaTotale = 7
            dc.SubmitChanges()
        End Using
        Using dc As New InventariDataContext(ConnectionString)
            Dim letta = dc.DBMovimentiInventario.OrderByDescending(Function(m) m.IDMovInv).First
            Assert.Equal(3, letta.Quantita.Value)
            Assert.True(letta.chkQtaOK)
            Assert.Equal(7D, dc.DBGiacenza.Single(Function(g) g.IDNegozio = "NEG01" AndAlso g.IDArticolo = "A1S").GiacenzaTotale)
        End Using
    End Sub

    <Fact>
    Public Sub ExportContext_EachFunctionAnswersForAShopAndPeriod()
        CaricaScenario()
        Using dc As New exportXMLDataContext(ConnectionString)
            Dim vendite = dc.getSalesSyncBen("NEG01", Nothing, Now).ToList
            Assert.Equal(2L, vendite.Single.IDD.Value)
            Assert.Equal("2026-06-01", vendite.Single.Data)
            Assert.Equal("10:00:00", vendite.Single.Tempo)
            Assert.Equal(25D, vendite.Single.Prezzo.Value)
            Assert.Equal(5D, vendite.Single.DeduzioneD.Value)
            ' The period starts after daData.
            Assert.Equal(4L, dc.getSalesSyncBen("NEG02", #1/1/2026#, Now).ToList.Single.IDD.Value)
            Assert.Empty(dc.getSalesSyncBen("NEG02", #1/1/2026#, #6/1/2026#).ToList)
            ' Only positive stock when asked.
            Assert.Equal(2, dc.getStockSyncBen("NEG02", Nothing, Now, 0).Count)
            Assert.Equal(2D, dc.getStockSyncBen("NEG02", Nothing, Now, 1).ToList.Single.Giacenza.Value)
            Assert.Equal(5D, dc.getStartUP.Where(Function(r) r.IDNegozio = "NEG01").ToList.Single.Quantita.Value)
            Assert.Empty(dc.getStartUP.Where(Function(r) r.IDNegozio = "NEG02").ToList)
            Assert.Equal(3, dc.getMovSyncBen("NEG01", Nothing, Now).Count)
            Assert.Equal(1, dc.getMovSyncBen("NEG01", #1/1/2026#, #3/1/2026#).Count)
            Assert.Equal("Fornitore Uno", dc.getMovExtSyncBen("NEG01", Nothing, Now).ToList.Single.DescFornitore)
            Assert.Equal("NEG02", dc.getMovIntSyncBen("NEG01", Nothing, Now).ToList.Single.IDFornitore)
            Assert.Equal("NEG01", dc.getMovIntSyncBen("NEG02", Nothing, Now).ToList.Single.IDFornitore)
            Assert.Equal(1, dc.getPreStartUPSyncBen("NEG01", Nothing, Now).ToList.Single.IDTServer)
        End Using
    End Sub

End Class
