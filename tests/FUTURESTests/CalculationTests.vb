' Calculation of a model by the call that the GUI's "Calculate and Save" makes (finalform.CalculateModelWithCancelGUIAsync):
' the model is saved, then Model.Calculate runs on a pool thread with a progress reporter and a cancellation token.
Public Class CalculationTests

    ''' <summary>
    ''' A new model in a new .ftrs database, its well given an oil-rate decline (as the well's edit form sets it) in
    ''' each scenario with the plateau rate given, then saved and calculated over five years; returns the oil
    ''' rates (per calendar day) of the well's forecast profile, one a report step while the well is open.
    ''' </summary>
    Private Shared Function CalculatedWellOilRates(FileName As String, Setup As Action(Of Model), ParamArray PlateauRates As Double()) As Double()
        Dim App = API.GetFUTURESApp("")
        Dim M = API.CreateNewModel("Calc", CreateFtrsDatabase(App, FileName))
        Setup?.Invoke(M)
        M.TimeSteps.EndDate = M.TimeSteps.StartDate.AddYears(5)
        For i = 0 To PlateauRates.Length - 1
            Dim Decline = DirectCast(M.Reservoirs.First.WellSegments.First()(M.Scenarios(i)), WellProperties).ProductionModel.OilWaterDeclineModel
            Decline.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend
            Decline.RateModel.TechnicalUR = 2000000
            Decline.RateModel.SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(PlateauRates(i), Decline.RateModel.CumHydrocarbonAtPredictionStart)
        Next
        M.SaveRunToFile()
        Dim Progress As New Progress(Of (Integer, String))(Sub(t) Return)
        Assert.True(Task.Factory.StartNew(Function() M.Calculate(Now, Progress, False, New Threading.CancellationTokenSource().Token)).Result)
        Assert.False(M.ErrorEncounteredDuringCalculation)
        Dim Profile = M.ForecastDefinitions.First.ForecastRun.GetProductionProfile(M.Reservoirs.First.WellSegments.First.Name)
        Dim Rates = Profile.Oil.GetArray_RatePerCalendarDay()
        M.Delete()
        Return Rates
    End Function

    Private Shared Sub InTempDatabase(Test As Action(Of String))
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_Calculation_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            Test(FileName)
        Finally
            DisposeOfDatabasesOnceWritten(FUTUREApplication.Instance)
        End Try
    End Sub

    <Fact>
    Public Sub CalculatesAForecastProfileForAModelWithAReservoirAndAWell()
        ' The forecast run takes the well's decline from the model, and a head node without a maximum well count
        ' (NaN) does not abandon it.
        InTempDatabase(Sub(F)
                           Dim Rates = CalculatedWellOilRates(F, Nothing, 1000)
                           Assert.Equal(61, Rates.Length)
                           Assert.Equal(1000.0, Rates(0), 6)
                       End Sub)
    End Sub

    <Fact>
    Public Sub AMaximumWellCountOfZeroAbandonsTheWell()
        InTempDatabase(Sub(F) Assert.All(CalculatedWellOilRates(F, Sub(M) DirectCast(M.Networks.First.HeadNode.ForecastProperties, NodeProperties).MaxWellCount = 0, 1000), Sub(R) Assert.Equal(0.0, R)))
    End Sub

    <Fact>
    Public Sub TheForecastUsesThePropertiesOfItsScenario()
        InTempDatabase(Sub(F) Assert.Equal(2500.0, CalculatedWellOilRates(F, Sub(M) M.ForecastDefinitions.First.ScenarioRun = M.AddNewScenario("High"), 1000, 2500)(0), 6))
    End Sub

    ''' <summary>
    ''' A spreadsheet export (as EditSpreadsheetExportForm defines it) runs at the end of a calculation with "spreadsheet
    ''' exports" ticked: the well's oil rate, averaged between the dates in the workbook's date range, is written from
    ''' the destination cell down and the workbook saved.
    ''' </summary>
    <Fact>
    Public Sub WritesTheWellsOilRateToASpreadsheetExport()
        Dim Book = Path.Combine(Path.GetTempPath, "FUTURES_Export_" & Guid.NewGuid.ToString("N") & ".xlsx")
        Dim Rates As Double() = Nothing
        Try
            InTempDatabase(
                Sub(F)
                    Rates = CalculatedWellOilRates(F,
                        Sub(M)
                            Dim Wb = ADONETUtilities.GetOrCreateSpreadsheetGearWorkbookForWriting(Book)
                            Dim Dates = ADONETUtilities.GetRangeSSG(ADONETUtilities.FindOrCreateExcelSheetSSG(Wb, "Forecast", True), 1, 1, 3, 1)
                            Utilities.FillRangeWithArray_1_DimDates(Dates, True, {M.TimeSteps.StartDate, M.TimeSteps.StartDate.AddYears(1), M.TimeSteps.StartDate.AddYears(2)})
                            Wb.Save()
                            Wb.Close()
                            M.ExecuteSpreadsheetExportsFlag = True
                            With New SpreadsheetExport(M.ForecastDefinitions.First, "Oil export")
                                .Enabled = True
                                .SourceEntity = M.Reservoirs.First.WellSegments.First
                                .InputType = SpreadsheetInputOrExport.InputTypes.OilPerCalendarDay
                                .SpreadsheetAddress = Book
                                .DateRange = "Forecast!A1:A3"
                                .ExcelRange = "Forecast!B1"
                            End With
                        End Sub, 1000)
                End Sub)
            Dim Sheet = ADONETUtilities.GetSpreadsheetGearWorkbook(Book).Worksheets("Forecast")
            ' The declining monthly rates, averaged over each year (months differ by a few days: within 0.1 %)
            For YearIndex = 0 To 1
                Dim Mean = Rates.Skip(12 * YearIndex).Take(12).Average
                Assert.InRange(CDbl(Sheet.Cells(YearIndex, 1).Value), Mean * 0.999, Mean * 1.001)
            Next
        Finally
            File.Delete(Book)
        End Try
    End Sub

End Class
