' Stand-in for Janus.Windows.Common (commercial, not served): the visual-style members that the
' forms' designer code sets are plain properties; nothing is drawn differently.
Namespace Janus.Windows.Common

    Public Enum VisualStyle
        Standard
        Office2003
        Office2007
    End Enum

    Public Class JanusColorScheme
        Public Property Name As String
        Public Property HighlightTextColor As Color
        Public Property Office2007CustomColor As Color
        Public Property VisualStyle As VisualStyle
    End Class

    Public Class VisualStyleManager
        Inherits System.ComponentModel.Component

        Public Sub New(container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property ColorSchemes As New List(Of JanusColorScheme)
        Public Property DefaultColorScheme As String
    End Class

End Namespace
