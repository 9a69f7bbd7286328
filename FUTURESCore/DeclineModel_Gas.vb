Option Strict On
Option Explicit On
Option Infer Off

#Region "Decline Model Class"
''' <summary>
''' Gas decline model that carries condensate and water as ratios to gas (CGR, WGR). Each ratio is a
''' linear trend in cumulative gas, from which cumulative condensate and water are derived.
''' </summary>
Public Class DeclineModel_Gas
    Inherits DeclineModel_Rate

#Region "FIELDS"
    ''' <summary>
    ''' Initial ratios apply at plateau end and terminal ratios at TechnicalUR (see Cgr_m).
    ''' </summary>
    Private m_Wgr_Initial, m_Cgr_Initial, m_Wgr_Terminal, m_Cgr_Terminal As Double
    Private m_IsCgrChangingInPlateau As Boolean = False
#End Region

#Region "CONSTRUCTION"
    Public Sub New(ByVal ParentProdModel As ProductionModel)
        MyBase.New(DeclineModel.HydrocarbonFluids.Gas, ParentProdModel)

        Me(False) = 20
    End Sub
#End Region

#Region "PROPERTIES"
    Protected Overrides Function GetArray_Measured_dQ_dX() As Double()
        Dim RetArray() As Double
        Dim P As DatabaseProductionProfile = Me.PrimaryMeasuredProductionProfile
        ' Returns Nothing when there is no measured profile or it holds no data; callers must
        ' handle Nothing.
        If P Is Nothing OrElse P.NoDataFound Then Return Nothing
        With P
            RetArray = .ProdGas.GetArray_RatePerProductionDay(False)
        End With
        Return RetArray
    End Function

    Friend Overrides Function GetArray_MeasuredCumulative() As Double()
        Dim P As DatabaseProductionProfile = Me.PrimaryMeasuredProductionProfile

        If P Is Nothing OrElse P.NoDataFound Then Return Nothing
        With P
            Return .ProdGas.GetCumArray(False)
        End With
    End Function
#End Region

#Region "Modified Auto-Fit"
    Friend Function AutoFitCgrWgrTrends() As Boolean
        Dim Trend_Array() As Double
        ' get CGR trend; then WGR
        Trend_Array = Me.PrimaryMeasuredProductionProfile.CGR.GetArray(False, 1, Double.NaN)
        ' With no CGR data, neither trend is refitted.
        If Trend_Array Is Nothing Then Return False
        Dim CumAtStartOfFit As Double = Double.NaN
        Dim CgrOrWgrAtStartOfFit As Double = Double.NaN
        ' With MaintainCurrentRate, both anchors stay NaN and the fit is given no start point.
        If Me.CgrWgrStartOption <> ParameterSpecification.UserSpecified Then
            CumAtStartOfFit = Me.CumProdGasAtPointThatCgrWgrStartHonours
            CgrOrWgrAtStartOfFit = Me.CgrAtPointThatPredictionStartHonours
        End If
        ' fit Subsidiary trend or set to NaN
        Dim NewParameters() As Double = Me.AutoFitSubsidiaryTrend(Trend_Array, CumAtStartOfFit, CgrOrWgrAtStartOfFit, Nothing)
        ' only set values for this trend if a good trend was found -- else, leave as is
        If Double.IsNaN(NewParameters(0)) Then
            ' Returning here leaves the WGR trend untouched. A failed WGR fit below returns False
            ' after the CGR trend has already been replaced.
            Return False
        Else
            Cgr_Initial = NewParameters(0)
            Cgr_Terminal = NewParameters(1)
        End If

        ' get WGR trend
        Trend_Array = Me.PrimaryMeasuredProductionProfile.WGR.GetArray(False, 1, Double.NaN)
        ' The cumulative anchor found for CGR is reused; only the ratio anchor changes.
        If Me.CgrWgrStartOption <> ParameterSpecification.UserSpecified Then
            CgrOrWgrAtStartOfFit = Me.WgrAtPointThatPredictionStartHonours
        End If
        ' fit Subsidiary trend or set to NaN
        NewParameters = Me.AutoFitSubsidiaryTrend(Trend_Array, CumAtStartOfFit, CgrOrWgrAtStartOfFit, Nothing)
        ' only set values for this trend if a good trend was found -- else, leave as is
        If Double.IsNaN(NewParameters(0)) Then
            Return False
        Else
            Wgr_Initial = NewParameters(0)
            Wgr_Terminal = NewParameters(1)
        End If
        Return True
    End Function
#End Region


    Public ReadOnly Property ParameterSummaryDisplayString() As String
        Get
            Dim sb As New Text.StringBuilder
            Dim scDisplayString As String
            Dim rateDisplayString As String
            Dim rccFactor As Double
            scDisplayString = "GAS"
            ' Only the exact string "Metric" selects metric units; any other value shows field
            ' units.
            If Me.ParentModel.ParentMsEntity.ParentModel.Units = "Metric" Then
                rateDisplayString = " km³/d"
                ' Cubic metres per cubic foot, so kscf/d times this gives thousand m³/d: 1000
                ' kscf/d shows as about 28 km³/d.
                rccFactor = ftKSCFtoKM3
            Else
                rateDisplayString = " kscf/d"
                rccFactor = 1
            End If
            sb.Append(ParentModel.AutoFitStatusString)
            ' Reading this property moves the model's current point to prediction start. Callers
            ' relying on an earlier position must move back.
            MoveToPointOnCurves_CumHC(CumHydrocarbonAtPredictionStart)
            sb.Append(scDisplayString & " AT RUN START" & vbLf & _
                "Rate = " & Math.Round(HydrocarbonRate * ParentModel.FactorToConvertFromOperatingDayRateToChartRate * rccFactor) & rateDisplayString)
            sb.Append(vbLf & "d_nom = " & Math.Round(d_Nominal_PerOperatingYear * 100, 1) & "% per op year")
            sb.Append(vbLf & "D_eff = " & Math.Round(Deff_PerCalendarYear * 100, 1) & "% per cal year")
            sb.Append(vbLf & Me.ParameterValuesString)
            Return sb.ToString
        End Get
    End Property

    Public ReadOnly Property CondensateParameterSummaryDisplayString() As String
        Get
            Dim sb As New Text.StringBuilder
            Dim units As String, cumUnits As String
            Dim CondensateUR As Double
            Dim RemainingCondensate As Double
            If Me.ParentModel.ParentMsEntity.ParentModel.Units = "Metric" Then
                units = " m³/km³"
                cumUnits = " MM m³"
            Else
                units = " stb/MMscf"
                cumUnits = " MM stb"
            End If
            ' Same side effect: the current point moves to prediction start.
            MoveToPointOnCurves_CumHC(CumHydrocarbonAtPredictionStart)
            sb.Append("CGR AT RUN START" & vbLf & " = " & ParentModel.ParentMsEntity.ParentModel.ConvertFromFieldToGuiUnitsString(Cgr, PhysicalQuantityList.ftCGR, 1000, 1000, "G12", 0) & units)
            ' CType throws if the scenario parent is not WellProperties.
            CondensateUR = CType(Me.ParentModel.ParentAsScenarioEntity, WellProperties).OilUR_LimitIgnoringReserveMultiplier
            ' The UR limit less cumulative oil at prediction start; negative once that limit has
            ' been passed.
            RemainingCondensate = CondensateUR - Me.ParentModel.ParentAsSource.CumOilAtPredStart
            sb.Append(vbLf & "---CONDENSATE---")
            sb.Append(vbLf & "UR = ")
            sb.Append(Me.ParentModel.ParentMsEntity.ParentModel.ConvertFromFieldToGuiUnitsString(CondensateUR, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001, "G12", 0) & cumUnits)
            sb.Append(vbLf & "Remaining = ")
            sb.Append(Me.ParentModel.ParentMsEntity.ParentModel.ConvertFromFieldToGuiUnitsString(RemainingCondensate, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001, "G12", 0) & cumUnits)
            Return sb.ToString
        End Get
    End Property

#Region " Set of Methods that reflect the shape of the ellipse-hyperbola that is Cgr model "
    Public Property Cgr_Initial() As Double
        Set(ByVal Value As Double)
            If Value < 0 Or Double.IsNaN(Value) Then Value = 0
            m_Cgr_Initial = Value
        End Set
        Get
            Return m_Cgr_Initial
        End Get
    End Property

    Public Property Wgr_Initial() As Double
        Set(ByVal Value As Double)
            If Value < 0 Or Double.IsNaN(Value) Then Value = 0
            m_Wgr_Initial = Value
        End Set
        Get
            Return m_Wgr_Initial
        End Get
    End Property

    Public Property Cgr_Terminal() As Double
        Set(ByVal Value As Double)
            ' VB's And binds tighter than Or, so NaN always becomes zero, but a negative terminal
            ' is kept for the LanviRix client variant. Or and And do not short-circuit, so the
            ' parent chain is read on every set, even for NaN.
            If Double.IsNaN(Value) Or Value < 0 And Me.ParentModel.ParentMsEntity.ParentModel.ClientVariant <> ClientVariants.RenaissanceGalmelia Then Value = 0
            m_Cgr_Terminal = Value
        End Set
        Get
            Return m_Cgr_Terminal
        End Get
    End Property

    Public Property Wgr_Terminal() As Double
        Set(ByVal Value As Double)
            ' Same rules as Cgr_Terminal: NaN always becomes zero, and a negative value is kept
            ' only for the LanviRix client variant.
            If Double.IsNaN(Value) Or Value < 0 And Me.ParentModel.ParentMsEntity.ParentModel.ClientVariant <> ClientVariants.RenaissanceGalmelia Then Value = 0
            m_Wgr_Terminal = Value
        End Set
        Get
            Return m_Wgr_Terminal
        End Get
    End Property

    ''' <summary>
    ''' When True, Cgr uses rc_FullRange and dragged CGR points may sit inside the plateau. WGR
    ''' ignores this flag.
    ''' </summary>
    Public Property IsCgrChangingInPlateau() As Boolean
        Get
            Return m_IsCgrChangingInPlateau
        End Get
        Set(ByVal Value As Boolean)
            m_IsCgrChangingInPlateau = Value
        End Set
    End Property

    Public ReadOnly Property Cgr() As Double
        Get
            Dim rcFullRange As Double = If(IsCgrChangingInPlateau = True, Me.rc_FullRange(), Me.rc())
            ' Linear blend between the two ends, weighted by the position factor. With Cgr_Initial
            ' 50, Cgr_Terminal 10 and a factor of 0.25, Cgr = 10 + 0.25 * 40 = 20. The full-range
            ' factor is used only when CGR may change during plateau.
            Dim Ret As Double = Cgr_Terminal + rcFullRange * (Cgr_Initial - Cgr_Terminal)
            ' NaN >= 0 is False, so this catches a NaN result as well as a negative one, and both
            ' come back as zero.
            If Ret >= 0 = False Then Ret = 0
            Return Ret
        End Get
    End Property

    Public ReadOnly Property Wgr() As Double
        Get
            ' Always uses rc and never rc_FullRange. SetWgrTrendFromTwoPoints passes False for the
            ' plateau flag to match.
            Dim Ret As Double = Wgr_Terminal + Me.rc * (Wgr_Initial - Wgr_Terminal)
            If Ret >= 0 = False Then Ret = 0
            Return Ret
        End Get
    End Property

    Public Property Cgr_AtChosenStart() As Double
        Get
            ' The core setting decides whether this reads and writes the plateau-end initial ratio
            ' or the ratio at prediction start. The second path moves the current point to
            ' prediction start.
            If FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                Return Cgr_Initial
            Else
                ' get current Cgr
                Me.MoveToPointOnCurves_CumHC(Me.CumHydrocarbonAtPredictionStart)
                Return Me.Cgr
            End If
        End Get
        Set(ByVal Value As Double)
            If FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                m_Cgr_Initial = Value
            Else
                ' set trend so that Cgr rate will be the same as new value --> use DARR + func since rc defined in terms of it
                Me.MoveToPointOnCurves_CumHC(Me.CumHydrocarbonAtPredictionStart)
                Dim Temp As Double = rc
                ' A factor of zero or below is replaced by 1e-9 to avoid dividing by zero; the
                ' resulting initial ratio can then be extremely large.
                If Temp <= 0 Then Temp = 0.000000001
                ' Inverts the blend in Cgr, so that Cgr at prediction start equals Value. With
                ' Cgr_Terminal 10, Value 20 and rc 0.25, the new initial is 10 + 10 / 0.25 = 50.
                ' The field is written directly, so the clamping in Cgr_Initial does not apply
                ' here.
                m_Cgr_Initial = Cgr_Terminal + (Value - Cgr_Terminal) / Temp
            End If
        End Set
    End Property

    Public Property Wgr_AtChosenStart() As Double
        Get
            If FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                Return Wgr_Initial
            Else
                ' get current Wgr
                Me.MoveToPointOnCurves_CumHC(Me.CumHydrocarbonAtPredictionStart)
                Return Me.Wgr
            End If
        End Get
        Set(ByVal Value As Double)
            If FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                m_Wgr_Initial = Value
            Else
                ' set trend so that Wgr rate will be the same as new value --> use DARR + func since rc defined in terms of it
                Me.MoveToPointOnCurves_CumHC(Me.CumHydrocarbonAtPredictionStart)
                Dim Temp As Double = rc
                If Temp <= 0 Then Temp = 0.000000001
                m_Wgr_Initial = Wgr_Terminal + (Value - Wgr_Terminal) / Temp
            End If
        End Set
    End Property
#End Region

#Region "Set 2 Values and get others using the Average ROC concept/Method"

    ''' <summary>
    ''' Fits the CGR trend through two (cumulative gas, CGR) points. When the fit returns NaN, the
    ''' trend keeps its old values. The Not (... &lt;&gt; LanviRix) argument is True exactly for the
    ''' LanviRix variant. Results pass through the property setters, so they are clamped as those
    ''' setters allow.
    ''' </summary>
    Public Sub SetCgrTrendFromTwoPoints( _
      ByVal CumGas_1 As Double, ByVal Cgr_1 As Double, ByVal CumGas_2 As Double, ByVal Cgr_2 As Double, _
       ByVal ActionOnNegativeValues As SubsidiaryTrendActionOnNegativeValues)

        ' sets CGR trend to go through the two points given by the User/Calling Code--they may also set the CGR at time of Prediction Start
        Dim Cgr_Initial As Double
        Dim Cgr_Terminal As Double
        Dim NewParameters() As Double

        ' get new values for TRENDS
        NewParameters = GetSubsidiaryTrendFromTwoPoints(CumGas_1, Cgr_1, CumGas_2, Cgr_2, _
         ActionOnNegativeValues, Not (Me.ParentModel.ParentMsEntity.ParentModel.ClientVariant <> ClientVariants.RenaissanceGalmelia), Me.IsCgrChangingInPlateau)
        ' only set values for this trend if a good trend was found -- else, leave as is
        If Double.IsNaN(NewParameters(0)) Then Exit Sub
        ' The locals shadow the properties of the same name, so the assignments below need Me. to
        ' reach the setters.
        Cgr_Initial = NewParameters(0)
        Cgr_Terminal = NewParameters(1)

        ' set values for trend
        Me.Cgr_Initial = Cgr_Initial
        Me.Cgr_Terminal = Cgr_Terminal
    End Sub

    ''' <summary>
    ''' As for CGR, except the plateau flag is always False, matching Wgr, which never uses
    ''' rc_FullRange.
    ''' </summary>
    Public Sub SetWgrTrendFromTwoPoints( _
      ByVal CumGas_1 As Double, ByVal Wgr_1 As Double, ByVal CumGas_2 As Double, ByVal Wgr_2 As Double, _
       ByVal ActionOnNegativeValues As SubsidiaryTrendActionOnNegativeValues)

        ' sets WGR trend to go through the two points given by the User/Calling Code--they may also set the Wgr at time of Prediction Start
        Dim Wgr_Initial As Double
        Dim Wgr_Terminal As Double
        Dim NewParameters() As Double

        ' get new values for TRENDS
        NewParameters = GetSubsidiaryTrendFromTwoPoints(CumGas_1, Wgr_1, CumGas_2, Wgr_2, _
         ActionOnNegativeValues, Not (Me.ParentModel.ParentMsEntity.ParentModel.ClientVariant <> ClientVariants.RenaissanceGalmelia), False)
        ' only set values for this trend if a good trend was found -- else, leave as is
        If Double.IsNaN(NewParameters(0)) Then Exit Sub
        Wgr_Initial = NewParameters(0)
        Wgr_Terminal = NewParameters(1)

        ' set values for trend
        Me.Wgr_Initial = Wgr_Initial
        Me.Wgr_Terminal = Wgr_Terminal
    End Sub

#End Region

    Public Sub MoveToPointOnCurves_CumOil(CumulativeOil As Double)
        Dim CumOilSincePlateauEnd As Double = CumulativeOil - CumOilAtPlateauEnd
        Dim CumGasSincePlateauEnd As Double
        Dim m As Double = Cgr_m
        Dim c As Double = Cgr_Initial
        ' Before plateau end, or on a flat trend, the ratio is constant. With m = 0, the ratio is
        ' c, so this matches the linear branch of CumOilSincePlateauEnd. A zero
        ' Cgr_Initial makes this division infinite or NaN.
        If CumOilSincePlateauEnd <= 0 Or m = 0 Then
            CumGasSincePlateauEnd = CumOilSincePlateauEnd / Cgr_Initial
        Else
            Dim Factor As Double
            If c > 0 Then
                Factor = 1
            Else
                Factor = -1
            End If
            ' Solves 0.5*m*x² + c*x = y (the integral in CumOilSincePlateauEnd) for the gas
            ' cumulative x. The root sign follows c, so the result tends to y / c as m approaches
            ' zero. Example: m = -0.5, c = 50, y = 475 gives sqrt(2500 - 475) = 45 and x = (-50 +
            ' 45) / -0.5 = 10. A negative discriminant gives NaN.
            CumGasSincePlateauEnd = (-c + Factor * Math.Sqrt(c * c + 2 * m * CumOilSincePlateauEnd)) / m
        End If
        MoveToPointOnCurves_CumHC(CumHydrocarbonAtPlateauEnd + CumGasSincePlateauEnd)
    End Sub

#Region " Cumulatives "
    Private Function CumWaterSincePlateauEnd(CumGasSincePlateauEnd As Double) As Double
        ' Same integral for water, using the WGR slope and Wgr_Initial. Before plateau end, the
        ' ratio is held at Wgr_Initial.
        If CumGasSincePlateauEnd >= 0 Then
            Return CumGasSincePlateauEnd * (0.5 * Wgr_m * CumGasSincePlateauEnd + Wgr_Initial)
        Else
            Return Wgr_Initial * CumGasSincePlateauEnd
        End If
    End Function

    Private Function CumOilSincePlateauEnd(CumGasSincePlateauEnd As Double) As Double
        ' Integral of the linear ratio m*x + Cgr_Initial from zero to x. With m = -0.5, Cgr_Initial = 50
        ' and x = 10, the cumulative is 10 * (-2.5 + 50) = 475. Before plateau end, the ratio is held at
        ' Cgr_Initial.
        If CumGasSincePlateauEnd >= 0 Then
            Return CumGasSincePlateauEnd * (0.5 * Cgr_m * CumGasSincePlateauEnd + Cgr_Initial)
        Else
            Return Cgr_Initial * CumGasSincePlateauEnd
        End If
    End Function

    Private ReadOnly Property CumWaterAtPlateauEnd() As Double
        Get
            ' Same anchoring for water: CumWater at prediction start equals CumWaterAtPredStart.
            Dim WaterAtPredStart As Double = Me.ParentModel.ParentAsSource.CumWaterAtPredStart()
            Dim GasSincePlateauEnd As Double = CumHydrocarbonAtPredictionStart - CumHydrocarbonAtPlateauEnd
            Dim WaterSincePlateauEnd As Double = CumWaterSincePlateauEnd(GasSincePlateauEnd)
            Return WaterAtPredStart - WaterSincePlateauEnd
        End Get
    End Property

    Private ReadOnly Property CumOilAtPlateauEnd() As Double
        Get
            ' Back-calculated from the recorded cumulative oil at prediction start, less the oil
            ' the trend gives between plateau end and prediction start. As a result, CumOil at
            ' prediction start always equals CumOilAtPredStart, whatever the trend.
            Dim OilAtPredStart As Double = Me.ParentModel.ParentAsSource.CumOilAtPredStart
            Dim GasSincePlateauEnd As Double = CumHydrocarbonAtPredictionStart - CumHydrocarbonAtPlateauEnd
            Dim OilSincePlateauEnd As Double = CumOilSincePlateauEnd(GasSincePlateauEnd)
            Return OilAtPredStart - OilSincePlateauEnd
        End Get
    End Property

    Public ReadOnly Property CumOil() As Double
        Get
            Dim GasSincePlateauEnd As Double = CumHydrocarbon - CumHydrocarbonAtPlateauEnd
            Dim OilSincePlateauEnd As Double = CumOilSincePlateauEnd(GasSincePlateauEnd)
            Return CumOilAtPlateauEnd + OilSincePlateauEnd
        End Get
    End Property

    Public ReadOnly Property CumWater() As Double
        Get
            Dim GasSincePlateauEnd As Double = CumHydrocarbon - CumHydrocarbonAtPlateauEnd
            Dim WaterSincePlateauEnd As Double = CumWaterSincePlateauEnd(GasSincePlateauEnd)
            Return CumWaterAtPlateauEnd + WaterSincePlateauEnd
        End Get
    End Property

    ''' <summary>
    ''' Condensate and water produced from the plateau start to the present point.
    ''' </summary>
    Friend Overrides ReadOnly Property CumulativeLiquidFromStartOfPlateau As Double
        Get
            Return LiquidSincePlateauEnd(CumHydrocarbon - CumHydrocarbonAtPlateauEnd) - LiquidSincePlateauEnd(CumHydrocarbonAtPlateauStart - CumHydrocarbonAtPlateauEnd)
        End Get
    End Property
    Private Function LiquidSincePlateauEnd(CumGasSincePlateauEnd As Double) As Double
        Return CumOilSincePlateauEnd(CumGasSincePlateauEnd) + CumWaterSincePlateauEnd(CumGasSincePlateauEnd)
    End Function

    ''' <summary>
    ''' Moves to the cumulative gas at which the given liquid has been produced since the plateau
    ''' start, found by bisection between the plateau start and the technical UR.
    ''' </summary>
    Friend Overrides Sub MoveToPointOnCurves_CumLiqFromPlateauStart(CumulativeLiquidFromPlateauStart As Double)
        Dim Low As Double = CumHydrocarbonAtPlateauStart, High As Double = TechnicalUR
        Dim Target As Double = CumulativeLiquidFromPlateauStart + LiquidSincePlateauEnd(Low - CumHydrocarbonAtPlateauEnd)
        For i As Integer = 1 To 60
            Dim Mid As Double = 0.5 * (Low + High)
            If LiquidSincePlateauEnd(Mid - CumHydrocarbonAtPlateauEnd) < Target Then Low = Mid Else High = Mid
        Next
        MoveToPointOnCurves_CumHC(0.5 * (Low + High))
    End Sub
