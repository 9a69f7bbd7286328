' Calculation of a model by the call that the GUI's "Calculate and Save" makes (finalform.CalculateModelWithCancelGUIAsync):
' the model is saved, then Model.Calculate runs on a pool thread with a progress reporter and a cancellation token.
Public Class CalculationTests

    ''' <summary>
    ''' A new model in a new .ftrs database, its well given an oil-rate decline (as the well's edit form sets it) in
    ''' each scenario with the plateau rate given, then saved and calculated over five years; returns the oil
    ''' rates (per calendar day) of the well's forecast profile, one a report step while the well is open.
    ''' </summary>
    Private Shared Function CalculatedWellOilRates(FileName As String, Setup As Action(Of Model), ParamArray PlateauRates As Double()) As Double()
        Dim M = NewSavedModel(FileName, Setup, PlateauRates)
        Dim Run = Calculated(M)
        Dim Rates = WellOilRates(Run)
        M.Delete()
        Return Rates
    End Function

    Private Shared Function NewSavedModel(FileName As String, Setup As Action(Of Model), PlateauRates As Double()) As Model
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
        Return M
    End Function

    Private Shared Function Calculated(M As Model) As ForecastRun
        Dim Progress As New Progress(Of (Integer, String))(Sub(t) Return)
        Assert.True(Task.Factory.StartNew(Function() M.Calculate(Now, Progress, False, New Threading.CancellationTokenSource().Token)).Result)
        Assert.False(M.ErrorEncounteredDuringCalculation)
        Return M.ForecastDefinitions.First.ForecastRun
    End Function

    Private Shared Function WellOilRates(Run As ForecastRun) As Double()
        Return Run.GetProductionProfile(Run.Reservoirs.First.WellSegments.First.Name).Oil.GetArray_RatePerCalendarDay()
    End Function

    ''' <summary>A planned change (on the head node, where Add Planned Change puts it) that starts after the given years.</summary>
    Private Shared Sub AddPlannedChange(M As Model, Years As Integer, Change As Action(Of PlannedChangeProperties))
        Dim P = DirectCast(M.AddNewEntity(GetType(PlannedChange))(M.Scenarios.First), PlannedChangeProperties)
        P.TerminationDate = M.TimeSteps.StartDate.AddYears(Years)
        Change(P)
    End Sub

    ''' <summary>
    ''' A spreadsheet export of the model's well (as EditSpreadsheetExportForm defines it) into a new workbook Book, whose
    ''' sheet "Forecast" holds the run's start date and the dates one and two years on in A1:A3; exports are ticked to run.
    ''' </summary>
    Private Shared Sub AddSpreadsheetExport(M As Model, Book As String, Name As String, InputType As SpreadsheetInputOrExport.InputTypes, ExcelRange As String)
        Dim Wb = ADONETUtilities.GetOrCreateSpreadsheetGearWorkbookForWriting(Book)
        Dim Dates = ADONETUtilities.GetRangeSSG(ADONETUtilities.FindOrCreateExcelSheetSSG(Wb, "Forecast", True), 1, 1, 3, 1)
        Utilities.FillRangeWithArray_1_DimDates(Dates, True, {M.TimeSteps.StartDate, M.TimeSteps.StartDate.AddYears(1), M.TimeSteps.StartDate.AddYears(2)})
        Wb.Save()
        Wb.Close()
        M.ExecuteSpreadsheetExportsFlag = True
        With New SpreadsheetExport(M.ForecastDefinitions.First, Name)
            .Enabled = True
            .SourceEntity = M.Reservoirs.First.WellSegments.First
            .InputType = InputType
            .SpreadsheetAddress = Book
            .DateRange = "Forecast!A1:A3"
            .ExcelRange = ExcelRange
        End With
    End Sub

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
    ''' A reservoir gas of gravity 0.7 with 5 % CO2 and 10 % N2 (methane 0.65, as the reservoir's edit form writes it): the
    ''' forecast's material balance corrects the pseudocritical temperature by nitrogen's temperature term (-16.2 °R) and
    ''' the pseudocritical pressure by its pressure term (-24.61 psia).
    ''' </summary>
    <Fact>
    Public Sub NitrogenCorrectsEachPseudocriticalPropertyByItsOwnTerm()
        InTempDatabase(
            Sub(F)
                Dim M = NewSavedModel(F, Sub(N)
                                             With DirectCast(N.Reservoirs.First()(N.Scenarios(0)), ReservoirProperties).GasComposition
                                                 .C(1, 0) = 0.65 : .CO2(0) = 0.05 : .N2(0) = 0.1 : .SpecificGravity(0) = 0.7
                                             End With
                                         End Sub, {1000})
                Dim MB = Calculated(M).Reservoirs.First.ForecastProperties.MaterialBalance
                Dim Values = {MB.PseudocriticalTemperature, MB.PseudocriticalPressure}
                M.Delete()
                Assert.Equal(362.94, Values(0), 2)
                Assert.Equal(647.2, Values(1), 2)
            End Sub)
    End Sub

    ''' <summary>
    ''' Planned changes cap the head node's oil at 800/d after one year and at 100/d after three. A program calling Core
    ''' calculates the run up to an interim date (after two years), then on to its end: the later change applies too.
    ''' </summary>
    <Fact>
    Public Sub APlannedChangeAfterAnInterimDateAppliesWhenTheRunGoesOn()
        InTempDatabase(
            Sub(F)
                Dim M = NewSavedModel(F, Sub(N)
                                             AddPlannedChange(N, 1, Sub(P) P.OilConstraint = 800)
                                             AddPlannedChange(N, 3, Sub(P) P.OilConstraint = 100)
                                         End Sub, {1000})
                Dim Run = M.ForecastDefinitions.First.API_SetUpForecastRun(False)
                Run.CalculateSingleCase(M.TimeSteps.StartDate.AddYears(2))
                Run.CalculateSingleCase()
                Dim Rates = WellOilRates(Run)
                M.Delete()
                Assert.Equal(1000.0, Rates(0), 6)
                Assert.All(Rates.Skip(13).Take(23), Sub(R) Assert.InRange(R, 1.0, 800.001))
                Assert.All(Rates.Skip(37).Take(23), Sub(R) Assert.InRange(R, 1.0, 100.001))
            End Sub)
    End Sub

    ''' <summary>
    ''' A planned change after one year sets the head node's transformation factors (oil to oil 0.5). The calculation,
    ''' reporting impacts as a forecast does by default, measures the change against the node without it: half the oil.
    ''' </summary>
    <Fact>
    Public Sub TheImpactOfNewTransformationFactorsIsMeasuredAgainstTheFactorsTheyReplace()
        InTempDatabase(
            Sub(F)
                Dim M = NewSavedModel(F, Sub(N) AddPlannedChange(N, 1, Sub(P)
                                                                          P.NewTransformationFactors = True
                                                                          P.UseTransformationFactors = True
                                                                          P.OilToOilTransFactor = 0.5
                                                                      End Sub), {1000})
                Dim Run = Calculated(M)
                Dim Impact = Run.PlannedChanges.First.Impacts.Single.Oil
                Dim WellOil = WellOilRates(Run)(12)
                M.Delete()
                Assert.Equal(-0.5 * WellOil, Impact, 3)
            End Sub)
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
                    Rates = CalculatedWellOilRates(F, Sub(M) AddSpreadsheetExport(M, Book, "Oil export", SpreadsheetInputOrExport.InputTypes.OilPerCalendarDay, "Forecast!B1"), 1000)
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

    ''' <summary>
    ''' A whole-profile export into a block of two rows of twelve cells: each date's 24 values fill the block row by row
    ''' (the dates run down a column, so each date's block starts a row lower), and nothing is written beside it.
    ''' </summary>
    <Fact>
    Public Sub WritesAProfileExportRowByRowInsideItsRange()
        Dim Book = Path.Combine(Path.GetTempPath, "FUTURES_Export_" & Guid.NewGuid.ToString("N") & ".xlsx")
        Try
            InTempDatabase(
                Sub(F)
                    CalculatedWellOilRates(F, Sub(M) AddSpreadsheetExport(M, Book, "Profile export", SpreadsheetInputOrExport.InputTypes.Profile, "Forecast!B1:M2"), 1000)
                End Sub)
            Dim Sheet = ADONETUtilities.GetSpreadsheetGearWorkbook(Book).Worksheets("Forecast")
            ' Rows 1 to 3 start with each date's first twelve values (the export's name second); row 4 holds the last
            ' date's other twelve (its oil cumulative third); column N stays empty.
            For Row = 0 To 2
                Assert.Equal("Profile export", Sheet.Cells(Row, 2).Value)
            Next
            Assert.True(CDbl(Sheet.Cells(3, 3).Value) > 0)
            For Row = 0 To 4
                Assert.Null(Sheet.Cells(Row, 13).Value)
            Next
        Finally
            File.Delete(Book)
        End Try
    End Sub

    ''' <summary>
    ''' The stochastic chart's curve (GetValuesForPlot) of a reservoir's reserves, its two wells each with a low and a high
    ''' case and negatively correlated: their sum is a Normal, whose probabilities 0 and 1 lie at infinity.
    ''' </summary>
    <Fact>
    Public Sub PlotsTheReservesOfNegativelyCorrelatedWells()
        InTempDatabase(
            Sub(F)
                Dim M = API.CreateNewModel("Stochastic", CreateFtrsDatabase(API.GetFUTURESApp(""), F))
                M.AddNewScenario("High")
                M.Scenarios(0).ReservesProbability = 0.1
                M.Scenarios(1).ReservesProbability = 0.9
                M.EntityReservesCorrelation = -0.5
                Dim W2 = M.AddNewEntity(GetType(Well)).AsWellSegment
                W2.ParentReservoir = M.ActiveReservoir
                W2.ParentNode = M.ActiveNetwork.HeadNode
                For Each W In M.Reservoirs.First.WellSegments
                    For i = 0 To 1
                        Dim Decline = DirectCast(W(M.Scenarios(i)), WellProperties).ProductionModel.OilWaterDeclineModel
                        Decline.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend
                        Decline.RateModel.TechnicalUR = 1000000 * (i + 1)
                        Decline.RateModel.SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(1000, Decline.RateModel.CumHydrocarbonAtPredictionStart)
                    Next
                Next
                Assert.True(M.Reservoirs.First.SetUpReservesDistribution())
                Assert.All(M.Reservoirs.First.ReservesDistribution.GetValuesForPlot().SelectMany(Function(V) V), Sub(V) Assert.False(Double.IsNaN(V) OrElse Double.IsInfinity(V)))
                M.Delete()
            End Sub)
    End Sub

End Class
