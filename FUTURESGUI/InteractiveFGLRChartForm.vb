' Builds and maintains an interactive chart of free-gas:liquid ratio (FGLR) against cumulative
' liquid. SetUpCurvesAndAxes sets the axis captions by unit system, plots historical and well-test
' FGLR points, and creates one adjustable line per editable scenario entity, each driven by that
' entity's FGLRfromCumLiquid function. UpdateCurveSetUp_DerivedClassSpecific then revisits those
' lines. Decline models using the FGLR trend option get three draggable points wired to
' AdjustFGLR. Other models lose their points, and tables with data are clipped to their
' cumulative-liquid range. AddLineFromOtherWellProperties adds a grey, non-adjustable reference
' line taken from another well's properties.
Imports Steema

Friend Class InteractiveFGLRChartForm
    Inherits InteractiveChartForm
    Friend Overrides Sub SetFutureDefaultPropertiesToSeries(MySeries As TeeChart.Styles.Series)
        ' Shows series values with thousands separators and at most three decimal places.
        MySeries.ValueFormat = "#,##0.###"
    End Sub

    ''' <summary>
    ''' Returns a plain AdjustableTeeChartLine on Chart1 that is not bound to an entity in this
    ''' form. It is drawn grey with its legend entry hidden and has dragging disabled, and its
    ''' function is applied before returning.
    ''' </summary>
    Protected Overrides Function AddLineFromOtherWellProperties(FromWellProps As FUTURES.Core.WellProperties) As AdjustableTeeChartLine
        ' The WellProperties argument is used through its IProductionSource interface so it
        ' exposes the same ProductionModel members as the scenario entities.
        Dim MyDP As FUTURES.Core.IProductionSource = FromWellProps
        With MyDP
            Dim DefaultGasLimitRatio As Double
            Dim MyGasBTHalfLife As Double
            ' A zero or negative half-life is replaced by 1000000 so the X range computed below
            ' stays finite and positive.
            If .ProductionModel.FGLRmodel.GasBreakThroughHalfLife > 0 Then MyGasBTHalfLife = .ProductionModel.FGLRmodel.GasBreakThroughHalfLife _
            Else MyGasBTHalfLife = 1000000
            ' Example: breakthrough start 500000 and half-life 200000 give 500000 + 2*200000 =
            ' 900000. If cumulative liquid at prediction end is 1000000, the second candidate is
            ' 1020000, which wins.
            DefaultGasLimitRatio = .ProductionModel.FGLRmodel.GasBreakThroughStart + 2 * MyGasBTHalfLife
            Dim DefaultGasLimitRatio_CumLiq As Double = .ProductionModel.CumulativeLiquidAtPredictionEnd + 0.1 * MyGasBTHalfLife
            If DefaultGasLimitRatio < DefaultGasLimitRatio_CumLiq Then DefaultGasLimitRatio = DefaultGasLimitRatio_CumLiq 'ensure that plot extends at least a litle beyond end of prediction

            ' The line samples FGLRfromCumLiquid over X from 0 to the range computed above.
            Dim XtoYfn As New AdjustableTeeChartLine.XtoYfunction(AddressOf .ProductionModel.FGLRfromCumLiquid)
            Dim NewAdjstbleTeeChartLine As New AdjustableTeeChartLine(Chart1, XtoYfn, 0, DefaultGasLimitRatio, 1, 1)

            ' Sets the lower bound far below any realistic FGLR value, so negative ratios are
            ' kept.
            NewAdjstbleTeeChartLine.FunctionRangeLowerBound.ConstantValue = -1.0E+20
            ' In metric mode both the cumulative-liquid X and the FGLR Y are scaled by fixed
            ' factors at plot time. The underlying function keeps its own units.
            If UseMetricUnits Then
                NewAdjstbleTeeChartLine.FunctionXtoPlotMultiplier = 0.158987
                NewAdjstbleTeeChartLine.FunctionYtoPlotMultiplier = 178.1062562
            End If

            NewAdjstbleTeeChartLine.Title = "FGLR_" & FromWellProps.Name
            With NewAdjstbleTeeChartLine
                .FastLine.Color = Drawing.Color.Gray
                CType(.FastLine.Legend, TeeChart.Drawing.Shape).Visible = False
                .AdjustablePointsEnabled = False
                .ApplyFunction()
            End With
            Return NewAdjstbleTeeChartLine
        End With

    End Function
    Public Overrides Sub SetUpCurvesAndAxes()
        Dim FGLR_MetricConversion As Double

        With Chart1.Axes

            ' Any Units value other than "Field" is treated as metric. FGLR_MetricConversion then
            ' scales the history and test ratios computed below.
            If MyModelEntity.ParentModel.Units = "Field" Then
                .Left.Title.Caption = "FGLR, Free-gas:Liquid ratio (kscf per stb)"
                .Bottom.Title.Caption = "Cumulative Liquid (stb)"
                FGLR_MetricConversion = 1
            Else
                .Left.Title.Caption = "FGLR, Free-gas:Liquid ratio (sm3 per sm3)"
                .Bottom.Title.Caption = "Cumulative Liquid (sm3)"
                FGLR_MetricConversion = 178.1062562
            End If
        End With

        ChartShortName = "FGLR vs cum. liquid"

        Dim CurrentGOR As Double = DataProductionSource.CurrentSolutionGOR

        ' History points are plotted only when the historical profile has data.
        If Not MyModelEntityWithForecastProfile.HistoricalProductionProfile.NoDataFound Then
            Dim MySeries As New TeeChart.Styles.Points(Chart1.Chart) With {
                .Title = "FGLR_History",
                .Color = FUTUREApplicationInGui.ChartColorForProductionGas
            }
            With MySeries.Pointer
                .Style = TeeChart.Styles.PointerStyles.HorizDash
                ' Integer division halves the default pointer size.
                .HorizSize = .HorizSize \ 2
                .VertSize = .VertSize \ 2
                .Pen.Color = FUTUREApplicationInGui.ChartColorForProductionGas
            End With
            With MyModelEntityWithForecastProfile.HistoricalProductionProfile
                Dim CalcFGLRarray(.UpperBound) As Double
                For i = 0 To .UpperBound
                    ' Free gas is produced gas minus solution gas carried by the oil fraction.
                    ' Example: PGLR 1.5, GOR 0.5 and BSW 0.2 give 1.5 - 0.5*0.8 = 1.1, which is
                    ' multiplied by 1 in Field units.
                    CalcFGLRarray(i) = FGLR_MetricConversion * (.PGLR.Value(i) - DataProductionSource.CurrentSolutionGOR * (1 - .BSW.Value(i)))
                Next

                ' X values are cumulative liquid, read from the array matching the unit system.
                If MyModelEntity.ParentModel.Units = "Field" Then
                    MySeries.Add(.Liquid.GetCumArray(False), CalcFGLRarray, False)  ' NOTE: GetCumArray returns cm3 whereas bbl is needed
                Else
                    MySeries.Add(.Liquid.GetArray_Cumulative_Metric(), CalcFGLRarray, False)
                End If
            End With
        End If

        ' Well-test points need all three conditions: the entity is a Well, the model enables well
        ' tests in decline charts, and the test profile has data.
        If TypeOf MyModelEntity Is FUTURES.Core.Well And MyModelEntity.ParentModel.ShowWellTestsInDeclineCharts AndAlso Not MyModelEntity.AsWellSegment.WellTestProfile.NoDataFound Then
            Dim MySeries As New TeeChart.Styles.Points(Chart1.Chart) With {
                .Title = "FGLR_Test",
                .Color = FUTUREApplicationInGui.ChartColorForProductionGas
            }
            With MySeries.Pointer
                .Style = TeeChart.Styles.PointerStyles.Rectangle
                .HorizSize = 2
                .VertSize = 2
                .Pen.Color = FUTUREApplicationInGui.ChartColorForProductionGas
            End With
            With MyModelEntity.AsWellSegment.WellTestProfile
                Dim CalcFGLRarray(.UpperBound) As Double
                For i = 0 To .UpperBound
                    ' Uses the same free-gas formula as the history points, applied to the
                    ' well-test profile.
                    CalcFGLRarray(i) = FGLR_MetricConversion * (.PGLR.Value(i) - DataProductionSource.CurrentSolutionGOR * (1 - .BSW.Value(i)))
                Next

                If MyModelEntity.ParentModel.Units = "Field" Then
                    MySeries.Add(.Liquid.GetCumArray(False), CalcFGLRarray, False)  ' NOTE: GetCumArray returns cm3 whereas bbl is needed
                Else
                    MySeries.Add(.Liquid.GetArray_Cumulative_Metric(), CalcFGLRarray, False)
                End If
            End With
        End If


        ' Prediction start and end markers are set up before the scenario lines are added.
        SetUpPredictionStartAndEndPointSeries(False)

        ' Each editable scenario entity gets its own adjustable line, which
        ' UpdateCurveSetUp_DerivedClassSpecific later finds through AdjustableLines.
        For Each Dp As FUTURES.Core.EntityInScenario In MyModelEntity.GetEditableScenarioEntities
            Dim MyDP As FUTURES.Core.IProductionSource = Dp
            With MyDP
                Dim DefaultGasLimitRatio As Double
                Dim MyGasBTstart As Double = .ProductionModel.FGLRmodel.GasBreakThroughStart
                Dim MyGasBTHalfLife As Double
                ' Uses the same half-life substitution and X-range rule as
                ' AddLineFromOtherWellProperties.
                If .ProductionModel.FGLRmodel.GasBreakThroughHalfLife > 0 Then MyGasBTHalfLife = .ProductionModel.FGLRmodel.GasBreakThroughHalfLife _
                Else MyGasBTHalfLife = 1000000
                DefaultGasLimitRatio = .ProductionModel.FGLRmodel.GasBreakThroughStart + 2 * MyGasBTHalfLife
                Dim DefaultGasLimitRatio_CumLiq As Double = .ProductionModel.CumulativeLiquidAtPredictionEnd + 0.1 * MyGasBTHalfLife
                If DefaultGasLimitRatio < DefaultGasLimitRatio_CumLiq Then DefaultGasLimitRatio = DefaultGasLimitRatio_CumLiq 'ensure that plot extends at least a litle beyond end of prediction

                Dim XtoYfn As New AdjustableTeeChartLine.XtoYfunction(AddressOf .ProductionModel.FGLRfromCumLiquid)
                Dim NewAdjstbleTeeChartLine As New AdjustableLineForInteractiveChart(Me, Dp, XtoYfn, 0, DefaultGasLimitRatio, 1, 1)
                ' The prediction start and end X positions are passed as delegates, so the line
                ' reads current values from the entity rather than fixed numbers.
                NewAdjstbleTeeChartLine.PredictionStart_X = AddressOf .CumLiquidAtPredStart
                NewAdjstbleTeeChartLine.PredictionEnd_X = AddressOf .ProductionModel.CumulativeLiquidAtPredictionEnd

                NewAdjstbleTeeChartLine.FunctionRangeLowerBound.ConstantValue = -1.0E+20
                If UseMetricUnits Then
                    NewAdjstbleTeeChartLine.FunctionXtoPlotMultiplier = 0.158987
                    NewAdjstbleTeeChartLine.FunctionYtoPlotMultiplier = 178.1062562
                End If

                ' Lines are titled by scenario name so several scenarios stay distinguishable on
                ' one chart.
                NewAdjstbleTeeChartLine.Title = "FGLR_" & Dp.ParentScenario.ScenarioName
                With NewAdjstbleTeeChartLine
                    .FastLine.Color = FUTUREApplicationInGui.ChartColorForProductionGas
                    .AdjustablePointsSeries.Pointer.Brush.Color = FUTUREApplicationInGui.ChartColorForProductionGas
                End With

            End With


        Next

    End Sub

    Friend Sub New()

        InitializeComponent()
        ' Applied after InitializeComponent so the controls it restyles already exist.
        Call FormTools.ApplyOSFont(Me)

    End Sub


    ''' <summary>
    ''' Runs over every adjustable line and decides whether the user may drag points on it,
    ''' depending on the entity's production model.
    ''' </summary>
    Public Overrides Sub UpdateCurveSetUp_DerivedClassSpecific()

        For Each FgRestrictedCurve In AdjustableLines
            Dim FgDp As FUTURES.Core.IProductionSource = FgRestrictedCurve.ParentEntity

            ' Only decline models whose gas option is the FGLR trend get adjustable points.
            If FgDp.ProductionModel.ProductionModelType = FUTURES.Core.ProductionModel.ProductionModelTypes.Decline And
                            FgDp.ProductionModel.GasOptionWithDecline = FUTURES.Core.ProductionModel.GasOptionsWithDecline.FglrTrend Then

                With FgRestrictedCurve
                    .AdjustablePointsEnabled = True
                    ' The three points are created only once. Later updates reuse them and only
                    ' move or recolour them.
                    If .AdjustablePoints.Count = 0 Then
                        'Our three adjustable points are: GL start, central FGLR projection, final FGLR projection

                        Dim MyGasBTstart As Double = FgDp.ProductionModel.FGLRmodel.GasBreakThroughStart
                        Dim MyGasBTHalfLife As Double
                        If FgDp.ProductionModel.FGLRmodel.GasBreakThroughHalfLife > 0 Then MyGasBTHalfLife = FgDp.ProductionModel.FGLRmodel.GasBreakThroughHalfLife _
                        Else MyGasBTHalfLife = 1000000
                        Dim DefaultGasLimitRatio As Double = FgDp.ProductionModel.FGLRmodel.GasBreakThroughStart + 2 * MyGasBTHalfLife
                        Dim DefaultGasLimitRatio_CumLiq As Double = FgDp.ProductionModel.CumulativeLiquidAtPredictionEnd + 0.1 * MyGasBTHalfLife
                        If DefaultGasLimitRatio < DefaultGasLimitRatio_CumLiq Then DefaultGasLimitRatio = DefaultGasLimitRatio_CumLiq 'ensure that plot extends at least a litle beyond end of prediction

                        ' Dragging any of the three points calls the model's AdjustFGLR with the
                        ' new position.
                        Dim Dp_AdjustFn As New FUTURES.GUI.AdjustablePoint.SubroutineToSetFunctionXandY(AddressOf FgDp.ProductionModel.AdjustFGLR)

                        Dim TestAdjstPt As New FUTURES.GUI.AdjustablePoint(FgRestrictedCurve, Dp_AdjustFn, MyGasBTstart)
                        ' The middle point starts halfway between breakthrough start and the
                        ' default X limit. Example: start 500000 and limit 900000 give 700000.
                        TestAdjstPt = New FUTURES.GUI.AdjustablePoint(FgRestrictedCurve, Dp_AdjustFn, 0.5 * (DefaultGasLimitRatio + MyGasBTstart))
                        TestAdjstPt = New FUTURES.GUI.AdjustablePoint(FgRestrictedCurve, Dp_AdjustFn, DefaultGasLimitRatio)
                    End If
                    With FgDp.ProductionModel.FGLRmodel
                        ' Keeps the first point's X in step with the model's current breakthrough
                        ' start, which may have changed since the points were created.
                        FgRestrictedCurve.AdjustablePoints(0).CurrentFunctionX = .GasBreakThroughStart
                        ' The third point is hidden by making it transparent while the equilibrium
                        ' FGLR is undefined (NaN). It is shown in the gas colour otherwise.
                        If Double.IsNaN(.EquilibriumFGLR) Then
                            CType(FgRestrictedCurve.AdjustablePointsSeries(2), Steema.TeeChart.Styles.SeriesPoint).Color = Drawing.Color.Transparent
                        Else
                            CType(FgRestrictedCurve.AdjustablePointsSeries(2), Steema.TeeChart.Styles.SeriesPoint).Color = FUTUREApplicationInGui.ChartColorForProductionGas
                        End If
                    End With

                End With
            Else
                'Some cur Scenario wells may have different production model types
                FgRestrictedCurve.AdjustablePointsEnabled = False
                With FgDp.ProductionModel
                    ' Table models with data restrict the line's X range to the table's
                    ' cumulative-liquid bounds. Other non-trend models keep the range set at
                    ' creation.
                    If .ProductionModelType = FUTURES.Core.ProductionModel.ProductionModelTypes.Table And .Table.NoDataAvailable = False Then
                        FgRestrictedCurve.Xminimum = .Table.CumLiquidLowerBound
                        FgRestrictedCurve.Xmaximum = .Table.CumLiquidUpperBound
                    End If
                End With
            End If

            ' Every line is recomputed after its settings change, whichever branch was taken.
            FgRestrictedCurve.ApplyFunction()

        Next

    End Sub

    Protected Overrides Function GetSubHeaderText() As String
        ' The chart subheader shows the gas-parameter summary of the form's data production
        ' source.
        Return DataProductionSource.ProductionModel.GasParameterSummaryDisplayString
    End Function

    Private Sub InteractivePZChartForm_FormClosed(sender As Object, e As Windows.Forms.FormClosedEventArgs)

    End Sub
End Class
