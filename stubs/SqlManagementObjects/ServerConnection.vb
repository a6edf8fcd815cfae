' Stand-in for SMO's ServerConnection (Microsoft.SqlServer.Management.Common): runs a script on the
' connection it is given, batch by batch, the batches split on lines that hold only GO.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Namespace Microsoft.SqlServer.Management.Common

    Public Class ServerConnection

        Private ReadOnly mConnection As SqlConnection

        Public Sub New(sqlConnection As SqlConnection)
            mConnection = sqlConnection
        End Sub

        ''' <summary>
        ''' Runs each batch in turn and returns the rows the last one touched.
        ''' </summary>
        Public Function ExecuteNonQuery(sqlCommand As String) As Integer
            Dim righe As Integer = 0
            For Each batch As String In Regex.Split(sqlCommand, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                If batch.Trim = "" Then Continue For
                Using cmd As New SqlCommand(batch, Apri())
                    righe = cmd.ExecuteNonQuery()
                End Using
            Next
            Return righe
        End Function

        Public Function ExecuteScalar(sqlCommand As String) As Object
            Using cmd As New SqlCommand(sqlCommand, Apri())
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Private Function Apri() As SqlConnection
            If mConnection.State <> Data.ConnectionState.Open Then mConnection.Open()
            Return mConnection
        End Function

    End Class

End Namespace
