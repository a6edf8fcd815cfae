Imports System.Transactions
Imports System.Data.SqlClient
Imports System.Data.Common
Imports ExportSELLOUT.fendalia.common

Namespace Manager

    ''' <summary>
    ''' The commands are built once and reused. Every call overwrites their Connection and parameter
    ''' values, so one instance must not run two calls at the same time.
    ''' </summary>
    Public Class GiacenzeManager

        ''' <summary>
        ''' Run by modifica before its additive UPDATE. ExecuteScalar on this SELECT gives the
        ''' IDArticolo of a matching row, or Nothing when the article and store pair has no Giacenza
        ''' row yet.
        ''' </summary>
        Private cmdEsisteRigaGiacenza As DbCommand
        ''' <summary>
        ''' Inserts a row that holds only the two keys and the insert audit columns, so the UPDATE
        ''' built in modifica has a row to add to. Every other column is left to the table's own
        ''' definition.
        ''' </summary>
        Private cmdCreaRigaGiacenza As DbCommand
        Private cmdModificaGiacenza As DbCommand
        ''' <summary>
        ''' Second half of the import upsert. It runs only when cmdImportaModificaGiacenza affected
        ''' no row.
        ''' </summary>
        Private cmdImportaNuovaGiacenza As DbCommand
        ''' <summary>
        ''' First half of the import upsert. Its affected-row count decides whether
        ''' cmdImportaNuovaGiacenza runs.
        ''' </summary>
        Private cmdImportaModificaGiacenza As DbCommand
        ''' <summary>
        ''' Run only through ricalcolaGiacenza, which importa and modifica both call inside their
        ''' own transaction after writing the fields.
        ''' </summary>
        Private cmdRicalcolaGiacenzaSemplice As DbCommand
        ''' <summary>
        ''' Backs the two-argument RilevaGiacenzaArticolo. It reads the stored GiacenzaTotale and
        ''' does not recompute it.
        ''' </summary>
        Private cmdGiacenzaArticolo As DbCommand
        ''' <summary>
        ''' Backs the four-argument RilevaGiacenzaArticolo, which works from the Articolo table's
        ''' Articolo, Taglia and Colore columns instead of a single IDArticolo.
        ''' </summary>
        Private cmdGiacenzaArticoloTagliaColore As DbCommand

        ''' <summary>
        ''' Each member name must equal a column of Giacenza, because modifica writes the name
        ''' straight into its SQL.
        ''' </summary>
        Public Enum CampiGiacenza
            ''' <summary>
            ''' Not part of any GiacenzaTotale expression in this class. The full recompute fills it
            ''' from order lines (OrdineD joined to OrdineT), not from Movimento, and applies no
            ''' date cutoff to it.
            ''' </summary>
            Ordinato
            ''' <summary>
            ''' In the full recompute this field takes the summed movements whose TipoDocumento is
            ''' PackingList, whatever their TipoMovimento or Origine.
            ''' </summary>
            PackingList
            ''' <summary>
            ''' The eight Bolle and Scontrini fields are split three ways. The split uses
            ''' TipoMovimento (Carico or Scarico), TipoDocumento (Bolla or Scontrino), and the
            ''' Origine (Server or Client) that the full recompute derives for each document.
            ''' </summary>
            CaricoBolleServer
            ScaricoBolleServer
            CaricoScontriniServer
            ScaricoScontriniServer
            ''' <summary>
            ''' The four Client fields are the only ones the CLIENT branch of
            ''' RicalcoloTotaleGiacenze rebuilds. They are also the only movement fields that
            ''' importa never overwrites on an existing row.
            ''' </summary>
            CaricoBolleClient
            ScaricoBolleClient
            CaricoScontriniClient
            ScaricoScontriniClient
            ''' <summary>
            ''' The Rettifica pair is filled from movements with TipoDocumento Rettifica and split
            ''' only by TipoMovimento. Origine plays no part for these two fields.
            ''' </summary>
            CaricoRettifica
            ScaricoRettifica
        End Enum

        ''' <summary>
        ''' Selects which statement ricalcolaGiacenza runs.
        ''' </summary>
        Public Enum TipoRicalcolo
            Semplice
            ''' <summary>
            ''' ricalcolaGiacenza has no Case for this value, so passing it runs no statement and
            ''' still completes the scope.
            ''' </summary>
            Complessa
        End Enum

        ''' <summary>
        ''' Builds each command once, with its typed parameters and, except for the modifica
        ''' command, its text. No connection is attached here: each method opens one and assigns it
        ''' just before executing. Methods later look parameters up by name, so renaming one here
        ''' also means changing the SQL text and every method that sets it.
        ''' </summary>
        Public Sub New()
            ' Only the existence of a row matters. modifica never reads the selected value; it
            ' only compares the result with Nothing.
            cmdEsisteRigaGiacenza = MyCastDB.NuovoCommand("SELECT IDArticolo FROM Giacenza WHERE ( IDArticolo = @IDArticolo AND IDNegozio = @IDNegozio )")
            cmdEsisteRigaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@IDArticolo", MyCastDB.tipiDati.Testo, 50))
            cmdEsisteRigaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@IDNegozio", MyCastDB.tipiDati.Testo, 10))
            ' DataIns is a date parameter. modifica passes Now, time part included.
            cmdCreaRigaGiacenza = MyCastDB.NuovoCommand("INSERT INTO Giacenza ( IDArticolo, IDNegozio, UserIns, DataIns ) VALUES ( @IDArticolo, @IDNegozio, @UserIns, @DataIns)")
            cmdCreaRigaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@IDArticolo", MyCastDB.tipiDati.Testo, 50))
            cmdCreaRigaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@IDNegozio", MyCastDB.tipiDati.Testo, 10))
            cmdCreaRigaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@UserIns", MyCastDB.tipiDati.Testo, 50))
            cmdCreaRigaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@DataIns", MyCastDB.tipiDati.Data, 50))
            ' No text is set here. modifica sets the text on every call, because the target column
            ' changes with the field chosen.
            cmdModificaGiacenza = MyCastDB.NuovoCommand
            ' @Quantita is decimal, so a fractional quantity reaches the addition unchanged.
            cmdModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@Quantita", MyCastDB.tipiDati.Decimale, 50))
            cmdModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@UserMod", MyCastDB.tipiDati.Testo, 50))
            cmdModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@DataMod", MyCastDB.tipiDati.Data, 50))
            cmdModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@IDArticolo", MyCastDB.tipiDati.Testo, 50))
            cmdModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@IDNegozio", MyCastDB.tipiDati.Testo, 10))

            ' GiacenzaTotale is the sum of every movement field except Ordinato, so ordered
            ' quantities never count as stock. Scarico fields are added rather than subtracted, so
            ' they must hold negative values to lower the total.
            cmdRicalcolaGiacenzaSemplice = MyCastDB.NuovoCommand("UPDATE [Giacenza] SET [GiacenzaTotale] = [PackingList] + [CaricoBolleServer] + [ScaricoBolleServer] + [CaricoScontriniServer] + [ScaricoScontriniServer] + [CaricoBolleClient] + [ScaricoBolleClient] + [CaricoScontriniClient] + [ScaricoScontriniClient] + [CaricoRettifica] + [ScaricoRettifica], [DataAggTotaleGiacenza] = @DataAggTotaleGiacenza, [UserMod] = @UserMod, [DataMod] = @DataMod WHERE ( IDArticolo = @IDArticolo AND IDNegozio = @IDNegozio)")
            ' The parameters match the SQL placeholders one to one. The eleven summed columns are
            ' read from the row itself, so there is no quantity parameter.
            cmdRicalcolaGiacenzaSemplice.Parameters.Add(MyCastDB.NuovoParametro("@DataAggTotaleGiacenza", MyCastDB.tipiDati.Data, 50))
            cmdRicalcolaGiacenzaSemplice.Parameters.Add(MyCastDB.NuovoParametro("@UserMod", MyCastDB.tipiDati.Testo, 50))
            cmdRicalcolaGiacenzaSemplice.Parameters.Add(MyCastDB.NuovoParametro("@DataMod", MyCastDB.tipiDati.Data, 50))
            cmdRicalcolaGiacenzaSemplice.Parameters.Add(MyCastDB.NuovoParametro("@IDArticolo", MyCastDB.tipiDati.Testo, 50))
            cmdRicalcolaGiacenzaSemplice.Parameters.Add(MyCastDB.NuovoParametro("@IDNegozio", MyCastDB.tipiDati.Testo, 10))

            ' ExecuteScalar returns only the first row's GiacenzaTotale, even if the key pair
            ' matched more than one row.
            cmdGiacenzaArticolo = MyCastDB.NuovoCommand("SELECT GiacenzaTotale FROM Giacenza WHERE ( IDArticolo = @IDArticolo AND IDNegozio = @IDNegozio )")
            cmdGiacenzaArticolo.Parameters.Add(MyCastDB.NuovoParametro("@IDArticolo", MyCastDB.tipiDati.Testo, 50))
            cmdGiacenzaArticolo.Parameters.Add(MyCastDB.NuovoParametro("@IDNegozio", MyCastDB.tipiDati.Testo, 10))

            ' SUM adds the totals of every IDArticolo in the one store that joins to an Articolo
            ' row with the three given values. A Giacenza row with no matching Articolo row is
            ' dropped by the inner join.
            cmdGiacenzaArticoloTagliaColore = MyCastDB.NuovoCommand("SELECT ISNULL(SUM(Giacenza.GiacenzaTotale),0) AS GiacenzaTotale FROM Giacenza INNER JOIN Articolo ON Giacenza.IDArticolo = Articolo.IDArticolo WHERE (Giacenza.IDNegozio = @IDNegozio) AND (Articolo.Articolo = @Articolo) AND (Articolo.Taglia = @Taglia) AND (Articolo.Colore = @Colore)")
            cmdGiacenzaArticoloTagliaColore.Parameters.Add(MyCastDB.NuovoParametro("@IDNegozio", MyCastDB.tipiDati.Testo, 10))
            cmdGiacenzaArticoloTagliaColore.Parameters.Add(MyCastDB.NuovoParametro("@Articolo", MyCastDB.tipiDati.Testo, 50))
            cmdGiacenzaArticoloTagliaColore.Parameters.Add(MyCastDB.NuovoParametro("@Taglia", MyCastDB.tipiDati.Testo, 5))
            cmdGiacenzaArticoloTagliaColore.Parameters.Add(MyCastDB.NuovoParametro("@Colore", MyCastDB.tipiDati.Testo, 5))

            ' Writes the twelve movement fields, the supplied total and the insert audit columns.
            ' UserMod and DataMod are not listed; the recompute that importa runs next is what
            ' stamps them.
            cmdImportaNuovaGiacenza = MyCastDB.NuovoCommand("INSERT INTO [Giacenza] ( [IDArticolo],[IDNegozio],[Ordinato],[PackingList],[CaricoBolleServer],[ScaricoBolleServer],[CaricoScontriniServer],[ScaricoScontriniServer],[CaricoBolleClient],[ScaricoBolleClient],[CaricoScontriniClient],[ScaricoScontriniClient],[CaricoRettifica],[ScaricoRettifica],[GiacenzaTotale],[DataAggTotaleGiacenza],[UserIns],[DataIns] ) VALUES ( @IDArticolo, @IDNegozio, @Ordinato, @PackingList, @CaricoBolleServer, @ScaricoBolleServer, @CaricoScontriniServer, @ScaricoScontriniServer, @CaricoBolleClient, @ScaricoBolleClient, @CaricoScontriniClient, @ScaricoScontriniClient, @CaricoRettifica, @ScaricoRettifica, @GiacenzaTotale, @DataAggTotaleGiacenza, @UserIns, @DataIns )")
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@IDArticolo", MyCastDB.tipiDati.Testo, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@IDNegozio", MyCastDB.tipiDati.Testo, 10))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@Ordinato", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@PackingList", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@CaricoBolleServer", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@ScaricoBolleServer", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@CaricoScontriniServer", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@ScaricoScontriniServer", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@CaricoBolleClient", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@ScaricoBolleClient", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@CaricoScontriniClient", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@ScaricoScontriniClient", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@CaricoRettifica", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@ScaricoRettifica", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@GiacenzaTotale", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@DataAggTotaleGiacenza", MyCastDB.tipiDati.Data, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@UserIns", MyCastDB.tipiDati.Testo, 50))
            cmdImportaNuovaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@DataIns", MyCastDB.tipiDati.Data, 50))

            ' The four Client fields are not in this UPDATE. An existing row keeps its client
            ' quantities on import, while a newly inserted row gets 0 for them.
            cmdImportaModificaGiacenza = MyCastDB.NuovoCommand("UPDATE [Giacenza] SET [Ordinato] = @Ordinato, [PackingList] = @PackingList, [CaricoBolleServer] = @CaricoBolleServer, [ScaricoBolleServer] = @ScaricoBolleServer, [CaricoScontriniServer] = @CaricoScontriniServer, [ScaricoScontriniServer] = @ScaricoScontriniServer, [CaricoRettifica] = @CaricoRettifica, [ScaricoRettifica] = @ScaricoRettifica, [GiacenzaTotale] = @GiacenzaTotale, [DataAggTotaleGiacenza] = @DataAggTotaleGiacenza, [UserIns] = @UserIns, [DataIns] = @DataIns, [UserMod] = @UserMod, [DataMod] = @DataMod WHERE ( [IDArticolo] = @IDArticolo AND [IDNegozio] = @IDNegozio )")
            ' There is one parameter per placeholder, in the order they appear in the UPDATE.
            ' @IDArticolo and @IDNegozio appear only in the WHERE and come last.
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@Ordinato", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@PackingList", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@CaricoBolleServer", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@ScaricoBolleServer", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@CaricoScontriniServer", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@ScaricoScontriniServer", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@CaricoRettifica", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@ScaricoRettifica", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@GiacenzaTotale", MyCastDB.tipiDati.Decimale, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@DataAggTotaleGiacenza", MyCastDB.tipiDati.Data, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@UserIns", MyCastDB.tipiDati.Testo, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@DataIns", MyCastDB.tipiDati.Data, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@UserMod", MyCastDB.tipiDati.Testo, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@DataMod", MyCastDB.tipiDati.Data, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@IDArticolo", MyCastDB.tipiDati.Testo, 50))
            cmdImportaModificaGiacenza.Parameters.Add(MyCastDB.NuovoParametro("@IDNegozio", MyCastDB.tipiDati.Testo, 10))
        End Sub

        ''' <summary>
        ''' A missing row yields Nothing, which CType turns into 0. A NULL GiacenzaTotale arrives as
        ''' DBNull, and the cast throws, which surfaces as the wrapped exception.
        ''' </summary>
        Public Function RilevaGiacenzaArticolo(ByVal IDArticolo As String, ByVal IDNegozio As String) As Decimal
            ' The Try covers opening, executing and casting, so a connection failure and a failed
            ' cast surface as the same wrapped exception.
            Try
                ' Each call opens a new connection. Using closes it after Return has taken its
                ' value.
                Using oConn As DbConnection = SQLDatabase.getNewOpenConnection
                    ' All calls share this command, so its Connection is pointed at this call's
                    ' connection before each execution.
                    cmdGiacenzaArticolo.Connection = oConn
                    cmdGiacenzaArticolo.Parameters("@IDArticolo").Value = IDArticolo
                    cmdGiacenzaArticolo.Parameters("@IDNegozio").Value = IDNegozio
                    ' ExecuteScalar yields the first column of the first row, converted to
                    ' Decimal. For example, a stored total of 12.5 is returned as 12.5.
                    Dim Giacenza As Decimal = CType(cmdGiacenzaArticolo.ExecuteScalar, Decimal)
                    Return Giacenza
                End Using
            Catch ex As Exception
                ' The original exception is kept as InnerException, and the outer message is fixed
                ' text.
                Throw New Exception("Errore nel rilevamento della Giacenz Totale.", ex)
            End Try
        End Function

        ''' <summary>
        ''' Several IDArticolo rows can share the same Articolo, Taglia and Colore, and their totals
        ''' are summed for the store. ISNULL makes a combination with no rows return 0.
        ''' </summary>
        Public Function RilevaGiacenzaArticolo(ByVal Articolo As String, ByVal Taglia As String, ByVal Colore As String, ByVal IDNegozio As String) As Decimal
            ' Works like the two-argument overload: open, bind, read one scalar, wrap any failure.
            ' Callers pick an overload by passing two or four strings.
            Try
                Using oConn As DbConnection = SQLDatabase.getNewOpenConnection
                    cmdGiacenzaArticoloTagliaColore.Connection = oConn
                    ' Values are bound by name, so the order of these assignments does not matter.
                    cmdGiacenzaArticoloTagliaColore.Parameters("@IDNegozio").Value = IDNegozio
                    cmdGiacenzaArticoloTagliaColore.Parameters("@Articolo").Value = Articolo
                    cmdGiacenzaArticoloTagliaColore.Parameters("@Taglia").Value = Taglia
                    cmdGiacenzaArticoloTagliaColore.Parameters("@Colore").Value = Colore
                    ' Thanks to ISNULL in the SQL the scalar is never DBNull, so the cast fails
                    ' only on a database or conversion error. For example, two IDArticolo rows for
                    ' the same size and colour with totals 4 and 6 return 10.
                    Dim Giacenza As Decimal = CType(cmdGiacenzaArticoloTagliaColore.ExecuteScalar, Decimal)
                    Return Giacenza
                End Using
            Catch ex As Exception
                ' The message matches the other overload's, so only the inner exception tells
                ' which query failed.
                Throw New Exception("Errore nel rilevamento della Giacenz Totale.", ex)
            End Try
        End Function

        ''' <summary>
        ''' Overwrites the order, packing-list, server and adjustment fields of one article and
        ''' store with imported values, inserting the row when none exists. It then recomputes the
        ''' row's total. The update, the possible insert and the recompute share one transaction.
        ''' </summary>
        Public Sub importa(ByVal IDArticolo As String, ByVal IDNegozio As String, ByVal Ordinato As Decimal, ByVal PackingList As Decimal, ByVal CaricoBolleServer As Decimal, ByVal ScaricoBolleServer As Decimal, ByVal CaricoScontriniServer As Decimal, ByVal ScaricoScontriniServer As Decimal, ByVal CaricoRettifica As Decimal, ByVal ScaricoRettifica As Decimal, ByVal GiacenzaTotale As Decimal, ByVal DataAggTotaleGiacenza As Date, ByVal UserIns As String, ByVal DataIns As Date)
            ' If an exception escapes before Complete, disposing the scope rolls back both the
            ' write and the recompute.
            Using oTrans As New TransactionScope(TransactionScopeOption.Required, SQLDatabase.objTO)
                ' The Try sits inside the scope, so a rethrow leaves the Using before Complete has
                ' run.
                Try
                    ' The connection is opened inside the scope so it can join the ambient
                    ' transaction. The recompute's connection later joins the same one.
                    Using oConn As DbConnection = SQLDatabase.getNewOpenConnection
                        ' Values are bound before the Connection is assigned. Nothing runs until
                        ' ExecuteNonQuery, so the order of these assignments is free.
                        cmdImportaModificaGiacenza.Parameters("@Ordinato").Value = Ordinato
                        cmdImportaModificaGiacenza.Parameters("@PackingList").Value = PackingList
                        cmdImportaModificaGiacenza.Parameters("@CaricoBolleServer").Value = CaricoBolleServer
                        cmdImportaModificaGiacenza.Parameters("@ScaricoBolleServer").Value = ScaricoBolleServer
                        cmdImportaModificaGiacenza.Parameters("@CaricoScontriniServer").Value = CaricoScontriniServer
                        cmdImportaModificaGiacenza.Parameters("@ScaricoScontriniServer").Value = ScaricoScontriniServer
                        cmdImportaModificaGiacenza.Parameters("@CaricoRettifica").Value = CaricoRettifica
                        cmdImportaModificaGiacenza.Parameters("@ScaricoRettifica").Value = ScaricoRettifica
                        cmdImportaModificaGiacenza.Parameters("@GiacenzaTotale").Value = GiacenzaTotale
                        cmdImportaModificaGiacenza.Parameters("@DataAggTotaleGiacenza").Value = DataAggTotaleGiacenza
                        cmdImportaModificaGiacenza.Parameters("@UserIns").Value = UserIns
                        cmdImportaModificaGiacenza.Parameters("@DataIns").Value = DataIns
                        ' On update, the caller's UserIns and DataIns are written and the change
                        ' is stamped "IMP" with the date only. On insert, the caller's UserIns and
                        ' DataIns are not used; the row gets "IMP" and today's date.
                        cmdImportaModificaGiacenza.Parameters("@UserMod").Value = "IMP"
                        ' Now.Date keeps only the day. A run in the middle of the afternoon is
                        ' stored with a time of midnight.
                        cmdImportaModificaGiacenza.Parameters("@DataMod").Value = Now.Date
                        cmdImportaModificaGiacenza.Parameters("@IDArticolo").Value = IDArticolo
                        cmdImportaModificaGiacenza.Parameters("@IDNegozio").Value = IDNegozio

                        ' The shared command may still point at a connection from an earlier,
                        ' already disposed call, so it is reassigned before executing.
                        cmdImportaModificaGiacenza.Connection = oConn
                        ' Zero affected rows means no row exists for this article and store, so
                        ' the row is inserted instead. The update and the insert together act as a
                        ' single write.
                        If cmdImportaModificaGiacenza.ExecuteNonQuery = 0 Then
                            ' Values are bound again from the same arguments and nothing is copied
                            ' from the update command, so a change to one binding list must be
                            ' mirrored in the other.
                            cmdImportaNuovaGiacenza.Parameters("@IDArticolo").Value = IDArticolo
                            cmdImportaNuovaGiacenza.Parameters("@IDNegozio").Value = IDNegozio
                            cmdImportaNuovaGiacenza.Parameters("@Ordinato").Value = Ordinato
                            cmdImportaNuovaGiacenza.Parameters("@PackingList").Value = PackingList
                            cmdImportaNuovaGiacenza.Parameters("@CaricoBolleServer").Value = CaricoBolleServer
                            cmdImportaNuovaGiacenza.Parameters("@ScaricoBolleServer").Value = ScaricoBolleServer
                            cmdImportaNuovaGiacenza.Parameters("@CaricoScontriniServer").Value = CaricoScontriniServer
                            cmdImportaNuovaGiacenza.Parameters("@ScaricoScontriniServer").Value = ScaricoScontriniServer
                            ' The import carries no client quantities, so a new row starts its
                            ' four Client fields at zero. After the recompute, its total is
                            ' therefore the sum of the imported movement fields, Ordinato
                            ' excluded.
                            cmdImportaNuovaGiacenza.Parameters("@CaricoBolleClient").Value = 0
                            cmdImportaNuovaGiacenza.Parameters("@ScaricoBolleClient").Value = 0
                            cmdImportaNuovaGiacenza.Parameters("@CaricoScontriniClient").Value = 0
                            cmdImportaNuovaGiacenza.Parameters("@ScaricoScontriniClient").Value = 0
                            cmdImportaNuovaGiacenza.Parameters("@CaricoRettifica").Value = CaricoRettifica
                            cmdImportaNuovaGiacenza.Parameters("@ScaricoRettifica").Value = ScaricoRettifica
                            cmdImportaNuovaGiacenza.Parameters("@GiacenzaTotale").Value = GiacenzaTotale
                            cmdImportaNuovaGiacenza.Parameters("@DataAggTotaleGiacenza").Value = DataAggTotaleGiacenza
                            ' A new row's insert audit always uses the fixed "IMP" user and
                            ' today's date without time, not the caller's values.
                            cmdImportaNuovaGiacenza.Parameters("@UserIns").Value = "IMP"
                            cmdImportaNuovaGiacenza.Parameters("@DataIns").Value = Now.Date
                            ' Using the same connection as the update keeps both statements in the
                            ' one transaction.
                            cmdImportaNuovaGiacenza.Connection = oConn
                            cmdImportaNuovaGiacenza.ExecuteNonQuery()
                        End If
                    End Using

                    ' The recompute runs in the same transaction and sets GiacenzaTotale to the
                    ' sum of the fields. The GiacenzaTotale passed in survives only if it already
                    ' equals that sum. For example, PackingList 10, CaricoBolleServer 5 and
                    ' ScaricoScontriniServer -3 store 12, whatever total was imported.
                    ricalcolaGiacenza(IDArticolo, IDNegozio, TipoRicalcolo.Semplice)

                    ' Reached only when the upsert and the recompute have both succeeded. The
                    ' commit itself happens when the Using ends; without this call, every import
                    ' would be rolled back.
                    oTrans.Complete()
                Catch ex As Exception
                    ' Any failure is wrapped here once more, including one that ricalcolaGiacenza
                    ' has already wrapped.
                    Throw New Exception("Errore nel metodo incrementa su Giacenze Manager.", ex)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' The field's current value is increased by Quantita. To lower stock through a Scarico
        ''' field, pass a negative quantity. For example, ScaricoRettifica 0 with Quantita -2
        ''' becomes -2, and the total drops by 2.
        ''' </summary>
        Public Sub modifica(ByVal IDArticolo As String, ByVal IDNegozio As String, ByVal tipo As CampiGiacenza, ByVal Quantita As Decimal)
            ' GetName returns the member name, so CampiGiacenza.CaricoRettifica becomes
            ' "CaricoRettifica". A numeric value that matches no member gives Nothing, which
            ' leaves the SQL without a column name. The UPDATE then fails and surfaces as the
            ' wrapped exception.
            Dim strCampoModificare As String = [Enum].GetName(GetType(CampiGiacenza), tipo)
            ' One Try covers binding, the transaction and the recompute, so any failure leaves the
            ' method as a single wrapped exception.
            Try
                ' The parameters are filled before the transaction opens, so the scope covers only
                ' the database work.
                cmdEsisteRigaGiacenza.Parameters("@IDArticolo").Value = IDArticolo
                cmdEsisteRigaGiacenza.Parameters("@IDNegozio").Value = IDNegozio
                cmdCreaRigaGiacenza.Parameters("@IDArticolo").Value = IDArticolo
                cmdCreaRigaGiacenza.Parameters("@IDNegozio").Value = IDNegozio
                ' The insert audit takes the current user's name and Now with its time, unlike
                ' importa, which uses "IMP" and the date only.
                cmdCreaRigaGiacenza.Parameters("@UserIns").Value = CurrentUser.GetInstance.Nome
                cmdCreaRigaGiacenza.Parameters("@DataIns").Value = Now

                ' The column name comes from the enum member name. Renaming a CampiGiacenza member
                ' therefore changes which Giacenza column this UPDATE targets. The quantity is
                ' added to the current value, so Quantita carries its own sign.
                cmdModificaGiacenza.CommandText = "UPDATE Giacenza SET " & strCampoModificare & " = " & strCampoModificare & " + @Quantita, UserMod = @UserMod, DataMod = @DataMod WHERE ( IDArticolo = @IDArticolo AND IDNegozio = @IDNegozio )"
                ' Bound as decimal. A zero quantity still runs the UPDATE and refreshes UserMod
                ' and DataMod.
                cmdModificaGiacenza.Parameters("@Quantita").Value = Quantita
                cmdModificaGiacenza.Parameters("@UserMod").Value = CurrentUser.GetInstance.Nome
                cmdModificaGiacenza.Parameters("@DataMod").Value = Now
                cmdModificaGiacenza.Parameters("@IDArticolo").Value = IDArticolo
                cmdModificaGiacenza.Parameters("@IDNegozio").Value = IDNegozio

                ' The scope opens after binding and before any statement, so the existence check,
                ' the insert, the update and the recompute all fall inside it.
                Using oTrans As New TransactionScope(TransactionScopeOption.Required, SQLDatabase.objTO)
                    Using oConn As DbConnection = SQLDatabase.getNewOpenConnection
                        ' The existence check, the insert and the update all run on this one
                        ' connection.
                        cmdEsisteRigaGiacenza.Connection = oConn
                        ' No row gives Nothing. The new row carries only the keys and insert audit
                        ' data, and the UPDATE below then adds to it.
                        If cmdEsisteRigaGiacenza.ExecuteScalar Is Nothing Then
                            ' The insert runs only when no row exists, so repeated calls for the
                            ' same pair never create a duplicate through this path.
                            cmdCreaRigaGiacenza.Connection = oConn
                            cmdCreaRigaGiacenza.ExecuteNonQuery()
                        End If
                        ' Runs whether or not the row was just created. For a new row, Quantita is
                        ' added to whatever value the insert left in that field.
                        cmdModificaGiacenza.Connection = oConn
                        cmdModificaGiacenza.ExecuteNonQuery()

                        ' The recompute opens its own connection while this one is still open, and
                        ' both enlist in the same ambient transaction.
                        ricalcolaGiacenza(IDArticolo, IDNegozio, TipoRicalcolo.Semplice)
                    End Using

                    ' When the scope ends, this commits the check, insert, update and recompute
                    ' together. Without it, all of them roll back.
                    oTrans.Complete()
                End Using
            Catch ex As Exception
                ' The message matches importa's, so only the inner exception tells the two apart.
                Throw New Exception("Errore nel metodo incrementa su Giacenze Manager.", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Both this method and its callers open Required scopes, so a call from importa or
        ''' modifica joins their transaction instead of committing on its own.
        ''' </summary>
        Public Sub ricalcolaGiacenza(ByVal IDArticolo As String, ByVal IDNegozio As String, ByVal tipo As TipoRicalcolo)
            ' The Try wraps binding, the scope and execution, so any failure leaves as one
            ' exception with fixed text.
            Try
                Using oTrans As New TransactionScope(TransactionScopeOption.Required, SQLDatabase.objTO)
                    ' DataAggTotaleGiacenza and DataMod each read Now separately, so they can
                    ' differ by a few ticks.
                    cmdRicalcolaGiacenzaSemplice.Parameters("@DataAggTotaleGiacenza").Value = Now
                    ' The user stamp is the current user even when importa is the caller, although
                    ' importa stamps its own writes "IMP".
                    cmdRicalcolaGiacenzaSemplice.Parameters("@UserMod").Value = CurrentUser.GetInstance.Nome
                    cmdRicalcolaGiacenzaSemplice.Parameters("@DataMod").Value = Now
                    cmdRicalcolaGiacenzaSemplice.Parameters("@IDArticolo").Value = IDArticolo
                    cmdRicalcolaGiacenzaSemplice.Parameters("@IDNegozio").Value = IDNegozio
                    ' This connection is separate from the caller's. It is opened inside this
                    ' scope so it can join the caller's transaction.
                    Using oConn As DbConnection = SQLDatabase.getNewOpenConnection
                        ' Only Semplice runs a statement here. The scope is completed whichever
                        ' value is passed.
                        Select Case tipo
                            Case TipoRicalcolo.Semplice
                                ' If no row exists for the pair, the UPDATE affects zero rows and
                                ' raises no error.
                                cmdRicalcolaGiacenzaSemplice.Connection = oConn
                                cmdRicalcolaGiacenzaSemplice.ExecuteNonQuery()
                        End Select
                    End Using
                    ' Inside a caller's scope this only votes to commit; the caller's own Complete
                    ' decides.
                    oTrans.Complete()
                End Using
            Catch ex As Exception
                ' Every failure is wrapped with this message, and callers then wrap it a second
                ' time.
                Throw New Exception("Errore nel metodo ricalcola giacenze.", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Recalculates the Giacenza table itself and filters movements by their document date
        ''' only.
        ''' </summary>
        Public Sub RicalcoloTotaleGiacenze(ByVal strNegozio As String, ByVal dtaFinoA As Date)
            ' Targets the Giacenza table and leaves out the insert and modification date filter.
            RicalcoloTotaleGiacenze(strNegozio, dtaFinoA, "GIACENZA", False)
        End Sub

        ''' <summary>
        ''' For every store matched by the Negozio pattern, rebuilds the per-source stock fields and
        ''' GiacenzaTotale of the strTabellaDest table from Movimento, up to the cutoff. The work is
        ''' one T-SQL script sent through a server connection.
        ''' </summary>
        Public Sub RicalcoloTotaleGiacenze(ByVal Negozio As String, ByVal dtaFinoA As Date, ByVal strTabellaDest As String, ByVal blnIncludiDataInsMod As Boolean)
            ' Wraps the default open connection so the script runs as batches and its print output
            ' is handled.
            Dim ServerConnection As Microsoft.SqlServer.Management.Common.ServerConnection
            ' Holds the cutoff text spliced into both branches. When blnIncludiDataInsMod is True,
            ' the SERVER branch also drops movements whose modification date, or insert date if
            ' that is null, is after the cutoff. The CLIENT branch never applies this filter.
            Dim strDate As String
            ' Holds the whole script. Negozio goes in as a T-SQL string with its quotes doubled
            ' and is matched with LIKE, so "%" recalculates every store. strTabellaDest is
            ' inserted unquoted as a table name, so it must have every column the script updates.
            Dim Strquery As String
            ' Its value becomes @TipoRicalcolo, which selects the branch of the script that runs.
            Dim strModalita As String
            ' Movements are summed as Quantita * Peso per document, then joined to document
            ' headers to find Origine. Headers marked ELI, SERELI or CAN do not join, and a
            ' movement left with an empty Origine counts as SERVER. Every field update is an inner
            ' join, so only rows already in the table change; an article with movements but no row
            ' still gets none. Fields are zeroed first, so a row without matching movements ends
            ' at zero.
            Try
                ' The cutoff is built as year-month-day hour:minute:second without zero padding,
                ' so single digits appear as one character. Both branches parse it with style 102,
                ' and movements up to that second are included.
                strDate = dtaFinoA.Year & "-" & dtaFinoA.Month & "-" & dtaFinoA.Day & " " & dtaFinoA.Hour & ":" & dtaFinoA.Minute & ":" & dtaFinoA.Second & " "
                ' Any Modalita other than "SERVER" runs the CLIENT branch of the script.
                strModalita = IIf(CFGManager.Modalita = "SERVER", "SERVER", "CLIENT")
                ' The script is executed as one text. On each recalculation it rebuilds the
                ' per-source stock fields of the table named by strTabellaDest from Movimento, up
                ' to the dtaFinoA cutoff. The SERVER branch rebuilds every movement field. The
                ' CLIENT branch rebuilds only the four Client fields and keeps the Server,
                ' PackingList and Rettifica fields as they were.
                Strquery = "DECLARE @IDNegozio as nvarchar(10), @TipoRicalcolo as nvarchar(50), @chk as integer" & vbCrLf &
                        vbCrLf &
                        "SET @TipoRicalcolo = '" & strModalita & "'" & vbCrLf &
                        vbCrLf &
                        "SET @IDNegozio = '" & Replace(Negozio, "'", "''") & "'" & vbCrLf &
                        vbCrLf &
                        "print '*********** Ricalcolo " & strTabellaDest & " per il negozio :' + @IDNegozio " & vbCrLf &
                        vbCrLf &
                        "print '*********** Cancello le tabelle temporanee' " & vbCrLf & _
                        "IF EXISTS (SELECT * FROM tempdb..sysobjects WHERE id=OBJECT_ID('tempdb..#tmp1')) DROP TABLE #tmp1" & vbCrLf & _
                        "IF EXISTS (SELECT * FROM tempdb..sysobjects WHERE id=OBJECT_ID('tempdb..#tmp2')) DROP TABLE #tmp2" & vbCrLf & _
                        "IF EXISTS (SELECT * FROM tempdb..sysobjects WHERE id=OBJECT_ID('tempdb..#tmp3')) DROP TABLE #tmp3" & vbCrLf & _
                        "IF EXISTS (SELECT * FROM tempdb..sysobjects WHERE id=OBJECT_ID('tempdb..#tmp4')) DROP TABLE #tmp4" & vbCrLf & _
                        vbCrLf &
                        "IF (@TipoRicalcolo = 'SERVER')" & vbCrLf &
                        vbCrLf &
                        "BEGIN " & vbCrLf &
                        vbCrLf &
                        "print 'RICALCOLO " & strTabellaDest & " SU SERVER'" & vbCrLf &
                        vbCrLf &
                        "print '*********** Caricolo tabella temporanea con giacenze'" & vbCrLf &
                        "SELECT Movimenti.IDNegozio, Movimenti.IDArticolo, Movimenti.TipoMovimento, Movimenti.TipoDocumento, Movimenti.Tot AS QtaTot, " & _
                        " COALESCE (Scontrini.Origine, N'') + COALESCE (BolleMittente.Origine, N'') + COALESCE (BolleDestinatario.Origine, N'') + COALESCE (Moma.Origine, N'') + COALESCE (PackingList.Origine, N'') AS Origine" & _
                        " INTO [#tmp2]" & _
                        " FROM (SELECT TOP (100) PERCENT IDNegozio, 'Rettifica' AS TipoDocumento, IDMOMAT AS CodiceDocumento, 'SERVER' AS Origine FROM MOMAT) AS Moma RIGHT OUTER JOIN" & _
                        " (SELECT IDNegozio, IDArticolo, TipoMovimento, TipoDocumento, CodiceDocumento, SUM(Quantita * Peso) AS Tot FROM Movimento WHERE (Movimento.IDNegozio LIKE @IDNegozio) " &
                        " and Movimento.data<=Convert(datetime,'" & strDate & "',102) " &
                        IIf(blnIncludiDataInsMod, " and isnull(Movimento.datamod, Movimento.datains)<=Convert(datetime,'" & strDate & "',102)", "") &
                        " GROUP BY IDNegozio, TipoDocumento, IDArticolo, TipoMovimento, CodiceDocumento) AS Movimenti" & _
                        " ON Moma.IDNegozio = Movimenti.IDNegozio AND Moma.TipoDocumento = Movimenti.TipoDocumento AND Moma.CodiceDocumento = Movimenti.CodiceDocumento LEFT OUTER JOIN" & _
                        " (SELECT IDNegozioDestinazione, 'Bolla' AS TipoDocumento, IDTrasferimentoTServer AS CodiceDocumento, 'SERVER' AS Origine" & _
                        " FROM TrasferimentoT AS TrasferimentoT_1 WHERE (SyncCS <> 'ELI') AND (SyncCS <> 'SERELI') AND (SyncCS <> 'CAN') AND (IDNegozioDestinazione <> '')) AS BolleDestinatario ON" & _
                        " Movimenti.CodiceDocumento = BolleDestinatario.CodiceDocumento AND Movimenti.TipoDocumento = BolleDestinatario.TipoDocumento AND" & _
                        " Movimenti.IDNegozio = BolleDestinatario.IDNegozioDestinazione LEFT OUTER JOIN" & _
                        " (SELECT IDNegozio, 'Bolla' AS TipoDocumento, IDTrasferimentoTServer AS CodiceDocumento, CASE SyncCS WHEN 'SERVER' THEN 'SERVER' ELSE 'CLIENT' END AS Origine" & _
                        " FROM TrasferimentoT WHERE (SyncCS <> 'ELI') AND (SyncCS <> 'SERELI') AND (SyncCS <> 'CAN')) AS BolleMittente ON Movimenti.IDNegozio = BolleMittente.IDNegozio AND" & _
                        " Movimenti.TipoDocumento = BolleMittente.TipoDocumento AND Movimenti.CodiceDocumento = BolleMittente.CodiceDocumento LEFT OUTER JOIN" & _
                        " (SELECT TOP (100) PERCENT IDNegozio, 'Scontrino' AS TipoDocumento, IDScontrinoTServer AS CodiceDocumento, CASE SyncCS WHEN 'SERVER' THEN 'SERVER' ELSE 'CLIENT' END AS Origine" & _
                        " FROM ScontrinoT WHERE (SyncCS <> 'ELI') AND (SyncCS <> 'SERELI') AND (SyncCS <> 'CAN')) AS Scontrini ON Movimenti.IDNegozio = Scontrini.IDNegozio AND" & _
                        " Movimenti.TipoDocumento = Scontrini.TipoDocumento AND Movimenti.CodiceDocumento = Scontrini.CodiceDocumento LEFT OUTER JOIN" & _
                        " (SELECT TOP (100) PERCENT IDNegozio, 'PackingList' AS TipoDocumento, IDPLT AS CodiceDocumento, 'SERVER' AS Origine" & _
                        " FROM PLT) AS PackingList ON Movimenti.IDNegozio = PackingList.IDNegozio AND Movimenti.TipoDocumento = PackingList.TipoDocumento AND Movimenti.CodiceDocumento = PackingList.CodiceDocumento  " &
                        vbCrLf &
                        vbCrLf &
                        "print '*********** Aggiorno campo Origine quando è vuoto (Problema bolle Mario)'" & vbCrLf & _
                        "UPDATE [#tmp2] SET [#tmp2].Origine='SERVER' WHERE [#tmp2].Origine = ''" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Raggruppo nuovamente il tutto per il campo Origine (Problema bolle Mario)'" & vbCrLf & _
                        "SELECT IDNegozio, IDArticolo, TipoMovimento, TipoDocumento, SUM(QtaTot) as QtaTot, Origine" & vbTab & "INTO [#tmp1] FROM [#tmp2] GROUP BY IDNegozio, IDArticolo, TipoMovimento, TipoDocumento, Origine" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Cancello la tabella temporanee [#tmp2]' " & vbCrLf & _
                        "IF EXISTS (SELECT * FROM tempdb..sysobjects WHERE id=OBJECT_ID('tempdb..#tmp2')) DROP TABLE #tmp2" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Azzero campi della tabella " & strTabellaDest & "'" & vbCrLf &
                        "UPDATE " & strTabellaDest & " SET Ordinato = 0, PackingList = 0, CaricoBolleServer = 0, ScaricoBolleServer = 0, CaricoScontriniServer = 0, " &
                        "ScaricoScontriniServer = 0, CaricoBolleClient = 0, ScaricoBolleClient = 0, CaricoScontriniClient = 0, " &
                        "ScaricoScontriniClient = 0, CaricoRettifica = 0, ScaricoRettifica = 0, GiacenzaTotale = 0 WHERE (IDNegozio LIKE @IDNegozio)" & vbCrLf &
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo PackingList'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & " SET PackingList = [#tmp1].QtaTot" & _
                        " FROM " & strTabellaDest & " INNER JOIN [#tmp1] ON " & strTabellaDest & ".IDNegozio=[#tmp1].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp1].IDArticolo" & _
                        " WHERE TipoDocumento='PackingList'" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo CaricoBolleserver'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & "  SET CaricoBolleServer = [#tmp1].QtaTot" & _
                        " FROM " & strTabellaDest & " INNER JOIN [#tmp1] ON " & strTabellaDest & ".IDNegozio=[#tmp1].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp1].IDArticolo" & _
                        " WHERE TipoMovimento='Carico' AND TipoDocumento='Bolla' AND (Origine='Server')" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo ScaricoBolleServer'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & "  SET ScaricoBolleServer = [#tmp1].QtaTot" & _
                        " FROM " & strTabellaDest & " INNER JOIN [#tmp1] ON " & strTabellaDest & ".IDNegozio=[#tmp1].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp1].IDArticolo" & _
                        " WHERE TipoMovimento='Scarico' AND TipoDocumento='Bolla' AND (Origine='Server')" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo CaricoScontriniServer'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & "  SET CaricoScontriniServer = [#tmp1].QtaTot" & _
                        " FROM " & strTabellaDest & " INNER JOIN [#tmp1] ON " & strTabellaDest & ".IDNegozio=[#tmp1].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp1].IDArticolo" & _
                        " WHERE TipoMovimento='Carico' AND TipoDocumento='Scontrino' AND Origine='Server'" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo ScaricoScontriniServer'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & "  SET ScaricoScontriniServer = [#tmp1].QtaTot" & _
                        " FROM " & strTabellaDest & " INNER JOIN [#tmp1] ON " & strTabellaDest & ".IDNegozio=[#tmp1].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp1].IDArticolo" & _
                        " WHERE TipoMovimento='Scarico' AND TipoDocumento='Scontrino' AND Origine='Server'" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo CaricoBolleClient'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & "  SET CaricoBolleClient = [#tmp1].QtaTot" & _
                        " FROM " & strTabellaDest & " INNER JOIN [#tmp1] ON " & strTabellaDest & ".IDNegozio=[#tmp1].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp1].IDArticolo" & _
                        " WHERE (TipoMovimento = 'Carico') AND (TipoDocumento = 'Bolla') AND (Origine = 'Client')" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo ScaricoBolleClient'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & "  SET ScaricoBolleClient = [#tmp1].QtaTot" & _
                        " FROM " & strTabellaDest & " INNER JOIN [#tmp1] ON " & strTabellaDest & ".IDNegozio=[#tmp1].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp1].IDArticolo" & _
                        " WHERE TipoMovimento='Scarico' AND TipoDocumento='Bolla' AND Origine='Client'" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo CaricoScontriniClient'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & "  SET CaricoScontriniClient = [#tmp1].QtaTot" & _
                        " FROM " & strTabellaDest & " INNER JOIN [#tmp1] ON " & strTabellaDest & ".IDNegozio=[#tmp1].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp1].IDArticolo" & _
                        " WHERE TipoMovimento='Carico' AND TipoDocumento='Scontrino' AND Origine='Client'" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo ScaricoScontriniClient'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & "  SET ScaricoScontriniClient = [#tmp1].QtaTot" & _
                        vbTab & "FROM " & strTabellaDest & " INNER JOIN [#tmp1] ON " & strTabellaDest & ".IDNegozio=[#tmp1].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp1].IDArticolo" & _
                        vbTab & "WHERE TipoMovimento='Scarico' AND TipoDocumento='Scontrino' AND Origine='Client'" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo CaricoRettifica'" & vbCrLf & _
                        vbCrLf &
                        "UPDATE " & strTabellaDest & "  SET CaricoRettifica = [#tmp1].QtaTot" & _
                        vbTab & "FROM " & strTabellaDest & " INNER JOIN [#tmp1] ON " & strTabellaDest & ".IDNegozio=[#tmp1].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp1].IDArticolo" & _
                        vbTab & "WHERE TipoMovimento='Carico' AND TipoDocumento='Rettifica'" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo SaricoRettifica'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & " " & vbTab & "SET ScaricoRettifica = [#tmp1].QtaTot" & _
                        vbTab & "FROM " & strTabellaDest & " INNER JOIN [#tmp1] ON " & strTabellaDest & ".IDNegozio=[#tmp1].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp1].IDArticolo" & _
                        vbTab & "WHERE TipoMovimento='Scarico' AND TipoDocumento='Rettifica'" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo Ordinato'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & "  SET Ordinato = GRPOrdini.QtaTot FROM " & _
                        "(SELECT OrdineD.IDArticolo, OrdineT.IDNegozio, SUM(OrdineD.Quantita) AS QtaTot FROM OrdineD INNER JOIN OrdineT ON OrdineD.IDOrdineT = OrdineT.IDOrdineT WHERE (OrdineT.IDNegozio LIKE @IDNegozio) GROUP BY OrdineT.IDNegozio, OrdineD.IDArticolo) AS GRPOrdini " & _
                        "LEFT OUTER JOIN " & strTabellaDest & " ON GRPOrdini.IDArticolo = " & strTabellaDest & ".IDArticolo AND GRPOrdini.IDNegozio = " & strTabellaDest & ".IDNegozio" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo GiacenzaTotale'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & "  SET [GiacenzaTotale] = [PackingList] + [CaricoBolleServer] + [ScaricoBolleServer] + [CaricoScontriniServer] + [ScaricoScontriniServer] + [CaricoBolleClient] + " & _
                        "[ScaricoBolleClient] + [CaricoScontriniClient] + [ScaricoScontriniClient] + [CaricoRettifica] + [ScaricoRettifica], [DataAggTotaleGiacenza] = " & _
                        "GETDATE(), [UserMod] = 'PRIRIMEX', [DataMod] = GETDATE() WHERE IDNegozio LIKE @IDNegozio" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Cancello le tabella temporanea [#tmp1]' " & vbCrLf & _
                        "IF EXISTS (SELECT * FROM tempdb..sysobjects WHERE id=OBJECT_ID('tempdb..#tmp1')) DROP TABLE #tmp1" & vbCrLf & _
                        vbCrLf &
                        "END" & vbCrLf & _
                        vbCrLf &
                        "ELSE IF (@TipoRicalcolo = 'CLIENT')" & vbCrLf & _
                        vbCrLf &
                        "BEGIN" & vbCrLf & _
                        vbCrLf &
                        "print 'RICALCOLO " & strTabellaDest & " SU CLIENT'" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Caricolo tabella temporanea con giacenze CLIENT'" & vbCrLf &
                        "SELECT Movimenti.IDNegozio, Movimenti.IDArticolo, Movimenti.TipoMovimento, Movimenti.TipoDocumento, Movimenti.Tot AS QtaTot, COALESCE (Scontrini.Origine, N'') + COALESCE (BolleMittente.Origine, N'') + COALESCE (BolleDestinatario.Origine, N'') AS Origine" & _
                        vbTab & "INTO [#tmp4]" & _
                        vbTab & "FROM (SELECT IDNegozio, IDArticolo, TipoMovimento, TipoDocumento, CodiceDocumento, SUM(Quantita * Peso) AS Tot " & _
                        " FROM Movimento " & _
                        " WHERE (Movimento.IDNegozio LIKE @IDNegozio) and Movimento.data<=Convert(datetime,'" & strDate & "',102) " &
                        " GROUP BY IDNegozio, TipoDocumento, IDArticolo, TipoMovimento, CodiceDocumento) AS Movimenti" & _
                        " LEFT OUTER JOIN (SELECT     IDNegozioDestinazione, 'Bolla' AS TipoDocumento, IDTrasferimentoTServer AS CodiceDocumento, 'SERVER' AS Origine " & _
                        " FROM TrasferimentoT AS TrasferimentoT_1 WHERE (SyncCS <> 'ELI') AND (SyncCS <> 'SERELI') AND (SyncCS <> 'CAN') AND (IDNegozioDestinazione <> '')) AS BolleDestinatario ON " & _
                        " Movimenti.CodiceDocumento = BolleDestinatario.CodiceDocumento AND Movimenti.TipoDocumento = BolleDestinatario.TipoDocumento AND Movimenti.IDNegozio = BolleDestinatario.IDNegozioDestinazione" & _
                        " LEFT OUTER JOIN (SELECT IDNegozio, 'Bolla' AS TipoDocumento, IDTrasferimentoTServer AS CodiceDocumento, CASE SyncCS WHEN 'SERVER' THEN 'SERVER' ELSE 'CLIENT' END AS Origine" & _
                        " FROM TrasferimentoT WHERE (SyncCS <> 'ELI') AND (SyncCS <> 'SERELI') AND (SyncCS <> 'CAN')) AS BolleMittente ON Movimenti.IDNegozio = BolleMittente.IDNegozio AND " & _
                        " Movimenti.TipoDocumento = BolleMittente.TipoDocumento AND Movimenti.CodiceDocumento = BolleMittente.CodiceDocumento" & _
                        " LEFT OUTER JOIN (SELECT TOP (100) PERCENT IDNegozio, 'Scontrino' AS TipoDocumento, IDScontrinoTServer AS CodiceDocumento, CASE SyncCS WHEN 'SERVER' THEN 'SERVER' ELSE 'CLIENT' END AS Origine" & _
                        " FROM ScontrinoT WHERE (SyncCS <> 'ELI') AND (SyncCS <> 'SERELI') AND (SyncCS <> 'CAN')) AS Scontrini ON Movimenti.IDNegozio = Scontrini.IDNegozio AND" & _
                        " Movimenti.TipoDocumento = Scontrini.TipoDocumento AND Movimenti.CodiceDocumento = Scontrini.CodiceDocumento" & _
                        " WHERE (Movimenti.IDNegozio LIKE @IDNegozio)" &
                        vbCrLf &
                        vbCrLf &
                        "print '*********** Aggiorno campo Origine quando è vuoto (Problema bolle Mario)'" & vbCrLf & _
                        "UPDATE [#tmp4]" & vbTab & "SET [#tmp4].Origine='SERVER' WHERE [#tmp4].Origine = ''" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Raggruppo nuovamente il tutto per il campo Origine (Problema bolle Mario)'" & vbCrLf & _
                        "SELECT IDNegozio, IDArticolo, TipoMovimento, TipoDocumento, SUM(QtaTot) as QtaTot, Origine" & vbTab & "INTO [#tmp3] FROM [#tmp4] GROUP BY IDNegozio, IDArticolo, TipoMovimento, TipoDocumento, Origine" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Cancello la tabella temporanee [#tmp4]' " & vbCrLf & _
                        "IF EXISTS (SELECT * FROM tempdb..sysobjects WHERE id=OBJECT_ID('tempdb..#tmp4')) DROP TABLE #tmp4" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Azzero campi della tabella " & strTabellaDest & "'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & "  SET CaricoBolleClient = 0, ScaricoBolleClient = 0, CaricoScontriniClient = 0, ScaricoScontriniClient = 0 WHERE " & strTabellaDest & ".IDNegozio like @IDNegozio" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo CaricoBolleClient'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & " " & vbTab & "SET CaricoBolleClient = [#tmp3].QtaTot" & vbTab & "FROM " & strTabellaDest & " INNER JOIN [#tmp3] ON " & strTabellaDest & ".IDNegozio=[#tmp3].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp3].IDArticolo" & vbTab & "WHERE (TipoMovimento = 'Carico') AND (TipoDocumento = 'Bolla') AND (Origine = 'Client')" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo ScaricoBolleClient'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & " " & vbTab & "SET ScaricoBolleClient = [#tmp3].QtaTot" & vbTab & "FROM " & strTabellaDest & " INNER JOIN [#tmp3] ON " & strTabellaDest & ".IDNegozio=[#tmp3].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp3].IDArticolo" & vbTab & "WHERE TipoMovimento='Scarico' AND TipoDocumento='Bolla' AND Origine='Client'" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo CaricoScontriniClient'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & " " & vbTab & "SET CaricoScontriniClient = [#tmp3].QtaTot" & vbTab & "FROM " & strTabellaDest & " INNER JOIN [#tmp3] ON " & strTabellaDest & ".IDNegozio=[#tmp3].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp3].IDArticolo" & vbTab & "WHERE TipoMovimento='Carico' AND TipoDocumento='Scontrino' AND Origine='Client'" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo ScaricoScontriniClient'" & vbCrLf & _
                        "UPDATE " & strTabellaDest & " " & vbTab & "SET ScaricoScontriniClient = [#tmp3].QtaTot" & vbTab & "FROM " & strTabellaDest & " INNER JOIN [#tmp3] ON " & strTabellaDest & ".IDNegozio=[#tmp3].IDNegozio AND " & strTabellaDest & ".IDArticolo=[#tmp3].IDArticolo" & vbTab & "WHERE TipoMovimento='Scarico' AND TipoDocumento='Scontrino' AND Origine='Client'" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Aggiorno " & strTabellaDest & " per campo GiacenzaTotale'" & vbCrLf & _
                        vbCrLf &
                        "UPDATE " & strTabellaDest & " " & vbTab & "SET [GiacenzaTotale] = [PackingList] + [CaricoBolleServer] + [ScaricoBolleServer] + [CaricoScontriniServer] + [ScaricoScontriniServer] + [CaricoBolleClient] + [ScaricoBolleClient] + [CaricoScontriniClient] + [ScaricoScontriniClient] + [CaricoRettifica] + [ScaricoRettifica], [DataAggTotaleGiacenza] = GETDATE(), [UserMod] = 'PRIRIMEX', [DataMod] = GETDATE() WHERE IDNegozio LIKE @IDNegozio" & vbCrLf & _
                        vbCrLf &
                        "print '*********** Cancello le tabella temporanea [#tmp3]' " & vbCrLf & _
                        "IF EXISTS (SELECT * FROM tempdb..sysobjects WHERE id=OBJECT_ID('tempdb..#tmp3')) DROP TABLE #tmp3" & vbCrLf & _
                        vbCrLf &
                        "END" & vbCrLf & _
                        vbCrLf &
                        "GO " & vbCrLf
                ' The script runs through a server connection so that GO and the print messages
                ' are handled. It has no TransactionScope around it.
                ServerConnection = New Microsoft.SqlServer.Management.Common.ServerConnection(SQLDatabase.getDefaultOpenConnection)
                ' The Bolle and Scontrini fields take only rows whose concatenated Origine is
                ' exactly Server or Client. A movement that joins several headers gets a combined
                ' value and lands in none of them. Ordinato is summed from all order lines without
                ' the cutoff. The total uses the same eleven-field sum as ricalcolaGiacenza,
                ' stamped with a fixed literal user and GETDATE(). Temporary tables are dropped at
                ' the start in case an earlier run on the same session left them.
                ServerConnection.ExecuteNonQuery(Strquery)
            Catch ex As Exception
                ' The inner message is copied into the new message so it shows even where only the
                ' outer text is displayed.
                Throw New Exception("Errore in ricalcolo Giacenze: " & ex.Message, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Returns True when no article has field totals that differ from the sum of its movements.
        ''' The default "%" checks every store.
        ''' </summary>
        Public Function VerificaGiacenzaCorretta(Optional ByVal Negozio As String = "%") As Boolean
            ' Uses the same server-connection route as the recalculation, here to read a single
            ' scalar.
            Dim ServerConnection As Microsoft.SqlServer.Management.Common.ServerConnection
            ' Negozio is spliced in with its quotes doubled and matched with LIKE, so a "_" or "%"
            ' inside a store code acts as a wildcard.
            Dim Strquery As String
            ' Ordinato is left out of the field sum, as in every total here. Giacenza is grouped
            ' by store and article, so several rows for one pair are summed before the comparison.
            Try
                ' Articles present in only one of Giacenza or Movimento are not compared, because
                ' of the inner join. Movements are not limited by date here. For example, fields
                ' summing to 12 against movements Quantita * Peso summing to 13 count as one
                ' mismatch. Server and client check the same totals: a client's movements include
                ' those of server origin.
                Strquery = "SELECT COUNT(*) AS Num FROM (SELECT IDNegozio, IDArticolo, SUM([PackingList] + [CaricoBolleServer] + [ScaricoBolleServer] " & _
                            "+ [CaricoScontriniServer] + [ScaricoScontriniServer] + [CaricoBolleClient] + [ScaricoBolleClient] + [CaricoScontriniClient] + [ScaricoScontriniClient] + [CaricoRettifica] + [ScaricoRettifica]) AS GiacTot FROM Giacenza " & _
                            "WHERE (IDNegozio LIKE '" & Replace(Negozio, "'", "''") & "') GROUP BY IDNegozio, IDArticolo) AS Giac " & _
                            "INNER JOIN (SELECT IDNegozio, IDArticolo, SUM(Quantita * Peso) AS Tot FROM Movimento " & _
                            "WHERE (IDNegozio LIKE '" & Replace(Negozio, "'", "''") & "') GROUP BY IDNegozio, IDArticolo) AS TotMov  ON TotMov.IDNegozio = Giac.IDNegozio AND " & _
                            "TotMov.IDArticolo = Giac.IDArticolo AND TotMov.Tot <> Giac.GiacTot"

                ' COUNT(*) is never null, so the cast below cannot meet DBNull. Any count above
                ' zero returns False.
                ServerConnection = New Microsoft.SqlServer.Management.Common.ServerConnection(SQLDatabase.getDefaultOpenConnection)

                ' The count is of mismatching article and store pairs. Zero means every compared
                ' pair agrees.
                If CType(ServerConnection.ExecuteScalar(Strquery), Integer) <= 0 Then Return True Else Return False

            Catch ex As Exception
                ' The inner message is copied into the outer one, as in RicalcoloTotaleGiacenze,
                ' and the original is kept as InnerException.
                Throw New Exception("Errore in verifica Giacenze: " & ex.Message, ex)
            End Try
        End Function
    End Class

End Namespace
