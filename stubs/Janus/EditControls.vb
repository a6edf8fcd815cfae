' Stand-in for Janus.Windows.EditControls (commercial, not served): UIButton is a plain WinForms
' button, so its Click reaches the form's handlers.
Namespace Janus.Windows.EditControls

    Public Class UIButton
        Inherits Button

        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager
    End Class

End Namespace
