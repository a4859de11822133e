''' <summary>
''' Exercises conversion of saved simulation files between US and EU number formats. A simulation
''' saved under en-US is written out as an EU copy, then converted back through the main form's menu
''' and opened. A malformed file and a file that is not a simulation are checked for the messages
''' they raise. Timers from AnswerMessages answer the message boxes and file dialogs, and their
''' captions record the order in which the boxes appeared.
''' </summary>
Public Class ConvertTests
    <Fact>
    Public Sub SimulationConvertedToEUAndBackOpensWithTheSameValues()
        Dim OldCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The culture is pinned to en-US so that the saved file uses a point as its decimal sign.
        ' It is restored in Finally because the thread culture outlasts this test.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(Folder)
        Try
            ShowMain()
            Sheep.SBW = 62.5F
            Sheep.AddFeedToRation(NewFeed("Hay, 2nd cut", 12.5F), 1.25F)
            Dim File As String = IO.Path.Combine(Folder, "ewe.shp")
            SaveSimulation(File)

            Dim Captions As New List(Of String)
            Dim Clicker As Timer = AnswerMessages("No", Captions)
            ' The EU copy is written beside the original with " (EU)" added before the extension,
            ' and 62.5 appears there as 62,5 on a line of its own.
            ConvertSimDataFile(File, False)
            Clicker.Stop()
            Dim EUText As String = IO.File.ReadAllText(IO.Path.Combine(Folder, "ewe (EU).shp"))
            Assert.Contains(Environment.NewLine & "62,5" & Environment.NewLine, EUText)
            Assert.Contains("Hay, 2nd cut", EUText)

            LastDirectory = Folder
            Clicker = AnswerMessages("Yes", Captions)
            Dim Picker As Timer = AnswerMessages("Open", Captions, IO.Path.Combine(Folder, "ewe (EU).shp"))
            ' The first caption comes from the EU conversion above, which was answered No. The
            ' menu then picks the EU file in the Open dialog, and its completion box is answered
            ' Yes, after which the converted file, named with " (US)" added, is open with the
            ' saved values.
            frmMain.mnuConvertUS.PerformClick()
            Picker.Stop()
            Clicker.Stop()
            Assert.Equal({"Conversion Complete", "Open", "Conversion Complete"}, Captions)
            Assert.Equal(62.5F, Sheep.SBW, 3)
            Assert.Equal(12.5F, CType(Sheep.Ration(0), clsFeed).CP)
            Assert.Equal(1.25F, CSng(Sheep.QtyFed(0)))
            Assert.Equal("ewe (EU) (US).shp", LastSimName)
            Assert.Equal("Small Ruminant Nutrition System - ewe (EU) (US).shp", frmMain.Text)

            ' In this two-line file a word stands where a number is read. It converts, but opening
            ' it raises Open Simulation, and the default lactating ewe is loaded instead.
            IO.File.WriteAllLines(IO.Path.Combine(Folder, "bad.shp"), {"Ram", "old"})
            Captions.Clear()
            Dim Answer As Timer = AnswerMessages("OK", Captions)
            Clicker = AnswerMessages("Yes", Captions)
            Picker = AnswerMessages("Open", Captions, IO.Path.Combine(Folder, "bad.shp"))
            frmMain.mnuConvertUS.PerformClick()
            Picker.Stop()
            Clicker.Stop()
            Answer.Stop()
            Assert.Equal({"Open", "Conversion Complete", "Open Simulation"}, Captions)
            Assert.Equal("Default Lactating Ewe.shp", LastSimName)
        Finally
            frmMain.Close()
            Threading.Thread.CurrentThread.CurrentCulture = OldCulture
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub OnlySimulationFilesAreConverted()
        StartLikeMain()
        Dim Captions As New List(Of String)
        Dim Clicker As Timer = AnswerMessages("OK", Captions)
        ' A name without the .shp extension is refused with a single Convert Simulation File
        ' message, and nothing else is shown.
        ConvertSimDataFile(IO.Path.Combine(IO.Path.GetTempPath(), "ewe.txt"), True)
        Clicker.Stop()
        Assert.Equal({"Convert Simulation File"}, Captions)
    End Sub
End Class
