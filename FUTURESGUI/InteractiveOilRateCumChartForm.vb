' Builds and refreshes an interactive rate-versus-cumulative chart for one model entity: oil and
' liquid rate against cumulative oil for production networks, or water or gas injection rate
' against cumulative injection for injection networks. SetUpCurvesAndAxes clears both
' adjustable-line lists, sets the axis captions, adds scatter series for historical and well-test
' data, then creates one forecast line per editable scenario entity, each bound by delegate to
' that entity's production model. UpdateCurveSetUp_DerivedClassSpecific walks those lists and,
' depending on the model type, sets each line's x range and creates or moves its draggable points
' before redrawing it with ApplyFunction. The two lists are the only state shared between these
' methods, so the update can refresh only lines that set-up has already registered.
' AddLineFromOtherWellProperties adds a fixed gray oil line for another well, for comparison.
Option Strict On
Imports FUTURES.Core

''' <summary>
''' Form class whose behaviour is driven through overrides of its base chart form. Every forecast
''' line it builds is registered in one of the two lists below.
''' </summary>
Friend Class InteractiveOilRateCumChartForm

    ''' <summary>
    ''' Forecast lines for the main phase: oil lines for production networks, or water or gas
    ''' injection lines for injection networks. It is cleared and refilled by SetUpCurvesAndAxes,
    ''' and read by the first loop of UpdateCurveSetUp_DerivedClassSpecific.
    ''' </summary>
    Private MainPhaseAdjustableLines As New List(Of AdjustableLineForInteractiveChart)
    ''' <summary>
    ''' Liquid-rate forecast lines, one per scenario entity. It is only filled on the production
    ''' path, so it stays empty for injection networks and the update's liquid loop then does
    ''' nothing.
    ''' </summary>
    Private LiquidAdjustableLines As New List(Of AdjustableLineForInteractiveChart)

    ''' <summary>
    ''' The font is applied after InitializeComponent, so the designer-created controls already
    ''' exist when it is applied.
    ''' </summary>
    Friend Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        FormTools.ApplyOSFont(Me)
    End Sub

    ''' <summary>
    ''' Builds a non-interactive gray oil-rate line for another well. Its x range runs from that
    ''' well model's lower to upper cumulative-oil bound, and its rates come from that model's
    ''' ChartOilRateFromCumulative.
    ''' </summary>
    Protected Overrides Function AddLineFromOtherWellProperties(FromWellProps As FUTURES.Core.WellProperties) As FUTURES.GUI.AdjustableTeeChartLine

        With FromWellProps
            Dim L As Double = .ProductionModel.ModelCumOilLowerBound
            Dim U As Double = .ProductionModel.ModelCumOilUpperBound
            ' AddressOf on a member inside the With block binds the delegate to this particular
            ' ProductionModel instance. The line therefore evaluates that well's model, not the
            ' model of the entity shown in the form.
            Dim fn As New AdjustableTeeChartLine.XtoYfunction(AddressOf .ProductionModel.ChartOilRateFromCumulative)

            Dim L_Rate As New AdjustableTeeChartLine(Chart1, fn, L, U, 1, 1)
            ' Every line in this form sets the same 0.0001 constant as its function range lower
            ' bound.
            L_Rate.FunctionRangeLowerBound.ConstantValue = 0.0001

            ' In metric mode both x and y are scaled by the same multiplier, because cumulative
            ' volume and rate share one volume unit.
            If UseMetricUnits Then
                L_Rate.FunctionXtoPlotMultiplier = 0.158987
                L_Rate.FunctionYtoPlotMultiplier = 0.158987
            End If

            ' The well name is added to the title so that several comparison lines can be told
            ' apart.
            L_Rate.Title = "Oil_" & FromWellProps.Name

            With L_Rate
                .FastLine.Color = Drawing.Color.Gray
                .FastLine.Legend.Visible = False ' added so that legend of gray line does not show
                ' Adjustable points are disabled, so this line only displays the other well's
                ' model and cannot be dragged to edit it. ApplyFunction is called only after the
                ' range, scaling and style are set, so the first draw already uses them.
                .AdjustablePointsEnabled = False
                .ApplyFunction()
            End With


            Return L_Rate
        End With

    End Function

    ''' <summary>
    ''' Injection counterpart of SetUpCurvesAndAxes, reached only when the network type is not
    ''' production. The same method handles water and gas, choosing captions, colours, profiles,
    ''' bounds and rate functions by testing NetworkType against ftWaterInjection; every other
    ''' non-production type takes the gas branches.
    ''' </summary>
    Private Sub SetUpCurvesAndAxes_Injection()

        '=========================================
        With Chart1.Axes
            ' The units test is an exact string comparison: only "Field" gets the stb captions,
            ' and any other value falls through to the sm3 captions.
            If MyModelEntity.ParentModel.Units = "Field" Then
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                    .Left.Title.Caption = If(NetworkType = NetworkTypeList.ftWaterInjection,
                                             "Water Injection Rate (stb per calender day)",
                                             "Gas Injection Rate (stb per calender day)")
                Else
                    .Left.Title.Caption = If(NetworkType = NetworkTypeList.ftWaterInjection,
                                             "Water Injection Rate (stb per operating day)",
                                             "Gas Injection Rate (stb per operating day)")
                End If
                .Bottom.Title.Caption = If(NetworkType = NetworkTypeList.ftWaterInjection,
                                           "Cumulative Water Injection (stb)",
                                           "Cumulative Gas Injection (stb)")
            Else
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                    .Left.Title.Caption = If(NetworkType = NetworkTypeList.ftWaterInjection,
                                             "Water Injection Rate (sm3 per calender day)",
                                             "Gas Injection Rate (sm3 per calender day)")
                Else
                    .Left.Title.Caption = If(NetworkType = NetworkTypeList.ftWaterInjection,
                                             "Water Injection Rate (sm3 per operating day)",
                                             "Gas Injection Rate (sm3 per operating day)")
                End If
                .Bottom.Title.Caption = If(NetworkType = NetworkTypeList.ftWaterInjection,
                                           "Cumulative Water Injection (sm3)",
                                           "Cumulative Gas Injection (sm3)")
            End If
        End With
        '=========================================

        ChartShortName = "Injection rate vs cum."

        Dim PH As Steema.TeeChart.Styles.Points

        ' Historical injection points are added only when the historical profile reports data;
        ' otherwise the chart has no history series.
        If Not MyModelEntityWithForecastProfile.HistoricalProductionProfile.NoDataFound Then

            '==== HIST / FC - INJECTION ====
            PH = New Steema.TeeChart.Styles.Points(Chart1.Chart)
            PH.Title = If(NetworkType = NetworkTypeList.ftWaterInjection, "WaterInjection_History", "GasInjection_History")

            ' Water injection takes its colour from the user settings, while gas uses the chart's
            ' own gas-injection colour. The same colour is used for the series and for its pointer
            ' pen.
            Dim injColor As Color = If(NetworkType = NetworkTypeList.ftWaterInjection,
                                       frmMainV2.Instance.MyFutureUserSettings.ColorForWaterInjection,
                                       ChartColorForInjectionGas)
            PH.Color = injColor

            With PH.Pointer
                .Style = Steema.TeeChart.Styles.PointerStyles.DiagCross
                ' Integer division halves the default pointer size, for example 5 becomes 2, so
                ' the history crosses are drawn smaller than the default.
                .HorizSize = .HorizSize \ 2
                .VertSize = .VertSize \ 2
                .Pen.Color = injColor
                .Pen.Width = 2
            End With

            ' The profile is chosen once here, so the four Add branches below only have to decide
            ' between units and the per-day basis.
            Dim prof = If(NetworkType = NetworkTypeList.ftWaterInjection,
                          MyModelEntityWithForecastProfile.HistoricalProductionProfile.InjectionWater,
                          MyModelEntityWithForecastProfile.HistoricalProductionProfile.InjectionGas)

            ' Field units pair GetCumArray(False) with the plain rate arrays, while metric units
            ' use the _Metric variants of both arrays. The calendar-day or operating-day rate
            ' follows the model's UseProdPerCalDayInDeclineChart flag, matching the captions set
            ' above.
            If MyModelEntity.ParentModel.Units = "Field" Then
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                    PH.Add(prof.GetCumArray(False), prof.GetArray_RatePerCalendarDay(False), False)
                Else
                    PH.Add(prof.GetCumArray(False), prof.GetArray_RatePerProductionDay(False), False)
                End If
            Else
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                    PH.Add(prof.GetArray_Cumulative_Metric, prof.GetArray_RatePerCalendarDay_Metric(False), False)
                Else
                    PH.Add(prof.GetArray_Cumulative_Metric, prof.GetArray_RatePerProductionDay_Metric(False), False)
                End If
            End If
        End If

        '==== HIST / FC - INJECTION - WELL TEST ====
        If TypeOf MyModelEntity Is Well And MyModelEntity.ParentModel.ShowWellTestsInDeclineCharts AndAlso Not DirectCast(MyModelEntity, Well).AsWellSegment.WellTestProfile.NoDataFound Then
            ' Well-test points are shown only for Well entities, only when the model enables well
            ' tests in decline charts, and only when the test profile has data. They are drawn as
            ' small circles so they can be told apart from the crossed history points.
            PH = New Steema.TeeChart.Styles.Points(Chart1.Chart)
            PH.Title = If(NetworkType = NetworkTypeList.ftWaterInjection, "WaterInjection_Test", "GasInjection_Test")
            PH.Color = If(NetworkType = NetworkTypeList.ftWaterInjection, frmMainV2.Instance.MyFutureUserSettings.ColorForWaterInjection, ChartColorForInjectionGas)
            With PH.Pointer
                .Style = Steema.TeeChart.Styles.PointerStyles.Circle
                .HorizSize = 2
                .VertSize = 2
                .Pen.Color = If(NetworkType = NetworkTypeList.ftWaterInjection, frmMainV2.Instance.MyFutureUserSettings.ColorForWaterInjection, ChartColorForInjectionGas)
            End With

            Dim wt = If(NetworkType = NetworkTypeList.ftWaterInjection,
                        DirectCast(MyModelEntity, Well).AsWellSegment.WellTestProfile.InjectionWater,
                        DirectCast(MyModelEntity, Well).AsWellSegment.WellTestProfile.InjectionGas)

            If MyModelEntity.ParentModel.Units = "Field" Then
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                    PH.Add(wt.GetCumArray(False), wt.GetArray_RatePerCalendarDay(False), False)
                Else
                    PH.Add(wt.GetCumArray(False), wt.GetArray_RatePerProductionDay(False), False)
                End If
            Else
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                    PH.Add(wt.GetArray_Cumulative_Metric, wt.GetArray_RatePerCalendarDay_Metric(False), False)
                Else
                    PH.Add(wt.GetArray_Cumulative_Metric, wt.GetArray_RatePerProductionDay_Metric(False), False)
                End If
            End If
        End If


        '====== ORANGE STARTING POINTS (prediction-phase) ======

        SetUpPredictionStartAndEndPointSeries(False)    ' injection

        ' L and U hold one entity's forecast x range, from cumulative injection at the start to
        ' the end of the range, and are recomputed for each scenario entity in the loop.
        Dim L, U As Double   ' Used for injection forecast function range
        ' One adjustable line is made for each editable scenario entity. The DirectCast raises
        ' InvalidCastException for any entity that does not implement IProductionSource.
        For Each E As EntityInScenario In MyModelEntity.GetEditableScenarioEntities
            Dim PS As IProductionSource = DirectCast(E, IProductionSource)
            ' For table models the range is taken from the table's own cumulative injection
            ' bounds, and only when the table is properly specified.
            If PS.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                If Not PS.ProductionModel.Table.NotProperlySpecified Then
                    If NetworkType = NetworkTypeList.ftWaterInjection Then
                        L = PS.ProductionModel.Table.CumInjWaterLowerBound
                        U = PS.ProductionModel.Table.CumInjWaterUpperBound
                    Else
                        L = PS.ProductionModel.Table.CumInjGasLowerBound
                        U = PS.ProductionModel.Table.CumInjGasUpperBound
                    End If
                End If
            Else
                ' For other model types the range end is extrapolated. The span runs from the
                ' model start date to the end date of the last time-step specification.
                Dim forecastSpan As TimeSpan = MyModelEntity.ParentModel.TimeSteps.Specifications.Last.EndDate - MyModelEntity.ParentModel.StartDate ' should be the same for all wells in model

                If NetworkType = NetworkTypeList.ftWaterInjection Then
                    L = PS.CumWaterInjAtPredStart
                    ' U extends L by the whole span at the rate evaluated at L. For example, L =
                    ' 1000, a 365-day span and a rate of 10 per day give U = 1000 + 3650 = 4650.
                    U = L + forecastSpan.TotalDays * PS.ProductionModel.ChartInjectionWaterRateFromCumulative(L)
                Else
                    L = PS.CumGasInjAtPredStart
                    U = L + forecastSpan.TotalDays * PS.ProductionModel.ChartInjectionGasRateFromCumulative(L)
                End If

            End If

            Dim fn As AdjustableTeeChartLine.XtoYfunction
            Dim Adj As AdjustableLineForInteractiveChart
            ' The rate function is the water or gas injection rate from cumulative, bound to this
            ' entity's model. The line is created with the L and U found above and is passed both
            ' the form and the entity, so the update method can later reach the entity through
            ' ParentEntity.
            If NetworkType = NetworkTypeList.ftWaterInjection Then
                fn = New AdjustableTeeChartLine.XtoYfunction(AddressOf PS.ProductionModel.ChartInjectionWaterRateFromCumulative)
                Adj = New AdjustableLineForInteractiveChart(Me, E, fn, L, U, 1, 1)
                Adj.FunctionRangeLowerBound.ConstantValue = 0.0001
            Else
                fn = New AdjustableTeeChartLine.XtoYfunction(AddressOf PS.ProductionModel.ChartInjectionGasRateFromCumulative)
                Adj = New AdjustableLineForInteractiveChart(Me, E, fn, L, U, 1, 1)
                Adj.FunctionRangeLowerBound.ConstantValue = 0.0001
            End If

            ' Water uses the same multiplier as oil, while gas uses its own multiplier. In each
            ' case it is applied equally to x and y.
            If UseMetricUnits Then
                If NetworkType = NetworkTypeList.ftWaterInjection Then
                    Adj.FunctionXtoPlotMultiplier = 0.158987
                    Adj.FunctionYtoPlotMultiplier = 0.158987
                Else
                    Adj.FunctionXtoPlotMultiplier = 0.02831657936
                    Adj.FunctionYtoPlotMultiplier = 0.02831657936
                End If
            End If

            ' The scenario name in the title tells apart the lines of the different editable
            ' scenario entities.
            Adj.Title = If(NetworkType = NetworkTypeList.ftWaterInjection, "WaterInjection_", "GasInjection_") & E.ParentScenario.ScenarioName
            Adj.FastLine.Color = If(NetworkType = NetworkTypeList.ftWaterInjection, frmMainV2.Instance.MyFutureUserSettings.ColorForWaterInjection, ChartColorForInjectionGas)
            ' The draggable points are coloured like the line. The cast assumes the line's
            ' AdjustablePointsSeries is a TeeChart Points series.
            DirectCast(Adj.AdjustablePointsSeries, Steema.TeeChart.Styles.Points).Pointer.Brush.Color = If(NetworkType = NetworkTypeList.ftWaterInjection, frmMainV2.Instance.MyFutureUserSettings.ColorForWaterInjection, ChartColorForInjectionGas)
            MainPhaseAdjustableLines.Add(Adj)
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds every series and forecast line of the chart. Both lists are cleared first, so lines
    ''' from an earlier set-up are not updated again and new lines are not added twice.
    ''' </summary>
    Public Overrides Sub SetUpCurvesAndAxes()


        MainPhaseAdjustableLines.Clear()
        LiquidAdjustableLines.Clear()

        ' Any network other than production is handed to the injection set-up and returns at once,
        ' so no liquid lines are created for it.
        If NetworkType <> NetworkTypeList.ftProduction Then
            SetUpCurvesAndAxes_Injection()
            Exit Sub
        End If

        '=========================================
        With Chart1.Axes
            If MyModelEntity.ParentModel.Units = "Field" Then
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                    .Left.Title.Caption = "Oil rate (stb per calender day)"
                Else
                    .Left.Title.Caption = "Oil rate (stb per operating day)"
                End If
                .Bottom.Title.Caption = "Cumulative oil (stb)"
            Else
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                    .Left.Title.Caption = "Oil rate (sm3 per calender day)"
                Else
                    .Left.Title.Caption = "Oil rate (sm3 per operating day)"
                End If
                .Bottom.Title.Caption = "Cumulative oil (sm3)"
            End If
        End With
        '=========================================
        ChartShortName = "Oil rate vs cum."

        Dim PH As Steema.TeeChart.Styles.Points
        ' Oil history, liquid history and the producing-well-count curve are all added only when
        ' historical data exist.
        If Not MyModelEntityWithForecastProfile.HistoricalProductionProfile.NoDataFound Then

            '==== HIST / FC - OIL ====
            PH = New Steema.TeeChart.Styles.Points(Chart1.Chart)
            PH.Title = "Oil_History"
            PH.Color = ChartColorForOil
            With PH.Pointer
                .Style = Steema.TeeChart.Styles.PointerStyles.DiagCross
                .HorizSize = .HorizSize \ 2
                .VertSize = .VertSize \ 2
                .Pen.Color = ChartColorForOil
                .Pen.Width = 2
            End With
            ' The With block targets the oil stream of the historical profile, so both arrays in
            ' each Add come from oil.
            With MyModelEntityWithForecastProfile.HistoricalProductionProfile.Oil
                If MyModelEntity.ParentModel.Units = "Field" Then
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        PH.Add(.GetCumArray(False), .GetArray_RatePerCalendarDay(False), False)
                    Else
                        PH.Add(.GetCumArray(False), .GetArray_RatePerProductionDay(False), False)
                    End If
                Else
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        PH.Add(.GetArray_Cumulative_Metric, .GetArray_RatePerCalendarDay_Metric(False), False)
                    Else
                        PH.Add(.GetArray_Cumulative_Metric, .GetArray_RatePerProductionDay_Metric(False), False)
                    End If
                End If
            End With
            '==== HIST / FC - LIQUID ====
            PH = New Steema.TeeChart.Styles.Points(Chart1.Chart)
            PH.Title = "Liquid_History"
            PH.Color = System.Drawing.Color.Purple
            With PH.Pointer
                .Style = Steema.TeeChart.Styles.PointerStyles.DiagCross
                .HorizSize = .HorizSize \ 2
                .VertSize = .VertSize \ 2
                .Pen.Color = System.Drawing.Color.Purple
                .Pen.Width = 2
            End With
            ' Liquid rate is plotted against cumulative oil, not cumulative liquid, so the liquid
            ' points share the oil series' x axis.
            With MyModelEntityWithForecastProfile.HistoricalProductionProfile
                If MyModelEntity.ParentModel.Units = "Field" Then
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        PH.Add(.Oil.GetCumArray(False), .Liquid.GetArray_RatePerCalendarDay(False), False)
                    Else
                        PH.Add(.Oil.GetCumArray(False), .Liquid.GetArray_RatePerProductionDay(False), False)
                    End If
                Else
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        PH.Add(.Oil.GetArray_Cumulative_Metric, .Liquid.GetArray_RatePerCalendarDay_Metric(False), False)
                    Else
                        PH.Add(.Oil.GetArray_Cumulative_Metric, .Liquid.GetArray_RatePerProductionDay_Metric(False), False)
                    End If
                End If
            End With

            '==== HIST / FC - NR OF PRODUCING WELLS ====
            With MyModelEntityWithForecastProfile.HistoricalProductionProfile
                ' The right-axis grid is hidden whether or not the well-count curve is drawn.
                Chart1.Axes.Right.Grid.Visible = False
                ' The curve is drawn on the right axis only when the peak count is neither 0 nor
                ' 1. For example, a maximum of 1, as for a single well, hides the curve and its
                ' axis title.
                Dim MaxNrOfProdWells As Double = Core.Utilities.MaxInArray(.ProducingWells)
                If MaxNrOfProdWells <> 0 And MaxNrOfProdWells <> 1 Then
                    Dim ProducingWellCountSeries As New Steema.TeeChart.Styles.FastLine(Chart1.Chart)
                    ProducingWellCountSeries.Title = "ProdWells_History"
                    ProducingWellCountSeries.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
                    With ProducingWellCountSeries.LinePen
                        .Color = Drawing.Color.Black
                        .Width = 1
                    End With
                    ' Unlike the other calls in this form, GetCumArray receives True here when the
                    ' units are not "Field", so the cumulative array passed depends on the units
                    ' setting.
                    ProducingWellCountSeries.Add(.Oil.GetCumArray(ParentModel.Units <> "Field"), .ProducingWells, False)
                    Chart1.Axes.Right.Title.Visible = True
                    Chart1.Axes.Right.Title.Caption = "Producing well count"
                Else
                    Chart1.Axes.Right.Title.Visible = False
                End If
            End With
        End If


        '==== HIST / FC - OIL - WELL TEST ====
        If TypeOf MyModelEntity Is Well And MyModelEntity.ParentModel.ShowWellTestsInDeclineCharts AndAlso Not DirectCast(MyModelEntity, Well).AsWellSegment.WellTestProfile.NoDataFound Then
            PH = New Steema.TeeChart.Styles.Points(Chart1.Chart)
            PH.Title = "Oil_Test"
            PH.Color = ChartColorForOil
            With PH.Pointer
                .Style = Steema.TeeChart.Styles.PointerStyles.Circle
                .HorizSize = 2
                .VertSize = 2
                .Pen.Color = ChartColorForOil
            End With
            With DirectCast(MyModelEntity, Well).AsWellSegment.WellTestProfile.Oil
                If MyModelEntity.ParentModel.Units = "Field" Then
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        PH.Add(.GetCumArray(False), .GetArray_RatePerCalendarDay(False), False)
                    Else
                        PH.Add(.GetCumArray(False), .GetArray_RatePerProductionDay(False), False)
                    End If
                Else
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        PH.Add(.GetArray_Cumulative_Metric, .GetArray_RatePerCalendarDay_Metric(False), False)
                    Else
                        PH.Add(.GetArray_Cumulative_Metric, .GetArray_RatePerProductionDay_Metric(False), False)
                    End If
                End If
            End With
            '==== HIST / FC - LIQUID - WELL TEST ====
            PH = New Steema.TeeChart.Styles.Points(Chart1.Chart)
            PH.Title = "Liquid_Test"
            PH.Color = Drawing.Color.Purple
            With PH.Pointer
                .Style = Steema.TeeChart.Styles.PointerStyles.Circle
                .HorizSize = 2
                .VertSize = 2
                .Pen.Color = Drawing.Color.Purple
            End With
            With DirectCast(MyModelEntity, Well).AsWellSegment.WellTestProfile
                If MyModelEntity.ParentModel.Units = "Field" Then
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        PH.Add(.Oil.GetCumArray(False), .Liquid.GetArray_RatePerCalendarDay(False), False)
                    Else
                        PH.Add(.Oil.GetCumArray(False), .Liquid.GetArray_RatePerProductionDay(False), False)
                    End If
                Else
                    If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
                        PH.Add(.Oil.GetArray_Cumulative_Metric, .Liquid.GetArray_RatePerCalendarDay_Metric(False), False)
                    Else
                        PH.Add(.Oil.GetArray_Cumulative_Metric, .Liquid.GetArray_RatePerProductionDay_Metric(False), False)
                    End If
                End If
            End With
        End If


        '====== ORANGE STARTING POINTS (prediction-phase) ======
        SetUpPredictionStartAndEndPointSeries(False)    ' oil or liquid

        ' Here L and U come straight from the model's cumulative-oil bounds, and the oil and
        ' liquid lines of an entity share that one range.
        Dim L, U As Double   ' Used for oil forecast function range
        For Each E As EntityInScenario In MyModelEntity.GetEditableScenarioEntities
            Dim PS As IProductionSource = DirectCast(E, IProductionSource)
            L = PS.ProductionModel.ModelCumOilLowerBound
            U = PS.ProductionModel.ModelCumOilUpperBound

            Dim fn As New AdjustableTeeChartLine.XtoYfunction(AddressOf PS.ProductionModel.ChartOilRateFromCumulative)

            Dim Adj As New AdjustableLineForInteractiveChart(Me, E, fn, L, U, 1, 1)
            ' Only the production lines get delegates for the prediction start and end x values:
            ' cumulative oil at prediction start from the source, and cumulative oil at prediction
            ' end from its model. Injection lines never set them.
            Adj.PredictionStart_X = AddressOf PS.CumOilAtPredStart
            Adj.PredictionEnd_X = AddressOf PS.ProductionModel.CumulativeOilAtPredictionEnd
            Adj.FunctionRangeLowerBound.ConstantValue = 0.0001

            If UseMetricUnits Then
                Adj.FunctionXtoPlotMultiplier = 0.158987
                Adj.FunctionYtoPlotMultiplier = 0.158987
            End If

            Adj.Title = "Oil_" & E.ParentScenario.ScenarioName
            Adj.FastLine.Color = ChartColorForOil
            DirectCast(Adj.AdjustablePointsSeries, Steema.TeeChart.Styles.Points).Pointer.Brush.Color = ChartColorForOil
            ' The oil line goes into the main-phase list, and the liquid line below goes into the
            ' liquid list, so each update loop handles one kind of line.
            MainPhaseAdjustableLines.Add(Adj)

            '===== LIQUID LINE ========
            fn = New AdjustableTeeChartLine.XtoYfunction(AddressOf PS.ProductionModel.ChartLiquidRateFromCumulativeOil)
            Adj = New AdjustableLineForInteractiveChart(Me, E, fn, L, U, 1, 1)
            Adj.PredictionStart_X = AddressOf PS.CumOilAtPredStart
            Adj.PredictionEnd_X = AddressOf PS.ProductionModel.CumulativeOilAtPredictionEnd
            Adj.FunctionRangeLowerBound.ConstantValue = 0.0001

            If UseMetricUnits Then
                Adj.FunctionXtoPlotMultiplier = 0.158987
                Adj.FunctionYtoPlotMultiplier = 0.158987
            End If

            Adj.Title = "Liquid_" & E.ParentScenario.ScenarioName
            Adj.FastLine.Color = System.Drawing.Color.Purple
            DirectCast(Adj.AdjustablePointsSeries, Steema.TeeChart.Styles.Points).Pointer.Brush.Color = System.Drawing.Color.Purple
            LiquidAdjustableLines.Add(Adj)

        Next

    End Sub


    ''' <summary>
    ''' Re-derives each registered line's x range and draggable points from the current production
    ''' model, then redraws the line. The first loop serves the main-phase lines, oil or injection,
    ''' and the second serves the liquid lines.
    ''' </summary>
    Public Overrides Sub UpdateCurveSetUp_DerivedClassSpecific()


        '================== OIL RATE CHART ======================
        For Each A As AdjustableLineForInteractiveChart In MainPhaseAdjustableLines

            ' The entity stored on the line when it was created is cast back to IProductionSource
            ' to reach its current production model.
            Dim PS As IProductionSource = DirectCast(A.ParentEntity, IProductionSource)

            With PS.ProductionModel

                ' Table models always start from an empty point set. Whether the points can be
                ' dragged follows TableIsAdjustable.
                If .ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                    A.ClearAllAdjustablePoints()

                    A.AdjustablePointsEnabled = .TableIsAdjustable

                    ' The x range is set only when the table has data. For production it runs from
                    ' the model's cumulative-oil bounds, and for injection from the table's water
                    ' or gas bounds.
                    If Not .Table.NoDataAvailable Then
                        If NetworkType = NetworkTypeList.ftProduction Then
                            If .Table.IndexVariable = FUTURES.Core.TableIndexVariables.ftOil Then
                                A.Xminimum = .ModelCumOilLowerBound
                            Else
                                ' When the table is not indexed by oil, Xminimum is set to the
                                ' same upper bound as Xmaximum below, so the range collapses to a
                                ' single x value.
                                A.Xminimum = .ModelCumOilUpperBound ' assume higher rates achieved later
                            End If
                            A.Xmaximum = .ModelCumOilUpperBound
                        ElseIf NetworkType = NetworkTypeList.ftWaterInjection Then
                            A.Xminimum = .Table.CumInjWaterLowerBound
                            A.Xmaximum = .Table.CumInjWaterUpperBound
                        ElseIf NetworkType = NetworkTypeList.ftGasInjection Then
                            A.Xminimum = .Table.CumInjGasLowerBound
                            A.Xmaximum = .Table.CumInjGasUpperBound
                        End If
                    End If

                    If .TableIsAdjustable Then
                        With .AdjTable
                            Dim PT As AdjustablePoint
                            Dim XS As AdjustablePoint.SubroutineToSetFunctionXandY
                            ' Production and injection tables use different move handlers of the
                            ' adjustable table. The handler chosen here is what a dragged point
                            ' calls to write back its function x and y.
                            If NetworkType = NetworkTypeList.ftProduction Then
                                XS = AddressOf .MoveOilPointsOnRateCumChart
                            Else
                                XS = AddressOf .MoveInjectionPointsOnRateCumChart
                            End If

                            Dim X As Double
                            ' One point is created at each x value of the adjustable table, and
                            ' the first point created becomes the point that determines Xmin.
                            For I As Int32 = 0 To .NumberOfAdjustablePoints - 1
                                X = .AdjPt_XValues(I)
                                PT = New AdjustablePoint(A, XS, X)
                                If I = 0 Then
                                    A.AdjPointDeterminingXmin = PT
                                End If
                            Next
                            ' After the loop PT holds the last point, which then determines Xmax;
                            ' with one point, the same point sets both ends. The guard means a
                            ' table with no adjustable points sets neither end.
                            If .NumberOfAdjustablePoints > 0 Then
                                A.AdjPointDeterminingXmax = PT
                            End If
                        End With
                    End If

                ' For decline models, points can be dragged only when the user specifies the
                ' parameters directly; the fitted options disable dragging.
                ElseIf .ProductionModelType = ProductionModel.ProductionModelTypes.Decline Then

                    If .DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                        A.AdjustablePointsEnabled = True
                    Else
                        A.AdjustablePointsEnabled = False
                    End If

                    Dim D As DeclineModel
                    ' Normally the rate model drives the points. With CutDeclineWithLiquidTrend
                    ' the cut model is used instead and dragging is switched off, overriding the
                    ' setting chosen just above.
                    If PS.ProductionModel.OilWaterDeclineModel.LiquidCalculationType <> DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
                        D = PS.ProductionModel.OilWaterDeclineModel.RateModel
                    Else
                        D = PS.ProductionModel.OilWaterDeclineModel.CutModel
                        A.AdjustablePointsEnabled = False
                    End If

                    With .OilWaterDeclineModel
                        ' Decline points are created only when the line has none yet, in the order
                        ' plateau start, plateau end, a decline point and a secondary point. Later
                        ' updates move them by position, so indexes 0 to 3 keep these meanings.
                        If A.AdjustablePoints.Count = 0 Then
                            '-------- NB begin-of plateau denotes oil rates/cuts given in input parameter table
                            Dim XS As AdjustablePoint.SubroutineToSetFunctionXandY = AddressOf .MovePointsOnRateCumChart
                            Dim CornerPoint As AdjustablePoint
                            Dim X As Double

                            '-------- POINT 1 ------
                            CornerPoint = New AdjustablePoint(A, XS, D.CumHydrocarbonAtPlateauStart)
                            A.AdjPointDeterminingXmin = CornerPoint

                            '-------- POINT 2 ------ 
                            CornerPoint = New AdjustablePoint(A, XS, D.CumHydrocarbonAtPlateauEnd)

                            '-------- POINT 3 ------ 
                            Dim maxCumOil As Double = Core.Utilities.Max(D.CumHydrocarbonAtPlateauEnd, DataProductionSource.CumOilAtPredStart)
                            ' The third point lies 80 percent of the way toward the ultimate
                            ' recovery with cut-off. For example, maxCumOil 100 and UR 1000 give
                            ' 0.2*100 + 0.8*1000 = 820. If UR is 50 the result is 60, below 100,
                            ' so the point is pushed to 101.
                            X = 0.2 * maxCumOil + 0.8 * D.URwithCutOff(D.CutOff)
                            If X < maxCumOil Then X = maxCumOil + 1.0
                            CornerPoint = New AdjustablePoint(A, XS, X)

                            '-------- POINT 4 ------ 
                            X = 0.6 * D.CumHydrocarbonAtPlateauEnd + 0.4 * D.URwithCutOff(D.CutOff)
                            If X < D.CumHydrocarbonAtPlateauEnd Then X = D.CumHydrocarbonAtPlateauEnd + 0.5

                            XS = AddressOf .MovePointsOnRateCumChart
                            CornerPoint = New AdjustablePoint(A, XS, X)
                            CornerPoint.IsSecondary = True

                        Else
                            '--- Premium versions: move points ----
                            With D

                                ' Points that already exist are moved back onto the model's
                                ' current plateau start and end, and the line's x maximum is reset
                                ' to UR with cut-off.
                                A.AdjustablePoints(0).CurrentFunctionX = .CumHydrocarbonAtPlateauStart
                                A.AdjustablePoints(1).CurrentFunctionX = .CumHydrocarbonAtPlateauEnd
                                A.Xmaximum = .URwithCutOff(.CutOff)
                                ' The third point is moved only when it has fallen before plateau
                                ' end. It then goes to the midpoint between plateau end and either
                                ' UR with cut-off or TechnicalUR, for example plateau end 200 and
                                ' UR 1000 give 600.
                                If A.AdjustablePoints(2).CurrentFunctionX < .CumHydrocarbonAtPlateauEnd Then
                                    If .CutOff < .dQ_dX_OnPlateau Then
                                        '--- the total amount of oil may cause rates lower than cut off in the time between the end of plateau and when cut-off rate is achieved 
                                        A.AdjustablePoints(2).CurrentFunctionX = 0.5 * (.CumHydrocarbonAtPlateauEnd + .URwithCutOff(.CutOff))
                                    Else
                                        '--- the total amount of oil will be produced while the rate is above the cut off
                                        A.AdjustablePoints(2).CurrentFunctionX = 0.5 * (.CumHydrocarbonAtPlateauEnd + .TechnicalUR)
                                    End If
                                End If
                            End With
                        End If

                        '----  Make the decline rate point transparent if the decline equation does not use it
                        '         or interactive decline is disabled
                        With D
                            ' Point index 3 is hidden for harmonic and exponential equations, or
                            ' when interactive decline is disabled for the model; otherwise it is
                            ' given a visible colour again.
                            If .Equation = DeclineModel.DeclineEquation.ftHarmonic Or
                                .Equation = DeclineModel.DeclineEquation.ftExponential Or
                                MyModelEntity.ParentModel.DisableInteractiveDecline_b Then

                                DirectCast(A.AdjustablePointsSeries, Steema.TeeChart.Styles.Points).Item(3).Color = Drawing.Color.Transparent
                            Else
                                Dim PointSeries As Steema.TeeChart.Styles.Points = DirectCast(A.AdjustablePointsSeries, Steema.TeeChart.Styles.Points)
                                PointSeries.Item(3).Color = ChartColorForCondensate  '// - for the avoidance of doubt
                            End If
                            '----  Make the plateau end point transparent if the model has no plateau
                            If Not .UsePlateau Then
                                DirectCast(A.AdjustablePointsSeries, Steema.TeeChart.Styles.Points).Item(1).Color = Drawing.Color.Transparent
                                A.AdjustablePoints(1).CurrentFunctionX = 0.9 * A.AdjustablePoints(0).CurrentFunctionX + 0.1 * A.AdjustablePoints(2).CurrentFunctionX
                            Else
                                Dim PointSeries As Steema.TeeChart.Styles.Points = DirectCast(A.AdjustablePointsSeries, Steema.TeeChart.Styles.Points)
                                PointSeries.Item(1).Color = ChartColorForOil  '// - for the avoidance of doubt
                            End If
                        End With

                    End With

                Else
                    ' Model types other than table and decline still get the line redrawn, but
                    ' with no draggable points.
                    A.AdjustablePointsEnabled = False
                End If


                ' The model's settings summary is stored on the line together with the points just
                ' defined for it.
                A.ProductionModelSettingsSummaryAtTimeOfDefiningAdjustablePoints = .ProductionModelSettingsSummary

            End With


            ' The line is redrawn only after its range, points and enabled state are final, so the
            ' plot reflects this update.
            A.ApplyFunction()


        Next


        '================== LIQUID RATE CHART ======================
        For Each A As AdjustableLineForInteractiveChart In LiquidAdjustableLines

            Dim PS As IProductionSource = DirectCast(A.ParentEntity, IProductionSource)

            ' Liquid lines are always cleared, unlike the main-phase decline lines, so their
            ' points are rebuilt from the model on every update.
            A.ClearAllAdjustablePoints()

            With PS.ProductionModel

                Select Case .ProductionModelType

                    Case ProductionModel.ProductionModelTypes.Table
                        ' An adjustable table builds its liquid points from the same table x
                        ' values, with the first and last points fixing Xmin and Xmax. Otherwise
                        ' the range comes from the cumulative-oil bounds, and only when the table
                        ' has data.
                        A.AdjustablePointsEnabled = .TableIsAdjustable
                        If .TableIsAdjustable Then
                            With .AdjTable

                                Dim PT As AdjustablePoint
                                Dim XS As AdjustablePoint.SubroutineToSetFunctionXandY = AddressOf .MoveLiquidPointsOnRateCumChart
                                Dim X As Double
                                For I As Int32 = 0 To .NumberOfAdjustablePoints - 1
                                    X = .AdjPt_XValues(I)
                                    PT = New AdjustablePoint(A, XS, X)
                                    If I = 0 Then
                                        A.AdjPointDeterminingXmin = PT
                                    End If
                                Next
                                If .NumberOfAdjustablePoints > 0 Then
                                    A.AdjPointDeterminingXmax = PT
                                End If

                            End With
                        Else
                            If Not .Table.NoDataAvailable Then
                                A.Xminimum = .ModelCumOilLowerBound
                                A.Xmaximum = .ModelCumOilUpperBound
                            End If
                        End If

                    ' Every non-table model first gets the cumulative-oil bounds as its range.
                    Case Else ' i.e.    ProductionModel.ProductionModelTypes.Decline_From_Segment, .Decline, .Plateau_Decline

                        A.Xminimum = .ModelCumOilLowerBound
                        A.Xmaximum = .ModelCumOilUpperBound

                        ' Liquid points are built only for Decline models whose liquid calculation
                        ' is not IndependentCutAndRateDeclines. They are placed from the primary
                        ' decline model and moved by the parent oil-water model's liquid handler.
                        If .ProductionModelType = ProductionModel.ProductionModelTypes.Decline And .OilWaterDeclineModel.LiquidCalculationType <> DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines Then
                            With .OilWaterDeclineModel.PrimaryDeclineModel
                                Dim XS As AdjustablePoint.SubroutineToSetFunctionXandY = AddressOf .ParentOilWaterDeclineModel.MoveLiquidPointsOnRateCumChart
                                Dim CornerPoint As AdjustablePoint
                                ' The plateau-start point is added only when a plateau is used, so
                                ' the line holds 3 points or 2. AdjustablePoints(0) is then the
                                ' plateau start, or else the plateau end, and that point
                                ' determines Xmin.
                                If .UsePlateau Then
                                    CornerPoint = New AdjustablePoint(A, XS, .CumHydrocarbonAtPlateauStart)
                                End If
                                CornerPoint = New AdjustablePoint(A, XS, .CumHydrocarbonAtPlateauEnd)
                                A.AdjPointDeterminingXmin = A.AdjustablePoints(0)

                                ' The last point sits at the largest cumulative oil that still has
                                ' a nonzero liquid rate.
                                CornerPoint = New AdjustablePoint(A, XS, .ParentOilWaterDeclineModel.MaxCumOilWithNonzeroLiquidRate)

                            End With

                            ' The drag point style is set to X, so dragging these liquid points is
                            ' limited to the x direction.
                            A.DragPoint.Style = Steema.TeeChart.Tools.DragPointStyles.X

                            ' As on the oil line, the liquid points can be dragged only when the
                            ' user specifies the decline parameters.
                            If .DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                                A.AdjustablePointsEnabled = True
                            Else
                                A.AdjustablePointsEnabled = False
                            End If
                        End If

                End Select


            End With

            A.ApplyFunction()


        Next


    End Sub

    ''' <summary>
    ''' The sub-header shows the oil parameter summary of the form's data production source.
    ''' </summary>
    Protected Overrides Function GetSubHeaderText() As String
        Return DataProductionSource.ProductionModel.OilParameterSummaryDisplayString
    End Function


    Private Sub InteractivePZChartForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)

    End Sub


End Class
