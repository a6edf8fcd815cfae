' Keeps the Desvar table of code and description rows grouped under a key. The nested DesVar
' carries one row, and the manager reads, saves and deletes rows with six commands it builds once
' in its constructor. Each public method opens its own connection through
' SQLDatabase.getNewOpenConnection, attaches it to the shared commands and fills their parameters
' before running them. Saving is an upsert: nuovo first tries an UPDATE on the Chiave and Codice
' pair and inserts only when no row changed, picking the next sequence for the key when none is
' given. Writes run inside a TransactionScope that completes only when every step succeeds.
Imports System.Transactions
Imports System.Data.Common

Namespace fendalia.common
    Public Class DesvarManager

#Region " Classe DesVar "

        ''' <summary>
        ''' Read-only value object for one Desvar row; nuovo reads its values and leggi builds one
        ''' per row it returns.
        ''' </summary>
        Public Class DesVar
            Private mID As Integer
            Private mChiave As String
            Private mCodice As String
            Private mDescrizione As String
            ''' <summary>
            ''' -99 marks that no sequence was given; nuovo then keeps the stored sequence or
            ''' assigns the next free one.
            ''' </summary>
            Private mSequenza As Integer
            Private mLingue As String
            Private mNote As String

            ''' <summary>
            ''' Used for rows read from the table. Nothing for Codice or Descrizione becomes an
            ''' empty string, so properties and command parameters never get Nothing there; Lingue
            ''' and Note are stored as passed.
            ''' </summary>
            Public Sub New(ByVal Chiave As String, ByVal Codice As String, ByVal Descrizione As String, ByVal Sequenza As Integer, ByVal ID As Integer, Optional ByVal Lingue As String = "", Optional ByVal Note As String = "")
                mChiave = Chiave
                If Codice Is Nothing Then
                    mCodice = ""
                Else
                    mCodice = Codice
                End If
                If Descrizione Is Nothing Then
                    mDescrizione = ""
                Else
                    mDescrizione = Descrizione
                End If
                mSequenza = Sequenza
                mID = ID
                mLingue = Lingue
                mNote = Note
            End Sub

            ''' <summary>
            ''' Used for values without a known position: Sequenza is set to the -99 marker and ID
            ''' keeps its default 0, so nuovo decides the sequence.
            ''' </summary>
            Public Sub New(ByVal Chiave As String, ByVal Codice As String, ByVal Descrizione As String, Optional ByVal Lingue As String = "", Optional ByVal Note As String = "")
                mChiave = Chiave
                If Codice Is Nothing Then
                    mCodice = ""
                Else
                    mCodice = Codice
                End If
                If Descrizione Is Nothing Then
                    mDescrizione = ""
                Else
                    mDescrizione = Descrizione
                End If
                mSequenza = -99
                mLingue = Lingue
                mNote = Note
            End Sub

            Public ReadOnly Property ID() As Integer
                Get
                    Return mID
                End Get
            End Property
            Public ReadOnly Property Chiave() As String
                Get
                    Return mChiave
                End Get
            End Property
            Public ReadOnly Property Codice() As String
                Get
                    Return mCodice
                End Get
            End Property
            Public ReadOnly Property Descrizione() As String
                Get
                    Return mDescrizione
                End Get
            End Property
            Public ReadOnly Property Sequenza() As Integer
                Get
                    Return mSequenza
                End Get
            End Property
            Public ReadOnly Property Lingue() As String
                Get
                    Return mLingue
                End Get
            End Property
            Public ReadOnly Property Note() As String
                Get
                    Return mNote
                End Get
            End Property

        End Class

#End Region

#Region " Variabili Private della Classe "

        ''' <summary>
        ''' Commands are built once per instance and reused by every call, which rebinds Connection
        ''' and overwrites parameter values each time; calls on one instance must therefore not
        ''' overlap.
        ''' </summary>
        Private cmdNuovo As DbCommand
        Private cmdAggiorna As DbCommand
        Private cmdLeggi As DbCommand
        Private cmdLeggiSequenza As DbCommand
        Private cmdLeggiChiaveCodice As DbCommand
        Private cmdCancellaChiave As DbCommand

#End Region

#Region " Costruttore della Classe "

        Public Sub New()
            init()
        End Sub

#End Region

