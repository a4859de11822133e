''' <summary>
''' Shows the language dialog over a main form. It checks that choosing a language sets
''' LanguageSetting, relabels the dialog at once and relabels the main form after OK, and that the
''' dialog reopens with the last choice. It also checks that turning on regional settings takes the
''' language from orgCulture and disables the choice.
''' </summary>
Public Class LanguageTests
    Private Function ShowDialogOverMain() As frmSelectLanguageForm
        Dim Dlg As New frmSelectLanguageForm
        Dlg.Show(frmMain)
        Application.DoEvents()
        Return Dlg
    End Function

    <Fact>
    Public Sub ChosenLanguageRelabelsTheDialogAndTheMainForm()
        ShowMain()
        ' orgCulture is overwritten below to mimic a Chinese system culture. The real value is
        ' kept here and restored in Finally, where StartLikeMain also resets the regional settings
        ' for later tests.
        Dim Regional As Globalization.CultureInfo = orgCulture
        Try
            Dim Dlg As frmSelectLanguageForm = ShowDialogOverMain()
            Assert.True(Dlg.grpLanguage.Enabled)
            Dlg.radPortuguese.Checked = True
            Assert.Equal("pt-BR", LanguageSetting)
            Assert.Equal("Selecionar Idioma", Dlg.Text)
            Dlg.btnOK.PerformClick()
            Assert.Equal("Entradas", frmMain.tbpInputs.Text)
            Assert.Equal("Idade (anos)", frmMain.lblAge.Text)

            Dlg = ShowDialogOverMain()
            Assert.True(Dlg.radPortuguese.Checked)
            Dlg.radEnglish.Checked = True
            Dlg.btnOK.PerformClick()
            Assert.Equal("Inputs", frmMain.tbpInputs.Text)

            Dlg = ShowDialogOverMain()
            Dlg.radKorean.Checked = True
            ' Checking Korean and then Arabic shows that the last radio button checked decides
            ' LanguageSetting.
            Dlg.radArabic.Checked = True
            Assert.Equal("ar-SA", LanguageSetting)
            orgCulture = New Globalization.CultureInfo("zh-CN")
            Dlg.chkUseRegionalSettings.Checked = True
            Assert.True(Dlg.radChinese.Checked)
            Assert.Equal("zh-CN", LanguageSetting)
            Assert.True(UseRegionalSettings)
            Assert.False(Dlg.grpLanguage.Enabled)
            Dlg.Close()
        Finally
            orgCulture = Regional
            frmMain.Close()
            StartLikeMain()
        End Try
    End Sub
End Class
