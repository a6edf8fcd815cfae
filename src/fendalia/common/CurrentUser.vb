Namespace fendalia.common
''' <summary>
''' The user stamped on the rows the managers write. Nothing in this program logs in, so it is the
''' system user that runs it.
''' </summary>
Public Class CurrentUser

    Private Shared mInstance As CurrentUser

    Public Shared ReadOnly Property GetInstance() As CurrentUser
        Get
            If mInstance Is Nothing Then mInstance = New CurrentUser
            Return mInstance
        End Get
    End Property

    Public ReadOnly Property Nome() As String
        Get
            Return Environment.UserName
        End Get
    End Property

End Class
End Namespace
