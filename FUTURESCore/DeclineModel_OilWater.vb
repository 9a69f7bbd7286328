' Models an oil well's decline together with its water and gas by combining two child decline
' models, one on oil rate and one on oil cut, with straight-line trends in cumulative oil for
' liquid rate and GOR. LiquidCalculationType decides which child drives the forecast
' (PrimaryDeclineModel) and how oil rate, cut and liquid rate are derived from each other. Most
' queries first move a shared "current point" along the curves (by cumulative oil, operating days
' or date) and then read rates there, so the order of move and read calls matters. A cached
' cumulative-liquid-versus-operating-days table supports date conversions in cut mode; liquid-rate
' edits and child ParametersChanged events discard it.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports FUTURES.Core.DeclineModel

Public Class DeclineModel_OilWater

    ''' <summary>
    ''' Fits the GOR trend to measured GOR. When the GOR start option is not user-specified, the fit
    ''' is pinned through the last historical or well-test point before prediction start. No
    ''' validator is passed. Returns False when there is no measured GOR or the fit gives NaN, and
    ''' leaves the existing trend untouched in that case.
    ''' </summary>
    Friend Function AutoFitGorTrend() As Boolean
        Dim GorValues() As Double = PrimaryDeclineModel.PrimaryMeasuredProductionProfile.PGOR.GetArray(False, 1.0#, Double.NaN)
        If GorValues Is Nothing Then Return False

        Dim CumAtPointThatGorStartHonours As Double = Double.NaN
        Dim RateAtPointThatGorStartHonours As Double = Double.NaN
        ' Me(...) is the default GorStartOption property; its index argument only matters when
        ' setting, so any MaintainOption reads the same value.
        If Me(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) <> ParameterSpecification.UserSpecified Then
            CumAtPointThatGorStartHonours = CumOilAtPointThatGorStartHonours()
            RateAtPointThatGorStartHonours = GorAtPointThatPredictionStartHonours()
        End If

        Dim GorTrendValues() As Double = PrimaryDeclineModel.AutoFitSubsidiaryTrend(GorValues, CumAtPointThatGorStartHonours, RateAtPointThatGorStartHonours, Nothing)
        ' AutoFitSubsidiaryTrend signals failure with NaN in element 0, and element 1 is the
        ' terminal value, so only element 0 needs checking.
        If Double.IsNaN(GorTrendValues(0)) Then Return False
        Me.Gor_Initial = GorTrendValues(0)
        Me.Gor_Terminal = GorTrendValues(1)
        Return True
    End Function

#Region "Liquid-rate fitting"

    ''' <summary>
    ''' Validator handed to AutoFitSubsidiaryTrend while the liquid trend is fitted. It rejects an
    ''' initial rate below 1 or a terminal rate above five times the initial one. In cut mode it
    ''' also rejects a rising liquid rate when the implied oil exponent is above the cut model's
    ''' nominal decline. Example: initial 100, terminal 150, TechURunderCurve 1000 gives a slope of
    ''' 0.05; with dQ_dX 0.9 the exponent is 0.045, so the trend fails if d_Nominal is below 0.045.
    ''' This call moves the current point.
    ''' </summary>
    Friend Function IsValidLiquidTrend(InitialLiquidRate As Double, TerminalLiquidRate As Double) As Boolean
        Dim returnValue As Boolean = True
        If InitialLiquidRate < 1 Or TerminalLiquidRate > 5 * InitialLiquidRate Then
            returnValue = False
        ElseIf TerminalLiquidRate > InitialLiquidRate AndAlso LiquidCalculationType = LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
            ' Moving to the plateau end first makes CutModel.dQ_dX below read its value at the
            ' start of decline.
            Me.MoveToPointOnCurves_CumHC(CutModel.CumHydrocarbonAtPlateauEnd)
            ' Find ULR for hypothetical oil rate at terminal liquid rate assuming cut increases continuously...
            Dim TerminalPlateauDQ_DX As Double = (TerminalLiquidRate - InitialLiquidRate) / CutModel.TechURunderCurve
            Dim HyperbolicOilExponent As Double = TerminalPlateauDQ_DX * CutModel.dQ_dX
            If HyperbolicOilExponent > CutModel.d_Nominal Then returnValue = False
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Fits the liquid-rate trend to measured liquid rate per operating day, using
    ''' IsValidLiquidTrend to reject fits. Like AutoFitGorTrend, it pins the fit through the start
    ''' point only when the liquid start option is not user-specified. Returns False on missing data
    ''' or a NaN fit.
    ''' </summary>
    Friend Function AutoFitLiquidTrend() As Boolean
        Dim LiquidValues() As Double = PrimaryDeclineModel.GetArray_LiquidRatePerOpDay

        If LiquidValues Is Nothing Then Return False

        Dim CumAtPointThatLiquidStartHonours As Double = Double.NaN
        Dim RateAtPointThatLiquidStartHonours As Double = Double.NaN
        If Me.LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) <> ParameterSpecification.UserSpecified Then
            CumAtPointThatLiquidStartHonours = CumOilAtPointThatLiquidStartHonours()
            RateAtPointThatLiquidStartHonours = LiquidRateAtPointThatLiquidRateStartHonours()
        End If

        Dim LiquidTrendValues() As Double = PrimaryDeclineModel.AutoFitSubsidiaryTrend(LiquidValues, CumAtPointThatLiquidStartHonours, RateAtPointThatLiquidStartHonours, AddressOf Me.IsValidLiquidTrend)
        If Double.IsNaN(LiquidTrendValues(0)) Then Return False
        Me.LiquidRate_Initial = LiquidTrendValues(0)
        ' The else branch runs only when the stored initial rate differs from the fitted one and a
        ' start-point rate exists. This happens when the setter clamps the value or the getter
        ' raises it to the plateau oil rate. The terminal rate is then re-derived so that the line
        ' still passes through the start point.
        If Me.LiquidRate_Initial = LiquidTrendValues(0) Or Double.IsNaN(RateAtPointThatLiquidStartHonours) Then
            Me.LiquidRate_Terminal = LiquidTrendValues(1)
        Else
            ' Calculate liquid-rate at terminal ULR using liquid-rate at predStart...
            ' Find constants for linear equation relating cum liquid with cumHC...
            Dim m As Double = (RateAtPointThatLiquidStartHonours - Me.LiquidRate_Initial) / (CumAtPointThatLiquidStartHonours - PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd)
            Dim c As Double = RateAtPointThatLiquidStartHonours - m * CumAtPointThatLiquidStartHonours
            Me.LiquidRate_Terminal = m * PrimaryDeclineModel.TechnicalUR + c
        End If
        Return True
    End Function

#End Region

    ''' <summary>
    ''' True only in independent mode and outside one specific client variant. That variant also
    ''' forces PrimaryDeclineModel to the rate model.
    ''' </summary>
    Friend ReadOnly Property IsSubjectToCutUrGreaterOrEqualRateUr() As Boolean
        Get
            If LiquidCalculationType = LiquidCalculationTypes.IndependentCutAndRateDeclines And ParentModel.ParentMsEntity.ParentModel.ClientVariant <> ClientVariants.RenaissanceGalmelia Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Both children receive this object as their parent. Because the fields are declared
    ''' WithEvents, their ParametersChanged events reach m_DeclineModel_ParametersChanged as soon as
    ''' they are assigned.
    ''' </summary>
    Sub New(ByVal ParentProdModel As ProductionModel)
        m_ParentModel = ParentProdModel
        m_CutModel = New DeclineModel_Cut(Me)
        m_RateModel = New DeclineModel_OilRate(Me)
    End Sub

    Public Enum LiquidCalculationTypes
        <Description("Oil-cut decline with liquid trend")> CutDeclineWithLiquidTrend
        <Description("Oil-rate decline with liquid trend")> RateDeclineWithLiquidTrend
        <Description("From independent oil-rate and oil-cut declines")> IndependentCutAndRateDeclines
    End Enum
    ''' <summary>
    ''' Setting the same value again raises nothing. Only a real change raises ParametersChanged.
    ''' </summary>
    Public Property LiquidCalculationType() As LiquidCalculationTypes
        Get
            Return m_CalculationType
        End Get
        Set(ByVal Value As LiquidCalculationTypes)
            If m_CalculationType <> Value Then
                m_CalculationType = Value
                RaiseEvent ParametersChanged(Me, New System.EventArgs)
            End If
        End Set
    End Property

