Imports Syncfusion.WinForms.ListView
Imports Microsoft.VisualBasic.CompilerServices

Imports FUTURES.Core
Imports FUTURES.Core.Utilities
Imports FUTURES.Core.Forecast
Imports FUTURES.Core.ForecastPhase
Imports FUTURES.Core.Vectors


Partial Class EditWellForm
    Inherits EditRunEntityForm

#Region "Methods"

    Private Sub FillInDeclineURandD_Rate()

        Dim DeclineModel As DeclineModel_Rate = DataWellSegment.ProductionModel.OilWaterDeclineModel.RateModel

        Dim UR As Double
        ' With no cut-off the technical UR is shown. Otherwise UR is taken to the model's own
        ' abandonment rate.
        If NoCutOffsOption_Rate.Checked Then
            UR = DeclineModel.TechnicalUR
        Else
            UR = DeclineModel.URwithCutOff(DeclineModel.CutOff)
        End If

        Dim reserves As Double = UR - DeclineModel.CumHydrocarbonAtPredictionStart
        ' Reserves are clamped at zero when more has already been produced by prediction start
        ' than the UR allows. E.g. UR 2.0 MM with 2.3 MM produced shows 0 rather than -0.3.
        If reserves < 0 Then reserves = 0

        Dim nomDecline As Double

        Dim declineAtPlateauNotPredStart As Boolean
        ' Decline is quoted at plateau end when the setting asks for it, or when cumulative at
        ' prediction start is still short of cumulative at plateau end. Or evaluates both sides.
        If FUTURES.Core.FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart _
                Or DeclineModel.CumHydrocarbonAtPredictionStart < DeclineModel.CumHydrocarbonAtPlateauEnd Then
            declineAtPlateauNotPredStart = True
            'NB this next line of code is necessary because if the user changed UR or decline at the predictions start (which differs from start of first plateau) then it won't have been read back into the model
            DeclineModel.MoveToPointOnCurves_CumHC(DeclineModel.CumHydrocarbonAtPlateauEnd)
        Else
            declineAtPlateauNotPredStart = False
            DeclineModel.MoveToPointOnCurves_CumHC(DeclineModel.CumHydrocarbonAtPredictionStart)
        End If

        ' Read only after MoveToPointOnCurves_CumHC, since the nominal decline is taken at the
        ' model's current point on the curves.
        nomDecline = DeclineModel.d_Nominal_PerOperatingYear


        ' G3 gives three significant figures. The same text is reused in the UR label and in the
        ' cut-off option caption, after scaling by FactorToConvertFromPeakRatesToChartRates.
        Dim cutOffFigure As String = (DataWellSegment.FactorToConvertFromPeakRatesToChartRates * ConvertFromFieldToGuiUnitsDbl(DeclineModel.CutOff, PhysicalQuantityList.ftLiquidRate, 1, 1)).ToString("G3")


        Dim str As String
        ' When the user enters the decline rate, the text box shows d and the summary line shows
        ' UR. Otherwise the two roles swap.
        If ParentModel.UserInputsDeclineRateNotUR Then

            urOrDeclineRateTextBox.Text = ConvertFromFieldToGuiUnitsString(nomDecline, PhysicalQuantityList.ftOther, 1, 1)

            If declineAtPlateauNotPredStart Then
                OilUrOrDeclineRateLabel.Text = "Oil-rate " & "nominal Decline Rate (d) at plateau end (fraction per year)"
            Else
                OilUrOrDeclineRateLabel.Text = "Oil-rate " & "nominal Decline Rate (d) at prediction start (fraction per year)"
            End If

            ' UR is divided by 1,000,000 so the figure matches the MM suffix. E.g. 2,450,000 stb
            ' shows as "UR = 2.45 MM stb".
            str = "UR = " & ConvertFromFieldToGuiUnitsDbl(UR / 1000000, PhysicalQuantityList.ftLiquidCumulative, 1, 1).ToString("G3")
            If UnitsLabel.IsMetric Then
                str += " MM sm³"
            Else
                str += " MM stb"
            End If
        Else

            urOrDeclineRateTextBox.Text = ConvertFromFieldToGuiUnitsString(UR, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
            If NoCutOffsOption_Rate.Checked Then
                ' A harmonic decline's cumulative grows without limit as rate falls towards zero,
                ' so its technical UR is quoted to a rate of 1 rather than 0. 0.159 sm³ is the
                ' metric equivalent of 1 stb.
                If DeclineModel.Equation <> Core.DeclineModel.DeclineEquation.ftHarmonic Then
                    OilUrOrDeclineRateLabel.Text = "Oil ultimate recovery (UR) to 0"
                Else
                    If UnitsLabel.IsMetric Then
                        OilUrOrDeclineRateLabel.Text = "Oil ultimate recovery (UR) to 0.159"
                    Else
                        OilUrOrDeclineRateLabel.Text = "Oil ultimate recovery (UR) to 1"
                    End If
                End If
            Else
                OilUrOrDeclineRateLabel.Text = "Oil ultimate recovery (UR) to " & cutOffFigure
            End If
            OilUrOrDeclineRateLabel.Text += " " & UnitsLabel.LiqRateInChart

            If UnitsLabel.IsMetric Then
                OilUrOrDeclineRateLabel.Text += " (MM sm³)"
            Else
                OilUrOrDeclineRateLabel.Text += " (MM stb)"
            End If

            str = "Nominal Decline, d = " & ConvertFromFieldToGuiUnitsDbl(nomDecline, PhysicalQuantityList.ftOther, 1, 1).ToString("G3") & " per year"
        End If

        'Now write the calculated values of others into the tables of values
        Dim reservesWithUnits As String = "", volUOM As String
        reservesWithUnits = "Reserves = " & ConvertFromFieldToGuiUnitsDbl(reserves / 1000000, PhysicalQuantityList.ftLiquidCumulative, 1, 1).ToString("G3")
        If UnitsLabel.IsMetric Then
            volUOM = " MM sm³"
        Else
            volUOM = " MM stb"
        End If
        reservesWithUnits = reservesWithUnits & volUOM

        ReservesEtcRateLabel.Text = str & vbLf & reservesWithUnits

        ' Only the local reference is dropped. The model stays attached to the well segment.
        DeclineModel = Nothing

        CutOffOption_Rate.Text = "To abandonment oil rate (" & cutOffFigure & ")" 'give 3 significant figures

    End Sub

    Private Sub FillInDeclineURandD_GasRate()

        ' This follows the oil version but uses the gas model, shows volumes in billions (B sm³ or
        ' B scf) and gives the cut-off to four significant figures.
        Dim DeclineModel As DeclineModel_Gas = DataWellSegment.ProductionModel.GasDeclineModel

        Dim UR As Double
        If NoCutOffsOption_GasRate.Checked Then
            UR = DeclineModel.TechnicalUR
        Else
            UR = DeclineModel.URwithCutOff(DeclineModel.CutOff)
        End If

        Dim reserves As Double = UR - DeclineModel.CumHydrocarbonAtPredictionStart
        If reserves < 0 Then reserves = 0

        Dim nomDecline As Double

        Dim declineAtPlateauNotPredStart As Boolean
        If FUTURES.Core.FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart _
                Or DeclineModel.CumHydrocarbonAtPredictionStart < DeclineModel.CumHydrocarbonAtPlateauEnd Then
            declineAtPlateauNotPredStart = True
            'NB this next line of code is necessary because if the user changed UR or decline at the predictions start (which differs from start of first plateau) then it won't have been read back into the model
            DeclineModel.MoveToPointOnCurves_CumHC(DeclineModel.CumHydrocarbonAtPlateauEnd)
        Else
            declineAtPlateauNotPredStart = False
            DeclineModel.MoveToPointOnCurves_CumHC(DeclineModel.CumHydrocarbonAtPredictionStart)
        End If

        nomDecline = DeclineModel.d_Nominal_PerOperatingYear

        Dim cutOffFigure As String = (DataWellSegment.FactorToConvertFromPeakRatesToChartRates * ConvertFromFieldToGuiUnitsDbl(DeclineModel.CutOff, PhysicalQuantityList.ftGasRate, 0.001, 1)).ToString("G4")

        Dim str As String
        If ParentModel.UserInputsDeclineRateNotUR Then

            urOrDeclineGasRateTextBox.Text = ConvertFromFieldToGuiUnitsString(nomDecline, PhysicalQuantityList.ftOther, 1, 1)

            If declineAtPlateauNotPredStart Then
                gasUrOrDeclineLabel.Text = "Gas-rate nominal Decline Rate (d) at plateau end (fraction per year)"
            Else
                gasUrOrDeclineLabel.Text = "Gas-rate nominal Decline Rate (d) at prediction start (fraction per year)"
            End If


            ' The scale factors here must stay in step with the B suffix added below and with
            ' those used for reserves.
            str = "UR = " & ConvertFromFieldToGuiUnitsDbl(UR * 0.000001, PhysicalQuantityList.ftGasCumulative, 0.001, 1).ToString("G3")
            If UnitsLabel.IsMetric Then
                str += " B sm³"
            Else
                str += " B scf"
            End If
        Else

            urOrDeclineGasRateTextBox.Text = ConvertFromFieldToGuiUnitsString(UR, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001)
            If NoCutOffsOption_GasRate.Checked Then
                If DeclineModel.Equation <> Core.DeclineModel.DeclineEquation.ftHarmonic Then
                    gasUrOrDeclineLabel.Text = "Gas ultimate recovery (UR) to 0"
                Else
                    If UnitsLabel.IsMetric Then
                        ' 0.0283 sm³ is the metric equivalent of 1 scf, the rate to which a
                        ' harmonic gas UR is quoted.
                        gasUrOrDeclineLabel.Text = "Gas ultimate recovery (UR) to 0.0283"
                    Else
                        gasUrOrDeclineLabel.Text = "Gas ultimate recovery (UR) to 1"
                    End If
                End If
            Else
                gasUrOrDeclineLabel.Text = "Gas ultimate recovery (UR) to " & cutOffFigure
            End If
            gasUrOrDeclineLabel.Text += " " & UnitsLabel.GasRateInChart

            If UnitsLabel.IsMetric Then
                gasUrOrDeclineLabel.Text += " (B sm³)"
            Else
                gasUrOrDeclineLabel.Text += " (B scf)"
            End If

            str = "Nominal Decline, d = " & ConvertFromFieldToGuiUnitsDbl(nomDecline, PhysicalQuantityList.ftOther, 1, 1).ToString("G3") & " per year"
        End If

        'Now write the calculated values of others into the tables of values
        Dim reservesWithUnits As String = "", volUOM As String
        ' Reserves use the same scaling as UR above, so both lines of the label are in the same
        ' units.
        reservesWithUnits = "Reserves = " & ConvertFromFieldToGuiUnitsDbl(reserves / 1000000, PhysicalQuantityList.ftGasCumulative, 0.001, 1).ToString("G3")
        If UnitsLabel.IsMetric Then
            volUOM = " B sm³"
        Else
            volUOM = " B scf"
        End If
        reservesWithUnits = reservesWithUnits & volUOM

        GasReservesRateLabel.Text = str & vbLf & reservesWithUnits

        DeclineModel = Nothing

        CutOffOption_GasRate.Text = "To abandonment gas rate (" & cutOffFigure & ")"

    End Sub

    ''' <summary>Set once the user has been asked whether to switch this well to a decline model.</summary>
    Private needToSetDeclineModelWarningGiven As Boolean

    ''' <summary>Scenario whose properties WellPropertiesForOtherDeclines holds; Nothing makes it rebuild.</summary>
    Private m_ScenarioOfWellPropertiesForOtherDeclines As Scenario

    ''' <summary>
    ''' Fills every decline control from the well's production model: the oil-rate, oil-cut and
    ''' gas-rate curves, the liquid-rate, GOR and OGR/WGR trends and the FGLR parameters. The
    ''' cut-off options are the form's own: URs and the trends' end values are shown to the
    ''' cut-offs or to the technical URs as they choose, the way the boxes are read back.
    ''' </summary>
    Private Sub FillBoxesEtcFromFormDeclineModel()
        Dim chartFactor As Double = DataWellSegment.ProductionModel.FactorToConvertFromOperatingDayRateToChartRate
        Dim mm As String = If(UnitsLabel.IsMetric, " MM sm³", " MM stb")
        With DataWellSegment.ProductionModel.OilWaterDeclineModel
            CheckOption(.LiquidCalculationType, cutDeclineWithLiquidTrendRadioButton, rateDeclineWithLiquidTrendRadioButton, twoDeclineCurvesRadioButton)

            Dim startValue As Double = FillDeclineCurveControls(.RateModel, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001, a_rateTextBox, b_rateTextBox, cumOilAtRateStartTextBox, plateauEnd_RateTextBox,
                {optionCcurveRate, optionExponentialRate, optionHyperbolicRate, optionHarmonicRate}, {OilRateStartUserSpecified, OilRateStartHonorLastHistorical, OilRateStartHonorLastWellTest})
            OilRateAtDeclineStartTextBox.Text = ConvertFromFieldToGuiUnitsString(startValue * chartFactor, PhysicalQuantityList.ftLiquidRate)
            FillInDeclineURandD_Rate()

            ' The start box shows the water cut, one minus the curve's oil cut.
            startValue = FillDeclineCurveControls(.CutModel, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001, a_cutTextBox, b_cutTextBox, cumOilAtCutStartTextBox, plateauEnd_CutTextBox,
                {optionCcurveCut, optionExponentialCut, optionHyperbolicCut, optionHarmonicCut}, {WcStartUserSpecified, WcStartHonorLastHistorical, WcStartHonorLastWellTest})
            WcAtStartTextBox.Text = ConvertFromFieldToGuiUnitsString(1 - startValue, PhysicalQuantityList.ftOther)
            With .CutModel
                ' As for the oil rate, but the nominal decline is per million of cumulative oil.
                Dim UR As Double = If(NoCutOffsOption_Cut.Checked, .TechnicalUR, .URwithCutOff(.CutOff))
                Dim declineCum As Double = .CumHydrocarbonForInputOfDeclineRate
                .MoveToPointOnCurves_CumHC(declineCum)
                If ParentModel.UserInputsDeclineRateNotUR Then
                    urOrDeclineCutTextBox.Text = ConvertFromFieldToGuiUnitsString(.d_Nominal, PhysicalQuantityList.ftInverseLiquid, 1000000.0, 1000000.0)
                    OilUrOrDeclineCutLabel.Text = "Oil-cut nominal Decline Rate (d) at " & If(declineCum = .CumHydrocarbonAtPlateauEnd, "plateau end", "prediction start") & " (fraction per" & mm & ")"
                    reservesEtcCutLabel.Text = "UR = " & ConvertFromFieldToGuiUnitsDbl(UR, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001).ToString("G3") & mm
                Else
                    urOrDeclineCutTextBox.Text = ConvertFromFieldToGuiUnitsString(UR, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
                    OilUrOrDeclineCutLabel.Text = "Oil ultimate recovery (UR) to " & If(NoCutOffsOption_Cut.Checked, "100% WC", "water-cut cut-off") & " (" & mm.Trim & ")"
                    reservesEtcCutLabel.Text = "Nominal Decline, d = " & ConvertFromFieldToGuiUnitsDbl(.d_Nominal, PhysicalQuantityList.ftInverseLiquid, 1000000.0, 1000000.0).ToString("G3") & " per" & mm
                End If
                reservesEtcCutLabel.Text &= vbLf & "Reserves = " & ConvertFromFieldToGuiUnitsDbl(Math.Max(0, UR - .CumHydrocarbonAtPredictionStart), PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001).ToString("G3") & mm
            End With

            CheckOption(.LiquidRateStartOption(), LiquidRateAtStartUserSpecifiedRadioButton, LiquidRateAtStartLastHistoricalRadioButton, LiquidRateAtStartLastWelltestRadioButton)
            LiquidRateAtStartTextBox.Text = ConvertFromFieldToGuiUnitsString(.LiquidRate_AtChosenStart * chartFactor, PhysicalQuantityList.ftLiquidRate)
            CheckOption(.GorStartOption(Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR), gorAtStartUserSpecifiedOption, gorAtStartLastHistoricalOption, gorAtStartLastWellTestOption)
            gorAtStartTextBox.Text = ConvertFromFieldToGuiUnitsString(.Gor_AtChosenStart, PhysicalQuantityList.ftGOR)
            ' The end values are those at the UR that the trend boxes are read against.
            .MoveToPointOnCurves_CumHC(If(CutOffOption_RelevantForLiquidAndGorTrends.Checked, .PrimaryDeclineModel.URwithCutOff(.PrimaryDeclineModel.CutOff), .PrimaryDeclineModel.TechnicalUR))
            LiquidRateAtEndTextBox.Text = ConvertFromFieldToGuiUnitsString(.LiquidRate * chartFactor, PhysicalQuantityList.ftLiquidRate)
            gorAtEndTextBox.Text = ConvertFromFieldToGuiUnitsString(.Gor, PhysicalQuantityList.ftGOR)
        End With

        With DataWellSegment.ProductionModel.FGLRmodel
            wf1_freeglr.Text = ConvertFromFieldToGuiUnitsString(.InitialFGLR, PhysicalQuantityList.ftGOR)
            equilFGLRbox.Text = ConvertFromFieldToGuiUnitsString(.EquilibriumFGLR, PhysicalQuantityList.ftGOR)
            gasBreakStartTextBox.Text = ConvertFromFieldToGuiUnitsString(.GasBreakThroughStart, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
            wf1_gasbreakthrough.Text = ConvertFromFieldToGuiUnitsString(.GasBreakThroughHalfLife, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001)
        End With

        With DataWellSegment.ProductionModel.GasDeclineModel
            Dim gasRate As Double = FillDeclineCurveControls(DataWellSegment.ProductionModel.GasDeclineModel, PhysicalQuantityList.ftGasCumulative, 0.000000001, 0.000001, a_GasRateTextBox, b_GasRateTextBox, cumGasAtRateStartTextBox, plateauEnd_GasRateTextBox,
                {optionGasCcurveRate, optionGasExponentialRate, optionGasHyperbolicRate, optionGasHarmonicRate}, {GasRateStartUserSpecified, GasRateStartHonorLastHistorical, GasRateStartHonorLastWellTest})
            GasRateAtDeclineStartTextBox.Text = ConvertFromFieldToGuiUnitsString(gasRate * chartFactor, PhysicalQuantityList.ftGasRate, 0.001, 1)
            FillInDeclineURandD_GasRate()

            CheckOption(.CgrWgrStartOption(), CgrWgrStartUserSpecifiedRadioButton, CgrWgrStartOptionHistoricalsRadioButton, CgrWgrStartOptionWellTestRadioButton)
            CgrChangingInPlateauCheckBox.Checked = .IsCgrChangingInPlateau
            CgrAtStartTextBox.Text = ConvertFromFieldToGuiUnitsString(.Cgr_AtChosenStart, PhysicalQuantityList.ftCGR, 1000.0, 1000.0)
            WgrAtStartTextBox.Text = ConvertFromFieldToGuiUnitsString(.Wgr_AtChosenStart, PhysicalQuantityList.ftCGR, 1000.0, 1000.0)
            ' The end values are those at the UR that the OGR and WGR boxes are read against.
            .MoveToPointOnCurves_CumHC(If(NoCutOffsOption_GasRate.Checked, .TechnicalUR, .URwithCutOff(.CutOff)))
            CgrAtEndTextBox.Text = ConvertFromFieldToGuiUnitsString(.Cgr, PhysicalQuantityList.ftCGR, 1000.0, 1000.0)
            WgrAtEndTextBox.Text = ConvertFromFieldToGuiUnitsString(.Wgr, PhysicalQuantityList.ftCGR, 1000.0, 1000.0)
        End With
    End Sub

    ''' <summary>Checks the option button at Index, the value of the enumeration whose members the buttons follow.</summary>
    Private Shared Sub CheckOption(Index As Integer, ParamArray Options As RadioButton())
        Options(Index).Checked = True
    End Sub

    ''' <summary>
    ''' Fills one curve's equation and start options, a, b (bc for a C-curve, else bh) and its
    ''' plateau cumulatives (the start blank when it has no plateau), and returns its rate or cut
    ''' where start values are entered.
    ''' </summary>
    Private Function FillDeclineCurveControls(Curve As DeclineModel, CumQuantity As PhysicalQuantityList, CumMetricMultiplier As Double, CumFieldMultiplier As Double,
            aBox As TextBox, bBox As TextBox, PlateauStartBox As TextBox, PlateauEndBox As TextBox, EquationOptions As RadioButton(), StartOptions As RadioButton()) As Double
        With Curve
            EquationOptions(.Equation).Checked = True
            StartOptions(.PredictionStartOption).Checked = True
            aBox.Text = ConvertFromFieldToGuiUnitsString(.ac, PhysicalQuantityList.ftOther)
            bBox.Text = ConvertFromFieldToGuiUnitsString(If(.Equation = Core.DeclineModel.DeclineEquation.ftCcurve, .bc, .bh), PhysicalQuantityList.ftOther)
            PlateauStartBox.Text = If(.UsePlateau, ConvertFromFieldToGuiUnitsString(.CumHydrocarbonAtPlateauStart, CumQuantity, CumMetricMultiplier, CumFieldMultiplier), "")
            PlateauEndBox.Text = ConvertFromFieldToGuiUnitsString(.CumHydrocarbonAtPlateauEnd, CumQuantity, CumMetricMultiplier, CumFieldMultiplier)
            .MoveToPointOnCurves_CumHC(.CumHydrocarbonForInputOfRate)
            Return .dQ_dX
        End With
    End Function

    Private Sub WriteOilRateURandPredictionStartToDeclineModel()
        WriteURandPredictionStartToDeclineModel(DataWellSegment.ProductionModel.OilWaterDeclineModel.RateModel, urOrDeclineRateTextBox.Text, PhysicalQuantityList.ftLiquidCumulative, 1000000.0, 1000000.0,
            ConvertFromGuiStringToFieldUnits(OilRateAtDeclineStartTextBox.Text, PhysicalQuantityList.ftLiquidRate) / DataWellSegment.ProductionModel.FactorToConvertFromOperatingDayRateToChartRate, NoCutOffsOption_Rate)
    End Sub

    Private Sub WriteCutURandPredictionStartToDeclineModel()
        WriteURandPredictionStartToDeclineModel(DataWellSegment.ProductionModel.OilWaterDeclineModel.CutModel, urOrDeclineCutTextBox.Text, PhysicalQuantityList.ftLiquidCumulative, 1000000.0, 1000000.0,
            1 - ConvertFromGuiStringToFieldUnits(WcAtStartTextBox.Text, PhysicalQuantityList.ftOther), NoCutOffsOption_Cut)
    End Sub

    Private Sub WriteGasRateURandPredictionStartToDeclineModel()
        WriteURandPredictionStartToDeclineModel(DataWellSegment.ProductionModel.GasDeclineModel, urOrDeclineGasRateTextBox.Text, PhysicalQuantityList.ftGasCumulative, 1000000000.0, 1000000.0,
            ConvertFromGuiStringToFieldUnits(GasRateAtDeclineStartTextBox.Text, PhysicalQuantityList.ftGasRate, 1000.0, 1.0) / DataWellSegment.ProductionModel.FactorToConvertFromOperatingDayRateToChartRate, NoCutOffsOption_GasRate)
    End Sub

    ''' <summary>
    ''' Writes a curve's UR-or-decline box and its start value, both in the units shown. The box
    ''' holds the nominal decline when the model says the user enters decline rates (per year for
    ''' rates, per million of cumulative oil for the cut), else the UR, to the cut-off unless
    ''' "without cut-offs" is chosen. The start value, on plateau or at prediction start as the
    ''' user setting says, is used only while the start option is user specified. The UR goes in
    ''' before the start value and the decline after it, so each stays as entered. Text that is not
    ''' a number is refused.
    ''' </summary>
    Private Sub WriteURandPredictionStartToDeclineModel(Curve As DeclineModel, URorDeclineText As String, URquantity As PhysicalQuantityList, URmetricMultiplier As Double, URfieldMultiplier As Double,
            StartValue As Double, NoCutOffsOption As RadioButton)
        With Curve
            If Not ParentModel.UserInputsDeclineRateNotUR Then
                Dim UR As Double = NumberEntered(ConvertFromGuiStringToFieldUnits(URorDeclineText, URquantity, URmetricMultiplier, URfieldMultiplier))
                If NoCutOffsOption.Checked Then .TechnicalUR = UR Else .SetURwithCutOff(UR, .CutOff)
            End If
            If .PredictionStartOption = ParameterSpecification.UserSpecified Then
                If FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                    .dQ_dX_OnPlateau = NumberEntered(StartValue)
                Else
                    .SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(NumberEntered(StartValue), .CumHydrocarbonAtPredictionStart)
                End If
            End If
            If ParentModel.UserInputsDeclineRateNotUR Then
                Dim decline As Double = NumberEntered(If(TypeOf Curve Is DeclineModel_Cut,
                    ConvertFromGuiStringToFieldUnits(URorDeclineText, PhysicalQuantityList.ftInverseLiquid, 0.000001, 0.000001),
                    ConvertFromGuiStringToFieldUnits(URorDeclineText, PhysicalQuantityList.ftOther) / 365.25))
                ' The decline is set where it is shown, keeping the rate there, or else the rate honoured.
                Dim declineCum As Double = .CumHydrocarbonForInputOfDeclineRate
                .MoveToPointOnCurves_CumHC(declineCum)
                If .PredictionStartOption = ParameterSpecification.UserSpecified Then
                    .SetParametersFrom_D_and_dQ_dX(decline, declineCum, .dQ_dX, declineCum)
                Else
                    .SetParametersFrom_D_and_dQ_dX(decline, declineCum, .dQ_dXatPointThatPredictionStartHonours, .CumHydrocarbonAtPointThatPredictionStartHonours)
                End If
            End If
        End With
    End Sub

    Private Shared Function NumberEntered(Value As Double) As Double
        If Double.IsNaN(Value) Then Throw New ApplicationException("Please enter a number.")
        Return Value
    End Function

    Friend ReadOnly Property WellPropertiesForOtherDeclines As List(Of WellProperties)
        Get
            ' The cache is keyed on the scenario object by reference, so a different active
            ' scenario rebuilds the list.
            If m_ScenarioOfWellPropertiesForOtherDeclines IsNot ActiveScenario Then UpdateWellPropertiesForOtherDeclines()
            Return m_WellPropertiesForOtherDeclines
        End Get
    End Property
    Private Sub UpdateWellPropertiesForOtherDeclines()
        ' The same list instance is cleared and refilled, so a list a caller already holds changes
        ' its contents here.
        m_WellPropertiesForOtherDeclines.Clear()
        m_ScenarioOfWellPropertiesForOtherDeclines = ActiveScenario
        For Each otherWell In WellsForOtherDeclines
            ' Properties are taken for the scenario recorded above, one per entry in
            ' WellsForOtherDeclines and in the same order.
            Dim wellProperty As WellProperties = otherWell.ScenarioEntity(m_ScenarioOfWellPropertiesForOtherDeclines)
            m_WellPropertiesForOtherDeclines.Add(wellProperty)
        Next
    End Sub
    Private Sub UpdateWellsForOtherDeclines()
        WellsForOtherDeclines.Clear()
        ' Clearing the cached scenario forces WellPropertiesForOtherDeclines to rebuild from the
        ' new neighbour list on next access, even when the scenario has not changed.
        m_ScenarioOfWellPropertiesForOtherDeclines = Nothing
        Dim NumberOfOtherDeclinesToPlot As Integer = frmMainV2.Instance.MyFutureUserSettings.NumberOfOtherDeclinesInChart    'Nov 2022
        Dim indexOfCurrentWell As Integer = GUIEntities.IndexOf(GUIWellSegment)

        Dim IndexForFirstToBePlotted, IndexForLastToBePlotted As Integer

        ' When there are no more other wells than requested, every other well is charted.
        ' Otherwise Count - 1 exceeds the number requested, so the window always fits after one
        ' shift and only one end needs correcting.
        If GUIEntities.Count - 1 <= NumberOfOtherDeclinesToPlot Then
            IndexForFirstToBePlotted = 0   'so plot all wells
            IndexForLastToBePlotted = GUIEntities.Count - 1
        Else
            Dim LastPostIndexForLastWell = GUIEntities.Count - 1
            ' The neighbours are split around the current well, with any odd one going before it.
            ' E.g. 3 other declines gives 2 before and 1 after, and 4 gives 2 and 2.
            Dim WellsToPlotBefore As Integer = NumberOfOtherDeclinesToPlot \ 2
            If WellsToPlotBefore * 2 < NumberOfOtherDeclinesToPlot Then WellsToPlotBefore = WellsToPlotBefore + 1
            Dim WellsToPlotAfter As Integer = NumberOfOtherDeclinesToPlot - WellsToPlotBefore

            IndexForFirstToBePlotted = indexOfCurrentWell - WellsToPlotBefore
            IndexForLastToBePlotted = indexOfCurrentWell + WellsToPlotAfter

            ' Near either end the window slides inward rather than shrinking, so the same number
            ' of neighbours is still charted. E.g. 10 wells, 3 other declines, current index 1:
            ' first = -1, last = 2, shifted to 0..3, giving wells 0, 2 and 3. At index 9: 7..10
            ' shifts to 6..9, giving 6, 7 and 8.
            If IndexForFirstToBePlotted < 0 Then
                IndexForLastToBePlotted = IndexForLastToBePlotted + (-IndexForFirstToBePlotted)
                IndexForFirstToBePlotted = 0
            ElseIf IndexForLastToBePlotted > LastPostIndexForLastWell Then
                IndexForFirstToBePlotted = IndexForFirstToBePlotted + (LastPostIndexForLastWell - IndexForLastToBePlotted)
                IndexForLastToBePlotted = LastPostIndexForLastWell
            End If

        End If

        ' The current well is left out by splitting the range into the part before it and the part
        ' after it.
        For index = IndexForFirstToBePlotted To indexOfCurrentWell - 1
            WellsForOtherDeclines.Add(GUIEntities(index))
        Next

        For index = indexOfCurrentWell + 1 To IndexForLastToBePlotted
            WellsForOtherDeclines.Add(GUIEntities(index))
        Next

    End Sub
    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()

        ' With no well segment there is nothing to show, and the form is left as it was.
        If GUIWellSegment Is Nothing Then Exit Sub

        AutoScaleOnWellChangeCheckBox.Checked = FUTURES.Core.FUTUREApplication.Instance.AutoScaleDeclineChartsOnChangeOfWell
        SwapCurvesWithScenarioCheckBox.Checked = FUTURES.Core.FUTUREApplication.Instance.SwapDeclineCurvesWithScenarioChange

        ' The material balance of every scenario of the parent reservoir is reinitialised, not
        ' just the active one. DirectCast throws if a scenario entity is not ReservoirProperties.
        For Each materialBalance As MatBal In GUIWellSegment.ParentReservoir.ScenarioEntities.
                Select(Function(item) DirectCast(item, ReservoirProperties).MaterialBalance)

            'This has the effect of invalidating the most recent calc output (since in construction _neverbeenevaluated is set to true)
            materialBalance.Initialise_IgnoringInterTankFlows()
            materialBalance.Update()
        Next


        UpdateFormLabels()

        SetUpComboBoxes()
        ' Rebuilt on each entity change because the neighbour window depends on the current well's
        ' position in GUIEntities.
        UpdateWellsForOtherDeclines()
        SetUpReservoirComboBox()
        SetUpParentNodeComboBox()

        'stop LiquidRateAtStartGroupBox from being too far to the right for the work prog
        LiquidRateAtStartGroupBox.Left = cutDeclineFrame.Left + WcStartOptionBox.Left
        ' The end group box is kept aligned with the start one.
        LiquidRateAtEndGroupBox.Left = LiquidRateAtStartGroupBox.Left

        ' Each chart form is pointed at the same well segment.
        m_RateChartForm.SetModelEntity(GUIWellSegment)
        m_PZChartForm.SetModelEntity(GUIWellSegment)
        m_OilRateCumChartForm.SetModelEntity(GUIWellSegment)
        m_WcCumChartForm.SetModelEntity(GUIWellSegment)
        m_FGLRChartForm.SetModelEntity(GUIWellSegment)

    End Sub


    Private Sub SetUpComboBoxes()
        Dim entityModel As Model = MyModelEntity.ParentModel
        FillProjectComboBox(ProjectsComboBox, ProjectLabel, entityModel)

        FillProjectGroupComboBox(ProjectGroupOverridingComboBox, ProjectGroupLabel, entityModel)
        ProjectGroupInfoLabel.Visible = entityModel.ShowProjectGroupOverridingControlsToUser

        'When called at start up need to fill the entries of the Currency combo box but when later called need to clear list first

        currencyComboBox.Items.Clear()
        For Each currencyString In MyModelEntity.ParentModel.Currencies
            currencyComboBox.Items.Add(currencyString)
        Next

        CashFlowComboBox.Items.Clear()
        For Each cashFlowString In MyModelEntity.ParentModel.CashFlows
            CashFlowComboBox.Items.Add(cashFlowString)
        Next


        ActivityGroupComboBox.Items.Clear()
        ActivityGroupComboBox.Items.Add("")
        ' The blank first entry allows no activity group to be chosen.
        For Each activityGroupItem In MyModelEntity.ParentModel.ActivityGroups
            ActivityGroupComboBox.Items.Add(activityGroupItem.Name)
        Next

        ActivityGroupLinkComboBox.Items.Clear()
        ActivityGroupLinkComboBox.Items.Add("Link to Group Start")
        ActivityGroupLinkComboBox.Items.Add("Link to Group End")


        With IncrementToSingleWellComboBox.Items
            .Clear()
            .Add("")
            For Each reservoirItem In MyModelEntity.ParentModel.Reservoirs
                For Each otherWell In reservoirItem.WellSegments
                    ' The well itself and wells with a Fixed profile type are left out of the
                    ' increment list.
                    If Not otherWell Is MyModelEntity And otherWell.ProfileType <> Core.Well.ProfileTypes.Simple Then
                        .Add(otherWell.Name)   'only add wells, not grouped etc
                    End If
                Next
            Next
        End With


    End Sub

    Private Sub optionCurveTypeRate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optionHyperbolicRate.CheckedChanged, optionExponentialRate.CheckedChanged, optionHarmonicRate.CheckedChanged, optionCcurveRate.CheckedChanged
        Try
            ' These guards stop the model being written to while the form is being filled from the
            ' entity.
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' CheckedChanged also fires for the button being unchecked. Only the newly checked one
            ' writes, so the model is updated once per change.
            If Not CType(eventSender, RadioButton).Checked Then Exit Sub

            If m_ReadingFormDataFromEntity Then Exit Sub

            Dim DeclineModel As DeclineModel_OilWater = DataWellSegment.ProductionModel.OilWaterDeclineModel
            If eventSender Is optionHyperbolicRate Then DeclineModel.RateModel.Equation = Core.DeclineModel.DeclineEquation.ftHyperbolic
            If eventSender Is optionCcurveRate Then DeclineModel.RateModel.Equation = Core.DeclineModel.DeclineEquation.ftCcurve
            If eventSender Is optionExponentialRate Then DeclineModel.RateModel.Equation = Core.DeclineModel.DeclineEquation.ftExponential
            If eventSender Is optionHarmonicRate Then DeclineModel.RateModel.Equation = Core.DeclineModel.DeclineEquation.ftHarmonic
            ' This is called after the equation is set, so it sees the newly chosen curve type.
            WriteOilRateURandPredictionStartToDeclineModel()
            DeclineModel = Nothing

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me) 'Good practice to put this line at the end of EVERY control changed event, and at the end of EVERY button click, then you can always be sure that the execution of alternative commands which don't handle exceptions, caused by  a user change/button click, are carried out
        End Try
    End Sub

    Private Sub optionCurveTypeCut_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optionHyperbolicCut.CheckedChanged, optionExponentialCut.CheckedChanged, optionHarmonicCut.CheckedChanged, optionCcurveCut.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            If Not CType(eventSender, RadioButton).Checked Then Exit Sub

            If m_ReadingFormDataFromEntity Then Exit Sub

            Dim DeclineModel As DeclineModel_Cut = DataWellSegment.ProductionModel.OilWaterDeclineModel.CutModel
            If eventSender Is optionHyperbolicCut Then DeclineModel.Equation = Core.DeclineModel.DeclineEquation.ftHyperbolic
            If eventSender Is optionCcurveCut Then DeclineModel.Equation = Core.DeclineModel.DeclineEquation.ftCcurve
            If eventSender Is optionExponentialCut Then DeclineModel.Equation = Core.DeclineModel.DeclineEquation.ftExponential
            If eventSender Is optionHarmonicCut Then DeclineModel.Equation = Core.DeclineModel.DeclineEquation.ftHarmonic
            DeclineModel = Nothing

            ' The write comes after the equation change here too.
            WriteCutURandPredictionStartToDeclineModel()
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me) 'Good practice to put this line at the end of EVERY control changed event, and at the end of EVERY button click, then you can always be sure that the execution of alternative commands which don't handle exceptions, caused by  a user change/button click, are carried out
        End Try
    End Sub

    Private Sub optionFGLR_CheckedChanged(sender As Object, e As EventArgs) Handles optionFGLR.CheckedChanged, optionGasDecline.CheckedChanged, optionGorTrend.CheckedChanged

        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            If m_ReadingFormDataFromEntity Then Exit Sub
            If Not CType(sender, RadioButton).Checked Then Exit Sub

            Dim WellProperties As WellProperties = DataWellSegment

            ' The option is taken from whichever of the three buttons is checked, not from the
            ' sender.
            If optionFGLR.Checked Then
                WellProperties.ProductionModel.GasOptionWithDecline = Core.ProductionModel.GasOptionsWithDecline.FglrTrend
            End If
            If optionGasDecline.Checked Then
                WellProperties.ProductionModel.GasOptionWithDecline = Core.ProductionModel.GasOptionsWithDecline.DeclineModel
            End If
            If optionGorTrend.Checked Then
                WellProperties.ProductionModel.GasOptionWithDecline = Core.ProductionModel.GasOptionsWithDecline.GorTrend
            End If

            WellProperties = Nothing
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me) 'Good practice to put this line at the end of EVERY control changed event, and at the end of EVERY button click, then you can always be sure that the execution of alternative commands which don't handle exceptions, caused by  a user change/button click, are carried out
        End Try

    End Sub

    Private Sub otherNetworkCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles otherNetworkCheck.CheckStateChanged
        On Error Resume Next

        If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

        'Use this to avoid auto-writing the combo-box with wf1_par the first time it is set up - otherwise it upsets the form's contents which are position dependent
        Dim node As String = wf1_par.Text
        SetUpParentNodeComboBox()
        ' The saved text is put back after the list is refilled, so the node the user had chosen
        ' survives.
        wf1_par.Text = node

    End Sub
    Private Sub optionGasHyperbolicRate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optionGasHyperbolicRate.CheckedChanged
        If Not CType(eventSender, RadioButton).Checked Then Exit Sub
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            If m_ReadingFormDataFromEntity Then Exit Sub
            DataWellSegment.ProductionModel.GasDeclineModel.Equation = DeclineModel.DeclineEquation.ftHyperbolic

            WriteGasRateURandPredictionStartToDeclineModel()
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me) 'Good practice to put this line at the end of EVERY control changed event, and at the end of EVERY button click, then you can always be sure that the execution of alternative commands which don't handle exceptions, caused by  a user change/button click, are carried out
        End Try
    End Sub

    Private Sub optionGasHarmonicRate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optionGasHarmonicRate.CheckedChanged
        If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
        If Not CType(eventSender, RadioButton).Checked Then Exit Sub
        Try
            If m_ReadingFormDataFromEntity Then Exit Sub
            DataWellSegment.ProductionModel.GasDeclineModel.Equation = DeclineModel.DeclineEquation.ftHarmonic

            WriteGasRateURandPredictionStartToDeclineModel()
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me) 'Good practice to put this line at the end of EVERY control changed event, and at the end of EVERY button click, then you can always be sure that the execution of alternative commands which don't handle exceptions, caused by  a user change/button click, are carried out
        End Try
    End Sub
    Private Sub optionGasExponentialRate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optionGasExponentialRate.CheckedChanged
        If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
        If Not CType(eventSender, RadioButton).Checked Then Exit Sub
        Try
            If m_ReadingFormDataFromEntity Then Exit Sub
            DataWellSegment.ProductionModel.GasDeclineModel.Equation = DeclineModel.DeclineEquation.ftExponential

            WriteGasRateURandPredictionStartToDeclineModel()

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me) 'Good practice to put this line at the end of EVERY control changed event, and at the end of EVERY button click, then you can always be sure that the execution of alternative commands which don't handle exceptions, caused by  a user change/button click, are carried out
        End Try
    End Sub

    Private Sub optionGasCcurveRate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optionGasCcurveRate.CheckedChanged
        If Not CType(eventSender, RadioButton).Checked Then Exit Sub
        Try
            If m_ReadingFormDataFromEntity Then Exit Sub
            DataWellSegment.ProductionModel.GasDeclineModel.Equation = DeclineModel.DeclineEquation.ftCcurve

            WriteGasRateURandPredictionStartToDeclineModel()
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me) 'Good practice to put this line at the end of EVERY control changed event, and at the end of EVERY button click, then you can always be sure that the execution of alternative commands which don't handle exceptions, caused by  a user change/button click, are carried out
        End Try

    End Sub
    Private Sub GorStartOptions_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gorAtStartUserSpecifiedOption.CheckedChanged, gorAtStartLastWellTestOption.CheckedChanged, gorAtStartLastHistoricalOption.CheckedChanged
        Try

            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            If Not CType(sender, RadioButton).Checked Then Exit Sub

            Dim DeclineModel As DeclineModel_OilWater = DataWellSegment.ProductionModel.OilWaterDeclineModel
            ' All three options are stored under the MatchGor entry of GorStartOption.
            If gorAtStartUserSpecifiedOption.Checked Then DeclineModel.GorStartOption(Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified

            If gorAtStartLastHistoricalOption.Checked Then DeclineModel.GorStartOption(Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorHistorical
            If gorAtStartLastWellTestOption.Checked Then DeclineModel.GorStartOption(Core.DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorWellTest

            DeclineModel = Nothing

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me) 'Good practice to put this line at the end of EVERY control changed event, and at the end of EVERY button click, then you can always be sure that the execution of alternative commands which don't handle exceptions, caused by  a user change/button click, are carried out
        End Try
    End Sub


    'This component does propagate
    Private Sub readCumsFromHistCheck_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles readCumsFromHistCheck.CheckStateChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            If m_ReadingFormDataFromEntity Then Exit Sub

            'for some reason, this causes CumRead etc to be recalced, when all that this really means is that cum is recalced, and GOR is put on the clipboard
            'can probably just recalc cums but more conveniently for us its done by DeclineModel.OnDataChanged()
            If readCumsFromHistCheck.CheckState = CheckState.Unchecked Then
                ' An Indeterminate state leaves the flag unchanged.
                GUIWellSegment.ReadCumsAtPredStartFromHistFlag = False
            ElseIf readCumsFromHistCheck.CheckState = CheckState.Checked Then
                GUIWellSegment.ReadCumsAtPredStartFromHistFlag = True
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me) 'Good practice to put this line at the end of EVERY control changed event, and at the end of EVERY button click, then you can always be sure that the execution of alternative commands which don't handle exceptions, caused by  a user change/button click, are carried out
        End Try
    End Sub
    Private Sub PromptIfNecessaryForSwitchToDeclineModel()
        Dim result As MsgBoxResult
        ' Wells already on either decline type are never prompted.
        If Not (DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.Decline Or
                DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.GasOnly) Then
            ' The user is asked at most once per form. The flag is set before the dialog, so
            ' answering No also stops further prompts.
            If Not needToSetDeclineModelWarningGiven Then
                needToSetDeclineModelWarningGiven = True
                result = EvvezoTaskDialog.EvvezoMsgBox("Do you want to set this well to use a decline production model?" _
                        & vbCr & "(Note - the setting can be changed back in 'Type of production model', under the tab 'Basic Well Data' in this dialog box.)",
                        vbYesNo Or vbCritical Or vbQuestion, "Evvezo FUTURES")
                If result = MsgBoxResult.Yes Then
                    ' Yes always sets black-oil decline, never wet-gas decline. The type can be
                    ' changed back under Basic Well Data.
                    DataWellSegment.ProductionModel.ProductionModelType = Core.ProductionModel.ProductionModelTypes.Decline
                    ' Completion events are raised only when the type was actually changed.
                    MyModelEntity.RaiseUserActionCompletionEvents(Me)
                End If
            End If
        End If

    End Sub
#End Region


End Class
