' Models a producer's free gas-liquid ratio (FGLR) against cumulative liquid: the ratio stays at
' the initial value up to the breakthrough-start volume, then converges exponentially toward an
' equilibrium value with a given half-life, and a NaN equilibrium falls back to the reservoir's
' material-balance value. UpdateFGLR and UpdateFglrFromDeltaCumLiquid step this curve using the
' last FGLR and cumulative liquid carried between calls, and write their result to a per-thread
' FGLR value. ResetFGLRcalcs rewinds that carried state, and each of the four parameter setters
' calls it and raises ParametersChanged. A closed-form integral gives cumulative free gas, and
' SetUpProdGasXyFn walks the parent's oil-water decline model to build a lazily cached table of
' gas rate against cumulative produced gas.
Option Strict On

Public Class FGLRmodel
    Private m_ParentProdModel As ProductionModel
    Private m_ParentReservoir As Reservoir

    Private m_InitialFGLR As Double
    ''' <summary>
    ''' Natural log of 2, which turns a half-life into the decay rate k = LN2 / half-life.
    ''' </summary>
    Public Const LN2 As Double = 0.693147180559945

    ''' <summary>
    ''' Both volume-type parameters are scaled by the same factor, so the curve keeps its shape in
    ''' scaled liquid units while the FGLR values themselves are unchanged. Because the property
    ''' setters are used, the carried state is reset and ParametersChanged is raised twice.
    ''' </summary>
    Friend Sub Annonymize(ByVal Multiplier As Double)
        GasBreakThroughStart *= Multiplier
        GasBreakThroughHalfLife *= Multiplier
    End Sub

    Private m_GasBreakThroughHalfLife As Double
    Private m_GasBreakThroughStart As Double
    ''' <summary>
    ''' NaN here means the material-balance equilibrium is used (see GetActualEquilFGLR); the
    ''' constructor overwrites this initial value with 1.
    ''' </summary>
    Private m_EquilibriumFGLR As Double = Double.NaN
    ''' <summary>
    ''' Carried state for the stepping methods: the last FGLR computed and the cumulative liquid it
    ''' was computed at. These are ordinary fields shared by all threads, whereas the output in
    ''' m_FGLR is held per thread.
    ''' </summary>
    Private m_PreviousFGLR As Double
    Private m_PreviousCumLiq As Double
    ''' <summary>
    ''' Each thread reads back the FGLR it last set; a thread that never set it reads 0.
    ''' </summary>
    Private m_FGLR As New Threading.ThreadLocal(Of Double)
    Private m_ProdGasRateAsFnOfProdGasCum As xyFunction

    Friend ReadOnly Property ProdGasRateAsFnOfProdGasCum As xyFunction
        Get
            ' Locking on the instance lets only one thread build the table; later reads find it
            ' non-null and return it directly.
            SyncLock Me
                If m_ProdGasRateAsFnOfProdGasCum Is Nothing Then
                    SetUpProdGasXyFn()
                End If
            End SyncLock
            Return m_ProdGasRateAsFnOfProdGasCum
        End Get
    End Property

    ''' <summary>
    ''' Clearing the cache makes the next read of ProdGasRateAsFnOfProdGasCum rebuild the table from
    ''' the current decline model and parameters.
    ''' </summary>
    Friend Sub SetOldProdGasXyFnToNothing()
        m_ProdGasRateAsFnOfProdGasCum = Nothing
    End Sub

    Private Sub SetUpProdGasXyFn()
        Const Resolution As Integer = 200 'units for which we can calc the CGR
        ' The arrays hold Resolution + 1 samples (201), running from the cumulative oil at
        ' prediction start up to the ultimate recovery at cut-off in equal steps.
        Dim ProdGasRate(Resolution) As Double
        Dim ProdGasCum(Resolution) As Double
        Dim CumHC As Double
        Dim CumProdGas As Double
        Dim DeltaCumHC As Double
        Dim SolutionGOR As Double = Me.SolutionGOR
        Dim OilWaterProdModel As DeclineModel_OilWater = ParentProdModel.OilWaterDeclineModel
        CumHC = ParentProdModel.ParentAsSource.CumOilAtPredStart
        CumProdGas = ParentProdModel.ParentAsSource.CumProdGasAtPredStart
        ' For example, cumulative oil of 1,000,000 at start and URwithCutOff of 3,000,000 gives
        ' steps of 10,000.
        DeltaCumHC = (OilWaterProdModel.PrimaryDeclineModel.URwithCutOff(OilWaterProdModel.PrimaryDeclineModel.CutOff) - CumHC) / Resolution
        For index As Integer = 0 To Resolution
            ' Each step places the decline model at the running cumulative hydrocarbon and records
            ' the running cumulative gas. The gas rate there is free gas (FGLR × liquid rate) plus
            ' solution gas (GOR × hydrocarbon rate).
            OilWaterProdModel.MoveToPointOnCurves_CumHC(CumHC)
            ProdGasCum(index) = CumProdGas
            Me.UpdateFGLR(OilWaterProdModel.PrimaryDeclineModel.CumulativeLiquidFromStartOfPlateau)
            ProdGasRate(index) = Me.FGLR * OilWaterProdModel.LiquidRate + SolutionGOR * OilWaterProdModel.HydrocarbonRate
            ' CGR is gas per unit hydrocarbon at this point, and cumulative gas is advanced by CGR
            ' over the next step in forward-Euler fashion.
            Dim CGR As Double = ProdGasRate(index) / (OilWaterProdModel.HydrocarbonRate)
            CumHC += DeltaCumHC
            CumProdGas += DeltaCumHC * CGR
        Next
        'reset the Fglr calcs to equilib state
        ResetFGLRcalcs()
        'now create an XYfunction object based on arrays
        m_ProdGasRateAsFnOfProdGasCum = New xyFunction
        ' Cumulative gas is the x axis and gas rate the y axis, so the function gives rate as a
        ' function of cumulative produced gas.
        m_ProdGasRateAsFnOfProdGasCum.LoadData(ProdGasCum, ProdGasRate)
    End Sub

    Public Event ParametersChanged As EventHandler
    Public ReadOnly Property ParentProdModel As ProductionModel
        Get
            Return m_ParentProdModel
        End Get
    End Property

    ''' <summary>
    ''' This is the default indexed property, so model(True) gives a four-line, LF-separated
    ''' summary. In metric mode FGLR values are converted by ftKSCFperSTBtoM3perM3 and rounded to
    ''' one decimal; otherwise they are shown unconverted to three decimals. The breakthrough start
    ''' and half-life are multiplied by Dsp1Dsp2VolGasFactor and rounded to three decimals.
    ''' </summary>
    Default Public ReadOnly Property ParameterSummaryDisplayString(ByVal UsingMetricUnits As Boolean) As String
        Get
            Dim sb As New System.Text.StringBuilder(200)
            Dim UnitsString As String
            Dim decimals As Integer
            Dim VolStringGas As String
            Dim Dsp2VolFactor As Double
            Dim Dsp1Dsp2VolGasFactor As Double
            If UsingMetricUnits Then
                UnitsString = "m³/m³"
                VolStringGas = " MM m³"
                Dsp2VolFactor = ftKSCFperSTBtoM3perM3
                decimals = 1
                Dsp1Dsp2VolGasFactor = 0.000000158987
            Else
                UnitsString = " kscf/stb"
                VolStringGas = " MMstb"
                Dsp2VolFactor = 1  'use no sig figs, and one dec place for metric units
                decimals = 3
                Dsp1Dsp2VolGasFactor = 0.000001
            End If

            'initial FGLR
            sb.Append("INITIAL FGLR" & ControlChars.Lf & " = " & Math.Round(InitialFGLR * Dsp2VolFactor, decimals).ToString & " " & UnitsString)

            'equlibrium FGLR
            sb.Append(ControlChars.Lf & "EQUILIBRIUM FGLR" & ControlChars.Lf & " = " & Math.Round(Me.GetActualEquilFGLR * Dsp2VolFactor, decimals).ToString & " " & UnitsString)

            'BT start
            sb.Append(ControlChars.Lf & "START OF CONVERGENCE" & ControlChars.Lf & " = " & Math.Round(GasBreakThroughStart * Dsp1Dsp2VolGasFactor, 3).ToString & " " & VolStringGas)

            'halflife
            sb.Append(ControlChars.Lf & "CONVERGENCE HALF-LIFE" & ControlChars.Lf & " = " & Math.Round(GasBreakThroughHalfLife * Dsp1Dsp2VolGasFactor, 3).ToString & " " & VolStringGas)

            Return sb.ToString
        End Get
    End Property

    Public Property EquilibriumFGLR As Double
        Get
            Return m_EquilibriumFGLR
        End Get
        Set(ByVal value As Double)
            ' Storing NaN makes GetActualEquilFGLR fall back to the material-balance equilibrium.
            m_EquilibriumFGLR = value
            ResetFGLRcalcs()
            RaiseEvent ParametersChanged(Me, New EventArgs())
        End Set
    End Property

    Public Property GasBreakThroughStart As Double
        Get
            ' NaN is rejected on both read and write by raising error 7000.
            If Double.IsNaN(m_GasBreakThroughStart) Then Err.Raise(7000, "temp error")
            Return m_GasBreakThroughStart
        End Get
        Set(ByVal value As Double)
            If Double.IsNaN(value) Then Err.Raise(7000, "temp error")
            m_GasBreakThroughStart = value
            ResetFGLRcalcs()
            RaiseEvent ParametersChanged(Me, New EventArgs())
        End Set
    End Property

    Public Property GasBreakThroughHalfLife As Double
        Get
            Return m_GasBreakThroughHalfLife
        End Get
        Set(ByVal value As Double)
            ' A non-positive half-life is stored as 0, which the update methods treat as an
            ' instant jump to equilibrium once past breakthrough.
            If value > 0 Then
                m_GasBreakThroughHalfLife = value
            Else
                m_GasBreakThroughHalfLife = 0
            End If
            ResetFGLRcalcs()
            RaiseEvent ParametersChanged(Me, New EventArgs())
        End Set
    End Property

    Public Property InitialFGLR As Double
        Get
            Return m_InitialFGLR
        End Get
        Set(ByVal value As Double)
            ' Negative or zero input is stored as 0.
            If value > 0 Then
                m_InitialFGLR = value
            Else
                m_InitialFGLR = 0
            End If
            ResetFGLRcalcs()
            RaiseEvent ParametersChanged(Me, New EventArgs())
        End Set
    End Property

    ''' <summary>
    ''' Values go through the target's setters, so the target resets its carried state and raises
    ''' ParametersChanged four times. A NaN equilibrium is copied as is and so stays a fallback to
    ''' the target's own material balance.
    ''' </summary>
    Public Sub CopySettings(ByRef FGLRmodelToBeCopiedTo As FGLRmodel)
        With FGLRmodelToBeCopiedTo
            .InitialFGLR = Me.InitialFGLR
            .GasBreakThroughHalfLife = Me.GasBreakThroughHalfLife
            .GasBreakThroughStart = Me.GasBreakThroughStart
            .EquilibriumFGLR = Me.EquilibriumFGLR
        End With
    End Sub

    ''' <summary>
    ''' Returns the stepping state to its start: the initial FGLR at zero cumulative liquid. The
    ''' per-thread FGLR output is not touched.
    ''' </summary>
    Public Sub ResetFGLRcalcs()
        Me.m_PreviousFGLR = m_InitialFGLR
        Me.m_PreviousCumLiq = 0
    End Sub

    ''' <summary>
    ''' Solution GOR comes from the reservoir properties: via the well's reservoir when the parent
    ''' entity is a well, or directly when it is a reservoir. Any other parent, or no properties
    ''' found, gives 0.
    ''' </summary>
    Private ReadOnly Property SolutionGOR As Double
        Get
            Dim CurrentGOR As Double
            Dim ParentResProps As ReservoirProperties
            If TypeOf Me.ParentProdModel.ParentAsScenarioEntity Is WellProperties Then
                ParentResProps = CType(ParentProdModel.ParentAsScenarioEntity, WellProperties).ParentReservoirProperties
            ElseIf TypeOf Me.ParentProdModel.ParentAsScenarioEntity Is ReservoirProperties Then
                ParentResProps = CType(ParentProdModel.ParentAsScenarioEntity, ReservoirProperties)
            End If
            If ParentResProps IsNot Nothing Then
                CurrentGOR = ParentResProps.MaterialBalance.CurrentSolutionGOR
            End If
            Return CurrentGOR
        End Get
    End Property
    ''' <summary>
    ''' Estimates cumulative produced gas at a date without a full run. Liquid is extrapolated from
    ''' the prediction-start liquid (oil plus water) using a rate weighted 70% on the rate at the
    ''' date and 30% on the start rate (e.g. 100 and 200 give 130), times elapsed days and uptime.
    ''' Free gas comes from the FGLR integral, and solution gas is the oil produced since start
    ''' times GOR. The decline model is moved during the estimate and then restored to its current
    ''' cumulative hydrocarbon.
    ''' </summary>
    Friend Function EstimateOfCumulativeProdGasFromDate(ByVal DatePoint As Date) As Double
        With ParentProdModel
            Dim EstimatedCumWater As Double
            Dim TodaysCumHC As Double = .OilWaterDeclineModel.PrimaryDeclineModel.CumHydrocarbon
            Dim PredStartCumOil As Double = .ParentMsEntity.CumOilAtPredStart
            .OilWaterDeclineModel.PrimaryDeclineModel.MoveToPointOnCurves_CumHC(PredStartCumOil)
            Dim PredStartRate As Double = .OilWaterDeclineModel.LiquidRate
            EstimatedCumWater = PredStartCumOil + .ParentMsEntity.CumWaterAtPredStart
            .OilWaterDeclineModel.PrimaryDeclineModel.MoveToPointOnCurves_Date(DatePoint)
            Dim CurrentLiqRate As Double = .OilWaterDeclineModel.LiquidRate
            Dim EstimatedLiqRate As Double = 0.7 * CurrentLiqRate + 0.3 * PredStartRate
            Dim EstimatedCumLiquid As Double
            EstimatedCumLiquid = EstimatedCumWater + EstimatedLiqRate * (DatePoint - .PredictionStartDate).TotalDays * .Uptime
            'now estimate free gas using the FGLR algorithm
            Dim EstimatedCumOil As Double = .OilWaterDeclineModel.PrimaryDeclineModel.CumHydrocarbon
            ' Differencing two integrals taken from zero gives the free gas produced between start
            ' liquid and estimated liquid. A negative result, e.g. for a date before prediction
            ' start, is clamped to zero.
            Dim EstimatedCumFreeGas As Double = EstimateOfCumulativeFreeGasFromCumulativeLiquid(EstimatedCumLiquid) - EstimateOfCumulativeFreeGasFromCumulativeLiquid(EstimatedCumWater)
            If EstimatedCumFreeGas < 0 Then EstimatedCumFreeGas = 0
            'estimate solution gas
            Dim SolutionGas As Double = (EstimatedCumOil - PredStartCumOil) * SolutionGOR
            If SolutionGas < 0 Then SolutionGas = 0
            'now estimate cum produced gas at input datepoint
            Dim EstimateOfProdCumGas As Double = ParentProdModel.ParentAsSource.CumProdGasAtPredStart + EstimatedCumFreeGas + SolutionGas
            'put decline model back to it's orig state
            .OilWaterDeclineModel.PrimaryDeclineModel.MoveToPointOnCurves_CumHC(TodaysCumHC)
            Return EstimateOfProdCumGas   'cum prod gas
        End With  'decline model
    End Function


    ''' <summary>
    ''' Closed-form integral of FGLR over cumulative liquid. Example: initial 1, equilibrium 3,
    ''' start 100, half-life 50 and liquid 150 give FracToLimit 0.5, so the result is 100 + 150 −
    ''' 72.13×2×0.5 ≈ 177.9.
    ''' </summary>
    Friend Function EstimateOfCumulativeFreeGasFromCumulativeLiquid(ByVal CumulativeLiquid As Double) As Double
        'this is the integral with respect to cumulative liquid, of the instant GLR
        If CumulativeLiquid <= GasBreakThroughStart Then
            EstimateOfCumulativeFreeGasFromCumulativeLiquid = CumulativeLiquid * InitialFGLR
        Else
            Dim FracToLimit As Double
            ' A zero half-life drops the exponential tail, so the curve steps straight to
            ' equilibrium at the breakthrough start.
            If GasBreakThroughHalfLife > 0 Then
                FracToLimit = Math.Exp(-Math.Log(2) * (CumulativeLiquid - GasBreakThroughStart) / GasBreakThroughHalfLife)
            Else
                FracToLimit = 0
            End If
            Dim EquilFglr As Double = GetActualEquilFGLR()
            EstimateOfCumulativeFreeGasFromCumulativeLiquid _
            = GasBreakThroughStart * InitialFGLR _
            + EquilFglr * (CumulativeLiquid - GasBreakThroughStart) _
            - GasBreakThroughHalfLife / Math.Log(2) * (EquilFglr - InitialFGLR) * (1 - FracToLimit)
        End If
    End Function

    ''' <summary>
    ''' With a NaN stored value, the ancestor reservoir properties' material-balance ratio is read
    ''' on every call, so it follows later changes there.
    ''' </summary>
    Friend Function GetActualEquilFGLR() As Double
        If Double.IsNaN(EquilibriumFGLR) Then
            Return ParentProdModel.AncestorReservoirProperties.MaterialBalance.EquilibriumFreeGasLiquidRatio
        Else
            Return EquilibriumFGLR
        End If
    End Function

    ''' <summary>
    ''' Advances the carried state by a liquid increment. Past breakthrough, the previous FGLR moves
    ''' toward equilibrium by 1 − exp(−ln2·Δ/half-life), where Δ is the increment, or only the part
    ''' beyond the start on the crossing step. Steps compose exactly: two one-half-life steps from 1
    ''' toward 3 give 2 then 2.5, the same as one two-half-life step.
    ''' </summary>
    Public Sub UpdateFglrFromDeltaCumLiquid(ByVal dCumLiq As Double)
        Dim fglr As Double
        Dim CumulativeLiquid = m_PreviousCumLiq + dCumLiq
        Dim EquilFglr As Double = GetActualEquilFGLR()
        If CumulativeLiquid <= GasBreakThroughStart Then  'before breakthrough
            fglr = InitialFGLR
        Else    'converges to eq value
            If GasBreakThroughHalfLife <= 0 Then  'just break through instant
                fglr = EquilFglr
            Else
                Dim GasBreakThroughTime As Double
                If m_PreviousCumLiq >= GasBreakThroughStart Then
                    GasBreakThroughTime = dCumLiq
                Else
                    GasBreakThroughTime = CumulativeLiquid - GasBreakThroughStart
                End If
                ' Beyond 200 half-lives the remaining gap is below 2^-200, so equilibrium is used
                ' without evaluating the exponential.
                If GasBreakThroughTime < 200 * GasBreakThroughHalfLife Then   'do  exact calc
                    fglr = m_PreviousFGLR + (EquilFglr - m_PreviousFGLR) * (1 - Math.Exp(-LN2 * GasBreakThroughTime / GasBreakThroughHalfLife))
                Else  'just assume equil rate
                    fglr = EquilFglr
                End If
            End If
        End If
        ' The carried state is stored so the next increment continues from this point.
        m_PreviousFGLR = fglr
        m_PreviousCumLiq = CumulativeLiquid
        Me.FGLR = fglr
    End Sub

    ''' <summary>
    ''' Positions the curve at an absolute cumulative liquid rather than an increment, continuing
    ''' from the carried state when moving forward past breakthrough.
    ''' </summary>
    Public Sub UpdateFGLR(ByVal CumulativeLiquid As Double)
        Dim fglr As Double
        Dim EquilFglr As Double = GetActualEquilFGLR()
        'with linear interpolation from initial to equil FGLR
        If CumulativeLiquid < Me.m_PreviousCumLiq Or m_PreviousCumLiq < GasBreakThroughStart Then  'collapse from break through or went way back on the x axis
            'just reset the calc clock
            Me.m_PreviousCumLiq = GasBreakThroughStart
            Me.m_PreviousFGLR = InitialFGLR
        End If
        If CumulativeLiquid <= GasBreakThroughStart Then  'before breakthrough
            fglr = InitialFGLR
        Else    'converges to eq value
            Dim GasBreakThroughTime As Double
            If GasBreakThroughHalfLife <= 0 Then  'just break through instant
                fglr = EquilFglr
            Else
                GasBreakThroughTime = CumulativeLiquid - Me.m_PreviousCumLiq
            End If
            If GasBreakThroughTime < 200 * GasBreakThroughHalfLife Then   'do  exact calc
                fglr = Me.m_PreviousFGLR + (EquilFglr - Me.m_PreviousFGLR) * (1 - Math.Exp(-LN2 * GasBreakThroughTime / GasBreakThroughHalfLife))
            Else  'just assume equil rate
                fglr = EquilFglr
            End If
        End If
        Me.m_PreviousFGLR = fglr
        Me.m_PreviousCumLiq = CumulativeLiquid
        Me.FGLR = fglr
    End Sub

    Public Property FGLR As Double
        Get
            Return m_FGLR.Value
        End Get
        Set(ByVal value As Double)
            ' Negative values are clamped to 0 before being stored in the calling thread's slot.
            If value < 0 Then value = 0
            m_FGLR.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Fits all four parameters to three (cumulative liquid, FGLR) points: the smallest liquid
    ''' becomes the breakthrough start and its FGLR the initial value. It returns False without
    ''' changing anything when the points cannot lie on a converging exponential, and applies the
    ''' four setters only on success.
    ''' </summary>
    Public Function SetParametersFromThreePoints( _
                                        ByVal FGLR_0 As Double, _
                                        ByVal FGLR_1 As Double, _
                                        ByVal FGLR_2 As Double, _
                                        ByVal CumLiquid_0 As Double, _
                                        ByVal CumLiquid_1 As Double, _
                                        ByVal CumLiquid_2 As Double) As Boolean

        Dim x_quotient, y_quotient As Double
        'first get in ascending order
        If CumLiquid_0 > CumLiquid_1 Then
            Dim temp As Double
            temp = CumLiquid_0
            Dim Temp1 As Double = FGLR_0
            CumLiquid_0 = CumLiquid_1
            FGLR_0 = FGLR_1
            CumLiquid_1 = temp
            FGLR_1 = Temp1
        End If

        If CumLiquid_0 > CumLiquid_2 Then
            Dim temp As Double
            temp = CumLiquid_0
            Dim Temp1 As Double = FGLR_0
            CumLiquid_0 = CumLiquid_2
            FGLR_0 = FGLR_2
            CumLiquid_2 = temp
            FGLR_2 = Temp1
        End If

        If CumLiquid_1 > CumLiquid_2 Then
            Dim temp As Double
            temp = CumLiquid_1
            Dim Temp1 As Double = FGLR_1
            CumLiquid_1 = CumLiquid_2
            FGLR_1 = FGLR_2
            CumLiquid_2 = temp
            FGLR_2 = Temp1
        End If

        Dim D1 As Double = CumLiquid_1 - CumLiquid_0
        Dim D2 As Double = CumLiquid_2 - CumLiquid_0
        ' y_quotient is the ratio of the FGLR rises to the third and second points. For an
        ' exponential it must lie between 1 (k very large) and D2/D1 (k near 0, a straight line).
        ' Equal first two FGLRs leave it at 0, which fails.
        If FGLR_1 <> FGLR_0 Then y_quotient = (FGLR_2 - FGLR_0) / (FGLR_1 - FGLR_0)

        If y_quotient < 1 Or D1 <= 0 Then   'gives invalid FGLR parameters
            Return False
        End If

        If y_quotient >= D2 / D1 Then   'this is parabolic already
            Return False
        End If

        ' Newton-Raphson on k, starting at 1/D1, solves (1−e^(−kD2))/(1−e^(−kD1)) = y_quotient to
        ' 1e-9 and gives up after 1000 iterations.
        x_quotient = 1 / D1
        Dim Epsilon As Double = 0
        Dim Count As Integer = 0
        Dim [Error] As Boolean
        Dim I1, I2, Func, deriv, Fn As Double
        Do  'N-R root solver
            x_quotient = x_quotient + Epsilon
            If Count > 1000 Then
                [Error] = True
                Exit Do
            End If
            I1 = Math.Exp(-(x_quotient) * D1)
            I2 = Math.Exp(-(x_quotient) * D2)
            Func = (1 - I2) / (1 - I1) - y_quotient
            deriv = -(1 - I2) * D1 * I1 * ((1 - I1) ^ -2) + D2 * I2 / (1 - I1)
            Epsilon = -Func / deriv
            Count += 1
        Loop While Math.Abs(Func) > 0.000000001

        If [Error] Or x_quotient <= 0 Then    'gives invalid FGLR parameters
            Return False
        End If

        'now calc the other parameters from the k value
        Fn = FGLR_0 + (FGLR_1 - FGLR_0) / (1 - I1)
        ' The equilibrium is FGLR_0 plus the rise to point 1 divided by 1−e^(−kD1), and the
        ' half-life is ln2/k. For example, D1 equal to one half-life gives I1 = 0.5, so a rise of
        ' 1 puts the equilibrium 2 above FGLR_0.
        If Fn > 0 Then
            GasBreakThroughHalfLife = LN2 / x_quotient
            EquilibriumFGLR = Fn
            GasBreakThroughStart = CumLiquid_0
            InitialFGLR = FGLR_0
            Return True
        Else    'invalid overall params
            Return False
        End If

    End Function

    ''' <summary>
    ''' Solves for the half-life through the point while keeping the initial, equilibrium and start
    ''' values. A fraction f of the way from initial to equilibrium gives half-life = −ln2·(liquid −
    ''' start)/ln(1 − f); f = 0.5 at 100 past the start gives 100.
    ''' </summary>
    Public Sub SetHalfLifeFromPoint(ByVal PointFGLR As Double, _
                                    ByVal PointCumLiquid As Double)

        Dim FractionToCompletion As Double = (PointFGLR - InitialFGLR) / (GetActualEquilFGLR() - InitialFGLR)
        ' f must lie in (0, 1]; f = 1 makes the log infinite, and the half-life comes out as 0.
        If FractionToCompletion > 1 Or FractionToCompletion <= 0 Then Throw New ApplicationException("Attempt to set point FGLR outside of interval between initial and equilibrium FGLR")
        Dim LogValue As Double = Math.Log(1 - FractionToCompletion)
        GasBreakThroughHalfLife = -LN2 * (PointCumLiquid - GasBreakThroughStart) / LogValue

    End Sub

    ''' <summary>
    ''' Inverts the curve for the equilibrium through the point, since the observed rise is the
    ''' fraction 1 − e^(−ln2·Δ/half-life) of the full rise. One half-life past the start with FGLR 2
    ''' and initial 1 gives equilibrium 3.
    ''' </summary>
    Public Sub SetEquilFGLRFromPoint(ByVal PointFGLR As Double, _
                                    ByVal PointCumLiquid As Double)

        If GasBreakThroughHalfLife = 0 Then Throw New ApplicationException("FGLR half-life is zero")
        If PointCumLiquid <= GasBreakThroughStart Then Throw New ApplicationException("FGLR point has to be beyond gas breakthrough start")
        Dim ExpArg As Double = -LN2 * (PointCumLiquid - GasBreakThroughStart) / GasBreakThroughHalfLife
        Dim ExpTerm As Double = Math.Exp(ExpArg)
        EquilibriumFGLR = InitialFGLR + (PointFGLR - InitialFGLR) / (1 - ExpTerm)

    End Sub

    ''' <summary>
    ''' Fields are set directly, so no reset runs and no event is raised. The initial FGLR and
    ''' breakthrough start keep their default of 0.
    ''' </summary>
    Sub New(ByVal ParentModel As ProductionModel)

        m_ParentProdModel = ParentModel
        m_EquilibriumFGLR = 1
        m_GasBreakThroughHalfLife = 10000000

    End Sub

End Class
