Imports MathNet.Numerics.Distributions.Exponential
Imports MathNet.Numerics.Distributions
Imports MathNet.Numerics.Statistics
Imports FUTURES.Core.SignificantFigures
Imports System.Math
Imports FUTURES.Core.Utilities


''' <summary>
''' Tank material balance: it tracks surface volumes in place and solves for the pressure at which
''' pore volume equals the reservoir volume of those fluids.
''' </summary>
Public Class MatBal
    Private m_ParentReservoirProps As ReservoirProperties


    Private m_FluidsPresent As String
    Private m_GIIP As Double
    Private m_STOIIP As Double
    Private m_WIIP As Double     'Only include contribution due to water contained in initial water influx aquifers NOT water present as equilibrium water.
    Private m_HasNegativeVolumesInPlace As Boolean
    Private m_ResTemp As Double
    Private m_InitPress As Double
    Private m_OilTemperatureFVF As Double
    Private m_GasFVFalpha As Double      'Temperature factor relating surface gas volume to reservoir pore volume, allowing for finite gas expansibility
    Private m_PoreVolAtStart As Double      'this is at BHPstart -- ussed to test pore volume cf fluid volume and evaluate mismatch
    Private m_BubblePointPress As Double
    Private m_OilBubblePtFVF As Double
    Private m_OilInitialFVF As Double
    Private m_Oil_b As Double
    Private m_Oil_c As Double
    Private m_InitialSolutionGOR As Double
    Private m_InitialCGR As Double
    Private m_PoreCompressibility As Double   'psia^(-1)
    Private m_OilCompressAboveBubblePt As Double
    Private m_Pressure As Double
    ''' <summary>
    ''' NaN means no fixed ratio has been given, so Update computes one.
    ''' </summary>
    Private m_EquilibriumFreeGasLiquidRatio As Double = Double.NaN
    Private m_ScaledWithReservesMultipliers As TriState = TriState.UseDefault
    Public FixedFGLR As Boolean
    Private m_OilExpandabilityBelowBubblePt As Double
    Private m_CurrentSolutionGOR As Double
    Private m_CurrentCGR As Double
    Public m_TimeStepAtWhichValuesCalculated As Short   'used in reverse forecasting only, to prevent ties with network schedule intervention etc from creating extra timesteps

    Public UseForReservoirPressure As Boolean = True


    Private m_PseudoPressureFn As xyFunction


    'Basic constant values
    Private Const OilThermalExpansionCoefficient As Double = 0.00041
    Private Const DeadOilCompressibility As Double = 5.3 * 10 ^ -6
    Private Const WaterCompressibility As Double = 0.000003
    Private Const WaterThermalExpansionCoefficient As Double = 0.00029
    Private Const StandardTemperature_degF As Double = 60
    Private Const StandardPressure_psia As Double = 14.7
    ''' <summary>
    ''' Serves as both the lowest tabulated pressure and the step size of the pseudo-pressure table.
    ''' </summary>
    Public Const MinimumBhpForPseudoPressures As Double = 100.0#

    ''' <summary>
    ''' Used in reverse forecasting
    ''' </summary>
    Private m_EffectiveOilCompressibility As Double = DeadOilCompressibility

    ''' <summary>
    ''' The result is False if any well segment's network has a nonzero NetworkType. It is cached
    ''' only during a forecast run; otherwise the segments are rescanned on every call.
    ''' </summary>
    Friend ReadOnly Property ScaledWithReservesMultiplier As Boolean
        Get
            Dim result As Boolean = True
            If m_ScaledWithReservesMultipliers = TriState.UseDefault Then
                For Each s In ParentReservoirProps.Reservoir.WellSegments
                    If s.ParentNetwork.NetworkType <> 0 Then
                        result = False
                        Exit For
                    End If
                Next
                If ParentReservoirProps.ParentModel.MeAsForecastRun Is Nothing = False Then
                    If result Then
                        m_ScaledWithReservesMultipliers = TriState.True
                    Else
                        m_ScaledWithReservesMultipliers = TriState.False
                    End If
                End If
            ElseIf m_ScaledWithReservesMultipliers = TriState.False Then
                result = False
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Each thread keeps its own in-place volumes, and a thread that has never set one reads 0.
    ''' This lets threads solve the same tank without sharing state.
    ''' </summary>
    Private m_WIP As New Threading.ThreadLocal(Of Double)
    Friend Property OIP As Double
        Get
            Return m_OIP.Value
        End Get
        Set(value As Double)
            m_OIP.Value = value
        End Set
    End Property
    Private m_OIP As New Threading.ThreadLocal(Of Double)
    Friend Property GIP As Double
        Get
            Return m_GIP.Value
        End Get
        Set(value As Double)
            m_GIP.Value = value
        End Set
    End Property
    Private m_GIP As New Threading.ThreadLocal(Of Double)

    Friend Property WIP As Double
        Get
            Return m_WIP.Value
        End Get
        Set(value As Double)
            m_WIP.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The pseudo-pressure table is rebuilt before Update, because the pressure solve reaches the
    ''' gas properties. Gas in place leaves lift gas out of produced gas and adds injected gas back.
    ''' </summary>
    Public Sub Initialise_IgnoringInterTankFlows()
        Me.GenerateGasPseudoPressureFunction()

        Me.OIP = Me.STOIIP - Me.ParentReservoirProps.Reservoir.CumOilAtPredStart
        Me.GIP = Me.GIIP - (Me.ParentReservoirProps.Reservoir.CumTotalGasAtPredStart - Me.ParentReservoirProps.Reservoir.CumLiftGasAtPredStart) + Me.ParentReservoirProps.Reservoir.CumGasInjAtPredStart
        Me.WIP = Me.WIIP - Me.ParentReservoirProps.Reservoir.CumWaterAtPredStart + Me.ParentReservoirProps.Reservoir.CumWaterInjAtPredStart

        ' Re-solves pressure from the reset volumes. The volumes are set on the calling thread
        ' only.
        Me.Update()
    End Sub


    ''' <summary>
    ''' After this, ParentReservoirProps returns Nothing, so any member that reaches the parent
    ''' fails.
    ''' </summary>
    Friend Sub Delete()
        m_ParentReservoirProps = Nothing
    End Sub


    Public ReadOnly Property CurrentSolutionGOR As Double
        Get
            Return CDbl_Bounded(Me.m_CurrentSolutionGOR, 0)
        End Get
    End Property
    Public ReadOnly Property CurrentCGR As Double
        Get
            Return m_CurrentCGR
        End Get
    End Property
    Public ReadOnly Property CurrentGasViscosity As Double     'centipoise
        Get
            Try
                ' Any failure in the Z-factor or viscosity chain falls back to 0.02 cP.
                Return Me.Gviscy(Me.Pressure, Me.ResTemp, Me.Zfact(Pressure), Me.ParentReservoirProps.GasComposition.SpecificGravity(0))
            Catch ex As Exception
                Return 0.02
            End Try
        End Get
    End Property
    Public ReadOnly Property CurrentGasFVF As Double
        Get
            Dim result As Double
            Try
                result = Me.GasFVFAtGivenPressure(Pressure)
            Catch ex As Exception
                result = MinimumBhpForPseudoPressures

            End Try
            Return result
        End Get
    End Property

    Public ReadOnly Property InitialCGR As Double
        Get
            Return m_InitialCGR
        End Get
    End Property
#Region "CurrentProperties"

#Region "Parents and Parent-like Properties"
#End Region

    Public ReadOnly Property EquilibriumFreeGasLiquidRatio As Double
        Get
            Return m_EquilibriumFreeGasLiquidRatio
        End Get
    End Property
    Public ReadOnly Property Pressure As Double     'the main calculated property
        Get
            Dim result = m_Pressure
            ' An unsolved zero pressure reads as 1 psia, so callers that divide by it never see
            ' zero.
            If result = 0 Then result = 1.0#
            Return result
        End Get
    End Property
#End Region
    Public ReadOnly Property ParentScenario As Scenario
        Get
            Return Me.ParentReservoirProps.ParentScenario
        End Get
    End Property

    Public ReadOnly Property ParentReservoirProps As ReservoirProperties
        Get
            Return m_ParentReservoirProps
        End Get
    End Property


    Public ReadOnly Property STOIIP As Double
        Get
            Return m_STOIIP
        End Get
    End Property
    Public ReadOnly Property GIIP As Double
        Get
            Return m_GIIP
        End Get
    End Property
    Public ReadOnly Property FGIIP As Double
        Get
            Dim result = m_GIIP - Me.SGIIP
            ' Free gas below 0.1 in magnitude is taken as rounding noise and set to 0.
            If Abs(result) < 0.1 Then result = 0.0#
            Return result
        End Get
    End Property
    Public ReadOnly Property SGIIP As Double
        Get
            Return Me.SolutionGasFromOilAndGas(Me.STOIIP, Me.GIIP, Me.InitialSolutionGOR, Me.InitialCGR)
        End Get
    End Property
    ''' <summary>
    ''' Splits the surface volumes, where oil = liquid oil + CGR × free gas and gas = free gas + GOR
    ''' × liquid oil. Example: oil 100, gas 50, GOR 0.3, CGR 0.5 give (30 − 7.5) / 0.85 = 26.47 of
    ''' solution gas. The result is clamped to between 0 and GasVolume.
    ''' </summary>
    Public Shared Function SolutionGasFromOilAndGas(ByVal OilVolume As Double, ByVal GasVolume As Double, ByVal SolutionGorToUse As Double, ByVal CgrToUse As Double) As Double
        Dim Denominator = 1 - (SolutionGorToUse * CgrToUse)
        Dim result As Double = (SolutionGorToUse * OilVolume - SolutionGorToUse * CgrToUse * GasVolume) / Denominator
        If result > GasVolume Then
            result = GasVolume
        End If
        If result < 0 Then
            result = 0
        End If
        Return result
    End Function
    ''' <summary>
    ''' Companion split to the one above. With the same example numbers, condensate = (25 − 15) /
    ''' 0.85 = 11.76, clamped to between 0 and OilVolume.
    ''' </summary>
    Public Shared Function CondensateFromOilAndGas(ByVal OilVolume As Double, ByVal GasVolume As Double, ByVal SolutionGorToUse As Double, ByVal CgrToUse As Double) As Double
        Dim denominator = 1 - SolutionGorToUse * CgrToUse
        Dim result As Double = (CgrToUse * GasVolume - SolutionGorToUse * CgrToUse * OilVolume) / denominator
        If result > OilVolume Then
            result = OilVolume
        End If
        If result < 0 Then
            result = 0
        End If
        Return result
    End Function
    Public ReadOnly Property WIIP As Double
        Get
            Return m_WIIP
        End Get
    End Property
    Public ReadOnly Property ResTemp As Double
        Get
            Dim result As Double
            ' Zero is read as unset and becomes 200. Code that reads m_ResTemp directly sees the
            ' stored value instead.
            If Me.m_ResTemp <> 0 Then
                result = Me.m_ResTemp
            Else
                result = 200
            End If
            Return result
        End Get
    End Property
    Public ReadOnly Property ResTempInRankine As Double
        Get
            ' The rest of this class converts to Rankine with 460.
            Return Me.ResTemp + 459.67
        End Get
    End Property
    Public ReadOnly Property InitResPress As Double
        Get
            Return m_InitPress
        End Get
    End Property
    Public ReadOnly Property OilFVF As Double
        Get
            Return Me.m_OilInitialFVF
        End Get
    End Property
    Public ReadOnly Property InitialSolutionGOR As Double
        Get
            Return Me.m_InitialSolutionGOR
        End Get
    End Property
    Public ReadOnly Property BubblePointPressure As Double
        Get
            Return Me.m_BubblePointPress
        End Get
    End Property
    Public ReadOnly Property OilCompressibilityAboveBubblePt As Double
        Get
            Return Me.m_OilCompressAboveBubblePt
        End Get
    End Property
    Public ReadOnly Property PoreCompressibility As Double
        Get
            Return Me.m_PoreCompressibility
        End Get
    End Property
    Public Sub SetupOilGasWaterModel(
    ByVal STOIIP As Double, ByVal GIIP As Double, ByVal WIIP As Double,
    ByVal ReservoirTemperature As Double, ByVal InitialReservoirPressure As Double,
    ByVal InitialOilFVF As Double, ByVal InitialSolutionGOR As Double, ByVal Initial_Cgr As Double, ByVal InitialBubblePointPressure As Double,
    ByVal OilCompressibilityAboveBubblePoint As Double, ByVal PoreCompressibility As Double, ByVal EquilibriumFGLR As Double)
        ' Negative volumes in place are taken as 0.
        m_STOIIP = Max(STOIIP, 0.0#)
        m_GIIP = Max(GIIP, 0.0#)
        m_WIIP = Max(WIIP, 0.0#)   'Note that this is annoyingly asymetrical initialisation: init water includes inert water, hydrocarbons don't.
        m_ResTemp = ReservoirTemperature
        m_InitPress = Max(InitialReservoirPressure, 1.0#)
        m_OilInitialFVF = InitialOilFVF
        ' Example: an entry of 600 becomes 0.6.
        If InitialSolutionGOR > 20 Then 'The user probably entered an error....make a reasonable guess, allowing for the most likely error in oilfield units:
            InitialSolutionGOR = InitialSolutionGOR * 10 ^ -3
        End If
        m_InitialSolutionGOR = InitialSolutionGOR
        If Initial_Cgr > 0 Then
            ' GOR × CGR must stay below 1, or the denominator 1 − GOR × CGR in the split functions
            ' is zero or negative. Example: with GOR 0.5, CGR must be below 2.
            If 1 / Initial_Cgr <= Me.InitialSolutionGOR Then
                Throw New ApplicationException("CGR (" & Initial_Cgr.ToString & " stb/kscf) must be less than 1/SolutionGOR")
            End If
        End If
        m_InitialCGR = Initial_Cgr
        ' When the split assigns all the oil to condensate, CGR is reset to STOIIP / GIIP, so the
        ' oil is taken to be all condensate.
        If Me.CondensateFromOilAndGas(m_STOIIP, m_GIIP, m_InitialSolutionGOR, m_InitialCGR) = m_STOIIP And m_GIIP > 0 Then m_InitialCGR = m_STOIIP / m_GIIP
        m_BubblePointPress = Max(InitialBubblePointPressure, 1.0#)
        ' Gas beyond what the oil can dissolve at the initial GOR means free gas is present at the
        ' start, so the oil is saturated. The factor 1.0001 keeps rounding from tripping the test.
        If m_BubblePointPress < m_InitPress And m_GIIP > 1.0001 * m_STOIIP * m_InitialSolutionGOR Then m_BubblePointPress = m_InitPress

        ' Only the magnitude is kept, so a compressibility entered with either sign gives the same
        ' result.
        If PoreCompressibility > 0 Then m_PoreCompressibility = PoreCompressibility Else m_PoreCompressibility = -PoreCompressibility
        If OilCompressibilityAboveBubblePoint > 0 Then m_OilCompressAboveBubblePt = OilCompressibilityAboveBubblePoint Else m_OilCompressAboveBubblePt = -OilCompressibilityAboveBubblePoint

        'Calculate the two FVF's and two expandabilities (volume at point divided by standard volume):
        If m_InitPress >= m_BubblePointPress Then m_OilBubblePtFVF = m_OilInitialFVF * Exp(m_OilCompressAboveBubblePt * (m_InitPress - m_BubblePointPress)) Else m_OilBubblePtFVF = m_OilInitialFVF : m_BubblePointPress = m_InitPress

        ' Example: at 200 °F, exp(0.00041 × 140) = 1.0591.
        m_OilTemperatureFVF = Exp(OilThermalExpansionCoefficient * (m_ResTemp - StandardTemperature_degF))
        If m_BubblePointPress * m_OilBubblePtFVF = 0 Then
            m_OilExpandabilityBelowBubblePt = 0
        Else
            m_OilExpandabilityBelowBubblePt = (m_OilBubblePtFVF / m_OilTemperatureFVF - 1) / ((m_BubblePointPress - StandardPressure_psia) * m_OilBubblePtFVF)
        End If

        ''Now the little objects:
        Dim Observed_Effective_Compressibility As Double
        If m_InitialSolutionGOR > 0 Then
            ' Both b and c are per unit GOR. With no solution gas they are 0, and live oil FVF
            ' reduces to the dead-oil form.
            m_Oil_b = (m_OilCompressAboveBubblePt - DeadOilCompressibility) / m_InitialSolutionGOR
            Dim BubblePtFVF_new As Double = m_OilBubblePtFVF / (m_OilTemperatureFVF * (1 - m_OilCompressAboveBubblePt * (m_BubblePointPress - StandardPressure_psia)))
            m_Oil_c = (BubblePtFVF_new - 1) / m_InitialSolutionGOR
        Else
            m_Oil_b = 0
            m_Oil_c = 0
        End If
        ' A NaN ratio lets Update compute the free gas-liquid ratio; any number fixes it.
        If Double.IsNaN(EquilibriumFGLR) Then
            FixedFGLR = False
        Else
            FixedFGLR = True
            m_EquilibriumFreeGasLiquidRatio = EquilibriumFGLR
        End If

        ' Resets the in-place volumes to the initial volumes before the pore volume is measured.
        OIP = Me.STOIIP
        GIP = Me.GIIP
        WIP = Me.WIIP

        ' Recomputed here so that a changed gas composition is picked up; the properties
        ' themselves only compute while their values are NaN.
        CalculatePseudocriticalPressureAndTemperature()
        Observed_Effective_Compressibility = Log(m_OilTemperatureFVF / (m_OilBubblePtFVF - m_InitialSolutionGOR * GasFVFAtGivenPressure(BubblePointPressure))) / (BubblePointPressure - StandardPressure_psia)
        ' A NaN from Log of a non-positive value fails both tests, so it also falls back to the
        ' dead-oil value.
        If Observed_Effective_Compressibility > 0 And Observed_Effective_Compressibility < 0.00053 Then m_EffectiveOilCompressibility = Observed_Effective_Compressibility Else m_EffectiveOilCompressibility = DeadOilCompressibility


        'Calculate initial pore volume:
        m_PoreVolAtStart = FluidVolumeAtGivenPressure(m_InitPress)
        ' The pore volume was just defined as the fluid volume at initial pressure, so the initial
        ' pressure is an exact root of the discrepancy. This must happen before Update.
        m_Pressure = m_InitPress

        Me.Update()
    End Sub

    ''' <summary>
    ''' Re-solves pressure from the current volumes in place, then derives GOR, CGR and the free
    ''' gas-liquid ratio from that pressure.
    ''' </summary>
    Public Sub Update()

        Dim i_LastTs As Int32
        If Me.ParentScenario.ParentModel.MeAsForecastRun Is Nothing Then
            i_LastTs = 0
        Else
            i_LastTs = Me.ParentScenario.ParentModel.MeAsForecastRun.LastCompletedTimeStepIndex
        End If

        Dim dP_dt_at_t_minus_1, dWaterProd_at_t_less_1, dOilProd_at_t_less_1, DaysInPrevTimestep As Double
        Dim Eqm_Free_GLR_ivF_N1, Eqm_Free_GLR_ivF_N2 As Double
        Dim XFY As XtoYfunction = AddressOf Me.DiscrepancyBetweenPoreAndFluidVolume
        ' The search starts at the last pressure. The fluid volume is NaN while any volume in
        ' place is negative.
        Me.m_Pressure = FindXsuchThatfxEqualsC_Secant_SingleEstimateStart(XFY, 0, Me.Pressure, 0.000001)

        ' The pressure is floored at 1 psia. The warning is written at most once per instance,
        ' only in a forecast run, and only for a tank that held oil or gas. It names only the
        ' first negative fluid found.
        If m_Pressure < 1 Then
            m_Pressure = 1.0#

            If Not Me.m_HasNegativeVolumesInPlace Then
                If Me.ParentScenario.ParentModel.MeAsForecastRun Is Nothing = False Then
                    If Me.OIP < 0 Or Me.GIP < 0 Or Me.WIP < 0 Then
                        Me.m_HasNegativeVolumesInPlace = True

                        If Me.InitResPress > 0 And (Me.STOIIP > 0 Or Me.GIIP > 0) Then  'Aquifer-only forecasts give invalid results, but it's better form to let them proceed with p=1 than to give them error notifications
                            Dim message As String = "Material balance calculations fail because of negative "
                            If OIP < 0 Then
                                message &= "oil "
                            ElseIf GIP < 0 Then
                                message &= "gas "
                            ElseIf WIP < 0 Then
                                message &= "water "
                            End If
                            message &= "volumes currently in place. This may be due to excessive injection or production relative to reserves. The pressure has been set to 1 psi to allow the forecast to continue, but any pressure calculations related to this reservoir will be invalid."
                            Dim log_entry As New LogEntry With {.AboutEntity = Me.ParentReservoirProps.Reservoir, .EntryType = LogEntryTypes.Calculation_Warning, .TextOfEntry = message}
                            log_entry.WriteAndClear()
                        End If

                    End If

                End If
            End If

        End If
        ' GOR and CGR scale linearly with P / Pb. Example: GOR 0.6, P 1500, Pb 3000 give 0.3. With
        ' OIP or GIP at 0, the cap ratio is infinite or NaN and the cap has no effect.
        Me.m_CurrentSolutionGOR = Me.m_InitialSolutionGOR * Me.m_Pressure / Me.m_BubblePointPress
        If Me.m_CurrentSolutionGOR > Me.GIP / Me.OIP Then Me.m_CurrentSolutionGOR = Me.GIP / Me.OIP
        Me.m_CurrentCGR = Me.m_InitialCGR * Me.m_Pressure / Me.m_BubblePointPress
        If Me.m_CurrentCGR > Me.OIP / Me.GIP Then Me.m_CurrentCGR = Me.OIP / Me.GIP


        ' At step 0, or after a zero-length step, the rates and dP/dt stay 0.
        If i_LastTs > 0 Then
            DaysInPrevTimestep = (Me.ParentScenario.ParentModel.MeAsForecastRun.TimeStepArray(i_LastTs) - Me.ParentScenario.ParentModel.MeAsForecastRun.TimeStepArray(i_LastTs - 1)).TotalDays
            If DaysInPrevTimestep > 0 Then
                With Me.ParentReservoirProps.Reservoir.ResultsProfile
                    dOilProd_at_t_less_1 = (.InjectionGas.Cumulative(i_LastTs) - .InjectionGas.Cumulative(i_LastTs - 1)) / DaysInPrevTimestep 'INTENTIONAL.....this IS the gas injected because the watercut WAS 1, NOT the water injected.
                    dWaterProd_at_t_less_1 = (.InjectionWater.Cumulative(i_LastTs) - .InjectionWater.Cumulative(i_LastTs - 1)) / DaysInPrevTimestep
                    ' Uses this solve's pressure against the pressure recorded at the step before
                    ' the last completed one.
                    dP_dt_at_t_minus_1 = (Me.m_Pressure - .ReservoirOrInPressure(i_LastTs - 1)) / DaysInPrevTimestep
                End With
            End If
        End If

        If Not Me.FixedFGLR Then
            ' With no pressure change, the rate terms are left out.
            If dP_dt_at_t_minus_1 = 0 Then
                Eqm_Free_GLR_ivF_N1 = (Me.WIP * WaterCompressibility - Me.OIP * Me.m_OilExpandabilityBelowBubblePt)
                Eqm_Free_GLR_ivF_N2 = Me.GIP / Me.m_Pressure
            Else
                Eqm_Free_GLR_ivF_N1 = (Me.WIP * WaterCompressibility - Me.OIP * Me.m_OilExpandabilityBelowBubblePt) * -dP_dt_at_t_minus_1 + dWaterProd_at_t_less_1
                Eqm_Free_GLR_ivF_N2 = Me.GIP / Me.m_Pressure * -dP_dt_at_t_minus_1 + dOilProd_at_t_less_1
            End If
            ' When the ratio would be infinite, or positive gas would be divided by a negative
            ' term, 20 is used.
            Select Case Eqm_Free_GLR_ivF_N1
                Case Is > 0
                    Me.m_EquilibriumFreeGasLiquidRatio = Eqm_Free_GLR_ivF_N2 / Eqm_Free_GLR_ivF_N1
                Case Is = 0
                    If Eqm_Free_GLR_ivF_N2 = 0 Then
                        Me.m_EquilibriumFreeGasLiquidRatio = 0
                    Else
                        Me.m_EquilibriumFreeGasLiquidRatio = 20
                    End If
                Case Is < 0
                    If Eqm_Free_GLR_ivF_N2 <= 0 Then
                        Me.m_EquilibriumFreeGasLiquidRatio = Eqm_Free_GLR_ivF_N2 / Eqm_Free_GLR_ivF_N1
                    Else
                        Me.m_EquilibriumFreeGasLiquidRatio = 20
                    End If

            End Select
        End If


        ' Negative ratios become 0. A NaN ratio is left as it is.
        If Me.m_EquilibriumFreeGasLiquidRatio <= 0 Then Me.m_EquilibriumFreeGasLiquidRatio = 0.0#
    End Sub
    ''' <summary>
    ''' Example: at 200 °F and 3014.7 psia, exp(0.0406 − 0.009) = 1.0321. This reads m_ResTemp
    ''' directly.
    ''' </summary>
    Private Function WaterFVFAtGivenPressure(ByVal GivenPressure As Double) As Double
        Return Exp(WaterThermalExpansionCoefficient * (m_ResTemp - StandardTemperature_degF) _
        - WaterCompressibility * (GivenPressure - StandardPressure_psia))
    End Function

    ''' <summary>
    ''' Linear in pressure, using the b and c set up in SetupOilGasWaterModel.
    ''' </summary>
    Private Function LiveOilFVFAtGivenPressureBelowBubblePoint(ByVal GivenPressure As Double, ByVal GivenGor As Double) As Double
        Dim ExpandabilityBelowBubblePt As Double = DeadOilCompressibility + m_Oil_b * GivenGor
        Return Me.m_OilTemperatureFVF * (1 - (ExpandabilityBelowBubblePt * (GivenPressure - StandardPressure_psia))) * _
        (1 + m_Oil_c * GivenGor)
    End Function

    Friend Function GasFVFAtGivenPressure(ByVal GivenPressure As Double) As Double     'Reservoir volume from gas
        Dim Z_FVF As Double = Me.Zfact(GivenPressure)
        ' Example: T 200, Z 0.9, P 3000 give 2614.836 × 660 × 0.9 / 1,560,000 = 0.9957.
        Return 2614.836 * (Me.m_ResTemp + 460) * Z_FVF / (520 * GivenPressure)

    End Function

    Private Function PoreVolumeAtGivenPressure(ByVal GivenPressure As Double) As Double
        ' Equals m_PoreVolAtStart at the initial pressure and shrinks exponentially as pressure
        ' falls.
        Return m_PoreVolAtStart * Exp(PoreCompressibility * (GivenPressure - m_InitPress))
    End Function

    Private Function FluidVolumeAtGivenPressure(ByVal GivenPressure As Double) As Double
        Return Me.ReservoirFluidVolumeFromSurfaceVolumesAndPressure(Me.OIP, Me.GIP, Me.WIP, GivenPressure, False)
    End Function
    Friend Function ReservoirFluidVolumeFromSurfaceVolumesAndPressure(ByVal OilVol As Double, ByVal GasVol As Double, ByVal WaterVol As Double, ByVal GivenPressure As Double, ByVal AllowNegativeVolumes As Boolean) As Double
        ' Without AllowNegativeVolumes, a negative volume in place gives NaN rather than a volume.
        If AllowNegativeVolumes = False AndAlso Not (OilVol >= 0 And GasVol >= 0 And WaterVol >= 0) Then Return Double.NaN
        'Other material balance functions are SEQUENCED to prevent this function from giving an error.

        Dim RatioCurrentPbub As Double = GivenPressure / BubblePointPressure
        Dim Cgr As Double = InitialCGR * RatioCurrentPbub
        Dim Gor As Double = InitialSolutionGOR * RatioCurrentPbub
        ' Free gas, meaning the total gas less the gas held in solution.
        Dim SgivenOandG_Vol As Double = GasVol - SolutionGasFromOilAndGas(OilVol, GasVol, Gor, Cgr)
        Dim GasOilRatio As Double
        ' When no gas is free, the actual gas/oil ratio is used, because the oil holds less gas
        ' than GOR allows.
        If SgivenOandG_Vol = 0 And OilVol > 0 Then GasOilRatio = GasVol / OilVol Else GasOilRatio = Gor

        'Condensate calculations:
        Dim Condensate_Vol As Double = Cgr * SgivenOandG_Vol
        ' Condensate can never exceed the oil in place, so the liquid oil left is never negative.
        If Condensate_Vol > OilVol Then Condensate_Vol = OilVol
        Dim Oil_vol As Double = OilVol - Condensate_Vol
        If Oil_vol < 0 Then Oil_vol = 0


        ' Condensate volume is counted through the gas FVF, not the oil FVF.
        Return (Oil_vol * LiveOilFVFAtGivenPressureBelowBubblePoint(GivenPressure, GasOilRatio) _
                            + WaterVol * WaterFVFAtGivenPressure(GivenPressure) _
                            + (SgivenOandG_Vol + Condensate_Vol * 4) * GasFVFAtGivenPressure(GivenPressure))
    End Function
    ''' <summary>
    ''' Zero at the reservoir pressure. Positive means the pore space exceeds the fluid volume.
    ''' </summary>
    Private Function DiscrepancyBetweenPoreAndFluidVolume(ByVal GivenPressure As Double) As Double
        Return PoreVolumeAtGivenPressure(GivenPressure) - FluidVolumeAtGivenPressure(GivenPressure)
    End Function

    Public Sub New(Parent_ReservoirProps As ReservoirProperties)
        m_ParentReservoirProps = Parent_ReservoirProps
    End Sub


    Friend ReadOnly Property PseudoPressureFn As xyFunction
        Get
            ' Builds the table once, on first use, under a lock on this instance.
            SyncLock Me
                If m_PseudoPressureFn Is Nothing Then Me.GenerateGasPseudoPressureFunction()

            End SyncLock
            Return m_PseudoPressureFn
        End Get
    End Property


    Public Function PseudoPressure(ByVal Pressure As Double) As Double
        Return PseudoPressureFn.f(Pressure, False, False, Double.NaN)
    End Function

    Friend Function PressureFromPseudoPressure(ByVal PseudoPressure As Double) As Double
        Return PseudoPressureFn.invF(PseudoPressure, True, True)
    End Function

    ''' <summary>
    ''' Trapezoidal integral of 2P / (μZ), starting from 0 at 100 psia, in 100 psi steps up to
    ''' 20,100 psia (201 points). Each step adds 0.5 × (previous slope + new slope) × 100.
    ''' </summary>
    Private Sub GenerateGasPseudoPressureFunction()
        'Set up a set of points for calculation of Z factor, viscosity, etc. This report uses 200.
        Const Number_of_points As Int32 = 200
        Const Pressure_increment_psia As Double = MinimumBhpForPseudoPressures
        Dim Ppc As Double = Me.PseudocriticalPressure
        Dim Tpc As Double = Me.PseudocriticalTemperature


        'define variables and arrays
        Dim arrayPres(Number_of_points) As Double
        Dim arrayFn(Number_of_points) As Double
        Dim newFunctionSlope, oldFunctionSlope As Double
        Dim k As Int32

        'set up first terms of arrays
        arrayPres(0) = Pressure_increment_psia
        arrayFn(0) = 0
        newFunctionSlope = mp_f(arrayPres(0), Ppc, Tpc)
        For k = 1 To Number_of_points
            oldFunctionSlope = newFunctionSlope
            arrayPres(k) = arrayPres(k - 1) + Pressure_increment_psia
            newFunctionSlope = mp_f(arrayPres(k), Ppc, Tpc)
            arrayFn(k) = arrayFn(k - 1) + 0.5 * (oldFunctionSlope + newFunctionSlope) * Pressure_increment_psia
        Next

        Me.m_PseudoPressureFn = New xyFunction
        m_PseudoPressureFn.LoadData(arrayPres, arrayFn)

    End Sub


    Private Function mp_f(ByVal P As Double, ByVal Ppc As Double, ByVal Tpc As Double) As Double
        Dim Z_fact As Double = Me.Zfact(Me.ResTemp, P, Tpc, Ppc)
        Dim getaviscy As Double = Gviscy(P, Me.ResTemp, Z_fact, Me.ParentReservoirProps.GasComposition.SpecificGravity(0))
        Return 2 * P / (getaviscy * Z_fact)
    End Function


    Public ReadOnly Property PseudocriticalPressure As Double      'psia
        Get
            If Double.IsNaN(m_PseudocriticalPressure) Then
                Me.CalculatePseudocriticalPressureAndTemperature()
            End If
            Return m_PseudocriticalPressure
        End Get
    End Property
    Private m_PseudocriticalPressure As Double = Double.NaN
    Private m_PseudocriticalTemperature As Double = Double.NaN
    ''' <summary>
    ''' Computed and used in °R: Zfact divides a Rankine temperature by this value.
    ''' </summary>
    Public ReadOnly Property PseudocriticalTemperature As Double  'deg fahrenheit
        Get
            If Double.IsNaN(m_PseudocriticalTemperature) Then
                Me.CalculatePseudocriticalPressureAndTemperature()
            End If
            Return m_PseudocriticalTemperature
        End Get
    End Property


    Friend Sub CalculatePseudocriticalPressureAndTemperature()
        'from "TETCII Gas Viscosity and z-Factor, 1990" distributed 1998 by EnerVision Inc., Oslo, Norway
        'hydrocarbon critical pressure and temperature
        Dim Ag As Double    'Specific Gravity
        Dim YH2S As Double        'H2S mole fraction
        Dim YCO2 As Double        'CO2 mole fraction
        Dim YN2 As Double		'N2 mole fraction
        Dim YOther As Double	'Other gas mole fraction
        Dim RankineTemp As Double 'oR
        Dim P1, PcHydr, Tpc As Double
        Dim PseudocriticalPressurefromSpecificGravity, PseudocriticalTemperaturefromSpecificGravity As Double


        ' With no CO2, specific gravity is taken as 0.7 and every impurity fraction stays 0. The
        ' composition's own gravity is then not used.
        If Me.ParentReservoirProps.GasComposition.CO2(0) = 0 Then
            Ag = 0.7
        Else
            Ag = Me.ParentReservoirProps.GasComposition.SpecificGravity(0)
            YH2S = Me.ParentReservoirProps.GasComposition.H2S(0)
            YCO2 = Me.ParentReservoirProps.GasComposition.CO2(0)
            YN2 = Me.ParentReservoirProps.GasComposition.N2(0)
            YOther = Me.ParentReservoirProps.GasComposition.Other(0)
        End If
        RankineTemp = Me.ResTempInRankine

        '   J.Am.Cent.Appl.Sci. Vol.37 No.2 (1976) pp. 104-110
        PseudocriticalPressurefromSpecificGravity = 756.8 - 131 * Ag - 3.6 * Ag ^ 2			'psia
        PseudocriticalTemperaturefromSpecificGravity = 169.2 + 349.5 * Ag - 74 * Ag ^ 2			'oR

        'Calculate the hydrocarbon pseudocritical pressure, PcHydr, in psia
        'Calculate the hydrocarbon pseudocritical temperature, Tpc, in oR
        'where:
        '    YH2S = gas mole fraction of H2S
        '    YCO2 = gas mole fraction of CO2
        '    YN2  = gas mole fraction of N2
        '    YOther = gas mole fraction of "Other"
        PcHydr = (1 - YH2S - YCO2 - YN2 - YOther) *
        PseudocriticalPressurefromSpecificGravity + 1306 * YH2S + 1071 * YCO2 + 493.1 * YN2 + 3200.1 * YOther
        Tpc = (1 - YH2S - YCO2 - YN2 - YOther) *
        PseudocriticalTemperaturefromSpecificGravity + 672.35 * YH2S + 547.58 * YCO2 + 227.16 * YN2 + 1164.9 * YOther

        'During the early 1970s, Wichert and Aziz published a curve to correct pseudocritical
        'temperature and pseudocritical pressure for corrosive components, CO2 and H2S. A discussion of
        'their technique is provided below.
        P1 = YH2S + YCO2
        ' Correction for H2S and CO2. With neither present it is 0, and TpcWG and PcWG equal the
        ' hydrocarbon values.
        Dim E1 As Double = 120 * (P1 ^ 0.9 - P1 ^ 1.6) + 15 * (YH2S ^ 0.5 - YH2S ^ 4)

        Dim PcWG, TpcWG, PcHpur, TpcHpur As Double
        TpcWG = Tpc - E1      'oR
        PcWG = PcHydr * TpcWG / (Tpc + YH2S * (1 - YH2S) * E1)			'psia

        Dim PpcResult, TpcResult As Double
        ' Avoids dividing by zero when N2 and Other make up the whole gas.
        If 1 - YN2 - YOther <> 0 Then
            PcHpur = -246.1 * YN2 + 400 * YOther
            TpcHpur = -162 * YN2 + 1270 * YOther
            TpcResult = (TpcWG - YN2 * 227.2 - YOther * 1165) / (1 - YN2 - YOther) + TpcHpur
            PpcResult = (PcWG - YN2 * 493.1 - YOther * 3200) / (1 - YN2 - YOther) + PcHpur
        Else
            TpcResult = TpcWG
            PpcResult = PcWG
        End If

        ' Results are clamped to 500–700 psia and 340–400 °R.
        If PpcResult < 500 Then PpcResult = 500
        If PpcResult > 700 Then PpcResult = 700
        If TpcResult < 340 Then TpcResult = 340
        If TpcResult > 400 Then TpcResult = 400
        m_PseudocriticalPressure = PpcResult
        m_PseudocriticalTemperature = TpcResult
    End Sub

    'Continuing to calculate the gas viscosity at the desired pressure, several intermediate
    'variables are calculated. The intermediate variable Mwa is the apparent molecular weight of the
    'gas mixture and is calculated for each desired pressure using:

    'where:
    '    Mwa = apparent molecular weight of the gas mixture, lbs/lb-mole
    '    Rhoa = apparent gas density at the desired pressure, g/cc
    '    Ag = specific gravity of the gas

    'The apparent gas density at the desired pressure is calculated using:

    'where:
    '    Rhoa = apparent gas density at the desired pressure, g/cc
    '    Mwa = apparent molecular weight of the gas mixture, lbs/lb-mole
    '	P = desired pressure, psia
    '    Z = gas compressibility factor at the desired pressure
    '    T = reservoir temperature, oF

    'The intermediate variables X, Y, and E (all dimensionless variables) allow the gas viscosity
    'to be calculated. The variable X is used in calculating Y and E and is not needed after these
    'variables are calculated. The variable Y simplifies the presentation of the equation used to
    'calculate the gas viscosity. 
    'These variables are calculated as follows:
    Public Shared Function Gviscy(ByVal P As Double, ByVal T As Double, ByVal Z As Double, ByVal Sg As Double) As Double
        'Gas viscosity (centipoise) is computed Function for the desired pressure, P(psia), Z
        'compressibility factor, and Temperature (oF).


        'Re_initialise variables and arrays
        Dim MolecularWeight, Density, ReservoirTempInR As Double
        ' Example: gravity 0.7, 200 °F, 3000 psia, Z 0.9 give a density of 0.153 g/cc and a
        ' viscosity of 0.0204 cP.
        Dim IntermediateA, IntermediateB, IntermediateC As Double


        'Function starts here
        'Calculate the apparent molecular weight of the gas mixture, Mwa, lbs/lb-mol
        MolecularWeight = 28.963 * (Sg)
        'Calculate the apparent gas density at the desired pressure, Rhoa, g/cm3
        'Rankine Temperature
        ReservoirTempInR = T + 460
        Density = 0.0014935 * P * MolecularWeight / (Z * ReservoirTempInR)
        IntermediateA = (9.379 + 0.01607 * MolecularWeight) * (ReservoirTempInR) ^ 1.5 / (209.2 + 19.26 * _
                MolecularWeight + ReservoirTempInR)       'centipoise
        IntermediateB = 3.448 + 986.4 / (ReservoirTempInR) + 0.01009 * MolecularWeight
        IntermediateC = 2.447 - 0.2224 * IntermediateB
        Gviscy = 0.0001 * IntermediateA * Exp(IntermediateB * (Density ^ IntermediateC))
        Return Gviscy
    End Function
    'Gas compressibility factor (dimensionless) is calculated as a Function of pressure (psia),
    'temperature (oF), m_PseudocriticalTemperature (oR), and m_PseudocriticalPressure (psia).
    '1st method: Dranchuk & Abu-Kassen 1975.
    Public Function Zfact(ByVal P As Double) As Double
        Dim Tpc As Double = Me.PseudocriticalTemperature()
        Dim Ppc As Double = Me.PseudocriticalPressure()

        Return Zfact(Me.ResTemp, P, Tpc, Ppc)
    End Function
    Public Function Zfact() As Double
        Return Me.Zfact(Me.Pressure)
    End Function
    ''' <summary>
    ''' Bisects Z over 0.1 to 5 for 21 halvings, which leaves an interval of about 2.3e-6. If the
    ''' two ends do not bracket a root, it returns 0.9.
    ''' </summary>
    Public Shared Function Zfact(ByVal Tf As Double, ByVal P As Double, ByVal Tpc As Double, ByVal Ppc As Double) As Double
        Dim RankineTemp As Double
        Dim ReducedTemp As Double
        Dim PressureRatio As Double
        Dim A8terms, F_fact, Fprime_fact As Double


        'Define the Zfact constants
        Const A0 As Double = 0.3265
        Const A1 As Double = -1.07
        Const A2 As Double = -0.5339
        Const A3 As Double = 0.01569
        Const A4 As Double = -0.05165
        Const A5 As Double = 0.5475
        Const A6 As Double = -0.7361
        Const A7 As Double = 0.1844
        Const A8 As Double = 0.1056
        Const A9 As Double = 0.6134
        Const A10 As Double = 0.721

        'Convert T to Rankine
        RankineTemp = Tf + 460
        'Calculate the reduced pressure RR, R. A. Heidemann and A. M. Khalil, 1980 methodology
        ReducedTemp = RankineTemp / (Tpc)
        PressureRatio = P / Ppc
        'Calculate intermediate correlation coefficients A0 through A9 using Equations C-1
        A8terms = A0 + A1 / ReducedTemp + A2 / ReducedTemp ^ 3 + A3 / ReducedTemp ^ 4 + A4 / ReducedTemp ^ 5		'corrected
        F_fact = A5 + A6 / ReducedTemp + A7 / ReducedTemp ^ 2
        Fprime_fact = A8 * (A6 / ReducedTemp + A7 / ReducedTemp ^ 2)

        'Bound ERROR_VAR to avoid division by zero and to avoid unrealistic values of Z_fact
        Dim VarMin As Double = 0.1
        Dim VarMax As Double = 5
        Dim cnt As Int32
        Dim ZERROR_varMin, ZERROR_varMax, ZERROR_varNew As Double

        '"Within 20 iterations, find value of Z_fact where ERROR_VAR varies from ERROR_VAR.intercept to 0.0"
        ZERROR_varMin = Z_factError(VarMin, ReducedTemp, A9, A10, PressureRatio, A8terms, F_fact, Fprime_fact)
        ZERROR_varMax = Z_factError(VarMax, ReducedTemp, A9, A10, PressureRatio, A8terms, F_fact, Fprime_fact)

        If ZERROR_varMax * ZERROR_varMin > 0 Then
            Zfact = 0.9           'Just a guess -- he got a negative here
            Exit Function
        End If
        ' Z_fact used to read 0.0.  When Z_Fact is explicitly zero, the exponential causes a div by zero error.  I have adjusted it to 0.1
        For cnt = 0 To 20
            Zfact = (VarMin + VarMax) / 2
            ZERROR_varNew = Z_factError(Zfact, ReducedTemp, A9, A10, PressureRatio, A8terms, F_fact, Fprime_fact)
            ' Keeps the half whose ends still differ in sign.
            If (ZERROR_varMin * ZERROR_varNew) > 0 Then
                VarMin = Zfact
                ZERROR_varMin = ZERROR_varNew
            Else
                VarMax = Zfact
            End If
        Next

        Zfact = (VarMin + VarMax) / 2
        Return Zfact

    End Function
    ''' <summary>
    ''' The root of this residual is Z. A10 and A11 receive the callers' A9 and A10.
    ''' </summary>
    Private Shared Function Z_factError(ByVal Z_fact As Double, ByVal Tr As Double, ByVal A10 As Double, ByVal A11 As Double, ByVal PR As Double, ByVal c1 As Double, ByVal c2 As Double, ByVal c3 As Double) As Double
        Dim Reduced_Density, A8Terms As Double

        Reduced_Density = 0.27 * PR / (Z_fact * Tr)
        A8Terms = A10 * (1 + A11 * Reduced_Density ^ 2) * (Reduced_Density ^ 2 / Tr ^ 3) * Exp(-1 * A11 * Reduced_Density ^ 2)
        Return Z_fact - (1 + c1 * Reduced_Density + c2 * Reduced_Density ^ 2 - c3 * Reduced_Density ^ 5 + A8Terms)
    End Function


End Class
