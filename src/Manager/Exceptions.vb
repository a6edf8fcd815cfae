' Defines three exception types that differ only in the default message of their parameterless
' constructor; each passes its message, and optionally an inner exception, straight to the base
' Exception, so callers can catch each case by its type.
Namespace Manager

    ''' <summary>
    ''' Negozio Non Codificato Exception 
    ''' </summary>
    Public Class NegozioNonCodificato_Exception : Inherits Exception

        ''' <summary>
        ''' Without arguments, the message is the fixed Italian text below.
        ''' </summary>
        Public Sub New()
            MyBase.New("Negozio non codificato")
        End Sub

        ''' <summary>
        ''' A supplied message replaces the default entirely rather than adding to it.
        ''' </summary>
        Public Sub New(ByVal errMsg As String)
            MyBase.New(errMsg)
        End Sub

        Public Sub New(ByVal errMsg As String, ByVal inner_exc As Exception)
            MyBase.New(errMsg, inner_exc)
        End Sub

    End Class

    ''' <summary>
    ''' Negozio Con Movimenti Associati Exception 
    ''' </summary>
    Public Class NegozioConMovimenti_Exception : Inherits Exception

        Public Sub New()
            MyBase.New("Negozio con Movimenti Associati")
        End Sub

        Public Sub New(ByVal errMsg As String)
            MyBase.New(errMsg)
        End Sub

        ''' <summary>
        ''' The inner exception becomes InnerException, keeping the original cause with the new
        ''' message.
        ''' </summary>
        Public Sub New(ByVal errMsg As String, ByVal inner_exc As Exception)
            MyBase.New(errMsg, inner_exc)
        End Sub

    End Class

    ''' <summary>
    ''' Operatore Con Movimenti Associati Exception 
    ''' </summary>
    Public Class OperatoreConMovimenti_Exception : Inherits Exception

        Public Sub New()
            MyBase.New("Operatore con Movimenti Associati")
        End Sub

        Public Sub New(ByVal errMsg As String)
            MyBase.New(errMsg)
        End Sub

        Public Sub New(ByVal errMsg As String, ByVal inner_exc As Exception)
            MyBase.New(errMsg, inner_exc)
        End Sub

    End Class


End Namespace