#Region " Sub Init "

        ''' <summary>
        ''' Declares each statement and its parameters only; values are left empty and filled by the
        ''' method that runs the command. Text sizes are 50, except Note at 255.
        ''' </summary>
        Private Sub init()

            cmdNuovo = MyCastDB.NuovoCommand("INSERT INTO Desvar ( Chiave, Codice, Descrizione, Sequenza, UserIns, DataIns, Lingue, Note ) VALUES( @Chiave, @Codice, @Descrizione, @Sequenza, @UserIns, @DataIns, @Lingue, @Note)")
            cmdNuovo.Parameters.Add(MyCastDB.NuovoParametro("@Chiave", MyCastDB.tipiDati.Testo, 50))
            cmdNuovo.Parameters.Add(MyCastDB.NuovoParametro("@Codice", MyCastDB.tipiDati.Testo, 50))
            cmdNuovo.Parameters.Add(MyCastDB.NuovoParametro("@Descrizione", MyCastDB.tipiDati.Testo, 50))
            cmdNuovo.Parameters.Add(MyCastDB.NuovoParametro("@Sequenza", MyCastDB.tipiDati.Intero, 50))
            cmdNuovo.Parameters.Add(MyCastDB.NuovoParametro("@UserIns", MyCastDB.tipiDati.Testo, 50))
            cmdNuovo.Parameters.Add(MyCastDB.NuovoParametro("@DataIns", MyCastDB.tipiDati.Data, 50))
            cmdNuovo.Parameters.Add(MyCastDB.NuovoParametro("@Lingue", MyCastDB.tipiDati.Testo, 50))
            cmdNuovo.Parameters.Add(MyCastDB.NuovoParametro("@Note", MyCastDB.tipiDati.Testo, 255))

            ' Matches on the Chiave and Codice pair, so that pair is the row's identity when
            ' saving; Chiave and Codice themselves are never changed by an update.
            cmdAggiorna = MyCastDB.NuovoCommand("UPDATE Desvar SET Descrizione = @Descrizione, Sequenza = @Sequenza, UserMod = @UserMod, DataMod = @DataMod, Lingue = @Lingue, Note = @Note WHERE ( Chiave = @Chiave AND Codice = @Codice )")
            cmdAggiorna.Parameters.Add(MyCastDB.NuovoParametro("@Descrizione", MyCastDB.tipiDati.Testo, 50))
            cmdAggiorna.Parameters.Add(MyCastDB.NuovoParametro("@Sequenza", MyCastDB.tipiDati.Intero, 50))
            cmdAggiorna.Parameters.Add(MyCastDB.NuovoParametro("@UserMod", MyCastDB.tipiDati.Testo, 50))
            cmdAggiorna.Parameters.Add(MyCastDB.NuovoParametro("@DataMod", MyCastDB.tipiDati.Data, 50))
            cmdAggiorna.Parameters.Add(MyCastDB.NuovoParametro("@Lingue", MyCastDB.tipiDati.Testo, 50))
            cmdAggiorna.Parameters.Add(MyCastDB.NuovoParametro("@Note", MyCastDB.tipiDati.Testo, 255))
            cmdAggiorna.Parameters.Add(MyCastDB.NuovoParametro("@Chiave", MyCastDB.tipiDati.Testo, 50))
            cmdAggiorna.Parameters.Add(MyCastDB.NuovoParametro("@Codice", MyCastDB.tipiDati.Testo, 50))

            cmdLeggi = MyCastDB.NuovoCommand("SELECT [ID], [Codice],[Descrizione],[Sequenza],[UserIns],[DataIns],[UserMod],[DataMod],[Lingue],[Note] FROM [Desvar] WHERE ( Chiave = @Chiave ) ORDER BY Sequenza")
            cmdLeggi.Parameters.Add(MyCastDB.NuovoParametro("@Chiave", MyCastDB.tipiDati.Testo, 50))

            cmdLeggiChiaveCodice = MyCastDB.NuovoCommand("SELECT [ID], [Codice], [Descrizione],[Sequenza],[UserIns],[DataIns],[UserMod],[DataMod],[Lingue],[Note] FROM [Desvar] WHERE ( Chiave = @Chiave AND Codice = @Codice ) ORDER BY Sequenza")
            cmdLeggiChiaveCodice.Parameters.Add(MyCastDB.NuovoParametro("@Chiave", MyCastDB.tipiDati.Testo, 50))
            cmdLeggiChiaveCodice.Parameters.Add(MyCastDB.NuovoParametro("@Codice", MyCastDB.tipiDati.Testo, 50))

            ' MAX returns NULL when the key has no rows, which nuovo turns into sequence 1.
            cmdLeggiSequenza = MyCastDB.NuovoCommand("SELECT MAX(Sequenza) as NewSequenza FROM Desvar WHERE ( Chiave = @Chiave )")
            cmdLeggiSequenza.Parameters.Add(MyCastDB.NuovoParametro("@Chiave", MyCastDB.tipiDati.Testo, 50))

            cmdCancellaChiave = MyCastDB.NuovoCommand("DELETE FROM Desvar WHERE Chiave = @Chiave")
            cmdCancellaChiave.Parameters.Add(MyCastDB.NuovoParametro("@Chiave", MyCastDB.tipiDati.Testo, 50))

        End Sub

