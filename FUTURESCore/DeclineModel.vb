Imports FUTURES.Core.Utilities

Public MustInherit Class DeclineModel : Implements IDisposable



#Region " Subs and functions"

  Public Event ParametersChanged As System.EventHandler

  Public Enum DeclineEquation
    <System.ComponentModel.Description("C-curve")> ftCcurve
    <System.ComponentModel.Description("Exponential")> ftExponential
    <System.ComponentModel.Description("Hyperbolic")> ftHyperbolic
    <System.ComponentModel.Description("Harmonic")> ftHarmonic
  End Enum

  Public Enum HydrocarbonFluids
    Oil
    Gas
  End Enum

  ''' <summary>Used when setting decline parameters to honour the prediction start option (eg Last Prior Historical or Last Prior Well Test) while keeping unchanged the technical UR, the UR with cut-off or the plateau rate. Input to function Set_dQ_dX_ToHonorPredictionStartOption</summary>
  Public Enum OptionsWhenSettingRatesToHonourPredStartOption
    MaintainTechUR
    MaintainURwithCutOff
    MaintainPlateauRate
  End Enum

  Public Enum SubsidiaryTrendActionOnNegativeValues
    HonourFirstPoint
    HonourSecondPoint
    MakeNoChange
  End Enum

  ''' <summary>
  ''' Refits so the curve passes through the cumulative and rate of the honoured prior point,
  ''' holding the chosen quantity fixed. It returns False, with parameters unchanged, when the
  ''' point is missing or lies at or past the technical UR. Errors are reported and give False.
  ''' </summary>
  Public Function Set_dQ_dX_ToHonorPredictionStartOption(Optional MaintainOption As OptionsWhenSettingRatesToHonourPredStartOption = OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) As Boolean

    Try
      ' No refit when checks are omitted outside a forecast run, or when the start is
      ' user-specified.
      If ParentModel.ParentMsEntity.ParentModel.OmitChecks And ParentModel.ParentMsEntity.ParentModel.MeAsForecastRun Is Nothing Then Return True
      If PredictionStartOption = ParameterSpecification.UserSpecified Then Return True

      Dim CumModelAtPredStart As Double = CumHydrocarbonAtPointThatPredictionStartHonours()
      If Double.IsNaN(CumModelAtPredStart) Then Return False

      If CumModelAtPredStart >= TechnicalUR Then Return False

      Dim Rate_AtPredictionStart As Double = dQ_dXatPointThatPredictionStartHonours()
      If Double.IsNaN(Rate_AtPredictionStart) Then Return False


      Select Case MaintainOption
        Case OptionsWhenSettingRatesToHonourPredStartOption.MaintainURwithCutOff

          Dim URwithCutOffValue As Double = URwithCutOff(Me.CutOff)
          Set_Plateau_dQ_dXandTechURFromTwoPointsIn_Q_and_dQ_dX(CumModelAtPredStart, Rate_AtPredictionStart, URwithCutOffValue, CutOff)

        Case OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR
          SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(Rate_AtPredictionStart, CumModelAtPredStart)

        Case OptionsWhenSettingRatesToHonourPredStartOption.MaintainPlateauRate
          Set_Plateau_dQ_dXandTechURFromTwoPointsIn_Q_and_dQ_dX(CumHydrocarbonAtPlateauEnd, dQ_dX_OnPlateau, CumModelAtPredStart, Rate_AtPredictionStart)

      End Select

      Return True

    Catch ex As Exception
      Utilities.ErrorsFromCoreApp(False, ex, "Problem with honoring prediction start option. Please contact support - tel +44 20 0000 0000 or email support@vendor.example. ", ParentModel.ParentMsEntity)
      Return False
    End Try

  End Function

#End Region

#Region " Internal functions "

  ''' <summary>
  ''' Start and end are read first because setting the UR and the end moves them. Without a
  ''' plateau, the end setter already places the start.
  ''' </summary>
  Friend Overridable Sub Annonymize(ByVal Multiplier As Double)

    Dim CumHydAtPlatStart As Double = CumHydrocarbonAtPlateauStart 'As this type of property will change depending on whether the decline is on the curve
    Dim CumHydAtPlatEnd As Double = CumHydrocarbonAtPlateauEnd

    'Set technical UR
    TechnicalUR = TechnicalUR * Multiplier
    'Set end of plateau
    CumHydrocarbonAtPlateauEnd = Multiplier * CumHydAtPlatEnd

    If UsePlateau Then CumHydrocarbonAtPlateauStart = Multiplier * CumHydAtPlatStart

  End Sub
  Protected Sub OnParametersChanged()
    RaiseEvent ParametersChanged(Me, New EventArgs())
  End Sub

  ''' <summary>
  ''' The fitted line y = m*x + c reaches zero at UR = -c/m. For example, m=-0.001 and c=500 give
  ''' 500000. It is rejected unless the gradient is below the allowed maximum and c is positive,
  ''' the UR lies between the prediction start cumulative and the upper bound, and the value at
  ''' the fit start is within m_Max_yVal_InAutofit.
  ''' </summary>
  Private Function IsValidLinearFitForDecline(mVal As Double, cVal As Double, XiLowerBoundForThisFit As Double) As Boolean

    Dim Validfit As Boolean = False

    If mVal < m_MaxGradientInAutofit And cVal > 0.0 And Not Double.IsInfinity(mVal) And Not Double.IsInfinity(cVal) Then
      Validfit = True

      Dim LinearURAtThisFit As Double = cVal / -mVal
      If LinearURAtThisFit < CumHydrocarbonAtPredictionStart Or LinearURAtThisFit > m_UpperBoundOnUrForAutofit Then
        Validfit = False
      End If
      'Protect against too high initial rate constrained by upper bound on initial y values
      If m_Max_yVal_InAutofit < Double.MaxValue Then
        If mVal * XiLowerBoundForThisFit + cVal > m_Max_yVal_InAutofit Then Validfit = False
      End If
    End If
    Return Validfit
  End Function


  ''' <summary>
  ''' Coefficient of determination of the model against measured points from the plateau end to
  ''' the prediction start. It is NaN unless at least two points fall in that range.
  ''' </summary>
  Friend Function GetCoefficientOfDetermination() As Double


    Dim xArray_Cum As Double() = Me.GetArray_MeasuredCumulative
    Dim yArray_dQ_dX As Double() = Me.GetArray_Measured_dQ_dX

    If xArray_Cum Is Nothing Or yArray_dQ_dX Is Nothing Then Return Double.NaN
    Dim StartIndex As Integer = FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(xArray_Cum, CumHydrocarbonAtPlateauEnd, False)
    If StartIndex < 0 Then StartIndex = 0
    Dim EndIndex As Integer = FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(xArray_Cum, CumHydrocarbonAtPredictionStart, True)
    If EndIndex <= StartIndex Then Return Double.NaN

    Return LinearRegressionFunctions.CoefficientOfDetermination(AddressOf dQ_dX_FnOfCum, xArray_Cum, yArray_dQ_dX, StartIndex, EndIndex)

  End Function

  ''' <summary>
  ''' Transforms the measured rates so each equation becomes a straight line in cumulative, fits
  ''' that line, and maps it back to UR and plateau rate. It returns True only when the fit also
  ''' supplied a plateau end.
  ''' </summary>
  Friend Function AutoFit() As Boolean

    Dim quc_minus_qtilde As Double
    Dim Power As Double
    Dim HasSetAutofitUB As Boolean

    Dim xArray_Cum As Double() = Me.GetArray_MeasuredCumulative
    Dim yArray_dQ_dX As Double() = Me.GetArray_Measured_dQ_dX

    If xArray_Cum Is Nothing Or yArray_dQ_dX Is Nothing Then Return False
    Dim EndIndex As Integer = FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(xArray_Cum, CumHydrocarbonAtPredictionStart, True)
    If EndIndex < 0 Then Return False

    Dim TestOnLinearFitValid As New LinearRegressionFunctions.TestOnLinearFitValidity(AddressOf IsValidLinearFitForDecline)
    Dim PriorValueX As Double = Double.NaN
    Dim PriorValueY As Double = Double.NaN
    'convert measured parameter values to decline model equivalents
    Select Case Me.Equation
      Case DeclineEquation.ftCcurve
        ' Quc_p shifted by an unknown constant so this stage can't be performed
        Return False
      Case DeclineEquation.ftExponential
        'No adjustment required - this is the decline model parameterisation

      Case DeclineEquation.ftHarmonic
        ' Harmonic: ln(y/cut-off) is linear in cumulative and reaches zero at the technical UR.
        quc_minus_qtilde = -Math.Log(Me.CutOffForTechnicalUR)
        For XvalueIndex As Integer = 0 To EndIndex
          yArray_dQ_dX(XvalueIndex) = Math.Log(yArray_dQ_dX(XvalueIndex)) + quc_minus_qtilde
        Next XvalueIndex

      Case DeclineEquation.ftHyperbolic
        ' Hyperbolic with ac=0: y^(1/(bc+1)) is proportional to the remaining fraction, which is
        ' linear in cumulative.
        Power = 1.0 / (Me.bc + 1.0)

        For XvalueIndex As Integer = 0 To EndIndex
          yArray_dQ_dX(XvalueIndex) = yArray_dQ_dX(XvalueIndex) ^ Power
        Next XvalueIndex

    End Select
    m_Max_yVal_InAutofit = Double.MaxValue
    m_MaxGradientInAutofit = 0.0
    If TypeOf Me Is DeclineModel_OilRate Then
      'Oil (or gas) rate must decline steeper than water decline (if any, using the decline rate constraint option). If correlated option then there is no water decline
      Dim owmodel As DeclineModel_OilWater = DirectCast(Me, DeclineModel_OilRate).ParentOilWaterDeclineModel
      If owmodel.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines Then
        m_UpperBoundOnUrForAutofit = owmodel.CutModel.TechnicalUR
        HasSetAutofitUB = True
      End If
      If Me.Equation = DeclineEquation.ftExponential Then m_MaxGradientInAutofit = -0.0000548
    ElseIf TypeOf Me Is DeclineModel_Cut Then
      ' For a cut model the fitted start value is capped at a cut of 1, expressed in the
      ' transformed space of the equation.
      If Me.Equation = DeclineEquation.ftHarmonic Then
        m_Max_yVal_InAutofit = quc_minus_qtilde
      Else
        m_Max_yVal_InAutofit = 1.0
      End If

    End If

    If Not HasSetAutofitUB Then
      'Calculate an upper bound on possible UR. Set this just outside a rate minimum within range of data
      Dim xval1 As Double = xArray_Cum(EndIndex)
      ' Chord through the first and last measured points. If it crosses zero, the UR bound is
      ' three times that distance beyond the last point. Otherwise it is 20 times the last
      ' cumulative, so a last cumulative of 50000 gives 1e6.
      Dim Slope1 As Double = (yArray_dQ_dX(EndIndex) - yArray_dQ_dX(0)) / (xval1 - xArray_Cum(0))
      Dim Intercept1 As Double = yArray_dQ_dX(0) - Slope1 * xArray_Cum(0)
      If Slope1 < 0.0 And Intercept1 > 0.0 Then
        Dim LikelyMinimumPoint As Double = -Intercept1 / Slope1
        m_UpperBoundOnUrForAutofit = xval1 + 3.0 * (LikelyMinimumPoint - xval1)
      Else
        m_UpperBoundOnUrForAutofit = 20.0 * xval1
      End If
      If m_UpperBoundOnUrForAutofit < 1000.0 Then m_UpperBoundOnUrForAutofit = 1000.0
      ' Written as Not <= so that a NaN bound also becomes 1e11.
      If Not m_UpperBoundOnUrForAutofit <= 100000000000.0 Then m_UpperBoundOnUrForAutofit = 100000000000.0
    End If


    ' The honoured start point gets the same transform as the measured rates, so it sits in the
    ' same linear space as the fit.
    If Me.PredictionStartOption <> ParameterSpecification.UserSpecified Then
      PriorValueX = Me.CumHydrocarbonAtPointThatPredictionStartHonours()
      If Equation = DeclineEquation.ftHyperbolic Then
        PriorValueY = Me.dQ_dXatPointThatPredictionStartHonours()
        PriorValueY = Math.Pow(PriorValueY, Power)
      ElseIf Equation = DeclineEquation.ftHarmonic Then
        PriorValueY = Math.Log(dQ_dXatPointThatPredictionStartHonours) + quc_minus_qtilde
      Else
        PriorValueY = dQ_dXatPointThatPredictionStartHonours()
      End If
    End If

    Dim Scen As Scenario = Me.ParentModel.ParentAsScenarioEntity.ParentScenario
    Dim ReservesP As Double = Scen.ReservesProbability
    Dim RatesP As Double = Scen.RatesProbability
    'get range to fit and parameters
    Dim FitRangeAndFitParameters() As Double = LinearRegressionFunctions.GetLinearFitRangeAndParameters(xArray_Cum, yArray_dQ_dX, Me.PrimaryMeasuredProductionProfile.DatesArray, EndIndex, TestOnLinearFitValid, PriorValueX, PriorValueY, ReservesP, RatesP)

    UsePlateau = False
    Dim PreemptiveFlagToShortCutAutofit As Boolean
    If Double.IsNaN(FitRangeAndFitParameters(2)) Then
      PreemptiveFlagToShortCutAutofit = False
      CumHydrocarbonAtPlateauEnd = xArray_Cum(EndIndex)
    Else
      PreemptiveFlagToShortCutAutofit = True
      CumHydrocarbonAtPlateauEnd = FitRangeAndFitParameters(2)
    End If
    ' Index 0 is the gradient and index 1 the intercept. The UR is where the line reaches zero.
    TechnicalUR_SetWithoutChecks(FitRangeAndFitParameters(1) / -FitRangeAndFitParameters(0))

    ' The transform is undone at the plateau end to recover the plateau rate.
    If Equation = DeclineEquation.ftHyperbolic Then
      dQ_dX_OnPlateau = (FitRangeAndFitParameters(0) * CumHydrocarbonAtPlateauEnd + FitRangeAndFitParameters(1)) ^ (bc + 1.0)
    ElseIf Equation = DeclineEquation.ftHarmonic Then
      dQ_dX_OnPlateau = Math.Exp(FitRangeAndFitParameters(0) * CumHydrocarbonAtPlateauEnd + FitRangeAndFitParameters(1) - quc_minus_qtilde)
    Else
      dQ_dX_OnPlateau = FitRangeAndFitParameters(0) * CumHydrocarbonAtPlateauEnd + FitRangeAndFitParameters(1)
    End If

    Return PreemptiveFlagToShortCutAutofit

  End Function


  ''' <summary>
  ''' Fits a line to yVals between the plateau end and the prediction start, and returns its
  ''' values at the plateau end and the technical UR. Given a fixed point, the line is turned
  ''' through it while keeping its value at the UR.
  ''' </summary>
  Friend Function AutoFitSubsidiaryTrend(yVals As Double(), xFixed As Double, yFixed As Double, SpecificTestFunction As TestOnSubsidiaryTrendLinearFitValidity) As Double()
    Dim ReturnVals(1) As Double

    Dim xArray_Cum As Double() = Me.GetArray_MeasuredCumulative
    Dim EndIndex As Integer = FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(xArray_Cum, CumHydrocarbonAtPlateauEnd, False)
    Dim StartIndex As Integer = FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(xArray_Cum, CumHydrocarbonAtPredictionStart, True)
    If StartIndex < 0 Then
      ReturnVals(0) = Double.NaN
      ReturnVals(1) = Double.NaN
      Return ReturnVals
    End If

    Dim RelevantGradIntPars As Double() = LinearRegressionFunctions.GetGradientAndIntercept_ErrorConstant(xArray_Cum, yVals, EndIndex, StartIndex, Double.NaN, Double.NaN)
    Dim ValueAtTI As Double = RelevantGradIntPars(0) * Me.TechnicalUR + RelevantGradIntPars(1)
    If Not Double.IsNaN(yFixed) Then
      'Change gradient and intercept to fit through the fixed point
      RelevantGradIntPars(0) = (ValueAtTI - yFixed) / (Me.TechnicalUR - xFixed)
      RelevantGradIntPars(1) = yFixed - RelevantGradIntPars(0) * xFixed
    End If
    Dim ValueAtPE As Double = RelevantGradIntPars(0) * Me.CumHydrocarbonAtPlateauEnd + RelevantGradIntPars(1)
    Dim ValueAtPS As Double
    If Double.IsNaN(yFixed) Then
      ValueAtPS = RelevantGradIntPars(0) * xArray_Cum(StartIndex) + RelevantGradIntPars(1)
      If ValueAtPS <= 0.0 Then ValueAtPS = yVals(StartIndex) 'pathological
    Else
      ValueAtPS = yFixed
    End If
    ' The result is accepted only if the terminal value is within a factor of 10 of the start
    ' value. For example, a start of 0.3 needs a terminal value between 0.03 and 3. Otherwise a
    ' flat trend at the start value is returned.
    If ValueAtPE > 0.0 And ValueAtTI > 0.1 * ValueAtPS And ValueAtTI < 10.0 * ValueAtPS And (SpecificTestFunction Is Nothing OrElse SpecificTestFunction(ValueAtPE, ValueAtTI)) Then
      ReturnVals(0) = ValueAtPE
      ReturnVals(1) = ValueAtTI
    Else
      ReturnVals(0) = ValueAtPS
      ReturnVals(1) = ValueAtPS
    End If
    Return ReturnVals
  End Function

