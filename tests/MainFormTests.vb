''' <summary>
''' Drives the main form through its controls: typing into the inputs, editing ration amounts in the
''' grid, removing feeds, running the model, and saving and opening from the File menu. Each test
''' checks that the change reaches the global Sheep and that the form's grids show what the model
''' computed. Every test starts from ShowMain's default simulation. FeedTwo adds a hay with CP 10
''' and a meal with CP 40, at 1 and 0.5, for the tests that need a ration.
''' </summary>
Public Class MainFormTests
    Private Sub FeedTwo()
        Sheep.AddFeedToRation(NewFeed("Hay", 10), 1.0F)
        Sheep.AddFeedToRation(NewFeed("Meal", 40), 0.5F)
    End Sub

    <Fact>
    Public Sub InputsReachSheepAndRejectedValuesSnapBack()
        Dim Frm As frmSheep = ShowMain()
        TypeInto(Frm.txtBCS, "4")
        Assert.Equal(4.0F, Sheep.BCS)
        ' A BCS of 7 is rejected: Sheep keeps 4 and the box shows 4 again. An age that cannot be
        ' read likewise puts Sheep's age back in the box.
        TypeInto(Frm.txtBCS, "7")
        Assert.Equal(4.0F, Sheep.BCS)
        Assert.Equal("4", Frm.txtBCS.Text)
        TypeInto(Frm.txtAge, "old")
        Assert.Equal(CStr(Sheep.Age), Frm.txtAge.Text)
        ' Index 10 of the animal types is Male Kid and index 1 of the mode list is FOM_IDM.
        ' Changing either selection updates Sheep without any further event.
        Frm.cboAnimalType.SelectedIndex = 10
        Assert.Equal("Male Kid", Sheep.AnimalType)
        Frm.cboFOM_Mode.SelectedIndex = 1
        Assert.Equal(clsSheep.FOM_Mode_Enum.FOM_IDM, Sheep.FOM_Mode)
        Frm.Close()
    End Sub

    <Fact>
    Public Sub AmountTypedOnRationPageReachesQtyFed()
        Dim Frm As frmSheep = ShowMain()
        FeedTwo()
        Frm.tbcInputs.SelectedTab = Frm.tbpRation
        Assert.Equal("Ration", Frm.CurrentTab)
        ' Row 1 of the ration grid is the meal and column 1 holds its amount. A value that is not
        ' a number is replaced by the last accepted 2.5, written as CStr writes it.
        Assert.Equal("Meal", Frm.dgvRation(0, 1).Value)
        Frm.dgvRation(1, 1).Value = "2.5"
        Assert.Equal(2.5F, CSng(Sheep.QtyFed(1)))
        Frm.dgvRation(1, 1).Value = "much"
        Assert.Equal(2.5F, CSng(Sheep.QtyFed(1)))
        Assert.Equal(CStr(2.5F), Frm.dgvRation(1, 1).Value)
        Frm.Close()
    End Sub

    <Fact>
    Public Sub FeedsPageListsTheRationAndRemovesTheSelectedFeed()
        Dim Frm As frmSheep = ShowMain()
        FeedTwo()
        ' With two feeds, grdFeeds has a label column plus one column per feed, so column 2 is the
        ' meal and row 8 holds its CP of 40. After removing one feed, two columns remain.
        Frm.SetUpFeeds(0)
        Assert.Equal(Format(40.0F, "Fixed"), Frm.grdFeeds(8, 2))
        Frm.tbcInputs.SelectedTab = Frm.tbpFeeds
        Application.DoEvents()
        ' Removing index 0 drops the hay and its amount, so the meal's 0.5 moves to position 0.
        Frm.lstFeeds.SelectedIndex = 0
        Frm.btnRemoveFeed.PerformClick()
        Assert.Equal(1, Sheep.Ration.Count)
        Assert.Equal(0.5F, CSng(Sheep.QtyFed(0)))
        Assert.Equal("Meal", Frm.lstFeeds.Items(0))
        Assert.Equal(2, Frm.grdFeeds.Cols.Count)
        Frm.Close()
    End Sub

    <Fact>
    Public Sub RunShowsTheResultsThatTheModelComputed()
        Dim Frm As frmSheep = ShowMain()
        Dim Straw As clsFeed = NewFeed("Straw", 2)
        Sheep.AddFeedToRation(Straw, 1.0F)
        Frm.tbcInputs.SelectedTab = Frm.tbpResults
        Application.DoEvents()
        ' Straw with CP 2 on its own gives a positive FC_RED_Ratio, while the hay and meal give
        ' zero, which shows the value is computed again on each run.
        Frm.btnRun.PerformClick()
        Assert.True(Sheep.FC_RED_Ratio > 0)
        Sheep.RemoveFeedFromRation(Straw)
        FeedTwo()
        Frm.btnRun.PerformClick()
        Assert.Equal(0, Sheep.FC_RED_Ratio)
        ' Thirty rows are a header plus 29 results. Dry matter intake is 1 + 0.5 = 1.5, and rows 3
        ' and 16 must match Sheep's MEI and MPBalance.
        Assert.Equal(30, Frm.grdResults.Rows.Count)
        Assert.Equal("Dry matter intake", Frm.grdResults(1, 0))
        Assert.Equal(Format(1.5, "0.00"), Frm.grdResults(1, 1))
        Assert.True(Sheep.MEI > 0)
        Assert.Equal(Format(Sheep.MEI, "0.00"), Frm.grdResults(3, 1))
        Assert.Equal(Format(Sheep.MPBalance, "0.00"), Frm.grdResults(16, 1))

        Frm.cboAnimalType.SelectedIndex = 9
        Frm.btnRun.PerformClick()
        ' For animal type index 9, row 2 must equal 0.53 + 0.0135 × FBW. For example, an FBW of 40
        ' gives 1.07.
        Assert.Equal(Format(0.53 + 0.0135 * Sheep.FBW, "0.00"), Frm.grdResults(2, 1))
        Frm.Close()
    End Sub

    <Fact>
    Public Sub RunWithNothingFedAsksForTheAmounts()
        Dim Frm As frmSheep = ShowMain()
        Frm.tbcInputs.SelectedTab = Frm.tbpResults
        Application.DoEvents()
        Dim Captions As New List(Of String)
        Dim Clicker As Timer = AnswerMessages("OK", Captions)
        ' With nothing fed, Run shows a single Run Model message and the results grid keeps only
        ' one row.
        Frm.btnRun.PerformClick()
        Clicker.Stop()
        Assert.Equal({"Run Model"}, Captions)
        Assert.Equal(1, Frm.grdResults.Rows.Count)
        Frm.Close()
    End Sub

    <Fact>
    Public Sub AutoRunComputesAgainAfterAChange()
        Dim Frm As frmSheep = ShowMain()
        FeedTwo()
        AutoRun = True
        ' With AutoRun on, leaving the SBW box runs the model, so the results fill without
        ' pressing Run. AutoRun is turned off again straight away because it is shared global
        ' state.
        TypeInto(Frm.txtSBW, "60")
        AutoRun = False
        Assert.Equal(30, Frm.grdResults.Rows.Count)
        Assert.Equal(Format(Sheep.MEMaint, "0.00"), Frm.grdResults(4, 1))
        Frm.Close()
    End Sub

    <Fact>
    Public Sub SimulationIsSavedAsSavedAndOpenedFromTheFileMenu()
        Dim Frm As frmSheep = ShowMain()
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(Folder)
        Try
            FeedTwo()
            LastDirectory = Folder
            Dim File As String = IO.Path.Combine(Folder, "ewe.shp")
            Dim Captions As New List(Of String)
            Dim Clicker As Timer = AnswerMessages("Save", Captions, File)
            ' Save As picks the file through the dialog and records it as LastSimulation. Save
            ' then writes the age of 4 to that file without a dialog, which is why only two
            ' captions are collected.
            Frm.mnuSaveAs.PerformClick()
            Clicker.Stop()
            Assert.Equal(File, LastSimulation)
            TypeInto(Frm.txtAge, "4")
            Frm.mnuSave.PerformClick()

            ' The default simulation replaces Sheep before opening, so the age of 4 and the two
            ' feeds can only come from the file.
            CreateDefaultSimulation()
            Clicker = AnswerMessages("Open", Captions, File)
            Frm.mnuOpen.PerformClick()
            Clicker.Stop()
            Assert.Equal({"Save As", "Open"}, Captions)
            Assert.Equal(4.0F, Sheep.Age)
            Assert.Equal("4", Frm.txtAge.Text)
            Assert.Equal(2, Frm.lstFeeds.Items.Count)
            Assert.Equal("Small Ruminant Nutrition System - ewe.shp", Frm.Text)

            Dim Bad As String = IO.Path.Combine(Folder, "bad.shp")
            ' Opening a file whose second line is a word raises Open Simulation. The form then
            ' falls back to the default lactating ewe in AppPath and shows its name in the title.
            IO.File.WriteAllLines(Bad, {"Ram", "old"})
            Captions.Clear()
            Dim Answer As Timer = AnswerMessages("OK", Captions)
            Clicker = AnswerMessages("Open", Captions, Bad)
            Frm.mnuOpen.PerformClick()
            Clicker.Stop()
            Answer.Stop()
            Assert.Equal({"Open", "Open Simulation"}, Captions)
            Assert.Equal(AppPath & "\Default Lactating Ewe.shp", LastSimulation)
            Assert.Equal("Lactating Ewe", Frm.cboAnimalType.Text)
            Assert.Equal("Small Ruminant Nutrition System - Default Lactating Ewe.shp", Frm.Text)
        Finally
            Frm.Close()
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub
End Class
