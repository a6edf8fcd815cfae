''' <summary>
''' Shows a modal message dialog and returns the user's answer as a Boolean. MostraMessaggio creates
''' a new instance, sets the caption, message and which buttons are visible from tipo, then blocks
''' in ShowDialog. The click handlers set ret and close the form, and ret is returned afterwards.
''' The Shown handler reads tipo and defaultButton to pick the focused button, so both are set
''' before the dialog is shown.
''' </summary>
Public Class frmMsgBox
    Enum defaultposition As Integer
        Si
        No
    End Enum
    Enum tipoFinestra As Integer
        Ok
        SiNo
    End Enum
    Private ret As Boolean
    Public defaultButton As defaultposition
    Public tipo As tipoFinestra

    Public Shared Function MostraMessaggio(ByVal msg As String, Optional ByVal tipo As tipoFinestra = tipoFinestra.Ok, Optional ByVal defaultButton As defaultposition = defaultposition.Si, Optional titolo As String = Nothing) As Boolean

        Dim f As New frmMsgBox
        If titolo IsNot Nothing Then
            f.Text = titolo
        End If
        f.defaultButton = defaultButton
        f.tipo = tipo
        ' Closing the window without pressing a button leaves this value, so the call returns
        ' False.
        f.ret = False
        f.lblMsg.Text = msg
        If tipo = tipoFinestra.Ok Then
            f.btnNo.Visible = False
            f.btnSi.Visible = False
            f.btnOK.Visible = True

        Else
            f.btnNo.Visible = True
            f.btnSi.Visible = True
            f.btnOK.Visible = False

        End If
        f.CenterToParent()
        f.ShowDialog()
        f.Dispose()
        ' ret is a plain Boolean field, so it can still be read after Dispose.
        Return f.ret

    End Function

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ret = True
        Me.Close()
    End Sub

    Private Sub btnSi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSi.Click
        ret = True
        Me.Close()
    End Sub
    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        ret = False
        Me.Close()
    End Sub

    Private Sub frmMsgBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If tipo = tipoFinestra.Ok Then
            btnOK.Focus()
        Else
            ' Any value other than No, including Si, gives focus to btnSi.
            If defaultButton = defaultposition.No Then
                btnNo.Focus()
            Else
                btnSi.Focus()
            End If
        End If
    End Sub
End Class