#End Region

#Region "Declarations, properties, constructors"

  Friend Const UR_ROUND_OFF_FACTOR As Double = 1.000001

  Private m_Max_yVal_InAutofit As Double
  Private m_MaxGradientInAutofit As Double
  Private m_UpperBoundOnUrForAutofit As Double
  Private m_ParentModel As ProductionModel

  Public Area As Double
  Public MovableHCIIP As Double
  Public NumberOfProductionWells As Double
  ''' <summary>
  ''' The point on the curve is held per thread. rc, dQ_dX, d_Nominal and the other
  ''' point-dependent properties read it, so threads evaluating one model at different cumulatives
  ''' do not move each other's point.
  ''' </summary>
  Friend m_CumHydrocarbon As System.Threading.ThreadLocal(Of Double) = New System.Threading.ThreadLocal(Of Double)()

  Protected MustOverride Function GetArray_Measured_dQ_dX() As Double()
  Friend MustOverride Function GetArray_MeasuredCumulative() As Double()
  Public MustOverride ReadOnly Property CutOffForTechnicalUR As Double
  Public MustOverride Function dQ_dXatPointThatPredictionStartHonours() As Double
  Friend MustOverride ReadOnly Property ParameterValuesString As String
  Public MustOverride ReadOnly Property d_Nominal_PerOperatingYear As Double
  Public MustOverride ReadOnly Property Deff_PerCalendarYear As Double

  Friend Function GetArray_LiquidRatePerOpDay() As Double()
    Dim ReturnData() As Double = PrimaryMeasuredProductionProfile.Liquid.GetRateArray(True, False)

    Return ReturnData

  End Function

  Friend ReadOnly Property PrimaryMeasuredProductionProfile As DatabaseProductionProfile
    Get
      ' Well tests are used for a well segment that is autofitting well-test data or manually
      ' fitted to honour the last prior well test. Otherwise history is used.
      If ParentModel.ParentMsEntity.AsWellSegment IsNot Nothing And (ParentModel.DeclineFitOption = ProductionModel.DeclineFitOptions.AutoFitWellTestData Or (ParentModel.DeclineFitOption = ProductionModel.DeclineFitOptions.UserSpecifiesParameters And PredictionStartOption = ParameterSpecification.HonorLastPriorWellTest)) Then
        Return ParentModel.ParentMsEntity.AsWellSegment.WellTestProfile
      Else
        Return ParentModel.ParentMsEntity.HistoricalProductionProfile
      End If
    End Get
  End Property

  Public Overridable Property CutOff As Double
    Get
      If TypeOf ParentModel.ParentAsScenarioEntity Is WellProperties Then
        Dim tempCutOff As Double
        Dim parentwell As WellProperties = DirectCast(ParentModel.ParentAsScenarioEntity, WellProperties)
        If Me.HydrocarbonFluid = DeclineModel.HydrocarbonFluids.Oil Then
          tempCutOff = parentwell.TopChoke.AbandonmentOilRate
        Else
          tempCutOff = parentwell.TopChoke.AbandonmentGasRate
        End If
        If Not tempCutOff > 0.0 Then tempCutOff = 0.0
        Return tempCutOff
      Else
        Return m_CutOff
      End If
    End Get
    Set(value As Double)
      ' Written as Not > 0 so that NaN also becomes 0. For a well the value is stored as the top
      ' choke abandonment rate of the fluid.
      If Not value > 0.0 Then value = 0.0
      If TypeOf ParentModel.ParentAsScenarioEntity Is WellProperties Then
        Dim parentwell As WellProperties = DirectCast(ParentModel.ParentAsScenarioEntity, WellProperties)
        If Me.HydrocarbonFluid = DeclineModel.HydrocarbonFluids.Oil Then
          parentwell.TopChoke.AbandonmentOilRate = value
        Else
          parentwell.TopChoke.AbandonmentGasRate = value
        End If
      Else
        m_CutOff = value
      End If
    End Set

  End Property

  Protected m_CutOff As Double
  Public Const DefaultUltimateRecovery As Double = 10000.0

  Private m_UsePlateau As Boolean = False
  Public Property UsePlateau As Boolean
    Get
      Return m_UsePlateau
    End Get
    Set(value As Boolean)
      ' Turning the plateau off collapses its start onto its end.
      If value Then
        m_UsePlateau = True
      Else
        m_UsePlateau = False
        m_CumHydrocarbonAtPlateauStart = CumHydrocarbonAtPlateauEnd
      End If
    End Set
  End Property

  Public ReadOnly Property ParentModel As ProductionModel
    Get
      Return m_ParentModel
    End Get
  End Property

  ''' <summary>
  ''' Plateau share of the cumulative from plateau start to UR. For example, start 0, end 200 and
  ''' UR 1000 give 0.2. The setter clamps to [0, 1] and writes the field directly, so no event is
  ''' raised and no UR check is made.
  ''' </summary>
  Public Property PlateauFraction As Double
    Get
      If TechnicalUR > CumHydrocarbonAtPlateauStart Then
        Return (CumHydrocarbonAtPlateauEnd - CumHydrocarbonAtPlateauStart) / (TechnicalUR - CumHydrocarbonAtPlateauStart)
      Else
        Return 0.0
      End If
    End Get
    Set
      If Value < 0.0 Then Value = 0.0
      If Value > 1.0 Then Value = 1.0

      m_CumHydrocarbonAtPlateauEnd = m_CumHydrocarbonAtPlateauStart + Value * (TechnicalUR - m_CumHydrocarbonAtPlateauStart)

    End Set
  End Property

  Private m_PredictionStartOption As ParameterSpecification = ParameterSpecification.UserSpecified
  Public Property PredictionStartOption As ParameterSpecification
    Get
      Return m_PredictionStartOption
    End Get
    Set(value As ParameterSpecification)
      ' The event is raised before the refit. If the refit fails, only the field is reverted, so
      ' no second event is raised.
      If value <> m_PredictionStartOption Then
        Dim PreviousOption As ParameterSpecification = m_PredictionStartOption
        m_PredictionStartOption = value
        RaiseEvent ParametersChanged(Me, New System.EventArgs())
        If Not Set_dQ_dX_ToHonorPredictionStartOption(OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) Then
          m_PredictionStartOption = PreviousOption
        End If
      End If
    End Set
  End Property

  Private m_CutPredictionStartOption As ParameterSpecification = ParameterSpecification.UserSpecified


  Public Function CumHydrocarbonAtPointThatPredictionStartHonours() As Double
    If Me.PredictionStartOption = ParameterSpecification.UserSpecified Then Return Double.NaN
    ' Only an exact Well parent is handled, and any other type gives NaN.
    If Me.ParentModel.ParentMsEntity.GetType IsNot GetType(Well) Then Return Double.NaN

    Dim pwell As Well = CType(Me.ParentModel.ParentMsEntity, Well)
    Dim NearestHistoricalMeasuredProfile As DatabaseProductionProfile
    If Me.PredictionStartOption = ParameterSpecification.HonorLastPriorHistorical Then NearestHistoricalMeasuredProfile = pwell.LastHistoricalPriorToStart
    If Me.PredictionStartOption = ParameterSpecification.HonorLastPriorWellTest Then NearestHistoricalMeasuredProfile = pwell.LastWellTestPriorToStart
    With NearestHistoricalMeasuredProfile
      If .NoDataFound Then
        Return Double.NaN
      ElseIf Me.HydrocarbonFluid = DeclineModel.HydrocarbonFluids.Oil Then
        Return .Oil.Cumulative(0)
      Else
        Dim GDValue As Double
        GDValue = .ProdGas.Cumulative(0)
        'GD possibility depends on what was provided for this data
        If GDValue = 0.0 Or Double.IsNaN(GDValue) Then GDValue = .TotalGas.Cumulative(0) - .LiftGas.Cumulative(0)
        Return GDValue
      End If
    End With

  End Function

  Private m_CumHydrocarbonAtPlateauStart As Double
  Public Property CumHydrocarbonAtPlateauStart As Double
    Get
      Return m_CumHydrocarbonAtPlateauStart
    End Get
    Set(value As Double)
      ' NaN and infinity are ignored. Moving the start can raise the UR and drag the end up to
      ' it.
      If Not Double.IsInfinity(value) And Not Double.IsNaN(value) Then
        m_CumHydrocarbonAtPlateauStart = value
        If m_CumHydrocarbonAtPlateauStart > Me.TechnicalUR Then Me.TechnicalUR = m_CumHydrocarbonAtPlateauStart
        If m_CumHydrocarbonAtPlateauEnd < m_CumHydrocarbonAtPlateauStart Or Not Me.UsePlateau Then m_CumHydrocarbonAtPlateauEnd = m_CumHydrocarbonAtPlateauStart
      End If
    End Set
  End Property

  Public ReadOnly Property UseProductionPerCalendarDayInChart As Boolean
    Get
      If ParentModel IsNot Nothing AndAlso
         ParentModel.ParentMsEntity.ParentModel IsNot Nothing AndAlso
         ParentModel.ParentMsEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
        Return True
      End If
      Return False
    End Get
  End Property

  Private m_Equation As DeclineEquation
  Public Overridable Property Equation As DeclineEquation
    Get
      Return m_Equation
    End Get
    Set
      If m_Equation <> Value Then
        If Value = DeclineEquation.ftExponential Then
          UseDefaultBc = True
        ElseIf Value = DeclineEquation.ftHyperbolic Or Value = DeclineEquation.ftHarmonic Then
          UseDefaultBc = False
        End If
        m_Equation = Value
        ' Reassigning the plateau rate makes its overriding setter run again with the harmonic
        ' equation in force.
        If m_Equation = DeclineEquation.ftHarmonic Then Me.dQ_dX_OnPlateau = Me.dQ_dX_OnPlateau
        RaiseEvent ParametersChanged(Me, New System.EventArgs())
      End If
    End Set
  End Property

  Private m_ac As Double = 1.0
  ''' <summary>
  ''' Only the C-curve uses the stored value. Exponential reports 1, and hyperbolic and harmonic
  ''' report 0.
  ''' </summary>
  Public Overridable Property ac As Double
    Get
      Select Case Me.Equation
        Case DeclineEquation.ftExponential
          Return 1.0
        Case DeclineEquation.ftHarmonic, DeclineEquation.ftHyperbolic
          Return 0.0
        Case Else
          Return m_ac
      End Select
    End Get
    Set(value As Double)
      If m_ac = value Then Exit Property
      m_ac = value
      RaiseEvent ParametersChanged(Me, New System.EventArgs())
    End Set
  End Property
  Public cc As Double

  ''' <summary>
  ''' C-curve without an explicit bc derives it from ac. For example, ac=1 gives 2 and ac=2 gives
  ''' 1. Both formulas give about 1.618 at ac=1.618, so the switch is continuous.
  ''' </summary>
  Public Overridable Property bc As Double
    Get
      Select Case Equation
        Case DeclineEquation.ftExponential
          Return 2.0
        Case DeclineEquation.ftHarmonic
          Return 2.0
        Case DeclineEquation.ftHyperbolic
          If m_bc = 0 Then Return 1.0
          Return m_bc
        Case Else
          If Not UseDefaultBc And m_bc <> 0 Then Return m_bc
          If ac = 0.0 Then
            Return 1.0
          ElseIf ac < 1.618 Then
            Return 1.0 + 1.0 / ac
          Else
            Return 1.0 / (ac - 1.0)
          End If
      End Select
    End Get
    Set(value As Double)
      If Not m_bc = value Then
        ' The clamp to [-0.999, 999] is applied after the equality check. Any explicit set
        ' clears UseDefaultBc.
        If value <= -0.999 Then
          value = -0.999
        End If
        If value >= 999.0 Then
          value = 999.0
        End If

        m_bc = value
        UseDefaultBc = False
        RaiseEvent ParametersChanged(Me, New System.EventArgs())
      End If
    End Set
  End Property


  Private m_bc As Double
  ''' <summary>
  ''' bh = bc/(bc+1), so bc=1 gives 0.5. Setting bh=1 gives infinity, which the bc setter clamps
  ''' to 999.
  ''' </summary>
  Public Property bh As Double
    Get
      Return bc / (bc + 1)
    End Get
    Set
      bc = Value / (1.0 - Value)
    End Set
  End Property

  Friend ReadOnly Property bh_Equivalent As Double
    Get
      If Equation = DeclineEquation.ftHarmonic Then
        Return 1.0
      ElseIf Equation = DeclineEquation.ftExponential Then
        Return 0.0
      Else
        Return bh
      End If
    End Get
  End Property

  ''' <summary>
  ''' Blends curvature towards another model while holding the rate and nominal decline at
  ''' max(prediction start, plateau end). For example, fraction 0.25 from bh 0 to 0.5 gives 0.125.
  ''' A harmonic model is left unchanged.
  ''' </summary>
  Friend Sub ScaleCurvature(ToOther As DeclineModel, FractionToOther As Double)
    'Weight the curvatures of curve variation: FractionToOther=0 means unvaried curvature
    If IsWithinTolerance(FractionToOther, 0.0, 0.000001) Then Exit Sub
    If Equation = DeclineEquation.ftHarmonic Then Exit Sub

    Dim bh_Present As Double = bh_Equivalent
    Dim X_Present As Double = CumHydrocarbonAtPredictionStart
    If X_Present < CumHydrocarbonAtPlateauEnd Then X_Present = CumHydrocarbonAtPlateauEnd

    MoveToPointOnCurves_CumHC(X_Present)
    Dim dq_dx_Present As Double = Me.dQ_dX
    Dim D_Present As Double = Me.d_Nominal
    If dq_dx_Present <= 0.0 Or D_Present <= 0.0 Or IsInfinityOrNaN(D_Present) Then Exit Sub


    ' Mixed equations cannot be blended as they are, so the result becomes a C-curve if either
    ' side is one and hyperbolic otherwise.
    If Me.Equation <> ToOther.Equation Then
      If Me.Equation = DeclineEquation.ftCcurve Or ToOther.Equation = DeclineEquation.ftCcurve Then
        Me.Equation = DeclineEquation.ftCcurve
      Else
        Me.Equation = DeclineEquation.ftHyperbolic
      End If
    End If

    Me.bh = (1.0 - FractionToOther) * bh_Present + FractionToOther * ToOther.bh_Equivalent
    If Me.Equation = DeclineEquation.ftCcurve Then
      ac = (1.0 - FractionToOther) * Me.ac + FractionToOther * ToOther.ac
    End If
    SetParametersFrom_D_and_dQ_dX(D_Present, X_Present, dq_dx_Present, X_Present)

  End Sub

  '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
  '+ TECH UR
  '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
  Private m_TechnicalUR As Double = DefaultUltimateRecovery

  Friend Sub TechnicalUR_SetWithoutChecks(ToValue As Double)
    m_TechnicalUR = ToValue
  End Sub

  ''' <summary>
  ''' The getter can write the field. A C-curve on a reservoir recomputes MovableHCIIP/(1 +
  ''' cc*Area/Nw), so 1e6, 0.5, 10 and 5 give 5e5. With a parent model present, it also pushes a
  ''' UR at or below the prediction start cumulative above that cumulative.
  ''' </summary>
  Public Overridable Property TechnicalUR As Double
    Get
      If Me.Equation = DeclineEquation.ftCcurve And ParentModel IsNot Nothing AndAlso ParentModel.ParentMsEntity IsNot Nothing AndAlso TypeOf ParentModel.ParentMsEntity Is Reservoir Then
        Dim pRes As Reservoir = DirectCast(ParentModel.ParentMsEntity, Reservoir)
        Dim Nw As Double = DirectCast(ParentModel.ParentAsScenarioEntity, ReservoirProperties).NumberOfProductionWells
        If Nw > 0 Then
          m_TechnicalUR = Me.MovableHCIIP / (1.0 + Me.cc * Me.Area / Nw)
        Else
          m_TechnicalUR = 0
        End If
      End If

      If Me.ParentModel Is Nothing Then
        Return m_TechnicalUR
      End If

      If m_TechnicalUR <= CumHydrocarbonAtPredictionStart Then
        If m_TechnicalUR = DefaultUltimateRecovery Then
          m_TechnicalUR = CumHydrocarbonAtPredictionStart + DefaultUltimateRecovery
        Else ' This condition should never be reached but is included for safety
          m_TechnicalUR = CumHydrocarbonAtPredictionStart + 10.0
        End If

      End If
      Return m_TechnicalUR
    End Get
    Set(value As Double)
      ' NaN, infinity and unchanged values are ignored. A lower UR drags the plateau end down
      ' with it.
      If Not Double.IsInfinity(value) And Not Double.IsNaN(value) And Not m_TechnicalUR = value Then
        m_TechnicalUR = value
        If CumHydrocarbonAtPlateauEnd > m_TechnicalUR Then CumHydrocarbonAtPlateauEnd = m_TechnicalUR
        RaiseEvent ParametersChanged(Me, New System.EventArgs())
      End If
    End Set
  End Property

  ''' <summary>Needed as parameterless function for plotting technical UR in charts</summary>
  Friend Function TechnicalURforChart_ParameterlessFunction() As Double
    Return TechnicalUR
  End Function

  Public ReadOnly Property TechURunderCurve As Double
    Get
      'Technical UR from end of plateau
      Return TechnicalUR - CumHydrocarbonAtPlateauEnd
    End Get
  End Property


  '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
  '+ END OF PLATEAU 
  '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
  Private m_CumHydrocarbonAtPlateauEnd As Double

  ''' <summary>
  ''' The setters keep PlateauStart &lt;= PlateauEnd &lt;= TechnicalUR, and without a plateau the
  ''' start tracks the end.
  ''' </summary>
  Public Overridable Property CumHydrocarbonAtPlateauEnd As Double
    Get
      Return m_CumHydrocarbonAtPlateauEnd
    End Get
    Set(value As Double)
      If Not Double.IsInfinity(value) And Not Double.IsNaN(value) And Not m_CumHydrocarbonAtPlateauEnd = value Then
        m_CumHydrocarbonAtPlateauEnd = value
        If m_CumHydrocarbonAtPlateauStart > m_CumHydrocarbonAtPlateauEnd Or Not UsePlateau Then m_CumHydrocarbonAtPlateauStart = m_CumHydrocarbonAtPlateauEnd
        If Me.TechnicalUR < m_CumHydrocarbonAtPlateauEnd Then Me.TechnicalUR = m_CumHydrocarbonAtPlateauEnd
        RaiseEvent ParametersChanged(Me, New System.EventArgs())
      End If
    End Set
  End Property

  Public MustOverride Property dQ_dX_OnPlateau As Double

  Public ReadOnly Property d_Nominal As Double
    Get

      ' The decline rate is zero on the plateau.
      If CumHydrocarbon < CumHydrocarbonAtPlateauEnd Then
        Return 0.0
      ElseIf Me.Equation = DeclineEquation.ftHarmonic Then
        Dim Rate_AtCumulative As Double
        If CumHydrocarbon > CumHydrocarbonAtPlateauEnd Then
          ' Log rate is linear in cumulative, so the secant slope from the plateau end gives the
          ' same decline constant b as the tangent, and d equals rate times b.
          Rate_AtCumulative = dQ_dX
          'Obtain the value of d fitted over cut-off data, not technical data
          Return Rate_AtCumulative * Math.Log(dQ_dX_OnPlateau / Rate_AtCumulative) / (CumHydrocarbon - CumHydrocarbonAtPlateauEnd)
        Else
          Return dQ_dX_OnPlateau / TechURunderCurve * Math.Log(dQ_dX_OnPlateau / CutOffForTechnicalUR)
        End If

      ElseIf Me.Equation = DeclineEquation.ftExponential Or ac = 1.0 Then
        Return dQ_dX_OnPlateau / TechURunderCurve
      Else
        ' d_Nominal is the negative slope of dQ_dX against cumulative: qp/TechRange*(ac +
        ' (1-ac)*(bc+1)*rc^bc). Exponential is a straight line, so the slope is constant. For
        ' example, plateau rate 1000 over a range of 2e6 gives 0.0005.
        Return dQ_dX_OnPlateau / TechURunderCurve * (ac + (bc + 1.0) * (1.0 - ac) * Math.Exp(Math.Log(rc) * bc))
      End If

    End Get
  End Property

  ''' <summary>
  ''' Equation is set first because its setter resets UseDefaultBc. UR and plateau values go to
  ''' the fields to avoid cross-adjustment. PredictionStartOption comes last because its setter
  ''' refits.
  ''' </summary>
  Public Overridable Sub CopyAllValuesFromAnotherModel(ModelToBeCopied As DeclineModel)
    With ModelToBeCopied
      Me.Equation = .Equation
      Me.ac = .ac
      If .UseDefaultBc Then Me.UseDefaultBc = True Else Me.bc = .bc
      Me.cc = .cc
      Me.Area = .Area
      Me.UsePlateau = .UsePlateau
      Me.m_TechnicalUR = .TechnicalUR
      Me.m_CumHydrocarbonAtPlateauStart = .CumHydrocarbonAtPlateauStart
      Me.m_CumHydrocarbonAtPlateauEnd = .CumHydrocarbonAtPlateauEnd
      Me.CutOff = .CutOff
      Me.PredictionStartOption = .PredictionStartOption
    End With

  End Sub

  Public UseDefaultBc As Boolean

  Public ReadOnly Property rc As Double
    Get
      Dim CumAtPlatEnd As Double = CumHydrocarbonAtPlateauEnd
      If m_CumHydrocarbon.Value <= CumAtPlatEnd Then
        Return 1.0
      ElseIf m_CumHydrocarbon.Value < TechnicalUR Then
        ' Remaining fraction of the decline range. For example, plateau end 100, UR 300 and
        ' cumulative 150 give 0.75.
        Return 1.0 - (m_CumHydrocarbon.Value - CumAtPlatEnd) / (TechnicalUR - CumAtPlatEnd)
      Else
        Return 0.0
      End If
    End Get
  End Property

  Friend ReadOnly Property rc_FullRange As Double
    Get
      Dim CumAtPlatStart As Double = CumHydrocarbonAtPlateauStart
      ' Same as rc, but measured from the plateau start instead of the plateau end.
      If m_CumHydrocarbon.Value <= CumAtPlatStart Then
        Return 1.0
      ElseIf m_CumHydrocarbon.Value < TechnicalUR Then
        Return 1.0 - (m_CumHydrocarbon.Value - CumAtPlatStart) / (TechnicalUR - CumAtPlatStart)
      Else
        Return 0.0
      End If
    End Get
  End Property


  Public ReadOnly Property dr_dx As Double
    Get
      If Me.Equation = DeclineEquation.ftHarmonic Then
        Dim Cum_AtPlatEnd As Double = CumHydrocarbonAtPlateauEnd
        If m_CumHydrocarbon.Value > Cum_AtPlatEnd Then
          If TechnicalUR > Cum_AtPlatEnd And dQ_dX_OnPlateau > 0.0 Then
            Dim Power As Double = (m_CumHydrocarbon.Value - Cum_AtPlatEnd) / (TechnicalUR - Cum_AtPlatEnd)
            ' Rate falls log-linearly from the plateau rate to CutOffForTechnicalUR at
            ' TechnicalUR. For example, a plateau rate of 1000 and a cut-off of 10 give 100
            ' halfway along.
            Return (CutOffForTechnicalUR / dQ_dX_OnPlateau) ^ Power
          Else
            Return 0.0
          End If
        Else
          Return 1.0
        End If
      Else
        ' Fraction of plateau rate at the present point. Log(0) is -infinity, so rc=0 yields 0
        ' when bc+1 > 0. For example, ac=0, bc=1 and rc=0.5 give 0.25.
        Return ac * rc + (1.0 - ac) * Math.Exp(Math.Log(rc) * (bc + 1.0))
      End If
    End Get
  End Property

  Friend ReadOnly Property CumHydrocarbon_AmountDuringPlateau As Double
    Get
      If CumHydrocarbon < CumHydrocarbonAtPlateauEnd Then
        Return Me.CumHydrocarbon - CumHydrocarbonAtPlateauStart
      Else
        Return CumHydrocarbonAtPlateauEnd - CumHydrocarbonAtPlateauStart
      End If
    End Get
  End Property

  Friend ReadOnly Property CumHydrocarton_AmountAfterPlateau As Double
    Get
      If CumHydrocarbon < CumHydrocarbonAtPlateauEnd Then
        Return 0.0
      Else
        Return CumHydrocarbon - CumHydrocarbonAtPlateauEnd
      End If
    End Get
  End Property

  Public ReadOnly Property CumHydrocarbon As Double
    Get
      Return m_CumHydrocarbon.Value
    End Get
  End Property

  ''' <summary>
  ''' Time-like X from the plateau start, being plateau cumulative over plateau rate plus the
  ''' decline period. 1e20 stands for never, used when the plateau rate is non-positive or the
  ''' point is at or beyond the UR.
  ''' </summary>
  Friend ReadOnly Property Cumulative_X_FromStartOfPlateau As Double
    Get
      If Me.dQ_dX_OnPlateau <= 0.0 Then
        Return 1.0E+20
      ElseIf m_CumHydrocarbon.Value <= CumHydrocarbonAtPlateauEnd Then
        Return (m_CumHydrocarbon.Value - CumHydrocarbonAtPlateauStart) / dQ_dX_OnPlateau
      ElseIf m_CumHydrocarbon.Value >= TechnicalUR Then
        Return 1.0E+20
      Else
        Dim Period1, Period2 As Double
        If Equation <> DeclineEquation.ftHarmonic Then

          Dim XDimensionless As Double
          If ac <> 0 Then
            'EXPONENTIAL
            XDimensionless = Math.Log(ac * Math.Exp(Math.Log(rc) * -bc) + 1 - ac) / (ac * bc)
          Else
            'HYPERBOLIC
            XDimensionless = (Math.Exp(Math.Log(rc) * -bc) - 1) / bc
          End If

          Period2 = XDimensionless * (TechnicalUR - CumHydrocarbonAtPlateauEnd) / dQ_dX_OnPlateau
        Else
          ' Harmonic decline period: (exp(b*x) - 1)/(qp*b), with b = ln(qp/cut-off)/TechRange.
          Dim b As Double = Math.Log(dQ_dX_OnPlateau / CutOffForTechnicalUR) / (TechnicalUR - CumHydrocarbonAtPlateauEnd)
          Period2 = (Math.Exp(b * (CumHydrocarbon - CumHydrocarbonAtPlateauEnd)) - 1) / (dQ_dX_OnPlateau * b)
        End If

        Period1 = (CumHydrocarbonAtPlateauEnd - CumHydrocarbonAtPlateauStart) / dQ_dX_OnPlateau
        Return Period2 + Period1
      End If
    End Get
  End Property

  Default Public ReadOnly Property ReservesWithCutOff(ByVal CutOffToUse As Double) As Double
    Get
      ' Reserves never go below zero.
      Dim Reserves As Double = URwithCutOff(CutOffToUse) - Me.CumHydrocarbonAtPredictionStart
      If Reserves < 0 Then Reserves = 0
      Return Reserves
    End Get
  End Property

  Public ReadOnly Property dQ_dX As Double
    Get
      Return dQ_dX_OnPlateau * dr_dx
    End Get
  End Property

  Private Function dQ_dX_FnOfCum(ByVal CumHC As Double) As Double
    Me.MoveToPointOnCurves_CumHC(CumHC)

    Return Me.dQ_dX

  End Function

  ''' <summary>
  ''' Cumulative at which the rate reaches CutOffToUse. A cut-off at or above the plateau rate
  ''' returns the plateau start. For example, exponential with plateau 1000 and cut-off 100 gives
  ''' rc=0.1, so the result is plateau end + 0.9*range. Harmonic with cut-off 100 and a technical
  ''' cut-off of 10 gives ln10/ln100 = 0.5 of the range.
  ''' </summary>
  Public ReadOnly Property URwithCutOff(ByVal CutOffToUse As Double) As Double
    Get
      If CutOffToUse >= dQ_dX_OnPlateau Then Return CumHydrocarbonAtPlateauStart

      If Me.Equation <> DeclineEquation.ftHarmonic Then
        Dim rc_UR As Double = rc_from_dr_dx(CutOffToUse / dQ_dX_OnPlateau)
        Return CumHydrocarbonAtPlateauEnd + (1.0 - rc_UR) * (TechnicalUR - CumHydrocarbonAtPlateauEnd)
      Else 'Harmonic
        If CutOffToUse > 0.0 Then
          Return CumHydrocarbonAtPlateauEnd + (TechnicalUR - CumHydrocarbonAtPlateauEnd) * Math.Log(dQ_dX_OnPlateau / CutOffToUse) / Math.Log(dQ_dX_OnPlateau / CutOffForTechnicalUR)
        Else
          Return TechnicalUR
        End If
      End If
    End Get
  End Property

  Public Overridable Sub MoveToPointOnCurves_CumHC(ByVal CumulativeHydrocarbon As Double)
    m_CumHydrocarbon.Value = CumulativeHydrocarbon
  End Sub

  Public MustOverride Sub MoveToPointOnCurves_OpDaysSincePlateauStart(ByVal CumulativeOperatingDays As Double)

  Public MustOverride Sub MoveToPointOnCurves_Date(ByVal DateOfPoint As Date)

  Friend MustOverride Sub MoveToPointOnCurves_CumLiqFromPlateauStart(CumulativeLiquidFromPlateauStart As Double)

  Friend MustOverride ReadOnly Property CumulativeLiquidFromStartOfPlateau As Double

  '###############################################################################################################
  Friend Function DeclineRate_Dimensionless(r As Double) As Double

    Return ac + (1.0 - ac) * (bc + 1.0) * r ^ bc
  End Function
  ''' <summary>
  ''' Decline at ForCumProd for a curve ending at ForUR. It returns 0 for harmonic, for a UR not
  ''' past the plateau end, and for a cumulative outside the decline range.
  ''' </summary>
  Friend Function DeclineRate(ForCumProd As Double, ForUR As Double) As Double
    If ForUR <= CumHydrocarbonAtPlateauEnd Then
      Return 0.0
    Else
      Dim CumTechRange As Double = ForUR - CumHydrocarbonAtPlateauEnd
      Dim RemainingReserves As Double = (ForUR - ForCumProd) / CumTechRange
      If RemainingReserves > 1.0 Or RemainingReserves < 0.0 Then
        'return a retainer to avoid mathematical error
        Return 0.0
      ElseIf Me.Equation = DeclineEquation.ftHarmonic Then
        Return 0.0
      Else
        Return DeclineRate_Dimensionless(RemainingReserves) * dQ_dX_OnPlateau / CumTechRange
      End If
    End If
  End Function

  ''' <summary>
  ''' Inverse of URwithCutOff, giving the technical UR that puts NewUR at the cut-off. For
  ''' example, plateau end 100, rc_UR 0.1 and NewUR 1000 give a TechnicalUR of 1100. The cut-off
  ''' is never taken below CutOffForTechnicalUR.
  ''' </summary>
  Public Sub SetURwithCutOff(ByVal NewUR As Double, ByVal CutOffToUse As Double)
    If CutOffToUse <= CutOffForTechnicalUR Then CutOffToUse = CutOffForTechnicalUR
    Dim rc_UR As Double
    If Equation <> DeclineEquation.ftHarmonic Then
      rc_UR = rc_from_dr_dx(CutOffToUse / dQ_dX_OnPlateau)
    Else
      If dQ_dX_OnPlateau <> CutOffForTechnicalUR Then
        rc_UR = 1.0 - Math.Log(dQ_dX_OnPlateau / CutOffToUse) / Math.Log(dQ_dX_OnPlateau / CutOffForTechnicalUR)
      Else
        rc_UR = 1.0
      End If
    End If
    ' rc_UR of 1 means the cut-off is reached at the plateau end, so no finite UR can satisfy
    ' NewUR.
    If rc_UR >= 1.0 Then Throw New DeclineCurveParameterClashException("Cannot set infinite TechnicalUR")
    TechnicalUR = (NewUR - CumHydrocarbonAtPlateauEnd) / (1.0 - rc_UR) + CumHydrocarbonAtPlateauEnd
  End Sub

  Public Function xc_from_dr_dx(ByVal dr_dx As Double) As Double
    Return xc_from_r(rc_from_dr_dx(dr_dx))
  End Function

  ''' <summary>
  ''' Dimensionless X needed to reach remaining fraction r. Non-positive r returns 1e100, meaning
  ''' effectively never reached.
  ''' </summary>
  Public Function xc_from_r(ByVal r As Double) As Double
    If r > 0 Then
      If ac <> 0 Then
        Return Math.Log(1.0 + ac * (Math.Exp(Math.Log(r) * -bc) - 1.0)) / (ac * bc)
      Else
        Return (Math.Exp(Math.Log(r) * -bc) - 1.0) / bc
      End If
    Else
      Return 1.0E+100
    End If
  End Function

  ''' <summary>Uses Newton-Raphson solution to find rc</summary>
  Public Function rc_from_dr_dx(ByVal dr_dx As Double) As Double
    If dr_dx <= 0 Then
      Return 0
    ElseIf dr_dx >= 1 Then
      Return 1
    ElseIf ac = 1.0 Then
      Return dr_dx
    Else
      If bc <= -1.0 Then
        Err.Raise(7001, " DeclineModel.rc_from_dr_dx", "b_c = " & bc & "; it should be greater than -1")
      End If
      If ac < 0.0 Then
        Err.Raise(7001, " DeclineModel.rc_from_dr_dx", "a_c = " & ac & "; it should be non-negative")
      End If
      If ac = 0.0 Then
        Return dr_dx ^ (1.0 / (bc + 1.0))
      Else

        Dim dr_dxEstimate As Double 'this should converge to return value below
        Dim ErrInr, Err1, ErrD, Err0, r0, r1, dr_dx0 As Double
        ErrInr = dr_dx
        r1 = 1.0 : r0 = 0.0
        ' Brackets the root in [r0, r1], starting from [0, 1], and takes a Newton step from r1.
        ' Any step that falls outside the bracket is replaced by the midpoint, so the bracket
        ' always shrinks. The loop stops when either the residual or the bracket width drops
        ' below 1e-15.
        Do
          Err1 = ac * r1 + (1.0 - ac) * Math.Exp(Math.Log(r1) * (bc + 1.0))
          Err0 = ac * r0 + (1.0 - ac) * Math.Exp(Math.Log(r0) * (bc + 1.0))
          dr_dx0 = ac + (1.0 - ac) * (bc + 1.0) * Math.Exp(Math.Log(r1) * bc)

          If dr_dx0 <> 0.0 Then
            dr_dxEstimate = r1 - (Err1 - ErrInr) / dr_dx0
          Else
            dr_dxEstimate = r1 + 1.0E+20
          End If
          If dr_dxEstimate <= r0 Or dr_dxEstimate >= r1 Then dr_dxEstimate = (r1 + r0) / 2.0

          ErrD = ac * dr_dxEstimate + (1.0 - ac) * Math.Exp(Math.Log(dr_dxEstimate) * (bc + 1.0))
          If ErrD > ErrInr Then
            r1 = dr_dxEstimate
          Else
            r0 = dr_dxEstimate
          End If

        Loop While Math.Abs(ErrD - ErrInr) > 0.000000000000001 And Math.Abs(r1 - r0) > 0.000000000000001

        rc_from_dr_dx = dr_dxEstimate

      End If
    End If
  End Function

  ''' <summary>Sets the parameters that control the shape of the curve plateau (if exists) and decline from a decline rate at one cumulative and a rate at another</summary>
  Public Sub SetParametersFrom_D_and_dQ_dX(ByVal D1 As Double, ByVal Q1 As Double, ByVal dQ_dX2 As Double, ByVal Q2 As Double)

    ' Zero rate and zero decline together are accepted silently. With a user-specified start
    ' they set a zero plateau rate. Otherwise they throw only if the honoured start point has a
    ' positive rate.
    If dQ_dX2 <= 0.0 And D1 <= 0.0 Then
      If Me.PredictionStartOption = ParameterSpecification.UserSpecified Then
        Me.dQ_dX_OnPlateau = 0.0
        Exit Sub
      Else
        If dQ_dXatPointThatPredictionStartHonours() > 0.0 Then Throw New DeclineCurveParameterClashException("Decline rate, D1, must be greater than zero")
        Exit Sub
      End If
    ElseIf D1 <= 0.0 Then
      Throw New DeclineCurveParameterClashException("Decline rate, D1, must be greater than zero")
    ElseIf dQ_dX2 <= 0.0 Then
      Throw New DeclineCurveParameterClashException("dQ/dX (i.e rate or oil-cut) must be greater than zero")
    End If
    ' Both points are clamped to the plateau end, and the ranges are measured from it, because
    ' the decline equations start there.
    Dim ForecastStartX As Double = CumHydrocarbonAtPlateauEnd
    If Q1 < ForecastStartX Then Q1 = ForecastStartX
    Dim TechRange1 As Double = Q1 - ForecastStartX
    If Q2 < ForecastStartX Then Q2 = ForecastStartX
    Dim TechRange2 As Double = Q2 - ForecastStartX

    MoveToPointOnCurves_CumHC(Q1)
    Dim d_ActualAtQ1 As Double = Me.d_Nominal

    ' Skip solving when the current parameters already reproduce both D1 at Q1 and the rate at
    ' Q2, within a fractional tolerance of 1e-12.
    If Utilities.IsWithinFractionalTolerance(D1, d_ActualAtQ1, 1.0E-12) Or (D1 > 100000.0 And d_ActualAtQ1 > 100000) Then
      MoveToPointOnCurves_CumHC(Q2)
      If Utilities.IsWithinFractionalTolerance(dQ_dX2, Me.dQ_dX, 1.0E-12) Then
        'No need to solve any parameters to fit both D and dQ_dX: already so in solution with current parameters.
        Exit Sub
      End If
    End If

    ' Any D1 above 1e5 counts as infinite. It is accepted only when both points sit at the
    ' plateau end, which collapses the decline range to zero.
    If Double.IsPositiveInfinity(D1) Or D1 > 100000 Then
      If IsWithinTolerance(TechRange1, 0, 0.000001) And IsWithinTolerance(TechRange2, 0, 0.000001) Then
        TechnicalUR = CumHydrocarbonAtPlateauEnd
        dQ_dX_OnPlateau = dQ_dX2
        Exit Sub
      Else
        Throw New DeclineCurveParameterClashException("Infinite nominal decline rate, d")
      End If
    End If

    Select Case Me.Equation
      Case DeclineEquation.ftExponential
        SetParametersFrom_D_and_dQ_dX_Exponential(D1, TechRange1, dQ_dX2, TechRange2)
      Case DeclineEquation.ftHarmonic
        If TechRange1 = TechRange2 Then
          SetParametersFrom_D_and_dQ_dX_HarmonicWithSameQ(D1, dQ_dX2, TechRange1)
        Else
          Me.SetParametersFrom_D_and_dQ_dX_Harmonic(D1, TechRange1, dQ_dX2, TechRange2)
        End If
      Case DeclineEquation.ftHyperbolic
        If TechRange1 = TechRange2 Then
          SetParametersFrom_D_and_dQ_dX_HyperbolicWithSameQ(D1, dQ_dX2, TechRange1)
        Else
          ' Hyperbolic has ac fixed at 0, so the general C-curve solver covers two distinct
          ' points.
          Me.SetParametersFrom_D_and_dQ_dX_Ccurve(D1, TechRange1, dQ_dX2, TechRange2)
        End If
      Case DeclineEquation.ftCcurve
        SetParametersFrom_D_and_dQ_dX_Ccurve(D1, TechRange1, dQ_dX2, TechRange2)
    End Select

  End Sub

  Private Sub SetParametersFrom_D_and_dQ_dX_Exponential(ByVal D1 As Double, ByVal Quc1 As Double, ByVal dQ_dX2 As Double, ByVal Quc2 As Double)

    ' Exponential rate is linear in cumulative with slope -D1, so the rate reaches zero a
    ' further dQ_dX2/D1 beyond Quc2. For example, D1=0.001, rate 500 at 1000 gives UQ=501000 and
    ' a plateau rate of about 501.
    Dim UQ As Double = Quc2 + dQ_dX2 / D1
    TechnicalUR = CumHydrocarbonAtPlateauEnd + UQ
    dQ_dX_OnPlateau = dQ_dX2 / (1.0 - Quc2 / UQ)

  End Sub

  'Temp variables to help optimized cpu performance
  Private m_Quc_Decline As Double
  Private m_Quc_Rate As Double
  Private m_X2_minus_XatLastPrior As Double
  ''' <summary>
  ''' The harmonic rate is exponential in cumulative, q = qp*exp(-b*x), and D = b*q. So ln(q2/D1)
  ''' = b*(x1-x2) - ln(b), which is solved for b by Newton iteration using the derivative below.
  ''' </summary>
  Private Function LnRateDeclineRatio_Harmonic(ByVal Di_qi As Double) As Double
    Return (Me.m_Quc_Decline - Me.m_Quc_Rate) * Di_qi - Math.Log(Di_qi)

  End Function
  Private Function LnRateDeclineRatio_Harmonic_Derivative(ByVal Di_qi As Double) As Double
    Return Me.m_Quc_Decline - Me.m_Quc_Rate - 1 / Di_qi
  End Function
  Private Sub SetParametersFrom_D_and_dQ_dX_Harmonic(ByVal D1 As Double, ByVal Quc1 As Double, ByVal dQ_dX2 As Double, ByVal Quc2 As Double)
    Dim LnRateDeclineRatio As Double = Math.Log(dQ_dX2 / D1)

    Dim fx As XtoYfunction = AddressOf LnRateDeclineRatio_Harmonic
    Dim fxDer As XtoYfunction = AddressOf LnRateDeclineRatio_Harmonic_Derivative
    Me.m_Quc_Decline = Quc1 : Me.m_Quc_Rate = Quc2

    Dim Di_qiRatio As Double = D1 / dQ_dX2
    Dim Di As Double = Utilities.FindXsuchThatfxEqualsC_Newton(fx, fxDer, LnRateDeclineRatio, Di_qiRatio, 1.0E-12)
    ' With b known, the plateau rate is qp = D1*exp(b*x1)/b. The technical range is the
    ' cumulative over which the rate falls from qp to CutOffForTechnicalUR.
    Dim R_m_TA As Double = D1 * Math.Exp(Quc1 * Di) / Di
    Dim TechRange As Double = Math.Log(R_m_TA / Me.CutOffForTechnicalUR) / Di
    TechnicalUR = CumHydrocarbonAtPlateauEnd + TechRange
    dQ_dX_OnPlateau = R_m_TA

  End Sub

  Private Sub SetParametersFrom_D_and_dQ_dX_HarmonicWithSameQ(ByVal Dval As Double, ByVal dQ_dXval As Double, ByVal Quc As Double)
    ' Both inputs sit at the same cumulative, so b = D/q directly, with no iteration.
    Dim Di As Double = Dval / dQ_dXval
    Dim R_m_TA As Double = Dval * Math.Exp(Quc * Di) / Di
    Dim TechRange As Double = Math.Log(R_m_TA / Me.CutOffForTechnicalUR) / Di
    TechnicalUR = CumHydrocarbonAtPlateauEnd + TechRange
    dQ_dX_OnPlateau = R_m_TA
  End Sub

  Private Sub SetParametersFrom_D_and_dQ_dX_Ccurve(ByVal D1 As Double, ByVal Quc1 As Double, ByVal dQ_dX2 As Double, ByVal Quc2 As Double)
    Dim RateDeclineRatio As Double = dQ_dX2 / D1
    Dim fx As XtoYfunction = AddressOf Me.RateDeclineRatio

    Me.m_Quc_Decline = Quc1 : Me.m_Quc_Rate = Quc2

    Dim ur0Est, ur2Est As Double
    Dim incr As Double = Max(Math.Abs(Quc1 - Quc2), 1000.0)
    ur0Est = Max(Quc1, Quc2) + 1000
    ' RateDeclineRatio(U) equals U*f(r2)/f'(r1), which is rate/decline for a trial decline range
    ' U. First step U upwards until the ratio falls below the target. Then double U until it
    ' reaches the target again, so the secant solve starts from a bracket. Each stage throws
    ' once its ceiling (1e6, then 1e20) is passed.
    While Me.RateDeclineRatio(ur0Est) >= RateDeclineRatio
      ur0Est += incr
      If ur0Est > 1000000.0 Then Throw New DeclineCurveParameterClashException("Unable to find UR to match Decline Rate = " & D1.ToString & " and dQ/dX = " & dQ_dX2.ToString)
    End While
    ur2Est = ur0Est
    Do
      ur0Est = ur2Est : ur2Est = ur2Est * 2.0
      If ur2Est > 1.0E+20 Then Throw New DeclineCurveParameterClashException("Unable to find UR to match Decline Rate = " & D1.ToString & " and dQ/dX = " & dQ_dX2.ToString)
    Loop While Me.RateDeclineRatio(ur2Est) < RateDeclineRatio
    Dim TechnicalRange As Double = Utilities.FindXsuchThatfxEqualsC_Secant(fx, RateDeclineRatio, ur0Est, ur2Est, 0.0000000001)
    TechnicalUR = TechnicalRange + CumHydrocarbonAtPlateauEnd

    ' The curve shape does not depend on the plateau rate, so scaling the plateau rate by
    ' target/actual at the second point makes the curve pass through it exactly.
    MoveToPointOnCurves_CumHC(Quc2 + CumHydrocarbonAtPlateauEnd)
    Dim Scaling As Double = dQ_dX2 / Me.dQ_dX
    dQ_dX_OnPlateau = dQ_dX_OnPlateau * Scaling

  End Sub

  Private Sub SetParametersFrom_D_and_dQ_dX_HyperbolicWithSameQ(ByVal Dval As Double, ByVal dQ_dXval As Double, ByVal Quc As Double)
    ' For hyperbolic (ac=0), q/D = (U - x)/(bc+1), so U = x + (bc+1)*q/D. For example, bc=1,
    ' q=200, D=0.001 and x=0 give U=400000.
    Dim TechRange As Double = (Quc + (bc + 1.0) * (dQ_dXval / Dval))
    TechnicalUR = TechRange + CumHydrocarbonAtPlateauEnd

    MoveToPointOnCurves_CumHC(Quc + CumHydrocarbonAtPlateauEnd)

    Dim Scaling As Double = dQ_dXval / Me.dQ_dX
    dQ_dX_OnPlateau = dQ_dX_OnPlateau * Scaling

  End Sub

  ''' <summary>
  ''' With q = qp*f(r) and D = qp/U*f'(r), the plateau rate cancels, so q/D = U*f(r)/f'(r) depends
  ''' only on U. This function returns that ratio, with point 2 fixing the rate and point 1 fixing
  ''' the decline.
  ''' </summary>
  Private Function RateDeclineRatio(ByVal ForTechUR As Double) As Double
    Dim rcAt_m_TA, rcPrimeAt_m_TA, rcAt_m_TCut, rcPrimeAt_m_TCut As Double

    rcAt_m_TA = 1.0 - Me.m_Quc_Rate / ForTechUR
    rcPrimeAt_m_TA = ac * rcAt_m_TA + (1.0 - ac) * Math.Exp(Math.Log(rcAt_m_TA) * (bc + 1.0))
    rcAt_m_TCut = 1.0 - Me.m_Quc_Decline / ForTechUR
    rcPrimeAt_m_TCut = ac + (bc + 1.0) * (1.0 - ac) * Math.Exp(Math.Log(rcAt_m_TCut) * bc)
    Return ForTechUR * rcPrimeAt_m_TA / rcPrimeAt_m_TCut

  End Function

  ''' <summary>This function sets the decline curvature parameters given two points in dQdX Cum space</summary>
  ''' <param name="X1">first point cumulative, measured from start of the plateau</param>
  ''' <param name="dQ_dX1">Rate at X1 (oil/gas rate in decline model)</param>
  ''' <param name="X2">second point cumulative, measured from start of the plateau</param>
  ''' <param name="dQ_dX2">Rate at X2 (oil/gas rate in decline model)</param>
  ''' <param name="X_PlateauEnd">end of the plateau</param>
  ''' <param name="X_PredictionStart">start of prediction</param>
  Public Sub Set_ParametersFromTwoPointsIn_Xand_dQ_dX(ByVal X1 As Double, ByVal dQ_dX1 As Double, ByVal X2 As Double, ByVal dQ_dX2 As Double, ByVal X_PlateauEnd As Double, ByVal X_PredictionStart As Double)
    'Fits a decline curve through the two cumulative-rate pairs

    X1 -= X_PlateauEnd : X2 -= X_PlateauEnd

    Dim dq_dx_qi2, ATD, qi3 As Double


    ' X is the time-like cumulative. The rate is exponential in X, qi3 is the rate at the
    ' plateau end, and ATD = qi3/decline is the cumulative still to come.
    If Me.Equation = DeclineEquation.ftExponential Or (Me.Equation = DeclineEquation.ftCcurve And ac = 1.0) Then
      dq_dx_qi2 = Math.Log(dQ_dX1 / dQ_dX2) / (X2 - X1)
      qi3 = dQ_dX1 * Math.Exp(X1 * dq_dx_qi2)
      ATD = qi3 / dq_dx_qi2

    ElseIf Me.Equation = DeclineEquation.ftHyperbolic Then
      Dim TopOfLHR As Double = 1.0 - (dQ_dX1 / dQ_dX2) ^ (-bh)
      Dim BottomOfLHR As Double = X2 * (dQ_dX1 / dQ_dX2) ^ (-bh) - X1
      dq_dx_qi2 = TopOfLHR / (BottomOfLHR * bc)
      qi3 = dQ_dX1 * (bc * dq_dx_qi2 * X1 + 1) ^ (1 / bh)
      ATD = qi3 / dq_dx_qi2

    ElseIf Me.Equation = DeclineEquation.ftHarmonic Then

      ' For harmonic, 1/rate is linear in X. The slope D comes from the two points, and qi3 is
      ' that line extrapolated back to the plateau end.
      Dim D As Double = (1.0 / dQ_dX2 - 1.0 / dQ_dX1) / (X2 - X1)
      qi3 = 1.0 / (D * (-X1) + 1.0 / dQ_dX1)
      ATD = X2 * Math.Log(qi3 / CutOffForTechnicalUR) / (1.0 / dQ_dX2 - 1.0 / qi3)

    Else
      If IsWithinTolerance(X1, 0.0, 0.000001) Then
        Dim RrecoveryTI As Double = dQ_dX2 / dQ_dX1
        Dim rcPrimeTI As Double = xc_from_dr_dx(RrecoveryTI)
        Dim ATDratio As Double = X2 / rcPrimeTI
        ATD = dQ_dX1 * ATDratio
        qi3 = dQ_dX1
      Else

        Dim fxy As XtoYfunction = AddressOf ValueOfSecond_dQ_dX_WhenHonouringLastPrior
        m_X2_minus_XatLastPrior = X2 - X1

        'Linear EXPONENTIAL interpolation
        Dim slope As Double = Math.Log(dQ_dX1 / dQ_dX2) / (X2 - X1)

        Dim b As Double = dQ_dX1 * Math.Exp(X1 * slope)

        Dim Quc As Double = b / slope

        ' Secant search over the decline range, seeded with the exponential estimate. Each trial
        ' re-honours the prior point and compares the rate at the second point with dQ_dX2.
        ATD = Utilities.FindXsuchThatfxEqualsC_Secant_SingleEstimateStart(fxy, dQ_dX2, Quc, 0.0000000001)
        qi3 = Me.dQ_dX_OnPlateau
      End If
    End If

    ' Skipped entirely for a cut model whose plateau value would exceed 1, leaving every
    ' parameter as it was.
    If Not (TypeOf Me Is DeclineModel_Cut And qi3 > 1) Then
      'Desist from proceding with an unacceptable value

      Dim dQdX_SAVEDTemp As Double = Me.dQ_dX_OnPlateau
      Dim CumDataPHIStartTemp As Double = CumHydrocarbonAtPlateauStart
      Dim CumDataPHIEndTemp As Double = CumHydrocarbonAtPlateauEnd
      Dim TechURtemp As Double = TechnicalUR
      Try
        Me.dQ_dX_OnPlateau = qi3
        ' First pass: set the fields directly so no setter reshuffles them, then read the model
        ' cumulative at X_PredictionStart. The gap to the actual cumulative then shifts the
        ' plateau start in the second pass, which goes through the setters.
        m_CumHydrocarbonAtPlateauStart = CumHydrocarbonAtPredictionStart
        m_CumHydrocarbonAtPlateauEnd = CumHydrocarbonAtPlateauStart + qi3 * X_PlateauEnd
        m_TechnicalUR = CumHydrocarbonAtPlateauEnd + ATD
        Me.MoveToPointOnCurve_CumXfromStartOfPlateau(X_PredictionStart)

        Dim Cum_PadDueToZeroDataExclusion As Double = CumHydrocarbonAtPredictionStart - Me.CumHydrocarbon

        CumHydrocarbonAtPlateauStart = CumHydrocarbonAtPredictionStart + Cum_PadDueToZeroDataExclusion
        CumHydrocarbonAtPlateauEnd = CumHydrocarbonAtPlateauStart + qi3 * X_PlateauEnd
        TechnicalUR = CumHydrocarbonAtPlateauEnd + ATD

      Catch ex As DeclineCurveParameterClashException
        'Restore the previous values before passing the problem on
        Me.dQ_dX_OnPlateau = dQdX_SAVEDTemp
        CumHydrocarbonAtPlateauStart = CumDataPHIStartTemp
        CumHydrocarbonAtPlateauEnd = CumDataPHIEndTemp
        TechnicalUR = TechURtemp
        Throw New DeclineCurveParameterClashException(ex.Message)
      End Try
    End If


  End Sub

  ''' <summary>
  ''' Leaves TechnicalUR set to the trial value and the model re-honoured. The secant caller
  ''' relies on each call fully resetting these values.
  ''' </summary>
  Private Function ValueOfSecond_dQ_dX_WhenHonouringLastPrior(ByVal ForGivenUR As Double) As Double
    Me.m_TechnicalUR = ForGivenUR
    Set_dQ_dX_ToHonorPredictionStartOption(OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)

    MoveToPointOnCurves_CumHC(CumHydrocarbonAtPointThatPredictionStartHonours())
    Dim CumAtPrior As Double = Cumulative_X_FromStartOfPlateau ' X
    MoveToPointOnCurve_CumXfromStartOfPlateau(m_X2_minus_XatLastPrior + CumAtPrior)

    Return dQ_dX

  End Function
  ''' <summary>This move is relative to parameters specified at plateau end</summary>
  Protected Sub MoveToPointOnCurve_CumXfromStartOfPlateau(ByVal CumulativeX As Double)
    If CumulativeX < 0 Then CumulativeX = 0

    Dim TechRange As Double
    Dim Subperiod1Cum, Q2 As Double
    If dQ_dX_OnPlateau <> 0 Then
      Subperiod1Cum = (CumHydrocarbonAtPlateauEnd - CumHydrocarbonAtPlateauStart) / dQ_dX_OnPlateau
    End If
    If CumulativeX <= Subperiod1Cum Then
      m_CumHydrocarbon.Value = CumHydrocarbonAtPlateauStart + CumulativeX * dQ_dX_OnPlateau
      Exit Sub

    Else
      ' Period 2
      Q2 = CumulativeX - Subperiod1Cum
      TechRange = TechnicalUR - CumHydrocarbonAtPlateauEnd

      If ac <> 0 Then
        'EXPONENTIAL
        If TechRange > 0 Then
          If bc <> 0 Then
            Dim XcrossesOverTechUR As Double = ac * bc * Q2 * dQ_dX_OnPlateau / TechRange
            'Check for numerical overflow before taking the exponential
            If XcrossesOverTechUR <= 700 Then
              XcrossesOverTechUR = Math.Exp(XcrossesOverTechUR)
              m_CumHydrocarbon.Value = CumHydrocarbonAtPlateauEnd + TechRange * (1 - (ac / (ac - 1 + XcrossesOverTechUR)) ^ (1 / bc))
            Else
              m_CumHydrocarbon.Value = CumHydrocarbonAtPlateauEnd + TechRange
            End If
          Else
            Dim ExpXcrossoverTechUR As Double = Math.Exp(-Q2 * dQ_dX_OnPlateau / TechRange)
            m_CumHydrocarbon.Value = CumHydrocarbonAtPlateauEnd + TechRange * (1 - ExpXcrossoverTechUR)
          End If
        Else
          m_CumHydrocarbon.Value = CumHydrocarbonAtPlateauEnd
        End If
      ElseIf Equation <> DeclineEquation.ftHarmonic Then
        'HYPERBOLIC
        m_CumHydrocarbon.Value = CumHydrocarbonAtPlateauEnd + TechRange * (1 - (1 + bc * Q2 * dQ_dX_OnPlateau / TechRange) ^ (-1 / bc))
      Else
        'HARMONIC
        Q2 = CumulativeX - Subperiod1Cum
        If TechnicalUR > CumHydrocarbonAtPlateauEnd Then
          Dim CutOffSlope As Double = Math.Log(dQ_dX_OnPlateau / CutOffForTechnicalUR) / (TechnicalUR - CumHydrocarbonAtPlateauEnd)
          ' Harmonic inverse: x = ln(1 + qp*b*X)/b, with b the log-rate slope that reaches the
          ' cut-off at TechnicalUR.
          m_CumHydrocarbon.Value = CumHydrocarbonAtPlateauEnd + Math.Log(1.0 + dQ_dX_OnPlateau * CutOffSlope * Q2) / CutOffSlope

        Else
          m_CumHydrocarbon.Value = CumHydrocarbonAtPlateauEnd
        End If

      End If
    End If

  End Sub

  Public Sub Set_Plateau_dQ_dXandTechURFromTwoPointsIn_Q_and_dQ_dX(ByVal CumHydrocarbon1 As Double, ByVal dQ_dX1 As Double, ByVal CumHydrocarbon2 As Double, ByVal dQ_dX2 As Double)

    Dim c, B, dq_dxbc, dq_dxbcPrime, rp As Double
    Dim CurveCatchesUp As Double
    Dim IsCcurve As Boolean = TypeOf Me Is DeclineModel_Cut
    ' Points are swapped so that point 1 is the lower cumulative. The rate must then fall
    ' strictly from point 1 to point 2.
    If CumHydrocarbon1 > CumHydrocarbon2 Then
      Dim CumTemp As Double = CumHydrocarbon1
      CumHydrocarbon1 = CumHydrocarbon2 : CumHydrocarbon2 = CumTemp
      Dim RTemp As Double = dQ_dX1 : dQ_dX1 = dQ_dX2 : dQ_dX2 = RTemp
    End If
    If dQ_dX2 >= dQ_dX1 Then Throw New DeclineCurveParameterClashException(Me.ParentModel.ParentMsEntity.Name & " - dQ_dx (oil rate etc) must decrease with increasing Cumulative")

    Dim Q_UCplat As Double = CumHydrocarbonAtPlateauEnd

    ' A second rate at or below the technical cut-off makes that point the technical UR. Only
    ' the plateau rate is then fitted, through point 1.
    If dQ_dX2 <= CutOffForTechnicalUR Then
      dQ_dX2 = CutOffForTechnicalUR
      TechnicalUR = CumHydrocarbon2
      Me.SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(dQ_dX1, CumHydrocarbon1)
    ElseIf Q_UCplat >= CumHydrocarbon1 Then
      Dim dQ_dX_UQ_SAVED As Double = Me.dQ_dX_OnPlateau
      Try
        Me.dQ_dX_OnPlateau = dQ_dX1
        SetURwithCutOff(CumHydrocarbon2, dQ_dX2)
      Catch ex As DeclineCurveParameterClashException
        'reinstate the plateau rate
        Me.dQ_dX_OnPlateau = dQ_dX_UQ_SAVED
        Throw New DeclineCurveParameterClashException(ex.Message)
      End Try
    Else
      If Me.Equation = DeclineEquation.ftExponential Or (Me.Equation = DeclineEquation.ftCcurve And bc = 0.0) Then
        Dim Slope As Double = (dQ_dX2 - dQ_dX1) / (CumHydrocarbon2 - CumHydrocarbon1)


        ' A cut cannot exceed 1. If the line would pass 1 after the current plateau end, the
        ' plateau end moves to where the line reaches 1 and the plateau value is set to 1.
        If IsCcurve Then
          TechnicalUR = CumHydrocarbon2 + (-dQ_dX2) / Slope
          CurveCatchesUp = CumHydrocarbon1 + (1.0 - dQ_dX1) / Slope
          If Q_UCplat > CurveCatchesUp Then
            dQ_dX_OnPlateau = dQ_dX1 + (Q_UCplat - CumHydrocarbon1) * Slope
            CumHydrocarbonAtPlateauEnd = Q_UCplat
          Else
            CumHydrocarbonAtPlateauEnd = CurveCatchesUp
            dQ_dX_OnPlateau = 1.0
          End If
        Else
          TechnicalUR = CumHydrocarbon2 + (-dQ_dX2) / Slope
          dQ_dX_OnPlateau = dQ_dX1 + (Q_UCplat - CumHydrocarbon1) * Slope
          CumHydrocarbonAtPlateauEnd = Q_UCplat
        End If

      ElseIf Me.Equation = DeclineEquation.ftHyperbolic Then

        ' Since dQ_dX = qp*r^(bc+1), the ratio (q1/q2)^(1/(bc+1)) equals r1/r2 = (U - x1)/(U -
        ' x2). This solves for the range U.
        Dim RateRatioPower As Double = (dQ_dX1 / dQ_dX2) ^ (1.0 / (bc + 1.0))
        dq_dxbcPrime = (CumHydrocarbon1 - Q_UCplat - RateRatioPower * (CumHydrocarbon2 - Q_UCplat)) / (1 - RateRatioPower)

        c = (1.0 - (CumHydrocarbon1 - Q_UCplat) / dq_dxbcPrime) ^ (bc + 1.0)
        B = dQ_dX1 / c
        If IsCcurve Then
          If B > 1.0 Then
            DirectCast(Me, DeclineModel_Cut).Set_ZeroBSWendAndTechURfromTwoPoints(CumHydrocarbon1, dQ_dX1, CumHydrocarbon2, dQ_dX2)
          Else
            TechnicalUR = Q_UCplat + dq_dxbcPrime
            dQ_dX_OnPlateau = B
          End If
        Else
          TechnicalUR = Q_UCplat + dq_dxbcPrime
          dQ_dX_OnPlateau = B
        End If
      ElseIf Me.Equation = DeclineEquation.ftHarmonic Then

        Dim RatioDenominator As Double = (CumHydrocarbon2 - Q_UCplat)
        Dim Ratio1 As Double = (CumHydrocarbon1 - Q_UCplat) / RatioDenominator

        ' ln(rate) is linear in cumulative, so extrapolating it through both points to the
        ' plateau end gives the plateau rate CutTo.
        Dim CutTo As Double = Math.Exp((Ratio1 * Math.Log(dQ_dX2) - Math.Log(dQ_dX1)) / (Ratio1 - 1.0))
        dq_dxbcPrime = RatioDenominator * Math.Log(Me.CutOffForTechnicalUR / CutTo) / Math.Log(dQ_dX2 / CutTo)
        If IsCcurve Then

          If CutTo <= 1.0 Then
            TechnicalUR = Q_UCplat + dq_dxbcPrime
            dQ_dX_OnPlateau = CutTo
          Else
            ' For a cut model with an extrapolated value above 1, the cumulative where ln(cut)
            ' reaches 0 is computed, and the UR is placed from there with a plateau value of 1.
            Dim LogRateRatio As Double = Math.Log(dQ_dX1) / Math.Log(dQ_dX2)
            Q_UCplat = (LogRateRatio * CumHydrocarbon2 - CumHydrocarbon1) / (LogRateRatio - 1)
            RatioDenominator = (CumHydrocarbon2 - Q_UCplat)
            dq_dxbcPrime = RatioDenominator * Math.Log(Me.CutOffForTechnicalUR) / Math.Log(dQ_dX2)
            TechnicalUR = Q_UCplat + dq_dxbcPrime
            dQ_dX_OnPlateau = 1.0
          End If
        Else
          TechnicalUR = Q_UCplat + dq_dxbcPrime
          dQ_dX_OnPlateau = CutTo

        End If
      Else
        ' For a general C-curve, iterate on the remaining fraction at point 1 between the lower
        ' bracket and 0.99999999999. The plateau rate implied by point 2 must reproduce the rate
        ' at point 1. A Newton step falls back to the midpoint when it leaves the bracket.
        Dim TargetRate As Double = dQ_dX1
        Dim UpperFraction As Double = 0.99999999999
        Dim LowerFraction As Double = 1.0 - (CumHydrocarbon1 - Q_UCplat) / (CumHydrocarbon2 - Q_UCplat)
        Dim hcFractionToUltRec As Double = (CumHydrocarbon2 - Q_UCplat) / (CumHydrocarbon1 - Q_UCplat)
        dq_dxbc = 1.0 - (1.0 - UpperFraction) * hcFractionToUltRec
        Dim dQ_dX_effUpper As Double = dQ_dX2 / (ac * dq_dxbc + (1.0 - ac) * Math.Exp(Math.Log(dq_dxbc) * (bc + 1.0)))
        dq_dxbc = 1.0 - (1.0 - LowerFraction) * hcFractionToUltRec
        Dim dQ_dX_effLower As Double = dQ_dX2 / (ac * dq_dxbc + (1.0 - ac) * Math.Exp(Math.Log(dq_dxbc) * (bc + 1.0)))

        Dim r_effUpper, r_effLower, dQ_dX_effTrial, r_effTrial As Double
        r_effUpper = dQ_dX_effUpper * (ac * UpperFraction + (1.0 - ac) * Math.Exp(Math.Log(UpperFraction) * (bc + 1.0)))
        r_effLower = ac * LowerFraction + (1.0 - ac) * Math.Exp(Math.Log(LowerFraction) * (bc + 1.0))

        Do
          rp = dQ_dX_effUpper * (ac + (1.0 - ac) * Math.Exp(Math.Log(UpperFraction) * bc) * (bc + 1.0))
          If rp <> 0.0 Then
            dq_dxbcPrime = UpperFraction - (r_effUpper - TargetRate) / rp
          Else
            dq_dxbcPrime = -10000000000.0
          End If

          'Bisection method with Midpoint
          If dq_dxbcPrime <= LowerFraction Or dq_dxbcPrime >= UpperFraction Then dq_dxbcPrime = (UpperFraction + LowerFraction) / 2.0

          dq_dxbc = 1.0 - (1.0 - dq_dxbcPrime) * hcFractionToUltRec
          dQ_dX_effTrial = dQ_dX2 / (ac * dq_dxbc + (1.0 - ac) * Math.Exp(Math.Log(dq_dxbc) * (bc + 1.0)))
          r_effTrial = dQ_dX_effTrial * (ac * dq_dxbcPrime + (1.0 - ac) * Math.Exp(Math.Log(dq_dxbcPrime) * (bc + 1.0)))

          If r_effTrial < TargetRate Then
            UpperFraction = dq_dxbcPrime
            dQ_dX_effUpper = dQ_dX_effTrial
            r_effUpper = r_effTrial
          Else
            LowerFraction = dq_dxbcPrime
          End If

        Loop While Math.Abs(r_effTrial - TargetRate) > 0.000000000000001 And Math.Abs(UpperFraction - LowerFraction) > 0.000000000000001
        If IsCcurve Then
          If dQ_dX_effTrial > 1 Then
            DirectCast(Me, DeclineModel_Cut).Set_ZeroBSWendAndTechURfromTwoPoints(CumHydrocarbon1, dQ_dX1, CumHydrocarbon2, dQ_dX2)
          Else
            ' Once the remaining fraction r1 at point 1 is known, the range is x1/(1 - r1).
            TechnicalUR = Q_UCplat + ((CumHydrocarbon1 - Q_UCplat) / (1.0 - dq_dxbcPrime))
            dQ_dX_OnPlateau = dQ_dX_effTrial
          End If
        Else
          TechnicalUR = Q_UCplat + ((CumHydrocarbon1 - Q_UCplat) / (1.0 - dq_dxbcPrime))
          dQ_dX_OnPlateau = dQ_dX_effTrial
        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' Keeps the plateau rate and plateau end, then finds bc and the UR so the curve passes through
  ''' both points. If bc comes out outside (-0.999, 999], infinite or NaN, the model is left
  ''' unchanged.
  ''' </summary>
  Public Sub Set_bcAndTechURFromTwoPoints(ByVal CumHydrocarbon1 As Double, ByVal dQ_dX1 As Double, ByVal CumHydrocarbon2 As Double, ByVal dQ_dX2 As Double)


    If CumHydrocarbon1 > CumHydrocarbon2 Then
      Dim CumTemp As Double = CumHydrocarbon1
      CumHydrocarbon1 = CumHydrocarbon2 : CumHydrocarbon2 = CumTemp
      Dim RTemp As Double = dQ_dX1 : dQ_dX1 = dQ_dX2 : dQ_dX2 = RTemp
    End If
    Dim dq_dxbc, hcFractionToSplittingCum, LowerFraction, dq_dxbcPrime, hcFractionToUltRec As Double
    Dim bc_Trial, bc_Upper, bc_Lower As Double
    Dim R_in As Double = dQ_dX1 / dQ_dX_OnPlateau

    Dim CumEndOrig As Double = CumHydrocarbonAtPlateauEnd
    ' A second rate at or below 1e-8 of the plateau rate is treated as the end of the curve.
    ' Point 2 is then the UR, and bc follows from point 1 alone.
    If dQ_dX2 <= 0.00000001 * dQ_dX_OnPlateau Then
      hcFractionToSplittingCum = 1.0 - (CumHydrocarbon1 - CumEndOrig) / (CumHydrocarbon2 - CumEndOrig)

      bc_Trial = bc_from_r_and_dr_dx(hcFractionToSplittingCum, R_in, ac)
      ' 1e6 is the no-solution result of bc_from_r_and_dr_dx.
      If bc_Trial = 1000000.0 Then Exit Sub
    Else
      Dim rz_eff, r_eff, dFr_dx_eff As Double
      If ac = 0.0 Then
        dq_dxbc = 0.99999999999
      Else
        Dim Hyperbolic As Double = (1.0 - dQ_dX1 / dQ_dX_OnPlateau / ac)
        Dim HyperbolicTerminal As Double
        If Hyperbolic > 0 Then
          HyperbolicTerminal = (CumHydrocarbon1 - CumEndOrig) / Hyperbolic
        Else
          HyperbolicTerminal = 1.0E+40
        End If

        Hyperbolic = (1.0 - dQ_dX2 / dQ_dX_OnPlateau / ac)
        Dim acTerminal As Double
        If Hyperbolic > 0 Then
          acTerminal = (CumHydrocarbon2 - CumEndOrig) / Hyperbolic
        Else
          acTerminal = 1.0E+40
        End If
        Dim URHyperbolic As Double
        If HyperbolicTerminal < acTerminal Then
          URHyperbolic = HyperbolicTerminal
        Else
          URHyperbolic = acTerminal
        End If

        dq_dxbc = 1.0 - (CumHydrocarbon1 - CumEndOrig) / URHyperbolic
        If dq_dxbc > 0.99999999999 Then dq_dxbc = 0.99999999999
      End If
      LowerFraction = 1.0 - (CumHydrocarbon1 - CumEndOrig) / (CumHydrocarbon2 - CumEndOrig)
      hcFractionToUltRec = (CumHydrocarbon2 - CumEndOrig) / (CumHydrocarbon1 - CumEndOrig)

      dq_dxbcPrime = 1.0 - (1.0 - dq_dxbc) * hcFractionToUltRec
      bc_Upper = bc_from_r_and_dr_dx(dq_dxbcPrime, dQ_dX2 / dQ_dX_OnPlateau, ac)

      dq_dxbcPrime = 1.0 - (1.0 - LowerFraction) * hcFractionToUltRec
      bc_Lower = bc_from_r_and_dr_dx(dq_dxbcPrime, dQ_dX2 / dQ_dX_OnPlateau, ac)

      rz_eff = ac * dq_dxbc + (1.0 - ac) * Math.Exp(Math.Log(dq_dxbc) * (bc_Upper + 1.0))
      r_eff = ac * LowerFraction + (1.0 - ac) * Math.Exp(Math.Log(LowerFraction) * (bc_Lower + 1.0))

      Do
        dFr_dx_eff = ac + (1.0 - ac) * Math.Exp(Math.Log(dq_dxbc) * bc_Upper) * (bc_Upper + 1.0)
        If dFr_dx_eff <> 0.0 Then
          hcFractionToSplittingCum = dq_dxbc - (rz_eff - R_in) / dFr_dx_eff
        Else
          hcFractionToSplittingCum = -10000000000.0
        End If

        'Bisection method with Midpoint
        If hcFractionToSplittingCum <= LowerFraction Or hcFractionToSplittingCum >= dq_dxbc Then hcFractionToSplittingCum = (dq_dxbc + LowerFraction) / 2.0

        dq_dxbcPrime = 1.0 - (1.0 - hcFractionToSplittingCum) * hcFractionToUltRec
        bc_Trial = bc_from_r_and_dr_dx(dq_dxbcPrime, dQ_dX2 / dQ_dX_OnPlateau, ac)

        r_eff = ac * hcFractionToSplittingCum + (1.0 - ac) * Math.Exp(Math.Log(hcFractionToSplittingCum) * (bc_Trial + 1.0))

        If r_eff < R_in Then
          dq_dxbc = hcFractionToSplittingCum
          bc_Upper = bc_Trial
          rz_eff = r_eff
        Else
          LowerFraction = hcFractionToSplittingCum
          bc_Lower = bc_Trial
        End If

      Loop While Math.Abs(r_eff - R_in) > 0.000000000000001 And Math.Abs(dq_dxbc - LowerFraction) > 0.000000000000001
    End If
    If bc_Trial <= -0.999 Or bc_Trial > 999.0 Then Exit Sub
    If Double.IsInfinity(bc_Trial) Or Double.IsNaN(bc_Trial) Then Exit Sub
    TechnicalUR = CumEndOrig + (CumHydrocarbon1 - CumEndOrig) / (1.0 - hcFractionToSplittingCum)
    Me.bc = bc_Trial
    ' Restores the plateau end after TechnicalUR is set, since the UR setter may have pulled it
    ' down.
    CumHydrocarbonAtPlateauEnd = CumEndOrig


  End Sub

  ''' <summary>
  ''' Solves a*R + (1-a)*R^(b+1) = dr_dx for b. a=1 or R&lt;=0 leaves b without effect and returns
  ''' 2, and 1e6 marks that no positive solution exists. For example, a=0, R=0.5 and dr_dx=0.25
  ''' give b=1.
  ''' </summary>
  Public Function bc_from_r_and_dr_dx(ByVal R As Double, ByVal dr_dx As Double, ByVal a As Double) As Double
    If R <= 0 Or a = 1.0 Then
      Return 2.0
    Else
      Dim dr_dxPrime As Double = (dr_dx / R - a) / (1.0 - a)

      'b = Log{(dr/dx / R - ac)/(1-ac)} / Log{R}
      Dim RateDecline As Double
      If dr_dxPrime <= 0 Then
        RateDecline = 1000000.0
      Else
        RateDecline = Math.Log(dr_dxPrime) / Math.Log(R)
      End If
      ' Keeps b above -1, where the power law would stop declining.
      If RateDecline < -1.0 Then RateDecline = -0.999999999
      Return RateDecline
    End If
  End Function
  ''' <summary>
  ''' Rescales the plateau rate so the curve passes through the given point, keeping shape and UR.
  ''' The present point on the curve is restored at the end.
  ''' </summary>
  Public Sub SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(ByVal dQ_dX_AtPoint As Double, ByVal HydrocarbonCumulativeAtPoint As Double)
    Dim IsCcurve As Boolean = TypeOf Me Is DeclineModel_Cut
    Dim r, r_eff, rp, QSAVED As Double
    Dim NewPlateauRate As Double

    ' A cut a hair above 1 (below 1.001) is rounded to 1. A larger value throws.
    If IsCcurve AndAlso dQ_dX_AtPoint > 1.0 Then
      If dQ_dX_AtPoint < 1.001 Then
        dQ_dX_AtPoint = 1.0
      Else
        Dim DetailedMsg As String = ParentModel.ParentMsEntity.Name & " [" & ParentModel.ParentAsScenarioEntity.ParentScenario.ScenarioName & "]"
        Throw New DeclineCurveParameterClashException("Attempt to set water-cut less than zero for " & DetailedMsg & " " & LCase(Me.HydrocarbonFluid.ToString) & ". Check values of a, b, hydrocarbon rate and hydrocarbon cumulative at start of prediction")

      End If
    End If


    ' A point on the plateau carries the plateau rate itself.
    If HydrocarbonCumulativeAtPoint <= CumHydrocarbonAtPlateauEnd Then
      dQ_dX_OnPlateau = dQ_dX_AtPoint
      Exit Sub
    End If

    QSAVED = CumHydrocarbon

    MoveToPointOnCurves_CumHC(HydrocarbonCumulativeAtPoint)

    If Equation <> DeclineEquation.ftHarmonic Then
      r = Me.rc
      If r >= 1.0 Then
        r_eff = 1.0
      Else
        r_eff = ac * r + (1.0 - ac) * Math.Exp(Math.Log(r) * (bc + 1.0))
      End If
      If r_eff <= 0.0 Then
        Dim DetailedMsg As String = ParentModel.ParentMsEntity.Name & " [" & ParentModel.ParentAsScenarioEntity.ParentScenario.ScenarioName & "]"
        Throw New DeclineCurveParameterClashException("Decline dr_dx is non-positive for " & DetailedMsg & " " & LCase(Me.HydrocarbonFluid.ToString) & ". Check values of a, b, hydrocarbon rate and hydrocarbon cumulative at start of prediction")
      End If
      NewPlateauRate = dQ_dX_AtPoint / r_eff
    Else
      rp = (HydrocarbonCumulativeAtPoint - CumHydrocarbonAtPlateauEnd) / (TechnicalUR - CumHydrocarbonAtPlateauEnd)
      ' Harmonic: q = qp^(1-rp)*cut-off^rp, so qp = (q*cut-off^-rp)^(1/(1-rp)). For example,
      ' q=100, cut-off 10 and rp=0.5 give 1000.
      NewPlateauRate = (dQ_dX_AtPoint * CutOffForTechnicalUR ^ (-rp)) ^ (1 / (1 - rp))
    End If
    If Not (IsCcurve And NewPlateauRate > 1.0) Then
      dQ_dX_OnPlateau = NewPlateauRate
    Else
      ' A cut model whose plateau value would exceed 1 is handed to the cut model's own
      ' two-point routine, with the UR held at the technical cut-off.
      DirectCast(Me, DeclineModel_Cut).Set_ZeroBSWendAndTechURfromTwoPoints(HydrocarbonCumulativeAtPoint, dQ_dX_AtPoint, TechnicalUR, CutOffForTechnicalUR)
    End If
    'Restore the point on the curve
    MoveToPointOnCurves_CumHC(QSAVED)
  End Sub

  Public Sub SetRateCurveURandPlateauFractionFromRatesAndOperatingDays_PossObsolete(NewHydrocarbonRateOnPlateau As Double, PlateauDurationInOperatingDays As Double, HydrocarbonRateAfterDecline As Double, DeclineDurationInOperatingDays As Double, Optional UseChartOperatingOrCalendarOption As Boolean = False)

  End Sub

  Public Sub SetCutCurveURandPlateauFractionFromCutAndCumLiquid_PossObsolete(ByRef NewHydrocarbonCutOnPlateau As Double, ByRef PlateauDurationInCumLiquid As Double, ByRef HydrocarbonCutAfterDecline As Double, ByRef DeclineDurationInCumLiquid As Double)

  End Sub


  Private Function Default_a(ByRef b As Double) As Double
    If b = 0 Then
      Return 10000000000.0
    ElseIf b < 1.618 Then
      Return 1.0 + 1.0 / b
    Else
      Return 1.0 / (b - 1.0)
    End If
  End Function

  Public ReadOnly Property CumHydrocarbonForInputOfDeclineRate As Double
    Get
      ' Decline input is never placed before the plateau end.
      Dim CumAdjStartTemp As Double = Me.CumHydrocarbonForInputOfRate
      If CumAdjStartTemp < CumHydrocarbonAtPlateauEnd Then
        Return CumHydrocarbonAtPlateauEnd
      Else
        Return CumAdjStartTemp
      End If
    End Get
  End Property

  Public ReadOnly Property CumHydrocarbonForInputOfRate As Double
    Get
      If FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
        Return CumHydrocarbonAtPlateauEnd
      Else
        Return CumHydrocarbonAtPredictionStart
      End If
    End Get
  End Property

  Public ReadOnly Property CumHydrocarbonAtPredictionStart As Double
    Get
      If ParentModel IsNot Nothing Then
        Dim Source As IProductionSource = ParentModel.ParentAsSource
        If Me.HydrocarbonFluid = DeclineModel.HydrocarbonFluids.Oil Then
          Return Source.CumOilAtPredStart
        Else
          Return Source.CumProdGasAtPredStart
        End If
      Else
        Return 0.0
      End If

    End Get
  End Property


  Private m_ParentOilWaterDeclineModel As DeclineModel_OilWater

  Private m_HydrocarbonFluid As DeclineModel.HydrocarbonFluids
  Public ReadOnly Property HydrocarbonFluid As DeclineModel.HydrocarbonFluids
    Get
      Return m_HydrocarbonFluid
    End Get
  End Property

  Public Sub New(ByVal HCFluid As DeclineModel.HydrocarbonFluids, ByVal ParentProdModel As ProductionModel)
    Me.m_HydrocarbonFluid = HCFluid
    Me.Equation = DeclineEquation.ftExponential
    m_ParentModel = ParentProdModel

  End Sub


  Friend Sub New(ByVal HCFluid As DeclineModel.HydrocarbonFluids)
    Me.m_HydrocarbonFluid = HCFluid
    Me.Equation = DeclineEquation.ftExponential
  End Sub
  Public Sub New(ByVal Parent_Oil_Water_DeclineModel As DeclineModel_OilWater)
    Me.New(HydrocarbonFluids.Oil, Parent_Oil_Water_DeclineModel.ParentModel)
    m_ParentOilWaterDeclineModel = Parent_Oil_Water_DeclineModel

  End Sub

  Public ReadOnly Property ParentOilWaterDeclineModel As DeclineModel_OilWater
    Get
      Return m_ParentOilWaterDeclineModel
    End Get
  End Property

#End Region

#Region "Subsidiary trends"

  Friend Delegate Function TestOnSubsidiaryTrendLinearFitValidity(InitialValue As Double, TerminalValue As Double) As Boolean


  Friend Function GetSubsidiaryTrendFromTwoPoints(CumHydrocarbon_1 As Double, Subsidiary_1 As Double, CumHydrocarbon_2 As Double, Subsidiary_2 As Double, ActionOnNegativeValues As DeclineModel.SubsidiaryTrendActionOnNegativeValues, AllowNegativeTerminalValue As Boolean, IsTrendingInPlateau As Boolean) As Double()
    Dim ReturnArray(1) As Double

    Dim XRefStart As Double
    If IsTrendingInPlateau Then
      XRefStart = CumHydrocarbonAtPlateauStart
    Else
      XRefStart = CumHydrocarbonAtPlateauEnd
    End If
    If CumHydrocarbon_1 < XRefStart Then CumHydrocarbon_1 = XRefStart
    If CumHydrocarbon_2 > Me.TechnicalUR Then CumHydrocarbon_2 = Me.TechnicalUR

    ReturnArray = GetYValuesAtReferencePointsFromLineThroughTwoPoints(CumHydrocarbon_1, Subsidiary_1, CumHydrocarbon_2, Subsidiary_2, XRefStart, Me.TechnicalUR)

    ' VB's And binds tighter than Or, so a negative start value always triggers this. A negative
    ' terminal value triggers it only when not allowed.
    If ReturnArray(0) < 0.0 Or ReturnArray(1) < 0.0 And Not AllowNegativeTerminalValue Then
      If ActionOnNegativeValues = SubsidiaryTrendActionOnNegativeValues.MakeNoChange Then
        ReturnArray(0) = Double.NaN
        ReturnArray(1) = Double.NaN
      Else
        Dim NegativeSuppressedX As Double
        If ReturnArray(0) < 0.0 Then
          NegativeSuppressedX = XRefStart
        Else
          NegativeSuppressedX = Me.TechnicalUR
        End If

        Dim HonouredX As Double
        Dim HonouredY As Double
        If ActionOnNegativeValues = SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint Then
          HonouredX = CumHydrocarbon_1
          HonouredY = Subsidiary_1
        Else 'ACTION=HONOUR SECOND POINT
          HonouredX = CumHydrocarbon_2
          HonouredY = Subsidiary_2
        End If
        ' Redraws the line through zero at the offending end and through the honoured point.
        ReturnArray = GetYValuesAtReferencePointsFromLineThroughTwoPoints(NegativeSuppressedX, 0.0, HonouredX, HonouredY, XRefStart, Me.TechnicalUR)
      End If
    End If

    Return ReturnArray

  End Function

  Private Function GetYValuesAtReferencePointsFromLineThroughTwoPoints(x1 As Double, y1 As Double, x2 As Double, y2 As Double, xRef1 As Double, xRef2 As Double) As Double()
    Dim yRef1, yRef2 As Double
    ' Coincident x values give a flat line at y1.
    If x1 = x2 Then
      yRef1 = y1
      yRef2 = y1
    Else
      Dim Slope As Double = (y2 - y1) / (x2 - x1)
      Dim Intercept As Double = y1 - Slope * x1
      yRef1 = Slope * xRef1 + Intercept
      yRef2 = Slope * xRef2 + Intercept
    End If
    Return {yRef1, yRef2}
  End Function

#End Region

#Region "LiquidEstimates"

  Public ReadOnly Property CumLiquidFromPlateauStartAtPredictionStart As Double
    Get

      ' Temporarily moves the point on the curve and restores it afterwards.
      Dim CumForThis As Double = CumHydrocarbon
      Me.MoveToPointOnCurves_CumHC(CumHydrocarbonAtPredictionStart)
      Dim CumLiq As Double = CumulativeLiquidFromStartOfPlateau
      Me.MoveToPointOnCurves_CumHC(CumForThis)

      Return CumLiq
    End Get
  End Property

  ''' <summary>Cumulative liquid at the present point on the curve</summary>
  Public ReadOnly Property CumulativeLiquid As Double
    Get
      ' Offsets the model's liquid so that at the prediction start it equals cumulative water
      ' plus oil at that date.
      Return CumulativeLiquidFromStartOfPlateau + ParentModel.ParentAsSource.CumWaterAtPredStart + ParentModel.ParentAsSource.CumOilAtPredStart - CumLiquidFromPlateauStartAtPredictionStart
    End Get
  End Property

  Public Overridable Sub MoveToPointOnCurves_CumLiquid(CumLiquid As Double)
    Dim CumLiqFromPlateauStart As Double = CumLiquid - ParentModel.ParentAsSource.CumWaterAtPredStart - ParentModel.ParentAsSource.CumOilAtPredStart + CumLiquidFromPlateauStartAtPredictionStart

    MoveToPointOnCurves_CumLiqFromPlateauStart(CumLiqFromPlateauStart)

  End Sub

#End Region

#Region " IDisposable Support "

  Public Sub Dispose() Implements IDisposable.Dispose
    ' The parent is only released, not disposed.
    m_ParentModel = Nothing ' don't dispose the object but assign to nothing
    m_CumHydrocarbon.Dispose()
    m_CumHydrocarbon = Nothing
  End Sub

#End Region

End Class
