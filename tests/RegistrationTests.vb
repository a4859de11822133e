''' <summary>
''' Walks the registration form from the welcome panel to the register panel and back. It checks
''' that Copy Data puts the name and serial number on the clipboard, that completing with a
''' registration number ends in Registration Failed, and that Register Later hides the form.
''' </summary>
Public Class RegistrationTests
    <Fact>
    Public Sub RegistrationDataIsCopiedAndTheRegistrationRefused()
        StartLikeMain()
        Dim Frm As New frmRegistrationForm
        Frm.Show()
        Application.DoEvents()
        Frm.btnRegister.PerformClick()
        Assert.True(Frm.panRegister.Visible)
        Assert.StartsWith("To register the program:", Frm.txtMessage.Text)

        Frm.txtName.Text = "A. Shepherd"
        Frm.txtSerialNumber.Text = "SN-1"
        Dim Captions As New List(Of String)
        ' One OK timer answers all three boxes in order. After the failure, the whole five-digit
        ' registration number is left selected for retyping.
        Dim Clicker As Timer = AnswerMessages("OK", Captions)
        Frm.btnCopyData.PerformClick()
        Frm.txtRegNumber.Text = "12345"
        Frm.btnComplete.PerformClick()
        Clicker.Stop()
        Assert.Equal({"Missing Data", "Copy Completed", "Registration Failed"}, Captions)
        Dim Copied As String = Clipboard.GetText()
        Assert.Contains("Name:  A. Shepherd" & vbCrLf, Copied)
        Assert.Contains("Serial Number:  SN-1", Copied)
        Assert.Equal(5, Frm.txtRegNumber.SelectionLength)

        Frm.btnCancel.PerformClick()
        Assert.True(Frm.panWelcome.Visible)
        Frm.btnRegisterLater.PerformClick()
        Assert.False(Frm.Visible)
    End Sub
End Class
