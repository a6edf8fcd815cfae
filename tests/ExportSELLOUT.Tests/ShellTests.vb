''' <summary>
''' The dialog, settings, format checks, logging, timing report and key computation.
''' </summary>
Public Class ShellTests

    <Fact>
    Public Sub MessageBox_SiNo_ShowsTitleMessageAndButtons_NoReturnsFalse()
        Dim esito As Boolean = True
        Dim fuori As New List(Of String), visto As New List(Of Object)
        ' Answered with btnNo; Assert.Single requires that exactly one dialog was shown.
        Assert.Single(ConDialoghi(Sub() esito = frmMsgBox.MostraMessaggio("Procedere?", frmMsgBox.tipoFinestra.SiNo, frmMsgBox.defaultposition.No, "Titolo"), "btnNo",
                            Sub(dlg)
                                visto.AddRange({dlg.Text, Messaggio(dlg), dlg.Controls.Find("btnOK", True)(0).Visible,
                                                dlg.Controls.Find("lblMsg", True)(0).Parent.Parent.Dock, dlg.Controls.Find("btnNo", True)(0).Parent.Parent.Dock})
                                ' Both buttons lie inside the shown dialog, below the middle of the message's panel.
                                Dim pannello = dlg.Controls.Find("lblMsg", True)(0).Parent.Parent
                                For Each n In {"btnSi", "btnNo"}
                                    Dim b = dlg.Controls.Find(n, True)(0)
                                    ' Converted through screen coordinates, so the offsets of the
                                    ' nested panels count toward the button's place in the dialog.
                                    Dim r = dlg.RectangleToClient(b.RectangleToScreen(b.ClientRectangle))
                                    ' Any button that is hidden, clipped or not below the middle
                                    ' of the panel is recorded with its rectangles, so a failure
                                    ' shows the geometry.
                                    If Not (b.Visible AndAlso dlg.ClientRectangle.Contains(r) AndAlso r.Top > pannello.Top + pannello.Height \ 2) Then fuori.Add(n & " " & r.ToString & " in " & dlg.ClientRectangle.ToString)
                                Next
                            End Sub))
        Assert.False(esito)
        Assert.Empty(fuori)
        ' For SiNo, btnOK is hidden, the message panel is docked at the top and the buttons' panel
        ' at the bottom.
        Assert.Equal(New Object() {"Titolo", "Procedere?", False, DockStyle.Top, DockStyle.Bottom}, visto)
    End Sub

    <Fact>
    Public Sub MessageBox_Ok_ReturnsTrueAndKeepsDesignerTitle()
        Dim esito As Boolean = False
        Dim visto As New List(Of Object)
        ' Given only a message, the dialog keeps the designer's title Messaggio and hides btnSi.
        Assert.Single(ConDialoghi(Sub() esito = frmMsgBox.MostraMessaggio("Fatto"), ispeziona:=Sub(dlg) visto.AddRange({dlg.Text, dlg.Controls.Find("btnSi", True)(0).Visible})))
        Assert.True(esito)
        Assert.Equal(New Object() {"Messaggio", False}, visto)
    End Sub

    <Fact>
    Public Sub Settings_LoadShippedFile_AndSetterPersistsKey()
        ' Reloaded from the file, because an earlier test may have left other values in memory.
        CFGManager.caricaImpostazioni()
        Assert.Equal("SERVER", CFGManager.Modalita)
        Assert.Equal("SO_", CFGManager.SyncBenFTPPrefisso)
        ' A key the file lacks takes the code's default.
        Assert.Equal("/OUT/", CFGManager.SyncBenFTP_PRIRIMEXFolder)
        Dim file = Path.Combine(Application.StartupPath, "ConfigurationFiles", "Generale.xml")
        Dim prima = IO.File.ReadAllText(file)
        Try
            ' The setter writes the file at once, which the XPath read below checks before any
            ' reload.
            CFGManager.SyncBenFTPFolder = "/Nuova/"
            Dim doc As New Xml.XmlDocument
            doc.Load(file)
            Assert.Equal("/Nuova/", doc.SelectSingleNode("configuration/appSettings/add[@key='SyncBenFTPFolder']/@value").Value)
            CFGManager.caricaImpostazioni()
            Assert.Equal("/Nuova/", CFGManager.SyncBenFTPFolder)
            ' Keys that an earlier run saved are loaded as they were saved.
            Dim salvati As New XMLFileConfig(file)
            salvati.SetSetting("NuovoArticoloDaScontrino", "True")
            salvati.SetSetting("ColoreDefaultInCreaPLeOrdini", "010")
            salvati.SetSetting("EuroPerPunto", CStr(2.5D))
            CFGManager.caricaImpostazioni()
            Assert.True(CFGManager.NuovoArticoloDaScontrino)
            Assert.Equal("010", CFGManager.ColoreDefaultInCreaPLeOrdini)
            Assert.Equal(2.5D, CFGManager.EuroPerPunto)
        Finally
            IO.File.WriteAllText(file, prima)
        End Try
    End Sub

    <Fact>
    Public Sub FormatChecks_AcceptValidAndRejectInvalid()
        ' The last digit is the check digit: 903 passes, 901 fails, and a letter fails; each bad
        ' value gives exactly one message.
        Assert.Empty(ValidaFormato.CheckPIVA("12345678903"))
        Assert.Single(ValidaFormato.CheckPIVA("12345678901"))
        Assert.Single(ValidaFormato.CheckPIVA("1234567890A"))
        ' The final character is the control letter: U passes and X fails; a short code or one
        ' with a space each gives one message.
        Assert.Empty(ValidaFormato.CheckCodiceFiscale("RSSMRA80A01H501U"))
        Assert.Single(ValidaFormato.CheckCodiceFiscale("RSSMRA80A01H501X"))
        Assert.Single(ValidaFormato.CheckCodiceFiscale("RSSMRA"))
        Assert.Single(ValidaFormato.CheckCodiceFiscale("RSSMRA80A01 501U"))
        Dim v As New ValidaFormato
        ' Unlike the other checks, the e-mail check returns a Boolean rather than a list of
        ' messages.
        Assert.True(v.CheckEmailAddress("mario.rossi@example.it"))
        Assert.False(v.CheckEmailAddress("mario@"))
        Assert.Empty(v.CheckCAP("00184"))
        Assert.Single(v.CheckCAP("0018A"))
        ' Digits, hyphens and parentheses pass; a plus sign with a space does not.
        Assert.Empty(v.CheckNrTelefonico("06-1234(5)"))
        Assert.Single(v.CheckNrTelefonico("+39 06"))
    End Sub

    <Fact>
    Public Sub Logging_WritesSystemAndUserFiles()
        ' A unique mark, so lines left from earlier runs can't satisfy the checks.
        Dim marca = Guid.NewGuid.ToString
        MyLog.SystemError("Test", "sys " & marca, New Exception("dettaglio"))
        MyLog.UserInfo("Test", "usr " & marca)
        Dim sys = LeggiCondiviso(Path.Combine("Logs", "System.log"))
        Dim usr = LeggiCondiviso(Path.Combine("Logs", "User.log"))
        Assert.Contains("sys " & marca, sys)
        Assert.Contains("dettaglio", sys)
        Assert.Contains("usr " & marca, usr)
        ' User messages stay out of the system log.
        Assert.DoesNotContain("usr " & marca, sys)
    End Sub

    Private Shared Function LeggiCondiviso(file As String) As String
        ' FileShare.ReadWrite, so the read isn't refused while the logger still holds the file
        ' open for writing.
        Using fs As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), sr As New StreamReader(fs)
            Return sr.ReadToEnd
        End Using
    End Function

    <Fact>
    Public Sub TimingReport_WritesPaddedDurations()
        Dim file = Path.GetTempFileName
        ' Each add stores a label and the time between two instants; toFile writes the label
        ' padded to 40, then " --> ", then hh:mm:ss and a blank line.
        Dim tm As New TimeManager(file)
        tm.add(#10:00:00 AM#, #10:00:05 AM#, "Load")
        tm.add(#10:00:00 AM#, #10:01:00 AM#, "Export")
        tm.toFile()
        Assert.Equal("Load".PadRight(40) & " --> 00:00:05" & vbCrLf & vbCrLf & "Export".PadRight(40) & " --> 00:01:00" & vbCrLf & vbCrLf, IO.File.ReadAllText(file))
    End Sub

    <Fact>
    Public Sub KeyGenerator_RoundsTheFormula()
        Dim kg As New KeyGenerator
        ' Both results are pinned exactly, so any change to the formula or to its rounding fails
        ' here.
        Assert.Equal(142L, kg.GenerateKey(4))
        Assert.Equal(1 + 53 + 28L, kg.GenerateKey(1))
    End Sub

End Class
