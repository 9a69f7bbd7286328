''' <summary>
''' Plots produced gas rate against cumulative produced gas, with OGR and WGR on the right-hand
''' axis, and lets the user reshape the forecast curves by dragging points. SetUpCurvesAndAxes runs
''' first: it sets the axis captions for the model's unit system, adds history and well-test point
''' series, and, for production networks, creates three lines per editable scenario entity whose
''' titles start with "ProdGas_", "OGR_" or "WGR_". UpdateCurveSetUp_DerivedClassSpecific later
''' finds those lines again only through those title prefixes, using the three list properties. It
''' then rebuilds or moves each line's adjustable points from the entity's decline model. The title
''' convention and the base AdjustableLines collection are the state the two stages share, so
''' renaming a title breaks the update stage.
''' </summary>
Friend Class InteractivePZChartForm
    Inherits InteractiveChartForm


#Region "Constructor and SetUpCurvesAndAxes"
    Friend Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        FormTools.ApplyOSFont(Me)

    End Sub

    ''' <summary>
    ''' Overlays another well's gas rate versus cumulative curve as a gray line that cannot be
    ''' dragged and has no legend entry. It is bounded by that well's model cumulative gas range and
    ''' drawn at once through ApplyFunction.
    ''' </summary>
    Protected Overloads Overrides Function AddLineFromOtherWellProperties(ByVal FromWellProps As FUTURES.Core.WellProperties) As AdjustableTeeChartLine

        Dim WellProps As FUTURES.Core.WellProperties = FromWellProps
        Dim GasRateVsGasCum_Function As AdjustableTeeChartLine.XtoYfunction
        Dim LowerBound As Double
        Dim UpperBound As Double
        With WellProps
            LowerBound = .ProductionModel.ModelCumProdGasLowerBound
            UpperBound = .ProductionModel.ModelCumProdGasUpperBound
            GasRateVsGasCum_Function = AddressOf .ProductionModel.ChartGasRateFromCumulative
        End With
        Dim NewLine As AdjustableTeeChartLine
        NewLine = New AdjustableTeeChartLine(Me.Chart1, GasRateVsGasCum_Function, LowerBound, UpperBound, 1, 1)
        ' Keeps the function's range lower bound at a small positive constant rather than zero.
        NewLine.FunctionRangeLowerBound.ConstantValue = 0.0001
        If UseMetricUnits = True Then
            ' In metric mode both axes are scaled into the ksm3 units named in the metric
            ' captions. For example, 1000 on the function side plots as about 28.3.
            NewLine.FunctionXtoPlotMultiplier = 0.02831657936
            NewLine.FunctionYtoPlotMultiplier = 0.02831657936
        End If
        ' The "ProdGas_" prefix matches the test used by GasRateAdjustableLines.
        NewLine.Title = "ProdGas_" & WellProps.Name
        With NewLine
            .FastLine.Color = Color.Gray
            .FastLine.Legend.Visible = False
            .AdjustablePointsEnabled = False
            .ApplyFunction()
        End With

        Return NewLine

    End Function

    ''' <summary>
    ''' Collects the lines whose FastLine title starts with "ProdGas". These are the gas rate curves
    ''' built in SetUpCurvesAndAxes, titled "ProdGas_" plus the scenario name.
    ''' </summary>
    ReadOnly Property GasRateAdjustableLines As List(Of AdjustableLineForInteractiveChart)
        Get
            Dim ReturnList As New List(Of AdjustableLineForInteractiveChart)
            For Each Al As AdjustableLineForInteractiveChart In AdjustableLines
                ' The length test comes first so that Substring(0, 7) is never called on a shorter
                ' title. A title of exactly "ProdGas" is excluded because it has length 7.
                If Not Al.FastLine.Title.Length <= 7 AndAlso Al.FastLine.Title.Substring(0, 7) = "ProdGas" Then
                    ReturnList.Add(Al)
                End If
            Next
            Return ReturnList
        End Get
    End Property
    ''' <summary>
    ''' Selects the lines whose title begins with "OGR". These plot CGRFromCumulativeProdGas on the
    ''' right axis.
    ''' </summary>
    ReadOnly Property OgrAdjustableLines As List(Of AdjustableLineForInteractiveChart)
        Get
            Dim ReturnList As New List(Of AdjustableLineForInteractiveChart)
            For Each Al As AdjustableLineForInteractiveChart In AdjustableLines
                If Al.FastLine.Title.Substring(0, 3) = "OGR" Then ReturnList.Add(Al)
            Next
            Return ReturnList
        End Get
    End Property
    ''' <summary>
    ''' Selects the lines whose title begins with "WGR". These are the water ratio curves on the
    ''' right axis.
    ''' </summary>
    ReadOnly Property WgrAdjustableLines As List(Of AdjustableLineForInteractiveChart)
        Get
            Dim ReturnList As New List(Of AdjustableLineForInteractiveChart)
            For Each Al As AdjustableLineForInteractiveChart In AdjustableLines
                If Al.FastLine.Title.Substring(0, 3) = "WGR" Then ReturnList.Add(Al)
            Next
            Return ReturnList
        End Get
    End Property
    ''' <summary>
    ''' The order of steps is: axis captions, historical point series, well-test point series,
    ''' prediction start and end series, then one set of three adjustable lines per scenario entity.
    ''' </summary>
    Public Overrides Sub SetUpCurvesAndAxes()
        With Chart1.Axes
            ' Units is compared to the literal "Field", and any other value takes the metric
            ' branch. The left caption also follows whether rates are per calendar day or per
            ' operating day.
            If MyModelEntity.ParentModel.Units = "Field" Then
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart = True Then
                    .Left.Title.Caption = "Produced gas rate (kscf per calender day)"
                Else
                    .Left.Title.Caption = "Produced gas rate (kscf per operating day)"
                End If
                .Bottom.Title.Caption = "Cumulative gas (kscf)"
                'secondary y axis:
                .Right.Title.Caption = "OGR, WGR (stb per MM scf)"
            Else
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart = True Then
                    .Left.Title.Caption = "Produced gas rate (ksm3 per calender day)"
                Else
                    .Left.Title.Caption = "Produced gas rate (ksm3 per operating day)"
                End If
                .Bottom.Title.Caption = "Cumulative gas (ksm3)"
                .Right.Title.Caption = "OGR, WGR (sm3 per MM sm3)"
            End If
        End With
        ChartShortName = "Gas rate vs cum."

        ' Historical series are added only when the historical profile reports data. Otherwise the
        ' chart starts with no history points.
        If MyModelEntityWithForecastProfile.HistoricalProductionProfile.NoDataFound = False Then
            'Add points for historical prod gas:
            Dim NewSeries As New Steema.TeeChart.Styles.Points(Me.Chart1.Chart)
            NewSeries.Title = "ProdGas_History"
            NewSeries.Color = ChartColorForProductionGas
            NewSeries.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.DiagCross
            ' Integer division halves the default pointer size. For example, 4 becomes 2, and an
            ' odd 5 also becomes 2.
            NewSeries.Pointer.HorizSize = NewSeries.Pointer.HorizSize \ 2
            NewSeries.Pointer.VertSize = NewSeries.Pointer.VertSize \ 2
            NewSeries.Pointer.Pen.Color = ChartColorForProductionGas
            Dim HistGasProfile As Core.DatabaseProductionProfile.RateAndCumulativeArray = Nothing
            HistGasProfile = MyModelEntityWithForecastProfile.HistoricalProductionProfile.ProdGas
            If MyModelEntity.ParentModel.Units = "Field" Then
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart = True Then
                    ' Each branch pairs the cumulative array with the matching rate array. Field
                    ' branches pass False, and metric branches call the _Metric getters, so the
                    ' points agree with the axis captions.
                    NewSeries.Add(HistGasProfile.GetCumArray(False), HistGasProfile.GetArray_RatePerCalendarDay(False), False)
                Else
                    NewSeries.Add(HistGasProfile.GetCumArray(False), HistGasProfile.GetArray_RatePerProductionDay(False), False)
                End If
            Else
                If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart = True Then
                    NewSeries.Add(HistGasProfile.GetArray_Cumulative_Metric, HistGasProfile.GetArray_RatePerCalendarDay_Metric(False), False)
                Else
                    NewSeries.Add(HistGasProfile.GetArray_Cumulative_Metric, HistGasProfile.GetArray_RatePerProductionDay_Metric(False), False)
                End If
            End If

            ' The variable is reused for the next series. Each series is constructed against
            ' Chart1.Chart, so the earlier one stays on the chart.
            NewSeries = New Steema.TeeChart.Styles.Points(Me.Chart1.Chart)
            NewSeries.Title = "OGR_History"
            NewSeries.Color = ChartColorForOil
            ' Ratio series are put on the right axis so their scale is independent of the gas rate
            ' axis.
            NewSeries.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
            NewSeries.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.DiagCross
            NewSeries.Pointer.HorizSize = NewSeries.Pointer.HorizSize \ 2
            NewSeries.Pointer.VertSize = NewSeries.Pointer.VertSize \ 2
            NewSeries.Pointer.Pen.Color = ChartColorForOil
            With MyModelEntityWithForecastProfile.HistoricalProductionProfile
                If MyModelEntity.ParentModel.Units = "Field" Then
                    NewSeries.Add(.ProdGas.GetCumArray(False), .CGR.GetArray(False), False)
                Else
                    ' For ratio series the Boolean argument is True on the metric branch and False
                    ' on the field branch, for both the cumulative and the ratio arrays.
                    NewSeries.Add(.ProdGas.GetCumArray(True), .CGR.GetArray(True), False)
                End If
            End With

            'Add points for historical WGR:
            NewSeries = New Steema.TeeChart.Styles.Points(Me.Chart1.Chart)
            NewSeries.Title = "WGR_History"
            NewSeries.Color = Color.Blue
            NewSeries.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
            NewSeries.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.DiagCross
            NewSeries.Pointer.HorizSize = NewSeries.Pointer.HorizSize \ 2
            NewSeries.Pointer.VertSize = NewSeries.Pointer.VertSize \ 2
            NewSeries.Pointer.Pen.Color = Color.Blue
            With MyModelEntityWithForecastProfile.HistoricalProductionProfile
                If MyModelEntity.ParentModel.Units = "Field" Then
                    NewSeries.Add(.ProdGas.GetCumArray(False), .WGR.GetArray(False), False)
                Else
                    NewSeries.Add(.ProdGas.GetCumArray(True), .WGR.GetArray(True), False)
                End If
            End With

        End If

        ' Well-test points are drawn only for Core.Well entities, and only when the model setting
        ' asks for tests in decline charts. They use small fixed-size circles, which sets them
        ' apart from the diagonal-cross history points.
        If TypeOf MyModelEntity Is Core.Well And MyModelEntity.ParentModel.ShowWellTestsInDeclineCharts = True Then
            If Not MyModelEntity.AsWellSegment.WellTestProfile.NoDataFound Then

                'Add points for test prod gas:
                Dim NewSeries As New Steema.TeeChart.Styles.Points(Me.Chart1.Chart)
                NewSeries.Title = "ProdGas_Test"
                NewSeries.Color = ChartColorForProductionGas
                NewSeries.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Circle
                NewSeries.Pointer.HorizSize = 2
                NewSeries.Pointer.VertSize = 2
                NewSeries.Pointer.Pen.Color = ChartColorForProductionGas
                With MyModelEntity.AsWellSegment.WellTestProfile.ProdGas
                    If MyModelEntity.ParentModel.Units = "Field" Then
                        If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart = True Then
                            NewSeries.Add(.GetCumArray(False), .GetArray_RatePerCalendarDay(False), False)
                        Else
                            NewSeries.Add(.GetCumArray(False), .GetArray_RatePerProductionDay(False), False)
                        End If
                    Else
                        If MyModelEntity.ParentModel.UseProdPerCalDayInDeclineChart = True Then
                            NewSeries.Add(.GetArray_Cumulative_Metric, .GetArray_RatePerCalendarDay_Metric(False), False)
                        Else
                            NewSeries.Add(.GetArray_Cumulative_Metric, .GetArray_RatePerProductionDay_Metric(False), False)
                        End If
                    End If
                End With

                'Add points for test OGR:
                NewSeries = New Steema.TeeChart.Styles.Points(Me.Chart1.Chart)
                NewSeries.Title = "OGR_Test"
                NewSeries.Color = ChartColorForOil
                NewSeries.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
                NewSeries.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Circle
                NewSeries.Pointer.HorizSize = 2
                NewSeries.Pointer.VertSize = 2
                NewSeries.Pointer.Pen.Color = ChartColorForOil
                With MyModelEntity.AsWellSegment.WellTestProfile
                    If MyModelEntity.ParentModel.Units = "Field" Then
                        NewSeries.Add(.ProdGas.GetCumArray(False), .CGR.GetArray(False), False)
                    Else
                        NewSeries.Add(.ProdGas.GetCumArray(True), .CGR.GetArray(True), False)
                    End If
                End With

                'Add points for test WGR:
                NewSeries = New Steema.TeeChart.Styles.Points(Me.Chart1.Chart)
                NewSeries.Title = "WGR_Test"
                NewSeries.Color = Color.Blue
                NewSeries.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
                NewSeries.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Circle
                NewSeries.Pointer.HorizSize = 2
                NewSeries.Pointer.VertSize = 2
                NewSeries.Pointer.Pen.Color = Color.Blue
                With MyModelEntity.AsWellSegment.WellTestProfile
                    If MyModelEntity.ParentModel.Units = "Field" Then
                        NewSeries.Add(.ProdGas.GetCumArray(False), .WGR.GetArray(False), False)
                    Else
                        NewSeries.Add(.ProdGas.GetCumArray(True), .WGR.GetArray(True), False)
                    End If
                End With
            End If
        End If

        ' Called after all point series and before the adjustable lines are created.
        SetUpPredictionStartAndEndPointSeries(True)

        ' Adjustable forecast lines exist only for production networks. Each editable scenario
        ' entity must implement Core.IProductionSource, or the CType cast throws.
        If NetworkType = Core.NetworkTypeList.ftProduction Then
            For Each ThisEntity As FUTURES.Core.EntityInScenario In MyModelEntity.GetEditableScenarioEntities
                With CType(ThisEntity, Core.IProductionSource)
                    Dim LowerBound As Double = .ProductionModel.ModelCumProdGasLowerBound
                    Dim UpperBound As Double = .ProductionModel.ModelCumProdGasUpperBound
                    ' The delegate is bound to this entity's own production model, so each
                    ' scenario's curve evaluates its own parameters.
                    Dim FunctionToChart As New AdjustableTeeChartLine.XtoYfunction(AddressOf .ProductionModel.ChartGasRateFromCumulative)
                    ' This line is not kept in any local list. Later code reaches it only through
                    ' AdjustableLines and its title prefix.
                    Dim NewLine As New AdjustableLineForInteractiveChart(Me, ThisEntity, FunctionToChart, LowerBound, UpperBound, 1, 1)
                    ' The prediction start and end x positions are supplied as delegates, so they
                    ' are read from the entity whenever the line needs them rather than fixed
                    ' here.
                    NewLine.PredictionStart_X = AddressOf .CumProdGasAtPredStart
                    NewLine.PredictionEnd_X = AddressOf .ProductionModel.CumulativeProdGasAtPredictionEnd
                    NewLine.FunctionRangeLowerBound.ConstantValue = 0.0001
                    If UseMetricUnits = True Then
                        NewLine.FunctionXtoPlotMultiplier = 0.02831657936
                        NewLine.FunctionYtoPlotMultiplier = 0.02831657936
                    End If
                    ' The scenario name is appended after the prefix, so lines from different
                    ' scenarios stay distinct while still matching GasRateAdjustableLines.
                    NewLine.Title = "ProdGas_" & ThisEntity.ParentScenario.ScenarioName
                    NewLine.FastLine.Color = ChartColorForProductionGas
                    NewLine.AdjustablePointsSeries.Pointer.Brush.Color = ChartColorForProductionGas
                    ' The OGR line reuses the gas cumulative bounds, so all three lines of an
                    ' entity share one x range.
                    FunctionToChart = New AdjustableTeeChartLine.XtoYfunction(AddressOf .ProductionModel.CGRFromCumulativeProdGas)
                    NewLine = New AdjustableLineForInteractiveChart(Me, ThisEntity, FunctionToChart, LowerBound, UpperBound, 1, 1)
                    NewLine.PredictionStart_X = AddressOf .CumProdGasAtPredStart
                    NewLine.PredictionEnd_X = AddressOf .ProductionModel.CumulativeProdGasAtPredictionEnd
                    If UseMetricUnits = True Then
                        NewLine.FunctionXtoPlotMultiplier = 0.02831657936
                        ' The metric counterpart of the field factor 1000. It scales the ratio
                        ' into the sm3 per MM sm3 units named on the metric right axis.
                        NewLine.FunctionYtoPlotMultiplier = 5614.6259
                    Else
                        ' In field units only y is scaled, by 1000, to match the per-MM-scf
                        ' caption. The x values stay in kscf.
                        NewLine.FunctionYtoPlotMultiplier = 1000.0#
                    End If

                    With NewLine
                        .FastLine.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
                        .Title = "OGR_" & ThisEntity.ParentScenario.ScenarioName
                        .FastLine.Color = ChartColorForOil
                        ' The adjustable points series is moved to the right axis as well, or its
                        ' markers would be plotted against the gas rate scale.
                        .AdjustablePointsSeries.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
                        .AdjustablePointsSeries.Pointer.Brush.Color = ChartColorForOil
                    End With
                    FunctionToChart = New AdjustableTeeChartLine.XtoYfunction(AddressOf .ProductionModel.WGRFromCumulativeProdGas)
                    NewLine = New AdjustableLineForInteractiveChart(Me, ThisEntity, FunctionToChart, LowerBound, UpperBound, 1, 1)
                    NewLine.PredictionStart_X = AddressOf .CumProdGasAtPredStart
                    NewLine.PredictionEnd_X = AddressOf .ProductionModel.CumulativeProdGasAtPredictionEnd
                    If UseMetricUnits = True Then
                        NewLine.FunctionXtoPlotMultiplier = 0.02831657936
                        NewLine.FunctionYtoPlotMultiplier = 5614.6259
                    Else
                        NewLine.FunctionYtoPlotMultiplier = 1000.0#
                    End If
                    With NewLine
                        .FastLine.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
                        .Title = "WGR_" & ThisEntity.ParentScenario.ScenarioName
                        .FastLine.Color = Color.Blue
                        .AdjustablePointsSeries.VertAxis = Steema.TeeChart.Styles.VerticalAxis.Right
                        .AdjustablePointsSeries.Pointer.Brush.Color = Color.Blue
                    End With
                End With
            Next
        End If

    End Sub
