Imports System.Data.Common
Imports System.Transactions
Namespace fendalia.common
''' <summary>
''' Keeps one shared default connection for the process and also hands out new connections that the
''' caller owns.
''' </summary>
Public Class SQLDatabase
    Private Shared gConnString As String ' stringa di connessione
    Private Shared gConn As System.Data.Common.DbConnection = Nothing ' connessione standard
    Private Shared mobjTOP As TransactionOptions = New TransactionOptions

    Shared ReadOnly Property objTO() As TransactionOptions
        Get
            ' TransactionOptions is a structure, so an unset field equals a new instance. After
            ' ReadCommitted is set the two differ, so this block runs only once.
            If mobjTOP.Equals(New TransactionOptions) Then
                mobjTOP = New TransactionOptions
                mobjTOP.IsolationLevel = System.Transactions.IsolationLevel.ReadCommitted
                mobjTOP.Timeout = New TimeSpan(0, 0, 0)
            End If

            Return mobjTOP
        End Get
    End Property

    Shared Property ConnectionString() As String
        Get
            Return gConnString
        End Get
        Set(ByVal Value As String)
            ' Setting the string closes the current default connection and opens a new one at
            ' once. An empty string closes the old connection first and then throws.
            gConnString = Value

            ' inizializza la connessione sulla base della nuova stringa di connessione
            InitgConn()
        End Set
    End Property

    Shared Function getDefaultOpenConnection() As DbConnection
        ' A missing connection, or one left closed by a failed open, is recreated.
        If gConn Is Nothing OrElse gConn.State = ConnectionState.Closed Then
            InitgConn()
        End If
        Return gConn
    End Function
    ' restituisce una conessione valida sulla base della stringa di connessione fornita dall'utente

    Shared Function getNewOpenConnection() As DbConnection
        ' crea una nuova conessione
        Dim newConn As DbConnection = Nothing

        ' The returned connection is already open, and the caller must close it. Any open failure
        ' is rethrown wrapped.
        Try
            ' SqlServer2005 selects SqlClient and any other type selects OleDb, so the connection
            ' string must suit that provider.
            If MyCastDB.TipoDB = MyCastDB.tipiDB.SqlServer2005 Then
                newConn = New System.Data.SqlClient.SqlConnection(gConnString)
                newConn.Open()
            Else
                newConn = New System.Data.OleDb.OleDbConnection(gConnString)
                newConn.Open()
            End If
        Catch ex As Exception
            If newConn IsNot Nothing Then newConn.Dispose()
            Throw New Exception("Fallita la creazione della nuova connessione.", ex)
        End Try

        ' ritorna la nuova connessione
        Return newConn
    End Function
    ' inizializzare la connessione standard (default) applicativo.
    ' in questo modo vengono eventualmente chiuse connessioni precedentemente attive

    Private Shared Sub InitgConn()

        ' chiude eventuali connessioni precedentemente aperte
        CloseConnection()

        ' crea la nuova connessione standard
        If gConnString <> "" Then
            If MyCastDB.TipoDB = MyCastDB.tipiDB.SqlServer2005 Then
                gConn = New System.Data.SqlClient.SqlConnection(gConnString)
                ' apre la connessione
                gConn.Open()
            Else
                gConn = New System.Data.OleDb.OleDbConnection(gConnString)
                ' apre la connessione
                gConn.Open()
            End If
        Else
            ' viene bloccato tutto il processo.
            Throw New Exception("Stringa di connessione sbagliata!")
        End If


    End Sub

    ' chiude la connessione standard
    Private Shared Sub CloseConnection()
        If gConn Is Nothing Then
            Exit Sub
        End If

        ' chiude la connessione
        gConn.Close()
        gConn.Dispose()
        gConn = Nothing
    End Sub

End Class
End Namespace
