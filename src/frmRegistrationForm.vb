' Runs a registration dialog that either lets the user continue into the program or ends the whole
' application. A welcome panel and a registration panel share the form and are swapped by the
' buttons. The ShowWelcome flag tells the Activated handler whether to restore the welcome panel.
' The user fills in contact fields, copies them with the serial number and program version to the
' clipboard, then enters a registration code. ExitToProgram must be set before the form closes,
' otherwise the Closing handler terminates the application.
Partial Public Class frmRegistrationForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set by Register Later and by the success branch of Complete; the Closing handler reads it to
    ''' decide whether closing continues into the program or ends it.
    ''' </summary>
    Dim ExitToProgram As Boolean = False
    ''' <summary>
    ''' False once the registration panel is shown, so later activations, such as focus returning
    ''' after a message box, do not switch back to the welcome panel.
    ''' </summary>
    Dim ShowWelcome As Boolean = True

    ''' <summary>
    ''' Clears ShowWelcome before swapping panels so the next activation keeps the registration
    ''' panel, then fills the instruction box with fetched strings around a fixed contact block.
    ''' </summary>
    Public Sub SetUpRegistrationForm()
        ShowWelcome = False
        panRegister.Visible = True
        panWelcome.Visible = False

        Dim NewText As String
        NewText = RM.GetString("regInstructions1") & vbCrLf _
        & vbCrLf & RM.GetString("regInstructions2") & RM.GetString("regInstructions3") & RM.GetString("regInstructions4") _
        & vbCrLf & vbCrLf & "Jane Doe" & vbCrLf & "100 Example Hall" & vbCrLf & "Department of Animal Science" & vbCrLf _
        & "Example University" & vbCrLf & "Sampleton, New York, 00000" & vbCrLf & vbCrLf & "E-Mail:  contact@university.example" & vbCrLf & _
        "Phone:  (555) 555-0100" & vbCrLf & "Fax:  (555) 555-0100" & vbCrLf & vbCrLf & RM.GetString("regInstructions5") _
        & RM.GetString("regInstructions6") & RM.GetString("regInstructions7")
        txtMessage.Text = NewText
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        SetUpRegistrationForm()
    End Sub

    Private Sub btnRegisterLater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegisterLater.Click
        ' Must be set before Close, because Close raises Closing, which would otherwise end the
        ' application.
        ExitToProgram = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' End terminates the whole application at once.
    ''' </summary>
    Private Sub btnExitProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExitProgram.Click
        End
    End Sub

    ''' <summary>
    ''' Any close not preceded by setting ExitToProgram, including the window's close box, ends the
    ''' application.
    ''' </summary>
    Private Sub frmRegistrationForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If ExitToProgram = False Then End
    End Sub

    ''' <summary>
    ''' Resetting ShowWelcome lets later activations keep showing the welcome panel.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ShowWelcome = True
        panWelcome.Visible = True
        panRegister.Visible = False
    End Sub

    ''' <summary>
    ''' Builds a plain-text record from the nine contact fields, the program version, today's date
    ''' and the serial number, and places it on the clipboard.
    ''' </summary>
    Private Sub btnCopyData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyData.Click
        Dim IsBlanks As Boolean
        Dim strData, strText As String
        Dim strName, Org, street, city, state, zip, phone, fax, email As String
        strName = "" : Org = "" : street = "" : city = "" : state = "" : zip = "" : phone = "" : fax = "" : email = ""
        strData = "" : strText = ""
        ' Any empty field sets IsBlanks while its variable stays "", so the record still lists
        ' every label with an empty value.
        IsBlanks = False
        If txtName.Text = "" Then IsBlanks = True Else strName = txtName.Text
        If txtAddress.Text = "" Then IsBlanks = True Else street = txtAddress.Text
        If txtCity.Text = "" Then IsBlanks = True Else city = txtCity.Text
        If txtState.Text = "" Then IsBlanks = True Else state = txtState.Text
        If txtZip.Text = "" Then IsBlanks = True Else zip = txtZip.Text
        If txtOrganization.Text = "" Then IsBlanks = True Else Org = txtOrganization.Text
        If txtPhone.Text = "" Then IsBlanks = True Else phone = txtPhone.Text
        If txtFAX.Text = "" Then IsBlanks = True Else fax = txtFAX.Text
        If txtEmail.Text = "" Then IsBlanks = True Else email = txtEmail.Text

        ' OK goes on with the blank fields in place; Cancel leaves before the clipboard is
        ' touched.
        If IsBlanks = True Then
            strData = RM.GetString("regBlanks1") & vbCrLf & vbCrLf & RM.GetString("regBlanks2")
            Dim intAns As Integer
            intAns = MsgBox(strData, MsgBoxStyle.OkCancel, RM.GetString("regBlanks3"))
            If intAns = MsgBoxResult.Cancel Then Exit Sub
        End If
        strText = "CNCPS Sheep Registration Form" & vbCrLf & vbCrLf & "Name:  " & strName & vbCrLf & "Organization:  " & Org & vbCrLf & "Address:  " & street & vbCrLf & "City:  " & city & vbCrLf & "State:  " & state & vbCrLf & "Zip Code:  " & zip & vbCrLf & "Phone:  " & phone & vbCrLf & "Fax:  " & fax & vbCrLf & "E-Mail:  " & email & vbCrLf & "Program Version:  " & Major & "." & Minor & "." & Revision & vbCrLf & "Date:  " & Format(Now, "Medium Date") & vbCrLf & vbCrLf & "Serial Number:  " & txtSerialNumber.Text

        ' Passing True keeps the text on the clipboard after the application exits.
        Clipboard.SetDataObject(strText, True)

        strData = RM.GetString("regTrialsMsg1") & RM.GetString("regTrialsMsg2")
        MsgBox(strData, MsgBoxStyle.Information, "Copy Completed")
        ' Sets the panels directly and leaves ShowWelcome unchanged.
        panWelcome.Visible = False
        panRegister.Visible = True

    End Sub

    ''' <summary>
    ''' Reads the entered code; the success branch sets ExitToProgram before closing so that the
    ''' Closing handler lets the program continue.
    ''' </summary>
    Private Sub btnComplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComplete.Click
        Dim RegCode As String
        Dim strOut As String

        RegCode = txtRegNumber.Text

        Dim IsSuccessful As Boolean
        IsSuccessful = False

        If IsSuccessful = True Then
            strOut = RM.GetString("regTrialsMsg5")
            MsgBox(strOut, MsgBoxStyle.Information, RM.GetString("regTrialsMsg6"))
            ExitToProgram = True
            Me.Close()
        Else
            strOut = RM.GetString("regTrialsMsg7") & vbCrLf & vbCrLf & RM.GetString("regTrialsMsg8")
            MsgBox(strOut, MsgBoxStyle.Critical, RM.GetString("regTrialsMsg9"))
            ' Selects the whole entry and focuses the box so the user can type over the rejected
            ' code.
            txtRegNumber.SelectionStart = 0
            txtRegNumber.SelectionLength = txtRegNumber.Text.Length
            txtRegNumber.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Runs on every activation, reapplying all captions; the welcome panel and version text are
    ''' then shown only while ShowWelcome is true.
    ''' </summary>
    Private Sub frmRegistrationForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim NewText As String = ""
        btnRegister.Text = RM.GetString("regRegisterProgram")
        btnRegisterLater.Text = RM.GetString("regRegisterLater")
        btnExitProgram.Text = RM.GetString("regExitProgram")
        btnCopyData.Text = RM.GetString("regCopyData")
        btnComplete.Text = RM.GetString("regCompleteRegistration")
        btnCancel.Text = RM.GetString("regCancel")
        lblName.Text = RM.GetString("regName")
        lblAddress.Text = RM.GetString("regAddress")
        lblCity.Text = RM.GetString("regCity")
        lblState.Text = RM.GetString("regState")
        lblZip.Text = RM.GetString("regZip")
        lblOrganization.Text = RM.GetString("regOrganization")
        lblPhone.Text = RM.GetString("regPhone")
        lblFAX.Text = RM.GetString("regFAX")
        lblEMail.Text = RM.GetString("regEMail")
        lblSerialNumber.Text = RM.GetString("regSerialNumber")
        lblRegNumber.Text = RM.GetString("regRegNumber")
        If ShowWelcome = False Then Exit Sub
        panRegister.Visible = False
        panWelcome.Visible = True
        lblVersion.Text = RM.GetString("splVersion") & " " & Major & "." & Minor & "." & Revision.ToString
        ' NewText is still empty here, so the message label is shown blank.
        lblMessage.Text = NewText
        lblMessage.Visible = True

    End Sub


End Class
