''' <summary>
''' Drives the add-feeds dialog as a user would. Each test starts the program as Main does, puts a
''' new main form in frmMain without showing it, and shows the dialog. The tests then check which
''' feeds each category list holds, how choosing another library refills the lists, and what the Add
''' button puts into Sheep's ration and the main form's feed list.
''' </summary>
Public Class AddFeedsTests
    Private Function ShowAddFeeds() As frmAddFeeds
        StartLikeMain()
        frmMain = New frmSheep
        Dim Frm As New frmAddFeeds
        Frm.Show()
        ' DoEvents lets the messages posted while the form is shown be handled before a test reads
        ' its controls.
        Application.DoEvents()
        Return Frm
    End Function

    <Fact>
    Public Sub LoadFillsTheCategoryListsFromTheMainLibrary()
        Dim Frm As frmAddFeeds = ShowAddFeeds()
        Assert.Equal("CNCPS Feed Library", Frm.cboFeedLibrary.Text)
        For Each List As ListBox In {Frm.lstGrassForages, Frm.lstLegumeForages, Frm.lstGrainForages, Frm.lstEnergyConcentrates, Frm.lstProteinConcentrates, Frm.lstByProductFeeds, Frm.lstMinerals, Frm.lstCommercialFeeds}
            Assert.NotEmpty(List.Items)
        Next
        Assert.Contains("Alfalfa Hay, Mid Bloom", Frm.lstLegumeForages.Items.Cast(Of String)())
        ' The main library holds exactly two minerals, so this count pins the list down more
        ' tightly than the non-empty check above.
        Assert.Equal(2, Frm.lstMinerals.Items.Count)
        Frm.Close()
    End Sub

    <Fact>
    Public Sub AnotherLibraryRefillsTheListsAndAMissingOneLeavesThem()
        Dim Frm As frmAddFeeds = ShowAddFeeds()
        ' Setting the combo text is enough to refill the lists: the tropical library has two grass
        ' forages and no protein concentrates.
        Frm.cboFeedLibrary.Text = "CNCPS Tropical Feed Library"
        Assert.Equal({"Napier Grass, Fresh", "Guinea Grass Hay"}, Frm.lstGrassForages.Items.Cast(Of String)())
        Assert.Empty(Frm.lstProteinConcentrates.Items)

        Frm.cboFeedLibrary.Items.Add("Missing Library")
        Dim Captions As New List(Of String)
        ' A library that cannot be found raises exactly one message box, which the timer answers
        ' with OK, and the lists keep the tropical library's two grass forages.
        Dim Clicker As Timer = AnswerMessages("OK", Captions)
        Frm.cboFeedLibrary.Text = "Missing Library"
        Clicker.Stop()
        Assert.Single(Captions)
        Assert.Equal(2, Frm.lstGrassForages.Items.Count)
        Frm.Close()
    End Sub

    <Fact>
    Public Sub SelectedFeedsArePreviewedAndAddedToTheRation()
        Dim Frm As frmAddFeeds = ShowAddFeeds()
        Frm.lstGrassForages.SetSelected(0, True)
        Frm.lstCommercialFeeds.SetSelected(0, True)
        Assert.True(Frm.grdFeedData.Visible)
        ' One header row plus one row per selected feed gives three rows. The expected 9.7 is
        ' formatted with Fixed, as the grid is, so both sides use the current culture's decimal
        ' sign.
        Assert.Equal(3, Frm.grdFeedData.Rows.Count)
        Assert.Equal("Timothy Hay, Mid Bloom", Frm.grdFeedData(1, 0))
        Assert.Equal(Format(9.7, "Fixed"), Frm.grdFeedData(1, 8))
        Assert.Equal("Sheep Pellet, 16% CP", Frm.grdFeedData(2, 0))
        Assert.Equal("Commercial Feed", Frm.grdFeedData(2, 1))
        Assert.Equal("None", Frm.grdFeedData(2, 2))

        Frm.btnAddFeeds.PerformClick()
        ' Adding hides the dialog, so Visible can still be read afterwards. The pellet becomes the
        ' second ration entry, carrying its library values, and the main feed list grows to two.
        Assert.False(Frm.Visible)
        Assert.Equal(2, Sheep.Ration.Count)
        Dim Pellet As clsFeed = CType(Sheep.Ration(1), clsFeed)
        Assert.Equal("Commercial Feed", Pellet.Category)
        Assert.Equal(16.0F, Pellet.CP)
        Assert.Equal(0.9F, Pellet.Ca)
        Assert.Equal(2, frmMain.lstFeeds.Items.Count)
    End Sub

    <Fact>
    Public Sub AddWithNothingSelectedClosesAndChangesNothing()
        Dim Frm As frmAddFeeds = ShowAddFeeds()
        ' With no feed selected, Add still hides the dialog and Sheep's ration stays empty.
        Frm.btnAddFeeds.PerformClick()
        Assert.False(Frm.Visible)
        Assert.Empty(Sheep.Ration)
    End Sub
End Class
