Imports System.Data.Common
Namespace fendalia.common
''' <summary>
''' Builds the managers' commands and parameters for the database type; SQL Server is the only
''' one.
''' </summary>
Public Class MyCastDB

    Public Enum tipiDB
        SqlServer2005
    End Enum

    Public Enum tipiDati
        Testo
        Intero
        Decimale
        Data
    End Enum

    ''' <summary>
    ''' SQLDatabase opens its connection before the settings are loaded, so the type is not taken
    ''' from them.
    ''' </summary>
    Public Shared Property TipoDB As tipiDB = tipiDB.SqlServer2005

    Public Shared Function NuovoCommand(Optional ByVal Testo As String = "") As DbCommand
        Return New System.Data.SqlClient.SqlCommand(Testo)
    End Function

    Public Shared Function NuovoParametro(ByVal Nome As String, ByVal Tipo As tipiDati, ByVal Dimensione As Integer) As DbParameter
        Select Case Tipo
            Case tipiDati.Intero
                Return New System.Data.SqlClient.SqlParameter(Nome, SqlDbType.Int)
            Case tipiDati.Decimale
                Return New System.Data.SqlClient.SqlParameter(Nome, SqlDbType.Decimal)
            Case tipiDati.Data
                Return New System.Data.SqlClient.SqlParameter(Nome, SqlDbType.DateTime)
            Case Else
                Return New System.Data.SqlClient.SqlParameter(Nome, SqlDbType.NVarChar, Dimensione)
        End Select
    End Function

End Class
End Namespace
