''' <summary>
''' Checks clsSheep's ration bookkeeping. A simulation saved to a temporary file and loaded again
''' must yield a new clsSheep whose animal, environment and feed values equal the old one's. The
''' ration must also keep its feeds and the parallel QtyFed amounts in step when a feed repeats or
''' is removed.
''' </summary>
Public Class FeedTests
    <Fact>
    Public Sub SavedSimulationOpensWithTheSameAnimalFeedsAndAmounts()
        Dim File As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".shp")
        Sheep = New clsSheep("Lactating Does")
        Sheep.Yn = 2.25F
        Sheep.BCS = 2.5F
        Sheep.DaysPreg = 90
        Sheep.Tc = -5
        Sheep.FOM_Mode = clsSheep.FOM_Mode_Enum.FOM_IDM
        Sheep.AddFeedToRation(NewFeed("Hay", 10), 1.25F)
        Dim Meal As clsFeed = NewFeed("Meal", 44.5F)
        Meal.Category = "Protein Concentrate"
        ' An empty reference number and a different category check that these text fields survive
        ' the round trip.
        Meal.IntRefNum = ""
        Meal.Ca = 0.35F
        Sheep.AddFeedToRation(Meal, 0.3F)
        ' Saved holds on to the old object because LoadSimulation replaces the global Sheep.
        ' NotSame below shows that a fresh object was read rather than the old one kept.
        Dim Saved As clsSheep = Sheep
        Try
            SaveSimulation(File)
            LoadSimulation(File)
        Finally
            IO.File.Delete(File)
        End Try

        Assert.NotSame(Saved, Sheep)
        For Each Name As String In {"AnimalType", "Age", "BCS", "SRWat25", "F", "DaysPreg", "Wc", "Yn", "PP", "PQ", "Wool", "Tc", "Tp", "Wind", "Rainfall", "HDist", "VDist", "FOM_Mode"}
            ' CallByName reads each named property by late binding, so a single loop compares them
            ' all. SBW is compared separately, allowing a difference past the third decimal.
            Assert.Equal(CallByName(Saved, Name, CallType.Get), CallByName(Sheep, Name, CallType.Get))
        Next
        Assert.Equal(Saved.SBW, Sheep.SBW, 3)
        Assert.Equal(2, Sheep.Ration.Count)
        For i As Integer = 0 To 1
            For Each Field As Reflection.FieldInfo In GetType(clsFeed).GetFields()
                ' Every public field of clsFeed is compared through reflection, so a field added
                ' to clsFeed is covered here without editing the test.
                Assert.Equal(Field.GetValue(Saved.Ration(i)), Field.GetValue(Sheep.Ration(i)))
            Next
        Next
        Assert.Equal(Saved.QtyFed.ToArray(), Sheep.QtyFed.ToArray())
    End Sub

    <Fact>
    Public Sub RationIgnoresARepeatedFeedAndRemovesTheAmountWithItsFeed()
        Sheep = New clsSheep("Ram")
        Dim Hay As clsFeed = NewFeed("Hay", 10)
        Sheep.AddFeedToRation(Hay, 1.0F)
        Sheep.AddFeedToRation(NewFeed("Meal", 40), 0.5F)
        ' A second feed named Hay is ignored even though its CP and amount differ: the count stays
        ' two, the amounts stay 1 and 0.5, and the first Hay's CP of 10 remains.
        Sheep.AddFeedToRation(NewFeed("Hay", 12), 9.0F)
        Assert.Equal(2, Sheep.Ration.Count)
        Assert.Equal(New Object() {1.0F, 0.5F}, Sheep.QtyFed.ToArray())
        Assert.Equal(10.0F, CType(Sheep.Ration(0), clsFeed).CP)

        Sheep.RemoveFeedFromRation(Hay)
        Assert.Equal("Meal", CType(Sheep.Ration(0), clsFeed).FeedName)
        Assert.Equal(New Object() {0.5F}, Sheep.QtyFed.ToArray())
        Assert.Equal(1, Sheep.NF)

        ' A new object named Meal still removes the ration's Meal, so removal does not need the
        ' same instance, and it leaves the ration empty.
        Sheep.RemoveFeedFromRation(NewFeed("Meal", 40))
        Assert.Equal(0, Sheep.Ration.Count + Sheep.QtyFed.Count + Sheep.NF)
    End Sub
End Class
