' Calculation of a model by the call that the GUI's "Calculate and Save" makes (finalform.CalculateModelWithCancelGUIAsync):
' Model.Calculate on a pool thread with a progress reporter and a cancellation token, after the model is saved.
Public Class CalculationTests

    <Fact>
    Public Sub CalculatesAForecastProfileForAModelWithAReservoirAndAWell()
        Dim App = API.GetFUTURESApp("")
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_Calculation_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            App.CreateFtrsDatabase(FileName)
            Dim M = API.CreateNewModel("Calc", App.FutureDatabaseFromAddress(FileName))
            ' As the dialog does: start and end dates, then save.
            M.TimeSteps.StartDate = #1/1/2025#
            M.TimeSteps.EndDate = #1/1/2030#
            ' As the well's edit form does: an oil-rate decline with an ultimate recovery and a plateau rate.
            With DirectCast(M.Reservoirs.First.WellSegments.First()(M.Scenarios.First), WellProperties).ProductionModel.OilWaterDeclineModel.RateModel
                .TechnicalUR = 2000000
                .SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(1000, .CumHydrocarbonAtPredictionStart)
            End With
            M.SaveRunToFile()
            Dim Progress As New Progress(Of (Integer, String))(Sub(t) Return)
            Dim Ok = Task.Factory.StartNew(Function() M.Calculate(Now, Progress, False, New Threading.CancellationTokenSource().Token)).Result
            Assert.True(Ok)
            Assert.False(M.ErrorEncounteredDuringCalculation)
            Dim Fc = M.ForecastDefinitions.First.ForecastRun
            Dim Profile = Fc.GetProductionProfile(M.Reservoirs.First.WellSegments.First.Name)
            Assert.NotNull(Profile)
            Dim WP = DirectCast(M.Reservoirs.First.WellSegments.First()(M.Scenarios.First), WellProperties)
            File.WriteAllText("/tmp/calc_dbg.txt", $"type={WP.ProductionModel.ProductionModelType} pot={WP.ProductionModel.PotentialOilRateAtPredictionStart} dq={WP.ProductionModel.OilWaterDeclineModel.RateModel.dQ_dX_OnPlateau} oc={WP.OilConstraint} up={WP.ProductionModel.Uptime} plat={WP.ProductionModel.OilWaterDeclineModel.RateModel.UsePlateau} pso={WP.ProductionModel.OilWaterDeclineModel.RateModel.PredictionStartOption} UB={Profile.UpperBound} P={M.ProblemsEncounteredDuringCalculation} mP={M.MinorProblemsEncounteredDuringCalculations} cum={String.Join(",", Profile.Oil.GetCumArray(False))} rate={String.Join(",", Profile.Oil.GetArray_RatePerCalendarDay())} cummetric={String.Join(",", Profile.Oil.GetCumArray(True).Take(3))} ncs={Fc.NumberOfCalculationSteps} nrs={Fc.NumberOfReportingSteps} fe={Fc.ErrorEncounteredDuringCalculation} last={Fc.LastCompletedTimeStepIndex} ts={M.TimeSteps.EndDate}")
            M.Delete()
        Finally
            App.DisposeOfAllDatabasesInUse()
            File.Delete(FileName)
        End Try
    End Sub

End Class