#End Region

#Region "UpdateCurveSetUp"
    ''' <summary>
    ''' Refreshes the adjustable points after the model changes. Gas rate lines keep their points
    ''' and have them moved. OGR and WGR lines have theirs cleared and rebuilt each call. Every line
    ''' is redrawn through ApplyFunction at the end of its pass.
    ''' </summary>
    Public Overrides Sub UpdateCurveSetUp_DerivedClassSpecific()

        If NetworkType = Core.NetworkTypeList.ftProduction Then
            For Each NewLine As AdjustableLineForInteractiveChart In GasRateAdjustableLines
                Dim AssocWell As Core.IProductionSource = CType(NewLine.ParentEntity, Core.IProductionSource)
                ' Dragging is enabled only when the user specifies the decline parameters. Fitted
                ' declines show the points but lock them.
                If AssocWell.ProductionModel.UsingGasDecline = True Then
                    If AssocWell.ProductionModel.DeclineFitOption = Core.ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                        NewLine.AdjustablePointsEnabled = True
                    Else
                        NewLine.AdjustablePointsEnabled = False
                    End If
                    With AssocWell.ProductionModel.GasDeclineModel
                        ' Points are created once, in a fixed order: plateau start, plateau end,
                        ' fit point, and secondary point. Later code depends on indexes 0 to 3
                        ' following that order.
                        If NewLine.AdjustablePoints.Count = 0 Then  'Add these points if they have not already be added
                            Dim PtFn As AdjustablePoint.SubroutineToSetFunctionXandY
                            PtFn = AddressOf .MovePointsOnRateCumChart
                            Dim NewPt As AdjustablePoint
                            ' The first point is also the one that sets the line's minimum x.
                            NewPt = New AdjustablePoint(NewLine, PtFn, .CumHydrocarbonAtPlateauStart)
                            NewLine.AdjPointDeterminingXmin = NewPt
                            PtFn = AddressOf .MovePointsOnRateCumChart
                            NewPt = New AdjustablePoint(NewLine, PtFn, .CumHydrocarbonAtPlateauEnd)
                            Dim Ptx As Double
                            ' Ptx is the larger of plateau-end cumulative and this form's own
                            ' cumulative at prediction start. This keeps the fit point beyond
                            ' both.
                            Ptx = Core.Utilities.Max(.CumHydrocarbonAtPlateauEnd, Me.DataProductionSource.CumProdGasAtPredStart)
                            ' Places the fit point 80% of the way toward the produced gas UR
                            ' limit. For example, Ptx 100 and limit 1000 give 20 + 800 = 820. This
                            ' cast requires the entity to be a Core.WellProperties.
                            Dim FitPointX As Double = 0.2 * Ptx + 0.8 * CType(AssocWell, Core.WellProperties).ProducedGasUR_Limit
                            ' If the UR limit lies below Ptx, the blend falls short and the point
                            ' is pushed just past Ptx. For example, Ptx 100 and limit 50 give 60,
                            ' which becomes 101.
                            If FitPointX < Ptx Then FitPointX = Ptx + 1.0#
                            PtFn = AddressOf .MovePointsOnRateCumChart
                            NewPt = New AdjustablePoint(NewLine, PtFn, FitPointX)
                            ' The secondary point sits 40% of the way from plateau end to UR with
                            ' cut-off. For example, 200 and 1200 give 120 + 480 = 600. If the
                            ' blend falls below plateau end, it becomes plateau end + 0.5.
                            FitPointX = 0.6 * .CumHydrocarbonAtPlateauEnd + 0.4 * .URwithCutOff(.CutOff)
                            If FitPointX < .CumHydrocarbonAtPlateauEnd Then FitPointX = .CumHydrocarbonAtPlateauEnd + 0.5
                            PtFn = AddressOf .MovePointsOnRateCumChart
                            NewPt = New AdjustablePoint(NewLine, PtFn, FitPointX)
                            NewPt.IsSecondary = True
                        End If
                        ' On every call the plateau points are snapped back to the model's values,
                        ' and the line ends at UR with cut-off.
                        NewLine.AdjustablePoints(0).CurrentFunctionX = .CumHydrocarbonAtPlateauStart
                        NewLine.AdjustablePoints(1).CurrentFunctionX = .CumHydrocarbonAtPlateauEnd
                        NewLine.Xmaximum = .URwithCutOff(.CutOff)
                        ' The fit point is moved only if it has fallen behind plateau end. It then
                        ' goes to the midpoint between plateau end and UR with cut-off when the
                        ' cut-off is below the plateau slope, and to TechnicalUR otherwise. For
                        ' example, 200 and 1000 give 600.
                        If NewLine.AdjustablePoints(2).CurrentFunctionX < .CumHydrocarbonAtPlateauEnd Then
                            If .CutOff < .dQ_dX_OnPlateau Then
                                NewLine.AdjustablePoints(2).CurrentFunctionX = 0.5 * (.CumHydrocarbonAtPlateauEnd + .URwithCutOff(.CutOff))
                            Else
                                NewLine.AdjustablePoints(2).CurrentFunctionX = 0.5 * (.CumHydrocarbonAtPlateauEnd + .TechnicalUR)
                            End If


                        End If
                        ' The fourth entry of AdjustablePointsSeries is made transparent for
                        ' exponential or harmonic equations, or when interactive b is disabled. It
                        ' is shown in gas colour otherwise.
                        If .Equation = Core.DeclineModel.DeclineEquation.ftExponential Or .Equation = Core.DeclineModel.DeclineEquation.ftHarmonic Or MyModelEntity.ParentModel.DisableInteractiveDecline_b = True Then
                            NewLine.AdjustablePointsSeries(3).Color = Color.Transparent
                        Else
                            NewLine.AdjustablePointsSeries(3).Color = ChartColorForProductionGas
                        End If

                        ' Without a plateau, the plateau-end marker is hidden and placed 10% of
                        ' the way from point 0 to the fit point. For example, 0 and 600 give 60.
                        If .UsePlateau = False Then
                            NewLine.AdjustablePointsSeries(1).Color = Color.Transparent
                            NewLine.AdjustablePoints(1).CurrentFunctionX = 0.9 * NewLine.AdjustablePoints(0).CurrentFunctionX + 0.1 * NewLine.AdjustablePoints(2).CurrentFunctionX
                        Else
                            NewLine.AdjustablePointsSeries(1).Color = ChartColorForProductionGas
                        End If
                    End With
                Else
                    ' For models without gas decline no points can be dragged. Only tables with
                    ' data get a new x range, taken from injection gas bounds when the table is
                    ' indexed by injection gas.
                    NewLine.AdjustablePointsEnabled = False
                    With AssocWell.ProductionModel
                        If .ProductionModelType = Core.ProductionModel.ProductionModelTypes.Table And Not .Table.NoDataAvailable Then
                            If .Table.IndexVariable = Core.TableIndexVariables.ftInjectionGas Then
                                NewLine.Xminimum = .Table.CumInjGasLowerBound
                                NewLine.Xmaximum = .Table.CumInjGasUpperBound
                            Else
                                NewLine.Xminimum = .ModelCumProdGasLowerBound
                                NewLine.Xmaximum = .ModelCumProdGasUpperBound
                            End If
                        End If
                    End With
                End If
                ' Redraws the line after its range and points have been set.
                NewLine.ApplyFunction()
            Next
            For Each NewLine As AdjustableLineForInteractiveChart In OgrAdjustableLines
                Dim AssocWell As Core.IProductionSource = CType(NewLine.ParentEntity, Core.IProductionSource)
                ' Ratio lines lose their points on every call, so the points always reflect the
                ' current model.
                NewLine.ClearAllAdjustablePoints()
                With AssocWell.ProductionModel
                    ' Points are added only for GasOnly models. Other model types leave these
                    ' lines with no adjustable points.
                    If .ProductionModelType = Core.ProductionModel.ProductionModelTypes.GasOnly Then
                        With .GasDeclineModel
                            Dim PtFn As AdjustablePoint.SubroutineToSetFunctionXandY
                            PtFn = AddressOf .MoveCgrPointsOnGasRateCumChart
                            Dim NewPt As AdjustablePoint
                            ' With a plateau there are three points: plateau start, plateau end
                            ' and TechnicalUR. Without one there are two, and index 0 is then the
                            ' plateau end point.
                            If .UsePlateau = True Then NewPt = New AdjustablePoint(NewLine, PtFn, .CumHydrocarbonAtPlateauStart)
                            NewPt = New AdjustablePoint(NewLine, PtFn, .CumHydrocarbonAtPlateauEnd)
                            NewLine.AdjPointDeterminingXmin = NewLine.AdjustablePoints(0)
                            NewPt = New AdjustablePoint(NewLine, PtFn, .TechnicalUR)
                            NewLine.AdjPointDeterminingXmax = NewPt
                        End With
                        ' Restricts dragging to the x direction.
                        NewLine.DragPoint.Style = Steema.TeeChart.Tools.DragPointStyles.X
                        If .DeclineFitOption = Core.ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                            NewLine.AdjustablePointsEnabled = True
                        Else
                            NewLine.AdjustablePointsEnabled = False
                        End If
                    End If
                    ' The settings summary is recorded for every line, whether or not points were
                    ' created.
                    NewLine.ProductionModelSettingsSummaryAtTimeOfDefiningAdjustablePoints = .ProductionModelSettingsSummary
                End With
                NewLine.ApplyFunction()
            Next
            For Each NewLine As AdjustableLineForInteractiveChart In WgrAdjustableLines
                Dim AssocWell As Core.IProductionSource = CType(NewLine.ParentEntity, Core.IProductionSource)
                NewLine.ClearAllAdjustablePoints()
                With AssocWell.ProductionModel
                    If .ProductionModelType = Core.ProductionModel.ProductionModelTypes.GasOnly Then
                        With .GasDeclineModel
                            Dim PtFn As AdjustablePoint.SubroutineToSetFunctionXandY
                            ' Same construction as the OGR lines, but the points move the WGR
                            ' parameters through MoveWgrPointsOnGasRateCumChart.
                            PtFn = AddressOf .MoveWgrPointsOnGasRateCumChart
                            Dim NewPt As AdjustablePoint
                            If .UsePlateau = True Then NewPt = New AdjustablePoint(NewLine, PtFn, .CumHydrocarbonAtPlateauStart)
                            NewPt = New AdjustablePoint(NewLine, PtFn, .CumHydrocarbonAtPlateauEnd)
                            NewLine.AdjPointDeterminingXmin = NewLine.AdjustablePoints(0)
                            NewPt = New AdjustablePoint(NewLine, PtFn, .TechnicalUR)
                            NewLine.AdjPointDeterminingXmax = NewPt
                        End With
                        NewLine.DragPoint.Style = Steema.TeeChart.Tools.DragPointStyles.X
                        If .DeclineFitOption = Core.ProductionModel.DeclineFitOptions.UserSpecifiesParameters Then
                            NewLine.AdjustablePointsEnabled = True
                        Else
                            NewLine.AdjustablePointsEnabled = False
                        End If
                    End If
                    NewLine.ProductionModelSettingsSummaryAtTimeOfDefiningAdjustablePoints = .ProductionModelSettingsSummary
                End With
                NewLine.ApplyFunction()
            Next

        End If

    End Sub
#End Region

    ''' <summary>
    ''' The sub-header shows this form's production source's gas parameter summary rather than a
    ''' per-scenario value.
    ''' </summary>
    Protected Overrides Function GetSubHeaderText() As String
        Return DataProductionSource.ProductionModel.GasParameterSummaryDisplayString
    End Function

    Private Sub InteractivePZChartForm_FormClosed(sender As Object, e As FormClosedEventArgs)

    End Sub
End Class
