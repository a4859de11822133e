''' <summary>
''' The main form: the animal's inputs, the ration's feeds, the amounts fed and the model's results,
''' all read from and written to the global Sheep.
''' </summary>
Public Class frmSheep
    ''' <summary>Name of the page shown: "Inputs", "Feeds", "Ration" or "Results".</summary>
    Public CurrentTab As String = "Inputs"

    ' The spellings that clsSheep.AnimalType accepts, in the order of cboAnimalType.
    Private ReadOnly AnimalTypes() As String = {"Lactating Ewe", "Dry Ewe", "Ram", "Sheep Wether", "Male Lamb", "Female Lamb", "Lactating Does", "Dry Does", "Billy", "Goat Wether", "Male Kid", "Female Kid"}

    ' The resource keys of the feed composition rows, as frmAddFeeds heads its columns.
    Private ReadOnly FeedKeys() As String = {"fdFeedName", "fdCategory", "fdIFN", "fdCost", "fdForage", "fdDM", "fdNDF", "fdLignin", "fdCP", "fdStarch", "fdFat", "fdAsh", "fdeNDF", "fdSolP", "fdNPN", "fdNDFIP", "fdADFIP", "fdCA", "fdCB1", "fdCB2", "fdPA", "fdPB1", "fdPB2", "fdPB3", "fdCA_ID", "fdCB1_ID", "fdCB2_ID", "fdPA_ID", "fdPB1_ID", "fdPB2_ID", "fdPB3_ID", "fdFat_ID", "fdAsh_ID", "fdCalcium", "fdPhosphorus"}

    Private Sub frmSheep_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetUpSheep()
    End Sub

    ''' <summary>
    ''' Relabels the form from RM and shows the whole simulation again; earlier results are cleared.
    ''' </summary>
    Public Sub SetUpSheep()
        SettingUp = True
        Me.Text = RM.GetString("csdMsg6") & LastSimName
        tbpInputs.Text = RM.GetString("shInputs")
        tbpFeeds.Text = RM.GetString("shFeeds")
        tbpRation.Text = RM.GetString("shRation")
        tbpResults.Text = RM.GetString("shResults")
        ' Each input's label is named lbl + its property, and its text is the key sh + the property.
        For Each Ctl As Control In tbpInputs.Controls
            If TypeOf Ctl Is Label Then Ctl.Text = RM.GetString("sh" & Mid(Ctl.Name, 4))
        Next
        chkIndigenous.Text = RM.GetString("shIndigenous")
        ' Each menu item's text is the key sh + its name after mnu.
        For Each Menu As ToolStripMenuItem In mnuMain.Items
            Menu.Text = RM.GetString("sh" & Mid(Menu.Name, 4))
            For Each Item As ToolStripItem In Menu.DropDownItems
                If TypeOf Item Is ToolStripMenuItem Then Item.Text = RM.GetString("sh" & Mid(Item.Name, 4))
            Next
        Next
        mnuAutoSave.Checked = AutoSave
        mnuAutoRun.Checked = AutoRun
        mnuUseRumDefAdj.Checked = UseRumDefAdj
        cboAnimalType.Items.Clear()
        For Each AnimalType As String In AnimalTypes
            cboAnimalType.Items.Add(RM.GetString("at" & Replace(AnimalType, " ", "")))
        Next
        cboFOM_Mode.Items.Clear()
        cboFOM_Mode.Items.Add(RM.GetString("shFOM_CNCPS"))
        cboFOM_Mode.Items.Add(RM.GetString("shFOM_IDM"))
        cboFOM_Mode.Items.Add(RM.GetString("shFOM_DMI"))
        lblFeeds.Text = RM.GetString("shFeedsInRation")
        btnAddFeeds.Text = RM.GetString("shAddFeeds")
        btnRemoveFeed.Text = RM.GetString("shRemoveFeed")
        colFeedName.HeaderText = RM.GetString("shFeedName")
        colQtyFed.HeaderText = RM.GetString("shQtyFed")
        btnRun.Text = RM.GetString("shRun")
        grdResults.Rows.Count = 1
        grdResults(0, 0) = RM.GetString("shResult")
        grdResults(0, 1) = RM.GetString("shValue")
        grdResults(0, 2) = RM.GetString("shUnit")
        grdResults.AutoSizeCols()
        SettingUp = False

        SetUpInputs()
        SetUpFeeds(0)
        SetUpRation(1)
    End Sub

    Public Sub SetUpInputs()
        SettingUp = True
        cboAnimalType.SelectedIndex = Array.IndexOf(AnimalTypes, Sheep.AnimalType)
        ' Each input's text box holds the name of its clsSheep property in Tag.
        For Each Ctl As Control In tbpInputs.Controls
            If TypeOf Ctl Is TextBox Then Ctl.Text = CStr(CallByName(Sheep, CStr(Ctl.Tag), CallType.Get))
        Next
        cboFOM_Mode.SelectedIndex = Sheep.FOM_Mode
        chkIndigenous.Checked = Sheep.Indigenous
        SettingUp = False
    End Sub

    ''' <summary>
    ''' A number goes to Sheep through the property; the box then shows what the property holds, so
    ''' a value that the setter ignores, or text that is no number, is put back.
    ''' </summary>
    Private Sub txtInput_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAge.Validated, txtSBW.Validated, txtBCS.Validated, txtSRWat25.Validated, txtF.Validated, txtDaysPreg.Validated, txtWc.Validated, txtYn.Validated, txtPP.Validated, txtPQ.Validated, txtWool.Validated, txtTc.Validated, txtTp.Validated, txtWind.Validated, txtRainfall.Validated, txtHDist.Validated, txtVDist.Validated
        Dim Box As TextBox = CType(sender, TextBox)
        If IsNumeric(Box.Text) Then CallByName(Sheep, CStr(Box.Tag), CallType.Let, CSng(Box.Text))
        Box.Text = CStr(CallByName(Sheep, CStr(Box.Tag), CallType.Get))
        InputChanged()
    End Sub

    Private Sub cboAnimalType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAnimalType.SelectedIndexChanged
        If SettingUp Then Exit Sub
        Sheep.AnimalType = AnimalTypes(cboAnimalType.SelectedIndex)
        InputChanged()
    End Sub

    Private Sub cboFOM_Mode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFOM_Mode.SelectedIndexChanged
        If SettingUp Then Exit Sub
        Sheep.FOM_Mode = cboFOM_Mode.SelectedIndex
        InputChanged()
    End Sub

    Private Sub chkIndigenous_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIndigenous.CheckedChanged
        If SettingUp Then Exit Sub
        Sheep.Indigenous = chkIndigenous.Checked
        InputChanged()
    End Sub

    ''' <summary>
    ''' Lists the ration's feeds with feed Index selected, and their composition one column a feed.
    ''' </summary>
    Public Sub SetUpFeeds(ByVal Index As Integer)
        Dim Fd As clsFeed
        lstFeeds.Items.Clear()
        For Each Fd In Sheep.Ration
            lstFeeds.Items.Add(Fd.FeedName)
        Next
        If lstFeeds.Items.Count > 0 Then lstFeeds.SelectedIndex = Math.Min(Math.Max(Index, 0), lstFeeds.Items.Count - 1)

        With grdFeeds
            .Cols.Count = Sheep.Ration.Count + 1
            .Rows.Count = FeedKeys.Length
            .Rows.Fixed = 1
            .Cols.Fixed = 1
        End With
        For Row As Integer = 0 To FeedKeys.Length - 1
            grdFeeds(Row, 0) = RM.GetString(FeedKeys(Row))
        Next
        For Col As Integer = 1 To Sheep.Ration.Count
            Fd = Sheep.Ration(Col - 1)
            Dim Values() As Object = {Fd.FeedName, Fd.Category, Fd.IntRefNum, Fd.Cost, Fd.Forage, Fd.DM, Fd.NDF, Fd.Lignin, Fd.CP, Fd.Starch, Fd.Fat, Fd.Ash, Fd.eNDF, Fd.SolP, Fd.NPN, Fd.NDFIP, Fd.ADFIP, Fd.CHO_A, Fd.CHO_B1, Fd.CHO_B2, Fd.Protein_A, Fd.Protein_B1, Fd.Protein_B2, Fd.Protein_B3, Fd.ID_CHO_A, Fd.ID_CHO_B1, Fd.ID_CHO_B2, Fd.ID_Protein_A, Fd.ID_Protein_B1, Fd.ID_Protein_B2, Fd.ID_Protein_B3, Fd.ID_Fat, Fd.ID_Ash, Fd.Ca, Fd.P}
            For Row As Integer = 0 To Values.Length - 1
                If TypeOf Values(Row) Is Single Then
                    grdFeeds(Row, Col) = Format(Values(Row), "Fixed")
                Else
                    grdFeeds(Row, Col) = Values(Row)
                End If
            Next
        Next
        grdFeeds.AutoSizeCols()
    End Sub

    Private Sub btnAddFeeds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFeeds.Click
        Dim AddFeeds As New frmAddFeeds
        AddFeeds.ShowDialog()
    End Sub

    Private Sub btnRemoveFeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveFeed.Click
        Dim Index As Integer = lstFeeds.SelectedIndex
        If Index < 0 Then Exit Sub
        Sheep.RemoveFeedFromRation(Sheep.Ration(Index))
        SetUpFeeds(Index)
    End Sub

    ''' <summary>
    ''' Lists each feed with its amount fed; Row counts the header as row 0, so feed i is row i + 1.
    ''' </summary>
    Public Sub SetUpRation(ByVal Row As Integer)
        SettingUp = True
        dgvRation.Rows.Clear()
        For FdLoc As Integer = 0 To Sheep.Ration.Count - 1
            dgvRation.Rows.Add(Sheep.Ration(FdLoc).FeedName, CStr(Sheep.QtyFed(FdLoc)))
        Next
        If Row >= 1 AndAlso Row <= dgvRation.Rows.Count Then dgvRation.Rows(Row - 1).Selected = True
        SettingUp = False
    End Sub

    ''' <summary>
    ''' An amount typed on the Ration page goes to Sheep.QtyFed at the feed's position; text that is
    ''' no number is put back.
    ''' </summary>
    Private Sub dgvRation_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRation.CellValueChanged
        If SettingUp OrElse e.RowIndex < 0 OrElse e.ColumnIndex <> colQtyFed.Index Then Exit Sub
        Dim Cell As DataGridViewCell = dgvRation(e.ColumnIndex, e.RowIndex)
        If IsNumeric(Cell.Value) Then Sheep.QtyFed(e.RowIndex) = CSng(Cell.Value)
        SettingUp = True
        Cell.Value = CStr(Sheep.QtyFed(e.RowIndex))
        SettingUp = False
        InputChanged()
    End Sub

    Private Sub tbcInputs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbcInputs.SelectedIndexChanged
        CurrentTab = Mid(tbcInputs.SelectedTab.Name, 4)
        ' Feeds may have been added or removed since the Ration page was last shown.
        If CurrentTab = "Ration" Then SetUpRation(1)
    End Sub

    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        RunModel(False)
    End Sub

    ''' <summary>With AutoRun set, every change of an input or an amount fed runs the model again.</summary>
    Private Sub InputChanged()
        If AutoRun Then RunModel(True)
    End Sub

    ''' <summary>
    ''' Runs the model and lists its results; with nothing fed it lists none and, unless Quiet, asks
    ''' for the amounts fed.
    ''' </summary>
    Private Sub RunModel(ByVal Quiet As Boolean)
        grdResults.Rows.Count = 1
        If Not Sheep.RunComputations() Then
            If Not Quiet Then MsgBox(RM.GetString("shMsgNoFeed"), MsgBoxStyle.Information, RM.GetString("shRun"))
            Exit Sub
        End If

        ' clsSheep gives a lamb's or kid's gain in g/d and the other types' change from reserves in kg/d.
        Dim LWGUnit As String = If(InStr(Sheep.AnimalType, "Lamb") > 0 OrElse InStr(Sheep.AnimalType, "Kid") > 0, "g/d", "kg/d")
        With Sheep
            Dim Results(,) As Object = {
                {"rsDMI", .DMI, "kg/d"}, {"rsPredDMI", .PredDMI, "kg/d"},
                {"rsMEI", .MEI, "Mcal/d"}, {"rsMEMaint", .MEMaint, "Mcal/d"}, {"rsMELact", .MELact, "Mcal/d"}, {"rsMEPreg", .MEPreg, "Mcal/d"},
                {"rsMEGrowth", .MEGrowth, "Mcal/d"}, {"rsMETotal", .METotal, "Mcal/d"}, {"rsMEBalance", .MEBalance, "Mcal/d"},
                {"rsMPI", .MPI, "g/d"}, {"rsMPMaint", .MPMaint, "g/d"}, {"rsMPLact", .MPLact, "g/d"}, {"rsMPPreg", .MPPreg, "g/d"},
                {"rsMPGrowth", .MPGrowth, "g/d"}, {"rsMPTotal", .MPTotal, "g/d"}, {"rsMPBalance", .MPBalance, "g/d"},
                {"rsRumenNBal", .RumenNBal, "g N/d"}, {"rspH", .pH, ""}, {"rsLWG", .LWG, LWGUnit}, {"rsDaysFor1BCSChange", .DaysFor1BCSChange, "d"},
                {"rsCa_Req", .Ca_Req, "g/d"}, {"rsCa_Balance", .Ca_Balance, "g/d"}, {"rsP_Req", .P_Req, "g/d"}, {"rsP_Balance", .P_Balance, "g/d"},
                {"rsTotalMEConc", .TotalMEConc, "Mcal/kg DM"}, {"rsCPConc", .CPConc, "% DM"}, {"rsNDFConc", .NDFConc, "% DM"},
                {"rseNDFConc", .eNDFConc, "% NDF"}, {"rsForageConc", .ForageConc, "% DM"}}
            grdResults.Rows.Count = Results.GetLength(0) + 1
            For Row As Integer = 0 To Results.GetLength(0) - 1
                grdResults(Row + 1, 0) = RM.GetString(CStr(Results(Row, 0)))
                grdResults(Row + 1, 1) = Format(Results(Row, 1), "0.00")
                grdResults(Row + 1, 2) = Results(Row, 2)
            Next
        End With
        grdResults.AutoSizeCols()
    End Sub

    ''' <summary>Asks for a simulation file in LastDirectory; returns "" when none is chosen.</summary>
    Private Function PickSimulation(ByVal Dlg As FileDialog) As String
        Dlg.Filter = RM.GetString("shFilter")
        Dlg.InitialDirectory = LastDirectory
        Dlg.FileName = LastSimName
        If Dlg.ShowDialog(Me) <> DialogResult.OK Then Return ""
        Return Dlg.FileName
    End Function

    ''' <summary>Makes PathAndName the current simulation, the one that Save and the settings file name.</summary>
    Private Sub SetLastSimulation(ByVal PathAndName As String)
        Dim FI As New IO.FileInfo(PathAndName)
        LastSimulation = PathAndName
        LastDirectory = FI.DirectoryName
        LastSimName = FI.Name
        Me.Text = RM.GetString("csdMsg6") & LastSimName
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        Dim PathAndName As String = PickSimulation(New OpenFileDialog)
        If PathAndName = "" Then Exit Sub
        Try
            LoadSimulation(PathAndName)
            SetLastSimulation(PathAndName)
        Catch
            OpenFailed()
        End Try
        SetUpSheep()
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        SaveSimulation(LastSimulation)
    End Sub

    Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        Dim PathAndName As String = PickSimulation(New SaveFileDialog)
        If PathAndName = "" Then Exit Sub
        SaveSimulation(PathAndName)
        SetLastSimulation(PathAndName)
    End Sub

    Private Sub mnuConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertUS.Click, mnuConvertEU.Click
        Dim PathAndName As String = PickSimulation(New OpenFileDialog)
        If PathAndName = "" Then Exit Sub
        Dim Current As clsSheep = Sheep
        Try
            ConvertSimDataFile(PathAndName, sender Is mnuConvertUS)
        Catch When Sheep IsNot Current
            ' Only opening the converted file replaces Sheep; it could not be read.
            OpenFailed()
            SetUpSheep()
        End Try
    End Sub

    ''' <summary>
    ''' LoadSimulation could not read a file and left the default ewe in Sheep. As at the start, the
    ''' default becomes the current simulation, so that Save writes over no other file; SetUpSheep
    ''' then shows it and its name.
    ''' </summary>
    Private Sub OpenFailed()
        MsgBox(RM.GetString("shMsgOpen"), MsgBoxStyle.Information, RM.GetString("ldMsg4"))
        LastSimulation = AppPath & "\Default Lactating Ewe.shp"
        LastSimName = "Default Lactating Ewe.shp"
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuLanguage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLanguage.Click
        Dim SelectLanguage As New frmSelectLanguageForm
        SelectLanguage.ShowDialog(Me)
    End Sub

    Private Sub mnuOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoSave.CheckedChanged, mnuAutoRun.CheckedChanged, mnuUseRumDefAdj.CheckedChanged
        If SettingUp Then Exit Sub
        AutoSave = mnuAutoSave.Checked
        AutoRun = mnuAutoRun.Checked
        UseRumDefAdj = mnuUseRumDefAdj.Checked
    End Sub

    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        Dim Registration As New frmRegistrationForm
        Registration.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' With AutoSave set the simulation is saved; the settings file always is, so that the next start
    ''' finds the last simulation, the language and the options.
    ''' </summary>
    Private Sub frmSheep_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If AutoSave Then SaveSimulation(LastSimulation)
        SaveDefaultData(AppPath & "\SheepDefaultData.dat")
    End Sub
End Class