#End Region

    Private ReadOnly Property Cgr_m() As Double
        Get
            ' STEP 1: SET CGR TREND FROM GIVEN INITIAL CGR TO ZERO AT TERMINAL CGR -- uses the x axis as CUM HC, after PlatEnd
            Dim RC As Double
            Dim RD As Double = Cgr_Terminal - Cgr_Initial
            RC = TechnicalUR - CumHydrocarbonAtPlateauEnd
            ' Spreads the change from initial to terminal ratio over the gas between plateau end
            ' and TechnicalUR. Cgr_Initial 50, Cgr_Terminal 10, TechnicalUR 100 and plateau end 20
            ' give -40 / 80 = -0.5. A zero span gives a flat trend.
            If Not RC = 0 Then
                Return RD / RC
            Else
                Return 0
            End If
        End Get
    End Property

    Private ReadOnly Property Wgr_m() As Double
        Get
            ' STEP 1: SET WGR TREND FROM GIVEN INITIAL WGR TO ZERO AT TERMINAL WGR -- uses the x axis as CUM HC, after PlatEnd
            Dim RC As Double
            Dim RD As Double = Wgr_Terminal - Wgr_Initial
            RC = TechnicalUR - CumHydrocarbonAtPlateauEnd
            ' As in Cgr_m, a zero span between plateau end and TechnicalUR gives a flat trend.
            If Not RC = 0 Then
                Return RD / RC
            Else
                Return 0
            End If
        End Get
    End Property

    Private ReadOnly Property Cgr_c() As Double
        Get
            ' With the numbers in Cgr_m, the intercept is 50 - (-0.5 * 20) = 60.
            Return Cgr_Initial - Cgr_m * CumHydrocarbonAtPlateauEnd
        End Get
    End Property

    Private ReadOnly Property Wgr_c() As Double
        Get
            Return Wgr_Initial - Wgr_m * CumHydrocarbonAtPlateauEnd
        End Get
    End Property

    Private m_CgrWgrStartOption As ParameterSpecification = ParameterSpecification.UserSpecified

    Public Overloads Property CgrWgrStartOption(Optional ByVal MaintainOption As DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption = DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) As ParameterSpecification
        Get
            Return m_CgrWgrStartOption
        End Get
        Set(ByVal Value As ParameterSpecification)
            ' Setting the same option again does nothing, so no curve reset or honouring runs.
            ' Inside a forecast run, only OnParametersChanged runs.
            If Value <> m_CgrWgrStartOption Then

                Dim OldOption As ParameterSpecification = m_CgrWgrStartOption
                m_CgrWgrStartOption = Value

                ' as user may have changed the Start Option, reset the curves if needed
                Me.OnParametersChanged()

                ' if not in forecast run, reset the option to its old value if the calculations returned an error
                If Me.ParentModel.ParentMsEntity.ParentModel.MeAsForecastRun Is Nothing Then
                    ' And does not short-circuit, so the WGR trend is reset even when the CGR one
                    ' fails. If either fails, only the option is restored; trends already changed
                    ' keep their new values.
                    If Not (Me.SetCgrToHonorPredictionStartOption(MaintainOption) And Me.SetWgrToHonorPredictionStartOption(MaintainOption)) Then
                        m_CgrWgrStartOption = OldOption
                    End If
                End If

            End If
        End Set
    End Property

    Public Property FluidProductionRate As Double

    Public Function CumProdGasAtPointThatCgrWgrStartHonours() As Double
        Dim PriorProfile As DatabaseProductionProfile = Nothing
        If Me.CgrWgrStartOption = ParameterSpecification.UserSpecified Then Return Double.NaN
        ' get WellTest 
        If Not Me.ParentModel.ParentMsEntity.GetType Is GetType(Well) Then Return Double.NaN
        With CType(Me.ParentModel.ParentMsEntity, Well)
            If Me.CgrWgrStartOption = ParameterSpecification.HonorLastPriorHistorical Then
                PriorProfile = .LastHistoricalPriorToStart
            End If
            If Me.CgrWgrStartOption = ParameterSpecification.HonorLastPriorWellTest Then
                PriorProfile = .LastWellTestPriorToStart
            End If
            If PriorProfile Is Nothing Then Return Double.NaN
            With PriorProfile
                If .NoDataFound Then Return Double.NaN
                ' Index 0 is the first entry of the prior profile. Its cumulative gas anchors both
                ' the CGR and the WGR trend.
                Return .ProdGas.Cumulative(0)
            End With
        End With
    End Function

    Public Function SetCgrToHonorPredictionStartOption(Optional ByVal MaintainOption As DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption = DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) As Boolean
        Dim Cgr_AtPointThatPredStartHonours As Double
        ' Nothing needs honouring, so this counts as success. OmitChecks also skips honouring and
        ' reports success.
        If Me.CgrWgrStartOption = ParameterSpecification.UserSpecified Then Return True
        If Me.ParentModel.ParentMsEntity.ParentModel.OmitChecks Then Return True
        ' A missing prior profile, or an anchor at or beyond TechnicalUR, returns False and leaves
        ' the trend unchanged. The option setter uses False to restore the previous option.
        Dim CumAtPointThatCgrWgrStartHonours As Double = CumProdGasAtPointThatCgrWgrStartHonours()
        ' if no Well test, get out
        If Double.IsNaN(CumAtPointThatCgrWgrStartHonours) Then Return False
        ' unless we are UnModify - gas rates when in forecast not ready to co with fact that cum wgs in Forecast are not same as Tech UR
        If CumAtPointThatCgrWgrStartHonours >= TechnicalUR Then Return False
        ' if no CGR, leave things as they are
        Cgr_AtPointThatPredStartHonours = CgrAtPointThatPredictionStartHonours
        If Double.IsNaN(Cgr_AtPointThatPredStartHonours) Then Return False
        ' Options not listed here change nothing and still return True.
        Select Case MaintainOption

            ' The move to URwithCutOff must come first. Me.CumHydrocarbon and Me.Cgr in the call
            ' below are read at the current point, which makes the second point the ratio at that
            ' ultimate.
            Case DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainURwithCutOff 'DCA unmodify
                ' goes through the Cum HC and CGR HC AT PREDICTION START -- BUT THEN RAMPS DOWN TO ZERO AT CURRENT WELL TEST.
                ' 1. go to Ultimate
                Me.MoveToPointOnCurves_CumHC(Me.URwithCutOff(Me.CutOff))
                ' this way, when we go to move on the curve (e.g., in Move Rate) we maintain CHC at Ultimate, and get pred start rate.
                ' 2. set trend from well test to ultimate
                Me.SetCgrTrendFromTwoPoints(CumAtPointThatCgrWgrStartHonours, Cgr_AtPointThatPredStartHonours, _
                 Me.CumHydrocarbon, Me.Cgr, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint)

            Case DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR
                ' goes through the Cum HC AT PREDICTION START
                ' 1. set trend from well test to UR
                Me.SetCgrTrendFromTwoPoints(CumAtPointThatCgrWgrStartHonours, Cgr_AtPointThatPredStartHonours, _
                 Me.TechnicalUR, Me.Cgr_Terminal, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint)

            Case DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainPlateauRate
                ' goes through the Cum HC and CGR HC AT PREDICTION START
                Me.SetCgrTrendFromTwoPoints(Me.CumHydrocarbonAtPlateauEnd, Me.Cgr_Initial, _
                 CumAtPointThatCgrWgrStartHonours, Cgr_AtPointThatPredStartHonours, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint)

        End Select
        Return True
    End Function

    Public Function CgrAtPointThatPredictionStartHonours() As Double
        Dim PriorProfile As DatabaseProductionProfile = Nothing
        ' only wells be LineOfBestFitModel
        If Me.CgrWgrStartOption = ParameterSpecification.UserSpecified Then Return Double.NaN
        ' get WellTest 
        If Not Me.ParentModel.ParentMsEntity.GetType Is GetType(Well) Then Return Double.NaN
        With CType(Me.ParentModel.ParentMsEntity, Well)
            If Me.CgrWgrStartOption = ParameterSpecification.HonorLastPriorHistorical Then
                PriorProfile = .LastHistoricalPriorToStart
            End If
            If Me.CgrWgrStartOption = ParameterSpecification.HonorLastPriorWellTest Then
                PriorProfile = .LastWellTestPriorToStart
            End If
            If PriorProfile Is Nothing Then Return Double.NaN
            With PriorProfile
                If .NoDataFound Then Return Double.NaN
                ' A zero gas rate returns a CGR of zero rather than NaN. Callers therefore treat
                ' the point as valid and anchor the trend at zero.
                If .ProdGas.RatePerProductionDay(0) <> 0 Then
                    Return .Oil.RatePerProductionDay(0) / .ProdGas.RatePerProductionDay(0)
                Else
                    Return 0 ' hack, to keep the waackup one from failing
                End If
            End With
        End With
    End Function

    Public Function SetWgrToHonorPredictionStartOption(Optional ByVal MaintainOption As DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption = DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) As Boolean
        ' see Cgr function above for imp comments..
        Dim Wgr_AtPointThatPredStartHonours As Double
        If Me.CgrWgrStartOption = ParameterSpecification.UserSpecified Then Return True
        If Me.ParentModel.ParentMsEntity.ParentModel.OmitChecks Then Return True
        Dim CumAtPointThatCgrWgrStartHonours As Double = CumProdGasAtPointThatCgrWgrStartHonours()
        ' if no Well test, get out
        If Double.IsNaN(CumAtPointThatCgrWgrStartHonours) Then Return False
        ' unless we are UnModify - gas rates when in forecast not ready to co with fact that cum wgs in Forecast are not same as Tech UR
        If CumAtPointThatCgrWgrStartHonours >= Me.TechnicalUR Then Return False
        ' if no Wgr, leave things as they are
        Wgr_AtPointThatPredStartHonours = WgrAtPointThatPredictionStartHonours()
        If Double.IsNaN(Wgr_AtPointThatPredStartHonours) Then Return False

        Select Case MaintainOption

            Case DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainURwithCutOff 'DCA unmodify
                ' goes through the Cum HC and CGR HC AT PREDICTION START and Ultimate start at same well test
                ' 1. go to Ultimate
                Me.MoveToPointOnCurves_CumHC(Me.URwithCutOff(Me.CutOff))
                ' this way, when we go to move on the curve (e.g., in Move Rate) we maintain CHC at Ultimate, and get pred start rate.
                ' 2. set trend from well test to ultimate
                Me.SetWgrTrendFromTwoPoints(CumAtPointThatCgrWgrStartHonours, Wgr_AtPointThatPredStartHonours, _
                 Me.CumHydrocarbon, Me.Wgr, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint)
            Case DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR
                ' goes through the Cum HC AT PREDICTION START
                ' 1. set trend from well test to UR
                Me.SetWgrTrendFromTwoPoints(CumAtPointThatCgrWgrStartHonours, Wgr_AtPointThatPredStartHonours, _
                 Me.TechnicalUR, Me.Wgr_Terminal, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint)

            Case DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainPlateauRate
                Me.SetWgrTrendFromTwoPoints(Me.CumHydrocarbonAtPlateauEnd, Me.Wgr_Initial, _
                 CumAtPointThatCgrWgrStartHonours, Wgr_AtPointThatPredStartHonours, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint)

        End Select
        Return True
    End Function

    Public Function WgrAtPointThatPredictionStartHonours() As Double
        Dim PriorProfile As DatabaseProductionProfile = Nothing
        ' only wells be LineOfBestFitModel
        If Me.CgrWgrStartOption = ParameterSpecification.UserSpecified Then Return Double.NaN
        ' get WellTest 
        If Not Me.ParentModel.ParentMsEntity.GetType Is GetType(Well) Then Return Double.NaN
        With CType(Me.ParentModel.ParentMsEntity, Well)
            If Me.CgrWgrStartOption = ParameterSpecification.HonorLastPriorHistorical Then
                PriorProfile = .LastHistoricalPriorToStart
            End If
            If Me.CgrWgrStartOption = ParameterSpecification.HonorLastPriorWellTest Then
                PriorProfile = .LastWellTestPriorToStart
            End If
            If PriorProfile Is Nothing Then Return Double.NaN
            With PriorProfile
                If .NoDataFound Then Return Double.NaN
                ' A zero gas rate returns a WGR of zero rather than NaN, so the point still counts
                ' as valid.
                If .ProdGas.RatePerProductionDay(0) <> 0 Then
                    Return .Water.RatePerProductionDay(0) / .ProdGas.RatePerProductionDay(0)
                Else
                    Return 0 ' hack, to keep the waackup one from failing
                End If
            End With
        End With
    End Function

    Public Overrides Sub CopyAllValuesFromAnotherModel(ByVal ModelToBeCopied As DeclineModel)
        MyBase.CopyAllValuesFromAnotherModel(ModelToBeCopied)
        ' CType throws when the source is not a gas model. Trends are copied before the start
        ' option because changing the option may refit them from these copied values. The setters
        ' clamp the copied values again.
        Dim M As DeclineModel_Gas = CType(ModelToBeCopied, DeclineModel_Gas)
        ' CGR and WGR trends
        Me.Cgr_Initial = M.Cgr_Initial
        Me.Cgr_Terminal = M.Cgr_Terminal
        Me.Wgr_Initial = M.Wgr_Initial
        Me.Wgr_Terminal = M.Wgr_Terminal
        ' when WO DR FC 
        Me.CgrWgrStartOption() = M.CgrWgrStartOption
        Me.IsCgrChangingInPlateau = M.IsCgrChangingInPlateau
        M = Nothing
    End Sub

