' Draws a date-based, log-scale rate chart of historical and well-test rates. Over it, each
' editable scenario entity gets adjustable forecast lines whose y values come from that entity's
' production model. SetUpCurvesAndAxes creates the fixed point series and the forecast lines, and
' files each line into per-phase lists. UpdateCurveSetUp_DerivedClassSpecific later walks those
' lists, rebuilds or moves each line's draggable points from the current decline or table model,
' and reapplies the line's function. Both entry points hand off to injection variants when the
' form's network is not a production network. The lists are refilled only by set-up, so updates
' always act on the lines from the latest set-up.
Option Explicit On

Imports Steema.TeeChart
Imports Steema.TeeChart.Drawing
Imports Steema.TeeChart.Tools
Imports Steema.TeeChart.Styles
Imports FUTURES.Core
''' <summary>
''' Overrides the base form's set-up, update, default-series and sub-header hooks. The four line
''' lists below are the only state it adds, and the update pass depends on them having been filled
''' by the set-up pass.
''' </summary>
Friend Class InteractiveRateTimeChartForm
    Inherits InteractiveChartForm

    ''' <summary>
    ''' In a production network this holds the oil forecast lines; in an injection network it holds
    ''' the one injection line per scenario entity. The update pass places plateau or table points
    ''' on these first.
    ''' </summary>
    Private MainPhaseAdjustableLines As New List(Of AdjustableLineForInteractiveChart)
    ''' <summary>
    ''' Gas forecast lines, one per editable scenario entity; only filled when the network is a
    ''' production network.
    ''' </summary>
    Private GasAdjustableLines As New List(Of AdjustableLineForInteractiveChart)
    ''' <summary>
    ''' Water and liquid forecast lines together. The update pass treats a member as water when it
    ''' is also in WaterAdjustableLines and as liquid otherwise.
    ''' </summary>
    Private OtherAdjustableLines As New List(Of AdjustableLineForInteractiveChart)
    ''' <summary>
    ''' Water lines only, a subset of OtherAdjustableLines, kept so the shared water/liquid loop can
    ''' tell the two phases apart with Contains.
    ''' </summary>
    Private WaterAdjustableLines As New List(Of AdjustableLineForInteractiveChart)

    ''' <summary>
    ''' Always returns Nothing, so this chart never gets a line carried over from another well's
    ''' properties.
    ''' </summary>
    Protected Overrides Function AddLineFromOtherWellProperties(ByVal FromWellProps As WellProperties) As AdjustableTeeChartLine
        ' This function is used in interactive rate vs. cum plots to allow carry-over of cum un-produced to plateau
        Return Nothing
    End Function
    ''' <summary>
    ''' Rebuilds every series for the current entity. The phase lists and the inherited hidden-line
    ''' list are emptied first, so update passes never see lines from an earlier set-up. History,
    ''' test and prediction-marker series are created before the adjustable lines, which come in a
    ''' group of four per editable scenario entity.
    ''' </summary>
    Public Overrides Sub SetUpCurvesAndAxes()

        MainPhaseAdjustableLines.Clear()
        GasAdjustableLines.Clear()
        OtherAdjustableLines.Clear()
        WaterAdjustableLines.Clear()
        HiddenAdjustableLinesSetToNotVisible.Clear()

        ' Any network other than production gets a single injection phase instead of oil, gas,
        ' water and liquid, so set-up stops once the injection variant has run.
        If NetworkType <> NetworkTypeList.ftProduction Then
            SetUpCurvesAndAxes_Injection()
            Exit Sub
        End If

        With Chart1.Axes
            ' Only the exact string Field selects field units; any other value gets the metric
            ' captions. The calendar-day flag changes the caption here and later picks the
            ' matching rate array.
            If MyModelEntity.ParentModel.Units = "Field" Then
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                    .Left.Title.Caption = "Rate (stb or kscf per calender day)"
                Else
                    .Left.Title.Caption = "Rate (stb or kscf per operating day)"
                End If
                .Bottom.Title.Caption = "Date"
            Else
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                    .Left.Title.Caption = "Rate (sm³ or ksm³ per calender day)"
                Else
                    .Left.Title.Caption = "Rate (sm³ or ksm³ operating day)"
                End If
                .Bottom.Title.Caption = "Date"
            End If

        End With
        ' Same short name is also set by the injection variant, so both network types report this
        ' chart as rate versus time.
        ChartShortName = "Rate vs Time"

        ' history oil rate
        If Not MyModelEntityWithForecastProfile.HistoricalProductionProfile.NoDataFound Then
            ' A point series rather than a line, so each historical date shows as its own
            ' diagonal-cross marker.
            Dim s As New Steema.TeeChart.Styles.Points(Chart1.Chart)
            ' Whether X is shown as dates follows the inherited m_DateTimeCanBeUsed flag rather
            ' than being forced on, unlike the adjustable lines further down.
            s.XValues.DateTime = m_DateTimeCanBeUsed
            s.Title = "Oil_History"
            s.Color = FUTUREApplicationInGui.ChartColorForOil
            With s.Pointer
                .Style = PointerStyles.DiagCross
                .HorizSize = 2 : .VertSize = 2
                .Pen.Color = FUTUREApplicationInGui.ChartColorForOil
                .Pen.Width = 2
            End With

            ' One of four rate arrays is chosen: field or metric units, crossed with calendar-day
            ' or producing-day rates, matching the axis caption set above.
            Dim vals() As Double
            With MyModelEntityWithForecastProfile.HistoricalProductionProfile
                If MyModelEntity.ParentModel.Units = "Field" Then
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        vals = .Oil.GetArray_RatePerCalendarDay
                    Else
                        vals = .Oil.GetArray_RatePerProductionDay
                    End If
                Else
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        vals = .Oil.GetArray_RatePerCalendarDay_Metric
                    Else
                        vals = .Oil.GetArray_RatePerProductionDay_Metric
                    End If
                End If
                ' X comes from the profile's DatesArray and Y from the rate array chosen from the
                ' same profile.
                AddArraysToTChartSeriesOnlyWhenPositiveYval_WithDatesInX(s, .DatesArray, vals)
            End With
        End If
        ' history water rate
        If Not MyModelEntityWithForecastProfile.HistoricalProductionProfile.NoDataFound Then
            Dim s As New Steema.TeeChart.Styles.Points(Chart1.Chart)
            s.XValues.DateTime = m_DateTimeCanBeUsed
            s.Title = "Water_History"
            s.Color = Color.Blue
            With s.Pointer
                .Style = PointerStyles.DiagCross
                ' Integer division halves whatever size the pointer already has, so water, gas and
                ' liquid history markers are drawn relative to the default rather than at oil's
                ' fixed size of 2; an odd size such as 5 becomes 2.
                .HorizSize = .HorizSize \ 2 : .VertSize = .VertSize \ 2
                .Pen.Color = Color.Blue
                .Pen.Width = 2
            End With

            Dim vals() As Double
            With MyModelEntityWithForecastProfile.HistoricalProductionProfile

                ' Water history comes from InjectionWater instead of Water when the entity is a
                ' Well whose own parent network is a water-injection network. AndAlso keeps the
                ' cast to Well from running for entities that are not wells.
                Dim w As DatabaseProductionProfile.RateAndCumulativeArray
                If TypeOf MyModelEntity Is Well AndAlso CType(MyModelEntity, Well).AsWellSegment.ParentNetwork.NetworkType = NetworkTypeList.ftWaterInjection Then
                    w = .InjectionWater
                Else
                    w = .Water
                End If

                If MyModelEntity.ParentModel.Units = "Field" Then
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        vals = w.GetArray_RatePerCalendarDay
                    Else
                        vals = w.GetArray_RatePerProductionDay
                    End If
                Else
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        vals = w.GetArray_RatePerCalendarDay_Metric
                    Else
                        vals = w.GetArray_RatePerProductionDay_Metric
                    End If
                End If
                AddArraysToTChartSeriesOnlyWhenPositiveYval_WithDatesInX(s, .DatesArray, vals)
            End With
        End If

        ' history gas rate
        If Not MyModelEntityWithForecastProfile.HistoricalProductionProfile.NoDataFound Then
            ' Gas history uses the produced-gas array and the production-gas colour, so it matches
            ' the gas forecast line added later.
            Dim s As New Steema.TeeChart.Styles.Points(Chart1.Chart)
            s.XValues.DateTime = m_DateTimeCanBeUsed
            s.Title = "Gas_History"
            s.Color = FUTUREApplicationInGui.ChartColorForProductionGas
            With s.Pointer
                .Style = PointerStyles.DiagCross
                .HorizSize = .HorizSize \ 2 : .VertSize = .VertSize \ 2
                .Pen.Color = FUTUREApplicationInGui.ChartColorForProductionGas
                .Pen.Width = 2
            End With

            Dim vals() As Double
            With MyModelEntityWithForecastProfile.HistoricalProductionProfile
                If MyModelEntity.ParentModel.Units = "Field" Then
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        vals = .ProdGas.GetArray_RatePerCalendarDay
                    Else
                        vals = .ProdGas.GetArray_RatePerProductionDay
                    End If
                Else
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        vals = .ProdGas.GetArray_RatePerCalendarDay_Metric
                    Else
                        vals = .ProdGas.GetArray_RatePerProductionDay_Metric
                    End If
                End If
                AddArraysToTChartSeriesOnlyWhenPositiveYval_WithDatesInX(s, .DatesArray, vals)
            End With
        End If

        ' history liquid rate
        If Not MyModelEntityWithForecastProfile.HistoricalProductionProfile.NoDataFound Then
            ' Liquid history follows the same pattern in purple, the colour the liquid forecast
            ' line also uses.
            Dim s As New Steema.TeeChart.Styles.Points(Chart1.Chart)
            s.XValues.DateTime = m_DateTimeCanBeUsed
            s.Title = "Liquid_History"
            s.Color = Color.Purple
            With s.Pointer
                .Style = PointerStyles.DiagCross
                .HorizSize = .HorizSize \ 2 : .VertSize = .VertSize \ 2
                .Pen.Color = Color.Purple
                .Pen.Width = 2
            End With

            Dim vals() As Double
            With MyModelEntityWithForecastProfile.HistoricalProductionProfile
                If MyModelEntity.ParentModel.Units = "Field" Then
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        vals = .Liquid.GetArray_RatePerCalendarDay
                    Else
                        vals = .Liquid.GetArray_RatePerProductionDay
                    End If
                Else
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        vals = .Liquid.GetArray_RatePerCalendarDay_Metric
                    Else
                        vals = .Liquid.GetArray_RatePerProductionDay_Metric
                    End If
                End If
                AddArraysToTChartSeriesOnlyWhenPositiveYval_WithDatesInX(s, .DatesArray, vals)
            End With
        End If

        ' history producing well count
        If Not MyModelEntityWithForecastProfile.HistoricalProductionProfile.NoDataFound Then
            With MyModelEntityWithForecastProfile.HistoricalProductionProfile

                ' Grid lines for the right axis are switched off whether or not the well-count
                ' line is drawn, so only the rate axis shows a grid.
                Chart1.Axes.Right.Grid.Visible = False
                ' Well count is plotted only when its maximum is neither 0 nor 1. For example, a
                ' profile peaking at 1 producing well draws no line and hides the right-axis
                ' title, while a peak of 3 draws it.
                Dim maxWellsproducing As Double = Core.Utilities.MaxInArray(.ProducingWells)
                If maxWellsproducing <> 0 And maxWellsproducing <> 1 Then

                    Dim s = New Steema.TeeChart.Styles.FastLine(Chart1.Chart)
                    s.XValues.DateTime = m_DateTimeCanBeUsed
                    s.Title = "ProdWells_History"
                    ' The count goes on the right axis so it does not share the logarithmic rate
                    ' scale on the left.
                    s.VertAxis = VerticalAxis.Right
                    With s.LinePen
                        .Color = Color.Black
                        .Width = 1
                    End With
                    ' Dates and counts are added directly, with no filtering of zero counts.
                    s.Add(.DatesArray, .ProducingWells)

                    Chart1.Axes.Right.Title.Visible = True
                    Chart1.Axes.Right.Title.Caption = "Producing well count"
                Else
                    Chart1.Axes.Right.Title.Visible = False
                End If
            End With
        End If

        ' test  oil rate
        If TypeOf MyModelEntity Is Well And MyModelEntity.ParentModel.ShowWellTestsInDeclineCharts Then
            If Not MyModelEntity.AsWellSegment.WellTestProfile.NoDataFound Then
                Dim s As New Steema.TeeChart.Styles.Points(Chart1.Chart)
                s.XValues.DateTime = m_DateTimeCanBeUsed
                s.Title = "Oil_Test"
                s.Color = FUTUREApplicationInGui.ChartColorForOil
                With s.Pointer
                    .Style = PointerStyles.Circle
                    .HorizSize = 2 : .VertSize = 2
                    .Pen.Color = FUTUREApplicationInGui.ChartColorForOil
                End With

                Dim vals() As Double
                With MyModelEntity.AsWellSegment.WellTestProfile
                    If MyModelEntity.ParentModel.Units = "Field" Then
                        If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                            vals = .Oil.GetArray_RatePerCalendarDay
                        Else
                            vals = .Oil.GetArray_RatePerProductionDay
                        End If
                    Else
                        If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                            vals = .Oil.GetArray_RatePerCalendarDay_Metric
                        Else
                            vals = .Oil.GetArray_RatePerProductionDay_Metric
                        End If
                    End If
                    AddArraysToTChartSeriesOnlyWhenPositiveYval_WithDatesInX(s, .DatesArray, vals)
                End With
            End If
            ' test water rate
            If Not MyModelEntity.AsWellSegment.WellTestProfile.NoDataFound Then
                Dim s As New Steema.TeeChart.Styles.Points(Chart1.Chart)
                s.XValues.DateTime = m_DateTimeCanBeUsed
                s.Title = "Water_Test"
                s.Color = Color.Blue
                With s.Pointer
                    .Style = PointerStyles.Circle
                    .HorizSize = 2 : .VertSize = 2
                    .Pen.Color = Color.Blue
                End With

                Dim vals() As Double
                With MyModelEntity.AsWellSegment.WellTestProfile
                    Dim w As DatabaseProductionProfile.RateAndCumulativeArray
                    ' Same water-source rule as the history block: injection water for a Well in a
                    ' water-injection network, produced water otherwise.
                    If TypeOf MyModelEntity Is Well AndAlso CType(MyModelEntity, Well).AsWellSegment.ParentNetwork.NetworkType = NetworkTypeList.ftWaterInjection Then
                        w = .InjectionWater
                    Else
                        w = .Water
                    End If

                    If MyModelEntity.ParentModel.Units = "Field" Then
                        If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                            vals = w.GetArray_RatePerCalendarDay
                        Else
                            vals = w.GetArray_RatePerProductionDay
                        End If
                    Else
                        If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                            vals = w.GetArray_RatePerCalendarDay_Metric
                        Else
                            vals = w.GetArray_RatePerProductionDay_Metric
                        End If
                    End If
                    AddArraysToTChartSeriesOnlyWhenPositiveYval_WithDatesInX(s, .DatesArray, vals)
                End With
            End If

            ' test gas rate
            If Not MyModelEntity.AsWellSegment.WellTestProfile.NoDataFound Then
                Dim s As New Steema.TeeChart.Styles.Points(Chart1.Chart)
                s.XValues.DateTime = m_DateTimeCanBeUsed
                s.Title = "Gas_Test"
                s.Color = FUTUREApplicationInGui.ChartColorForProductionGas
                With s.Pointer
                    .Style = PointerStyles.Circle
                    .HorizSize = 2 : .VertSize = 2
                    .Pen.Color = FUTUREApplicationInGui.ChartColorForProductionGas
                End With

                Dim vals() As Double
                With MyModelEntity.AsWellSegment.WellTestProfile
                    If MyModelEntity.ParentModel.Units = "Field" Then
                        If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                            vals = .ProdGas.GetArray_RatePerCalendarDay
                        Else
                            vals = .ProdGas.GetArray_RatePerProductionDay
                        End If
                    Else
                        If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                            vals = .ProdGas.GetArray_RatePerCalendarDay_Metric
                        Else
                            vals = .ProdGas.GetArray_RatePerProductionDay_Metric
                        End If
                    End If
                    AddArraysToTChartSeriesOnlyWhenPositiveYval_WithDatesInX(s, .DatesArray, vals)
                End With
            End If

            ' test liquid rate
            If Not MyModelEntity.AsWellSegment.WellTestProfile.NoDataFound Then
                Dim s As New Steema.TeeChart.Styles.Points(Chart1.Chart)
                s.XValues.DateTime = m_DateTimeCanBeUsed
                s.Title = "Liquid_Test"
                s.Color = Color.Purple
                With s.Pointer
                    .Style = PointerStyles.Circle
                    .HorizSize = 2 : .VertSize = 2
                    .Pen.Color = Color.Purple
                End With

                Dim vals() As Double
                With MyModelEntity.AsWellSegment.WellTestProfile
                    If MyModelEntity.ParentModel.Units = "Field" Then
                        If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                            vals = .Liquid.GetArray_RatePerCalendarDay
                        Else
                            vals = .Liquid.GetArray_RatePerProductionDay
                        End If
                    Else
                        If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                            vals = .Liquid.GetArray_RatePerCalendarDay_Metric
                        Else
                            vals = .Liquid.GetArray_RatePerProductionDay_Metric
                        End If
                    End If
                    AddArraysToTChartSeriesOnlyWhenPositiveYval_WithDatesInX(s, .DatesArray, vals)
                End With
            End If
        End If

        ' prediction start and end point series
        SetUpPredictionStartAndEndPointSeries(False)

        'adjustable oil lines
        For Each MyScenEntity As EntityInScenario In MyModelEntity.GetEditableScenarioEntities
            ' The scenario entity is used as a production source; its ProductionModel supplies
            ' both the plotted rate functions and the date limits.
            Dim SourceEntity As IProductionSource = MyScenEntity
            Dim minx, maxX As Double
            Dim ds As Date = SourceEntity.ProductionModel.EarliestDateForDeclineStart ' start of earliest well
            ' The earliest decline start is floored at the 1900 literal, whose OADate is 2.0, so
            ' no line's domain starts before that.
            If ds < #1/1/1900# Then ds = #1/1/1900#
            minx = ds.ToOADate
            ' Every line for this entity ends at the end date of the parent model's last time
            ' step.
            maxX = MyScenEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate.ToOADate
            ' The line's Y values come from the production model's oil-rate function of an OADate,
            ' evaluated between minx and maxX.
            Dim NewCurve As New AdjustableLineForInteractiveChart(Me, MyScenEntity, AddressOf SourceEntity.ProductionModel.ChartOilRateFromOADate, minx, maxX)
            ' The function domain is bounded below at the same minx given to the constructor.
            NewCurve.FunctionDomainLowerBound = New AdjustableTeeChartLine.Bound(NewCurve, minx, AdjustableTeeChartLine.Bound.BoundTypes.DomainLower)
            ' Prediction start and end are passed as delegates that return OADates, taken from the
            ' production model and from the scenario's parent model respectively.
            NewCurve.PredictionStart_X = AddressOf SourceEntity.ProductionModel.PredictionStartDate.ToOADate
            NewCurve.PredictionEnd_X = AddressOf (MyScenEntity.ParentScenario.ParentModel).EndDate.ToOADate
            ' The draggable-point series always treats X as dates, independent of the
            ' m_DateTimeCanBeUsed flag used by the history series.
            NewCurve.AdjustablePointsSeries.XValues.DateTime = True
            MainPhaseAdjustableLines.Add(NewCurve)
            ' In metric units the function value is scaled before plotting; for example, a value
            ' of 1000 plots as 158.987. Gas below uses 0.02831657936, so 1000 plots as about
            ' 28.32.
            If UseMetricUnits Then NewCurve.FunctionYtoPlotMultiplier = 0.158987

            With NewCurve
                ' Titles carry the scenario name only when editing a multi-scenario run, so lines
                ' from different scenarios stay distinct. Otherwise every phase gets a _Forecast
                ' suffix.
                If EditingMultiScenarioRun = True Then
                    .Title = "Oil_" & MyScenEntity.ParentScenario.ScenarioName
                Else
                    .Title = "Oil_Forecast"
                End If
                ' Oil's point brush colour is not set here; the update pass sets it to the oil
                ' colour.
                .FastLine.Color = FUTUREApplicationInGui.ChartColorForOil
            End With


            ' gas
            NewCurve = New AdjustableLineForInteractiveChart(Me, MyScenEntity, AddressOf SourceEntity.ProductionModel.ChartGasRateFromOADate, minx, maxX)
            NewCurve.FunctionDomainLowerBound = New AdjustableTeeChartLine.Bound(NewCurve, minx, AdjustableTeeChartLine.Bound.BoundTypes.DomainLower)
            NewCurve.PredictionStart_X = AddressOf SourceEntity.ProductionModel.PredictionStartDate.ToOADate
            NewCurve.PredictionEnd_X = AddressOf (MyScenEntity.ParentScenario.ParentModel).EndDate.ToOADate
            NewCurve.AdjustablePointsSeries.XValues.DateTime = True
            GasAdjustableLines.Add(NewCurve)
            If UseMetricUnits Then NewCurve.FunctionYtoPlotMultiplier = 0.02831657936
            With NewCurve
                If EditingMultiScenarioRun = True Then
                    .Title = "Gas_" & MyScenEntity.ParentScenario.ScenarioName
                Else
                    .Title = "Gas_Forecast"
                End If
                .FastLine.Color = FUTUREApplicationInGui.ChartColorForProductionGas
            End With
            NewCurve.AdjustablePointsSeries.Pointer.Brush.Color = FUTUREApplicationInGui.ChartColorForProductionGas

            ' water
            NewCurve = New AdjustableLineForInteractiveChart(Me, MyScenEntity, AddressOf SourceEntity.ProductionModel.ChartWaterRateFromOADate, minx, maxX)
            NewCurve.FunctionDomainLowerBound = New AdjustableTeeChartLine.Bound(NewCurve, minx, AdjustableTeeChartLine.Bound.BoundTypes.DomainLower)
            NewCurve.PredictionStart_X = AddressOf SourceEntity.ProductionModel.PredictionStartDate.ToOADate
            NewCurve.PredictionEnd_X = AddressOf (MyScenEntity.ParentScenario.ParentModel).EndDate.ToOADate
            NewCurve.AdjustablePointsSeries.XValues.DateTime = True
            ' The water line goes into both the Other and Water lists, and membership in the Water
            ' list is how the update pass tells it from the liquid line.
            OtherAdjustableLines.Add(NewCurve)
            WaterAdjustableLines.Add(NewCurve)
            If UseMetricUnits Then NewCurve.FunctionYtoPlotMultiplier = 0.158987
            With NewCurve
                If EditingMultiScenarioRun = True Then
                    .Title = "Water_" & MyScenEntity.ParentScenario.ScenarioName
                Else
                    .Title = "Water_Forecast"
                End If
                .FastLine.Color = Color.Blue
            End With
            NewCurve.AdjustablePointsSeries.Pointer.Brush.Color = Color.Blue


            ' liquids
            NewCurve = New AdjustableLineForInteractiveChart(Me, MyScenEntity, AddressOf SourceEntity.ProductionModel.ChartLiquidRateFromOADate, minx, maxX)
            NewCurve.FunctionDomainLowerBound = New AdjustableTeeChartLine.Bound(NewCurve, minx, AdjustableTeeChartLine.Bound.BoundTypes.DomainLower)
            ' Liquid is added to OtherAdjustableLines only, which is what marks it as liquid in
            ' the update pass.
            OtherAdjustableLines.Add(NewCurve)
            NewCurve.PredictionStart_X = AddressOf SourceEntity.ProductionModel.PredictionStartDate.ToOADate
            NewCurve.PredictionEnd_X = AddressOf (MyScenEntity.ParentScenario.ParentModel).EndDate.ToOADate
            NewCurve.AdjustablePointsSeries.XValues.DateTime = True
            If UseMetricUnits Then NewCurve.FunctionYtoPlotMultiplier = 0.158987
            With NewCurve
                If EditingMultiScenarioRun = True Then
                    .Title = "Liquid_" & MyScenEntity.ParentScenario.ScenarioName
                Else
                    .Title = "Liquid_Forecast"
                End If
                .FastLine.Color = Color.Purple
            End With
            NewCurve.AdjustablePointsSeries.Pointer.Brush.Color = Color.Purple
        Next

    End Sub
    ''' <summary>
    ''' Injection counterpart of SetUpCurvesAndAxes: one history series, one test series and one
    ''' adjustable line per editable scenario entity. Everything is for water when the network is
    ''' water injection and for gas in any other non-production network.
    ''' </summary>
    Friend Sub SetUpCurvesAndAxes_Injection()

        Dim minx, maxX As Double
        Dim GraphTitle As String
        Dim MyColor As Color
        ' Title prefix and colour are chosen once here and reused by every series and line below:
        ' the user's water-injection colour, or the injection-gas chart colour.
        If NetworkType = NetworkTypeList.ftWaterInjection Then
            GraphTitle = "Water"
            MyColor = frmMainV2.Instance.MyFutureUserSettings.ColorForWaterInjection
        Else
            GraphTitle = "Gas"
            MyColor = FUTUREApplicationInGui.ChartColorForInjectionGas
        End If

        ' Axis captions follow the same field-or-metric and calendar-or-producing-day choice as
        ' the production branch.
        With Chart1.Axes
            If MyModelEntity.ParentModel.Units = "Field" Then
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                    .Left.Title.Caption = "Rate (stb or kscf per calender day)"
                Else
                    .Left.Title.Caption = "Rate (stb or kscf per operating day)"
                End If
                .Bottom.Title.Caption = "Date"
            Else
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                    .Left.Title.Caption = "Rate (sm3 per calender day)"
                Else
                    .Left.Title.Caption = "Rate (sm3 per operating day)"
                End If
                .Bottom.Title.Caption = "Date"
            End If
        End With
        ChartShortName = "Rate vs Time"

        ' history injection rate
        If Not MyModelEntityWithForecastProfile.HistoricalProductionProfile.NoDataFound Then
            Dim s As New Steema.TeeChart.Styles.Points(Chart1.Chart)
            s.XValues.DateTime = m_DateTimeCanBeUsed
            s.Title = GraphTitle & "Injection_History"
            s.Color = MyColor
            With s.Pointer
                .Style = PointerStyles.DiagCross
                .HorizSize = 2 : .VertSize = 2
                .Pen.Color = MyColor
                .Pen.Width = 2
            End With
            ' Injection water or injection gas is taken from the historical profile according to
            ' the network type.
            Dim w As DatabaseProductionProfile.RateAndCumulativeArray
            If NetworkType = NetworkTypeList.ftWaterInjection Then
                w = MyModelEntityWithForecastProfile.HistoricalProductionProfile.InjectionWater
            Else
                w = MyModelEntityWithForecastProfile.HistoricalProductionProfile.InjectionGas
            End If

            Dim x = MyModelEntityWithForecastProfile.HistoricalProductionProfile.DatesArray
            With w
                If MyModelEntity.ParentModel.Units = "Field" Then
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        ' Rates are added straight from the chosen array with the series' own Add,
                        ' not through the helper used by the production branch.
                        s.Add(x, .GetArray_RatePerCalendarDay)
                    Else
                        s.Add(x, .GetArray_RatePerProductionDay)
                    End If
                Else
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        s.Add(x, .GetArray_RatePerCalendarDay_Metric)
                    Else
                        s.Add(x, .GetArray_RatePerProductionDay_Metric)
                    End If
                End If
            End With
        End If

        ' test  injection rate
        If TypeOf MyModelEntity Is Well And MyModelEntity.ParentModel.ShowWellTestsInDeclineCharts Then
            ' Injection test rates follow the same Well-only and show-tests rule as production
            ' tests, reading from the well-test profile.
            If Not MyModelEntity.AsWellSegment.WellTestProfile.NoDataFound Then
                Dim s As New Steema.TeeChart.Styles.Points(Chart1.Chart)
                s.XValues.DateTime = m_DateTimeCanBeUsed
                s.Title = GraphTitle & "Injection_Test"
                s.Color = MyColor
                With s.Pointer
                    .Style = PointerStyles.Circle
                    .HorizSize = 2 : .VertSize = 2
                    .Pen.Color = MyColor
                End With
                Dim w As DatabaseProductionProfile.RateAndCumulativeArray
                If NetworkType = NetworkTypeList.ftWaterInjection Then
                    w = MyModelEntity.AsWellSegment.WellTestProfile.InjectionWater
                Else
                    w = MyModelEntity.AsWellSegment.WellTestProfile.InjectionGas
                End If
                With w
                    Dim x = MyModelEntity.AsWellSegment.WellTestProfile.DatesArray
                    If MyModelEntity.ParentModel.Units = "Field" Then
                        If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                            s.Add(x, .GetArray_RatePerCalendarDay)
                        Else
                            s.Add(x, .GetArray_RatePerProductionDay)
                        End If
                    Else
                        If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                            s.Add(x, .GetArray_RatePerCalendarDay_Metric)
                        Else
                            s.Add(x, .GetArray_RatePerProductionDay_Metric)
                        End If
                    End If
                End With
            End If
        End If

        ' prediction start and end point series
        SetUpPredictionStartAndEndPointSeries(False)

        'adjustable injection lines
        For Each MyScenEntity As EntityInScenario In MyModelEntity.GetEditableScenarioEntities
            Dim SourceEntity As IProductionSource = MyScenEntity
            Dim ds As Date = SourceEntity.ProductionModel.EarliestDateForDeclineStart ' start of earliest well
            ' Same 1900 floor for the decline start as the production lines.
            If ds < #1/1/1900# Then ds = #1/1/1900#
            minx = ds.ToOADate
            maxX = MyScenEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate.ToOADate
            Dim NewCurve As AdjustableLineForInteractiveChart
            ' The plotted function is the production model's water- or gas-injection rate,
            ' matching the history series chosen above.
            If NetworkType = NetworkTypeList.ftWaterInjection Then
                NewCurve = New AdjustableLineForInteractiveChart(Me, MyScenEntity, AddressOf SourceEntity.ProductionModel.ChartInjectionWaterRateFromOADate, minx, maxX)
            Else
                NewCurve = New AdjustableLineForInteractiveChart(Me, MyScenEntity, AddressOf SourceEntity.ProductionModel.ChartInjectionGasRateFromOADate, minx, maxX)
            End If
            ' X limits come from the constructor's minx and maxX together with these prediction
            ' delegates; no separate domain lower bound is assigned here.
            NewCurve.PredictionStart_X = AddressOf SourceEntity.ProductionModel.PredictionStartDate.ToOADate
            NewCurve.PredictionEnd_X = AddressOf (MyScenEntity.ParentScenario.ParentModel).EndDate.ToOADate
            NewCurve.AdjustablePointsSeries.XValues.DateTime = True
            MainPhaseAdjustableLines.Add(NewCurve)
            ' Metric scaling follows the injected phase: the water factor for water injection and
            ' the gas factor otherwise.
            If UseMetricUnits Then NewCurve.FunctionYtoPlotMultiplier = If(NetworkType = NetworkTypeList.ftWaterInjection, 0.158987, 0.02831657936)
            NewCurve.Title = GraphTitle & "Injection_" & MyScenEntity.ParentScenario.ScenarioName
            NewCurve.FastLine.Color = MyColor

        Next

    End Sub

    ''' <summary>
    ''' Sets the chart up for rate-versus-time display. Rates go on a base-10 logarithmic axis with
    ''' eight minor ticks between major ticks, drawn as solid but 90 percent transparent grid lines.
    ''' Dates are labelled in the application's stored format.
    ''' </summary>
    Friend Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)
        With Chart1.Axes.Left
            .Logarithmic = True
            .LogarithmicBase = 10
            .MinorTickCount = 8
            .MinorGrid.Style = DashStyle.Solid
            .MinorGrid.Transparency = 90
            .MinorGrid.Visible = True
        End With
        Chart1.Axes.Bottom.Labels.DateTimeFormat = FUTUREApplication.Instance.StoredDateFormat
    End Sub

    ''' <summary>
    ''' Default formatting for every series: whole numbers with thousands separators, so 12345.6
    ''' shows as 12,346, and X values always treated as dates.
    ''' </summary>
    Friend Overrides Sub SetFutureDefaultPropertiesToSeries(ByVal MySeries As Series)
        MySeries.ValueFormat = "#,##0"
        MySeries.XValues.DateTime = True
    End Sub

    Private Sub UpdateCurveSetUp_DerivedClassSpecific_GasInjection()

        Dim MyScenarioEntity As EntityInScenario
        Dim SourceEntity As IProductionSource

        For Each MyCurve As AdjustableLineForInteractiveChart In MainPhaseAdjustableLines
            MyScenarioEntity = MyCurve.ParentEntity
            SourceEntity = CType(MyScenarioEntity, IProductionSource)
            If SourceEntity.ProductionModel.EarliestDateForDeclineStart < #1/1/1900# Then Dim x = #1/1/1900#
            MyCurve.AdjustablePointsSeries.Pointer.Brush.Color = FUTUREApplicationInGui.ChartColorForInjectionGas
            MyCurve.AdjustablePointsEnabled = False
            MyCurve.ClearAllAdjustablePoints()
            With SourceEntity.ProductionModel
                If .ProductionModelType = ProductionModel.ProductionModelTypes.Table And Not .Table.NoDataAvailable Then
                    If Not .TableIsAdjustable Then
                        MyCurve.Xminimum = Core.Utilities.Min(.Table.OADateLowerBound, MyScenarioEntity.ParentScenario.ParentModel.StartDate.ToOADate)
                    Else
                        MyCurve.Xminimum = .Table.OADateLowerBound
                        MyCurve.AdjustablePointsEnabled = True
                        With .AdjTable

                            Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf SourceEntity.ProductionModel.AdjTable.MoveInjectionPointsOnRateTimeChart)
                            Dim MyPoint As AdjustablePoint
                            For i As Integer = 0 To .NumberOfAdjustablePoints - 1
                                MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, .ForecastOADateFromTableIndexVariable(.AdjPt_XValues(i)))
                                If i = 0 Then
                                    MyCurve.AdjPointDeterminingXmin = MyPoint
                                End If
                            Next
                            If .NumberOfAdjustablePoints > 0 Then
                                MyCurve.AdjPointDeterminingXmax = MyPoint
                            End If
                        End With
                    End If
                End If
            End With
            MyCurve.ProductionModelSettingsSummaryAtTimeOfDefiningAdjustablePoints = SourceEntity.ProductionModel.ProductionModelSettingsSummary
            MyCurve.ApplyFunction()
        Next

    End Sub
    ''' <summary>
    ''' Injection counterpart of the update pass. Each injection line has its draggable points
    ''' cleared. Only a table model with data then gets a new lower X limit, and only an adjustable
    ''' table gets points again. Decline models are left without points.
    ''' </summary>
    Private Sub UpdateCurveSetUp_DerivedClassSpecific_Injection()

        Dim MyScenarioEntity As EntityInScenario
        Dim SourceEntity As IProductionSource
        Dim SourceModel As ProductionModel
        Dim ds As Date ' start date for decline
        Dim MyColor As Color
        ' Point colour is the user's water-injection colour for water injection and the
        ' production-gas chart colour otherwise.
        If NetworkType = NetworkTypeList.ftWaterInjection Then
            MyColor = frmMainV2.Instance.MyFutureUserSettings.ColorForWaterInjection
        Else
            MyColor = FUTUREApplicationInGui.ChartColorForProductionGas
        End If

        For Each MyCurve As AdjustableLineForInteractiveChart In MainPhaseAdjustableLines
            MyScenarioEntity = MyCurve.ParentEntity
            SourceEntity = CType(MyScenarioEntity, IProductionSource)
            ds = SourceEntity.ProductionModel.EarliestDateForDeclineStart
            If ds < #1/1/1900# Then Dim x = #1/1/1900#
            MyCurve.AdjustablePointsSeries.Pointer.Brush.Color = MyColor
            ' Points start disabled and empty; only the adjustable-table branch turns them back
            ' on.
            MyCurve.AdjustablePointsEnabled = False
            MyCurve.ClearAllAdjustablePoints()
            SourceModel = SourceEntity.ProductionModel
            With SourceModel
                If .ProductionModelType = ProductionModel.ProductionModelTypes.Table And Not .Table.NoDataAvailable Then
                    If Not .TableIsAdjustable Then
                        ' A fixed table starts the line at the earlier of the table's first date
                        ' and the model start. For example, a table starting at OADate 40000 in a
                        ' model starting at 39500 gives Xminimum 39500.
                        MyCurve.Xminimum = Core.Utilities.Min(.Table.OADateLowerBound, MyScenarioEntity.ParentScenario.ParentModel.StartDate.ToOADate)
                    Else
                        MyCurve.Xminimum = .Table.OADateLowerBound
                        MyCurve.AdjustablePointsEnabled = True
                        With .AdjTable

                            ' Dragging a point calls the table's injection mover, which turns the
                            ' new chart position back into table values.
                            Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf SourceEntity.ProductionModel.AdjTable.MoveInjectionPointsOnRateTimeChart)
                            Dim MyPoint As AdjustablePoint
                            ' Each point's X is the forecast OADate of the table index held in
                            ' AdjPt_XValues, and the first point fixes the lower X limit.
                            For i As Integer = 0 To .NumberOfAdjustablePoints - 1
                                MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, .ForecastOADateFromTableIndexVariable(.AdjPt_XValues(i)))
                                If i = 0 Then
                                    MyCurve.AdjPointDeterminingXmin = MyPoint
                                End If
                            Next
                            ' The count check ensures MyPoint was assigned in the loop before it
                            ' is made the upper-limit point; with zero entries neither limit point
                            ' is set.
                            If .NumberOfAdjustablePoints > 0 Then
                                MyCurve.AdjPointDeterminingXmax = MyPoint
                            End If
                        End With
                    End If
                End If
            End With
            ' Stores the model's settings summary as it stood when the points were defined, then
            ' redraws the line from the current model.
            MyCurve.ProductionModelSettingsSummaryAtTimeOfDefiningAdjustablePoints = SourceEntity.ProductionModel.ProductionModelSettingsSummary
            MyCurve.ApplyFunction()
        Next

    End Sub
    ''' <summary>
    ''' Production update pass, run after set-up. It handles oil lines first, then gas, then water
    ''' and liquid. Each line has its draggable points rebuilt or moved to match the current model,
    ''' its editability set from the fit option, and its function reapplied.
    ''' </summary>
    Public Overrides Sub UpdateCurveSetUp_DerivedClassSpecific()

        If NetworkType <> NetworkTypeList.ftProduction Then
            UpdateCurveSetUp_DerivedClassSpecific_Injection()
            Exit Sub
        End If

        Dim MyScenarioEntity As EntityInScenario
        Dim SourceEntity As IProductionSource
        Dim SourceModel As ProductionModel
        Dim ds As Date ' start date for decline

        For Each MyCurve As AdjustableLineForInteractiveChart In MainPhaseAdjustableLines
            MyScenarioEntity = MyCurve.ParentEntity
            SourceEntity = CType(MyScenarioEntity, IProductionSource)
            ds = SourceEntity.ProductionModel.EarliestDateForDeclineStart ' start of earliest well
            ' Same 1900 floor as set-up, so dates compared with ds are never earlier than it.
            If ds < #1/1/1900# Then ds = #1/1/1900#
            MyCurve.AdjustablePointsSeries.Pointer.Brush.Color = FUTUREApplicationInGui.ChartColorForOil
            ' Oil points are disabled first; only the decline branch and the adjustable-table
            ' branch can enable them again.
            MyCurve.AdjustablePointsEnabled = False
            SourceModel = SourceEntity.ProductionModel
            Select Case SourceModel.ProductionModelType
                Case ProductionModel.ProductionModelTypes.Decline

                    ' Decline points are rebuilt from scratch on every update, so earlier points
                    ' and their positions are discarded.
                    MyCurve.ClearAllAdjustablePoints()
                    ' This includes Gas Wells, It also includes the gas well EURs for water wells
                    MyCurve.Xminimum = ds.ToOADate
                    MyCurve.Xmaximum = MyScenarioEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate.ToOADate

                    Dim MyDeclineModel As DeclineModel_Gas = SourceEntity.ProductionModel.GasDeclineModel 'Note: Gas on all types of wells uses this decline
                    Dim MyPoint As AdjustablePoint
                    ' Dragging any of these points calls the gas decline model's oil mover, which
                    ' turns the chart position back into decline parameters.
                    Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf SourceEntity.ProductionModel.GasDeclineModel.MoveOilPointsOnRateTimeChart)
                    ' The plateau-start point is created only when a plateau is used, and in that
                    ' case it also fixes the lower X limit.
                    If MyDeclineModel.UsePlateau Then
                        ' MoveToPointOnCurves_CumHC positions the decline at a cumulative value,
                        ' after which DateOfCurrentPointOnCurve gives the date for that
                        ' cumulative; the new point takes that date.
                        MyDeclineModel.MoveToPointOnCurves_CumHC(MyDeclineModel.CumHydrocarbonAtPlateauStart)

                        MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDeclineModel.DateOfCurrentPointOnCurve.ToOADate)
                        MyCurve.AdjPointDeterminingXmin = MyPoint
                    End If

                    MyDeclineModel.MoveToPointOnCurves_CumHC(MyDeclineModel.CumHydrocarbonAtPlateauEnd)
                    MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDeclineModel.DateOfCurrentPointOnCurve.ToOADate)

                    Dim MyDate As Date = MyCurve.ParentEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate
                    ' The last point sits at the end date of the final time step, and
                    ' EnsureVisible is called for it.
                    MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDate.ToOADate)
                    MyPoint.EnsureVisible()

                    ' Points can be dragged only when the user specifies the decline parameters;
                    ' otherwise they are shown but disabled.
                    If SourceEntity.ProductionModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                        MyCurve.AdjustablePointsEnabled = True
                    Else
                        MyCurve.AdjustablePointsEnabled = False
                    End If
                    ' Dragging is restricted to the Y direction.
                    MyCurve.DragPoint.Style = DragPointStyles.Y
                Case ProductionModel.ProductionModelTypes.Table
                    ' Table models clear their points. The inner check also requires table data,
                    ' so a table with no data leaves the line without points and without a new
                    ' lower limit.
                    MyCurve.ClearAllAdjustablePoints()
                    With SourceEntity.ProductionModel
                        If .ProductionModelType = ProductionModel.ProductionModelTypes.Table And Not .Table.NoDataAvailable Then
                            If Not .TableIsAdjustable Then
                                ' A fixed table's lower X limit is the earlier of the table start
                                ' and the model start.
                                MyCurve.Xminimum = Core.Utilities.Min(.Table.OADateLowerBound, MyScenarioEntity.ParentScenario.ParentModel.StartDate.ToOADate)
                            Else
                                MyCurve.Xminimum = .Table.OADateLowerBound
                                MyCurve.AdjustablePointsEnabled = True
                                With .AdjTable

                                    ' An adjustable table gets one point per adjustable entry,
                                    ' moved with the table's oil mover; the first and last points
                                    ' fix the lower and upper X limits.
                                    Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf SourceEntity.ProductionModel.AdjTable.MoveOilPointsOnRateTimeChart)
                                    Dim MyPoint As AdjustablePoint
                                    For i As Integer = 0 To .NumberOfAdjustablePoints - 1
                                        MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, .ForecastOADateFromTableIndexVariable(.AdjPt_XValues(i)))
                                        If i = 0 Then
                                            MyCurve.AdjPointDeterminingXmin = MyPoint
                                        End If
                                    Next
                                    If .NumberOfAdjustablePoints > 0 Then
                                        MyCurve.AdjPointDeterminingXmax = MyPoint
                                    End If
                                End With
                            End If
                        End If
                    End With

                Case ProductionModel.ProductionModelTypes.Decline
                    With SourceEntity.ProductionModel.OilWaterDeclineModel
                        If MyCurve.AdjustablePoints.Count = 0 Then
                            MyCurve.Xminimum = ds.ToOADate
                            MyCurve.Xmaximum = MyScenarioEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate.ToOADate

                            Dim MyDeclineModel As DeclineModel_OilWater = SourceEntity.ProductionModel.OilWaterDeclineModel
                            Dim MyPoint As AdjustablePoint
                            Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf SourceEntity.ProductionModel.OilWaterDeclineModel.MoveOilPointsOnRateTimeChart)
                            Dim ThisLiquidCalcIsBasedOnPrimaryDeclineRateAndOtherChildTypes As Boolean
                            If MyDeclineModel.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
                                ThisLiquidCalcIsBasedOnPrimaryDeclineRateAndOtherChildTypes = True
                            Else
                                ThisLiquidCalcIsBasedOnPrimaryDeclineRateAndOtherChildTypes = False
                            End If
                            If ThisLiquidCalcIsBasedOnPrimaryDeclineRateAndOtherChildTypes Then
                                MyDeclineModel.MoveToPointOnCurves_CumHC(MyDeclineModel.CutModel.CumHydrocarbonAtPlateauStart)
                            Else
                                MyDeclineModel.MoveToPointOnCurves_CumHC(MyDeclineModel.RateModel.CumHydrocarbonAtPlateauStart)
                            End If
                            MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDeclineModel.DateOfCurrentPointOnCurve.ToOADate)
                            MyCurve.AdjPointDeterminingXmin = MyPoint
                            If ThisLiquidCalcIsBasedOnPrimaryDeclineRateAndOtherChildTypes Then
                                MyDeclineModel.MoveToPointOnCurves_CumHC(MyDeclineModel.CutModel.CumHydrocarbonAtPlateauEnd)
                            Else
                                MyDeclineModel.MoveToPointOnCurves_CumHC(MyDeclineModel.RateModel.CumHydrocarbonAtPlateauEnd)
                            End If
                            MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDeclineModel.DateOfCurrentPointOnCurve.ToOADate)

                            Dim MyDate As Date = MyCurve.ParentEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate
                            MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDate.ToOADate)
                            MyPoint.EnsureVisible()
                        ElseIf .LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines Then

                            With .RateModel
                                .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPlateauStart)
                                If .DateOfCurrentPointOnCurve > ds Then
                                    MyCurve.AdjustablePoints(0).CurrentFunctionX = .DateOfCurrentPointOnCurve.ToOADate
                                Else
                                    MyCurve.AdjustablePoints(0).CurrentFunctionX = ds.ToOADate
                                End If
                                .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPlateauEnd)
                                MyCurve.AdjustablePoints(1).CurrentFunctionX = .DateOfCurrentPointOnCurve.ToOADate
                                MyCurve.AdjustablePoints(2).EnsureVisible()
                            End With
                        Else
                            .MoveToPointOnCurves_CumHC(.PrimaryDeclineModel.CumHydrocarbonAtPlateauStart)
                            If .DateOfCurrentPointOnCurve > ds Then
                                MyCurve.AdjustablePoints(0).CurrentFunctionX = .DateOfCurrentPointOnCurve.ToOADate
                            Else
                                MyCurve.AdjustablePoints(0).CurrentFunctionX = ds.ToOADate
                            End If
                            .MoveToPointOnCurves_CumHC(.PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd)
                            MyCurve.AdjustablePoints(1).CurrentFunctionX = .DateOfCurrentPointOnCurve.ToOADate
                            MyCurve.AdjustablePoints(2).EnsureVisible()

                        End If

                        If SourceEntity.ProductionModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                            MyCurve.AdjustablePointsEnabled = True
                        Else
                            MyCurve.AdjustablePointsEnabled = False
                        End If

                        If Not .PrimaryDeclineModel.UsePlateau Then
                            CType(MyCurve.AdjustablePointsSeries(1), Styles.SeriesPoint).Color = Color.Transparent

                            MyCurve.AdjustablePoints(1).CurrentFunctionX = 0.9 * MyCurve.AdjustablePoints(0).CurrentFunctionX + 0.1 * MyCurve.AdjustablePoints(2).CurrentFunctionX
                        Else
                            CType(MyCurve.AdjustablePointsSeries(1), Styles.SeriesPoint).Color = FUTUREApplicationInGui.ChartColorForOil
                        End If

                    End With

            End Select

            ' Stores the model settings summary taken when the points were defined, then redraws
            ' the line using the current model.
            MyCurve.ProductionModelSettingsSummaryAtTimeOfDefiningAdjustablePoints = SourceEntity.ProductionModel.ProductionModelSettingsSummary
            MyCurve.ApplyFunction()
        Next

        ' revise gas curves
        For Each MyCurve As AdjustableLineForInteractiveChart In GasAdjustableLines

            MyScenarioEntity = MyCurve.ParentEntity
            SourceEntity = CType(MyScenarioEntity, IProductionSource)
            ds = SourceEntity.ProductionModel.EarliestDateForDeclineStart ' start of earliest well
            If ds < #1/1/1900# Then ds = #1/1/1900#
            If SourceEntity.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline Or MyScenarioEntity.ParentScenario.IsActiveScenario Then
                ' With scenario swapping on, a gas line that is shown again is also taken off the
                ' hidden list.
                If FUTUREApplication.Instance.SwapDeclineCurvesWithScenarioChange Then
                    MyCurve.FastLine.Visible = True
                    If HiddenAdjustableLinesSetToNotVisible.Contains(MyCurve) Then HiddenAdjustableLinesSetToNotVisible.Remove(MyCurve)
                End If

                ' Gas with its own decline: three points are created the first time, and the
                ' existing three are moved on later updates.
                If SourceEntity.ProductionModel.UsingGasDecline Then
                    Dim MyDeclineModel As DeclineModel_Gas = SourceEntity.ProductionModel.GasDeclineModel
                    ' With no points yet, three are created: plateau start, plateau end and a
                    ' final date.
                    If MyCurve.AdjustablePoints.Count = 0 Then

                        Dim MyPoint As AdjustablePoint
                        Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf MyDeclineModel.MovePointsOnRateTimeChart)
                        ' Each date from the decline is clamped into the range from ds to the last
                        ' time-step end. For example, a plateau start that falls after that end is
                        ' placed on the end instead, and one before ds is placed on ds.
                        MyDeclineModel.MoveToPointOnCurves_CumHC(MyDeclineModel.CumHydrocarbonAtPlateauStart)
                        Dim MyDate As Date = MyDeclineModel.DateOfCurrentPointOnCurve
                        If MyDate > MyScenarioEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate Then
                            MyDate = MyScenarioEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate
                        End If
                        If MyDate < ds Then MyDate = ds
                        MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDate.ToOADate)
                        ' The plateau-start point fixes the lower X limit whether or not a plateau
                        ' is used.
                        MyCurve.AdjPointDeterminingXmin = MyPoint

                        MyDeclineModel.MoveToPointOnCurves_CumHC(MyDeclineModel.CumHydrocarbonAtPlateauEnd)

                        MyDate = MyDeclineModel.DateOfCurrentPointOnCurve
                        If MyDate > MyScenarioEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate Then
                            MyDate = MyScenarioEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate
                        End If
                        If MyDate < ds Then MyDate = ds
                        MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDate.ToOADate)
                        ' The third point uses the last time-step end of the model that owns the
                        ' decline's parent entity.
                        MyDate = MyDeclineModel.ParentModel.ParentMsEntity.ParentModel.TimeSteps.Specifications.Last.EndDate
                        MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDate.ToOADate)
                    Else

                        ' Existing points keep their objects and only have their X moved, so
                        ' points 0, 1 and 2 must already exist. Point 0 goes to the plateau start
                        ' when that is later than the earliest decline start, and to that start
                        ' otherwise.
                        With MyDeclineModel
                            .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPlateauStart)
                            ' ds is re-read here without the 1900 floor, so point 0 is compared
                            ' with the raw earliest decline start.
                            ds = SourceEntity.ProductionModel.EarliestDateForDeclineStart
                            If .DateOfCurrentPointOnCurve > ds Then
                                MyCurve.AdjustablePoints(0).CurrentFunctionX = .DateOfCurrentPointOnCurve.ToOADate
                            Else
                                MyCurve.AdjustablePoints(0).CurrentFunctionX = ds.ToOADate
                            End If
                            .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPlateauEnd)
                            MyCurve.AdjustablePoints(1).CurrentFunctionX = .DateOfCurrentPointOnCurve.ToOADate
                            ' Without a plateau the middle point is made transparent but kept, so
                            ' the three-point indexing stays valid.
                            If Not MyDeclineModel.UsePlateau Then
                                CType(MyCurve.AdjustablePointsSeries(1), Styles.SeriesPoint).Color = Color.Transparent
                            Else
                                CType(MyCurve.AdjustablePointsSeries(1), Styles.SeriesPoint).Color = FUTUREApplicationInGui.ChartColorForProductionGas
                            End If
                            MyCurve.AdjustablePoints(2).EnsureVisible()
                        End With
                    End If
                    ' Gas decline points can be dragged only when the user specifies decline
                    ' parameters.
                    If SourceEntity.ProductionModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                        MyCurve.AdjustablePointsEnabled = True
                    Else
                        MyCurve.AdjustablePointsEnabled = False
                    End If
                ElseIf SourceEntity.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table And SourceEntity.ProductionModel.TableIsAdjustable Then
                    MyCurve.AdjustablePointsEnabled = True
                    MyCurve.ClearAllAdjustablePoints()
                    With SourceEntity.ProductionModel
                        MyCurve.Xminimum = .Table.OADateLowerBound
                        With .AdjTable
                            Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf SourceEntity.ProductionModel.AdjTable.MoveGasPointsOnRateTimeChart)
                            Dim MyPoint As AdjustablePoint
                            For i As Integer = 0 To .NumberOfAdjustablePoints - 1
                                MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, .ForecastOADateFromTableIndexVariable(.AdjPt_XValues(i)))
                                If i = 0 Then
                                    MyCurve.AdjPointDeterminingXmin = MyPoint
                                End If
                            Next
                            If .NumberOfAdjustablePoints > 0 Then
                                MyCurve.AdjPointDeterminingXmax = MyPoint
                            End If

                        End With
                    End With
                ElseIf SourceEntity.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline And SourceEntity.ProductionModel.GasOptionWithDecline = ProductionModel.GasOptionsWithDecline.GorTrend Then
                    MyCurve.ClearAllAdjustablePoints()
                    MyCurve.Xminimum = ds.ToOADate
                    MyCurve.Xmaximum = MyScenarioEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate.ToOADate
                    With SourceEntity.ProductionModel.OilWaterDeclineModel
                        Dim MyPoint As AdjustablePoint
                        Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf SourceEntity.ProductionModel.OilWaterDeclineModel.MoveGasPointsOnRateTimeChartUsingGorTrend)
                        Dim ThisPlateauIsMatchedToAGasPlateau As Boolean
                        ' A plateau-start point is added only when the primary decline uses a
                        ' plateau and liquid is not calculated from independent cut and rate
                        ' declines.
                        If .PrimaryDeclineModel.UsePlateau And .LiquidCalculationType <> DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines Then
                            ThisPlateauIsMatchedToAGasPlateau = True
                        Else
                            ThisPlateauIsMatchedToAGasPlateau = False
                        End If
                        If ThisPlateauIsMatchedToAGasPlateau Then
                            .MoveToPointOnCurves_CumHC(.PrimaryDeclineModel.CumHydrocarbonAtPlateauStart)

                            MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, .DateOfCurrentPointOnCurve.ToOADate)
                            MyCurve.AdjPointDeterminingXmin = MyPoint
                        End If

                        .MoveToPointOnCurves_CumHC(.PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd)

                        MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, .DateOfCurrentPointOnCurve.ToOADate)

                        ' Without a plateau-start point, the plateau-end point fixes the lower X
                        ' limit instead.
                        If Not ThisPlateauIsMatchedToAGasPlateau Then
                            MyCurve.AdjPointDeterminingXmin = MyPoint
                        End If
                        MyPoint.EnsureVisible()

                        ' The third point sits at the last time-step end and is made visible like
                        ' the plateau-end point.
                        Dim MyDate As Date = MyCurve.ParentEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate
                        MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDate.ToOADate)
                        MyPoint.EnsureVisible()
                    End With

                    If SourceEntity.ProductionModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                        MyCurve.AdjustablePointsEnabled = True
                    Else
                        MyCurve.AdjustablePointsEnabled = False
                    End If

                Else
                    ' Every other gas case is read-only, and only its lower X limit is worked out.
                    MyCurve.AdjustablePointsEnabled = False
                    Dim TempProdModel As ProductionModel = SourceEntity.ProductionModel

                    Dim ThisMinX As Double
                    ' A table with data starts at the table's first date.
                    If TempProdModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table And Not TempProdModel.Table.NoDataAvailable Then
                        ThisMinX = TempProdModel.Table.OADateLowerBound
                    ElseIf TempProdModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline And TempProdModel.GasOptionWithDecline = ProductionModel.GasOptionsWithDecline.DeclineModel Then
                        ' This code is typically only entered when baselines are being saved with declines, upon which the curve is displayed with non-editable qualities. Gas Cumulative is be converted to time first (see below), and then the minx is set to the decline start date
                        If (TypeOf SourceEntity Is WellProperties) AndAlso CType(SourceEntity, WellProperties).Well.ReadCumsAtPredStartFromHistFlag Then
                            ' For a flagged WellProperties source with usable history, the
                            ' historical cumulative-liquid-versus-time function is inverted at the
                            ' gas breakthrough start to get a time. Without usable history the
                            ' model start is used.
                            Dim HistProdProfile As DatabaseProductionProfile = CType(SourceEntity, WellProperties).Well.HistoricalProductionProfile
                            If Not HistProdProfile Is Nothing AndAlso Not HistProdProfile.NoDataFound Then
                                ThisMinX = HistProdProfile.CumulativesAsXYfnsOfTime.Liquid.invF(TempProdModel.FGLRmodel.GasBreakThroughStart)
                            Else
                                ThisMinX = MyScenarioEntity.ParentScenario.ParentModel.StartDate.ToOADate
                            End If
                        Else
                            ' Otherwise the primary decline is moved to the breakthrough
                            ' cumulative liquid, and that point's date is taken.
                            TempProdModel.OilWaterDeclineModel.PrimaryDeclineModel.MoveToPointOnCurves_CumLiquid(TempProdModel.FGLRmodel.GasBreakThroughStart)
                            ThisMinX = TempProdModel.OilWaterDeclineModel.DateOfCurrentPointOnCurve.ToOADate
                        End If
                        Dim DeclineStartTime As Double = TempProdModel.OilWaterDeclineModel.DateOfStartOfFullyDefinedRange.ToOADate
                        ' The start is never earlier than the start of the decline's fully defined
                        ' range.
                        If ThisMinX < DeclineStartTime Then ThisMinX = DeclineStartTime

                    End If


                    ' The lower X limit is the earlier of ThisMinX and the model start. When
                    ' neither branch above set ThisMinX it keeps its default 0, and the result is
                    ' the smaller of 0 and the model start.
                    MyCurve.Xminimum = Core.Utilities.Min(ThisMinX, MyScenarioEntity.ParentScenario.ParentModel.StartDate.ToOADate)
                End If


            Else
                ' Gas line of an inactive scenario whose model is not a decline: hidden and
                ' recorded when swapping is on, and read-only in all cases.
                If FUTUREApplication.Instance.SwapDeclineCurvesWithScenarioChange Then
                    MyCurve.FastLine.Visible = False
                    HiddenAdjustableLinesSetToNotVisible.Add(MyCurve)
                End If
                MyCurve.AdjustablePointsEnabled = False
            End If

            ' Every gas line, hidden or not, gets its settings snapshot and has its function
            ' reapplied.
            MyCurve.ProductionModelSettingsSummaryAtTimeOfDefiningAdjustablePoints = SourceEntity.ProductionModel.ProductionModelSettingsSummary
            MyCurve.ApplyFunction()

        Next

        ' revise the other phases (water and liquids)
        For Each MyCurve As AdjustableLineForInteractiveChart In OtherAdjustableLines

            MyScenarioEntity = MyCurve.ParentEntity
            SourceEntity = CType(MyScenarioEntity, IProductionSource)
            ds = SourceEntity.ProductionModel.EarliestDateForDeclineStart ' start of earliest well
            If ds < #1/1/1900# Then ds = #1/1/1900#

            If Not MyScenarioEntity.ParentScenario.IsActiveScenario Then

                ' A line that is already hidden is recorded in the hidden list, while a visible
                ' one is hidden without being recorded. The active branch below uses that record
                ' to leave recorded lines hidden.
                If FUTUREApplication.Instance.SwapDeclineCurvesWithScenarioChange Then
                    If MyCurve.FastLine.Visible = False Then
                        HiddenAdjustableLinesSetToNotVisible.Add(MyCurve)
                    Else
                        MyCurve.FastLine.Visible = False
                    End If
                End If
                MyCurve.AdjustablePointsEnabled = False

            Else
                If FUTUREApplication.Instance.SwapDeclineCurvesWithScenarioChange Then
                    ' A recorded line is taken off the list but left hidden; any other line is
                    ' shown again.
                    If HiddenAdjustableLinesSetToNotVisible.Contains(MyCurve) Then
                        HiddenAdjustableLinesSetToNotVisible.Remove(MyCurve)
                    Else
                        MyCurve.FastLine.Visible = True ' so that when base/decline display is changed, it will go back to being visible
                    End If

                End If


                ' Decline models: points are created per phase only when the line has none, so
                ' they persist across updates. Then either point 0 is moved from the rate model,
                ' or the line is made read-only.
                If (SourceEntity.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline) Then

                    If MyCurve.AdjustablePoints.Count = 0 Then
                        ' Water: one point at the cut model's plateau start, clamped into the
                        ' range from ds to the last step end, moved with the water mover and
                        ' dragged only vertically.
                        If WaterAdjustableLines.Contains(MyCurve) Then
                            With SourceEntity.ProductionModel.OilWaterDeclineModel
                                Dim MyPoint As AdjustablePoint
                                Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf SourceEntity.ProductionModel.OilWaterDeclineModel.MoveWaterPointOnRateTimeChart)
                                .MoveToPointOnCurves_CumHC(.CutModel.CumHydrocarbonAtPlateauStart)
                                Dim MyDate As Date = .DateOfCurrentPointOnCurve
                                If MyDate > MyScenarioEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate Then
                                    MyDate = MyScenarioEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate
                                End If
                                If MyDate < ds Then MyDate = ds
                                MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDate.ToOADate)
                                MyCurve.AdjPointDeterminingXmin = MyPoint
                                MyCurve.DragPoint.Style = DragPointStyles.Y
                            End With
                        Else
                            ' liquids
                            With SourceEntity.ProductionModel.OilWaterDeclineModel
                                Dim MyPoint As AdjustablePoint
                                Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf SourceEntity.ProductionModel.OilWaterDeclineModel.MoveLiquidPointOnRateTimeChart)
                                .MoveToPointOnCurves_CumHC(.PrimaryDeclineModel.CumHydrocarbonAtPlateauStart)
                                Dim MyDate As Date = .DateOfCurrentPointOnCurve
                                If MyDate > MyScenarioEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate Then
                                    MyDate = MyScenarioEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate
                                End If
                                If MyDate < ds Then MyDate = ds
                                MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDate.ToOADate)
                                MyCurve.AdjPointDeterminingXmin = MyPoint
                                MyCurve.DragPoint.Style = DragPointStyles.Y
                                Select Case .LiquidCalculationType
                                    Case DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines
                                    Case DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend
                                    Case DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend
                                End Select
                            End With
                        End If
                    End If

                    With SourceEntity.ProductionModel.OilWaterDeclineModel

                        ' Unless liquid follows a trend on a cut decline, points are enabled and
                        ' point 0 moves to the rate model's plateau start, or to the earliest
                        ' decline start when that is not earlier.
                        If .LiquidCalculationType <> DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
                            MyCurve.AdjustablePointsEnabled = True
                            With .RateModel
                                .MoveToPointOnCurves_CumHC(.CumHydrocarbonAtPlateauStart)
                                ds = SourceEntity.ProductionModel.EarliestDateForDeclineStart
                                If .DateOfCurrentPointOnCurve > ds Then
                                    MyCurve.AdjustablePoints(0).CurrentFunctionX = .DateOfCurrentPointOnCurve.ToOADate
                                Else
                                    MyCurve.AdjustablePoints(0).CurrentFunctionX = ds.ToOADate
                                End If
                            End With
                        Else
                            ' For a cut decline with liquid trend the line is read-only and starts
                            ' at the later of the fully defined range start and the earliest
                            ' decline start.
                            MyCurve.AdjustablePointsEnabled = False
                            ds = SourceEntity.ProductionModel.EarliestDateForDeclineStart
                            Dim DateOfStartOfFullyDefinedRange As Date = .DateOfStartOfFullyDefinedRange
                            If DateOfStartOfFullyDefinedRange < ds Then DateOfStartOfFullyDefinedRange = ds
                            MyCurve.Xminimum = DateOfStartOfFullyDefinedRange.ToOADate

                        End If
                    End With

                ElseIf (SourceEntity.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline) And WaterAdjustableLines.Contains(MyCurve) Then
                    MyCurve.ClearAllAdjustablePoints()
                    MyCurve.Xminimum = ds.ToOADate
                    MyCurve.Xmaximum = MyScenarioEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate.ToOADate

                    Dim MyDeclineModel As DeclineModel_Gas = SourceEntity.ProductionModel.GasDeclineModel
                    Dim MyPoint As AdjustablePoint
                    Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf SourceEntity.ProductionModel.GasDeclineModel.MoveWaterPointsOnRateTimeChart)
                    If MyDeclineModel.UsePlateau Then
                        MyDeclineModel.MoveToPointOnCurves_CumHC(MyDeclineModel.CumHydrocarbonAtPlateauStart)

                        MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDeclineModel.DateOfCurrentPointOnCurve.ToOADate)
                        MyCurve.AdjPointDeterminingXmin = MyPoint
                    End If

                    MyDeclineModel.MoveToPointOnCurves_CumHC(MyDeclineModel.CumHydrocarbonAtPlateauEnd)
                    MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDeclineModel.DateOfCurrentPointOnCurve.ToOADate)

                    Dim MyDate As Date = MyCurve.ParentEntity.ParentScenario.ParentModel.TimeSteps.Specifications.Last.EndDate
                    MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyDate.ToOADate)
                    MyPoint.EnsureVisible()

                    If SourceEntity.ProductionModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                        MyCurve.AdjustablePointsEnabled = True
                    Else
                        MyCurve.AdjustablePointsEnabled = False
                    End If
                    MyCurve.DragPoint.Style = DragPointStyles.Y
                ElseIf (SourceEntity.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table) And SourceEntity.ProductionModel.TableIsAdjustable Then

                    ' Adjustable tables: water and liquid lines each get one read-only point per
                    ' adjustable entry, moved by the table's water or liquid mover, and end at the
                    ' last point's date.
                    If WaterAdjustableLines.Contains(MyCurve) Then
                        MyCurve.ClearAllAdjustablePoints()
                        With SourceEntity.ProductionModel
                            MyCurve.Xminimum = .Table.OADateLowerBound
                            Dim MyXvalue As Double
                            With .AdjTable

                                Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf .MoveWaterPointsOnRateTimeChart)
                                Dim MyPoint As AdjustablePoint
                                For i As Integer = 0 To .NumberOfAdjustablePoints - 1
                                    MyXvalue = .ForecastOADateFromTableIndexVariable(.AdjPt_XValues(i))
                                    MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyXvalue)
                                    If i = 0 Then
                                        MyCurve.AdjPointDeterminingXmin = MyPoint
                                    End If
                                Next
                                If .NumberOfAdjustablePoints > 0 Then
                                    MyCurve.AdjPointDeterminingXmax = MyPoint
                                End If
                            End With

                            MyCurve.AdjustablePointsEnabled = False
                            ' Xmaximum takes the last point's X; with no adjustable entries,
                            ' MyXvalue keeps its default 0.
                            MyCurve.Xmaximum = MyXvalue
                        End With
                    Else
                        MyCurve.ClearAllAdjustablePoints()
                        With SourceEntity.ProductionModel
                            MyCurve.Xminimum = .Table.OADateLowerBound
                            Dim MyXvalue As Double
                            With .AdjTable

                                Dim SetFxyFromXY As New AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf .MoveLiquidPointsOnRateTimeChart)
                                Dim MyPoint As AdjustablePoint
                                For i As Integer = 0 To .NumberOfAdjustablePoints - 1
                                    MyXvalue = .ForecastOADateFromTableIndexVariable(.AdjPt_XValues(i))
                                    MyPoint = New AdjustablePoint(MyCurve, SetFxyFromXY, MyXvalue)
                                    If i = 0 Then
                                        MyCurve.AdjPointDeterminingXmin = MyPoint
                                    End If
                                Next
                                If .NumberOfAdjustablePoints > 0 Then
                                    MyCurve.AdjPointDeterminingXmax = MyPoint
                                End If
                            End With

                            MyCurve.AdjustablePointsEnabled = False
                            MyCurve.Xmaximum = MyXvalue
                        End With
                    End If
                Else
                    ' Any remaining case is read-only. A table with data sets only the lower X
                    ' limit, using the earlier of the table start and model start for a fixed
                    ' table.
                    MyCurve.AdjustablePointsEnabled = False
                    With SourceEntity.ProductionModel
                        If .ProductionModelType = ProductionModel.ProductionModelTypes.Table And Not .Table.NoDataAvailable Then
                            If .TableIsAdjustable Then
                                MyCurve.Xminimum = .Table.OADateLowerBound
                            Else
                                MyCurve.Xminimum = Core.Utilities.Min(.Table.OADateLowerBound, MyScenarioEntity.ParentScenario.ParentModel.StartDate.ToOADate)
                            End If
                        End If
                    End With

                End If
            End If

            ' As in the other phases, every line gets its settings snapshot and has its function
            ' reapplied, whether its scenario is active or not.
            MyCurve.ProductionModelSettingsSummaryAtTimeOfDefiningAdjustablePoints = SourceEntity.ProductionModel.ProductionModelSettingsSummary
            MyCurve.ApplyFunction()
        Next

    End Sub
    ''' <summary>
    ''' The sub-header is the oil parameter summary from the production model of the form's data
    ''' production source, whatever the network type.
    ''' </summary>
    Protected Overrides Function GetSubHeaderText() As String
        Return DataProductionSource.ProductionModel.OilParameterSummaryDisplayString
    End Function

    Private Sub InteractivePZChartForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
    End Sub

End Class
