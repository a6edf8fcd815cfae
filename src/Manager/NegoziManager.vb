Imports System.Transactions
Imports System.Data.Common
Imports ExportSELLOUT.fendalia.common

Namespace Manager
    ''' <summary>
    ''' Calls on one instance share the three command objects, so each call rebinds its command to a
    ''' fresh connection and overwrites that command's parameter values; two calls that overlapped
    ''' on one instance would overwrite each other's connection and parameters.
    ''' </summary>
    Public Class NegoziManager

#Region " Classe Negozio "

        ''' <summary>
        ''' The shop fields that the export and the FTP exchange read. DataStartUP and SyncBen are
        ''' Nothing while the column is NULL: SyncBen Nothing means the shop was never synced.
        ''' </summary>
        Public Class Negozio
            Public IDNegozio As String
            ''' <summary>
            ''' Read as False when the Disabilitato column is NULL as well as when it holds false.
            ''' </summary>
            Public disabilitato As Boolean
            Public DataStartUP As Nullable(Of Date)
            Public SyncBen As Nullable(Of Date)
            ''' <summary>
            ''' An empty string, not Nothing, when the column is NULL (DBNull2STR).
            ''' </summary>
            Public FTPPassword As String
        End Class

#End Region

#Region " Variabili Private della Classe "

        ''' <summary>
        ''' Built once and given a new connection on every call, as in DesvarManager.
        ''' </summary>
        Private cmdListaCodici As DbCommand
        Private cmdLeggi As DbCommand
        Private cmdImpostaSyncBen As DbCommand

#End Region

        Public Sub New()
            ' The ORDER BY makes getListaCodiciNegozi return the codes already sorted.
            cmdListaCodici = MyCastDB.NuovoCommand("SELECT IDNegozio FROM Negozio ORDER BY IDNegozio")

            cmdLeggi = MyCastDB.NuovoCommand("SELECT IDNegozio, Disabilitato, DataStartUP, SyncBen, FTPPassword FROM Negozio WHERE ( IDNegozio = @IDNegozio )")
            ' SqlClient cuts a longer string to the declared size of 10 before sending it, so a
            ' code longer than 10 characters is looked up by its first 10.
            cmdLeggi.Parameters.Add(MyCastDB.NuovoParametro("@IDNegozio", MyCastDB.tipiDati.Testo, 10))

            cmdImpostaSyncBen = MyCastDB.NuovoCommand("UPDATE Negozio SET SyncBen = @SyncBen, UserMod = @UserMod, DataMod = @DataMod WHERE ( IDNegozio = @IDNegozio )")
            ' The size 50 has no effect here, because NuovoParametro uses the size only for text
            ' parameters.
            cmdImpostaSyncBen.Parameters.Add(MyCastDB.NuovoParametro("@SyncBen", MyCastDB.tipiDati.Data, 50))
            cmdImpostaSyncBen.Parameters.Add(MyCastDB.NuovoParametro("@UserMod", MyCastDB.tipiDati.Testo, 50))
            cmdImpostaSyncBen.Parameters.Add(MyCastDB.NuovoParametro("@DataMod", MyCastDB.tipiDati.Data, 50))
            cmdImpostaSyncBen.Parameters.Add(MyCastDB.NuovoParametro("@IDNegozio", MyCastDB.tipiDati.Testo, 10))
        End Sub

        Public Function getListaCodiciNegozi() As List(Of String)
            Dim lista As New List(Of String)
            Try
                Using DBx As DbConnection = SQLDatabase.getNewOpenConnection
                    cmdListaCodici.Connection = DBx
                    Using RS As DbDataReader = cmdListaCodici.ExecuteReader
                        Do While RS.Read
                            lista.Add(RS.Item("IDNegozio"))
                        Loop
                    End Using
                End Using
                Return lista
            Catch ex As Exception
                ' The original error stays reachable as InnerException.
                Throw New Exception("Errore nella lettura dei codici dei negozi.", ex)
            End Try
        End Function

        ''' <summary>
        ''' Nothing when no shop has the code.
        ''' </summary>
        Public Function leggiNegozio(ByVal IDNegozio As String) As Negozio
            Try
                Using DBx As DbConnection = SQLDatabase.getNewOpenConnection
                    cmdLeggi.Connection = DBx
                    cmdLeggi.Parameters("@IDNegozio").Value = IDNegozio
                    Using RS As DbDataReader = cmdLeggi.ExecuteReader
                        ' Returning from inside both Using blocks still closes the reader and the
                        ' connection.
                        If Not RS.Read Then Return Nothing
                        Dim neg As New Negozio
                        neg.IDNegozio = RS.Item("IDNegozio")
                        neg.disabilitato = RS.Item("Disabilitato") IsNot DBNull.Value AndAlso CBool(RS.Item("Disabilitato"))
                        ' Left unset on NULL, so the Nullable keeps HasValue False rather than
                        ' holding a default date.
                        If RS.Item("DataStartUP") IsNot DBNull.Value Then neg.DataStartUP = RS.Item("DataStartUP")
                        If RS.Item("SyncBen") IsNot DBNull.Value Then neg.SyncBen = RS.Item("SyncBen")
                        neg.FTPPassword = Functions.DBNull2STR(RS.Item("FTPPassword"))
                        Return neg
                    End Using
                End Using
            Catch ex As Exception
                Throw New Exception("Errore nella lettura del negozio " & IDNegozio & ".", ex)
            End Try
        End Function

        ''' <summary>
        ''' Stamps DataSync as the shop's last sync with the sell-out tool.
        ''' </summary>
        Public Sub ImpostaDataSyncStrategi(ByVal Negozio As Negozio, ByVal DataSync As Date)
            ' Required joins a transaction scope that is already open around the call, if there is
            ' one, and the connection opened inside enlists in it; if no scope is open, the UPDATE
            ' gets a transaction of its own.
            Using scope As New TransactionScope(TransactionScopeOption.Required, SQLDatabase.objTO)
                Try
                    Using DBx As DbConnection = SQLDatabase.getNewOpenConnection
                        cmdImpostaSyncBen.Connection = DBx
                        cmdImpostaSyncBen.Parameters("@SyncBen").Value = DataSync
                        ' The Windows user running the program (Environment.UserName), not a
                        ' logged-in user.
                        cmdImpostaSyncBen.Parameters("@UserMod").Value = CurrentUser.GetInstance.Nome
                        cmdImpostaSyncBen.Parameters("@DataMod").Value = Now
                        cmdImpostaSyncBen.Parameters("@IDNegozio").Value = Negozio.IDNegozio
                        ' An ID that matches no row raises no error: zero rows change, yet the
                        ' in-memory SyncBen below is still set.
                        cmdImpostaSyncBen.ExecuteNonQuery()
                    End Using
                    ' If anything throws before Complete, disposing the scope rolls the UPDATE
                    ' back.
                    scope.Complete()
                    ' The object is updated only after the UPDATE succeeds; if an enclosing scope
                    ' is later rolled back, the object still holds the new date.
                    Negozio.SyncBen = DataSync
                Catch ex As Exception
                    Throw New Exception("Errore nell'impostazione della data di sincronizzazione del negozio " & Negozio.IDNegozio & ".", ex)
                End Try
            End Using
        End Sub

    End Class
End Namespace
