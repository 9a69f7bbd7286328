' Calculate and Save (job 9: finalform's OK with "This computer", CalculationProgress, Model.Calculate) and the same
' through FUTURES.Core's API (job 103): a model with a reservoir, a well on an oil-rate decline and a node, in a new
' .ftrs made and saved at once (the new database is not yet due for its maintenance), calculated, and its well's
' forecast read back from the file: rates positive and declining over the steps, cumulative = rates x days.
' Also: deleting a reservoir takes its wells with it.
Imports System.Windows.Forms
Imports FUTURES.GUI

Public Class CalculateAndSaveTests

    ''' <summary>A new model in a new .ftrs, its well on an exponential oil-rate decline of 1000/d and 2 MMbbl UR, over five years.</summary>
    Private Shared Function NewDeclineModel(App As FUTUREApplication, FileName As String, Create As Func(Of String, FUTUREDatabase, Model)) As Model
        App.CreateFtrsDatabase(FileName)
        Dim Db = App.FutureDatabaseFromAddress(FileName)
        Assert.True((Now - Db.DateOfLastMaintenance).TotalDays < 1) ' a database made now is not due for maintenance
        Dim M = Create("Calc", Db)
        M.TimeSteps.EndDate = M.TimeSteps.StartDate.AddYears(5)
        Dim Decline = DirectCast(M.Reservoirs.First.WellSegments.First()(M.Scenarios(0)), WellProperties).ProductionModel.OilWaterDeclineModel
        Decline.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend
        Decline.RateModel.TechnicalUR = 2000000
        Decline.RateModel.SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(1000, Decline.RateModel.CumHydrocarbonAtPredictionStart)
        Return M
    End Function

    ''' <summary>The calculated model closed (by Close) and the file opened again: its forecast of the well, as stored, is checked.</summary>
    Private Shared Sub AssertStoredForecastDeclines(App As FUTUREApplication, M As Model, FileName As String, Close As Action)
        Dim RunID = M(False).ID, WellName = M.Reservoirs.First.WellSegments.First.Name
        M.Database.PauseUntilBackgroundTransactionsExecuted("")
        Close()
        DisposeOfDatabasesOnceWritten(App)
        Dim Run = App.FutureDatabaseFromAddress(FileName).DatabaseRunFromId(RunID)
        Dim P = Run.GetProfileRuns.First.GetProductionProfile(WellName)
        Dim Rates = P.Oil.GetArray_RatePerCalendarDay(), Cums = P.Oil.GetCumArray(False)
        Assert.Equal(1000.0, Rates(0), 6)
        For i = 1 To 59
            Assert.InRange(Rates(i), 1.0, Rates(i - 1) * 0.999)
            Assert.Equal(Rates(i) * (P.Dates(i + 1) - P.Dates(i)).TotalDays, Cums(i + 1) - Cums(i), 3)
        Next
        Assert.Single(API.OpenModel(Run, True).Reservoirs)
    End Sub

    <Fact>
    Public Sub CalculatesAndSavesThroughTheAPI()
        Dim App = API.GetFUTURESApp("")
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_CalcApi_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            Dim M = NewDeclineModel(App, FileName, Function(N, Db) API.CreateNewModel(N, Db))
            M.SaveRunToFile()
            Assert.True(Task.Factory.StartNew(Function() M.Calculate(Now, New Progress(Of (Integer, String))(Sub(t) Return), False, New Threading.CancellationTokenSource().Token)).Result)
            Assert.False(M.ErrorEncounteredDuringCalculation)
            AssertStoredForecastDeclines(App, M, FileName, AddressOf M.Delete)
        Finally
            DisposeOfDatabasesOnceWritten(App)
        End Try
    End Sub

    ''' <summary>
    ''' As ShowCalculateModelDialog: finalform for the model on the main window, OK with "This computer"; message boxes
    ''' (the calculation summary) are answered OK and kept, the progress dialog left to close itself.
    ''' </summary>
    <Fact>
    Public Sub CalculatesAndSavesThroughFinalform()
        If frmMainV2.Instance Is Nothing Then Call New frmMainV2().Show()
        frmMainV2.Instance.MyFutureUserSettings.IsUsingCommunityLicence = True
        frmMainV2.Instance.ReadLicenceLevelFromSettings()
        Dim App = API.GetFUTURESApp("")
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_CalcGui_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Dim Dialogs As New List(Of String)
        Using Closer As New Timer With {.Interval = 200, .Enabled = True}
            AddHandler Closer.Tick, Sub()
                                        For Each F In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso Not TypeOf x Is CalculationProgress).ToList
                                            Dialogs.Add(F.Text)
                                            Dim B = F.Controls.OfType(Of Button).FirstOrDefault(Function(x) {"OK", "Yes"}.Contains(x.Text.Replace("&", "")))
                                            If B Is Nothing Then F.Close() Else B.PerformClick()
                                        Next
                                    End Sub
            Dim M As Model = Nothing
            Try
                M = NewDeclineModel(App, FileName, Function(N, Db) frmMainV2.Instance.CreateNewModel(N, Db))
                Dim Final As New finalform(M)
                Final.Show(frmMainV2.Instance)
                Application.DoEvents()
                Final.RunOnThisComputerRadioButton.Checked = True
                Final.final_ok.PerformClick()
                Dim Waited = Stopwatch.StartNew
                Do While Final.DialogResult = DialogResult.None AndAlso Waited.Elapsed.TotalSeconds < 180
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                Loop
                Assert.Equal(DialogResult.OK, Final.DialogResult)
                Assert.Equal("Evvezo FUTURES", Assert.Single(Dialogs)) ' the calculation summary
                Assert.False(M.ErrorEncounteredDuringCalculation Or M.ProblemsEncounteredDuringCalculation)
                M.ChangesMadeButNotSaved = False
                AssertStoredForecastDeclines(App, M, FileName, Sub() frmMainV2.Instance.CloseModel(M, False))
            Finally
                If M IsNot Nothing AndAlso Not M.IsDeleted Then M.ChangesMadeButNotSaved = False : frmMainV2.Instance.CloseModel(M, False)
                DisposeOfDatabasesOnceWritten(App)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DeletingAReservoirDeletesItsWells()
        Dim M = API.CreateNewModel("Delete", API.GetFUTURESApp("").DBForNewRuns)
        Try
            Dim R2 As New Reservoir(M, "R2")
            Dim W2 As New Well(M.Networks.First.HeadNode, R2, "W2")
            R2.Delete()
            Assert.True(W2.IsDeleted)
            Assert.DoesNotContain(W2, M.WellElements)
            Assert.DoesNotContain(W2, M.Networks.First.HeadNode.ChildNodes)
            Assert.Single(M.WellElements)
        Finally
            M.Delete()
        End Try
    End Sub

End Class
