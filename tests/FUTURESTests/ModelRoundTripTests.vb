' Round trip of a model through a new .ftrs database by the program's own calls (API.vb): a model with a reservoir and
' a well, given names and properties, is saved under the Community licence and opened again from the database file; and
' the calls of README's example of another program, ending in ShutDown.
Public Class ModelRoundTripTests

    <Fact>
    Public Sub SavesAModelWithAReservoirAndAWellAndOpensItAgain()
        Dim App = API.GetFUTURESApp("")
        Assert.Equal(LicenceLevels.Community, App.LicenceLevelHeld)
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_ModelRoundTrip_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            App.CreateFtrsDatabase(FileName)
            Dim M = API.CreateNewModel("Round trip", App.FutureDatabaseFromAddress(FileName))
            ' A new model holds one reservoir with one well under the head node of its production network.
            Dim Res = Assert.Single(M.Reservoirs)
            Dim Wll = Assert.Single(Res.WellSegments)
            Res.Name = "North Reservoir"
            Wll.Name = "N-1"
            Wll.CumOilAtPredStart = 12345
            Dim Sc = M.Scenarios.First
            DirectCast(Res(Sc), ReservoirProperties).OilValue = 65
            DirectCast(Wll(Sc), WellProperties).OilConstraint = 2500
            M.SaveRunToFile()
            Dim RunID = M(False).ID
            ' The model is closed (Delete takes it out of memory, not out of the database) and the database let go.
            M.Delete()
            DisposeOfDatabasesOnceWritten(App)
            Dim Opened = API.OpenModel(App.FutureDatabaseFromAddress(FileName).DatabaseRunFromId(RunID), False)
            Assert.NotSame(M, Opened)
            Assert.Equal("Round trip", Opened.Name)
            Dim Res2 = Assert.Single(Opened.Reservoirs)
            Assert.Equal("North Reservoir", Res2.Name)
            Dim Wll2 = Assert.Single(Res2.WellSegments)
            Assert.Equal("N-1", Wll2.Name)
            Assert.Same(Opened.Networks.First.HeadNode, Wll2.ParentNode)
            Assert.Equal(12345.0, Wll2.CumOilAtPredStart, 6)
            Dim Sc2 = Assert.Single(Opened.Scenarios)
            Assert.Equal(65.0, DirectCast(Res2(Sc2), ReservoirProperties).OilValue, 6)
            Assert.Equal(2500.0, DirectCast(Wll2(Sc2), WellProperties).OilConstraint, 6)
        Finally
            DisposeOfDatabasesOnceWritten(App)
        End Try
    End Sub

    ''' <summary>
    ''' Job 103, as README.md shows another program calling Core: a model created in a new .ftrs under the Community
    ''' licence, saved, opened, calculated; ShutDown with it open closes it and returns. ShutDown ends the session (its
    ''' models and databases), so tests/run runs this class in a process of its own.
    ''' </summary>
    <Fact>
    Public Sub ShutDownClosesTheModelsLeftOpen()
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_Example_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Dim App = API.GetFUTURESApp("") ' a blank licence: the free Community licence
        App.CreateFtrsDatabase(FileName)
        Dim Db = App.FutureDatabaseFromAddress(FileName)
        Dim M = API.CreateNewModel("Example", Db)
        M.SaveRunToFile()
        Db.PauseUntilBackgroundTransactionsExecuted("") ' the save is written in the background
        Dim Run = Db.DatabaseRunFromId(M.DatabaseRunOpenedFromID)
        M.Delete() ' closed
        Dim Opened = API.OpenModel(Run, False)
        Assert.True(Opened.Calculate(Now, New Progress(Of (Integer, String))(Sub(P) Return), False, Threading.CancellationToken.None))
        App.ShutDown()
        Assert.True(Opened.IsDeleted)
        Assert.Empty(App.Models)
        Assert.Empty(App.FutureDatabasesInUse)
    End Sub

    ''' <summary>
    ''' Job 30, through Core's API: a variant forecast saved while its standard forecast is disabled keeps its
    ''' own flag: once the model is opened again and the standard forecast enabled, the variant is enabled too.
    ''' </summary>
    <Fact>
    Public Sub AVariantOfADisabledForecastIsSavedWithItsOwnFlag()
        Dim App = API.GetFUTURESApp("")
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_ModelRoundTrip_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            App.CreateFtrsDatabase(FileName)
            Dim M = API.CreateNewModel("Variants", App.FutureDatabaseFromAddress(FileName))
            Dim Standard As New ForecastDefinition(M, "Standard")
            Dim Var As New ForecastDefinition(M, "Variant") With {.ParentStandardForecastDefinition = Standard}
            Standard.Enabled = False
            M.SaveRunToFile()
            Dim RunID = M(False).ID
            M.Delete()
            DisposeOfDatabasesOnceWritten(App)
            Dim Opened = API.OpenModel(App.FutureDatabaseFromAddress(FileName).DatabaseRunFromId(RunID), False)
            Assert.False(Opened.ForecastFoundFromName("Variant").Enabled)
            Opened.ForecastFoundFromName("Standard").Enabled = True
            Assert.True(Opened.ForecastFoundFromName("Variant").Enabled)
        Finally
            DisposeOfDatabasesOnceWritten(App)
        End Try
    End Sub

End Class
