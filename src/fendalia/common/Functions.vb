Namespace fendalia.common
Public Class Functions

    ''' <summary>
    ''' A database NULL (or Nothing) becomes an empty string; any other value its text.
    ''' </summary>
    Public Shared Function DBNull2STR(ByVal Valore As Object) As String
        If Valore Is Nothing OrElse Valore Is DBNull.Value Then Return ""
        Return Valore.ToString
    End Function

End Class
End Namespace
