''' <summary>
''' Lets the user pick the program's interface language, either by following the machine's regional
''' culture or by choosing one of nine languages with radio buttons. Load and the checkbox handler
''' map a culture's parent English name to a radio button. The checkbox handler also maps it to a
''' fixed code such as "fr-FR". Checking a radio button raises the shared CheckedChanged handler,
''' which stores the code in LanguageSetting, passes it to SetRegionalData and reloads every caption
''' through SetUp. UseRegionalSettings, LanguageSetting, curCulture and orgCulture are declared
''' outside this class and read and written from here; closing the form, by OK or otherwise, calls
''' the main form's SetUpSheep.
''' </summary>
Public Class frmSelectLanguageForm
    ''' <summary>
    ''' Set once OK is handled, so a repeated click returns early instead of running SetUpSheep and
    ''' Close again; it is never reset, so it lasts for the life of this form instance.
    ''' </summary>
    Dim OKButtonClicked As Boolean = False

    Private Sub frmSelectLanguage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Starts enabled; the branches below and the block after them decide the final state.
        grpLanguage.Enabled = True

        If UseRegionalSettings Then
            ' Select the current Regional Settings

            Dim TmpLanguageSetting As String
            ' Uses the parent culture's English name, so es-MX and es-ES both give "Spanish" and
            ' select radSpanish. Chinese parents are named with their script, as in "Chinese
            ' (Simplified) Legacy". A name not in this list leaves every button as it was.
            TmpLanguageSetting = curCulture.Parent.EnglishName
            ' Each Checked = True that changes a button raises the shared CheckedChanged handler,
            ' so loading the form can already set LanguageSetting and call SetRegionalData before
            ' SetUp runs at the end.
            If TmpLanguageSetting = "English" Then
                radEnglish.Checked = True
            ElseIf TmpLanguageSetting = "Spanish" Then
                radSpanish.Checked = True
            ElseIf TmpLanguageSetting = "French" Then
                radFrench.Checked = True
            ElseIf TmpLanguageSetting = "Italian" Then
                radItalian.Checked = True
            ElseIf TmpLanguageSetting = "Korean" Then
                radKorean.Checked = True
            ElseIf TmpLanguageSetting = "Portuguese" Then
                radPortuguese.Checked = True
            ElseIf TmpLanguageSetting Like "Chinese*" Then
                radChinese.Checked = True
            ElseIf TmpLanguageSetting = "Arabic" Then
                radArabic.Checked = True
            ElseIf TmpLanguageSetting = "Turkish" Then
                radTurkish.Checked = True
            End If

            grpLanguage.Enabled = False
        Else
            ' Select the current language setting

            Dim TmpLanguageSetting As String
            TmpLanguageSetting = LanguageSetting
            ' Matches only the exact codes this form writes, so a stored code such as "es-MX"
            ' checks no button; in the regional branch, by contrast, any Spanish culture maps to
            ' radSpanish.
            If TmpLanguageSetting = "en-US" Then
                radEnglish.Checked = True
            ElseIf TmpLanguageSetting = "es-ES" Then
                radSpanish.Checked = True
            ElseIf TmpLanguageSetting = "fr-FR" Then
                radFrench.Checked = True
            ElseIf TmpLanguageSetting = "it-IT" Then
                radItalian.Checked = True
            ElseIf TmpLanguageSetting = "ko-KR" Then
                radKorean.Checked = True
            ElseIf TmpLanguageSetting = "pt-BR" Then
                radPortuguese.Checked = True
            ElseIf TmpLanguageSetting = "ar-SA" Then
                radArabic.Checked = True
            ElseIf TmpLanguageSetting = "zh-CN" Then
                radChinese.Checked = True
            ElseIf TmpLanguageSetting = "tr-TR" Then
                radTurkish.Checked = True
            End If

        End If

        ' Brings the checkbox in line with the stored flag; assigning Checked raises
        ' chkUseRegionalSettings_CheckedChanged only if this value differs from the current one,
        ' and that would rerun the culture mapping.
        If UseRegionalSettings = True Then
            chkUseRegionalSettings.Checked = True
            grpLanguage.Enabled = False
        Else
            chkUseRegionalSettings.Checked = False
            grpLanguage.Enabled = True
        End If

        SetUp()

    End Sub

    Private Sub chkUseRegionalSettings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseRegionalSettings.CheckedChanged
        ' Turning the option on restores the culture saved in orgCulture, so a language picked by
        ' hand earlier is dropped.
        If chkUseRegionalSettings.Checked = True Then
            UseRegionalSettings = True

            ' Make the current Regional Settings the current selection
            curCulture = orgCulture
            ' Also resets the thread's UI culture, so anything on this thread that reads
            ' CurrentUICulture follows the original culture again.
            System.Threading.Thread.CurrentThread.CurrentUICulture = orgCulture

            Dim TmpLanguageSetting As String
            TmpLanguageSetting = curCulture.Parent.EnglishName
            ' If the button is already checked, no CheckedChanged fires, so the assignments in
            ' this chain are what set LanguageSetting; when the event does fire, the shared
            ' handler sets the same code first. Example: a culture of pt-PT has parent
            ' "Portuguese", so radPortuguese is checked and the code becomes "pt-BR".
            If TmpLanguageSetting = "English" Then
                radEnglish.Checked = True
                LanguageSetting = "en-US"
            ElseIf TmpLanguageSetting = "Spanish" Then
                radSpanish.Checked = True
                LanguageSetting = "es-ES"
            ElseIf TmpLanguageSetting = "French" Then
                radFrench.Checked = True
                LanguageSetting = "fr-FR"
            ElseIf TmpLanguageSetting = "Italian" Then
                radItalian.Checked = True
                LanguageSetting = "it-IT"
            ElseIf TmpLanguageSetting = "Korean" Then
                radKorean.Checked = True
                LanguageSetting = "ko-KR"
            ElseIf TmpLanguageSetting = "Portuguese" Then
                radPortuguese.Checked = True
                LanguageSetting = "pt-BR"
            ElseIf TmpLanguageSetting Like "Chinese*" Then
                radChinese.Checked = True
                LanguageSetting = "zh-CN"
            ElseIf TmpLanguageSetting = "Arabic" Then
                radArabic.Checked = True
                LanguageSetting = "ar-SA"
            ElseIf TmpLanguageSetting = "Turkish" Then
                radTurkish.Checked = True
                LanguageSetting = "tr-TR"
            End If

            grpLanguage.Enabled = False
        Else
            UseRegionalSettings = False
            grpLanguage.Enabled = True

            ' Make the current culture the current selection
            Dim TmpLanguageSetting As String
            ' Turning the option off keeps curCulture as it is and maps its parent the same way,
            ' so the radio group starts on the language currently in use.
            TmpLanguageSetting = curCulture.Parent.EnglishName
            If TmpLanguageSetting = "English" Then
                radEnglish.Checked = True
                LanguageSetting = "en-US"
            ElseIf TmpLanguageSetting = "Spanish" Then
                radSpanish.Checked = True
                LanguageSetting = "es-ES"
            ElseIf TmpLanguageSetting = "French" Then
                radFrench.Checked = True
                LanguageSetting = "fr-FR"
            ElseIf TmpLanguageSetting = "Italian" Then
                radItalian.Checked = True
                LanguageSetting = "it-IT"
            ElseIf TmpLanguageSetting = "Korean" Then
                radKorean.Checked = True
                LanguageSetting = "ko-KR"
            ElseIf TmpLanguageSetting = "Portuguese" Then
                radPortuguese.Checked = True
                LanguageSetting = "pt-BR"
            ElseIf TmpLanguageSetting Like "Chinese*" Then
                radChinese.Checked = True
                LanguageSetting = "zh-CN"
            ElseIf TmpLanguageSetting = "Arabic" Then
                radArabic.Checked = True
                LanguageSetting = "ar-SA"
            ElseIf TmpLanguageSetting = "Turkish" Then
                radTurkish.Checked = True
                LanguageSetting = "tr-TR"
            End If

        End If

        SetUp()

    End Sub

    ''' <summary>
    ''' Reloads every caption by key; callers run it after any language change so the form's own
    ''' text follows the new selection.
    ''' </summary>
    Private Sub SetUp()
        Me.Text = RM.GetString("slTitle")
        chkUseRegionalSettings.Text = RM.GetString("slCheckbox")
        grpLanguage.Text = RM.GetString("slLanguage")
        radEnglish.Text = RM.GetString("slEnglish")
        radSpanish.Text = RM.GetString("slSpanish")
        radFrench.Text = RM.GetString("slFrench")
        radItalian.Text = RM.GetString("slItalian")
        radKorean.Text = RM.GetString("slKorean")
        radPortuguese.Text = RM.GetString("slPortuguese")
        radChinese.Text = RM.GetString("slChinese")
        radArabic.Text = RM.GetString("slArabic")
        radTurkish.Text = RM.GetString("slTurkish")
    End Sub

    ''' <summary>
    ''' The handler can run more than once per click, and it reads the checked button rather than
    ''' the sender.
    ''' </summary>
    Private Sub radEnglish_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radEnglish.CheckedChanged, radSpanish.CheckedChanged, radItalian.CheckedChanged, radFrench.CheckedChanged, radPortuguese.CheckedChanged, radTurkish.CheckedChanged, radKorean.CheckedChanged, radChinese.CheckedChanged, radArabic.CheckedChanged

        RetrieveLanguage()

        ' The code chosen above, for example "it-IT" for radItalian, goes to SetRegionalData
        ' before SetUp, so the captions are read after that call has run.
        SetRegionalData(LanguageSetting)
        SetUp()

    End Sub

    ''' <summary>
    ''' Tests the buttons in a fixed order, and the first checked one wins; if none is checked,
    ''' LanguageSetting keeps its previous value.
    ''' </summary>
    Private Sub RetrieveLanguage()
        If radEnglish.Checked = True Then
            LanguageSetting = "en-US"
        ElseIf radSpanish.Checked = True Then
            LanguageSetting = "es-ES"
        ElseIf radFrench.Checked = True Then
            LanguageSetting = "fr-FR"
        ElseIf radItalian.Checked = True Then
            LanguageSetting = "it-IT"
        ElseIf radKorean.Checked = True Then
            LanguageSetting = "ko-KR"
        ElseIf radPortuguese.Checked = True Then
            LanguageSetting = "pt-BR"
        ElseIf radChinese.Checked = True Then
            LanguageSetting = "zh-CN"
        ElseIf radArabic.Checked = True Then
            LanguageSetting = "ar-SA"
        ElseIf radTurkish.Checked = True Then
            LanguageSetting = "tr-TR"
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If OKButtonClicked Then
            Exit Sub
        End If
        OKButtonClicked = True
        ' SetUpSheep runs here before Close; Close then raises Closed, whose handler calls
        ' SetUpSheep as well.
        frmMain.SetUpSheep()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close, including the window's own close button, so the main form's SetUpSheep
    ''' is called even when OK is not used.
    ''' </summary>
    Private Sub frmSelectLanguageForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        frmMain.SetUpSheep()
    End Sub

    ''' <summary>
    ''' Also subscribed to radKorean's CheckedChanged next to the shared handler; its body is empty,
    ''' so a Korean selection goes through the same path as the other languages.
    ''' </summary>
    Private Sub radKorean_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radKorean.CheckedChanged

    End Sub
End Class
