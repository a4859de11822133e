Partial Public Class frmRegistrationForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents panWelcome As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents btnRegisterLater As System.Windows.Forms.Button
    Friend WithEvents btnExitProgram As System.Windows.Forms.Button
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents panRegister As System.Windows.Forms.Panel
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtRegNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents btnCopyData As System.Windows.Forms.Button
    Friend WithEvents btnComplete As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtFAX As System.Windows.Forms.TextBox
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtOrganization As System.Windows.Forms.TextBox
    Friend WithEvents txtZip As System.Windows.Forms.TextBox
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblEMail As System.Windows.Forms.Label
    Friend WithEvents lblFAX As System.Windows.Forms.Label
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents lblOrganization As System.Windows.Forms.Label
    Friend WithEvents lblZip As System.Windows.Forms.Label
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents lblRegNumber As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRegistrationForm))
        Me.panWelcome = New System.Windows.Forms.Panel
        Me.lblVersion = New System.Windows.Forms.Label
        Me.btnExitProgram = New System.Windows.Forms.Button
        Me.btnRegisterLater = New System.Windows.Forms.Button
        Me.btnRegister = New System.Windows.Forms.Button
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.panRegister = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnComplete = New System.Windows.Forms.Button
        Me.btnCopyData = New System.Windows.Forms.Button
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.txtRegNumber = New System.Windows.Forms.TextBox
        Me.txtSerialNumber = New System.Windows.Forms.TextBox
        Me.lblRegNumber = New System.Windows.Forms.Label
        Me.lblSerialNumber = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.txtFAX = New System.Windows.Forms.TextBox
        Me.txtPhone = New System.Windows.Forms.TextBox
        Me.txtOrganization = New System.Windows.Forms.TextBox
        Me.txtZip = New System.Windows.Forms.TextBox
        Me.txtState = New System.Windows.Forms.TextBox
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblEMail = New System.Windows.Forms.Label
        Me.lblFAX = New System.Windows.Forms.Label
        Me.lblPhone = New System.Windows.Forms.Label
        Me.lblOrganization = New System.Windows.Forms.Label
        Me.lblZip = New System.Windows.Forms.Label
        Me.lblState = New System.Windows.Forms.Label
        Me.lblCity = New System.Windows.Forms.Label
        Me.lblAddress = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.panWelcome.SuspendLayout()
        Me.panRegister.SuspendLayout()
        Me.SuspendLayout()
        '
        'panWelcome
        '
        Me.panWelcome.Controls.Add(Me.lblVersion)
        Me.panWelcome.Controls.Add(Me.btnExitProgram)
        Me.panWelcome.Controls.Add(Me.btnRegisterLater)
        Me.panWelcome.Controls.Add(Me.btnRegister)
        Me.panWelcome.Controls.Add(Me.lblMessage)
        Me.panWelcome.Controls.Add(Me.lblTitle)
        Me.panWelcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panWelcome.Location = New System.Drawing.Point(0, 0)
        Me.panWelcome.Name = "panWelcome"
        Me.panWelcome.Size = New System.Drawing.Size(574, 478)
        Me.panWelcome.TabIndex = 1
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVersion.Location = New System.Drawing.Point(32, 88)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(496, 40)
        Me.lblVersion.TabIndex = 0
        Me.lblVersion.Text = "Version"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnExitProgram
        '
        Me.btnExitProgram.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExitProgram.Location = New System.Drawing.Point(384, 400)
        Me.btnExitProgram.Name = "btnExitProgram"
        Me.btnExitProgram.Size = New System.Drawing.Size(150, 40)
        Me.btnExitProgram.TabIndex = 4
        Me.btnExitProgram.Text = "Exit Program"
        '
        'btnRegisterLater
        '
        Me.btnRegisterLater.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegisterLater.Location = New System.Drawing.Point(200, 400)
        Me.btnRegisterLater.Name = "btnRegisterLater"
        Me.btnRegisterLater.Size = New System.Drawing.Size(150, 40)
        Me.btnRegisterLater.TabIndex = 3
        Me.btnRegisterLater.Text = "Register Later"
        '
        'btnRegister
        '
        Me.btnRegister.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegister.Location = New System.Drawing.Point(24, 400)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(150, 40)
        Me.btnRegister.TabIndex = 2
        Me.btnRegister.Text = "Register Program"
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(11, 176)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(552, 184)
        Me.lblMessage.TabIndex = 1
        Me.lblMessage.Text = "Message"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(32, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(496, 64)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "Small Ruminant Nutrition System"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panRegister
        '
        Me.panRegister.Controls.Add(Me.btnCancel)
        Me.panRegister.Controls.Add(Me.btnComplete)
        Me.panRegister.Controls.Add(Me.btnCopyData)
        Me.panRegister.Controls.Add(Me.txtMessage)
        Me.panRegister.Controls.Add(Me.txtRegNumber)
        Me.panRegister.Controls.Add(Me.txtSerialNumber)
        Me.panRegister.Controls.Add(Me.lblRegNumber)
        Me.panRegister.Controls.Add(Me.lblSerialNumber)
        Me.panRegister.Controls.Add(Me.txtEmail)
        Me.panRegister.Controls.Add(Me.txtFAX)
        Me.panRegister.Controls.Add(Me.txtPhone)
        Me.panRegister.Controls.Add(Me.txtOrganization)
        Me.panRegister.Controls.Add(Me.txtZip)
        Me.panRegister.Controls.Add(Me.txtState)
        Me.panRegister.Controls.Add(Me.txtCity)
        Me.panRegister.Controls.Add(Me.txtAddress)
        Me.panRegister.Controls.Add(Me.txtName)
        Me.panRegister.Controls.Add(Me.lblEMail)
        Me.panRegister.Controls.Add(Me.lblFAX)
        Me.panRegister.Controls.Add(Me.lblPhone)
        Me.panRegister.Controls.Add(Me.lblOrganization)
        Me.panRegister.Controls.Add(Me.lblZip)
        Me.panRegister.Controls.Add(Me.lblState)
        Me.panRegister.Controls.Add(Me.lblCity)
        Me.panRegister.Controls.Add(Me.lblAddress)
        Me.panRegister.Controls.Add(Me.lblName)
        Me.panRegister.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panRegister.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panRegister.Location = New System.Drawing.Point(0, 0)
        Me.panRegister.Name = "panRegister"
        Me.panRegister.Size = New System.Drawing.Size(574, 478)
        Me.panRegister.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(387, 432)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(170, 35)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        '
        'btnComplete
        '
        Me.btnComplete.Location = New System.Drawing.Point(203, 432)
        Me.btnComplete.Name = "btnComplete"
        Me.btnComplete.Size = New System.Drawing.Size(170, 35)
        Me.btnComplete.TabIndex = 12
        Me.btnComplete.Text = "Complete Registration"
        '
        'btnCopyData
        '
        Me.btnCopyData.Location = New System.Drawing.Point(17, 432)
        Me.btnCopyData.Name = "btnCopyData"
        Me.btnCopyData.Size = New System.Drawing.Size(170, 35)
        Me.btnCopyData.TabIndex = 11
        Me.btnCopyData.Text = "Copy Data to Clipboard"
        '
        'txtMessage
        '
        Me.txtMessage.Location = New System.Drawing.Point(33, 264)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessage.Size = New System.Drawing.Size(504, 144)
        Me.txtMessage.TabIndex = 24
        Me.txtMessage.Text = ""
        '
        'txtRegNumber
        '
        Me.txtRegNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtRegNumber.Location = New System.Drawing.Point(257, 224)
        Me.txtRegNumber.Name = "txtRegNumber"
        Me.txtRegNumber.Size = New System.Drawing.Size(256, 22)
        Me.txtRegNumber.TabIndex = 10
        Me.txtRegNumber.Text = ""
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtSerialNumber.Location = New System.Drawing.Point(257, 184)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.ReadOnly = True
        Me.txtSerialNumber.Size = New System.Drawing.Size(256, 22)
        Me.txtSerialNumber.TabIndex = 9
        Me.txtSerialNumber.Text = ""
        '
        'lblRegNumber
        '
        Me.lblRegNumber.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegNumber.Location = New System.Drawing.Point(62, 224)
        Me.lblRegNumber.Name = "lblRegNumber"
        Me.lblRegNumber.Size = New System.Drawing.Size(176, 20)
        Me.lblRegNumber.TabIndex = 23
        Me.lblRegNumber.Text = "Registration Number"
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialNumber.Location = New System.Drawing.Point(62, 184)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Size = New System.Drawing.Size(176, 20)
        Me.lblSerialNumber.TabIndex = 22
        Me.lblSerialNumber.Text = "Serial Number"
        '
        'txtEmail
        '
        Me.txtEmail.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.Location = New System.Drawing.Point(395, 100)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(170, 22)
        Me.txtEmail.TabIndex = 8
        Me.txtEmail.Text = ""
        '
        'txtFAX
        '
        Me.txtFAX.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFAX.Location = New System.Drawing.Point(395, 70)
        Me.txtFAX.Name = "txtFAX"
        Me.txtFAX.Size = New System.Drawing.Size(170, 22)
        Me.txtFAX.TabIndex = 7
        Me.txtFAX.Text = ""
        '
        'txtPhone
        '
        Me.txtPhone.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhone.Location = New System.Drawing.Point(395, 40)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(170, 22)
        Me.txtPhone.TabIndex = 6
        Me.txtPhone.Text = ""
        '
        'txtOrganization
        '
        Me.txtOrganization.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOrganization.Location = New System.Drawing.Point(395, 10)
        Me.txtOrganization.Name = "txtOrganization"
        Me.txtOrganization.Size = New System.Drawing.Size(170, 22)
        Me.txtOrganization.TabIndex = 5
        Me.txtOrganization.Text = ""
        '
        'txtZip
        '
        Me.txtZip.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZip.Location = New System.Drawing.Point(104, 128)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(160, 22)
        Me.txtZip.TabIndex = 4
        Me.txtZip.Text = ""
        '
        'txtState
        '
        Me.txtState.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtState.Location = New System.Drawing.Point(104, 96)
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(160, 22)
        Me.txtState.TabIndex = 3
        Me.txtState.Text = ""
        '
        'txtCity
        '
        Me.txtCity.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCity.Location = New System.Drawing.Point(104, 72)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(160, 22)
        Me.txtCity.TabIndex = 2
        Me.txtCity.Text = ""
        '
        'txtAddress
        '
        Me.txtAddress.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddress.Location = New System.Drawing.Point(104, 40)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(160, 22)
        Me.txtAddress.TabIndex = 1
        Me.txtAddress.Text = ""
        '
        'txtName
        '
        Me.txtName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(104, 8)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(160, 22)
        Me.txtName.TabIndex = 0
        Me.txtName.Text = ""
        '
        'lblEMail
        '
        Me.lblEMail.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEMail.Location = New System.Drawing.Point(288, 100)
        Me.lblEMail.Name = "lblEMail"
        Me.lblEMail.Size = New System.Drawing.Size(96, 44)
        Me.lblEMail.TabIndex = 21
        Me.lblEMail.Text = "E-Mail"
        '
        'lblFAX
        '
        Me.lblFAX.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFAX.Location = New System.Drawing.Point(288, 70)
        Me.lblFAX.Name = "lblFAX"
        Me.lblFAX.Size = New System.Drawing.Size(96, 20)
        Me.lblFAX.TabIndex = 20
        Me.lblFAX.Text = "FAX"
        '
        'lblPhone
        '
        Me.lblPhone.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhone.Location = New System.Drawing.Point(288, 40)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(96, 20)
        Me.lblPhone.TabIndex = 19
        Me.lblPhone.Text = "Phone"
        '
        'lblOrganization
        '
        Me.lblOrganization.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrganization.Location = New System.Drawing.Point(288, 10)
        Me.lblOrganization.Name = "lblOrganization"
        Me.lblOrganization.Size = New System.Drawing.Size(96, 20)
        Me.lblOrganization.TabIndex = 18
        Me.lblOrganization.Text = "Organization"
        '
        'lblZip
        '
        Me.lblZip.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZip.Location = New System.Drawing.Point(15, 130)
        Me.lblZip.Name = "lblZip"
        Me.lblZip.Size = New System.Drawing.Size(81, 38)
        Me.lblZip.TabIndex = 17
        Me.lblZip.Text = "Zip Code"
        '
        'lblState
        '
        Me.lblState.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblState.Location = New System.Drawing.Point(15, 100)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(81, 20)
        Me.lblState.TabIndex = 16
        Me.lblState.Text = "State"
        '
        'lblCity
        '
        Me.lblCity.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCity.Location = New System.Drawing.Point(15, 70)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(81, 20)
        Me.lblCity.TabIndex = 0
        Me.lblCity.Text = "City"
        '
        'lblAddress
        '
        Me.lblAddress.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddress.Location = New System.Drawing.Point(15, 40)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(81, 20)
        Me.lblAddress.TabIndex = 15
        Me.lblAddress.Text = "Address"
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(15, 10)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(81, 20)
        Me.lblName.TabIndex = 25
        Me.lblName.Text = "Name"
        '
        'frmRegistrationForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(574, 478)
        Me.Controls.Add(Me.panRegister)
        Me.Controls.Add(Me.panWelcome)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistrationForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SRNS Registration"
        Me.TransparencyKey = System.Drawing.Color.Red
        Me.panWelcome.ResumeLayout(False)
        Me.panRegister.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
