Public Class StartTests
    <Fact>
    Public Sub LoadDefaultDataCreatesTheSettingsAndReadsThemBack()
        Dim OldAppPath As String = AppPath
        AppPath = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(AppPath)
        Try
            StartLikeMain()
            LoadDefaultData()
            Assert.True(IO.File.Exists(IO.Path.Combine(AppPath, "SheepDefaultData.dat")))
            Assert.True(IO.File.Exists(IO.Path.Combine(AppPath, "Default Lactating Ewe.shp")))

            Sheep.Age = 5
            SaveSimulation(LastSimulation)
            AutoRun = True
            SaveDefaultData(AppPath & "\SheepDefaultData.dat")
            AutoRun = False
            Sheep = Nothing

            LoadDefaultData()
            Assert.True(AutoRun)
            Assert.Equal(5.0F, Sheep.Age)
            Assert.Equal("Lactating Ewe", Sheep.AnimalType)
        Finally
            AutoRun = False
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
        Assert.InRange(Watch.Elapsed.TotalSeconds, 1, 10)
        Assert.Equal("Version " & Major & "." & Minor & "." & Revision, Splash.lblVersion.Text)
        Splash.Dispose()
    End Sub
End Class