#End Region

#Region " Sub che crea un nuovo record in Desvar "

        ''' <summary>
        ''' Saves DesVar by key and code: update the existing pair, otherwise insert it. The lookup,
        ''' update and insert share one connection inside the scope, so a failure at any step leaves
        ''' scope.Complete uncalled and the transaction rolls back when the scope is disposed.
        ''' </summary>
        Public Sub nuovo(ByVal DesVar As DesVar)
            Using scope As New TransactionScope(TransactionScopeOption.Required, SQLDatabase.objTO)
                Try
                    Using DBx As DbConnection = SQLDatabase.getNewOpenConnection
                        cmdAggiorna.Connection = DBx
                        cmdAggiorna.Parameters("@Descrizione").Value = DesVar.Descrizione
                        cmdAggiorna.Parameters("@Sequenza").Value = DesVar.Sequenza
                        ' -99 gives no sequence, so an existing pair keeps the one it has.
                        If DesVar.Sequenza = -99 Then
                            cmdLeggiChiaveCodice.Connection = DBx
                            cmdLeggiChiaveCodice.Parameters("@Chiave").Value = DesVar.Chiave
                            cmdLeggiChiaveCodice.Parameters("@Codice").Value = DesVar.Codice
                            Using RS As DbDataReader = cmdLeggiChiaveCodice.ExecuteReader
                                ' When no row exists the -99 stays in the parameter, but then the
                                ' UPDATE matches nothing and the insert path assigns the sequence
                                ' instead.
                                If RS.Read Then cmdAggiorna.Parameters("@Sequenza").Value = RS.Item("Sequenza")
                            End Using
                        End If
                        cmdAggiorna.Parameters("@UserMod").Value = CurrentUser.GetInstance.Nome
                        cmdAggiorna.Parameters("@DataMod").Value = Now
                        cmdAggiorna.Parameters("@Lingue").Value = DesVar.Lingue
                        cmdAggiorna.Parameters("@Note").Value = DesVar.Note
                        cmdAggiorna.Parameters("@Chiave").Value = DesVar.Chiave
                        cmdAggiorna.Parameters("@Codice").Value = DesVar.Codice
                        ' Zero affected rows means the pair is not stored yet; any other count
                        ' means the update is done and no insert runs.
                        Dim RecordAggiornati As Integer = cmdAggiorna.ExecuteNonQuery()
                        If RecordAggiornati = 0 Then
                            cmdNuovo.Connection = DBx
                            cmdNuovo.Parameters("@Chiave").Value = DesVar.Chiave
                            cmdNuovo.Parameters("@Codice").Value = DesVar.Codice
                            cmdNuovo.Parameters("@Descrizione").Value = DesVar.Descrizione
                            If DesVar.Sequenza <> -99 Then
                                cmdNuovo.Parameters("@Sequenza").Value = DesVar.Sequenza
                            Else
                                cmdLeggiSequenza.Connection = DBx
                                cmdLeggiSequenza.Parameters("@Chiave").Value = DesVar.Chiave
                                Dim sequenze As Integer
                                ' Example: a highest sequence of 4 for the key gives 5. With no
                                ' rows the scalar is DBNull, TryParse fails and leaves sequenze at
                                ' 0, so the first row gets 1.
                                Integer.TryParse(cmdLeggiSequenza.ExecuteScalar.ToString, sequenze)
                                cmdNuovo.Parameters("@Sequenza").Value = sequenze + 1
                            End If
                            cmdNuovo.Parameters("@UserIns").Value = CurrentUser.GetInstance.Nome
                            cmdNuovo.Parameters("@DataIns").Value = Now
                            cmdNuovo.Parameters("@Lingue").Value = DesVar.Lingue
                            cmdNuovo.Parameters("@Note").Value = DesVar.Note
                            cmdNuovo.ExecuteNonQuery()
                        End If
                    End Using
                    ' Reached only when the update or insert succeeded; without it the scope rolls
                    ' back on disposal.
                    scope.Complete()
                Catch ex As Exception
                    ' Wraps every failure, including the sequence lookup, so callers see one
                    ' message with the cause as InnerException.
                    Throw New Exception("Errore nella creazione della nuova chiave in desvar.", ex)
                End Try
            End Using
        End Sub

#End Region

#Region " Function che legge i record in Desvar "

        ''' <summary>
        ''' Returns the rows of a key ordered by Sequenza, or only those with the given code when
        ''' Codice is not empty. Any failure yields Nothing instead of an exception, so callers must
        ''' check for Nothing as well as for an empty list.
        ''' </summary>
        Public Function leggi(ByVal Chiave As String, Optional ByVal Codice As String = "") As List(Of DesVar)
            Dim RS As DbDataReader = Nothing
            Dim listaDesVar As New List(Of DesVar)
            Try
                Using DBx As DbConnection = SQLDatabase.getNewOpenConnection
                    If Codice = "" Then
                        cmdLeggi.Connection = DBx
                        cmdLeggi.Parameters("@Chiave").Value = Chiave
                        RS = cmdLeggi.ExecuteReader
                    Else
                        cmdLeggiChiaveCodice.Connection = DBx
                        cmdLeggiChiaveCodice.Parameters("@Chiave").Value = Chiave
                        cmdLeggiChiaveCodice.Parameters("@Codice").Value = Codice
                        RS = cmdLeggiChiaveCodice.ExecuteReader
                    End If
                    Do While RS.Read
                        ' Rows with a NULL code or description are skipped, so the list may hold
                        ' fewer entries than the table has rows for the key.
                        If RS.Item("Codice") IsNot DBNull.Value And RS.Item("Descrizione") IsNot DBNull.Value Then
                            ' Chiave comes from the argument because the SELECT does not return
                            ' it. Sequenza and ID are converted from Object; a NULL in either
                            ' makes the conversion throw, and the whole call then returns Nothing.
                            listaDesVar.Add(New DesVar(Chiave, RS.Item("Codice"), RS.Item("Descrizione"), RS.Item("Sequenza"), RS.Item("ID"), Functions.DBNull2STR(RS.Item("Lingue")), Functions.DBNull2STR(RS.Item("Note"))))
                        End If
                    Loop
                    RS.Close()
                    ' The list reference becomes the return value before Finally runs, so clearing
                    ' listaDesVar there does not affect what the caller receives.
                    Return listaDesVar
                End Using
            Catch ex As Exception
                Return Nothing
            Finally
                ' Closes the reader when an exception left it open; on the normal path it is
                ' already closed here.
                If RS IsNot Nothing AndAlso Not RS.IsClosed Then
                    RS.Close()
                End If
                listaDesVar = Nothing
            End Try
        End Function

#End Region

#Region " Sub che cancella una Chiave in Desvar "

        ''' <summary>
        ''' Removes every row under the key in one statement; a key with no rows is not an error.
        ''' Failures are wrapped and the scope rolls back.
        ''' </summary>
        Public Sub cancellaChiave(ByVal Chiave As String)
            Using scope As New TransactionScope(TransactionScopeOption.Required, SQLDatabase.objTO)
                Try
                    Using DBx As DbConnection = SQLDatabase.getNewOpenConnection
                        cmdCancellaChiave.Connection = DBx
                        cmdCancellaChiave.Parameters("@Chiave").Value = Chiave
                        cmdCancellaChiave.ExecuteNonQuery()
                    End Using
                    scope.Complete()
                Catch ex As Exception
                    Throw New Exception("Errore nella cancellazione della chiave in desvar.", ex)
                End Try
            End Using
        End Sub

#End Region

    End Class

End Namespace
