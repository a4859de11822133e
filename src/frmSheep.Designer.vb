<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSheep
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tbcInputs As System.Windows.Forms.TabControl
    Friend WithEvents tbpInputs As System.Windows.Forms.TabPage
    Friend WithEvents tbpFeeds As System.Windows.Forms.TabPage
    Friend WithEvents tbpRation As System.Windows.Forms.TabPage
    Friend WithEvents tbpResults As System.Windows.Forms.TabPage
    Friend WithEvents lblAnimalType As System.Windows.Forms.Label
    Friend WithEvents cboAnimalType As System.Windows.Forms.ComboBox
    Friend WithEvents lblAge As System.Windows.Forms.Label
    Friend WithEvents txtAge As System.Windows.Forms.TextBox
    Friend WithEvents lblSBW As System.Windows.Forms.Label
    Friend WithEvents txtSBW As System.Windows.Forms.TextBox
    Friend WithEvents lblBCS As System.Windows.Forms.Label
    Friend WithEvents txtBCS As System.Windows.Forms.TextBox
    Friend WithEvents lblSRWat25 As System.Windows.Forms.Label
    Friend WithEvents txtSRWat25 As System.Windows.Forms.TextBox
    Friend WithEvents lblF As System.Windows.Forms.Label
    Friend WithEvents txtF As System.Windows.Forms.TextBox
    Friend WithEvents lblDaysPreg As System.Windows.Forms.Label
    Friend WithEvents txtDaysPreg As System.Windows.Forms.TextBox
    Friend WithEvents lblWc As System.Windows.Forms.Label
    Friend WithEvents txtWc As System.Windows.Forms.TextBox
    Friend WithEvents lblYn As System.Windows.Forms.Label
    Friend WithEvents txtYn As System.Windows.Forms.TextBox
    Friend WithEvents lblPP As System.Windows.Forms.Label
    Friend WithEvents txtPP As System.Windows.Forms.TextBox
    Friend WithEvents lblPQ As System.Windows.Forms.Label
    Friend WithEvents txtPQ As System.Windows.Forms.TextBox
    Friend WithEvents lblWool As System.Windows.Forms.Label
    Friend WithEvents txtWool As System.Windows.Forms.TextBox
    Friend WithEvents lblTc As System.Windows.Forms.Label
    Friend WithEvents txtTc As System.Windows.Forms.TextBox
    Friend WithEvents lblTp As System.Windows.Forms.Label
    Friend WithEvents txtTp As System.Windows.Forms.TextBox
    Friend WithEvents lblWind As System.Windows.Forms.Label
    Friend WithEvents txtWind As System.Windows.Forms.TextBox
    Friend WithEvents lblRainfall As System.Windows.Forms.Label
    Friend WithEvents txtRainfall As System.Windows.Forms.TextBox
    Friend WithEvents lblHDist As System.Windows.Forms.Label
    Friend WithEvents txtHDist As System.Windows.Forms.TextBox
    Friend WithEvents lblVDist As System.Windows.Forms.Label
    Friend WithEvents txtVDist As System.Windows.Forms.TextBox
    Friend WithEvents lblFOM_Mode As System.Windows.Forms.Label
    Friend WithEvents cboFOM_Mode As System.Windows.Forms.ComboBox
    Friend WithEvents chkIndigenous As System.Windows.Forms.CheckBox
    Friend WithEvents lblFeeds As System.Windows.Forms.Label
    Friend WithEvents lstFeeds As System.Windows.Forms.ListBox
    Friend WithEvents btnAddFeeds As System.Windows.Forms.Button
    Friend WithEvents btnRemoveFeed As System.Windows.Forms.Button
    Friend WithEvents grdFeeds As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents colFeedName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQtyFed As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvRation As System.Windows.Forms.DataGridView
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents grdResults As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuConvertUS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConvertEU As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAutoSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoRun As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUseRumDefAdj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRegister As System.Windows.Forms.ToolStripMenuItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuConvertUS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConvertEU = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAutoSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoRun = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUseRumDefAdj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRegister = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbcInputs = New System.Windows.Forms.TabControl()
        Me.tbpInputs = New System.Windows.Forms.TabPage()
        Me.tbpFeeds = New System.Windows.Forms.TabPage()
        Me.tbpRation = New System.Windows.Forms.TabPage()
        Me.tbpResults = New System.Windows.Forms.TabPage()
        Me.lblAnimalType = New System.Windows.Forms.Label()
        Me.cboAnimalType = New System.Windows.Forms.ComboBox()
        Me.lblAge = New System.Windows.Forms.Label()
        Me.txtAge = New System.Windows.Forms.TextBox()
        Me.lblSBW = New System.Windows.Forms.Label()
        Me.txtSBW = New System.Windows.Forms.TextBox()
        Me.lblBCS = New System.Windows.Forms.Label()
        Me.txtBCS = New System.Windows.Forms.TextBox()
        Me.lblSRWat25 = New System.Windows.Forms.Label()
        Me.txtSRWat25 = New System.Windows.Forms.TextBox()
        Me.lblF = New System.Windows.Forms.Label()
        Me.txtF = New System.Windows.Forms.TextBox()
        Me.lblDaysPreg = New System.Windows.Forms.Label()
        Me.txtDaysPreg = New System.Windows.Forms.TextBox()
        Me.lblWc = New System.Windows.Forms.Label()
        Me.txtWc = New System.Windows.Forms.TextBox()
        Me.lblYn = New System.Windows.Forms.Label()
        Me.txtYn = New System.Windows.Forms.TextBox()
        Me.lblPP = New System.Windows.Forms.Label()
        Me.txtPP = New System.Windows.Forms.TextBox()
        Me.lblPQ = New System.Windows.Forms.Label()
        Me.txtPQ = New System.Windows.Forms.TextBox()
        Me.lblWool = New System.Windows.Forms.Label()
        Me.txtWool = New System.Windows.Forms.TextBox()
        Me.lblTc = New System.Windows.Forms.Label()
        Me.txtTc = New System.Windows.Forms.TextBox()
        Me.lblTp = New System.Windows.Forms.Label()
        Me.txtTp = New System.Windows.Forms.TextBox()
        Me.lblWind = New System.Windows.Forms.Label()
        Me.txtWind = New System.Windows.Forms.TextBox()
        Me.lblRainfall = New System.Windows.Forms.Label()
        Me.txtRainfall = New System.Windows.Forms.TextBox()
        Me.lblHDist = New System.Windows.Forms.Label()
        Me.txtHDist = New System.Windows.Forms.TextBox()
        Me.lblVDist = New System.Windows.Forms.Label()
        Me.txtVDist = New System.Windows.Forms.TextBox()
        Me.lblFOM_Mode = New System.Windows.Forms.Label()
        Me.cboFOM_Mode = New System.Windows.Forms.ComboBox()
        Me.chkIndigenous = New System.Windows.Forms.CheckBox()
        Me.lblFeeds = New System.Windows.Forms.Label()
        Me.lstFeeds = New System.Windows.Forms.ListBox()
        Me.btnAddFeeds = New System.Windows.Forms.Button()
        Me.btnRemoveFeed = New System.Windows.Forms.Button()
        Me.grdFeeds = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.colFeedName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQtyFed = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvRation = New System.Windows.Forms.DataGridView()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.grdResults = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.grdFeeds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuMain.SuspendLayout()
        Me.tbcInputs.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuOptions, Me.mnuHelp})
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.TabIndex = 1
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.mnuSeparator1, Me.mnuConvertUS, Me.mnuConvertEU, Me.mnuSeparator2, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        '
        'mnuSeparator1
        '
        Me.mnuSeparator1.Name = "mnuSeparator1"
        '
        'mnuConvertUS
        '
        Me.mnuConvertUS.Name = "mnuConvertUS"
        '
        'mnuConvertEU
        '
        Me.mnuConvertEU.Name = "mnuConvertEU"
        '
        'mnuSeparator2
        '
        Me.mnuSeparator2.Name = "mnuSeparator2"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLanguage, Me.mnuSeparator3, Me.mnuAutoSave, Me.mnuAutoRun, Me.mnuUseRumDefAdj})
        Me.mnuOptions.Name = "mnuOptions"
        '
        'mnuLanguage
        '
        Me.mnuLanguage.Name = "mnuLanguage"
        '
        'mnuSeparator3
        '
        Me.mnuSeparator3.Name = "mnuSeparator3"
        '
        'mnuAutoSave
        '
        Me.mnuAutoSave.Name = "mnuAutoSave"
        Me.mnuAutoSave.CheckOnClick = True
        '
        'mnuAutoRun
        '
        Me.mnuAutoRun.Name = "mnuAutoRun"
        Me.mnuAutoRun.CheckOnClick = True
        '
        'mnuUseRumDefAdj
        '
        Me.mnuUseRumDefAdj.Name = "mnuUseRumDefAdj"
        Me.mnuUseRumDefAdj.CheckOnClick = True
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRegister})
        Me.mnuHelp.Name = "mnuHelp"
        '
        'mnuRegister
        '
        Me.mnuRegister.Name = "mnuRegister"
        '
        'tbcInputs
        '
        Me.tbcInputs.Controls.Add(Me.tbpInputs)
        Me.tbcInputs.Controls.Add(Me.tbpFeeds)
        Me.tbcInputs.Controls.Add(Me.tbpRation)
        Me.tbcInputs.Controls.Add(Me.tbpResults)
        Me.tbcInputs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcInputs.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbcInputs.Name = "tbcInputs"
        Me.tbcInputs.SelectedIndex = 0
        Me.tbcInputs.TabIndex = 0
        '
        'tbpInputs
        '
        Me.tbpInputs.Location = New System.Drawing.Point(4, 25)
        Me.tbpInputs.Size = New System.Drawing.Size(784, 537)
        Me.tbpInputs.Controls.Add(Me.lblAnimalType)
        Me.tbpInputs.Controls.Add(Me.cboAnimalType)
        Me.tbpInputs.Controls.Add(Me.lblAge)
        Me.tbpInputs.Controls.Add(Me.txtAge)
        Me.tbpInputs.Controls.Add(Me.lblSBW)
        Me.tbpInputs.Controls.Add(Me.txtSBW)
        Me.tbpInputs.Controls.Add(Me.lblBCS)
        Me.tbpInputs.Controls.Add(Me.txtBCS)
        Me.tbpInputs.Controls.Add(Me.lblSRWat25)
        Me.tbpInputs.Controls.Add(Me.txtSRWat25)
        Me.tbpInputs.Controls.Add(Me.lblF)
        Me.tbpInputs.Controls.Add(Me.txtF)
        Me.tbpInputs.Controls.Add(Me.lblDaysPreg)
        Me.tbpInputs.Controls.Add(Me.txtDaysPreg)
        Me.tbpInputs.Controls.Add(Me.lblWc)
        Me.tbpInputs.Controls.Add(Me.txtWc)
        Me.tbpInputs.Controls.Add(Me.lblYn)
        Me.tbpInputs.Controls.Add(Me.txtYn)
        Me.tbpInputs.Controls.Add(Me.lblPP)
        Me.tbpInputs.Controls.Add(Me.txtPP)
        Me.tbpInputs.Controls.Add(Me.lblPQ)
        Me.tbpInputs.Controls.Add(Me.txtPQ)
        Me.tbpInputs.Controls.Add(Me.lblWool)
        Me.tbpInputs.Controls.Add(Me.txtWool)
        Me.tbpInputs.Controls.Add(Me.lblTc)
        Me.tbpInputs.Controls.Add(Me.txtTc)
        Me.tbpInputs.Controls.Add(Me.lblTp)
        Me.tbpInputs.Controls.Add(Me.txtTp)
        Me.tbpInputs.Controls.Add(Me.lblWind)
        Me.tbpInputs.Controls.Add(Me.txtWind)
        Me.tbpInputs.Controls.Add(Me.lblRainfall)
        Me.tbpInputs.Controls.Add(Me.txtRainfall)
        Me.tbpInputs.Controls.Add(Me.lblHDist)
        Me.tbpInputs.Controls.Add(Me.txtHDist)
        Me.tbpInputs.Controls.Add(Me.lblVDist)
        Me.tbpInputs.Controls.Add(Me.txtVDist)
        Me.tbpInputs.Controls.Add(Me.lblFOM_Mode)
        Me.tbpInputs.Controls.Add(Me.cboFOM_Mode)
        Me.tbpInputs.Controls.Add(Me.chkIndigenous)
        Me.tbpInputs.Name = "tbpInputs"
        Me.tbpInputs.TabIndex = 0
        '
        'tbpFeeds
        '
        Me.tbpFeeds.Location = New System.Drawing.Point(4, 25)
        Me.tbpFeeds.Size = New System.Drawing.Size(784, 537)
        Me.tbpFeeds.Controls.Add(Me.lblFeeds)
        Me.tbpFeeds.Controls.Add(Me.lstFeeds)
        Me.tbpFeeds.Controls.Add(Me.btnAddFeeds)
        Me.tbpFeeds.Controls.Add(Me.btnRemoveFeed)
        Me.tbpFeeds.Controls.Add(Me.grdFeeds)
        Me.tbpFeeds.Name = "tbpFeeds"
        Me.tbpFeeds.TabIndex = 1
        '
        'tbpRation
        '
        Me.tbpRation.Location = New System.Drawing.Point(4, 25)
        Me.tbpRation.Size = New System.Drawing.Size(784, 537)
        Me.tbpRation.Controls.Add(Me.dgvRation)
        Me.tbpRation.Name = "tbpRation"
        Me.tbpRation.TabIndex = 2
        '
        'tbpResults
        '
        Me.tbpResults.Location = New System.Drawing.Point(4, 25)
        Me.tbpResults.Size = New System.Drawing.Size(784, 537)
        Me.tbpResults.Controls.Add(Me.btnRun)
        Me.tbpResults.Controls.Add(Me.grdResults)
        Me.tbpResults.Name = "tbpResults"
        Me.tbpResults.TabIndex = 3
        '
        'lblAnimalType
        '
        Me.lblAnimalType.Location = New System.Drawing.Point(16, 19)
        Me.lblAnimalType.Name = "lblAnimalType"
        Me.lblAnimalType.Size = New System.Drawing.Size(240, 20)
        Me.lblAnimalType.TabIndex = 0
        '
        'cboAnimalType
        '
        Me.cboAnimalType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnimalType.Location = New System.Drawing.Point(260, 16)
        Me.cboAnimalType.Name = "cboAnimalType"
        Me.cboAnimalType.Size = New System.Drawing.Size(120, 22)
        Me.cboAnimalType.TabIndex = 1
        '
        'lblAge
        '
        Me.lblAge.Location = New System.Drawing.Point(16, 55)
        Me.lblAge.Name = "lblAge"
        Me.lblAge.Size = New System.Drawing.Size(240, 20)
        Me.lblAge.TabIndex = 2
        '
        'txtAge
        '
        Me.txtAge.Location = New System.Drawing.Point(260, 52)
        Me.txtAge.Name = "txtAge"
        Me.txtAge.Size = New System.Drawing.Size(120, 22)
        Me.txtAge.TabIndex = 3
        Me.txtAge.Tag = "Age"
        Me.txtAge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSBW
        '
        Me.lblSBW.Location = New System.Drawing.Point(16, 91)
        Me.lblSBW.Name = "lblSBW"
        Me.lblSBW.Size = New System.Drawing.Size(240, 20)
        Me.lblSBW.TabIndex = 4
        '
        'txtSBW
        '
        Me.txtSBW.Location = New System.Drawing.Point(260, 88)
        Me.txtSBW.Name = "txtSBW"
        Me.txtSBW.Size = New System.Drawing.Size(120, 22)
        Me.txtSBW.TabIndex = 5
        Me.txtSBW.Tag = "SBW"
        Me.txtSBW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBCS
        '
        Me.lblBCS.Location = New System.Drawing.Point(16, 127)
        Me.lblBCS.Name = "lblBCS"
        Me.lblBCS.Size = New System.Drawing.Size(240, 20)
        Me.lblBCS.TabIndex = 6
        '
        'txtBCS
        '
        Me.txtBCS.Location = New System.Drawing.Point(260, 124)
        Me.txtBCS.Name = "txtBCS"
        Me.txtBCS.Size = New System.Drawing.Size(120, 22)
        Me.txtBCS.TabIndex = 7
        Me.txtBCS.Tag = "BCS"
        Me.txtBCS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSRWat25
        '
        Me.lblSRWat25.Location = New System.Drawing.Point(16, 163)
        Me.lblSRWat25.Name = "lblSRWat25"
        Me.lblSRWat25.Size = New System.Drawing.Size(240, 20)
        Me.lblSRWat25.TabIndex = 8
        '
        'txtSRWat25
        '
        Me.txtSRWat25.Location = New System.Drawing.Point(260, 160)
        Me.txtSRWat25.Name = "txtSRWat25"
        Me.txtSRWat25.Size = New System.Drawing.Size(120, 22)
        Me.txtSRWat25.TabIndex = 9
        Me.txtSRWat25.Tag = "SRWat25"
        Me.txtSRWat25.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblF
        '
        Me.lblF.Location = New System.Drawing.Point(16, 199)
        Me.lblF.Name = "lblF"
        Me.lblF.Size = New System.Drawing.Size(240, 20)
        Me.lblF.TabIndex = 10
        '
        'txtF
        '
        Me.txtF.Location = New System.Drawing.Point(260, 196)
        Me.txtF.Name = "txtF"
        Me.txtF.Size = New System.Drawing.Size(120, 22)
        Me.txtF.TabIndex = 11
        Me.txtF.Tag = "F"
        Me.txtF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDaysPreg
        '
        Me.lblDaysPreg.Location = New System.Drawing.Point(16, 235)
        Me.lblDaysPreg.Name = "lblDaysPreg"
        Me.lblDaysPreg.Size = New System.Drawing.Size(240, 20)
        Me.lblDaysPreg.TabIndex = 12
        '
        'txtDaysPreg
        '
        Me.txtDaysPreg.Location = New System.Drawing.Point(260, 232)
        Me.txtDaysPreg.Name = "txtDaysPreg"
        Me.txtDaysPreg.Size = New System.Drawing.Size(120, 22)
        Me.txtDaysPreg.TabIndex = 13
        Me.txtDaysPreg.Tag = "DaysPreg"
        Me.txtDaysPreg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblWc
        '
        Me.lblWc.Location = New System.Drawing.Point(16, 271)
        Me.lblWc.Name = "lblWc"
        Me.lblWc.Size = New System.Drawing.Size(240, 20)
        Me.lblWc.TabIndex = 14
        '
        'txtWc
        '
        Me.txtWc.Location = New System.Drawing.Point(260, 268)
        Me.txtWc.Name = "txtWc"
        Me.txtWc.Size = New System.Drawing.Size(120, 22)
        Me.txtWc.TabIndex = 15
        Me.txtWc.Tag = "Wc"
        Me.txtWc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblYn
        '
        Me.lblYn.Location = New System.Drawing.Point(16, 307)
        Me.lblYn.Name = "lblYn"
        Me.lblYn.Size = New System.Drawing.Size(240, 20)
        Me.lblYn.TabIndex = 16
        '
        'txtYn
        '
        Me.txtYn.Location = New System.Drawing.Point(260, 304)
        Me.txtYn.Name = "txtYn"
        Me.txtYn.Size = New System.Drawing.Size(120, 22)
        Me.txtYn.TabIndex = 17
        Me.txtYn.Tag = "Yn"
        Me.txtYn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPP
        '
        Me.lblPP.Location = New System.Drawing.Point(16, 343)
        Me.lblPP.Name = "lblPP"
        Me.lblPP.Size = New System.Drawing.Size(240, 20)
        Me.lblPP.TabIndex = 18
        '
        'txtPP
        '
        Me.txtPP.Location = New System.Drawing.Point(260, 340)
        Me.txtPP.Name = "txtPP"
        Me.txtPP.Size = New System.Drawing.Size(120, 22)
        Me.txtPP.TabIndex = 19
        Me.txtPP.Tag = "PP"
        Me.txtPP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPQ
        '
        Me.lblPQ.Location = New System.Drawing.Point(400, 19)
        Me.lblPQ.Name = "lblPQ"
        Me.lblPQ.Size = New System.Drawing.Size(240, 20)
        Me.lblPQ.TabIndex = 20
        '
        'txtPQ
        '
        Me.txtPQ.Location = New System.Drawing.Point(644, 16)
        Me.txtPQ.Name = "txtPQ"
        Me.txtPQ.Size = New System.Drawing.Size(120, 22)
        Me.txtPQ.TabIndex = 21
        Me.txtPQ.Tag = "PQ"
        Me.txtPQ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblWool
        '
        Me.lblWool.Location = New System.Drawing.Point(400, 55)
        Me.lblWool.Name = "lblWool"
        Me.lblWool.Size = New System.Drawing.Size(240, 20)
        Me.lblWool.TabIndex = 22
        '
        'txtWool
        '
        Me.txtWool.Location = New System.Drawing.Point(644, 52)
        Me.txtWool.Name = "txtWool"
        Me.txtWool.Size = New System.Drawing.Size(120, 22)
        Me.txtWool.TabIndex = 23
        Me.txtWool.Tag = "Wool"
        Me.txtWool.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTc
        '
        Me.lblTc.Location = New System.Drawing.Point(400, 91)
        Me.lblTc.Name = "lblTc"
        Me.lblTc.Size = New System.Drawing.Size(240, 20)
        Me.lblTc.TabIndex = 24
        '
        'txtTc
        '
        Me.txtTc.Location = New System.Drawing.Point(644, 88)
        Me.txtTc.Name = "txtTc"
        Me.txtTc.Size = New System.Drawing.Size(120, 22)
        Me.txtTc.TabIndex = 25
        Me.txtTc.Tag = "Tc"
        Me.txtTc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTp
        '
        Me.lblTp.Location = New System.Drawing.Point(400, 127)
        Me.lblTp.Name = "lblTp"
        Me.lblTp.Size = New System.Drawing.Size(240, 20)
        Me.lblTp.TabIndex = 26
        '
        'txtTp
        '
        Me.txtTp.Location = New System.Drawing.Point(644, 124)
        Me.txtTp.Name = "txtTp"
        Me.txtTp.Size = New System.Drawing.Size(120, 22)
        Me.txtTp.TabIndex = 27
        Me.txtTp.Tag = "Tp"
        Me.txtTp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblWind
        '
        Me.lblWind.Location = New System.Drawing.Point(400, 163)
        Me.lblWind.Name = "lblWind"
        Me.lblWind.Size = New System.Drawing.Size(240, 20)
        Me.lblWind.TabIndex = 28
        '
        'txtWind
        '
        Me.txtWind.Location = New System.Drawing.Point(644, 160)
        Me.txtWind.Name = "txtWind"
        Me.txtWind.Size = New System.Drawing.Size(120, 22)
        Me.txtWind.TabIndex = 29
        Me.txtWind.Tag = "Wind"
        Me.txtWind.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRainfall
        '
        Me.lblRainfall.Location = New System.Drawing.Point(400, 199)
        Me.lblRainfall.Name = "lblRainfall"
        Me.lblRainfall.Size = New System.Drawing.Size(240, 20)
        Me.lblRainfall.TabIndex = 30
        '
        'txtRainfall
        '
        Me.txtRainfall.Location = New System.Drawing.Point(644, 196)
        Me.txtRainfall.Name = "txtRainfall"
        Me.txtRainfall.Size = New System.Drawing.Size(120, 22)
        Me.txtRainfall.TabIndex = 31
        Me.txtRainfall.Tag = "Rainfall"
        Me.txtRainfall.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblHDist
        '
        Me.lblHDist.Location = New System.Drawing.Point(400, 235)
        Me.lblHDist.Name = "lblHDist"
        Me.lblHDist.Size = New System.Drawing.Size(240, 20)
        Me.lblHDist.TabIndex = 32
        '
        'txtHDist
        '
        Me.txtHDist.Location = New System.Drawing.Point(644, 232)
        Me.txtHDist.Name = "txtHDist"
        Me.txtHDist.Size = New System.Drawing.Size(120, 22)
        Me.txtHDist.TabIndex = 33
        Me.txtHDist.Tag = "HDist"
        Me.txtHDist.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVDist
        '
        Me.lblVDist.Location = New System.Drawing.Point(400, 271)
        Me.lblVDist.Name = "lblVDist"
        Me.lblVDist.Size = New System.Drawing.Size(240, 20)
        Me.lblVDist.TabIndex = 34
        '
        'txtVDist
        '
        Me.txtVDist.Location = New System.Drawing.Point(644, 268)
        Me.txtVDist.Name = "txtVDist"
        Me.txtVDist.Size = New System.Drawing.Size(120, 22)
        Me.txtVDist.TabIndex = 35
        Me.txtVDist.Tag = "VDist"
        Me.txtVDist.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblFOM_Mode
        '
        Me.lblFOM_Mode.Location = New System.Drawing.Point(400, 307)
        Me.lblFOM_Mode.Name = "lblFOM_Mode"
        Me.lblFOM_Mode.Size = New System.Drawing.Size(240, 20)
        Me.lblFOM_Mode.TabIndex = 36
        '
        'cboFOM_Mode
        '
        Me.cboFOM_Mode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFOM_Mode.Location = New System.Drawing.Point(644, 304)
        Me.cboFOM_Mode.Name = "cboFOM_Mode"
        Me.cboFOM_Mode.Size = New System.Drawing.Size(120, 22)
        Me.cboFOM_Mode.TabIndex = 37
        '
        'chkIndigenous
        '
        Me.chkIndigenous.Location = New System.Drawing.Point(400, 340)
        Me.chkIndigenous.Name = "chkIndigenous"
        Me.chkIndigenous.Size = New System.Drawing.Size(364, 24)
        Me.chkIndigenous.TabIndex = 38
        '
        'lblFeeds
        '
        Me.lblFeeds.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFeeds.Location = New System.Drawing.Point(16, 16)
        Me.lblFeeds.Name = "lblFeeds"
        Me.lblFeeds.Size = New System.Drawing.Size(232, 24)
        Me.lblFeeds.TabIndex = 39
        '
        'lstFeeds
        '
        Me.lstFeeds.Location = New System.Drawing.Point(16, 40)
        Me.lstFeeds.Name = "lstFeeds"
        Me.lstFeeds.Size = New System.Drawing.Size(232, 342)
        Me.lstFeeds.TabIndex = 40
        '
        'btnAddFeeds
        '
        Me.btnAddFeeds.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddFeeds.Location = New System.Drawing.Point(16, 400)
        Me.btnAddFeeds.Name = "btnAddFeeds"
        Me.btnAddFeeds.Size = New System.Drawing.Size(232, 40)
        Me.btnAddFeeds.TabIndex = 41
        '
        'btnRemoveFeed
        '
        Me.btnRemoveFeed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveFeed.Location = New System.Drawing.Point(16, 456)
        Me.btnRemoveFeed.Name = "btnRemoveFeed"
        Me.btnRemoveFeed.Size = New System.Drawing.Size(232, 40)
        Me.btnRemoveFeed.TabIndex = 42
        '
        'grdFeeds
        '
        Me.grdFeeds.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdFeeds.BackColor = System.Drawing.Color.White
        Me.grdFeeds.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdFeeds.Location = New System.Drawing.Point(264, 16)
        Me.grdFeeds.Name = "grdFeeds"
        Me.grdFeeds.Size = New System.Drawing.Size(504, 480)
        Me.grdFeeds.TabIndex = 43
        '
        'colFeedName
        '
        Me.colFeedName.Name = "colFeedName"
        Me.colFeedName.ReadOnly = True
        Me.colFeedName.Width = 320
        '
        'colQtyFed
        '
        Me.colQtyFed.Name = "colQtyFed"
        Me.colQtyFed.ValueType = GetType(String)
        Me.colQtyFed.Width = 200
        '
        'dgvRation
        '
        Me.dgvRation.AllowUserToAddRows = False
        Me.dgvRation.AllowUserToDeleteRows = False
        Me.dgvRation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvRation.Location = New System.Drawing.Point(16, 16)
        Me.dgvRation.Name = "dgvRation"
        Me.dgvRation.RowHeadersVisible = False
        Me.dgvRation.Size = New System.Drawing.Size(752, 480)
        Me.dgvRation.TabIndex = 44
        Me.dgvRation.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colFeedName, Me.colQtyFed})
        '
        'btnRun
        '
        Me.btnRun.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRun.Location = New System.Drawing.Point(16, 16)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(232, 40)
        Me.btnRun.TabIndex = 45
        '
        'grdResults
        '
        Me.grdResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdResults.BackColor = System.Drawing.Color.White
        Me.grdResults.Cols.Count = 3
        Me.grdResults.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdResults.Location = New System.Drawing.Point(16, 72)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.Rows.Count = 1
        Me.grdResults.Cols.Fixed = 0
        Me.grdResults.Size = New System.Drawing.Size(752, 424)
        Me.grdResults.TabIndex = 46
        '
        'frmSheep
        '
        Me.ClientSize = New System.Drawing.Size(792, 590)
        Me.Controls.Add(Me.tbcInputs)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.MinimumSize = New System.Drawing.Size(800, 624)
        Me.Name = "frmSheep"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.grdFeeds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.tbcInputs.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