#Region "Model properties"
    ''' <summary>
    ''' Chooses the child whose curves drive the trends and the current point. Rate mode uses the
    ''' rate model and cut mode uses the cut model. Independent mode uses whichever child's plateau
    ''' ends at the lower cumulative oil, with ties going to the cut model; one client variant
    ''' always gets the rate model.
    ''' </summary>
    Public ReadOnly Property PrimaryDeclineModel() As DeclineModel
        Get
            Select Case LiquidCalculationType
                Case LiquidCalculationTypes.RateDeclineWithLiquidTrend : Return RateModel
                Case LiquidCalculationTypes.CutDeclineWithLiquidTrend : Return CutModel
                Case Else
                    If RateModel.CumHydrocarbonAtPlateauEnd < CutModel.CumHydrocarbonAtPlateauEnd Or ParentModel.ParentMsEntity.ParentModel.ClientVariant = ClientVariants.RenaissanceGalmelia Then
                        Return RateModel
                    Else
                        Return CutModel
                    End If
            End Select
        End Get
    End Property
    Public ReadOnly Property ParentModel() As ProductionModel
        Get
            Return m_ParentModel
        End Get
    End Property
    Private WithEvents m_RateModel As DeclineModel_Rate
    Private WithEvents m_CutModel As DeclineModel_Cut
    Private m_ParentModel As ProductionModel
    ''' <summary>What callers keep fixed when a start option is honoured and they name nothing else.</summary>
    Public m_DefaultOptionWhenSettingRatesToHonourPredStartOption As OptionsWhenSettingRatesToHonourPredStartOption = OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR
#End Region

#Region "Gor trend"

    Private m_GorStartOption As ParameterSpecification = ParameterSpecification.UserSpecified
    Private m_Gor_Initial As Double
    Private m_Gor_Terminal As Double
    ''' <summary>
    ''' Default (indexed) property. The getter ignores MaintainOption; the setter passes it to
    ''' SetGorToHonorPredictionStartOption. The setter raises ParametersChanged before trying to
    ''' honour the new option and restores the previous option if honouring fails, so listeners may
    ''' see a value that is later reverted. Honouring is skipped while a forecast run is attached.
    ''' </summary>
    Default Public Property GorStartOption(ByVal MaintainOption As OptionsWhenSettingRatesToHonourPredStartOption) As ParameterSpecification
        Get
            Return m_GorStartOption
        End Get
        Set(value As ParameterSpecification)
            If value <> m_GorStartOption Then
                Dim PreviousOption As ParameterSpecification = m_GorStartOption
                m_GorStartOption = value
                RaiseEvent ParametersChanged(Me, New System.EventArgs)
                If ParentModel.ParentMsEntity.ParentModel.MeAsForecastRun Is Nothing Then
                    If Not SetGorToHonorPredictionStartOption(MaintainOption) Then m_GorStartOption = PreviousOption
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Negative or NaN values are stored as zero, which keeps the GOR trend non-negative at its
    ''' ends.
    ''' </summary>
    Public Property Gor_Initial() As Double
        Get
            Return m_Gor_Initial
        End Get
        Set(value As Double)
            If value < 0 Or Double.IsNaN(value) Then value = 0
            m_Gor_Initial = value
        End Set
    End Property
    Public Property Gor_Terminal() As Double
        Get
            Return m_Gor_Terminal
        End Get
        Set(value As Double)
            If value < 0 Or Double.IsNaN(value) Then value = 0
            m_Gor_Terminal = value
        End Set
    End Property
    ''' <summary>
    ''' GOR at the current point, blended between the terminal and initial values by the primary
    ''' model's rc. rc = 1 gives Gor_Initial and rc = 0 gives Gor_Terminal. Example: initial 2,
    ''' terminal 4 and rc 0.25 give 4 + 0.25 × (2 − 4) = 3.5.
    ''' </summary>
    Public ReadOnly Property Gor() As Double
        Get
            Return Gor_Terminal + PrimaryDeclineModel.rc * (Gor_Initial - Gor_Terminal)
        End Get
    End Property
    ''' <summary>
    ''' Exposes either the plateau GOR or the GOR at prediction start, depending on the core input
    ''' setting. Both the getter and the setter move the current point when they work at prediction
    ''' start.
    ''' </summary>
    Public Property Gor_AtChosenStart() As Double
        Get
            If FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then Return Gor_Initial
            ' ...otherwise return Gor at start of forecast...
            MoveToPointOnCurves_CumHC(PrimaryDeclineModel.CumHydrocarbonAtPredictionStart)
            Return Gor
        End Get
        Set(value As Double)
            If FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                ' This writes the field directly, so the zero clamp in Gor_Initial's setter does
                ' not apply on this path.
                m_Gor_Initial = value
                Exit Property
            End If
            ' ...otherwise reset Gor_Initial to match existing Gor (=value) at predictionStart...
            MoveToPointOnCurves_CumHC(PrimaryDeclineModel.CumHydrocarbonAtPredictionStart)
            Dim rcLocal As Double = PrimaryDeclineModel.rc
            If rcLocal <= 0.0# Then rcLocal = 0.000000001
            ' Inverts the Gor blend for Gor_Initial with the terminal value held fixed. Example:
            ' terminal 4, target 3.5 and rc 0.25 give 4 + (−0.5) / 0.25 = 2. The floor on rc
            ' avoids dividing by zero when prediction start is at or beyond the point where rc
            ' reaches zero.
            m_Gor_Initial = Gor_Terminal + (value - Gor_Terminal) / rcLocal
        End Set
    End Property
    ''' <summary>
    ''' Builds the GOR trend from two (cumulative oil, GOR) points. The action argument chooses
    ''' which point is kept when the line would go negative. A NaN result leaves both trend ends
    ''' unchanged.
    ''' </summary>
    Public Sub SetGorTrendFromTwoPoints(ByVal CumOil_1 As Double, ByVal Gor_1 As Double, ByVal CumOil_2 As Double, ByVal Gor_2 As Double, ActionOnNegativeValues As SubsidiaryTrendActionOnNegativeValues)
        Dim GorTrend_valueArray() As Double = PrimaryDeclineModel.GetSubsidiaryTrendFromTwoPoints(CumOil_1, Gor_1, CumOil_2, Gor_2, ActionOnNegativeValues, False, False)
        If Not Double.IsNaN(GorTrend_valueArray(0)) Then
            Me.Gor_Initial = GorTrend_valueArray(0)
            Me.Gor_Terminal = GorTrend_valueArray(1)
        End If
    End Sub
    ''' <summary>
    ''' Slope of GOR against cumulative oil between plateau end (Gor_Initial) and TechnicalUR
    ''' (Gor_Terminal). A zero-length decline gives a slope of 0 instead of dividing by zero.
    ''' Example: 1 → 3 over cum 200 → 1200 gives 0.002.
    ''' </summary>
    Private ReadOnly Property Gor_m() As Double
        Get
            Dim DeltaGor As Double = Gor_Terminal - Gor_Initial
            Dim DeltaCum As Double = PrimaryDeclineModel.TechnicalUR - PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd
            If DeltaCum <> 0.0# Then
                Return DeltaGor / DeltaCum
            Else
                Return 0.0#
            End If
        End Get
    End Property
    ''' <summary>
    ''' Intercept at zero cumulative oil for the same line. With the example above it is 1 − 0.002 ×
    ''' 200 = 0.6.
    ''' </summary>
    Private ReadOnly Property Gor_c() As Double
        Get
            Return Gor_Initial - Gor_m * PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd
        End Get
    End Property
    ''' <summary>
    ''' Returns NaN when the start option is user-specified, the parent is not a Well, or no record
    ''' exists. Otherwise it returns the gas-to-oil ratio of produced gas and oil rates per
    ''' production day at the chosen record, or 0 when that record's oil rate is zero.
    ''' </summary>
    Public Function GorAtPointThatPredictionStartHonours() As Double
        If Me(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then Return Double.NaN
        If ParentModel.ParentMsEntity.GetType <> GetType(Well) Then Return Double.NaN
        Dim MsPoint As Well = CType(ParentModel.ParentMsEntity, Well)
        Dim LastHistoricalPoint As DatabaseProductionProfile
        If Me(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorHistorical Then LastHistoricalPoint = MsPoint.LastHistoricalPriorToStart
        If Me(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorWellTest Then LastHistoricalPoint = MsPoint.LastWellTestPriorToStart
        If LastHistoricalPoint.NoDataFound Then Return Double.NaN
        If LastHistoricalPoint.Oil.RatePerProductionDay(0) <> 0 Then Return LastHistoricalPoint.ProdGas.RatePerProductionDay(0) / LastHistoricalPoint.Oil.RatePerProductionDay(0)
        Return 0.0#
    End Function
    ''' <summary>
    ''' Re-fits the GOR line so it passes through the historical start point while keeping one other
    ''' quantity fixed, chosen by MaintainOption. Returns False when no start point exists or the
    ''' point lies at or beyond TechnicalUR, and the caller then rolls back the option. Enum values
    ''' not listed leave the trend unchanged and return True.
    ''' </summary>
    Friend Function SetGorToHonorPredictionStartOption(Optional ByVal MaintainOption As DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption = DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) As Boolean
        If GorStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then Return True
        If Me.ParentModel.ParentMsEntity.ParentModel.OmitChecks Then Return True ' return True to avoid error message when run is synched via RegisterRunInDatabaseEx_prj_...

        Dim CumAtPointThatGorStartHonours As Double = CumOilAtPointThatGorStartHonours()
        If Double.IsNaN(CumAtPointThatGorStartHonours) Then Return False
        If CumAtPointThatGorStartHonours >= PrimaryDeclineModel.TechnicalUR Then Return False ' Check that valid GorStartPoint was found...
        Dim RateAtPointThatGorStartHonours As Double = GorAtPointThatPredictionStartHonours()
        If Double.IsNaN(RateAtPointThatGorStartHonours) Then Return False
        Select Case MaintainOption
            Case DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainURwithCutOff
                ' Moving to the cut-off UR first makes CumHydrocarbon and Gor in the next call
                ' read their values at that point, so the GOR there is kept.
                MoveToPointOnCurves_CumHC(PrimaryDeclineModel.URwithCutOff(PrimaryDeclineModel.CutOff))
                SetGorTrendFromTwoPoints(CumAtPointThatGorStartHonours, RateAtPointThatGorStartHonours, PrimaryDeclineModel.CumHydrocarbon, Me.Gor, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint)
            Case DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR
                ' The terminal GOR at TechnicalUR is kept and the initial GOR is re-derived.
                SetGorTrendFromTwoPoints(CumAtPointThatGorStartHonours, RateAtPointThatGorStartHonours, PrimaryDeclineModel.TechnicalUR, Gor_Terminal, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint)
            Case DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainPlateauRate
                ' The plateau-end GOR is kept. The start point is second, so HonourSecondPoint
                ' still protects it if the line would go negative.
                SetGorTrendFromTwoPoints(PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd, Gor_Initial, CumAtPointThatGorStartHonours, RateAtPointThatGorStartHonours, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint)
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Lowest cumulative oil at which the model has values. In independent mode both children must
    ''' be considered, so the smaller of the two plateau starts is used.
    ''' </summary>
    Public ReadOnly Property CumHydrocarbonAtStartOfFullyDefinedRange() As Double
        Get
            If LiquidCalculationType = LiquidCalculationTypes.IndependentCutAndRateDeclines Then
                Return Utilities.Min(CutModel.CumHydrocarbonAtPlateauStart, RateModel.CumHydrocarbonAtPlateauStart)
            Else
                Return PrimaryDeclineModel.CumHydrocarbonAtPlateauStart
            End If

        End Get
    End Property
    ''' <summary>
    ''' Moves the current point, so callers reading other current-point values afterwards see this
    ''' position.
    ''' </summary>
    Public ReadOnly Property DateOfStartOfFullyDefinedRange() As Date
        Get
            MoveToPointOnCurves_CumHC(CumHydrocarbonAtStartOfFullyDefinedRange)
            Return DateOfCurrentPointOnCurve
        End Get
    End Property
    ''' <summary>
    ''' Cumulative gas from the linear GOR trend, obtained by integrating Gor_Initial + m·x from 0
    ''' to x. Example: x = 100, m = 0.002 and initial 1 give 100 × (0.1 + 1) = 110. Before plateau
    ''' end (x &lt; 0) the GOR is held at Gor_Initial.
    ''' </summary>
    Private Function CumProdGasFromGorTrendSincePlateauEnd(ByVal CumOilForGorTrendSincePlateauEnd As Double) As Double
        If CumOilForGorTrendSincePlateauEnd >= 0.0# Then
            Return CumOilForGorTrendSincePlateauEnd * (0.5 * Gor_m * CumOilForGorTrendSincePlateauEnd + Gor_Initial)
        Else
            Return Gor_Initial * CumOilForGorTrendSincePlateauEnd
        End If
    End Function
    ''' <summary>
    ''' Trend gas at the current point, measured from the plateau-end anchor.
    ''' </summary>
    Public ReadOnly Property CumProdGasFromGorTrend() As Double
        Get
            Return CumProdGasFromGorTrendAtPlateauEnd + CumProdGasFromGorTrendSincePlateauEnd(PrimaryDeclineModel.CumHydrocarbon - PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd)
        End Get
    End Property
    ''' <summary>
    ''' Anchors the trend so that its cumulative gas at prediction start equals the actual produced
    ''' gas at prediction start. Cumulative gas from the trend therefore joins history without a
    ''' step.
    ''' </summary>
    Private ReadOnly Property CumProdGasFromGorTrendAtPlateauEnd() As Double
        Get
            Return ParentModel.ParentAsSource.CumProdGasAtPredStart - CumProdGasFromGorTrendSincePlateauEnd(PrimaryDeclineModel.CumHydrocarbonAtPredictionStart - PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Handles a drag on the liquid line of the rate-versus-cumulative chart. Does nothing in
    ''' independent mode because there is no liquid trend there. Chart rates are divided by the
    ''' chart factor to give rates per operating day. When a plateau is used the trend starts at
    ''' chart index 2, otherwise at index 1. The index before it supplies the other point when the
    ''' start option is user-specified. Otherwise the historical start point is used, and the
    ''' ActionOnNegativeValues choice keeps the fixed point intact.
    ''' </summary>
    Public Sub MoveLiquidPointsOnRateCumChart(ByVal CumVals() As Double, ByVal RateVals() As Double, ByVal IndexOfPointBeingDragged As Integer)
        If LiquidCalculationType = LiquidCalculationTypes.IndependentCutAndRateDeclines Then Exit Sub
        Dim VolumeToChartRate As Double = 1.0# / Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate
        Dim ActionOnNegativeValues As SubsidiaryTrendActionOnNegativeValues
        Dim CumAtOtherPoint As Double
        Dim RateAtOtherPoint As Double
        Dim CumAtDraggedPoint As Double
        Dim RateAtDraggedPoint As Double
        Dim firstPointToPlot As Integer

        ' Set firstPointToPlot...
        If PrimaryDeclineModel.UsePlateau Then
            firstPointToPlot = 2
        Else
            firstPointToPlot = 1
        End If

        If IndexOfPointBeingDragged = firstPointToPlot Then 'We are dragging initial liquid rate point...
            RateAtDraggedPoint = RateVals(firstPointToPlot) * VolumeToChartRate
            CumAtDraggedPoint = CumVals(firstPointToPlot)
            If LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then 'Honour latest x-val...
                ' Honouring latest cumHc...
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint
                RateAtOtherPoint = RateVals(firstPointToPlot - 1) * VolumeToChartRate
                CumAtOtherPoint = CumVals(firstPointToPlot - 1)
            Else
                ' Honouring liquid rate at predictionStart...
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
                RateAtOtherPoint = LiquidRateAtPointThatLiquidRateStartHonours()
                CumAtOtherPoint = CumOilAtPointThatLiquidStartHonours()
            End If
        Else ' ...otherwise dragging terminal liquid rate point...
            RateAtOtherPoint = RateVals(IndexOfPointBeingDragged) * VolumeToChartRate
            CumAtOtherPoint = CumVals(firstPointToPlot - 1)
            If LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then ' Honouring initial liquid rate...
                ' Honouring earliest cumHc...
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
                RateAtDraggedPoint = RateVals(firstPointToPlot) * VolumeToChartRate
                CumAtDraggedPoint = CumVals(firstPointToPlot)
            Else
                ' Honouring liquid rate at predictionStart...
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint
                RateAtDraggedPoint = LiquidRateAtPointThatLiquidRateStartHonours()
                CumAtDraggedPoint = CumOilAtPointThatLiquidStartHonours()
            End If
        End If

        SetLiquidRateTrendFromTwoPoints(CumAtOtherPoint, RateAtOtherPoint, CumAtDraggedPoint, RateAtDraggedPoint, ActionOnNegativeValues)
    End Sub

    Public Event ParametersChanged As System.EventHandler
    Private m_CalculationType As LiquidCalculationTypes = LiquidCalculationTypes.CutDeclineWithLiquidTrend
    ''' <summary>
    ''' Evaluates the liquid rate at a cumulative oil by moving the current point there. It is used
    ''' as the model function for the liquid R² calculation, so every call changes the current
    ''' position.
    ''' </summary>
    Friend Function LiquidRate_FunctionOfCum(ByVal CumOil As Double) As Double
        MoveToPointOnCurves_CumHC(CumOil)
        Return LiquidRate
    End Function

    ''' <summary>
    ''' In independent mode the liquid rate is the oil rate divided by the cut. In the other modes
    ''' it is the same rc blend as Gor, applied to the liquid trend ends.
    ''' </summary>
    Public ReadOnly Property LiquidRate() As Double
        Get
            ' Return current liquidRate...
            If LiquidCalculationType = LiquidCalculationTypes.IndependentCutAndRateDeclines Then
                ' Rate and cut declines are independent...
                Dim myCut As Double = CutModel.HydrocarbonCut
                If myCut > 0.0# Then
                    Return RateModel.HydrocarbonRate / myCut
                Else
                    Return 50000 ' An arbitrarily high number to ensure that clFn.Invf function is not used in infinite loop...
                End If
            Else
                Return LiquidRate_Terminal + PrimaryDeclineModel.rc * (LiquidRate_Initial - LiquidRate_Terminal)
            End If
        End Get
    End Property

    ''' <summary>
    ''' In rate mode the cut is derived as oil rate over liquid rate; otherwise the cut model is
    ''' asked directly.
    ''' </summary>
    Public ReadOnly Property OilCut() As Double
        Get
            ' Return current OilCut...
            If LiquidCalculationType = LiquidCalculationTypes.RateDeclineWithLiquidTrend Then
                Return RateModel.HydrocarbonRate / LiquidRate
            Else ' Return cut from CutModel...
                Return CutModel.HydrocarbonCut
            End If
        End Get
    End Property

    ''' <summary>
    ''' The calculation type is copied first, so PrimaryDeclineModel and the liquid-rate accessors
    ''' follow the copied mode. The children are copied before the liquid rates, because
    ''' LiquidRate_Initial's getter compares against the rate model's plateau. The start options are
    ''' copied last; if one changes, its setter runs the honour routine again on the copied trend
    ''' values.
    ''' </summary>
    Public Sub CopyAllValuesFromAnotherModel(ByVal ModelToBeCopied As DeclineModel_OilWater)
        With ModelToBeCopied
            ' global...
            LiquidCalculationType = .LiquidCalculationType
            CutModel.CopyAllValuesFromAnotherModel(.CutModel)
            RateModel.CopyAllValuesFromAnotherModel(.RateModel)
            ' liquidRate trend...
            LiquidRate_Initial = .LiquidRate_Initial
            LiquidRate_Terminal = .LiquidRate_Terminal
            LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = .LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
            ' gorTrend...
            Gor_Initial = .Gor_Initial
            Gor_Terminal = .Gor_Terminal

            Me(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = .GorStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
        End With

    End Sub

#Region "Gas from liquid-rate trend"
    ''' <summary>
    ''' Lazily built table from operating days since plateau end to cumulative liquid since plateau
    ''' end. It is set to Nothing whenever liquid rates or child parameters change. The two day
    ''' counts below are cached and rebuilt with it.
    ''' </summary>
    Private m_CumLiquidFromOpDaysSincePlateauEnd As xyFunction
    Friend ReadOnly Property CumLiquidFromOpDaysSincePlateauEnd() As xyFunction
        Get
            ' The lock keeps concurrent readers from building the table twice or reading it half
            ' built.
            SyncLock Me
                If m_CumLiquidFromOpDaysSincePlateauEnd Is Nothing Then CreateCumLiquidOpDayXyFn()
            End SyncLock
            Return m_CumLiquidFromOpDaysSincePlateauEnd
        End Get
    End Property
    Private m_OpDaysFromPlateauEndToPredictionStart As Double = Double.NaN
    Friend ReadOnly Property OpDaysFromPlateauEndToPredictionStart() As Double
        Get
            SyncLock Me
                If Double.IsNaN(m_OpDaysFromPlateauEndToPredictionStart) Then CreateCumLiquidOpDayXyFn()
            End SyncLock
            Return m_OpDaysFromPlateauEndToPredictionStart
        End Get
    End Property
    Private m_OpDaysFromPlateauStartToPlateauEnd As Double = Double.NaN
    Friend ReadOnly Property OpDaysFromPlateauStartToPlateauEnd() As Double
        Get
            SyncLock Me
                If Double.IsNaN(m_OpDaysFromPlateauStartToPlateauEnd) Then CreateCumLiquidOpDayXyFn()
            End SyncLock
            Return m_OpDaysFromPlateauStartToPlateauEnd
        End Get
    End Property
    ''' <summary>
    ''' Marks all three cached values stale. Their next read rebuilds them through
    ''' CreateCumLiquidOpDayXyFn.
    ''' </summary>
    Private Sub RequireRefreshOfCumLiquidFromOpDaysSincePlateauEnd()
        m_CumLiquidFromOpDaysSincePlateauEnd = Nothing
        m_OpDaysFromPlateauEndToPredictionStart = Double.NaN
        m_OpDaysFromPlateauStartToPlateauEnd = Double.NaN
    End Sub
    ''' <summary>
    ''' Walks cumulative oil from plateau end to TechnicalUR in 1000 equal steps, sampling at each
    ''' step's midpoint. Each step adds step/HydrocarbonRate operating days and LiquidRate times
    ''' those days of liquid. Example: plateau end 200 and TechnicalUR 1200 give a step of 1 with
    ''' the first sample at 200.5. The primary model's current cumulative is written directly during
    ''' the walk and restored through MoveToPointOnCurves_CumHC at the end.
    ''' </summary>
    Private Sub CreateCumLiquidOpDayXyFn()
        Dim CumOpDaysSincePlateauEnd(1000) As Double
        Dim CumLiquidSincePlateauEnd(1000) As Double
        Dim InitialCumHC As Double = PrimaryDeclineModel.CumHydrocarbon
        Dim PredStartCumHC As Double = PrimaryDeclineModel.CumHydrocarbonAtPredictionStart

        Dim OnStreamRateAtPlateau As Double
        If LiquidCalculationType = LiquidCalculationTypes.RateDeclineWithLiquidTrend Then
            ' Rate during the plateau in oil per operating day. In cut mode it is the plateau cut
            ' times the initial liquid rate, e.g. 0.8 × 100 = 80.
            OnStreamRateAtPlateau = RateModel.dQ_dX_OnPlateau
        Else
            OnStreamRateAtPlateau = CutModel.dQ_dX_OnPlateau * LiquidRate_Initial
        End If
        ' Example: a plateau from cum 0 to 200 at 80 per day lasts 2.5 operating days.
        m_OpDaysFromPlateauStartToPlateauEnd = (PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd - PrimaryDeclineModel.CumHydrocarbonAtPlateauStart) / OnStreamRateAtPlateau
        If PredStartCumHC <= PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd Then
            ' When prediction start falls on or before plateau end, the result is zero or
            ' negative: the days from prediction start back to plateau end at the plateau rate.
            ' NaN marks that the value must still be found in the loop below.
            m_OpDaysFromPlateauEndToPredictionStart = (PredStartCumHC - PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd) / OnStreamRateAtPlateau
        Else
            m_OpDaysFromPlateauEndToPredictionStart = Double.NaN
        End If
        Dim CumHcStep As Double = (PrimaryDeclineModel.TechnicalUR - PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd) / 1000
        PrimaryDeclineModel.m_CumHydrocarbon.Value = PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd + 0.5 * CumHcStep
        Dim StepOpDays As Double
        Dim StepLiquidVolume As Double
        For i As Integer = 1 To 1000
            ' The first midpoint at or beyond prediction start adds the partial days from the
            ' step's lower edge to prediction start to the days accumulated so far. Because the
            ' value is no longer NaN afterwards, this runs at most once.
            If Double.IsNaN(m_OpDaysFromPlateauEndToPredictionStart) And PredStartCumHC <= PrimaryDeclineModel.m_CumHydrocarbon.Value Then
                Dim LastCumHC As Double = PrimaryDeclineModel.m_CumHydrocarbon.Value - 0.5 * CumHcStep
                Dim OpDaysToPredStart As Double = (PredStartCumHC - LastCumHC) / HydrocarbonRate
                m_OpDaysFromPlateauEndToPredictionStart = CumOpDaysSincePlateauEnd(i - 1) + OpDaysToPredStart
            End If
            StepOpDays = CumHcStep / HydrocarbonRate
            StepLiquidVolume = LiquidRate * StepOpDays
            CumOpDaysSincePlateauEnd(i) = CumOpDaysSincePlateauEnd(i - 1) + StepOpDays
            CumLiquidSincePlateauEnd(i) = CumLiquidSincePlateauEnd(i - 1) + StepLiquidVolume
            PrimaryDeclineModel.m_CumHydrocarbon.Value += CumHcStep
        Next
        ' If prediction start lies beyond the whole walk, the total operating days to TechnicalUR
        ' are used.
        If Double.IsNaN(m_OpDaysFromPlateauEndToPredictionStart) Then m_OpDaysFromPlateauEndToPredictionStart = CumOpDaysSincePlateauEnd(1000)
        m_CumLiquidFromOpDaysSincePlateauEnd = New xyFunction
        m_CumLiquidFromOpDaysSincePlateauEnd.LoadData(CumOpDaysSincePlateauEnd, CumLiquidSincePlateauEnd)
        PrimaryDeclineModel.MoveToPointOnCurves_CumHC(InitialCumHC)
    End Sub
#End Region

    Private m_LiquidRate_Initial As Double = 10.0#
    Public Property LiquidRate_Initial() As Double
        Get
            ' In rate mode the getter raises the stored initial liquid rate to the plateau oil
            ' rate and stores it, so the liquid rate at plateau end is never below the oil rate.
            If Me.LiquidCalculationType = LiquidCalculationTypes.RateDeclineWithLiquidTrend AndAlso m_LiquidRate_Initial < RateModel.HydrocarbonRateOnPlateau(False) Then
                m_LiquidRate_Initial = RateModel.HydrocarbonRateOnPlateau(False)
            End If
            Return m_LiquidRate_Initial
        End Get
        Set(ByVal Value As Double)
            ' Negative or NaN input becomes 1e-6, not zero. The cached liquid table is discarded
            ' only when the value really changes.
            If Value < 0 Or Double.IsNaN(Value) Then Value = 0.000001
            If Value <> m_LiquidRate_Initial Then
                RequireRefreshOfCumLiquidFromOpDaysSincePlateauEnd()
                m_LiquidRate_Initial = Value
            End If

        End Set
    End Property
    Private m_LiquidRate_Terminal As Double = 10.0#
    Public Property LiquidRate_Terminal() As Double
        Get
            ' In rate mode the terminal liquid rate is held positive, because OilCut divides oil
            ' rate by liquid rate. Other modes allow zero or negative terminal values.
            If m_LiquidRate_Terminal <= 0.0# And Me.LiquidCalculationType = LiquidCalculationTypes.RateDeclineWithLiquidTrend Then m_LiquidRate_Terminal = 0.000001
            Return m_LiquidRate_Terminal
        End Get
        Set(ByVal Value As Double)
            If Double.IsNaN(Value) Then Value = 0.000001
            If Value <= 0 And Me.LiquidCalculationType = LiquidCalculationTypes.RateDeclineWithLiquidTrend Then Value = 0.000001
            If Value <> m_LiquidRate_Terminal Then
                RequireRefreshOfCumLiquidFromOpDaysSincePlateauEnd()
                m_LiquidRate_Terminal = Value
            End If
        End Set
    End Property

    Private m_LiquidRateStartOption As ParameterSpecification = ParameterSpecification.UserSpecified
    ''' <summary>
    ''' Same pattern as GorStartOption. The setter raises ParametersChanged, tries to honour the
    ''' option and reverts it on failure. Honouring is skipped in independent mode.
    ''' </summary>
    Public Property LiquidRateStartOption(Optional ByVal MaintainOption As OptionsWhenSettingRatesToHonourPredStartOption = OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) As ParameterSpecification
        Get
            Return m_LiquidRateStartOption
        End Get
        Set(value As ParameterSpecification)
            If value <> m_LiquidRateStartOption Then
                Dim PreviousOption As ParameterSpecification = m_LiquidRateStartOption
                m_LiquidRateStartOption = value
                RaiseEvent ParametersChanged(Me, New System.EventArgs)
                If LiquidCalculationType <> LiquidCalculationTypes.IndependentCutAndRateDeclines Then
                    If Not SetLiquidRateToHonorPredictionStartOption(MaintainOption) Then m_LiquidRateStartOption = PreviousOption
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Cumulative oil at which the liquid line reaches zero. When the terminal rate is not
    ''' negative, or the line is flat, it returns TechnicalUR less 1% of TechURunderCurve. Example
    ''' of the crossing: initial 100, terminal −50, TechURunderCurve 1000 and plateau end 200 give m
    ''' = −0.15 and c = 130, so the rate reaches zero at cum ≈ 866.7.
    ''' </summary>
    Public ReadOnly Property MaxCumOilWithNonzeroLiquidRate() As Double
        Get
            If LiquidRate_Terminal >= 0 Or LiquidRate_Initial = LiquidRate_Terminal Then
                Return PrimaryDeclineModel.TechnicalUR - 0.01 * PrimaryDeclineModel.TechURunderCurve
            Else
                Dim m As Double = (LiquidRate_Terminal - LiquidRate_Initial) / PrimaryDeclineModel.TechURunderCurve
                Dim c As Double = LiquidRate_Initial - m * PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd
                Return -c / m
            End If
        End Get
    End Property
    ''' <summary>
    ''' Liquid-rate counterpart of Gor_AtChosenStart. The setter first floors non-positive input at
    ''' 1e-6 and goes through the LiquidRate_Initial setter, so the cached table is refreshed. The
    ''' 1e-9 floor on rc has the same reason as in the GOR version.
    ''' </summary>
    Public Property LiquidRate_AtChosenStart() As Double
        Get
            If FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then Return LiquidRate_Initial
            ' ...otherwise return LiquidRate at start of forecast...
            MoveToPointOnCurves_CumHC(PrimaryDeclineModel.CumHydrocarbonAtPredictionStart)
            Return LiquidRate
        End Get
        Set(value As Double)
            If value <= 0 Then value = 0.000001
            If FUTUREApplication.Instance.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then
                LiquidRate_Initial = value
                Exit Property
            End If
            ' ...otherwise reset LiquidRate_Initial to match existing LiquidRate (=value) at predictionStart...
            MoveToPointOnCurves_CumHC(PrimaryDeclineModel.CumHydrocarbonAtPredictionStart)
            Dim rcLocal As Double = PrimaryDeclineModel.rc
            If rcLocal <= 0.0# Then
                rcLocal = 0.000000001
            End If
            LiquidRate_Initial = LiquidRate_Terminal + (value - LiquidRate_Terminal) / rcLocal
        End Set
    End Property
    Public ReadOnly Property LiquidRate_AtCutOff() As Double
        Get
            ' With a cut-off of 1 the rate is taken straight from the terminal value without
            ' moving the current point.
            If PrimaryDeclineModel.CutOff = 1.0# Then
                ' just return terminal rate...
                Return LiquidRate_Terminal
            End If
            MoveToPointOnCurves_CumHC(PrimaryDeclineModel.URwithCutOff(PrimaryDeclineModel.CutOff))
            Return LiquidRate
        End Get
    End Property

    ''' <summary>
    ''' Two-point liquid trend. In cut mode the horizontal-line flag is set when the values are
    ''' collinear (as the flag's name says). A NaN result leaves the trend unchanged.
    ''' </summary>
    Public Sub SetLiquidRateTrendFromTwoPoints(ByVal CumOil_1 As Double, ByVal LiquidRate_1 As Double, ByVal CumOil_2 As Double, ByVal LiquidRate_2 As Double, ActionOnNegativeValues As SubsidiaryTrendActionOnNegativeValues)
        Dim HorizontalLineIfValuesAreSolinear As Boolean
        If Me.LiquidCalculationType = LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
            HorizontalLineIfValuesAreSolinear = True
        Else
            HorizontalLineIfValuesAreSolinear = False
        End If
        Dim LiquidRate_valueArray() As Double = PrimaryDeclineModel.GetSubsidiaryTrendFromTwoPoints(CumOil_1, LiquidRate_1, CumOil_2, LiquidRate_2, ActionOnNegativeValues, HorizontalLineIfValuesAreSolinear, False)
        If Not Double.IsNaN(LiquidRate_valueArray(0)) Then
            Me.LiquidRate_Initial = LiquidRate_valueArray(0)
            Me.LiquidRate_Terminal = LiquidRate_valueArray(1)
        End If
    End Sub

    ''' <summary>
    ''' Re-applies every start option with TechnicalUR kept fixed. Independent mode adjusts both
    ''' children's dQ_dX and has no liquid trend. Other modes adjust the primary child and then the
    ''' liquid trend. The GOR trend is adjusted only when gas comes from a GOR trend. Failures
    ''' returned by these calls are ignored here.
    ''' </summary>
    Public Sub SetAllValuesToHonorPredictionStartOptions()
        If LiquidCalculationType = LiquidCalculationTypes.IndependentCutAndRateDeclines Then
            CutModel.Set_dQ_dX_ToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
            RateModel.Set_dQ_dX_ToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
        Else
            PrimaryDeclineModel.Set_dQ_dX_ToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
            SetLiquidRateToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
        End If

        If ParentModel.GasOptionWithDecline = ProductionModel.GasOptionsWithDecline.GorTrend Then SetGorToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)

    End Sub

    ''' <summary>
    ''' Liquid-rate version of SetGorToHonorPredictionStartOption, with the same return rules and
    ''' MaintainOption cases. It also gets NaN, and so False, in independent mode because
    ''' CumOilAtPointThatLiquidStartHonours returns NaN there.
    ''' </summary>
    Friend Function SetLiquidRateToHonorPredictionStartOption(Optional ByVal MaintainOption As OptionsWhenSettingRatesToHonourPredStartOption = OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) As Boolean
        If LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then Return True

        If Me.ParentModel.ParentMsEntity.ParentModel.OmitChecks Then Return True ' return True to avoid error message when run is synched via RegisterRunInDatabaseEx_prj_...


        ' Check that valid RateStartPoint was found...
        Dim CumAtPointThatLiquidStartHonours As Double = CumOilAtPointThatLiquidStartHonours()
        If Double.IsNaN(CumAtPointThatLiquidStartHonours) Then Return False
        If CumAtPointThatLiquidStartHonours >= PrimaryDeclineModel.TechnicalUR Then Return False
        Dim LiquidRateAtPointThatLiquidStartHonours As Double = LiquidRateAtPointThatLiquidRateStartHonours()
        If Double.IsNaN(LiquidRateAtPointThatLiquidStartHonours) Then Return False

        Select Case MaintainOption
            Case DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainURwithCutOff
                MoveToPointOnCurves_CumHC(PrimaryDeclineModel.URwithCutOff(PrimaryDeclineModel.CutOff))
                SetLiquidRateTrendFromTwoPoints(CumAtPointThatLiquidStartHonours, LiquidRateAtPointThatLiquidStartHonours, PrimaryDeclineModel.CumHydrocarbon, LiquidRate, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint)
            Case DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR
                SetLiquidRateTrendFromTwoPoints(CumAtPointThatLiquidStartHonours, LiquidRateAtPointThatLiquidStartHonours, PrimaryDeclineModel.TechnicalUR, LiquidRate_Terminal, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint)
            Case DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainPlateauRate
                SetLiquidRateTrendFromTwoPoints(PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd, LiquidRate_Initial, CumAtPointThatLiquidStartHonours, LiquidRateAtPointThatLiquidStartHonours, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint)
        End Select

        Return True
    End Function
    ''' <summary>
    ''' Places an adjustment point 80% of the way from the later of plateau end and cumulative oil
    ''' at prediction start to the cut-off UR. Example: 200 and 1200 give 1000. If the cut-off UR
    ''' lies below the lower limit, e.g. 500 and 400 giving 420, the result becomes lower limit + 1
    ''' = 501.
    ''' </summary>
    Public ReadOnly Property MaxCumOilForAdjPointSetup() As Double
        Get
            Dim LowerLimit As Double = Utilities.Max(PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd, ParentModel.ParentAsSource.CumOilAtPredStart)
            Dim UpperLimit As Double = PrimaryDeclineModel.URwithCutOff(PrimaryDeclineModel.CutOff)
            Dim AdjPointCum As Double = 0.2 * LowerLimit + 0.8 * UpperLimit
            If AdjPointCum < LowerLimit Then AdjPointCum = LowerLimit + 1.0#
            Return AdjPointCum
        End Get
    End Property


    Public ReadOnly Property RateModel() As DeclineModel_Rate
        Get
            Return m_RateModel
        End Get
    End Property
    Public ReadOnly Property CutModel() As DeclineModel_Cut
        Get
            Return m_CutModel
        End Get
    End Property


    ''' <summary>
    ''' Liquid rate at the historical start record, or NaN for the same cases as the GOR version.
    ''' When the chart shows rates per calendar day, the record's rate is divided by uptime to match
    ''' the chart.
    ''' </summary>
    Public Function LiquidRateAtPointThatLiquidRateStartHonours() As Double
        If LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then Return Double.NaN
        If ParentModel.ParentMsEntity.GetType <> GetType(Well) Then Return Double.NaN
        Dim MsPoint As Well = CType(ParentModel.ParentMsEntity, Well)
        Dim LastHistoricalPoint As DatabaseProductionProfile
        If LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorHistorical Then LastHistoricalPoint = MsPoint.LastHistoricalPriorToStart
        If LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorWellTest Then LastHistoricalPoint = MsPoint.LastWellTestPriorToStart
        If LastHistoricalPoint.NoDataFound Then Return Double.NaN
        If ParentModel.ParentMsEntity.ParentModel.UseProdPerCalDayInDeclineChart Then
            Return LastHistoricalPoint.Liquid(0) / ParentModel.Uptime
        Else
            Return LastHistoricalPoint.Liquid.RatePerProductionDay(0)
        End If
    End Function


    ''' <summary>
    ''' Converts a dragged water rate into a liquid rate by adding the oil rate at the start of the
    ''' rate data. It then forwards it as a one-point drag at index 0 to
    ''' MoveLiquidPointOnRateTimeChart.
    ''' </summary>
    Sub MoveWaterPointOnRateTimeChart(ByVal OADates() As Double, ByVal RateVals() As Double, ByVal IndexOfPointBeingDragged As Integer)
        Dim LiquidRateAtStartOfRateData As Double
        If LiquidCalculationType = LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
            LiquidRateAtStartOfRateData = CutModel.HydrocarbonCutOnPlateau * LiquidRate
        Else
            LiquidRateAtStartOfRateData = RateModel.HydrocarbonRateOnPlateau(False)
        End If

        Dim TempOilRateArray(0) As Double
        Dim TempDatesArray(0) As Double
        TempOilRateArray(0) = RateVals(0) + LiquidRateAtStartOfRateData
        TempDatesArray(0) = OADates(0)
        MoveLiquidPointOnRateTimeChart(TempDatesArray, TempOilRateArray, 0)
    End Sub

    ''' <summary>
    ''' Treats the first dragged liquid rate as the liquid rate at the start of the rate data and
    ''' resets the cut model's plateau cut to plateau oil rate divided by that liquid rate (e.g. 80
    ''' / 100 = 0.8). With a user-specified cut start option, only the plateau value changes.
    ''' Otherwise TechnicalUR is refitted through the cut model's start point. Returns at once in
    ''' cut mode.
    ''' </summary>
    Sub MoveLiquidPointOnRateTimeChart(ByVal OADates() As Double, ByVal RateVals() As Double, ByVal IndexOfPointBeingDragged As Integer)
        If LiquidCalculationType = LiquidCalculationTypes.CutDeclineWithLiquidTrend Then Exit Sub
        ' Despite the name, this holds the dragged liquid rate converted from chart rate to rate
        ' per operating day.
        Dim VolumeToChartRate As Double = RateVals(0) / Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate
        Dim CutAtStartOfRateData As Double = RateModel.HydrocarbonRateOnPlateau(False)
        If CutModel.PredictionStartOption = ParameterSpecification.UserSpecified Then
            ' Change plateau dQ_dX and therefore PlateauStart cum...
            If (RateModel.CumHydrocarbonAtPlateauStart <= CutModel.CumHydrocarbonAtPlateauEnd) Then
                CutModel.HydrocarbonCutOnPlateau = CutAtStartOfRateData / VolumeToChartRate
            Else
                CutModel.SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(CutAtStartOfRateData / VolumeToChartRate, RateModel.CumHydrocarbonAtPlateauStart)
            End If
        Else
            ' Change plateau dQ_dX and technicalUR...
            CutModel.Set_Plateau_dQ_dXandTechURFromTwoPointsIn_Q_and_dQ_dX(RateModel.CumHydrocarbonAtPlateauStart, CutAtStartOfRateData / VolumeToChartRate, CutModel.CumHydrocarbonAtPointThatPredictionStartHonours, CutModel.dQ_dXatPointThatPredictionStartHonours)
        End If

    End Sub

    ''' <summary>
    ''' Outside cut mode the drag goes straight to the rate model. In cut mode each oil point
    ''' becomes (cumulative liquid from plateau start, oil cut) for the cut model's chart. The cut
    ''' is the chart oil rate over the chart liquid rate at that date, capped at 1; e.g. 60 / 100
    ''' gives 0.6.
    ''' </summary>
    Sub MoveOilPointsOnRateTimeChart(ByVal OADates() As Double, ByVal RateVals() As Double, ByVal IndexOfPointBeingDragged As Integer)
        If LiquidCalculationType <> LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
            RateModel.MovePointsOnRateTimeChart(OADates, RateVals, IndexOfPointBeingDragged)
            Exit Sub
        End If
        Dim OilCut(UBound(RateVals)) As Double
        Dim OilCumFromStartOfPlateau(UBound(RateVals)) As Double
        For p As Integer = 0 To UBound(RateVals)
            MoveToPointOnCurves_Date(Date.FromOADate(OADates(p)))
            OilCut(p) = RateVals(p) / (LiquidRate * Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate)
            If OilCut(p) > 1 Then OilCut(p) = 1.0#
            OilCumFromStartOfPlateau(p) = CutModel.CumulativeLiquidFromStartOfPlateau
            Dim dOilCumFromStartOfPlateau As Double = OADates(p) - DateOfCurrentPointOnCurve.ToOADate
            ' When the curve cannot be placed exactly on the requested date, the cumulative liquid
            ' is extended by the gap in days times liquid rate times uptime.
            If Not Utilities.IsWithinTolerance(dOilCumFromStartOfPlateau, 0, 0.000001) Then OilCumFromStartOfPlateau(p) += dOilCumFromStartOfPlateau * LiquidRate * ParentModel.Uptime
        Next
        CutModel.MovePointsOnOilCutCumLiquidChart(OilCumFromStartOfPlateau, OilCut, IndexOfPointBeingDragged)
    End Sub

    ''' <summary>
    ''' In cut mode the date comes from operating days after prediction start, divided by uptime to
    ''' give calendar days; e.g. 10 operating days at uptime 0.5 are 20 calendar days. The Not(&lt;)
    ''' and Not(&gt;) tests clamp to the Date range and also send NaN to Date.MaxValue, because
    ''' comparisons with NaN are false.
    ''' </summary>
    Public ReadOnly Property DateOfCurrentPointOnCurve() As Date
        Get
            If LiquidCalculationType <> LiquidCalculationTypes.CutDeclineWithLiquidTrend Then Return RateModel.DateOfCurrentPointOnCurve
            Dim d_OpDaysAfterPredStart As Double = (CumulativeOperatingDaysFromStartOfPlateau - OpDaysFromPlateauStartToPlateauEnd - OpDaysFromPlateauEndToPredictionStart) / ParentModel.Uptime
            If Not (d_OpDaysAfterPredStart < (Date.MaxValue - ParentModel.PredictionStartDate).TotalDays) Then Return Date.MaxValue
            If Not (d_OpDaysAfterPredStart > (Date.MinValue - ParentModel.PredictionStartDate).TotalDays) Then Return Date.MinValue
            Return ParentModel.PredictionStartDate.AddDays(d_OpDaysAfterPredStart)

        End Get
    End Property

    ''' <summary>
    ''' In cut mode the oil rate is the cut times the liquid rate at the current point.
    ''' </summary>
    Public ReadOnly Property HydrocarbonRate() As Double
        Get
            If LiquidCalculationType = LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
                Return CutModel.HydrocarbonCut * LiquidRate
            Else
                Return RateModel.HydrocarbonRate
            End If
        End Get
    End Property

    ''' <summary>
    ''' Cut-mode operating days from plateau start to the current point. On the plateau it divides
    ''' oil by the plateau oil rate. After the plateau it adds the plateau's operating days to a
    ''' lookup of the liquid-since-plateau-end table.
    ''' </summary>
    Public ReadOnly Property CumulativeOperatingDaysFromStartOfPlateau() As Double
        Get
            If LiquidCalculationType <> LiquidCalculationTypes.CutDeclineWithLiquidTrend Then Return RateModel.CumulativeOperatingDaysFromStartOfPlateau
            If CutModel.CumHydrocarbon < CutModel.CumHydrocarbonAtPlateauEnd Then
                Return (CutModel.CumHydrocarbon - CutModel.CumHydrocarbonAtPlateauStart) / (CutModel.HydrocarbonCutOnPlateau * LiquidRate_Initial)
            Else
                ' CumHC exceeds CumHcAtPEnd...
                Dim CumHcAtPlateauStart As Double = CutModel.CumHydrocarbonAtPlateauStart
                Dim CumHcAtPlateauEnd As Double = CutModel.CumHydrocarbonAtPlateauEnd
                ' Despite its name, PlateauDuration holds the liquid volume produced over the
                ' plateau. Plateau oil divided by plateau cut gives it; e.g. 80 / 0.8 = 100, which
                ' at an initial liquid rate of 50 is 2 operating days.
                Dim PlateauDuration As Double = (CumHcAtPlateauEnd - CumHcAtPlateauStart) / CutModel.HydrocarbonCutOnPlateau
                Dim OpDaysAtEndOfPlateau As Double = PlateauDuration / LiquidRate_Initial
                ' Cumulative liquid since plateau end, which invF turns into operating days by
                ' inverting the cached table.
                Dim CumLiquidAtPlatEnd As Double = CutModel.CumulativeLiquidFromStartOfPlateau - PlateauDuration
                Dim OpDaysSincePlatEnd As Double = CumLiquidFromOpDaysSincePlateauEnd.invF(CumLiquidAtPlatEnd, True, True)
                Return OpDaysAtEndOfPlateau + OpDaysSincePlatEnd
            End If
        End Get
    End Property

    ''' <summary>
    ''' Always moves through the cut model and then copies its cumulative oil into the rate model's
    ''' field, so both children share the same current cumulative afterwards.
    ''' </summary>
    Public Sub MoveToPointOnCurves_CumHC(ByVal CumulativeHydrocarbon As Double)
        CutModel.MoveToPointOnCurves_CumHC(CumulativeHydrocarbon)
        RateModel.m_CumHydrocarbon.Value = CutModel.CumHydrocarbon
    End Sub

    ''' <summary>
    ''' In independent mode the rate model is moved by operating days and the cut model only takes
    ''' its cumulative. In other modes only the primary child is moved.
    ''' </summary>
    Public Sub MoveToPointOnCurves_OpDaysSincePlateauStart(ByVal CumulativeOperatingDays As Double)
        If LiquidCalculationType = LiquidCalculationTypes.IndependentCutAndRateDeclines Then
            RateModel.MoveToPointOnCurves_OpDaysSincePlateauStart(CumulativeOperatingDays)
            CutModel.m_CumHydrocarbon.Value = RateModel.CumHydrocarbon ' call to MoveToPointOnCurves_CumHC should be lightweight here...
        Else
            PrimaryDeclineModel.MoveToPointOnCurves_OpDaysSincePlateauStart(CumulativeOperatingDays)
        End If
    End Sub

    ''' <summary>
    ''' Inverts CumProdGasFromGorTrend: it solves 0.5·m·x² + Gor_Initial·x = gas since the
    ''' plateau-end anchor for x, the oil since plateau end. Example: gas 110, m = 0.002 and initial
    ''' 1 give (−1 + √1.44) / 0.002 = 100. Gas before the anchor or a flat trend uses the
    ''' constant-GOR form. If the square-root argument is negative, Math.Sqrt returns NaN.
    ''' </summary>
    Public Sub MoveToPointOnCurves_CumGasUsingGorTrend(ByVal CumulativeGas As Double)
        Dim d_cumGas_forGorTrendSincePlatEnd As Double = CumulativeGas - CumProdGasFromGorTrendAtPlateauEnd
        Dim d_cumHc_forGorTrendSincePlatEnd As Double
        Dim m As Double = Gor_m
        Dim intercept As Double = Gor_Initial
        If d_cumGas_forGorTrendSincePlatEnd <= 0 Or m = 0.0# Then
            d_cumHc_forGorTrendSincePlatEnd = d_cumGas_forGorTrendSincePlatEnd / Gor_Initial
        Else
            Dim root2Operator As Double
            ' The root's sign follows the intercept's sign.
            If intercept > 0.0# Then
                root2Operator = 1.0#
            Else
                root2Operator = -1.0#
            End If
            d_cumHc_forGorTrendSincePlatEnd = (-intercept + root2Operator * Math.Sqrt(intercept * intercept + 2 * m * d_cumGas_forGorTrendSincePlatEnd)) / m
        End If
        MoveToPointOnCurves_CumHC(PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd + d_cumHc_forGorTrendSincePlatEnd)
    End Sub

    ' STRINGS...
    Public ReadOnly Property GasFromGorTrendParameterSummaryDisplayString() As String
        Get
            ' Moves the current point to prediction start to report GOR there. The remaining gas
            ' is the produced-gas UR limit minus the produced gas at prediction start. Units are
            ' chosen by comparing the model's Units string with "Metric".
            Dim myStringBuilder As New System.Text.StringBuilder
            Dim GorUnitString As String
            Dim GasVolUnitString As String
            Select Case ParentModel.ParentMsEntity.ParentModel.Units
                Case "Metric"
                    GorUnitString = " km/m³"
                    GasVolUnitString = " B m³"
                Case Else
                    GorUnitString = " kscf/stb"
                    GasVolUnitString = " Bcf"
            End Select
            MoveToPointOnCurves_CumHC(PrimaryDeclineModel.CumHydrocarbonAtPredictionStart)
            myStringBuilder.Append("GOR AT RUN START" & Chr(10) & " = " & ParentModel.ParentMsEntity.ParentModel.ConvertFromFieldToGuiUnitsDbl(Gor, PhysicalQuantityList.ftGOR, 1.0#, 1.0#).ToString("G4") & GorUnitString)
            ' CType requires the scenario entity to be WellProperties; any other type throws
            ' InvalidCastException.
            Dim TechnicalUR As Double = CType(ParentModel.ParentAsScenarioEntity, WellProperties).ProducedGasUR_LimitIgnoringReserveMultiplier(True)
            Dim RemainingGas As Double = TechnicalUR - ParentModel.ParentAsSource.CumProdGasAtPredStart
            myStringBuilder.Append(Chr(10) & "---PROD GAS---" & Chr(10) & "UR = " & ParentModel.ParentMsEntity.ParentModel.ConvertFromFieldToGuiUnitsDbl(TechnicalUR, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001).ToString("G4") & GasVolUnitString)
            myStringBuilder.Append(Chr(10) & "REMAINING = " & ParentModel.ParentMsEntity.ParentModel.ConvertFromFieldToGuiUnitsDbl(RemainingGas, PhysicalQuantityList.ftLiquidCumulative, 0.000001, 0.000001).ToString("G4") & GasVolUnitString)

            Return myStringBuilder.ToString
        End Get
    End Property
    Public ReadOnly Property ParameterSummaryDisplayString() As String
        Get
            ' Reports the oil rate at prediction start, or at plateau end if prediction start
            ' comes first, and moves the current point there. The rate is converted from operating
            ' days to chart rate and to cubic metres for metric units. Decline parameters come
            ' from the cut model only in cut mode. There is no liquid trend in independent mode,
            ' so liquid R² is left out there.
            Dim myStringBuilder As New System.Text.StringBuilder
            Dim dUNITSTRING As String
            Dim dFACTOR As Double
            Dim phaseLABEL As String = "OIL"
            Select Case Me.ParentModel.ParentMsEntity.ParentModel.Units
                Case "Metric"
                    dUNITSTRING = " m³/d"
                    dFACTOR = ftSTBtoM3
                Case Else
                    dUNITSTRING = " b/d"
                    dFACTOR = 1.0#
            End Select
            myStringBuilder.Append(ParentModel.AutoFitStatusString)
            If PrimaryDeclineModel.CumHydrocarbonAtPredictionStart >= PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd Then
                MoveToPointOnCurves_CumHC(PrimaryDeclineModel.CumHydrocarbonAtPredictionStart)
                myStringBuilder.Append(phaseLABEL & " AT RUN START")
            Else
                MoveToPointOnCurves_CumHC(PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd)
                myStringBuilder.Append(phaseLABEL & " AT DECLINE START")
            End If

            myStringBuilder.Append(vbLf & "Rate = " & Math.Round(HydrocarbonRate * ParentModel.FactorToConvertFromOperatingDayRateToChartRate * dFACTOR) & dUNITSTRING)
            Dim d_nom_PerOperatingYear As Double
            If Me.LiquidCalculationType <> LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
                d_nom_PerOperatingYear = RateModel.d_Nominal_PerOperatingYear
            Else
                d_nom_PerOperatingYear = CutModel.d_Nominal_PerOperatingYear
            End If
            myStringBuilder.Append(vbLf & "d_nom = " & Math.Round(d_nom_PerOperatingYear * 100, 1) & "% per op year")
            Dim Deff_PerCalendarYear As Double
            If Me.LiquidCalculationType <> LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
                Deff_PerCalendarYear = RateModel.Deff_PerCalendarYear
            Else
                Deff_PerCalendarYear = CutModel.Deff_PerCalendarYear
            End If
            myStringBuilder.Append(vbLf & "D_eff = " & Math.Round(Deff_PerCalendarYear * 100, 1) & "% per cal year")
            Select Case LiquidCalculationType
                Case DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend : myStringBuilder.Append(vbLf & CutModel.ParameterValuesString)
                Case DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend : myStringBuilder.Append(vbLf & RateModel.ParameterValuesString)
                Case DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines
                    myStringBuilder.Append(vbLf & CutModel.ParameterValuesString)
                    myStringBuilder.Append(vbLf & RateModel.ParameterValuesString)
            End Select
            If LiquidCalculationType <> LiquidCalculationTypes.IndependentCutAndRateDeclines Then
                myStringBuilder.Append(vbLf & "Liquid R² = " & Me.GetCoefficientOfDeterminationForLiquidRate.ToString("G4"))
            End If
            Return myStringBuilder.ToString
        End Get
    End Property

    ''' <summary>
    ''' Handles a drag on the gas rate-time chart with a GOR trend. Each gas chart rate becomes a
    ''' GOR by converting it to a rate per operating day and dividing by the oil rate at that
    ''' point's date; e.g. 500 / 100 = 5. The cumulative comes from the primary model after moving
    ''' to the date. The latest chart point is the terminal end. When the start option is not
    ''' user-specified, the historical start point replaces the undragged end.
    ''' </summary>
    Sub MoveGasPointsOnRateTimeChartUsingGorTrend(ByVal OADates() As Double, ByVal RateVals() As Double, ByVal IndexOfPointBeingDragged As Integer)
        Dim ActionOnNegativeValues As SubsidiaryTrendActionOnNegativeValues
        Dim CumAtOtherPoint As Double
        Dim RateAtOtherPoint As Double
        Dim CumAtDraggedPoint As Double
        Dim RateAtDraggedPoint As Double
        Dim VolumeToChartRate As Double = 1.0# / Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate
        Dim LatestPoint As Integer = RateVals.GetUpperBound(0)

        MoveToPointOnCurves_Date(Date.FromOADate(OADates(IndexOfPointBeingDragged)))
        If IndexOfPointBeingDragged = LatestPoint Then
            RateAtDraggedPoint = RateVals(LatestPoint) * VolumeToChartRate / HydrocarbonRate
            CumAtDraggedPoint = PrimaryDeclineModel.CumHydrocarbon
            If Me(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then
                ' Honouring latest y-val...
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint
                MoveToPointOnCurves_Date(Date.FromOADate(OADates(LatestPoint - 1)))
                RateAtOtherPoint = RateVals(LatestPoint - 1) * VolumeToChartRate / HydrocarbonRate
                CumAtOtherPoint = PrimaryDeclineModel.CumHydrocarbon
            Else
                ' Honouring user specified value...
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
                RateAtOtherPoint = GorAtPointThatPredictionStartHonours()
                CumAtOtherPoint = CumOilAtPointThatGorStartHonours()
            End If
        Else
            RateAtOtherPoint = RateVals(IndexOfPointBeingDragged) * VolumeToChartRate / HydrocarbonRate
            CumAtOtherPoint = PrimaryDeclineModel.CumHydrocarbon
            ' Earlier points are kept at or after plateau end, where the GOR trend starts.
            If CumAtOtherPoint < PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd Then CumAtOtherPoint = PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd
            If Me(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then
                ' Honouring latest y-val...
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
                MoveToPointOnCurves_Date(Date.FromOADate(OADates(LatestPoint)))
                RateAtDraggedPoint = RateVals(LatestPoint) * VolumeToChartRate / HydrocarbonRate
                CumAtDraggedPoint = PrimaryDeclineModel.CumHydrocarbon
            Else
                ' Honouring user specified value...
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint
                RateAtDraggedPoint = GorAtPointThatPredictionStartHonours()
                CumAtDraggedPoint = CumOilAtPointThatGorStartHonours()
            End If
        End If
        SetGorTrendFromTwoPoints(CumAtOtherPoint, RateAtOtherPoint, CumAtDraggedPoint, RateAtDraggedPoint, ActionOnNegativeValues)
    End Sub

    ''' <summary>
    ''' Handles a drag on the GOR-versus-cumulative chart. With a user-specified start option, chart
    ''' points 0 and 1 form the line and the dragged one is kept if the line would go negative.
    ''' Otherwise the dragged point is paired with the historical start point, ordered by cumulative
    ''' oil, and the start point is the one kept.
    ''' </summary>
    Sub MoveGorTrendPointsOnGorCumChart(ByVal CumVals() As Double, ByVal GorVals() As Double, ByVal IndexOfPointBeingDragged As Integer)
        Dim GorAtFirstPoint As Double
        Dim CumAtFirstPoint As Double
        Dim GorAtSecondPoint As Double
        Dim CumAtSecondPoint As Double
        Dim IndexOfTerminalPoint As Integer = 1
        Dim ActionOnNegativeValues As SubsidiaryTrendActionOnNegativeValues
        If Me(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then
            CumAtFirstPoint = CumVals(0)
            GorAtFirstPoint = GorVals(0)
            CumAtSecondPoint = CumVals(1)
            GorAtSecondPoint = GorVals(1)
            If IndexOfPointBeingDragged = IndexOfTerminalPoint Then
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint
            Else
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
            End If
        Else
            ' Honouring user specified value...
            Dim CumAtPointThatGorStartHonours As Double = CumOilAtPointThatGorStartHonours()
            Dim GorAtPointThatGorStartHonours As Double = GorAtPointThatPredictionStartHonours()
            If CumVals(IndexOfPointBeingDragged) < CumAtPointThatGorStartHonours Then
                CumAtFirstPoint = CumVals(IndexOfPointBeingDragged)
                GorAtFirstPoint = GorVals(IndexOfPointBeingDragged)
                CumAtSecondPoint = CumAtPointThatGorStartHonours
                GorAtSecondPoint = GorAtPointThatGorStartHonours
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourSecondPoint
            Else
                CumAtFirstPoint = CumAtPointThatGorStartHonours
                GorAtFirstPoint = GorAtPointThatGorStartHonours
                CumAtSecondPoint = CumVals(IndexOfPointBeingDragged)
                GorAtSecondPoint = GorVals(IndexOfPointBeingDragged)
                ActionOnNegativeValues = DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint
            End If
        End If
        SetGorTrendFromTwoPoints(CumAtFirstPoint, GorAtFirstPoint, CumAtSecondPoint, GorAtSecondPoint, ActionOnNegativeValues)
    End Sub

    ''' <summary>
    ''' Cumulative oil at the record chosen by the GOR start option, with the same NaN cases as
    ''' GorAtPointThatPredictionStartHonours.
    ''' </summary>
    Public Function CumOilAtPointThatGorStartHonours() As Double
        If Me(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then Return Double.NaN
        If ParentModel.ParentMsEntity.GetType <> GetType(Well) Then Return Double.NaN
        Dim MsPoint As Well = CType(ParentModel.ParentMsEntity, Well)
        Dim LastHistoricalPoint As DatabaseProductionProfile
        If Me(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorHistorical Then LastHistoricalPoint = MsPoint.LastHistoricalPriorToStart
        If Me(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorWellTest Then LastHistoricalPoint = MsPoint.LastWellTestPriorToStart
        If LastHistoricalPoint.NoDataFound Then Return Double.NaN
        Return LastHistoricalPoint.Oil.Cumulative(0)
    End Function

    ''' <summary>
    ''' Liquid counterpart of CumOilAtPointThatGorStartHonours. It is also NaN in independent mode,
    ''' which has no liquid trend.
    ''' </summary>
    Public Function CumOilAtPointThatLiquidStartHonours() As Double
        If LiquidCalculationType = LiquidCalculationTypes.IndependentCutAndRateDeclines Then Return Double.NaN
        If LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified Then Return Double.NaN
        If ParentModel.ParentMsEntity.GetType <> GetType(Well) Then Return Double.NaN
        Dim MsPoint As Well = CType(ParentModel.ParentMsEntity, Well)
        Dim LastHistoricalPoint As DatabaseProductionProfile
        If LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorHistorical Then LastHistoricalPoint = MsPoint.LastHistoricalPriorToStart
        If LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorWellTest Then LastHistoricalPoint = MsPoint.LastWellTestPriorToStart
        If LastHistoricalPoint.NoDataFound Then Return Double.NaN
        Return LastHistoricalPoint.Oil.Cumulative(0)
    End Function
    ''' <summary>
    ''' In cut mode the oil rates are turned into water fractions for the cut model's BSW chart: one
    ''' minus the oil rate per operating day over the liquid rate at each point's cumulative; e.g.
    ''' 60 of 100 gives 0.4. Other modes pass the drag to the rate model unchanged.
    ''' </summary>
    Sub MovePointsOnRateCumChart(ByVal CumVals() As Double, ByVal RateVals() As Double, ByVal IndexOfPointBeingDragged As Integer)
        If LiquidCalculationType = LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
            Dim CutVals(UBound(RateVals)) As Double
            Dim VolumeToChartRate As Double = 1.0# / Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate
            For i As Integer = 0 To UBound(RateVals)
                MoveToPointOnCurves_CumHC(CumVals(i))
                CutVals(i) = 1 - (RateVals(i) * VolumeToChartRate / LiquidRate)
            Next
            CutModel.MovePointsOnBSWCumChart(CumVals, CutVals, IndexOfPointBeingDragged)
        Else
            RateModel.MovePointsOnRateCumChart(CumVals, RateVals, IndexOfPointBeingDragged)
        End If
    End Sub

    ''' <summary>
    ''' Disposes both children and releases the cached liquid table.
    ''' </summary>
    Friend Sub Delete()
        CutModel.Dispose()
        RateModel.Dispose()
        If m_CumLiquidFromOpDaysSincePlateauEnd IsNot Nothing Then m_CumLiquidFromOpDaysSincePlateauEnd.Delete()
        m_CumLiquidFromOpDaysSincePlateauEnd = Nothing
    End Sub

    ''' <summary>
    ''' Any child parameter change may alter rates, so the cached liquid table is invalidated before
    ''' the change is passed on to this object's listeners.
    ''' </summary>
    Private Sub m_DeclineModel_ParametersChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_CutModel.ParametersChanged, m_RateModel.ParametersChanged
        RequireRefreshOfCumLiquidFromOpDaysSincePlateauEnd()
        RaiseEvent ParametersChanged(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' In independent mode the rate model is placed by date and the cut model takes its cumulative.
    ''' Other modes move only the primary child.
    ''' </summary>
    Friend Sub MoveToPointOnCurves_Date(ByVal DateOfPoint As Date)
        If LiquidCalculationType = LiquidCalculationTypes.IndependentCutAndRateDeclines Then
            RateModel.MoveToPointOnCurves_Date(DateOfPoint)
            CutModel.m_CumHydrocarbon.Value = RateModel.CumHydrocarbon
        Else
            PrimaryDeclineModel.MoveToPointOnCurves_Date(DateOfPoint)
        End If
    End Sub

    ''' <summary>
    ''' R² of the liquid trend against measured liquid rates between plateau end and prediction
    ''' start, with LiquidRate_FunctionOfCum as the model, so the current point moves for each
    ''' sample. Returns NaN when either array is missing or the range holds fewer than two points.
    ''' </summary>
    Friend Function GetCoefficientOfDeterminationForLiquidRate() As Double
        Dim MeasuredCumArray() As Double = PrimaryDeclineModel.GetArray_MeasuredCumulative()
        Dim MeasuredRateArray() As Double = PrimaryDeclineModel.PrimaryMeasuredProductionProfile.Liquid.GetArray_RatePerProductionDay(False)
        If MeasuredCumArray Is Nothing Or MeasuredRateArray Is Nothing Then Return Double.NaN
        ' Find index of first point with CumHC >= start of decline and cumHC <= predStart...
        Dim FirstIndex As Integer = Utilities.FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(MeasuredCumArray, PrimaryDeclineModel.CumHydrocarbonAtPlateauEnd, False)
        If FirstIndex < 0 Then FirstIndex = 0
        Dim LastIndex As Integer = Utilities.FindIndexLessThanOrEqualToDoubleToLocateInOrderedArray(MeasuredCumArray, PrimaryDeclineModel.CumHydrocarbonAtPredictionStart, True)
        If LastIndex <= FirstIndex Then Return Double.NaN
        Return LinearRegressionFunctions.CoefficientOfDetermination(AddressOf LiquidRate_FunctionOfCum, MeasuredCumArray, MeasuredRateArray, FirstIndex, LastIndex)

    End Function

End Class
