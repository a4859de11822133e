''' <summary>
''' Checks start-up and its settings. Run against a fresh temporary AppPath, LoadDefaultData creates
''' SheepDefaultData.dat and the default simulation. Closing the main form writes the last
''' simulation, the directory, the default name and three menu flags as the file's first six lines,
''' and the next LoadDefaultData reads them back along with the last simulation. The splash test
''' checks the version label and that the screen closes by itself.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub SettingsAreCreatedAndWhatTheMainFormLeavesIsReadAtTheNextStart()
        Dim OldAppPath As String = AppPath
        ' AppPath points at an empty temporary folder so that the settings files are created from
        ' nothing. It is restored in Finally.
        AppPath = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(AppPath)
        Try
            StartLikeMain()
            LoadDefaultData()
            Assert.True(IO.File.Exists(IO.Path.Combine(AppPath, "SheepDefaultData.dat")))
            Assert.True(IO.File.Exists(IO.Path.Combine(AppPath, "Default Lactating Ewe.shp")))

            AutoSave = False
            frmMain = New frmSheep
            frmMain.Show()
            ' Each menu click toggles its flag. AutoSave was set to False just before, so the
            ' three clicks give True, True and False.
            frmMain.mnuAutoSave.PerformClick()
            frmMain.mnuAutoRun.PerformClick()
            frmMain.mnuUseRumDefAdj.PerformClick()
            Assert.True(AutoSave And AutoRun And Not UseRumDefAdj)
            TypeInto(frmMain.txtAge, "5")
            frmMain.Close()
            Dim Settings() As String = IO.File.ReadAllLines(IO.Path.Combine(AppPath, "SheepDefaultData.dat"))
            Assert.Equal({LastSimulation, LastDirectory, "Default Lactating Ewe.shp", "True", "True", "False"}, Settings.Take(6))

            AutoRun = False
            UseRumDefAdj = True
            ' Clearing Sheep and the flags shows that LoadDefaultData restores them from the file,
            ' including the saved age of 5.
            Sheep = Nothing
            LoadDefaultData()
            Assert.True(AutoRun)
            Assert.False(UseRumDefAdj)
            Assert.Equal(5.0F, Sheep.Age)
            Assert.Equal("Lactating Ewe", Sheep.AnimalType)

            ' After the last simulation is overwritten with a bad file, the next start reports
            ' Open Simulation and rewrites that file with the default, whose first line is
            ' Lactating Ewe.
            IO.File.WriteAllLines(LastSimulation, {"Ram", "old"})
            Dim Captions As New List(Of String)
            Dim Clicker As Timer = AnswerMessages("OK", Captions)
            LoadDefaultData()
            Clicker.Stop()
            Assert.Equal({"Open Simulation"}, Captions)
            Assert.Equal("Lactating Ewe", IO.File.ReadLines(LastSimulation).First())
        Finally
            StartLikeMain()
            UseRumDefAdj = True
            IO.Directory.Delete(AppPath, True)
            AppPath = OldAppPath
        End Try
    End Sub

    <Fact>
    Public Sub SplashScreenShowsTheVersionAndClosesByItself()
        StartLikeMain()
        Dim Splash As New frmSplashScreen
        Dim Watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Splash.ShowDialog()
        ' ShowDialog returns only when the splash screen closes itself, which must take between 1
        ' and 10 seconds.
        Assert.InRange(Watch.Elapsed.TotalSeconds, 1, 10)
        Assert.Equal("Version " & Major & "." & Minor & "." & Revision, Splash.lblVersion.Text)
        Splash.Dispose()
    End Sub
End Class