#Region "Dragging Points"
    Public Sub MoveWaterPointsOnRateTimeChart(ByVal OADates() As Double, ByVal RateVals() As Double, ByVal IndexOfPointBeingDragged As Integer)
        MoveOilOrWaterPointsOnRateTimeChart(OADates, RateVals, IndexOfPointBeingDragged, False)
    End Sub

    Public Sub MoveOilPointsOnRateTimeChart(ByVal OADates() As Double, ByVal RateVals() As Double, ByVal IndexOfPointBeingDragged As Integer)
        MoveOilOrWaterPointsOnRateTimeChart(OADates, RateVals, IndexOfPointBeingDragged, True)
    End Sub

    ''' <summary>
    ''' Converts dragged oil or water chart rates into ratios to gas and refits the CGR or WGR trend
    ''' through two points. Index is 2 with a plateau and 1 without; RateVals and OADates must hold
    ''' entries up to Index.
    ''' </summary>
    Private Sub MoveOilOrWaterPointsOnRateTimeChart(ByVal OADates() As Double, ByVal RateVals() As Double, _
     ByVal IndexOfPointBeingDragged As Integer, ByVal IsOilFlag As Boolean)

        Dim OilOrGasTimeInConvertedUnits1 As Double ' Oil or Gas Time in Chart Units
        Dim OilOrGasTimeInConvertedUnits2 As Double ' Oil or Gas Time in Chart Units
        Dim cumvisible1 As Double
        Dim cumvisible2 As Double
        Dim Index As Integer
        Dim ActionOnNegativeValues As DeclineModel.SubsidiaryTrendActionOnNegativeValues

        ' CONVERT TO DAY RATE IN PER DAY UNITS--FIRST POINT ON TREND IS THE ONE BEING DRAGGED
        Dim ConversionFactor As Double = 1 / Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate

        ' STEP 1: SET TREND FROM GIVEN INITIAL OIL TO ZERO AT ULTIMATE CUM OIL below -- uses the x axis as CUM GAS
        ' set trend from plateau end(or prediction) to [regrettably and clumsily] see results section below
        If UsePlateau Then
            Index = 2
        Else
            Index = 1
        End If

        ' 1. move to any time value - before doing any operations. This is important and should be done to reset the rate
        Me.MoveToPointOnCurves_Date(Date.FromOADate(OADates(IndexOfPointBeingDragged)))

        If IndexOfPointBeingDragged = Index Then
            ' Ratio = chart rate converted to operating-day rate, divided by the gas rate at the
            ' same date, hence the move above. A chart rate of 500 with a factor of 1 against a
            ' gas rate of 10000 gives 0.05. This value and CumHydrocarbon must be read before the
            ' move to Index - 1 below changes the current point.
            OilOrGasTimeInConvertedUnits2 = RateVals(Index) * ConversionFactor / Me.HydrocarbonRate
            cumvisible2 = Me.CumHydrocarbon
            If Me.CgrWgrStartOption = ParameterSpecification.UserSpecified Then
                ' USE PID OPTION SO WE DONT ACCIDENTLY MUCK UP CUM OIL in END and BACKUP CASES
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint
                ' set first pt to be Plateau End.
                ' 1. move to any time value - before doing any operations. This is important and should be done to reset the rate
                Me.MoveToPointOnCurves_Date(Date.FromOADate(OADates(Index - 1)))
                ' 2. set Oil or Gas Time in Converted Units 
                OilOrGasTimeInConvertedUnits1 = RateVals(Index - 1) * ConversionFactor / Me.HydrocarbonRate
                ' 3. set cumvisible - to be set as first point in THE FUNCTION THAT SETS THE TREND!!
                cumvisible1 = Me.CumHydrocarbon
            Else
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
                ' get current CGR - or WGR
                If IsOilFlag Then
                    OilOrGasTimeInConvertedUnits1 = Me.CgrAtPointThatPredictionStartHonours
                Else
                    OilOrGasTimeInConvertedUnits1 = Me.WgrAtPointThatPredictionStartHonours
                End If
                cumvisible1 = Me.CumProdGasAtPointThatCgrWgrStartHonours()
            End If

        Else
            ' The dragged value is converted at its own date but anchored at plateau-end
            ' cumulative gas, whatever the date of the dragged point.
            OilOrGasTimeInConvertedUnits1 = RateVals(IndexOfPointBeingDragged) * ConversionFactor / Me.HydrocarbonRate
            ' trend passes through CUM GAS END AT PLATEAU END.//we are using rate at cum at plat end(prediction start) Ult
            cumvisible1 = Me.CumHydrocarbonAtPlateauEnd
            If Me.CgrWgrStartOption = ParameterSpecification.UserSpecified Then
                ' USE PID OPTION SO WE DONT ACCIDENTLY MUCK UP CUM OIL in END and BACKUP CASES
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
                ' set second pt to be Well Test.
                ' 1. move to any time value - before doing any operations. This is important and should be done to reset the rate
                Me.MoveToPointOnCurves_Date(Date.FromOADate(OADates(Index)))
                '' PHILOSOPHICAL difference  from pick gas- even in gas this would be HC at Date.FromOADate(OADates(Index))
                ' 2. set Oil or Gas Time in Converted Units 
                OilOrGasTimeInConvertedUnits2 = RateVals(Index) * ConversionFactor / Me.HydrocarbonRate
                ' 3. set cumvisible - to be set as second point in THE FUNCTION THAT SETS THE TREND!!
                cumvisible2 = Me.CumHydrocarbon
            Else
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint
                ' HC Rate at Prediction Start - already set time to Prediction start above.
                If IsOilFlag Then
                    OilOrGasTimeInConvertedUnits2 = Me.CgrAtPointThatPredictionStartHonours
                Else
                    OilOrGasTimeInConvertedUnits2 = Me.WgrAtPointThatPredictionStartHonours
                End If
                cumvisible2 = Me.CumProdGasAtPointThatCgrWgrStartHonours()

            End If
        End If

        If IsOilFlag Then
            SetCgrTrendFromTwoPoints(cumvisible1, OilOrGasTimeInConvertedUnits1, _
                 cumvisible2, OilOrGasTimeInConvertedUnits2, ActionOnNegativeValues)
        Else
            SetWgrTrendFromTwoPoints(cumvisible1, OilOrGasTimeInConvertedUnits1, _
                 cumvisible2, OilOrGasTimeInConvertedUnits2, ActionOnNegativeValues)
        End If
    End Sub

    Public Sub MoveCgrPointsOnGasRateCumChart( _
     ByVal GasCumVals() As Double, ByVal CgrVals() As Double, ByVal IndexOfPointBeingDragged As Integer)
        MoveCgrOrWgrPointsOnGasRateCumChart(GasCumVals, CgrVals, IndexOfPointBeingDragged, True)
    End Sub

    Public Sub MoveWgrPointsOnGasRateCumChart( _
      ByVal GasCumVals() As Double, ByVal WgrVals() As Double, ByVal IndexOfPointBeingDragged As Integer)
        MoveCgrOrWgrPointsOnGasRateCumChart(GasCumVals, WgrVals, IndexOfPointBeingDragged, False)
    End Sub

    ''' <summary>
    ''' Same two-point refit as the rate-time version. Here the chart already holds cumulative gas
    ''' and ratio, so values are used without conversion and the current point is not moved.
    ''' </summary>
    Private Sub MoveCgrOrWgrPointsOnGasRateCumChart( _
     ByVal GasCumVals() As Double, ByVal CgrOrWgrVals() As Double, ByVal IndexOfPointBeingDragged As Integer, ByVal IsCGRFlag As Boolean)

        ' PID  --J--END--W--P--State1, or 3 or 4, 
        ' PIU  --J--END--W--P--State1, or 3 or 4,  OR --J--BK--END--W--P--State2
        ' PTD   --J--END--W--P--
        ' PTU   --J--END--W--P--

        Dim CgrOrWgr_Pt_1 As Double
        Dim cumvisible1 As Double
        Dim CgrOrWgr_Pt_2 As Double
        Dim cumvisible2 As Double
        Dim ActionOnNegativeValues As DeclineModel.SubsidiaryTrendActionOnNegativeValues
        ' set trend from plateau end(or prediction) to [regrettably and clumsily] see results section below
        Dim Index As Integer
        If UsePlateau Then
            Index = 2
        Else
            Index = 1
        End If

        If IndexOfPointBeingDragged = Index Then
            CgrOrWgr_Pt_2 = CgrOrWgrVals(Index)
            cumvisible2 = GasCumVals(Index)
            If Me.CgrWgrStartOption = ParameterSpecification.UserSpecified Then
                ' USE PId OPTION SO WE DONT ACCIDENTLY MUCK UP CUM OIL in FC and P
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint
                ' set first pt to be Wtr End
                ' 1. move to any time value - before doing any operations. This is important and should be done to reset the rate
                ' 2. set Oil or Gas Time in Converted Units 
                CgrOrWgr_Pt_1 = CgrOrWgrVals(Index - 1)
                ' 3. set cumvisible - to be set as first point in THE FUNCTION THAT SETS THE TREND!!
                cumvisible1 = GasCumVals(Index - 1)
            Else
                ' USE PTU OPTION SO WE DONT ACCIDENTLY MUCK UP the rate at prediction start
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
                ' get CGR HC at wtr End
                If IsCGRFlag Then
                    CgrOrWgr_Pt_1 = Me.CgrAtPointThatPredictionStartHonours
                Else
                    CgrOrWgr_Pt_1 = Me.WgrAtPointThatPredictionStartHonours
                End If
                cumvisible1 = Me.CumProdGasAtPointThatCgrWgrStartHonours
            End If
        Else
            CgrOrWgr_Pt_1 = CgrOrWgrVals(IndexOfPointBeingDragged)
            ' A dragged point at or before plateau end is pinned to plateau-end cumulative gas,
            ' unless it is a CGR point and CGR may change during plateau.
            If GasCumVals(IndexOfPointBeingDragged) > Me.CumHydrocarbonAtPlateauEnd Or (IsCGRFlag And IsCgrChangingInPlateau = True) Then
                cumvisible1 = GasCumVals(IndexOfPointBeingDragged)
            Else
                cumvisible1 = Me.CumHydrocarbonAtPlateauEnd
            End If

            If Me.CgrWgrStartOption = ParameterSpecification.UserSpecified Then
                ' USE PTU OPTION SO WE DONT ACCIDENTLY MUCK UP the rate at prediction start
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
                ' set second pt to be Wtr End
                ' 1. move to any time value - before doing any operations. This is important and should be done to reset the rate
                ' 2. set Oil or Gas Time in Converted Units 
                CgrOrWgr_Pt_2 = CgrOrWgrVals(Index)
                ' 3. set cumvisible - to be set as second point in THE FUNCTION THAT SETS THE TREND!!
                cumvisible2 = GasCumVals(Index)
            Else
                ' USE PId OPTION SO WE DONT ACCIDENTLY MUCK UP CUM OIL in FC and P
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint
                ' get CGR HC at wtr End
                If IsCGRFlag Then
                    CgrOrWgr_Pt_2 = Me.CgrAtPointThatPredictionStartHonours
                Else
                    CgrOrWgr_Pt_2 = Me.WgrAtPointThatPredictionStartHonours
                End If
                cumvisible2 = Me.CumProdGasAtPointThatCgrWgrStartHonours
            End If

        End If

        If IsCGRFlag Then
            SetCgrTrendFromTwoPoints(cumvisible1, CgrOrWgr_Pt_1, cumvisible2, CgrOrWgr_Pt_2, ActionOnNegativeValues)
        Else
            SetWgrTrendFromTwoPoints(cumvisible1, CgrOrWgr_Pt_1, cumvisible2, CgrOrWgr_Pt_2, ActionOnNegativeValues)
        End If

    End Sub
#End Region

End Class ' end Class Decline Model Gas
#End Region
