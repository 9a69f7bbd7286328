' Builds an interactive decline chart for one model entity that plots water-cut or oil-cut,
' water-oil ratio (WOR) and produced GOR against cumulative oil. Cut sits on a fixed 0–1 left
' axis, and WOR and GOR share the right axis. SetUpCurvesAndAxes lays out the axes, adds history
' and well-test point series, and creates one cut, one WOR and one GOR adjustable line for each
' editable scenario entity. UpdateCurveSetUp_DerivedClassSpecific later finds those lines again
' through the three filtered properties, which match on title prefix, rebuilds their draggable
' points from each scenario's production model, and then reapplies the curve function. The user
' setting that swaps oil-cut for water-cut is read again at each step, so titles, colors, curve
' functions and point movers all follow its current value.
Imports FUTURES.Core
Imports Steema
Friend Class InteractiveBSWCumChartForm
    Inherits FUTURES.GUI.InteractiveChartForm
    ''' <summary>
    ''' Rebuilt on every read by scanning AdjustableLines. It keeps lines whose FastLine title
    ''' starts with "OC" when the oil-cut setting is on, otherwise "WC". A title shorter than two
    ''' characters makes Substring throw, so every line in AdjustableLines needs a title at least
    ''' that long. "WOR_Forecast" yields "WO", so WOR lines never match "WC".
    ''' </summary>
    Public ReadOnly Property CutAdjustableLines() As List(Of AdjustableLineForInteractiveChart)
        Get
            CutAdjustableLines = New List(Of AdjustableLineForInteractiveChart)
            For Each AdjLine As AdjustableLineForInteractiveChart In AdjustableLines
                If frmMainV2.Instance.MyFutureUserSettings.UseOilCutInsteadOfWaterCutInDeclineChart Then
                    If AdjLine.FastLine.Title.Substring(0, 2) = "OC" Then CutAdjustableLines.Add(AdjLine)
                Else
                    If AdjLine.FastLine.Title.Substring(0, 2) = "WC" Then CutAdjustableLines.Add(AdjLine)
                End If
            Next
        End Get
    End Property
    ''' <summary>
    ''' Same scan as CutAdjustableLines but with a three-character prefix, so every title must have
    ''' at least three characters. "GOR_Base" matches, while a title of just "GO" would throw rather
    ''' than be skipped.
    ''' </summary>
    Public ReadOnly Property GORAdjustableLines() As List(Of AdjustableLineForInteractiveChart)
        Get
            GORAdjustableLines = New List(Of AdjustableLineForInteractiveChart)
            For Each AdjLine As AdjustableLineForInteractiveChart In AdjustableLines
                If AdjLine.FastLine.Title.Substring(0, 3) = "GOR" Then GORAdjustableLines.Add(AdjLine)
            Next
        End Get
    End Property
    ''' <summary>
    ''' Matches titles beginning "WOR", the prefix SetUpCurvesAndAxes gives every right-axis
    ''' water-oil-ratio line, whether the rest of the title is a scenario name or "Forecast".
    ''' </summary>
    Public ReadOnly Property WORAdjustableLines() As List(Of AdjustableLineForInteractiveChart)
        Get
            WORAdjustableLines = New List(Of AdjustableLineForInteractiveChart)
            For Each AdjLine As AdjustableLineForInteractiveChart In AdjustableLines
                If AdjLine.FastLine.Title.Substring(0, 3) = "WOR" Then WORAdjustableLines.Add(AdjLine)
            Next
        End Get
    End Property
    ''' <summary>
    ''' For a production network, lays out the axes and creates every data series and adjustable
    ''' line; for other network types, only the axes, captions and ChartShortName are set. The cut,
    ''' WOR and GOR titles assigned here are the prefixes the filtered properties rely on, so
    ''' UpdateCurveSetUp_DerivedClassSpecific reaches only lines created with those titles.
    ''' </summary>
    Public Overrides Sub SetUpCurvesAndAxes()

        Dim ModelCumOilLowerLimit As Double
        Dim ModelCumOilUpperLimit As Double
        Dim ModelUsesMetricUnits As Boolean
        ' Unit choice comes from the parent model's Units string, and any value other than exactly
        ' "Metric" means field units. This flag drives the axis captions and the history and test
        ' arrays, while the adjustable lines further down scale by the form's UseMetricUnits.
        If MyModelEntity.ParentModel.Units = "Metric" Then ModelUsesMetricUnits = True Else ModelUsesMetricUnits = False

        Dim FluidString As String 'water or oil
        Dim FluidCutString As String
        Dim FluidColor As Color
        ' One setting picks the whole cut family: oil-cut series titled "OC" in the oil chart
        ' color, or water-cut series titled "WC" in blue.
        If frmMainV2.Instance.MyFutureUserSettings.UseOilCutInsteadOfWaterCutInDeclineChart Then
            FluidString = "Oil"
            FluidCutString = "OC"
            FluidColor = FUTUREApplicationInGui.ChartColorForOil
        Else
            FluidString = "Water"
            FluidCutString = "WC"
            FluidColor = Color.Blue
        End If

        'Set up Axes
        With Chart1.Axes
            .Left.Title.Caption = FluidString & "-cut (fraction)"
            .Left.Labels.ValueFormat = "0.00"
            ' Automatic scaling is off so the cut axis stays pinned to 0–1 whatever the data hold,
            ' matching the fraction caption.
            .Left.Automatic = False : .Left.Minimum = 0 : .Left.Maximum = 1

            If ModelUsesMetricUnits Then
                .Right.Title.Caption = "WOR (fraction); Produced GOR (ksm³/sm³)"
                .Bottom.Title.Caption = "Cumulative oil (sm³)"
            Else
                .Right.Title.Caption = "WOR (fraction); Produced GOR (kscf/stb)"
                .Bottom.Title.Caption = "Cumulative oil (stb)"
            End If

        End With

        'Set up curves
        ChartShortName = FluidString & "-cut, WOR, GOR vs cum. oil"

        'Set up History curve
        If NetworkType = NetworkTypeList.ftProduction Then
            Dim PGOR() As Double
            ' Counts only points that land on the right axis. Each cut series is assigned before
            ' the counter runs and is then replaced, so its points never add to this total.
            Dim TotalNumberOfHistoryAndTestPointsForAllSeries As Integer = 0
            ' NoDataFound skips all three history series, while the well-test block below is
            ' decided on its own.
            If Not MyModelEntityWithForecastProfile.HistoricalProductionProfile.NoDataFound Then
                Dim HistorySeries As TeeChart.Styles.Points
                HistorySeries = New TeeChart.Styles.Points(Chart1.Chart)

                With HistorySeries
                    .Title = FluidCutString & "_" & "History"
                    .Color = FluidColor
                    With .Pointer
                        .Style = TeeChart.Styles.PointerStyles.DiagCross
                        ' Integer division halves the default marker size, e.g. 5 becomes 2, so
                        ' dense history crosses stay small.
                        .HorizSize = .HorizSize \ 2
                        .VertSize = .VertSize \ 2
                        .Pen.Color = FluidColor
                        .Pen.Width = 2
                    End With
                    With MyModelEntityWithForecastProfile.HistoricalProductionProfile
                        If frmMainV2.Instance.MyFutureUserSettings.UseOilCutInsteadOfWaterCutInDeclineChart Then
                            ' The cut history goes straight into Add with no filtering, which
                            ' suits the linear 0–1 left axis.
                            HistorySeries.Add(.Oil.GetCumArray(ModelUsesMetricUnits), .OilCut.GetArray(ModelUsesMetricUnits, 1.0, Double.NaN), False)
                        Else
                            HistorySeries.Add(.Oil.GetCumArray(ModelUsesMetricUnits), .BSW.GetArray(ModelUsesMetricUnits, 1.0, Double.NaN), False)
                        End If
                    End With
                End With
                ' The cut series was already attached to Chart1.Chart by its constructor, so
                ' reusing the variable here only drops the local reference.
                HistorySeries = New TeeChart.Styles.Points(Chart1.Chart)
                With HistorySeries
                    ' WOR goes on the right axis, whose scale SetUpWorAxis and the point count
                    ' below may set to logarithmic.
                    .VertAxis = TeeChart.Styles.VerticalAxis.Right
                    .Title = "WOR" & "_" & "History"
                    .Color = Color.Purple
                    With .Pointer
                        .Style = TeeChart.Styles.PointerStyles.DiagCross
                        .HorizSize = .HorizSize \ 2
                        .VertSize = .VertSize \ 2
                        .Pen.Color = Color.Purple
                        .Pen.Width = 2
                    End With
                    With MyModelEntityWithForecastProfile.HistoricalProductionProfile
                        ' WOR and GOR points go through
                        ' AddArraysToTChartSeriesOnlyWhenPositiveYval rather than Add, because
                        ' they share the right axis, which can be logarithmic.
                        AddArraysToTChartSeriesOnlyWhenPositiveYval(HistorySeries, .Oil.GetCumArray(ModelUsesMetricUnits), .WOR.GetArray(ModelUsesMetricUnits, 1.0, Double.NaN))
                    End With
                End With
                TotalNumberOfHistoryAndTestPointsForAllSeries += HistorySeries.Count

                'Adding GOR data
                HistorySeries = New TeeChart.Styles.Points(Chart1.Chart)
                With HistorySeries
                    .VertAxis = TeeChart.Styles.VerticalAxis.Right
                    .Title = "GOR" & "_" & "History"
                    .Color = FUTUREApplicationInGui.ChartColorForProductionGas
                    With .Pointer
                        .Style = TeeChart.Styles.PointerStyles.DiagCross
                        .HorizSize = .HorizSize \ 2
                        .VertSize = .VertSize \ 2
                        .Pen.Color = FUTUREApplicationInGui.ChartColorForProductionGas
                        .Pen.Width = 2
                    End With
                    With MyModelEntityWithForecastProfile.HistoricalProductionProfile
                        ' PGOR holds the history GOR array here and is refilled from the well-test
                        ' profile further down.
                        PGOR = .PGOR.GetArray(ModelUsesMetricUnits, 1.0, Double.NaN)
                        AddArraysToTChartSeriesOnlyWhenPositiveYval(HistorySeries, .Oil.GetCumArray(ModelUsesMetricUnits), PGOR)
                    End With
                End With
                TotalNumberOfHistoryAndTestPointsForAllSeries += HistorySeries.Count
            End If

            'Test data for Wells
            If TypeOf MyModelEntity Is Well And MyModelEntity.ParentModel.ShowWellTestsInDeclineCharts Then
                If Not MyModelEntity.AsWellSegment.WellTestProfile.NoDataFound Then
                    Dim TestDataSeries As TeeChart.Styles.Points

                    ' Test series are built only when the well's test profile has data.
                    TestDataSeries = New TeeChart.Styles.Points(Chart1.Chart)
                    With TestDataSeries
                        .Title = FluidCutString & "_" & "Test"
                        .Color = FluidColor
                        With .Pointer
                            ' Test markers are circles rather than the diagonal crosses used for
                            ' history, so the two sources stay distinguishable where they overlap.
                            .Style = TeeChart.Styles.PointerStyles.Circle
                            .HorizSize = 2
                            .VertSize = 2
                            .Pen.Color = FluidColor
                        End With
                        With MyModelEntity.AsWellSegment.WellTestProfile
                            If frmMainV2.Instance.MyFutureUserSettings.UseOilCutInsteadOfWaterCutInDeclineChart Then
                                TestDataSeries.Add(.Oil.GetCumArray(ModelUsesMetricUnits), .OilCut.GetArray(ModelUsesMetricUnits, 1.0, Double.NaN), False)
                            Else
                                TestDataSeries.Add(.Oil.GetCumArray(ModelUsesMetricUnits), .BSW.GetArray(ModelUsesMetricUnits, 1.0, Double.NaN), False)
                            End If
                        End With
                    End With

                    TestDataSeries = New TeeChart.Styles.Points(Chart1.Chart)
                    With TestDataSeries
                        .VertAxis = TeeChart.Styles.VerticalAxis.Right
                        .Title = "WOR" & "_" & "Test"
                        .Color = Color.Purple
                        With .Pointer
                            .Style = TeeChart.Styles.PointerStyles.Circle
                            .HorizSize = .HorizSize \ 2
                            .VertSize = .VertSize \ 2
                            .Pen.Color = Color.Purple
                        End With
                        With MyModelEntity.AsWellSegment.WellTestProfile
                            AddArraysToTChartSeriesOnlyWhenPositiveYval(TestDataSeries, .Oil.GetCumArray(ModelUsesMetricUnits), .WOR.GetArray(ModelUsesMetricUnits, 1.0, Double.NaN))
                        End With
                    End With
                    TotalNumberOfHistoryAndTestPointsForAllSeries += TestDataSeries.Count

                    'Adding GOR data
                    TestDataSeries = New TeeChart.Styles.Points(Chart1.Chart)
                    With TestDataSeries
                        .VertAxis = TeeChart.Styles.VerticalAxis.Right
                        .Title = "GOR" & "_" & "Test"
                        .Color = FUTUREApplicationInGui.ChartColorForProductionGas
                        With .Pointer
                            .Style = TeeChart.Styles.PointerStyles.Circle
                            .HorizSize = 2
                            .VertSize = 2
                            .Pen.Color = FUTUREApplicationInGui.ChartColorForProductionGas
                        End With
                        With MyModelEntity.AsWellSegment.WellTestProfile
                            PGOR = .PGOR.GetArray(ModelUsesMetricUnits, 1.0, Double.NaN)
                            AddArraysToTChartSeriesOnlyWhenPositiveYval(TestDataSeries, .Oil.GetCumArray(ModelUsesMetricUnits), PGOR)
                        End With
                    End With
                    TotalNumberOfHistoryAndTestPointsForAllSeries += TestDataSeries.Count
                End If
            End If

            ' Applies only when auto-scaling on well change is enabled. Fewer than 2000 right-axis
            ' history and test points make the right axis logarithmic; otherwise it becomes
            ' linear. For example, 1500 WOR and 600 GOR points total 2100, so the axis stays
            ' linear.
            If FUTUREApplication.Instance.AutoScaleDeclineChartsOnChangeOfWell Then
                If TotalNumberOfHistoryAndTestPointsForAllSeries < 2000 Then Chart1.Axes.Right.Logarithmic = True Else Chart1.Axes.Right.Logarithmic = False
            End If

            'Set up End Lives
            SetUpPredictionStartAndEndPointSeries(True)

            'Set up Curves: WOR, GOR
            Dim AssociatedScen_O As EntityInScenario
            ' Each editable scenario entity gets three lines (cut, WOR and GOR), each bounded by
            ' that entity's model cum-oil range. The CType to IProductionSource throws
            ' InvalidCastException for an entity that does not implement it.
            For Each AssociatedScen_O In MyModelEntity.GetEditableScenarioEntities()
                Dim Prodsource As IProductionSource = CType(AssociatedScen_O, IProductionSource)
                ModelCumOilLowerLimit = Prodsource.ProductionModel.ModelCumOilLowerBound
                ModelCumOilUpperLimit = Prodsource.ProductionModel.ModelCumOilUpperBound
                'Set up Fluid-cut line
                Dim AdjLine As AdjustableLineForInteractiveChart
                Dim CutFunction As AdjustableTeeChartLine.XtoYfunction
                ' The curve function chosen here and the point movers chosen later in
                ' UpdateCurveSetUp_DerivedClassSpecific follow the same oil-cut setting.
                If frmMainV2.Instance.MyFutureUserSettings.UseOilCutInsteadOfWaterCutInDeclineChart Then
                    CutFunction = AddressOf Prodsource.ProductionModel.OilCutFromCumulative
                Else
                    CutFunction = AddressOf Prodsource.ProductionModel.WaterCutFromCumulative
                End If
                AdjLine = New AdjustableLineForInteractiveChart(Me, AssociatedScen_O, CutFunction, ModelCumOilLowerLimit, ModelCumOilUpperLimit, 1, 1)
                ' Prediction start and end are passed as delegates, so each read queries the
                ' current model rather than a value captured now.
                AdjLine.PredictionStart_X = AddressOf Prodsource.CumOilAtPredStart
                AdjLine.PredictionEnd_X = AddressOf Prodsource.ProductionModel.CumulativeOilAtPredictionEnd
                If UseMetricUnits Then
                    ' FunctionXtoPlotMultiplier scales cum oil from the model function into plot
                    ' units, e.g. 1000 plots at 158.987. Only x is scaled for the cut line, since
                    ' a fraction needs no unit change.
                    AdjLine.FunctionXtoPlotMultiplier = 0.158987
                End If
                ' The cut line is always titled with the scenario name, unlike WOR and GOR, which
                ' switch to "Forecast" outside multi-scenario editing. The "OC" or "WC" prefix is
                ' what CutAdjustableLines matches.
                AdjLine.Title = FluidCutString & "_" & AssociatedScen_O.ParentScenario.ScenarioName

                AdjLine.FastLine.Color = FluidColor
                ' The cast to CustomPoint reaches the Pointer brush, so AdjustablePointsSeries
                ' must hold a TeeChart point-style series.
                CType(AdjLine.AdjustablePointsSeries, TeeChart.Styles.CustomPoint).Pointer.Brush.Color = FluidColor

                ' The WOR line shares the cut line's cum-oil bounds and prediction delegates, with
                ' WaterOilRatioFromCumulative as its curve function.
                Dim WORadjLine As AdjustableLineForInteractiveChart = New AdjustableLineForInteractiveChart(Me, AssociatedScen_O, AddressOf Prodsource.ProductionModel.WaterOilRatioFromCumulative, ModelCumOilLowerLimit, ModelCumOilUpperLimit, 1, 1)
                WORadjLine.PredictionStart_X = AddressOf Prodsource.CumOilAtPredStart
                WORadjLine.PredictionEnd_X = AddressOf Prodsource.ProductionModel.CumulativeOilAtPredictionEnd
                If UseMetricUnits Then
                    WORadjLine.FunctionXtoPlotMultiplier = 0.158987
                End If
                With WORadjLine
                    ' The fast line moves to the right axis here, and its adjustable points series
                    ' is moved just after this block, so the handles sit on the same scale as the
                    ' curve.
                    .FastLine.VertAxis = TeeChart.Styles.VerticalAxis.Right
                    If EditingMultiScenarioRun Then
                        .Title = "WOR" & "_" & AssociatedScen_O.ParentScenario.ScenarioName
                    Else
                        .Title = "WOR" & "_" & "Forecast"
                    End If
                    .FastLine.Color = Color.Purple
                End With
                WORadjLine.AdjustablePointsSeries.VertAxis = TeeChart.Styles.VerticalAxis.Right
                CType(WORadjLine.AdjustablePointsSeries, TeeChart.Styles.CustomPoint).Pointer.Brush.Color = Color.Purple

                ' The GOR line follows the same pattern with PGORFromCumulativeOil as its curve
                ' function.
                Dim PGORadjline As AdjustableLineForInteractiveChart = New AdjustableLineForInteractiveChart(Me, AssociatedScen_O, AddressOf Prodsource.ProductionModel.PGORFromCumulativeOil, ModelCumOilLowerLimit, ModelCumOilUpperLimit, 1, 1)
                PGORadjline.PredictionStart_X = AddressOf Prodsource.CumOilAtPredStart
                PGORadjline.PredictionEnd_X = AddressOf Prodsource.ProductionModel.CumulativeOilAtPredictionEnd
                If UseMetricUnits Then
                    PGORadjline.FunctionXtoPlotMultiplier = 0.158987
                    ' GOR also needs a y multiplier because its axis units change with the unit
                    ' system, e.g. 2.0 from the model plots at about 0.356.
                    PGORadjline.FunctionYtoPlotMultiplier = 0.1781062562
                End If
                With PGORadjline
                    .FastLine.VertAxis = TeeChart.Styles.VerticalAxis.Right
                    If EditingMultiScenarioRun Then
                        .Title = "GOR" & "_" & AssociatedScen_O.ParentScenario.ScenarioName
                    Else
                        .Title = "GOR" & "_" & "Forecast"
                    End If
                    .FastLine.Color = FUTUREApplicationInGui.ChartColorForProductionGas
                End With
                PGORadjline.AdjustablePointsSeries.VertAxis = TeeChart.Styles.VerticalAxis.Right
                CType(PGORadjline.AdjustablePointsSeries, TeeChart.Styles.CustomPoint).Pointer.Brush.Color = FUTUREApplicationInGui.ChartColorForProductionGas
            Next
        End If

    End Sub

    ''' <summary>
    ''' Designer components must exist before the font is applied and before SetUpWorAxis touches
    ''' Chart1's right axis.
    ''' </summary>
    Friend Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)
        SetUpWorAxis()
    End Sub

    Friend Overrides Sub SetFutureDefaultPropertiesToSeries(ByVal MySeries As TeeChart.Styles.Series)
        ' Formats values with thousands separators and up to three decimals, e.g. 12345.6789 shows
        ' as 12,345.679.
        MySeries.ValueFormat = "#,##0.###"
    End Sub

    ''' <summary>
    ''' Rebuilds the draggable points on every cut, WOR and GOR line from its scenario's production
    ''' model, then calls ApplyFunction to redraw each curve. Lines are found through the prefix
    ''' properties, so a line whose title lost its prefix is skipped. Nothing happens outside a
    ''' production network.
    ''' </summary>
    Public Overrides Sub UpdateCurveSetUp_DerivedClassSpecific()
        Dim ColorForModelData As Color
        If NetworkType = NetworkTypeList.ftProduction Then
            If frmMainV2.Instance.MyFutureUserSettings.UseOilCutInsteadOfWaterCutInDeclineChart Then
                ColorForModelData = FUTUREApplicationInGui.ChartColorForOil
            Else
                ColorForModelData = Color.Blue
            End If
            For Each AdjLine As AdjustableLineForInteractiveChart In CutAdjustableLines
                Dim AssociatedScen_O As EntityInScenario = AdjLine.ParentEntity
                ' Implicit conversion from EntityInScenario to IProductionSource, which fails at
                ' run time if the entity does not implement the interface.
                Dim AssociatedprodSource As IProductionSource = AssociatedScen_O
                Dim prodModel As ProductionModel = AssociatedprodSource.ProductionModel
                Select Case prodModel.ProductionModelType
                    ' Table models rebuild their points from scratch on each call, and the line
                    ' can be dragged only when the table is adjustable.
                    Case ProductionModel.ProductionModelTypes.Table
                        AdjLine.ClearAllAdjustablePoints()
                        AdjLine.AdjustablePointsEnabled = prodModel.TableIsAdjustable
                        With prodModel.Table
                            ' When the table has no data, the line keeps its previous x range.
                            If Not .NoDataAvailable Then
                                AdjLine.Xminimum = .Parent.ModelCumOilLowerBound
                                AdjLine.Xmaximum = .Parent.ModelCumOilUpperBound
                            End If
                        End With
                        If prodModel.TableIsAdjustable Then
                            With prodModel.AdjTable
                                Dim AdjPor As AdjustablePoint
                                Dim CumOil As Double
                                Dim SubToSetXandY As AdjustablePoint.SubroutineToSetFunctionXandY
                                If frmMainV2.Instance.MyFutureUserSettings.UseOilCutInsteadOfWaterCutInDeclineChart Then
                                    SubToSetXandY = AddressOf .MovePointsOnOilCutCumChart
                                Else
                                    SubToSetXandY = AddressOf .MovePointsOnBSWCumChart
                                End If

                                ' Creates one point per AdjTable x value in table order. The first
                                ' point sets the lower x limit; after the loop, AdjPor holds the
                                ' last point, which sets the upper limit. With zero points the
                                ' loop does not run, and the guard keeps AdjPor, still Nothing,
                                ' from becoming the maximum.
                                For i As Integer = 0 To .NumberOfAdjustablePoints - 1
                                    CumOil = .AdjPt_XValues(i)
                                    AdjPor = New AdjustablePoint(AdjLine, SubToSetXandY, CumOil)
                                    If i = 0 Then AdjLine.AdjPointDeterminingXmin = AdjPor
                                Next
                                If .NumberOfAdjustablePoints > 0 Then AdjLine.AdjPointDeterminingXmax = AdjPor
                            End With
                        End If
                    Case ProductionModel.ProductionModelTypes.Decline
                        ' With a liquid-trend rate decline, the cut curve has no handles; only its
                        ' x range is reset to the model bounds.
                        If prodModel.OilWaterDeclineModel.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend Then
                            AdjLine.ClearAllAdjustablePoints()
                            AdjLine.Xminimum = prodModel.ModelCumOilLowerBound
                            AdjLine.Xmaximum = prodModel.ModelCumOilUpperBound
                        Else
                            Dim CutDecline As DeclineModel_Cut = prodModel.OilWaterDeclineModel.CutModel
                            ' The first build creates four points whose order later code depends
                            ' on. Index 0 sits at plateau start and sets the minimum. Index 1 sits
                            ' at plateau end. Index 2 sits at the setup maximum, which also
                            ' becomes Xmaximum. Index 3 is a secondary point halfway between 1 and
                            ' 2, so for plateau end 200 and maximum 1000 it sits at 600.
                            If AdjLine.AdjustablePoints.Count = 0 Then
                                Dim CumOil As Double
                                Dim SubToSetXandY As AdjustablePoint.SubroutineToSetFunctionXandY
                                If frmMainV2.Instance.MyFutureUserSettings.UseOilCutInsteadOfWaterCutInDeclineChart Then
                                    SubToSetXandY = AddressOf CutDecline.MovePointsOnOilCutCumChart
                                Else
                                    SubToSetXandY = AddressOf CutDecline.MovePointsOnBSWCumChart
                                End If
                                Dim AdjPor As AdjustablePoint = New AdjustablePoint(AdjLine, SubToSetXandY, CutDecline.CumHydrocarbonAtPlateauStart)
                                AdjLine.AdjPointDeterminingXmin = AdjPor
                                AdjPor = New AdjustablePoint(AdjLine, SubToSetXandY, CutDecline.CumHydrocarbonAtPlateauEnd)
                                CumOil = CutDecline.ParentOilWaterDeclineModel.MaxCumOilForAdjPointSetup
                                AdjPor = New AdjustablePoint(AdjLine, SubToSetXandY, CumOil)
                                AdjLine.Xmaximum = CumOil

                                ' Reads points 1 and 2 back by index, which relies on each
                                ' AdjustablePoint constructor appending to
                                ' AdjLine.AdjustablePoints in creation order.
                                CumOil = 0.5 * (AdjLine.AdjustablePoints(1).CurrentFunctionX + AdjLine.AdjustablePoints(2).CurrentFunctionX)
                                AdjPor = New AdjustablePoint(AdjLine, SubToSetXandY, CumOil)
                                AdjPor.IsSecondary = True

                            Else
                                ' On later calls the existing points are kept and only their x
                                ' positions are synced to the model; the secondary point is not
                                ' moved here.
                                AdjLine.AdjustablePoints.Item(0).CurrentFunctionX = CutDecline.CumHydrocarbonAtPlateauStart
                                AdjLine.AdjustablePoints.Item(1).CurrentFunctionX = CutDecline.CumHydrocarbonAtPlateauEnd
                                AdjLine.Xmaximum = CutDecline.ParentOilWaterDeclineModel.MaxCumOilForAdjPointSetup
                                ' If point 2 has fallen behind the plateau end, it is moved back
                                ' past it. The target is halfway to the UR at cut-off when CutOff
                                ' is below the plateau slope, otherwise halfway to the technical
                                ' UR. For plateau end 300 and URwithCutOff 900, it moves to 600.
                                If AdjLine.AdjustablePoints.Item(2).CurrentFunctionX < CutDecline.CumHydrocarbonAtPlateauEnd Then
                                    If CutDecline.CutOff < CutDecline.dQ_dX_OnPlateau Then
                                        AdjLine.AdjustablePoints.Item(2).CurrentFunctionX = 0.5 * (CutDecline.CumHydrocarbonAtPlateauEnd + CutDecline.URwithCutOff(CutDecline.CutOff))
                                    Else
                                        AdjLine.AdjustablePoints.Item(2).CurrentFunctionX = 0.5 * (CutDecline.CumHydrocarbonAtPlateauEnd + CutDecline.TechnicalUR)
                                    End If

                                End If
                            End If
                            ' VB Or evaluates all three tests. Exponential or harmonic equations,
                            ' or a model-wide disable of interactive b, make entry 3 (indexed like
                            ' the secondary point) transparent; otherwise it takes a shade of the
                            ' cut color.
                            If CutDecline.Equation = DeclineModel.DeclineEquation.ftExponential Or CutDecline.Equation = DeclineModel.DeclineEquation.ftHarmonic Or MyModelEntity.ParentModel.DisableInteractiveDecline_b Then
                                AdjLine.AdjustablePointsSeries(3).Color = Color.Transparent
                            Else
                                AdjLine.AdjustablePointsSeries(3).Color = FUTUREApplicationInGui.ShadeColor(ColorForModelData, 0.75)
                            End If
                            ' Without a plateau, the plateau-end handle is made transparent and
                            ' parked 10% of the way from point 0 to point 2, so it still lies
                            ' between them; e.g. 100 and 1100 give 200.
                            If Not CutDecline.UsePlateau Then
                                AdjLine.AdjustablePointsSeries(1).Color = Color.Transparent
                                AdjLine.AdjustablePoints.Item(1).CurrentFunctionX = 0.9 * AdjLine.AdjustablePoints.Item(0).CurrentFunctionX + 0.1 * AdjLine.AdjustablePoints.Item(2).CurrentFunctionX
                            Else
                                AdjLine.AdjustablePointsSeries(1).Color = ColorForModelData
                            End If
                            ' Dragging is enabled only when the user specifies the decline
                            ' parameters; other fit options show the points but keep them fixed.
                            If prodModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                                AdjLine.AdjustablePointsEnabled = True
                            Else
                                AdjLine.AdjustablePointsEnabled = False
                            End If
                        End If
                    ' Other model types end up with no points.
                    Case Else
                        AdjLine.ClearAllAdjustablePoints()
                End Select
                ' Stores the model's settings summary on the line at the moment its points were
                ' defined.
                AdjLine.ProductionModelSettingsSummaryAtTimeOfDefiningAdjustablePoints = prodModel.ProductionModelSettingsSummary

                ' Runs last so the curve is drawn with the points and range just set.
                AdjLine.ApplyFunction()
            Next

            ' WOR lines follow the cut-line pattern with the WOR point movers; the differences are
            ' noted where they occur.
            For Each WORadjLine As AdjustableLineForInteractiveChart In WORAdjustableLines
                Dim AssociatedScen_O As EntityInScenario = WORadjLine.ParentEntity
                Dim AssociatedprodSource As IProductionSource = AssociatedScen_O
                Dim prodModel As ProductionModel = AssociatedprodSource.ProductionModel
                Select Case prodModel.ProductionModelType
                    Case ProductionModel.ProductionModelTypes.Table
                        WORadjLine.ClearAllAdjustablePoints()
                        WORadjLine.AdjustablePointsEnabled = prodModel.TableIsAdjustable
                        With prodModel.Table
                            If Not .NoDataAvailable Then
                                WORadjLine.Xminimum = .Parent.ModelCumOilLowerBound
                                ' Unlike the cut line, the upper bound is reduced by 0.001, e.g.
                                ' 5000 becomes 4999.999, so the WOR range ends just inside the
                                ' table's upper bound.
                                WORadjLine.Xmaximum = .Parent.ModelCumOilUpperBound - 0.001
                            End If
                        End With
                        If prodModel.TableIsAdjustable Then
                            With prodModel.AdjTable
                                Dim AdjPor As AdjustablePoint
                                Dim CumOil As Double
                                Dim SubToSetXandY As AdjustablePoint.SubroutineToSetFunctionXandY
                                SubToSetXandY = AddressOf .MovePointsOnWorCumChart

                                For i As Integer = 0 To .NumberOfAdjustablePoints - 1
                                    CumOil = .AdjPt_XValues(i)
                                    AdjPor = New AdjustablePoint(WORadjLine, SubToSetXandY, CumOil)
                                    If i = 0 Then WORadjLine.AdjPointDeterminingXmin = AdjPor
                                Next
                                If .NumberOfAdjustablePoints > 0 Then WORadjLine.AdjPointDeterminingXmax = AdjPor
                            End With
                        End If
                    Case ProductionModel.ProductionModelTypes.Decline
                        'Below we deal with the upper range plateau rate
                        If prodModel.OilWaterDeclineModel.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend Then
                            WORadjLine.ClearAllAdjustablePoints()
                            WORadjLine.Xminimum = prodModel.ModelCumOilLowerBound
                            WORadjLine.Xmaximum = prodModel.ModelCumOilUpperBound
                        Else
                            Dim CutDecline As DeclineModel_Cut = prodModel.OilWaterDeclineModel.CutModel
                            ' Points of any scenario other than the active one are discarded, so
                            ' those lines are always rebuilt from the model below rather than
                            ' synced.
                            If Not AssociatedScen_O.ParentScenario.IsActiveScenario Then
                                WORadjLine.ClearAllAdjustablePoints()
                            End If
                            If WORadjLine.AdjustablePoints.Count = 0 Then
                                Dim CumOil As Double
                                Dim SubToSetXandY As AdjustablePoint.SubroutineToSetFunctionXandY
                                SubToSetXandY = AddressOf CutDecline.MovePointsOnWorCumChart
                                Dim AdjPor As AdjustablePoint = New AdjustablePoint(WORadjLine, SubToSetXandY, CutDecline.CumHydrocarbonAtPlateauStart)
                                WORadjLine.AdjPointDeterminingXmin = AdjPor
                                AdjPor = New AdjustablePoint(WORadjLine, SubToSetXandY, CutDecline.CumHydrocarbonAtPlateauEnd)
                                CumOil = CutDecline.ParentOilWaterDeclineModel.MaxCumOilForAdjPointSetup
                                AdjPor = New AdjustablePoint(WORadjLine, SubToSetXandY, CumOil)
                                ' Here the x maximum comes from point 2 through
                                ' AdjPointDeterminingXmax, whereas the cut line sets Xmaximum
                                ' directly.
                                WORadjLine.AdjPointDeterminingXmax = AdjPor
                                CumOil = 0.5 * (WORadjLine.AdjustablePoints(1).CurrentFunctionX + WORadjLine.AdjustablePoints(2).CurrentFunctionX)
                                AdjPor = New AdjustablePoint(WORadjLine, SubToSetXandY, CumOil)
                                AdjPor.IsSecondary = True
                            Else
                                WORadjLine.AdjustablePoints.Item(0).CurrentFunctionX = CutDecline.CumHydrocarbonAtPlateauStart
                                WORadjLine.AdjustablePoints.Item(1).CurrentFunctionX = CutDecline.CumHydrocarbonAtPlateauEnd
                                If WORadjLine.AdjustablePoints.Item(2).CurrentFunctionX < CutDecline.CumHydrocarbonAtPlateauEnd Then
                                    If CutDecline.CutOff < CutDecline.dQ_dX_OnPlateau Then
                                        WORadjLine.AdjustablePoints.Item(2).CurrentFunctionX = 0.5 * (CutDecline.CumHydrocarbonAtPlateauEnd + CutDecline.URwithCutOff(CutDecline.CutOff))
                                    Else
                                        WORadjLine.AdjustablePoints.Item(2).CurrentFunctionX = 0.5 * (CutDecline.CumHydrocarbonAtPlateauEnd + CutDecline.TechnicalUR)
                                    End If
                                End If
                                ' After the pull-back, a point 2 beyond the UR at the current
                                ' cut-off is reset to MaxCumOilForAdjPointSetup; e.g. with
                                ' URwithCutOff 900, a point at 950 is reset. Only the WOR line has
                                ' this clamp.
                                If WORadjLine.AdjustablePoints.Item(2).CurrentFunctionX > CutDecline.URwithCutOff(CutDecline.CutOff) Then WORadjLine.AdjustablePoints.Item(2).CurrentFunctionX = CutDecline.ParentOilWaterDeclineModel.MaxCumOilForAdjPointSetup

                            End If
                            If CutDecline.Equation = DeclineModel.DeclineEquation.ftExponential Or CutDecline.Equation = DeclineModel.DeclineEquation.ftHarmonic Or MyModelEntity.ParentModel.DisableInteractiveDecline_b Then
                                WORadjLine.AdjustablePointsSeries(3).Color = Color.Transparent
                            Else
                                ' The handles take light pink and purple to match the WOR line,
                                ' instead of shades of the cut color.
                                WORadjLine.AdjustablePointsSeries(3).Color = Color.LightPink
                            End If
                            If Not CutDecline.UsePlateau Then
                                WORadjLine.AdjustablePointsSeries(1).Color = Color.Transparent
                                WORadjLine.AdjustablePoints.Item(1).CurrentFunctionX = 0.9 * WORadjLine.AdjustablePoints.Item(0).CurrentFunctionX + 0.1 * WORadjLine.AdjustablePoints.Item(2).CurrentFunctionX
                            Else
                                WORadjLine.AdjustablePointsSeries(1).Color = Color.Purple
                            End If
                            If prodModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                                WORadjLine.AdjustablePointsEnabled = True
                            Else
                                WORadjLine.AdjustablePointsEnabled = False
                            End If
                        End If
                    Case Else
                        WORadjLine.ClearAllAdjustablePoints()
                End Select
                WORadjLine.ProductionModelSettingsSummaryAtTimeOfDefiningAdjustablePoints = prodModel.ProductionModelSettingsSummary
                WORadjLine.ApplyFunction()
            Next

            ' GOR lines always start with no points and are rebuilt on each call, whichever
            ' scenario they belong to.
            For Each GORadjLine As AdjustableLineForInteractiveChart In GORAdjustableLines
                Dim AssociatedScen_O As EntityInScenario = GORadjLine.ParentEntity
                Dim AssociatedprodSource As IProductionSource = AssociatedScen_O
                GORadjLine.ClearAllAdjustablePoints()
                With AssociatedprodSource.ProductionModel
                    Select Case .ProductionModelType
                        Case ProductionModel.ProductionModelTypes.Table
                            GORadjLine.AdjustablePointsEnabled = .TableIsAdjustable
                            ' An adjustable table gets one point per AdjTable x value, with first
                            ' and last setting the x limits, as for the other lines. A
                            ' non-adjustable table only resets the range, and only when it has
                            ' data.
                            If .TableIsAdjustable Then
                                With .AdjTable
                                    Dim AdjPor As AdjustablePoint
                                    Dim CumOil As Double
                                    Dim SubToSetXandY As AdjustablePoint.SubroutineToSetFunctionXandY
                                    SubToSetXandY = AddressOf .MovePointsOnGORCumOilChart

                                    For i As Integer = 0 To .NumberOfAdjustablePoints - 1
                                        CumOil = .AdjPt_XValues(i)
                                        AdjPor = New AdjustablePoint(GORadjLine, SubToSetXandY, CumOil)
                                        If i = 0 Then GORadjLine.AdjPointDeterminingXmin = AdjPor
                                    Next
                                    If .NumberOfAdjustablePoints > 0 Then GORadjLine.AdjPointDeterminingXmax = AdjPor
                                End With
                            Else
                                If Not .Table.NoDataAvailable Then
                                    GORadjLine.Xminimum = .ModelCumOilLowerBound
                                    GORadjLine.Xmaximum = .ModelCumOilUpperBound
                                End If
                            End If
                        Case ProductionModel.ProductionModelTypes.Decline
                            ' Only the GOR-trend decline option gets draggable points: two, at the
                            ' primary decline's plateau end and at the setup maximum. The range
                            ' starts at the primary plateau start, and EnsureVisible is called on
                            ' each point.
                            If .GasOptionWithDecline = ProductionModel.GasOptionsWithDecline.GorTrend Then
                                GORadjLine.ClearAllAdjustablePoints()
                                Dim OWDecline As DeclineModel_OilWater = AssociatedprodSource.ProductionModel.OilWaterDeclineModel
                                GORadjLine.Xminimum = OWDecline.PrimaryDeclineModel.CumHydrocarbonAtPlateauStart
                                GORadjLine.Xmaximum = OWDecline.MaxCumOilForAdjPointSetup
                                Dim SubToSetXandY As AdjustablePoint.SubroutineToSetFunctionXandY
                                SubToSetXandY = AddressOf OWDecline.MoveGorTrendPointsOnGorCumChart
                                Dim AdjPor As AdjustablePoint = New AdjustablePoint(GORadjLine, SubToSetXandY, OWDecline.PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd)
                                AdjPor.EnsureVisible()
                                AdjPor = New AdjustablePoint(GORadjLine, SubToSetXandY, OWDecline.MaxCumOilForAdjPointSetup)
                                AdjPor.EnsureVisible()
                                If AssociatedprodSource.ProductionModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                                    GORadjLine.AdjustablePointsEnabled = True
                                Else
                                    GORadjLine.AdjustablePointsEnabled = False
                                End If
                            Else
                                ' Other gas options draw the curve over the model bounds with
                                ' dragging off. Model types other than table and decline leave the
                                ' line with no points and its previous range.
                                GORadjLine.AdjustablePointsEnabled = False
                                GORadjLine.Xminimum = .ModelCumOilLowerBound
                                GORadjLine.Xmaximum = .ModelCumOilUpperBound
                            End If
                    End Select
                End With
                GORadjLine.ApplyFunction()
            Next
        End If
    End Sub

    Protected Overrides Function GetSubHeaderText() As String
        ' The sub-header shows the oil parameter summary string of DataProductionSource's
        ' production model.
        Return DataProductionSource.ProductionModel.OilParameterSummaryDisplayString
    End Function

    ''' <summary>
    ''' Builds a grey, non-draggable cut curve from another well's production model for comparison,
    ''' hidden from the legend, and returns it to the caller. It is created as an
    ''' AdjustableTeeChartLine on Chart1 rather than with this form as parent. Its title carries the
    ''' same OC or WC prefix, followed by the well name.
    ''' </summary>
    Protected Overrides Function AddLineFromOtherWellProperties(ByVal FromWellProps As WellProperties) As AdjustableTeeChartLine
        Dim Prodsource As IProductionSource = FromWellProps
        Dim OtherWellLine As AdjustableTeeChartLine
        Dim CutFunction As AdjustableTeeChartLine.XtoYfunction
        Dim ModelCumOilLowerLimit As Double = Prodsource.ProductionModel.ModelCumOilLowerBound
        Dim ModelCumOilUpperLimit As Double = Prodsource.ProductionModel.ModelCumOilUpperBound
        If frmMainV2.Instance.MyFutureUserSettings.UseOilCutInsteadOfWaterCutInDeclineChart Then
            CutFunction = AddressOf Prodsource.ProductionModel.OilCutFromCumulative
        Else
            CutFunction = AddressOf Prodsource.ProductionModel.WaterCutFromCumulative
        End If
        OtherWellLine = New AdjustableTeeChartLine(Chart1, CutFunction, ModelCumOilLowerLimit, ModelCumOilUpperLimit, 1, 1)
        ' Uses the same x scaling as the scenario cut lines so the comparison curve lines up with
        ' them.
        If UseMetricUnits Then
            OtherWellLine.FunctionXtoPlotMultiplier = 0.158987
        End If
        With OtherWellLine
            If frmMainV2.Instance.MyFutureUserSettings.UseOilCutInsteadOfWaterCutInDeclineChart Then
                .Title = "OC" & "_" & FromWellProps.Name
            Else
                .Title = "WC" & "_" & FromWellProps.Name
            End If
            .FastLine.Color = Color.Gray
            .FastLine.Legend.Visible = False
        End With
        OtherWellLine.AdjustablePointsEnabled = False
        OtherWellLine.ApplyFunction()
        Return OtherWellLine
    End Function

    Dim AxisForWOR As Steema.TeeChart.Axis
    ''' <summary>
    ''' When auto-scaling on well change is on, sets the right (WOR/GOR) axis to log base 10 with 8
    ''' minor ticks, one per integer step between decades, e.g. 2 through 9 between 1 and 10.
    ''' SetUpCurvesAndAxes may switch the axis back to linear when there are 2000 or more right-axis
    ''' points.
    ''' </summary>
    Private Sub SetUpWorAxis()
        If FUTUREApplication.Instance.AutoScaleDeclineChartsOnChangeOfWell Then
            With Me.Chart1.Axes
                With .Right
                    .Logarithmic = True
                    .LogarithmicBase = 10
                    .MinorTickCount = 8
                End With
            End With
        End If
    End Sub
End Class
