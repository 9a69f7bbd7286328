''' <summary>
''' Holds one well's settings for one scenario and moves them to and from the GUIWells table. These
''' settings cover the production model, the rate, reserves and value multipliers, inflow and
''' pressure options, the date on production and the oil and gas ultimate-recovery limits. The UR
''' limits are cached with NaN meaning "recompute". They are rebuilt lazily from the production
''' model's upper bound scaled by the reserves multiplier, and cleared on every status change,
''' GUI-update event or record read. Several getters return an effective value that differs from the
''' stored field, and CopySettingsTo and the writer both pass on these effective values.
''' GetSqlInsertion declares the columns, WritePropertiesToSqlInsertion fills them, and
''' ReadPropertiesFromRecordSet reads them back in an order that later steps depend on.
''' </summary>
Public Class WellProperties : Inherits NodeProperties
    Implements IProductionSource, IComparable(Of WellProperties)

    '----------------------------------------------------------------
#Region "   Member Variables"
    ''' <summary>
    ''' Stored user choice only. The PrimaryControlIsProdModelRates getter returns True regardless
    ''' of this field when the model-wide flag is set or the well profile is not Simple.
    ''' </summary>
    Private m_PrimaryControlIsProdModelRates As Boolean = True
    ''' <summary>
    ''' Created in New_SetupProperties and set to Nothing in Delete. Many getters, including
    ''' LocalReservoirPressureOption and every potential-rate and UR property, dereference it, so
    ''' they need setup to have run first.
    ''' </summary>
    Private m_ProductionModel As ProductionModel
    Private m_DrillingWork As WorkItem
    ''' <summary>
    ''' A Date compared with Nothing means Date.MinValue here, which marks "not cached". The
    ''' TerminationDate getter fills it only when the well has historicals at run start and the
    ''' model is a forecast run. Once filled, it is returned without checking historicals again.
    ''' </summary>
    Private m_CompletionDateCachedForForecast As Date = Nothing

    ''' <summary>
    ''' Set to 1.0 in New_SetupProperties without going through the setter. The setter never stores
    ''' zero or a negative value, so the divisions in the ...IgnoringReserveMultiplier properties
    ''' always have a positive divisor.
    ''' </summary>
    Private m_ReservesMultiplier As Double
    ''' <summary>
    ''' Defaults to 1.0. Unlike the other two multipliers, its setter only rejects NaN and infinity,
    ''' so zero and negative values are kept.
    ''' </summary>
    Private m_ValueMultiplier As Double = 1.0
    ''' <summary>
    ''' Set to 1.0 in New_SetupProperties. The setter clamps non-positive input to 1e-8, as for the
    ''' reserves multiplier.
    ''' </summary>
    Private m_RateMultiplier As Double

    ''' <summary>
    ''' NaN means "not given". The writer stores NaN as a database null and the reader turns a null
    ''' back into NaN, so the unset state survives a save and load.
    ''' </summary>
    Public APIatZeroCumOil As Double = Double.NaN
    Public delAPI_delCumOil As Double = Double.NaN


    ''' <summary>
    ''' The four UDF weights are forced to 0 by their setters when given NaN or infinity. Any
    ''' weighted sum built from them therefore stays finite.
    ''' </summary>
    Private m_UdfOilWeight As Double
    Private m_UdfWaterWeight As Double
    Private m_UdfProdGasWeight As Double
    Private m_UdfLiftGasWeight As Double

    'Owned by Supervisor class
    Protected m_WellCountContribution As Double = 1.0

    ''' <summary>
    ''' NaN means the limit must be recomputed on the next read of ProducedGasUR_Limit. The oil
    ''' limit below follows the same rule.
    ''' </summary>
    Private m_ProducedGasUR_Limit As Double = Double.NaN
    Private m_OilUR_Limit As Double = Double.NaN
    Private m_Cost As Double


    ''' <summary>
    ''' NaN means the user gave no share. The setter maps any value of 0 or below to NaN, which
    ''' makes ShareOfReservoirProductionInCalculations fall back to the well-count share.
    ''' </summary>
    Private m_ShareOfReservoirProductionUserSpecified As Double = Double.NaN
    ''' <summary>
    ''' Used as the divisor in the linear branches of LocalReservoirPressureFromRatesAndBhp.
    ''' New_SetupProperties sets it to 50, while a database null reads as 0.
    ''' </summary>
    Private m_InitialLiquidPI As Double

    ''' <summary>
    ''' A setter value of infinity becomes NaN. NaN itself is stored as given.
    ''' </summary>
    Private m_RampUpDuration As Double = 0.0
    ''' <summary>
    ''' The setter keeps this within 0 to 1 and maps non-finite input back to this 0.25 default.
    ''' </summary>
    Private m_RampUpStartFraction As Double = 0.25

    ''' <summary>
    ''' Plain flag with no logic in this class. It is read from, written to and copied with the
    ''' other settings.
    ''' </summary>
    Public TGLRonlyBelowMaxLiftGas As Boolean = False

    'This is not used in PRMS production stream
    Private _InflowEquation As InflowEquationTypes = InflowEquationTypes.Linear

    Private m_GPP_A As Double
    Private m_GPP_F As Double
    ''' <summary>
    ''' Stored as set, but the ReservoirWellDatumShift getter exposes it only while the local
    ''' reservoir pressure option is FromReservoir.
    ''' </summary>
    Private m_ReservoirWellDatumShift As Double

    Public Const HIGH_PI As Double = 1.0E+20
#End Region

    Public Sub New()
    End Sub

    ''' <summary>
    ''' This is not used in PRMS production stream
    ''' </summary>
    Public Property InflowEquation() As InflowEquationTypes
        Get
            Return _InflowEquation
        End Get
        Set(ByVal Value As InflowEquationTypes)
            _InflowEquation = Value
        End Set
    End Property


    ''' <summary>
    ''' This is not used in PRMS production stream. P denominates pressure while the STB and MSCF units are the rate units
    ''' p^2 = p^2-a*q-f*q^2. Default a,b: 1,0
    ''' </summary>
    Public Property GPP_A() As Double
        Get
            Return m_GPP_A
        End Get
        Set(ByVal Value As Double)
            ' Negative coefficients are stored as 0. For a positive gas rate, the term (A + F*q)*q
            ' added to the pseudopressure therefore never becomes negative; for example, setting
            ' -2 stores 0.
            If Value < 0 Then
                Value = 0
            End If
            m_GPP_A = Value
        End Set
    End Property
    ''' <summary>
    ''' This is not used in PRMS production stream. P denominates pressure while the STB and MSCF units are the rate units
    ''' p^2 = p^2-a*q-f*q^2. Default a,b: 1,0
    ''' </summary>
    Public Property GPP_F() As Double
        Get
            Return m_GPP_F
        End Get
        Set(value As Double)
            ' Same clamp as GPP_A. For example, -0.01 is stored as 0, which removes the quadratic
            ' term.
            If value < 0 Then
                value = 0
            End If
            m_GPP_F = value
        End Set
    End Property
    Public Property ReservoirWellDatumShift As Double
        Get
            'When the local reservoir pressure is from OnReservoirWells, that pressure which is used in all calcuations has been shifted
            Dim Result As Double
            ' When the option is FromWellTableBhp or FromWellTableThp this returns 0 but keeps the
            ' stored value, so switching back to FromReservoir restores it. CopySettingsTo and the
            ' writer read through this getter, so they pass on 0 in the table cases.
            If LocalReservoirPressureOption = LocalReservoirPressureOptions.FromReservoir Then
                Result = m_ReservoirWellDatumShift
            Else
                Result = 0.0
            End If
            Return Result
        End Get
        Set(ByVal Value As Double)
            m_ReservoirWellDatumShift = Value
        End Set
    End Property
    ''' <summary>
    ''' Reports no shift when the local pressure comes from the well-table THP. The setter always
    ''' forwards to the base, so the stored base value is untouched and reappears when the option
    ''' changes.
    ''' </summary>
    Public Overrides Property NodeToPipelineDatumShift() As Double
        Get
            'This is literally equal to the reservoir to node datum shift if there is another boundary pressure downstream of the tubing.
            'Otherwise, the node is a boundary pressure and there is no pressure within the pipeline.
            Dim Result As Double
            ' The effective option is used here. A FromWellTableThp setting on a well with no top
            ' pipeline id already reads as FromWellTableBhp, so such a well gets the base shift
            ' rather than 0.
            If LocalReservoirPressureOption = LocalReservoirPressureOptions.FromWellTableThp Then
                Result = 0.0
            Else
                Result = MyBase.NodeToPipelineDatumShift
            End If
            Return Result
        End Get
        Set(ByVal Value As Double)
            MyBase.NodeToPipelineDatumShift = Value
        End Set
    End Property
    Public Overrides Property PressureCalcType As NodeProperties.PressureCalcTypes
        Get
            ' An Increment profile always reports None, whatever the base holds. The stored base
            ' value is kept for other profile types.
            If Well.ProfileType = Well.ProfileTypes.Increment Then
                Return PressureCalcTypes.None
            Else
                Return MyBase.PressureCalcType
            End If
        End Get
        Set(ByVal Value As NodeProperties.PressureCalcTypes)
            ' Rejects the three calculation types that do not apply to wells by throwing. Because
            ' of this, ReadPropertiesFromRecordSet only ever assigns VfpTable or None.
            If Value = PressureCalcTypes.HeadVsLiquidRateTable Or Value = NodeProperties.PressureCalcTypes.CompressionRatioVsGasRateTable Or Value = NodeProperties.PressureCalcTypes.Linear Then
                Throw New FUTUREException(Name & " - WellElements cannot have their pressure calculation type set to " & Value.ToString & ". ")
            End If
            MyBase.PressureCalcType = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored choice. The getter honours it only for a table production model that is not
    ''' adjustable.
    ''' </summary>
    Private m_LocalReservoirPressureOption As LocalReservoirPressureOptions = LocalReservoirPressureOptions.FromReservoir
    Public Property LocalReservoirPressureOption As LocalReservoirPressureOptions
        Get
            ' For any other model type, or for an adjustable table, the getter reports
            ' FromReservoir. That reported value drives ReservoirWellDatumShift,
            ' NodeToPipelineDatumShift and what the writer and CopySettingsTo store.
            If ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table And Not ProductionModel.TableIsAdjustable Then
                Dim Result As LocalReservoirPressureOptions = m_LocalReservoirPressureOption
                ' The THP option needs a tubing, so with a blank TopPipelineId it degrades to the
                ' BHP option. For example, a non-adjustable table well with stored
                ' FromWellTableThp and no tubing reports FromWellTableBhp.
                If (Result = LocalReservoirPressureOptions.FromWellTableThp) And String.IsNullOrWhiteSpace(TopPipelineId) Then
                    Result = LocalReservoirPressureOptions.FromWellTableBhp
                End If
                Return Result
            Else
                Return LocalReservoirPressureOptions.FromReservoir
            End If
        End Get
        Set(ByVal Value As LocalReservoirPressureOptions)
            m_LocalReservoirPressureOption = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored in the database by member name (ToString) and read back with Enum.Parse. Renaming a
    ''' member would make saved records fail to parse.
    ''' </summary>
    Public Enum InflowEquationTypes
        Linear = 1
        GasPseudoPressure = 2
    End Enum
    ''' <summary>
    ''' Also saved by name and parsed by name. The numeric values matter only to code that compares
    ''' or casts them.
    ''' </summary>
    Public Enum LocalReservoirPressureOptions
        FromReservoir = 0
        FromWellTableBhp = 1
        FromWellTableThp = 2
    End Enum

    Public Property RampUpStartFraction() As Double
        Get
            Return m_RampUpStartFraction
        End Get
        Set(ByVal Value As Double)
            ' Non-finite input becomes the 0.25 default, then the value is clamped into 0 to 1.
            ' For example, 1.3 is stored as 1 and -0.1 as 0.
            If Double.IsNaN(Value) Or Double.IsInfinity(Value) Then Value = 0.25
            If Value < 0 Then Value = 0
            If Value > 1 Then Value = 1
            m_RampUpStartFraction = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 1.0. It is the numerator of the fallback share in
    ''' ShareOfReservoirProductionInCalculations.
    ''' </summary>
    Public Property WellCountContribution() As Double
        Get
            Return m_WellCountContribution
        End Get
        Set(ByVal Value As Double)
            'Accomodates the fact that a well count abandonment rule can stop a single physical well
            '[for example if all legs must be constant (constraint should be 1) or any leg may be activated (constraint should be 2 or 3) or
            '....in order for the well to be counted]

            'This property is specified in the supervisor class only - so that it has no effect in WellReport.aspx.
            'Each Leg class has its own version of this property, but it has no effect in WellReport.aspx.
            m_WellCountContribution = Value
        End Set
    End Property

    ''' <summary>
    ''' Any GUI-update notification from the model entity drops both cached UR limits, so the next
    ''' read recomputes them with current inputs.
    ''' </summary>
    Protected Overrides Sub m_MsEntity_GuiNeedsUpdating(sender As Object, e As FUTURESEventArgs)
        RequireReCalculationOfOilAndGasUrLimits()
    End Sub
    ''' <summary>
    ''' Sets both caches to NaN. The OilUR_Limit and ProducedGasUR_Limit getters test for NaN and
    ''' call GetOilUR_Limit or GetProducedGasUR_Limit. Values loaded through ReadOilUR_Limit or
    ''' ReadProducedGasUR_Limit are discarded too.
    ''' </summary>
    Public Sub RequireReCalculationOfOilAndGasUrLimits()
        m_OilUR_Limit = Double.NaN
        m_ProducedGasUR_Limit = Double.NaN
    End Sub
    Public Overrides Property ThpLimitType() As Constraint.ConstraintTypes
        Get
            ' Always taken from the parent network's default, whatever is assigned. The setter
            ' below is empty, so assignments have no effect.
            Return Well.ParentNetwork.DefaultRateLimitingTypeOfPressureConstraint
        End Get
        Set(ByVal Value As Constraint.ConstraintTypes)
            'Override this because the wells have their own behaviour for rate limitation if the pressure constraint is violated (see above),
            '...but this will not apply to leg constraints in tree connections [which must also be binary things like well].
        End Set
    End Property
    Public Property UdfOilWeight() As Double
        Get
            Return m_UdfOilWeight
        End Get
        Set(ByVal Value As Double)
            ' NaN or infinity becomes 0. The other three weights are handled the same way.
            If Double.IsNaN(Value) Or Double.IsInfinity(Value) Then Value = 0.0
            m_UdfOilWeight = Value
        End Set
    End Property
    Public Property UdfWaterWeight() As Double
        Get
            Return m_UdfWaterWeight
        End Get
        Set(ByVal Value As Double)
            If Double.IsNaN(Value) Or Double.IsInfinity(Value) Then Value = 0.0
            m_UdfWaterWeight = Value
        End Set
    End Property
    Public Property UdfProdGasWeight() As Double
        Get
            Return m_UdfProdGasWeight
        End Get
        Set(ByVal Value As Double)
            If Double.IsNaN(Value) Or Double.IsInfinity(Value) Then Value = 0.0
            m_UdfProdGasWeight = Value
        End Set
    End Property
    Public Property UdfLiftGasWeight() As Double
        Get
            Return m_UdfLiftGasWeight
        End Get
        Set(ByVal Value As Double)
            If Double.IsNaN(Value) Or Double.IsInfinity(Value) Then Value = 0.0
            m_UdfLiftGasWeight = Value
        End Set
    End Property
    Public Property ReservesMultiplier() As Double
        Get
            Return m_ReservesMultiplier
        End Get
        Set(ByVal Value As Double)
            ' Non-finite input throws. Zero or negative input becomes 1e-8, so a reserves
            ' multiplier of 0 still leaves a positive divisor in
            ' OilUR_LimitIgnoringReserveMultiplier.
            If Utilities.IsInfinityOrNaN(Value) Then Throw New ApplicationException(Name & " - anomalous reserves multiplier. Please contact support - tel +1 555 0100 or email support@vendor.example. ")
            If Value <= 0 Then Value = 0.00000001
            m_ReservesMultiplier = Value
        End Set
    End Property
    Public Property RateMultiplier() As Double
        Get
            Return m_RateMultiplier
        End Get
        Set(ByVal Value As Double)
            ' Same validation as the reserves multiplier. Non-finite input throws and non-positive
            ' input becomes 1e-8.
            If Utilities.IsInfinityOrNaN(Value) Then Throw New ApplicationException(Name & " - anomalous rate multiplier. Please contact support - tel +1 555 0100 or email support@vendor.example. ")
            If Value <= 0 Then Value = 0.00000001
            m_RateMultiplier = Value
        End Set
    End Property
    Public Property ValueMultiplier() As Double
        Get
            Return m_ValueMultiplier
        End Get
        Set(ByVal Value As Double)
            ' Only non-finite input is rejected. Zero and negative values pass through unchanged.
            If Utilities.IsInfinityOrNaN(Value) Then Throw New ApplicationException(Name & " - anomalous value multiplier. Please contact support - tel +1 555 0100 or email support@vendor.example. ")
            m_ValueMultiplier = Value
        End Set
    End Property

    Public ReadOnly Property FactorToConvertFromPeakRatesToChartRates() As Double
        Get
            ' This and UptimeFactorForChartRates split the uptime between them. Their product is
            ' Uptime in both modes: per-calendar-day charts give Uptime × 1, otherwise 1 × Uptime.
            If Well.ParentModel.UseProdPerCalDayInDeclineChart Then
                Return Uptime
            Else
                Return 1.0
            End If
        End Get
    End Property
    Public ReadOnly Property UptimeFactorForChartRates() As Double
        Get
            'This is because, in the model, ratea are specified discounted for uptime
            If Well.ParentModel.UseProdPerCalDayInDeclineChart Then
                Return 1.0
            Else
                Return Uptime
            End If
        End Get
    End Property
    '----------------------------------------------------------------
    Public Function CumWaterInjAtPredStart() As Double Implements IProductionSource.CumWaterInjAtPredStart
        'Returns maximum of the values from the leg, plus any pseudo-leg-string
        Return Well.CumWaterInjAtPredStart
    End Function
    ''' <summary>
    ''' Gas injected before prediction start. It is used as the base from which the remaining
    ''' gas-injection reserves are measured.
    ''' </summary>
    Public Function CumGasInjAtPredStart() As Double Implements IProductionSource.CumGasInjAtPredStart
        'Returns maximum of the values from the leg, plus any pseudo-leg-string
        Return Well.CumGasInjAtPredStart
    End Function
    ''' <summary>
    ''' Cumulative produced gas at prediction start. GetProducedGasUR_Limit and the gas reserves
    ''' properties measure remaining gas from this value.
    ''' </summary>
    Public Function CumProdGasAtPredStart() As Double Implements IProductionSource.CumProdGasAtPredStart
        'Returns maximum of the values from the leg, plus any pseudo-leg-string
        Return Well.CumProdGasAtPredStart
    End Function
    ''' <summary>
    ''' Cumulative oil at prediction start. The oil reserves properties measure remaining oil from
    ''' this value.
    ''' </summary>
    Public Function CumOilAtPredStart() As Double Implements IProductionSource.CumOilAtPredStart
        'Returns maximum of the values from the leg, plus any pseudo-leg-string
        Return Well.CumOilAtPredStart
    End Function
    Public Function CumLiquidAtPredStart() As Double Implements IProductionSource.CumLiquidAtPredStart
        ' Liquid is oil plus water at prediction start, both taken from the Well.
        Return CumWaterAtPredStart() + CumOilAtPredStart()
    End Function
    Public Function CumTotalGasAtPredStart() As Double Implements IProductionSource.CumTotalGasAtPredStart
        'If form the string, upstream, then this might include lift gas or assist gas.
        'Returns maximum of the values from the leg, plus any pseudo-leg-string
        Return Well.CumTotalGasAtPredStart
    End Function
    ''' <summary>
    ''' Taken straight from the Well, with no leg or string handling in this class.
    ''' </summary>
    Public Function CumLiftGasAtPredStart() As Double Implements IProductionSource.CumLiftGasAtPredStart
        Return Well.CumLiftGasAtPredStart
    End Function
    Public Function CumWaterAtPredStart() As Double Implements IProductionSource.CumWaterAtPredStart
        'Returns maximum of the values from the leg, plus any pseudo-leg-string
        Return Well.CumWaterAtPredStart
    End Function
    ''' <summary>
    ''' Unlike the other cumulatives, this is read from the first entry of the well's results
    ''' profile rather than from a Well aggregate.
    ''' </summary>
    Public Function CumOpDaysAtPredStart() As Double Implements IProductionSource.CumOpDaysAtPredStart
        'Returns maximum of the values from the leg, plus any pseudo-leg-string
        Return Well.ResultsProfile.CumulativeOperatingDays(0)
    End Function
    Public Overrides Property ImplementationDate() As Date
        Get
            ' Without a work item the well has no separate implementation step, so implementation
            ' is taken to happen on the date on production.
            If ImplementationWork Is Nothing Then
                Return TerminationDate
            Else
                Return MyBase.ImplementationDate
            End If
        End Get
        Set(ByVal Value As Date)
            MyBase.ImplementationDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the date on production. For a well with historicals at run start this is the date of
    ''' the first historical; otherwise it is the base termination date.
    ''' </summary>
    Public Overrides Property TerminationDate() As Date
        Get
            'Terminal year for wells (including Drilling items) is a one liner, but let's consider the case where the production turns on AFTER or BEFORE the end of drilling
            '....One must loop through the wells saved to the database once these are referred to (in the PrepareScheduleOfImplementation method of the supervisor
            '....class (which collection is put together in GetAllUniqueWellsInScenario).
            '....This is relevent to the database format 214 and after.
            '....1) If the iteration is after or immediately before its place in the sequence in PrepareScheduleOfImplementation, then Nothing is returned, 
            '....     so there is no choice about when it turns on.
            '....2) If the iteration is immediately after its place in the sequence in PrepareScheduleOfImplementation, then the drilling year should have been properly
            '....     calculated (accounting for possible rig transfer activities in preceding work.
            If m_CompletionDateCachedForForecast = Nothing Then
                Dim CompletionDate As Date
                If Well.HistoricalProductionExistsAtRunStart Then
                    CompletionDate = Well.DateOfFirstHistoricals
                    ' Caching happens only in a forecast run. In other runs the first-historical
                    ' date is looked up on every read.
                    If ParentModel.MeAsForecastRun IsNot Nothing Then
                        m_CompletionDateCachedForForecast = CompletionDate
                    End If
                Else
                    CompletionDate = MyBase.TerminationDate
                End If
                Return CompletionDate
            Else
                Return m_CompletionDateCachedForForecast
            End If
        End Get
        Set(ByVal Value As Date)
            ' Always marks the dates as user-set. The value is stored only when no work item
            ' drives the date, so with a work item the assignment is ignored and the base getter
            ' keeps deciding.
            m_IsUsingDefaultDates = False
            If ImplementationWork Is Nothing Then
                m_TerminationDate = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Orders wells by effective date on production, with earlier dates returning -1. Equal dates
    ''' return 0, so wells coming on together have no defined relative order from this comparison.
    ''' </summary>
    Friend Function CompareToByOrderOfDateOnProduction(ByVal OtherWell As WellProperties) As Integer
        If TerminationDate < OtherWell.TerminationDate Then
            Return -1
        ElseIf TerminationDate = OtherWell.TerminationDate Then
            Return 0
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' Lets a List(Of WellProperties).Sort order wells by date on production through
    ''' CompareToByOrderOfDateOnProduction.
    ''' </summary>
    Private Function IComparableWell_CompareTo(ByVal OtherWell As WellProperties) As Integer Implements System.IComparable(Of WellProperties).CompareTo
        Return CompareToByOrderOfDateOnProduction(OtherWell)
    End Function
    Public Property InitialLiquidPI() As Double
        Get
            Return m_InitialLiquidPI
        End Get
        Set(ByVal Value As Double)
            m_InitialLiquidPI = Value
        End Set
    End Property
    Public Property RampUpDuration() As Double
        Get
            Return m_RampUpDuration
        End Get
        Set(ByVal Value As Double)
            ' Infinity is turned into NaN, while NaN and finite values are stored as given.
            If Double.IsInfinity(Value) Then Value = Double.NaN
            m_RampUpDuration = Value
        End Set
    End Property

    Public ReadOnly Property ShareOfReservoirProductionInCalculations() As Double
        Get
            ' A user share, which is kept only when positive, wins over the well-count split.
            If Not Double.IsNaN(ShareOfReservoirProductionUserSpecified) Then
                Return ShareOfReservoirProductionUserSpecified
            Else
                ' Otherwise the share is this well's count contribution over the reservoir's
                ' production-well count. For example, a contribution of 1 with 4 production wells
                ' gives 0.25.
                Return WellCountContribution / ParentReservoirProperties.NumberOfProductionWells
            End If
        End Get
    End Property
    ''' <summary>
    ''' Back-calculates the local reservoir pressure from rates and bottom-hole pressure by
    ''' inverting the inflow relation for the network type, inflow equation and model type. The
    ''' linear branches divide by InitialLiquidPI; the pseudopressure branch uses GPP_A and GPP_F
    ''' with the reservoir's material balance.
    ''' </summary>
    Friend Function LocalReservoirPressureFromRatesAndBhp(ByVal OilRate As Double, ByVal ProdGasRate As Double, ByVal WaterRate As Double, ByVal BHP As Double) As Double
        ' For injection networks, pressure falls from the bottom hole into the reservoir. For
        ' example, BHP 3000 with water 1000 and PI 50 gives 3000 - 1000/50 = 2980.
        If Well.ParentNetwork.NetworkType <> NetworkTypeList.ftProduction Then
            'not relevant
            Return BHP - (ProdGasRate + WaterRate) / InitialLiquidPI
        ElseIf InflowEquation = InflowEquationTypes.Linear Then
            If ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                ' A gas-only model uses a straight-line PI on produced gas. For example, BHP 2000
                ' with gas 500 and PI 50 gives 2010.
                Return BHP + ProdGasRate / InitialLiquidPI
            Else
                ' Oil models pass the liquid rate, oil plus water, to the Well's Vogel inversion
                ' together with the reservoir's bubble-point pressure.
                Return Well.Vogel_ReservoirPressureFromBhpAndLiquidRate(InitialLiquidPI, BHP, OilRate + WaterRate, ParentReservoirProperties.MaterialBalance.BubblePointPressure)
            End If
        Else
            With ParentReservoirProperties.MaterialBalance
                ' Pseudopressure form: m(pr) = m(BHP) + (A + F*q)*q, inverted back to a pressure.
                ' For example, A = 2, F = 0.01 and q = 100 add (2 + 1) × 100 = 300 to m(BHP).
                Dim pseudoPressure As Double = .PseudoPressure(BHP) + (GPP_A + GPP_F * ProdGasRate) * ProdGasRate
                Return .PressureFromPseudoPressure(pseudoPressure)
            End With
        End If
    End Function
    Public Property ShareOfReservoirProductionUserSpecified() As Double
        Get
            Return m_ShareOfReservoirProductionUserSpecified
        End Get
        Set(ByVal Value As Double)
            ' Zero or negative means "not given" and is stored as NaN. This is how
            ' New_SetupProperties, which assigns 0, leaves the user share unset.
            If Value <= 0.0 Then Value = Double.NaN
            m_ShareOfReservoirProductionUserSpecified = Value
        End Set
    End Property
    Public ReadOnly Property ProductionModel() As ProductionModel Implements IProductionSource.ProductionModel
        Get
            Return m_ProductionModel
        End Get
    End Property

    Public ReadOnly Property CurrentSolutionGOR() As Double Implements IProductionSource.CurrentSolutionGOR
        Get
            ' Read from the parent reservoir's material balance, so every well in that reservoir
            ' reports the same value.
            Return ParentReservoirProperties.MaterialBalance.CurrentSolutionGOR
        End Get
    End Property
    Public ReadOnly Property ParentReservoirProperties() As ReservoirProperties
        Get
            ' Looks the reservoir up for this object's scenario. The CType throws
            ' InvalidCastException if the result is not a ReservoirProperties.
            Return CType(Well.ParentReservoir(ParentScenario), ReservoirProperties)
        End Get
    End Property
    Public ReadOnly Property Well() As Well
        Get
            ' The model entity this property set belongs to, cast to Well. Most cumulative and
            ' history queries in this class go through it.
            Return CType(ModelEntity, Well)
        End Get
    End Property
    Public Overrides Property ImplementationWork() As WorkItem
        Get
            Return MyBase.ImplementationWork
        End Get
        Set(ByVal Value As WorkItem)
            ' Clearing the work item makes the well a non-drilled well again. The well may then
            ' need its prediction-start cumulatives re-read from history, which is skipped while
            ' the model is closing.
            MyBase.ImplementationWork = Value
            If Value Is Nothing Then
                If Well.ReadCumsAtPredStartFromHistFlag AndAlso Not Well.ParentModel.IsClosing Then
                    Well.ReadCumsAtPredStartFromHistIfNecessary()
                End If
            End If
        End Set
    End Property
    Public Property PrimaryControlIsProdModelRates() As Boolean
        Get
            ' Tables and other non-Simple profiles, or the model-wide setting, force control by
            ' production-model rates. The stored choice applies only to Simple profiles without
            ' that setting.
            If Well.ParentModel.PrimaryWellControlIsAlwaysProdModelRates Or Not Well.ProfileType = Well.ProfileTypes.Simple Then
                Return True
            Else
                Return m_PrimaryControlIsProdModelRates
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_PrimaryControlIsProdModelRates = Value
        End Set
    End Property
    '----------------------------------------------------------------
    Friend Sub ReadOilUR_Limit(ByVal OilUR As Double)
        ' Loads a saved limit into the cache without recomputing. NaN leaves the cache marked for
        ' recomputation.
        m_OilUR_Limit = OilUR
    End Sub
    Public ReadOnly Property OilUR_Limit() As Double
        Get
            ' Lazily computes the limit on first read, or after any invalidation.
            If Double.IsNaN(m_OilUR_Limit) Then GetOilUR_Limit()
            Return m_OilUR_Limit
        End Get
    End Property

    Public ReadOnly Property OilUR_LimitIgnoringReserveMultiplier() As Double
        Get
            If Double.IsNaN(m_OilUR_Limit) Then GetOilUR_Limit()
            ' Undoes the reserves scaling: cum + (limit − cum) / RM. For example, cum 100, RM 2
            ' and limit 300 give 100 + 200/2 = 200. Because GetOilUR_Limit never lets the limit
            ' fall below cum, an unscaled value below cum comes back as cum.
            Return CumOilAtPredStart() + ((m_OilUR_Limit - CumOilAtPredStart()) / ReservesMultiplier)
        End Get
    End Property

    ''' <summary>
    ''' Builds the scaled oil UR limit from the model's upper bound, then stores it in the cache.
    ''' Callers reach it through OilUR_Limit and OilUR_LimitIgnoringReserveMultiplier.
    ''' </summary>
    Friend Sub GetOilUR_Limit()
        'Here, the reserves multiplier is applied. It is used in stochastic modelling, tornado charts, etc.
        Dim MaxCum As Double
        Dim CumOil As Double = Well.CumulativeOil(0)
        ' Disabled wells, meaning any status at or below AncestorDisabled, get no further oil. The
        ' 0 bound is then lifted back to the current cumulative by the clamp below.
        If Status > NodeStates.AncestorDisabled Then
            MaxCum = ProductionModel.ModelCumOilUpperBound
        Else
            MaxCum = 0
        End If
        ' Only the remainder above the current cumulative is scaled. For example, cum 100, bound
        ' 400 and RM 0.5 give 100 + 0.5 × 300 = 250.
        MaxCum = CumOil + ReservesMultiplier * (MaxCum - CumOil)
        ' Written as Not(>=) so that a NaN bound also falls back to the current cumulative. A
        ' bound below cum, such as the disabled case, does the same.
        If Not (MaxCum >= CumOil) Then MaxCum = CumOil
        m_OilUR_Limit = MaxCum
    End Sub
    Friend ReadOnly Property BoeReservesForStochasticCalculations As Double
        Get
            ' Remaining oil plus remaining produced gas converted to oil equivalent, scaled by the
            ' reserves multiplier. For example, oil 500−200, gas 3000−1000, factor 0.2 and RM 1
            ' give 300 + 400 = 700.
            Return ReservesMultiplier * (ProductionModel.CumulativeOilAtPredictionEnd - CumOilAtPredStart + ParentModel.BoePerKscfProdGas * (ProductionModel.CumulativeProdGasAtPredictionEnd - CumProdGasAtPredStart))
        End Get
    End Property
    Friend ReadOnly Property BoeReservesRateRatio As Double
        Get
            Dim BoePot As Double = BoePotentialRateAtPredictionStart
            ' Returns 0 rather than dividing by a zero potential.
            ' BoePotentialRateAtPredictionStart already maps NaN and infinity to 0, so they also
            ' end here.
            If BoePot > 0 Then
                Return BoeReservesForStochasticCalculations / BoePot
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property BoePotentialRateAtPredictionStart As Double
        Get
            ' The model's potential rate is scaled by the rate multiplier, and any non-finite
            ' result is reported as 0. The four properties below follow the same pattern for oil,
            ' gas, injected water and injected gas.
            Dim ModelBoePotentialRate As Double = RateMultiplier * ProductionModel.BoePotentialRateAtPredictionStart
            If Double.IsNaN(ModelBoePotentialRate) Or Double.IsInfinity(ModelBoePotentialRate) Then ModelBoePotentialRate = 0
            Return ModelBoePotentialRate
        End Get
    End Property
    Public ReadOnly Property PotentialOilRateAtPredictionStart As Double
        Get
            ' Oil potential at prediction start. It is scaled by the rate multiplier, and a
            ' non-finite result is reported as 0.
            Dim ModelPotentialOilRate As Double = RateMultiplier * ProductionModel.PotentialOilRateAtPredictionStart
            If Double.IsNaN(ModelPotentialOilRate) Or Double.IsInfinity(ModelPotentialOilRate) Then ModelPotentialOilRate = 0
            Return ModelPotentialOilRate
        End Get
    End Property
    Public ReadOnly Property PotentialGasRateAtPredictionStart As Double
        Get
            ' Gas potential at prediction start. It is scaled by the rate multiplier, and a
            ' non-finite result is reported as 0.
            Dim ModelPotentialGasRate As Double = RateMultiplier * ProductionModel.PotentialGasRateAtPredictionStart
            If Double.IsNaN(ModelPotentialGasRate) Or Double.IsInfinity(ModelPotentialGasRate) Then ModelPotentialGasRate = 0
            Return ModelPotentialGasRate
        End Get
    End Property
    Public ReadOnly Property PotentialInjectionWaterRateAtPredictionStart As Double
        Get
            ' Water-injection potential. It is scaled by the rate multiplier, and a non-finite
            ' result is reported as 0.
            Dim ModelPotentialGasRate As Double = RateMultiplier * ProductionModel.PotentialInjectionWaterRateAtPredictionStart
            If Double.IsNaN(ModelPotentialGasRate) Or Double.IsInfinity(ModelPotentialGasRate) Then ModelPotentialGasRate = 0
            Return ModelPotentialGasRate
        End Get
    End Property
    Public ReadOnly Property PotentialInjectionGasRateAtPredictionStart As Double
        Get
            ' Gas-injection potential. It is scaled by the rate multiplier, and a non-finite
            ' result is reported as 0.
            Dim ModelPotentialGasRate As Double = RateMultiplier * ProductionModel.PotentialInjectionGasRateAtPredictionStart
            If Double.IsNaN(ModelPotentialGasRate) Or Double.IsInfinity(ModelPotentialGasRate) Then ModelPotentialGasRate = 0
            Return ModelPotentialGasRate
        End Get
    End Property
    Public ReadOnly Property OilTechnicalReservesAtPredictionStart(Optional ApplyReserveMultiplier As Boolean = True) As Double
        Get
            ' Remaining oil is the UR limit less the cumulative at prediction start. Disabled
            ' wells report 0 outright instead of the 0 that the clamped limit would give.
            If Status > NodeStates.AncestorDisabled Then
                If ApplyReserveMultiplier Then
                    Return OilUR_Limit - CumOilAtPredStart()
                Else
                    ' Without the multiplier, the unscaled limit from
                    ' OilUR_LimitIgnoringReserveMultiplier is used. For example, with RM 2 the
                    ' scaled remainder 200 becomes 100.
                    Return OilUR_LimitIgnoringReserveMultiplier - CumOilAtPredStart()
                End If
            Else
                Return 0.0
            End If
        End Get
    End Property
    Public ReadOnly Property ProducedGasTechnicalReservesAtPredictionStart(Optional ApplyReserveMultiplier As Boolean = True) As Double
        Get
            If Status > NodeStates.AncestorDisabled Then
                If ApplyReserveMultiplier Then
                    ' Gas counterpart of the oil reserves property. It uses the lazily cached
                    ' produced-gas UR limit.
                    Return ProducedGasUR_Limit - CumProdGasAtPredStart()
                Else
                    Return ProducedGasUR_LimitIgnoringReserveMultiplier - CumProdGasAtPredStart()
                End If
            Else
                Return 0.0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Injection left from prediction start: the table's largest cumulative less that at prediction
    ''' start, scaled like produced reserves by the reserves multiplier; 0 for a disabled well.
    ''' </summary>
    Public ReadOnly Property InjectionWaterTechnicalReservesAtPredictionStart(Optional ApplyReserveMultiplier As Boolean = True) As Double
        Get
            If Status <= NodeStates.AncestorDisabled Then Return 0.0
            ' Unlike the oil and gas properties, there is no cached limit and no clamp. The
            ' multiplier scales the remainder directly, so a cumulative above the table bound
            ' yields a negative value. For example, bound 1000, cum 400 and RM 1.5 give 900.
            Return If(ApplyReserveMultiplier, ReservesMultiplier, 1.0) * (ProductionModel.Table.CumInjWaterUpperBound - CumWaterInjAtPredStart())
        End Get
    End Property
    Public ReadOnly Property InjectionGasTechnicalReservesAtPredictionStart(Optional ApplyReserveMultiplier As Boolean = True) As Double
        Get
            If Status <= NodeStates.AncestorDisabled Then Return 0.0
            ' Same calculation as the water-injection property, using the table's gas-injection
            ' bound and the gas injected at prediction start.
            Return If(ApplyReserveMultiplier, ReservesMultiplier, 1.0) * (ProductionModel.Table.CumInjGasUpperBound - CumGasInjAtPredStart())
        End Get
    End Property

    Friend Sub ReadProducedGasUR_Limit(ByVal ProdGasUR As Double)
        ' Loads a saved gas limit into the cache. NaN leaves it to be computed on the next read.
        m_ProducedGasUR_Limit = ProdGasUR
    End Sub
    Public ReadOnly Property ProducedGasUR_Limit() As Double
        Get
            ' Lazily computes the gas limit on first read, or after any invalidation.
            If Double.IsNaN(m_ProducedGasUR_Limit) Then GetProducedGasUR_Limit()
            Return m_ProducedGasUR_Limit
        End Get
    End Property
    Public ReadOnly Property ProducedGasUR_LimitIgnoringReserveMultiplier(Optional ApplyReserveMultiplier As Boolean = True) As Double
        Get
            If Double.IsNaN(m_ProducedGasUR_Limit) Then GetProducedGasUR_Limit()
            ' Reverses the reserves scaling in the same way as the oil version: cum + (limit −
            ' cum) / RM.
            Return CumProdGasAtPredStart() + ((m_ProducedGasUR_Limit - CumProdGasAtPredStart()) / ReservesMultiplier)
        End Get
    End Property
    ''' <summary>
    ''' Builds the scaled produced-gas UR limit. It always measures from CumProdGasAtPredStart,
    ''' whereas the oil limit starts from Well.CumulativeOil(0).
    ''' </summary>
    Friend Sub GetProducedGasUR_Limit()
        'Here, the reserves multiplier is applied. It is used in stochastic modelling, tornado charts, etc.
        Dim MaxCum As Double
        Dim CumProdGas As Double = CumProdGasAtPredStart()
        If Well.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            If Status > NodeStates.AncestorDisabled Then
                ' Only an enabled well in a production network takes the model's upper bound.
                ' Every other case starts at the current cumulative, which the scaling below
                ' leaves unchanged.
                MaxCum = ProductionModel.ModelCumProdGasUpperBound
            Else
                MaxCum = CumProdGas
            End If
        Else
            'We do not know the level of gas imports so must extrapolate from zero imports to the well count....unles the gas economic limit is reached.
            'In the string stat we audit the total UR for the most economic producing leg and hope for the best
            MaxCum = CumProdGas
        End If
        ' For example, cum 1000, bound 4000 and RM 1.5 give 1000 + 1.5 × 3000 = 5500. The Not(>=)
        ' test that follows also turns a NaN result back into cum.
        MaxCum = CumProdGas + ReservesMultiplier * (MaxCum - CumProdGas)
        If Not (MaxCum >= CumProdGas) Then MaxCum = CumProdGas
        m_ProducedGasUR_Limit = MaxCum
    End Sub

    ''' <summary>
    ''' Copies this well's settings onto another WellProperties after the base settings. The target
    ''' may be in a different scenario. The drilling work item is rebuilt in the target scenario
    ''' only when the target has none and this well has one.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)
        Dim ThisProp = DirectCast(AnotherEntity, WellProperties)
        If ThisProp.ImplementationWork Is Nothing Then
            ' Cost and date are copied only when the target has no work item of its own, because
            ' otherwise its work decides when it comes on.
            ThisProp.Cost = Cost

            ' A target well that already has historicals takes its date from them, so copying a
            ' date there would have no meaning.
            If Not ThisProp.Well.HistoricalProductionExistsAtRunStart Then ThisProp.TerminationDate = TerminationDate
            If ImplementationWork IsNot Nothing And Not ThisProp.ParentScenario Is ParentScenario Then
                Dim DestinationSequenceProperties As WorkSequenceProperties
                ' The destination sequence is matched by name. If the target scenario has no
                ' sequence of that name, no work item is created.
                DestinationSequenceProperties = ThisProp.ParentScenario.WorkSequencePropsFoundFromName(ImplementationWork.ParentSequenceProperties.Name)
                With ImplementationWork
                    If DestinationSequenceProperties IsNot Nothing Then

                        ' The insert position starts at the source sequence's count. It is then
                        ' lowered to the earliest destination index whose item shares a name with
                        ' any item that followed this work in the source.
                        Dim PlaceInDestinationSequence As Integer = .ParentSequenceProperties.Count
                        Dim PosInSourceSequence As Integer
                        For PosInSourceSequence = 0 To ImplementationWork.ParentSequenceProperties.Count - 1
                            With ImplementationWork.ParentSequenceProperties
                                With .Item(PosInSourceSequence)
                                    If .CurrentPlaceInSequence > ImplementationWork.CurrentPlaceInSequence Then
                                        Dim posInDestination As Integer
                                        For posInDestination = 0 To DestinationSequenceProperties.Count - 1
                                            ' Example: source [A, ours, B, C] and destination [C,
                                            ' A, B]. B is found at 2 and C at 0, so the new item
                                            ' goes to position 0, ahead of everything that
                                            ' followed it in the source.
                                            If DestinationSequenceProperties.Item(posInDestination).Name = .Name And PlaceInDestinationSequence > posInDestination Then
                                                PlaceInDestinationSequence = posInDestination
                                            End If
                                        Next
                                    End If
                                End With
                            End With
                        Next
                        ' A new work item with a fresh GUID name is tied to the target well, moved
                        ' to the computed place and given the source duration.
                        With New WorkItem(DestinationSequenceProperties, Guid.NewGuid.ToString)
                            .ActivityBaseProps = AnotherEntity
                            .MoveTo(PlaceInDestinationSequence, .ParentSequenceProperties)
                            .Duration = ImplementationWork.Duration
                        End With
                    End If
                End With
            End If
        End If

        ' The production model copies itself through its own CopySettingsTo, so model settings are
        ' not repeated here.
        Me.ProductionModel.CopySettingsTo(ThisProp.ProductionModel)
        ThisProp.ShareOfReservoirProductionUserSpecified = ShareOfReservoirProductionUserSpecified

        ' Getter values are copied, so effective rather than stored settings travel. This is a
        ' forced True for non-Simple profiles, Thp degraded to Bhp when there is no tubing, and a
        ' datum shift of 0 unless the option is FromReservoir.
        ThisProp.PrimaryControlIsProdModelRates = PrimaryControlIsProdModelRates
        ThisProp.InflowEquation = InflowEquation
        ThisProp.LocalReservoirPressureOption = LocalReservoirPressureOption
        ThisProp.InitialLiquidPI = InitialLiquidPI
        ThisProp.GPP_A = GPP_A
        ThisProp.GPP_F = GPP_F
        ThisProp.PressureDatumShiftOption = PressureDatumShiftOption
        ThisProp.ReservoirWellDatumShift = ReservoirWellDatumShift

        ' These go through the target's setters. Valid values pass unchanged and the same clamps
        ' as on input apply.
        ThisProp.RateMultiplier = RateMultiplier
        ThisProp.ReservesMultiplier = ReservesMultiplier
        ThisProp.ValueMultiplier = ValueMultiplier
        ThisProp.UdfOilWeight = UdfOilWeight
        ThisProp.UdfWaterWeight = UdfWaterWeight
        ThisProp.UdfProdGasWeight = UdfProdGasWeight
        ThisProp.UdfLiftGasWeight = UdfLiftGasWeight
        ThisProp.RampUpDuration = RampUpDuration
        ThisProp.RampUpStartFraction = RampUpStartFraction
        ThisProp.APIatZeroCumOil = APIatZeroCumOil
        ThisProp.delAPI_delCumOil = delAPI_delCumOil
        ' Copied even though the supervisor normally owns this value.
        ThisProp.WellCountContribution = WellCountContribution
        ThisProp.TGLRonlyBelowMaxLiftGas = TGLRonlyBelowMaxLiftGas
    End Sub

    Friend Sub New(ByVal Parent_Scenario As Scenario, ByVal ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
    End Sub
    ''' <summary>
    ''' Builds default settings. The production model is created first because the model-type
    ''' assignments below, and several getters, dereference it.
    ''' </summary>
    Friend Overrides Sub New_SetupProperties()

        m_ProductionModel = New ProductionModel(Me)

        ' Set on the fields directly rather than through the setters, with 1.0 meaning no scaling.
        m_ReservesMultiplier = 1.0
        m_RateMultiplier = 1.0


        InitialLiquidPI = 50.0
        TerminationDate = ParentScenario.ParentModel.StartDate
        ' Assigning 0 stores NaN through the setter, which leaves the reservoir share to the
        ' well-count fallback.
        ShareOfReservoirProductionUserSpecified = 0
        ' Production wells start on a decline model. Injection wells start on a constant-PI model
        ' with a 100000 cap on the injected fluid. Other network types keep whatever model type
        ' the ProductionModel constructor sets.
        Select Case Well.ParentNetwork.NetworkType
            Case NetworkTypeList.ftProduction
                Me.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline
            Case NetworkTypeList.ftWaterInjection
                Me.WaterConstraint = 100000
                Me.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.ConstantPI
            Case NetworkTypeList.ftGasInjection
                Me.TotalGasConstraint = 100000
                Me.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.ConstantPI
        End Select

        ' Runs after the defaults are in place so the uptime factors are spread to this node and
        ' the nodes below it.
        UpdateUptimeFactorsForMeAndLowerNodes()


    End Sub
    ''' <summary>
    ''' Loads this well's row from GUIWells. Several steps depend on earlier ones: the liquid
    ''' constraint before the legacy liquid-rate fallback, the rate multiplier before the uptime
    ''' division, and the legacy flags before the defaults they choose. The UR caches are cleared at
    ''' the end.
    ''' </summary>
    Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet, ByVal RunID As String, ByVal DatabaseToRead As FUTUREDatabase)
        'Uptime is assumed to be a percent greater than zero, less than or equal to 100
        m_IsReadingFromDatabaseQuery = True

        ' Absent numeric fields become NaN for uptime and rate limits. They become 0 for power and
        ' most model coefficients.
        UptimeFactor = Utilities.RemoveDBNulls(RS.Fields("WellUptime").Value, Double.NaN)


        LiquidConstraint = Utilities.RemoveDBNulls(RS.Fields("MaxLiquidRate").Value, Double.NaN)
        OilConstraint = Utilities.RemoveDBNulls(RS.Fields("MaxOilRate").Value, Double.NaN)
        WaterConstraint = Utilities.RemoveDBNulls(RS.Fields("MaxWaterRate").Value, Double.NaN)
        TotalGasConstraint = Utilities.RemoveDBNulls(RS.Fields("MaxGasRate").Value, Double.NaN)
        ProdGasConstraint = Utilities.RemoveDBNulls(RS.Fields("MaxProdGasRate").Value, Double.NaN)
        LiftGasConstraint = Utilities.RemoveDBNulls(RS.Fields("MaxLiftGasRate").Value, Double.NaN)

        PowerUsedConstant = Utilities.RemoveDBNulls(RS.Fields("PowerUsedConstant").Value, 0.0)
        PowerUsedPerFluid.Oil = Utilities.RemoveDBNulls(RS.Fields("PowerUsedPerOil").Value, 0.0)
        PowerUsedPerFluid.TotalGas = Utilities.RemoveDBNulls(RS.Fields("PowerUsedPerTotalGas").Value, 0.0)
        PowerUsedPerFluid.LiftGas = Utilities.RemoveDBNulls(RS.Fields("PowerUsedPerLiftGas").Value, 0.0)
        PowerUsedPerFluid.Water = Utilities.RemoveDBNulls(RS.Fields("PowerUsedPerWater").Value, 0.0)
        PowerUsedPerFluid.InjectionGas = Utilities.RemoveDBNulls(RS.Fields("PowerUsedPerInjGas").Value, 0.0)
        PowerUsedPerFluid.InjectionWater = Utilities.RemoveDBNulls(RS.Fields("PowerUsedPerInjWater").Value, 0.0)

        ' Enum fields are stored by name. Enum.Parse throws ArgumentException on a name it does
        ' not recognise, which stops the read at that point.
        InflowEquation = [Enum].Parse(GetType(InflowEquationTypes), Utilities.RemoveDBNullsFromString(RS.Fields("InflowEquation").Value, InflowEquationTypes.Linear.ToString))
        InitialLiquidPI = Utilities.RemoveDBNulls(RS.Fields("InitialPI").Value, 0.0)

        'These two values are used in the inflow equation
        GPP_A = Utilities.RemoveDBNulls(RS.Fields("GPP_A").Value, 0.0)
        GPP_F = Utilities.RemoveDBNulls(RS.Fields("GPP_F").Value, 0.0)

        ' The datum-shift option is restored by name, with UserSpecified used when the field is
        ' null.
        PressureDatumShiftOption = [Enum].Parse(GetType(ParameterSpecification), Utilities.RemoveDBNullsFromString(RS.Fields("ResWellDatumShiftOption").Value, ParameterSpecification.UserSpecified.ToString))
        ReservoirWellDatumShift = Utilities.RemoveDBNulls(RS.Fields("ReservoirWellDatumShift").Value, 0.0)
        NodeToPipelineDatumShift = Utilities.RemoveDBNulls(RS.Fields("NodeToPipelineDatumShift").Value, 0.0)


        ' The raw option is stored. What the LocalReservoirPressureOption getter reports still
        ' depends on the production model type, which is read further down.
        LocalReservoirPressureOption = [Enum].Parse(GetType(LocalReservoirPressureOptions), Utilities.RemoveDBNullsFromString(RS.Fields("LocalReservoirPressureOption").Value, LocalReservoirPressureOptions.FromReservoir.ToString))



        ' A null or non-positive weight factor ends up as NaN, meaning no user share.
        ShareOfReservoirProductionUserSpecified = Utilities.RemoveDBNulls(RS.Fields("WeightFactor").Value, Double.NaN)

        'Completion date
        'If it is read from the carrying run this should be honoured...not re-read from the database....
        'but loading in another scenario need be read from GUIWell

        If ImplementationWork Is Nothing Then TerminationDate = Utilities.RemoveDBNullsFromDate(RS.Fields("DateOnProduction").Value, #1/1/1900#)
        ' Completion linkage is parsed by name and defaults to ToGroupEnd.
        CompletionLinkage = [Enum].Parse(GetType(ActivityProperties.LinkageToGroup), Utilities.RemoveDBNullsFromString(RS.Fields("CompletionLinkage").Value, ActivityProperties.LinkageToGroup.ToGroupEnd.ToString))
        CompletionLag = Utilities.RemoveDBNulls(RS.Fields("CompletionLag").Value, 0.0)

        ProductionModel.DeclineFitOption = [Enum].Parse(GetType(ProductionModel.DeclineFitOptions), Utilities.RemoveDBNullsFromString(RS.Fields("DeclineFitMethod").Value, ProductionModel.DeclineFitOptions.UserSpecifiesParameters.ToString))
        ' The autofit-failed flag is restored through the model's dedicated method rather than a
        ' property.
        ProductionModel.AutoFitFailed_ReadFromDatabase(Utilities.RemoveDBNullsFromBoolean(RS.Fields("AutoFitFailed").Value, False))
        'Note that AutoFitWouldNeedRefreshing is set to True in the ProductionModel constructor. This setting applies until the user makes an update.

        Select Case Utilities.RemoveDBNullsFromString(RS.Fields("ProdModel").Value, "Decline")
            Case "ConstantPI"
                ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.ConstantPI
            ' The adjustable flag is set before the model type. An adjustable table loads its own
            ' rows for this run; otherwise the table settings come from this same record.
            Case "Table"
                ProductionModel.SetIsAdjustable(Utilities.RemoveDBNullsFromBoolean(RS.Fields("TableIsAdjustable").Value, False), False)
                ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table
                If ProductionModel.TableIsAdjustable Then
                    ProductionModel.AdjTable.ReadAdjustableTableFromDatabase(DatabaseToRead, RunID)
                    'Note that AutoFitWouldNeedRefreshing is set to True in the AdjTable constructor. This setting applies until the user applies any modification. 
                Else
                    'Note that AutoFitWouldNeedRefreshing is set to True in the TableFromProfile constructor. This setting applies until the user makes an update. 
                    ProductionModel.TableFromProfile.ReadPropertiesFromRecordSet(RS)

                End If
            Case "GasOnly"
                ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly

            ' The decline branch reads the oil and water decline: cut model, optional rate model
            ' and optional liquid trend.
            Case "Decline"
                ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline
                With ProductionModel.OilWaterDeclineModel
                    ' Older records have no calculation type. The legacy
                    ' IndependentRateAndCutDeclines flag then picks between the two calculation
                    ' types.
                    If IsDBNull(RS.Fields("DeclineLiquidCalculationType").Value) Then
                        If Utilities.RemoveDBNullsFromBoolean(RS.Fields("IndependentRateAndCutDeclines").Value, False) Then
                            'Equivalent to old DB format
                            .LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines
                        Else
                            'CutDeclineWithLiquidTrend
                            .LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend
                        End If
                    Else
                        .LiquidCalculationType = [Enum].Parse(GetType(DeclineModel_OilWater.LiquidCalculationTypes), Utilities.RemoveDBNullsFromString(RS.Fields("DeclineLiquidCalculationType").Value, DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend.ToString))
                    End If
                    With .CutModel
                        ' Reading UR without checks lets the plateau and equation values that
                        ' follow be set before any consistency check would apply.
                        .TechnicalUR_SetWithoutChecks(Utilities.RemoveDBNulls(RS.Fields("UR_cut").Value, DeclineModel.DefaultUltimateRecovery))
                        .HydrocarbonCutOnPlateau = Utilities.RemoveDBNulls(RS.Fields("OilCutOnPlateau").Value, 1.0)
                        ' A null plateau fraction means no plateau. This mirrors the writer, which
                        ' stores null there whenever UsePlateau is False.
                        If IsDBNull(RS.Fields("PlateauFraction_cut").Value) Then
                            .UsePlateau = False
                            .CumHydrocarbonAtPlateauEnd = Utilities.RemoveDBNulls(RS.Fields("CumOilAtPlateauStart_cut").Value, 0.0)
                        Else
                            .UsePlateau = True
                            .CumHydrocarbonAtPlateauStart = Utilities.RemoveDBNulls(RS.Fields("CumOilAtPlateauStart_cut").Value, 0.0)
                            .PlateauFraction = Utilities.RemoveDBNulls(RS.Fields("PlateauFraction_cut").Value, 0.0)
                        End If

                        ' Names the writer produces are matched here. The writer's "C-curve", and
                        ' anything unknown, fall into Case Else and become the C-curve equation.
                        Select Case Utilities.RemoveDBNullsFromString(RS.Fields("OilcutDeclineEquation").Value, "Exponential")
                            Case "Exponential"
                                .Equation = DeclineModel.DeclineEquation.ftExponential
                            Case "Hyperbolic"
                                .Equation = DeclineModel.DeclineEquation.ftHyperbolic
                                ' Hyperbolic uses only bc, so ac is zeroed. The writer also stores
                                ' 0 for ac in this case.
                                .ac = 0.0
                                .bc = Utilities.RemoveDBNulls(RS.Fields("bc_cut").Value, 0.0)
                            Case "Harmonic"
                                .Equation = DeclineModel.DeclineEquation.ftHarmonic
                            Case Else
                                .Equation = DeclineModel.DeclineEquation.ftCcurve
                                .ac = Utilities.RemoveDBNulls(RS.Fields("ac_cut").Value, 1.0)
                                ' bc is assigned only when it differs from the current value by
                                ' more than 1e-10, so an unchanged value never passes through the
                                ' setter.
                                If Math.Abs(.bc - Utilities.RemoveDBNulls(RS.Fields("bc_cut").Value, 1.0)) > 0.0000000001 Then
                                    .bc = Utilities.RemoveDBNulls(RS.Fields("bc_cut").Value, 1.0)
                                End If
                        End Select
                        ' An unknown or empty option name becomes UserSpecified.
                        Select Case Utilities.RemoveDBNullsFromString(RS.Fields("OilCutPredictionStartOption").Value, "")
                            Case "HonorLastPriorHistorical"
                                .PredictionStartOption = ParameterSpecification.HonorLastPriorHistorical
                            Case "HonorLastPriorWellTest"
                                .PredictionStartOption = ParameterSpecification.HonorLastPriorWellTest
                            Case Else
                                .PredictionStartOption = ParameterSpecification.UserSpecified
                        End Select
                    End With
                    ' The rate decline is read only for calculation types that use it.
                    ' CutDeclineWithLiquidTrend drives liquid from the liquid trend instead.
                    If Not .LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
                        .RateModel.TechnicalUR_SetWithoutChecks(Utilities.RemoveDBNulls(RS.Fields("UR_rate").Value, DeclineModel.DefaultUltimateRecovery))
                        .RateModel.HydrocarbonRateOnPlateau(False) = Utilities.RemoveDBNulls(RS.Fields("OilRateOnPlateau").Value, 10000.0)
                        If IsDBNull(RS.Fields("PlateauFraction_rate").Value) Then
                            .RateModel.UsePlateau = False
                            .RateModel.CumHydrocarbonAtPlateauEnd = Utilities.RemoveDBNulls(RS.Fields("CumOilAtPlateauStart_rate").Value, 0.0)
                        Else
                            .RateModel.UsePlateau = True
                            .RateModel.CumHydrocarbonAtPlateauStart = Utilities.RemoveDBNulls(RS.Fields("CumOilAtPlateauStart_rate").Value, 0.0)
                            .RateModel.PlateauFraction = Utilities.RemoveDBNulls(RS.Fields("PlateauFraction_rate").Value, 0.0)
                        End If

                        Select Case Utilities.RemoveDBNullsFromString(RS.Fields("OilrateDeclineEquation").Value, "Exponential")
                            Case "Exponential"
                                .RateModel.Equation = DeclineModel.DeclineEquation.ftExponential
                            Case "Hyperbolic"
                                .RateModel.Equation = DeclineModel.DeclineEquation.ftHyperbolic
                                .RateModel.bc = Utilities.RemoveDBNulls(RS.Fields("bc_rate").Value, 0.0)
                            Case "Harmonic"
                                .RateModel.Equation = DeclineModel.DeclineEquation.ftHarmonic
                            Case Else
                                .RateModel.Equation = DeclineModel.DeclineEquation.ftCcurve
                                .RateModel.ac = Utilities.RemoveDBNulls(RS.Fields("ac_rate").Value, 1.0)
                                If Math.Abs(.RateModel.bc - Utilities.RemoveDBNulls(RS.Fields("bc_rate").Value, 0.0)) > 0.0000000001 Then
                                    .RateModel.bc = Utilities.RemoveDBNulls(RS.Fields("bc_rate").Value, 0.0)
                                End If
                        End Select
                        ' The same name mapping as the cut model's start option. Anything
                        ' unrecognised becomes UserSpecified.
                        Select Case Utilities.RemoveDBNullsFromString(RS.Fields("OilRatePredictionStartOption").Value, "")
                            Case "HonorLastPriorHistorical"
                                .RateModel.PredictionStartOption = ParameterSpecification.HonorLastPriorHistorical
                            Case "HonorLastPriorWellTest"
                                .RateModel.PredictionStartOption = ParameterSpecification.HonorLastPriorWellTest
                            Case Else
                                .RateModel.PredictionStartOption = ParameterSpecification.UserSpecified
                        End Select
                    End If
                    ' The liquid trend is read for every calculation type except independent cut
                    ' and rate declines.
                    If Not .LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines Then
                        ' A null initial liquid rate marks an older record. In that case the rate
                        ' was held in MaxLiquidRate, which is why the liquid constraint has to be
                        ' read first.
                        If Not IsDBNull(RS.Fields("LiquidRate_Initial").Value) Then
                            .LiquidRate_Initial = RS.Fields("LiquidRate_Initial").Value
                            Select Case Utilities.RemoveDBNullsFromString(RS.Fields("LiquidRateStartOption").Value, "")
                                Case "HonorLastPriorHistorical"
                                    .LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorHistorical

                                Case "HonorLastPriorWellTest"
                                    .LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorWellTest

                                Case Else
                                    .LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified
                            End Select
                        Else
                            '2017 version in which liquid rate is held in constraints
                            .LiquidRate_Initial = LiquidConstraint
                            ' Moving the value into the liquid trend leaves the well with no
                            ' liquid constraint. For example, MaxLiquidRate 8000 becomes an
                            ' initial liquid rate of 8000 and the constraint becomes NaN.
                            LiquidConstraint = Double.NaN
                        End If
                        ' A missing terminal rate equals the initial one, which gives a flat
                        ' liquid trend.
                        .LiquidRate_Terminal = Utilities.RemoveDBNulls(RS.Fields("LiquidRate_Terminal").Value, .LiquidRate_Initial)

                    End If

                End With
            Case Else
                ' Any other ProdModel text, including "Reservoir", selects the reservoir model. A
                ' null field is treated as "Decline".
                ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Reservoir
        End Select

        ' Records older than database format 517 with decline or gas-only models are forced to
        ' production-model-rate control. A missing parent model skips the format test, so the
        ' stored flag is used.
        If (ParentModel(False) IsNot Nothing AndAlso ParentModel(False).DBformat < 517) And (ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline Or ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly) Then
            'In the old database format, the ProduceAtTableRates flag had to be true because the model demanded it. After database format 517, one can decline ,or manually modify 
            '....the decline profiles and switch production into declines or table expressions. We must resrrect the old flag value
            PrimaryControlIsProdModelRates = True
        Else
            ' Otherwise the stored flag is used, with True when it is absent.
            PrimaryControlIsProdModelRates = Utilities.RemoveDBNullsFromBoolean(RS.Fields("ProduceAtTableRates").Value, True)
        End If


        Dim TubingId As String = Utilities.RemoveDBNullsFromString(RS.Fields("TubingName").Value, "")
        ' The tubing name becomes the top pipeline id. An empty id makes a FromWellTableThp option
        ' read as FromWellTableBhp.
        TopPipelineId = TubingId


        'The check for the two options - pressures or GLR - are undertaken when the well is completed.
        UnstableFlowUptimeLoss = Utilities.RemoveDBNulls(RS.Fields("UnstableFlowUptimeLoss").Value, 0.0)
        IsAllowedToExtrapolatePipelineTable = Utilities.RemoveDBNullsFromBoolean(RS.Fields("AllowTubingExtrapolation").Value, False)
        ManifoldPressureLimit = Utilities.RemoveDBNulls(RS.Fields("BhpLimit").Value, Double.NaN)
        ThpLimit = Utilities.RemoveDBNulls(RS.Fields("ThpLimit").Value, Double.NaN)
        ThpLimitOption = [Enum].Parse(GetType(ParameterSpecification), Utilities.RemoveDBNullsFromString(RS.Fields("ThpLimitOption").Value, ParameterSpecification.UserSpecified.ToString))
        ' Only VfpTable or None are chosen here, and both are accepted by the PressureCalcType
        ' override.
        If Utilities.RemoveDBNullsFromBoolean(RS.Fields("CalculateThp").Value, False) Then
            PressureCalcType = PressureCalcTypes.VfpTable
        Else
            PressureCalcType = PressureCalcTypes.None
        End If

        With ProductionModel.FGLRmodel
            .InitialFGLR = Utilities.RemoveDBNulls(RS.Fields("InitialFreeGLR").Value, 0.0)
            .EquilibriumFGLR = Utilities.RemoveDBNulls(RS.Fields("WellEquilibriumFGLR").Value, Double.NaN)
            ' A very long half-life keeps the free gas-liquid ratio almost unchanged over the
            ' forecast.
            .GasBreakThroughHalfLife = Utilities.RemoveDBNulls(RS.Fields("GasBreakThroughHalfLife").Value, 1000000.0) 'Equivalent to a constant exponential decline
            .GasBreakThroughStart = Utilities.RemoveDBNulls(RS.Fields("GasBreakThroughStart").Value, 0.0)
        End With

        RateMultiplier = Utilities.RemoveDBNulls(RS.Fields("RateMultiplier").Value, 1.0)


        Dim UptimeUsedInProductionTable As Double = Utilities.RemoveDBNulls(RS.Fields("UptimeUsedInProductionTable").Value, 0.0)
        ' Rates saved with an uptime baked into the table are scaled back up. For example,
        ' multiplier 1 with table uptime 0.8 gives 1.25. A zero or absent uptime leaves the
        ' multiplier alone.
        If UptimeUsedInProductionTable > 0 Then RateMultiplier *= 1.0 / UptimeUsedInProductionTable
        ' The value read goes through the setter, so a stored 0 or negative value becomes 1e-8 and
        ' a non-finite one throws.
        ReservesMultiplier = Utilities.RemoveDBNulls(RS.Fields("ReservesMultiplier").Value, 1.0)
        ValueMultiplier = Utilities.RemoveDBNulls(RS.Fields("ValueMultiplier").Value, 1.0)

        Dim DefaultGasDecline As String = "FglrTrend"
        ' The legacy UseGasDecline flag decides only the default. It is used when
        ' GasOptionWithDecline is null.
        If Utilities.RemoveDBNullsFromBoolean(RS.Fields("UseGasDecline").Value, False) Then DefaultGasDecline = "DeclineModel"
        Select Case Utilities.RemoveDBNullsFromString(RS.Fields("GasOptionWithDecline").Value, DefaultGasDecline)
            Case "FglrTrend"
                ProductionModel.GasOptionWithDecline = ProductionModel.GasOptionsWithDecline.FglrTrend
            Case "GorTrend"
                ProductionModel.GasOptionWithDecline = ProductionModel.GasOptionsWithDecline.GorTrend
            Case "DeclineModel"
                ProductionModel.GasOptionWithDecline = ProductionModel.GasOptionsWithDecline.DeclineModel
            Case Else
                ' An unrecognised gas option aborts the read at this point. Everything before it
                ' is already applied.
                Throw New ApplicationException("Unexpected value for GasOptionWithDecline. Please contact support - tel +1 555 0100 or email support@vendor.example. ")
        End Select

        ' Initial and terminal GOR and their start option are read only under the GOR trend
        ' option.
        If ProductionModel.GasOptionWithDecline = ProductionModel.GasOptionsWithDecline.GorTrend Then

            With ProductionModel.OilWaterDeclineModel
                .Gor_Initial = Utilities.RemoveDBNulls(RS.Fields("Gor_Initial").Value, 0.0)
                .Gor_Terminal = Utilities.RemoveDBNulls(RS.Fields("Gor_Terminal").Value, 0.0)
                Select Case Utilities.RemoveDBNullsFromString(RS.Fields("GorStartOption").Value, "")
                    Case "HonorLastPriorHistorical"
                        .GorStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorHistorical

                    Case "HonorLastPriorWellTest"
                        .GorStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorWellTest

                    Case Else
                        .GorStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified
                End Select
            End With
        End If

        'Gas decline
        With ProductionModel.GasDeclineModel
            ' Gas decline settings are read for every model type. The defaults are a UR of 1000
            ' and a plateau rate of 5000.
            .TechnicalUR_SetWithoutChecks(Utilities.RemoveDBNulls(RS.Fields("UR_Gasrate").Value, 1000.0))
            .HydrocarbonRateOnPlateau(False) = Utilities.RemoveDBNulls(RS.Fields("GasRateOnPlateau").Value, 5000.0)
            If IsDBNull(RS.Fields("PlateauFraction_Gasrate").Value) Then
                .UsePlateau = False
                .CumHydrocarbonAtPlateauEnd = Utilities.RemoveDBNulls(RS.Fields("CumGasAtPlateauStart_rate").Value, 0.0)
            Else
                .UsePlateau = True
                .CumHydrocarbonAtPlateauStart = Utilities.RemoveDBNulls(RS.Fields("CumGasAtPlateauStart_rate").Value, 0.0)
                .PlateauFraction = Utilities.RemoveDBNulls(RS.Fields("PlateauFraction_Gasrate").Value, 0.0)
            End If

            ' Unlike the oil declines, a null equation name falls to Case Else here and becomes
            ' the C-curve. This matches the "C-curve" default that GetSqlInsertion declares for
            ' this column.
            Select Case Utilities.RemoveDBNullsFromString(RS.Fields("GasrateDeclineEquation").Value, "")
                Case "Exponential"
                    .Equation = DeclineModel.DeclineEquation.ftExponential
                Case "Hyperbolic"
                    .Equation = DeclineModel.DeclineEquation.ftHyperbolic
                    ' Hyperbolic gas decline defaults bc to 0.5 when the field is null.
                    .bc = Utilities.RemoveDBNulls(RS.Fields("bc_Gasrate").Value, 0.5)
                Case "Harmonic"
                    .Equation = DeclineModel.DeclineEquation.ftHarmonic
                Case Else
                    .Equation = DeclineModel.DeclineEquation.ftCcurve
                    .ac = Utilities.RemoveDBNulls(RS.Fields("ac_Gasrate").Value, 1.0)
                    If Math.Abs(.bc - Utilities.RemoveDBNulls(RS.Fields("bc_Gasrate").Value, 0.0)) > 0.0000000001 Then
                        .bc = Utilities.RemoveDBNulls(RS.Fields("bc_Gasrate").Value, 0.0)
                    End If
            End Select

            Select Case Utilities.RemoveDBNullsFromString(RS.Fields("GasRatePredictionStartOption").Value, "")
                Case "HonorLastPriorHistorical"
                    .PredictionStartOption = ParameterSpecification.HonorLastPriorHistorical
                Case "HonorLastPriorWellTest"
                    .PredictionStartOption = ParameterSpecification.HonorLastPriorWellTest
                Case Else
                    .PredictionStartOption = ParameterSpecification.UserSpecified
            End Select


            .Cgr_Initial = Utilities.RemoveDBNulls(RS.Fields("CgrConstant").Value, 0.0)
            .Wgr_Initial = Utilities.RemoveDBNulls(RS.Fields("WgrConstant").Value, 0.0)
            ' Missing terminal CGR and WGR equal their initial values, so the ratios stay
            ' constant.
            .Cgr_Terminal = Utilities.RemoveDBNulls(RS.Fields("Cgr_Terminal").Value, .Cgr_Initial)
            .Wgr_Terminal = Utilities.RemoveDBNulls(RS.Fields("Wgr_Terminal").Value, .Wgr_Initial)
            .IsCgrChangingInPlateau = Utilities.RemoveDBNullsFromBoolean(RS.Fields("IsCgrChangingInPlateau").Value, False)
            Select Case Utilities.RemoveDBNullsFromString(RS.Fields("CgrWgrStartOption").Value, "")
                Case "HonorLastPriorHistorical"
                    .CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorHistorical
                Case "HonorLastPriorWellTest"
                    .CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.HonorLastPriorWellTest
                Case Else
                    .CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR) = ParameterSpecification.UserSpecified
            End Select
        End With

        With TopChoke
            ' Abandonment limits live on the top choke. NaN is used for any limit not stored.
            .AbandonmentWaterCut = Utilities.RemoveDBNulls(RS.Fields("AbandonmentBSW").Value, Double.NaN)
            .AbandonmentPGOR = Utilities.RemoveDBNulls(RS.Fields("AbandonmentGOR").Value, Double.NaN)
            .AbandonmentOilRate = Utilities.RemoveDBNulls(RS.Fields("AbandonmentOilRate").Value, Double.NaN)
            .AbandonmentGasRate = Utilities.RemoveDBNulls(RS.Fields("AbandonmentGasRate").Value, Double.NaN)
        End With

        TGLRConstraint = Utilities.RemoveDBNulls(RS.Fields("GasLiftTargetTGLR").Value, Double.NaN)
        TGLRConstraintOption = [Enum].Parse(GetType(ParameterSpecification), Utilities.RemoveDBNullsFromString(RS.Fields("TglrConstraintOption").Value, ParameterSpecification.UserSpecified.ToString))

        TGLRonlyBelowMaxLiftGas = Utilities.RemoveDBNullsFromBoolean(RS.Fields("TGLRonlyBelowMaxLiftGas").Value, False)

        UdfOilWeight = Utilities.RemoveDBNulls(RS.Fields("UdfOilWeight").Value, 0.0)
        UdfWaterWeight = Utilities.RemoveDBNulls(RS.Fields("UdfWaterWeight").Value, 0.0)
        UdfProdGasWeight = Utilities.RemoveDBNulls(RS.Fields("UdfProdGasWeight").Value, 0.0)
        UdfLiftGasWeight = Utilities.RemoveDBNulls(RS.Fields("UdfLiftGasWeight").Value, 0.0)

        RampUpDuration = Utilities.RemoveDBNulls(RS.Fields("RampUpDuration").Value, 0.0)
        RampUpStartFraction = Utilities.RemoveDBNulls(RS.Fields("RampUpStartFraction").Value, 0.25)

        'Added in December 2016
        Dim EnabledFlag As String = Utilities.RemoveDBNullsFromString(RS.Fields("Enabled").Value, "")
        'The GUIWell table 'Enabled' field does not include the effect of cluster disable - this was checked and validated 2 December 2016.
        If String.IsNullOrEmpty(EnabledFlag) Then EnabledFlag = Well.NodeStatusReadFromDatabase
        'Conditional used only in 'Additional wells' well report to accommodate differential well configurations
        If Utilities.RemoveDBNullsFromBoolean(RS.Fields("DisabledInScenario").Value, False) Then EnabledFlag = Boolean.FalseString
        ' An explicit "False" disables the well. Otherwise the well follows its parent: Enabled
        ' under an enabled parent, AncestorDisabled under a disabled one. The parent's status is
        ' taken as it stands at this point.
        If EnabledFlag = Boolean.FalseString Then
            Status = NodeStates.Disabled
        ElseIf ParentNodeProperties.Status > NodeStates.AncestorDisabled Then
            Status = NodeStates.Enabled
        Else
            Status = NodeStates.AncestorDisabled
        End If

        APIatZeroCumOil = Utilities.RemoveDBNulls(RS.Fields("APIatZeroCumOil").Value, Double.NaN)
        delAPI_delCumOil = Utilities.RemoveDBNulls(RS.Fields("delAPI_delCumOil").Value, Double.NaN)

        'Cost = if one specifies a development programme in board screen
        Me.Cost = Utilities.RemoveDBNulls(RS.Fields("Cost").Value, Double.NaN)

        ' Count contribution defaults to one whole well.
        WellCountContribution = Utilities.RemoveDBNulls(RS.Fields("WellCountContribution").Value, 1.0)

        ' These cached limits are loaded here but cleared again by the last step of this method.
        ReadOilUR_Limit(Utilities.RemoveDBNulls(RS.Fields("OilUR_Limit").Value, Double.NaN))
        ReadProducedGasUR_Limit(Utilities.RemoveDBNulls(RS.Fields("ProducedGasUR_Limit").Value, Double.NaN))

        ' Reading is over, so the flag set at the start of this method is cleared.
        m_IsReadingFromDatabaseQuery = False
        ' The model is marked so any autofit is redone before it is trusted.
        ProductionModel.AutoFitWouldNeedRefreshing = True
        ' Drops the UR limits, including those just read, so the next read recomputes them from
        ' the model, status and multiplier now in place.
        RequireReCalculationOfOilAndGasUrLimits()
    End Sub

    ''' <summary>
    ''' Fills the columns declared in GetSqlInsertion, using the same column names the reader
    ''' expects. Getter-based properties are written with their effective values, such as the
    ''' option, datum shifts, production-control flag and date on production.
    ''' </summary>
    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
        With SharedSqlInsertion
            .ChangeValue("Well", Name)
            .ChangeValue("InflowEquation", InflowEquation.ToString)
            ' The effective option is saved, so an adjustable-table or non-table well is saved as
            ' FromReservoir whatever it stored.
            .ChangeValue("LocalReservoirPressureOption", LocalReservoirPressureOption.ToString)

            .ChangeValue("InitialPI", InitialLiquidPI)
            .ChangeValue("GPP_A", GPP_A)
            .ChangeValue("GPP_F", GPP_F)
            .ChangeValue("ResWellDatumShiftOption", PressureDatumShiftOption.ToString)
            .ChangeValue("ReservoirWellDatumShift", ReservoirWellDatumShift)
            .ChangeValue("NodeToPipelineDatumShift", NodeToPipelineDatumShift)

            ' Saved from the TerminationDate getter. A well with historicals is therefore saved
            ' with its first-historical date.
            .ChangeValue("DateOnProduction", TerminationDate)
            .ChangeValue("CompletionLinkage", CompletionLinkage.ToString)
            .ChangeValue("CompletionLag", CompletionLag)

            .ChangeValue("WeightFactor", ShareOfReservoirProductionUserSpecified)

            .ChangeValue("MaxLiquidRate", LiquidConstraint)
            .ChangeValue("MaxOilRate", OilConstraint)
            .ChangeValue("MaxWaterRate", WaterConstraint)
            .ChangeValue("MaxGasRate", TotalGasConstraint)
            .ChangeValue("MaxProdGasRate", ProdGasConstraint)
            .ChangeValue("MaxLiftGasRate", LiftGasConstraint)
            .ChangeValue("GasLiftTargetTGLR", TGLRConstraint)
            .ChangeValue("TglrConstraintOption", TGLRConstraintOption.ToString)

            .ChangeValue("TGLRonlyBelowMaxLiftGas", TGLRonlyBelowMaxLiftGas)

            .ChangeValue("PowerUsedConstant", PowerUsedConstant)
            .ChangeValue("PowerUsedPerOil", PowerUsedPerFluid.Oil)
            .ChangeValue("PowerUsedPerTotalGas", PowerUsedPerFluid.TotalGas)
            .ChangeValue("PowerUsedPerLiftGas", PowerUsedPerFluid.LiftGas)
            .ChangeValue("PowerUsedPerWater", PowerUsedPerFluid.Water)
            .ChangeValue("PowerUsedPerInjGas", PowerUsedPerFluid.InjectionGas)
            .ChangeValue("PowerUsedPerInjWater", PowerUsedPerFluid.InjectionWater)

            .ChangeValue("UdfOilWeight", UdfOilWeight)
            .ChangeValue("UdfWaterWeight", UdfWaterWeight)
            .ChangeValue("UdfProdGasWeight", UdfProdGasWeight)
            .ChangeValue("UdfLiftGasWeight", UdfLiftGasWeight)

            .ChangeValue("RampUpDuration", RampUpDuration)
            .ChangeValue("RampUpStartFraction", RampUpStartFraction)
            .ChangeValue("WellUptime", UptimeFactor)

            ' Each model type is saved under the name the reader's ProdModel switch expects. A
            ' type with no name throws instead of writing an unreadable row.
            Select Case ProductionModel.ProductionModelType

                Case ProductionModel.ProductionModelTypes.Reservoir
                    .ChangeValue("ProdModel", "Reservoir")
                Case ProductionModel.ProductionModelTypes.Table
                    .ChangeValue("ProdModel", "Table")
                Case ProductionModel.ProductionModelTypes.Decline
                    .ChangeValue("ProdModel", "Decline")
                Case ProductionModel.ProductionModelTypes.GasOnly
                    .ChangeValue("ProdModel", "GasOnly")
                Case ProductionModel.ProductionModelTypes.ConstantPI
                    .ChangeValue("ProdModel", "ConstantPI")
                Case Else
                    Throw New System.NotImplementedException("Unexpected error. Please contact support - tel +1 555 0100 or email support@vendor.example. ")
            End Select
            .ChangeValue("DeclineFitMethod", ProductionModel.DeclineFitOption.ToString)
            .ChangeValue("AutoFitFailed", ProductionModel.AutoFitFailed)

            .ChangeValue("ProduceAtTableRates", PrimaryControlIsProdModelRates)
            .ChangeValue("TableIsAdjustable", ProductionModel.TableIsAdjustable)
            ' The same insertion is passed on so the table model can set its own columns in this
            ' row.
            ProductionModel.TableFromProfile.WritePropertiesToSqlInsertion(SharedSqlInsertion)

            .ChangeValue("UR_cut", ProductionModel.OilWaterDeclineModel.CutModel.TechnicalUR)

            ' Null marks "no plateau" for the reader. The plateau-start cumulative is written
            ' either way.
            If ProductionModel.OilWaterDeclineModel.CutModel.UsePlateau Then
                .ChangeValue("PlateauFraction_cut", ProductionModel.OilWaterDeclineModel.CutModel.PlateauFraction)
            Else
                .ChangeValue("PlateauFraction_cut", Nothing)
            End If

            .ChangeValue("CumOilAtPlateauStart_cut", ProductionModel.OilWaterDeclineModel.CutModel.CumHydrocarbonAtPlateauStart)
            .ChangeValue("OilCutOnPlateau", ProductionModel.OilWaterDeclineModel.CutModel.HydrocarbonCutOnPlateau)

            ' Exponential and harmonic store null coefficients. Hyperbolic stores ac 0. Every
            ' other equation is saved as "C-curve", which the reader maps back through its Case
            ' Else.
            Select Case ProductionModel.OilWaterDeclineModel.CutModel.Equation
                Case DeclineModel.DeclineEquation.ftExponential
                    .ChangeValue("OilcutDeclineEquation", "Exponential")
                    .ChangeValue("ac_cut", Nothing)
                    .ChangeValue("bc_cut", Nothing)
                Case DeclineModel.DeclineEquation.ftHyperbolic
                    .ChangeValue("OilcutDeclineEquation", "Hyperbolic")
                    .ChangeValue("ac_cut", 0.0)
                    .ChangeValue("bc_cut", ProductionModel.OilWaterDeclineModel.CutModel.bc)
                Case DeclineModel.DeclineEquation.ftHarmonic
                    .ChangeValue("OilcutDeclineEquation", "Harmonic")
                    .ChangeValue("ac_cut", Nothing)
                    .ChangeValue("bc_cut", Nothing)
                Case Else
                    .ChangeValue("OilcutDeclineEquation", "C-curve")
                    .ChangeValue("ac_cut", ProductionModel.OilWaterDeclineModel.CutModel.ac)
                    .ChangeValue("bc_cut", ProductionModel.OilWaterDeclineModel.CutModel.bc)
            End Select
            .ChangeValue("OilCutPredictionStartOption", ProductionModel.OilWaterDeclineModel.CutModel.PredictionStartOption.ToString)


            ' Liquid trend and GOR fields are written for every model type and option. The reader
            ' decides which of them to use.
            .ChangeValue("LiquidRate_Initial", ProductionModel.OilWaterDeclineModel.LiquidRate_Initial)
            .ChangeValue("LiquidRate_Terminal", ProductionModel.OilWaterDeclineModel.LiquidRate_Terminal)
            .ChangeValue("LiquidRateStartOption", ProductionModel.OilWaterDeclineModel.LiquidRateStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR).ToString)

            .ChangeValue("Gor_Initial", ProductionModel.OilWaterDeclineModel.Gor_Initial)
            .ChangeValue("Gor_Terminal", ProductionModel.OilWaterDeclineModel.Gor_Terminal)
            .ChangeValue("GorStartOption", ProductionModel.OilWaterDeclineModel.GorStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR).ToString)
            .ChangeValue("DeclineLiquidCalculationType", ProductionModel.OilWaterDeclineModel.LiquidCalculationType.ToString)

            .ChangeValue("UR_rate", ProductionModel.OilWaterDeclineModel.RateModel.TechnicalUR)
            If ProductionModel.OilWaterDeclineModel.RateModel.UsePlateau Then
                .ChangeValue("PlateauFraction_rate", ProductionModel.OilWaterDeclineModel.RateModel.PlateauFraction)
            Else
                .ChangeValue("PlateauFraction_rate", Nothing)
            End If
            .ChangeValue("CumOilAtPlateauStart_rate", ProductionModel.OilWaterDeclineModel.RateModel.CumHydrocarbonAtPlateauStart)
            .ChangeValue("OilRateOnPlateau", ProductionModel.OilWaterDeclineModel.RateModel.HydrocarbonRateOnPlateau(False))

            ' The oil rate equation is saved with the same mapping as the cut model. The reader
            ' reverses it.
            Select Case ProductionModel.OilWaterDeclineModel.RateModel.Equation
                Case DeclineModel.DeclineEquation.ftExponential
                    .ChangeValue("OilrateDeclineEquation", "Exponential")
                    .ChangeValue("ac_rate", Nothing)
                    .ChangeValue("bc_rate", Nothing)
                Case DeclineModel.DeclineEquation.ftHyperbolic
                    .ChangeValue("OilrateDeclineEquation", "Hyperbolic")
                    .ChangeValue("ac_rate", 0.0)
                    .ChangeValue("bc_rate", ProductionModel.OilWaterDeclineModel.RateModel.bc)
                Case DeclineModel.DeclineEquation.ftHarmonic
                    .ChangeValue("OilrateDeclineEquation", "Harmonic")
                    .ChangeValue("ac_rate", Nothing)
                    .ChangeValue("bc_rate", Nothing)
                Case Else
                    .ChangeValue("OilrateDeclineEquation", "C-curve")
                    .ChangeValue("ac_rate", ProductionModel.OilWaterDeclineModel.RateModel.ac)
                    .ChangeValue("bc_rate", ProductionModel.OilWaterDeclineModel.RateModel.bc)
            End Select
            .ChangeValue("OilRatePredictionStartOption", ProductionModel.OilWaterDeclineModel.RateModel.PredictionStartOption.ToString)


            .ChangeValue("InitialFreeGLR", ProductionModel.FGLRmodel.InitialFGLR)
            .ChangeValue("WellEquilibriumFGLR", ProductionModel.FGLRmodel.EquilibriumFGLR)
            .ChangeValue("GasBreakThroughHalfLife", ProductionModel.FGLRmodel.GasBreakThroughHalfLife) 'Equivalent to a constant exponential decline
            .ChangeValue("GasBreakThroughStart", ProductionModel.FGLRmodel.GasBreakThroughStart)
            .ChangeValue("GasOptionWithDecline", ProductionModel.GasOptionWithDecline.ToString)

            .ChangeValue("UR_Gasrate", ProductionModel.GasDeclineModel.TechnicalUR)
            If ProductionModel.GasDeclineModel.UsePlateau Then
                .ChangeValue("PlateauFraction_Gasrate", ProductionModel.GasDeclineModel.PlateauFraction)
            Else
                .ChangeValue("PlateauFraction_Gasrate", Nothing)
            End If
            .ChangeValue("CumGasAtPlateauStart_rate", ProductionModel.GasDeclineModel.CumHydrocarbonAtPlateauStart)
            .ChangeValue("GasRateOnPlateau", ProductionModel.GasDeclineModel.HydrocarbonRateOnPlateau(False))

            ' The gas equation is saved the same way. Its reader defaults a null name to the
            ' C-curve.
            Select Case ProductionModel.GasDeclineModel.Equation
                Case DeclineModel.DeclineEquation.ftExponential
                    .ChangeValue("GasrateDeclineEquation", "Exponential")
                    .ChangeValue("ac_Gasrate", Nothing)
                    .ChangeValue("bc_Gasrate", Nothing)
                Case DeclineModel.DeclineEquation.ftHyperbolic
                    .ChangeValue("GasrateDeclineEquation", "Hyperbolic")
                    .ChangeValue("ac_Gasrate", 0.0)
                    .ChangeValue("bc_Gasrate", ProductionModel.GasDeclineModel.bc)
                Case DeclineModel.DeclineEquation.ftHarmonic
                    .ChangeValue("GasrateDeclineEquation", "Harmonic")
                    .ChangeValue("ac_Gasrate", Nothing)
                    .ChangeValue("bc_Gasrate", Nothing)
                Case Else
                    .ChangeValue("GasrateDeclineEquation", "C-curve")
                    .ChangeValue("ac_Gasrate", ProductionModel.GasDeclineModel.ac)
                    .ChangeValue("bc_Gasrate", ProductionModel.GasDeclineModel.bc)
            End Select
            .ChangeValue("GasRatePredictionStartOption", ProductionModel.GasDeclineModel.PredictionStartOption.ToString)

            .ChangeValue("CgrConstant", ProductionModel.GasDeclineModel.Cgr_Initial)
            .ChangeValue("WgrConstant", ProductionModel.GasDeclineModel.Wgr_Initial)
            .ChangeValue("Cgr_Terminal", ProductionModel.GasDeclineModel.Cgr_Terminal)
            .ChangeValue("Wgr_Terminal", ProductionModel.GasDeclineModel.Wgr_Terminal)
            .ChangeValue("IsCgrChangingInPlateau", ProductionModel.GasDeclineModel.IsCgrChangingInPlateau)
            .ChangeValue("CgrWgrStartOption", ProductionModel.GasDeclineModel.CgrWgrStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR).ToString)

            .ChangeValue("RateMultiplier", RateMultiplier)
            .ChangeValue("ReservesMultiplier", ReservesMultiplier)
            .ChangeValue("ValueMultiplier", ValueMultiplier)
            .ChangeValue("AbandonmentBSW", TopChoke.AbandonmentWaterCut)
            .ChangeValue("AbandonmentGOR", TopChoke.AbandonmentPGOR)
            .ChangeValue("AbandonmentOilRate", TopChoke.AbandonmentOilRate)
            .ChangeValue("AbandonmentGasRate", TopChoke.AbandonmentGasRate)

            ' The pipeline's database id is saved, and null when there is no tubing. The reader
            ' puts this back into TopPipelineId.
            If Not TopPipeline Is Nothing Then .ChangeValue("TubingName", TopPipeline.DatabaseId) Else .ChangeValue("TubingName", Nothing)
            .ChangeValue("AllowTubingExtrapolation", IsAllowedToExtrapolatePipelineTable) 'allow Tubing Table extrapolation
            .ChangeValue("BhpLimit", ManifoldPressureLimit)
            .ChangeValue("ThpLimit", ThpLimit)
            .ChangeValue("ThpLimitOption", ThpLimitOption.ToString)
            .ChangeValue("CalculateThp", IsCalculatingPressures)
            .ChangeValue("UnstableFlowUptimeLoss", UnstableFlowUptimeLoss)

            ' Only an explicit Disabled is saved as "False". AncestorDisabled is saved as "True",
            ' so on reload the parent's status decides again.
            If Me.Status = NodeStates.Disabled Then
                .ChangeValue("Enabled", Boolean.FalseString)
            Else
                .ChangeValue("Enabled", Boolean.TrueString)
            End If

            ' NaN is saved as null so the reader's NaN default restores the unset state.
            If Not Double.IsNaN(APIatZeroCumOil) Then .ChangeValue("APIatZeroCumOil", APIatZeroCumOil) Else .ChangeValue("APIatZeroCumOil", Nothing)
            If Not Double.IsNaN(delAPI_delCumOil) Then .ChangeValue("delAPI_delCumOil", delAPI_delCumOil) Else .ChangeValue("delAPI_delCumOil", Nothing)

            .ChangeValue("Cost", Me.Cost)

            .ChangeValue("WellCountContribution", WellCountContribution)
            ' Written through the getters, so a limit that is not cached is computed before
            ' saving.
            .ChangeValue("OilUR_Limit", OilUR_Limit)
            .ChangeValue("ProducedGasUR_Limit", ProducedGasUR_Limit)
        End With
    End Sub
    ''' <summary>
    ''' Declares every GUIWells column with its data type and an empty value for the writer to fill.
    ''' Run is declared here but is not set by WritePropertiesToSqlInsertion.
    ''' </summary>
    Friend Overrides Function GetSqlInsertion(Database As FUTUREDatabase) As SqlInsertion
        Dim T As New SqlInsertion(Database) With {.TableName = "GUIWells"}

        T.AddField("Run", Nothing, FutureDataType.ftString)
        T.AddField("Well", Nothing, FutureDataType.ftString)
        T.AddField("InflowEquation", Nothing, FutureDataType.ftString)
        T.AddField("LocalReservoirPressureOption", Nothing, FutureDataType.ftString)
        T.AddField("InitialPI", Nothing, FutureDataType.ftdouble)

        T.AddField("GPP_A", Nothing, FutureDataType.ftdouble)
        T.AddField("GPP_F", Nothing, FutureDataType.ftdouble)
        T.AddField("ResWellDatumShiftOption", Nothing, FutureDataType.ftString)
        T.AddField("ReservoirWellDatumShift", Nothing, FutureDataType.ftdouble)
        T.AddField("NodeToPipelineDatumShift", Nothing, FutureDataType.ftdouble)


        T.AddField("DateOnProduction", Nothing, FutureDataType.ftDate)
        T.AddField("CompletionLinkage", Nothing, FutureDataType.ftString)
        T.AddField("CompletionLag", Nothing, FutureDataType.ftString)
        T.AddField("WeightFactor", Nothing, FutureDataType.ftdouble)


        T.AddField("MaxLiquidRate", Nothing, FutureDataType.ftdouble)
        T.AddField("MaxOilRate", Nothing, FutureDataType.ftdouble)
        T.AddField("MaxWaterRate", Nothing, FutureDataType.ftdouble)
        T.AddField("MaxGasRate", Nothing, FutureDataType.ftdouble)
        T.AddField("MaxProdGasRate", Nothing, FutureDataType.ftdouble)
        T.AddField("MaxLiftGasRate", Nothing, FutureDataType.ftdouble)
        T.AddField("GasLiftTargetTGLR", Nothing, FutureDataType.ftdouble)
        T.AddField("TglrConstraintOption", Nothing, FutureDataType.ftString)
        T.AddField("TGLRonlyBelowMaxLiftGas", Nothing, FutureDataType.ftBoolean)

        T.AddField("PowerUsedConstant", Nothing, FutureDataType.ftdouble)
        T.AddField("PowerUsedPerOil", Nothing, FutureDataType.ftdouble)
        T.AddField("PowerUsedPerTotalGas", Nothing, FutureDataType.ftdouble)
        T.AddField("PowerUsedPerLiftGas", Nothing, FutureDataType.ftdouble)
        T.AddField("PowerUsedPerWater", Nothing, FutureDataType.ftdouble)
        T.AddField("PowerUsedPerInjGas", Nothing, FutureDataType.ftdouble)
        T.AddField("PowerUsedPerInjWater", Nothing, FutureDataType.ftdouble)

        T.AddField("UdfOilWeight", Nothing, FutureDataType.ftdouble)
        T.AddField("UdfWaterWeight", Nothing, FutureDataType.ftdouble)
        T.AddField("UdfProdGasWeight", Nothing, FutureDataType.ftdouble)
        T.AddField("UdfLiftGasWeight", Nothing, FutureDataType.ftdouble)

        T.AddField("RampUpDuration", Nothing, FutureDataType.ftdouble)
        T.AddField("RampUpStartFraction", Nothing, FutureDataType.ftdouble)


        T.AddField("WellUptime", Nothing, FutureDataType.ftdouble)

        T.AddField("ProdModel", Nothing, FutureDataType.ftString)
        T.AddField("DeclineFitMethod", Nothing, FutureDataType.ftString)
        T.AddField("AutoFitFailed", Nothing, FutureDataType.ftBoolean)

        T.AddField("ProduceAtTableRates", Nothing, FutureDataType.ftBoolean)
        ' The table-model columns TableRun through TableStartValue are declared here but not set
        ' in WritePropertiesToSqlInsertion itself.
        T.AddField("TableRun", Nothing, FutureDataType.ftString)
        T.AddField("TableEntity", Nothing, FutureDataType.ftString)
        T.AddField("Drawdown", Nothing, FutureDataType.ftdouble)
        T.AddField("TableIsAdjustable", Nothing, FutureDataType.ftBoolean)
        T.AddField("HonourTableShutInPeriods", Nothing, FutureDataType.ftBoolean)
        T.AddField("TableIndexVariable", Nothing, FutureDataType.ftString)
        T.AddField("TableJoinOption", Nothing, FutureDataType.ftString)
        T.AddField("JoinTableCumulative", Nothing, FutureDataType.ftdouble)
        T.AddField("JoinHistoricalCumulative", Nothing, FutureDataType.ftdouble)
        T.AddField("TableStartOption", Nothing, FutureDataType.ftString)
        T.AddField("TableStartValue", Nothing, FutureDataType.ftdouble)


        T.AddField("UR_cut", Nothing, FutureDataType.ftdouble)
        T.AddField("PlateauFraction_cut", Nothing, FutureDataType.ftdouble)
        T.AddField("CumOilAtPlateauStart_cut", Nothing, FutureDataType.ftdouble)
        T.AddField("OilCutOnPlateau", Nothing, FutureDataType.ftdouble)
        T.AddField("OilcutDeclineEquation", Nothing, FutureDataType.ftString)
        T.AddField("ac_cut", Nothing, FutureDataType.ftdouble)
        T.AddField("bc_cut", Nothing, FutureDataType.ftdouble)
        T.AddField("OilCutPredictionStartOption", Nothing, FutureDataType.ftString)

        T.AddField("LiquidRate_Initial", Nothing, FutureDataType.ftdouble)
        T.AddField("LiquidRate_Terminal", Nothing, FutureDataType.ftdouble)
        T.AddField("LiquidRateStartOption", Nothing, FutureDataType.ftString)

        T.AddField("Gor_Initial", Nothing, FutureDataType.ftdouble)
        T.AddField("Gor_Terminal", Nothing, FutureDataType.ftdouble)
        T.AddField("GorStartOption", Nothing, FutureDataType.ftString)
        T.AddField("DeclineLiquidCalculationType", Nothing, FutureDataType.ftString)

        T.AddField("UR_rate", Nothing, FutureDataType.ftdouble)
        T.AddField("PlateauFraction_rate", Nothing, FutureDataType.ftdouble)
        T.AddField("CumOilAtPlateauStart_rate", Nothing, FutureDataType.ftdouble)
        T.AddField("OilRateOnPlateau", Nothing, FutureDataType.ftdouble)
        T.AddField("OilrateDeclineEquation", Nothing, FutureDataType.ftString)
        T.AddField("ac_rate", Nothing, FutureDataType.ftdouble)
        T.AddField("bc_rate", Nothing, FutureDataType.ftdouble)
        T.AddField("OilRatePredictionStartOption", Nothing, FutureDataType.ftString)

        T.AddField("InitialFreeGLR", Nothing, FutureDataType.ftdouble)
        T.AddField("WellEquilibriumFGLR", Nothing, FutureDataType.ftdouble)
        T.AddField("GasBreakThroughHalfLife", Nothing, FutureDataType.ftdouble)
        T.AddField("GasBreakThroughStart", Nothing, FutureDataType.ftdouble)
        T.AddField("GasOptionWithDecline", Nothing, FutureDataType.ftString)

        'Gas decline
        T.AddField("UR_Gasrate", Nothing, FutureDataType.ftdouble)
        T.AddField("PlateauFraction_Gasrate", Nothing, FutureDataType.ftdouble)
        T.AddField("CumGasAtPlateauStart_rate", Nothing, FutureDataType.ftdouble)
        T.AddField("GasRateOnPlateau", Nothing, FutureDataType.ftdouble)
        ' The only column declared with a non-null initial value. An unset gas equation is
        ' therefore written as "C-curve".
        T.AddField("GasrateDeclineEquation", "C-curve", FutureDataType.ftString)
        T.AddField("ac_Gasrate", Nothing, FutureDataType.ftdouble)
        T.AddField("bc_Gasrate", Nothing, FutureDataType.ftdouble)
        T.AddField("GasRatePredictionStartOption", Nothing, FutureDataType.ftString)

        T.AddField("CgrConstant", Nothing, FutureDataType.ftdouble)
        T.AddField("WgrConstant", Nothing, FutureDataType.ftdouble)
        T.AddField("Cgr_Terminal", Nothing, FutureDataType.ftdouble)
        T.AddField("Wgr_Terminal", Nothing, FutureDataType.ftdouble)
        T.AddField("IsCgrChangingInPlateau", Nothing, FutureDataType.ftBoolean)
        T.AddField("CgrWgrStartOption", Nothing, FutureDataType.ftString)

        T.AddField("RateMultiplier", Nothing, FutureDataType.ftdouble)
        T.AddField("ReservesMultiplier", Nothing, FutureDataType.ftdouble)
        T.AddField("ValueMultiplier", Nothing, FutureDataType.ftdouble)

        T.AddField("AbandonmentBSW", Nothing, FutureDataType.ftdouble)
        T.AddField("AbandonmentGOR", Nothing, FutureDataType.ftdouble)
        T.AddField("AbandonmentOilRate", Nothing, FutureDataType.ftdouble)
        T.AddField("AbandonmentGasRate", Nothing, FutureDataType.ftdouble)
        T.AddField("TubingName", Nothing, FutureDataType.ftString)
        T.AddField("AllowTubingExtrapolation", Nothing, FutureDataType.ftBoolean)
        T.AddField("BhpLimit", Nothing, FutureDataType.ftdouble)
        T.AddField("ThpLimit", Nothing, FutureDataType.ftdouble)
        T.AddField("ThpLimitOption", Nothing, FutureDataType.ftString)
        T.AddField("CalculateThp", Nothing, FutureDataType.ftBoolean)

        T.AddField("UnstableFlowUptimeLoss", Nothing, FutureDataType.ftdouble)

        T.AddField("Enabled", Nothing, FutureDataType.ftString)


        T.AddField("APIatZeroCumOil", Nothing, FutureDataType.ftdouble)

        T.AddField("delAPI_delCumOil", Nothing, FutureDataType.ftdouble)

        T.AddField("Cost", Nothing, FutureDataType.ftdouble)


        T.AddField("WellCountContribution", Nothing, FutureDataType.ftdouble)


        T.AddField("OilUR_Limit", Nothing, FutureDataType.ftdouble)
        T.AddField("ProducedGasUR_Limit", Nothing, FutureDataType.ftdouble)
        Return T
    End Function


    ''' <summary>
    ''' The well row goes first through the base. An adjustable table's own data is then written
    ''' separately for the same run.
    ''' </summary>
    Friend Overrides Sub WritePropertiesToDatabase(ByVal Database As FUTUREDatabase, RunID As String)
        MyBase.WritePropertiesToDatabase(Database, RunID)
        If ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table AndAlso ProductionModel.TableIsAdjustable Then
            ProductionModel.AdjTable.WritePropertiesToDatabaseIfAdjustable(Database, RunID)
        End If
    End Sub
    Friend Overrides Sub Delete()
        ' The production model is deleted and released before the base delete. After this,
        ' ProductionModel returns Nothing and every getter that uses it will fail.
        If Not m_ProductionModel Is Nothing Then m_ProductionModel.Delete()
        m_ProductionModel = Nothing
        MyBase.Delete()
    End Sub
    Public Overrides Property Status() As NodeStates
        Get
            Return MyBase.Status
        End Get
        Set(ByVal Value As NodeStates)
            ' The empty property name reports a change to every property of the well. The UR
            ' limits are cleared because GetOilUR_Limit and GetProducedGasUR_Limit both depend on
            ' status.
            MyBase.Status = Value
            Well.NotifyPropertyChanged("")
            'Every change of status of a well should trigger the recalculation of both the oil and gas UR
            RequireReCalculationOfOilAndGasUrLimits()
        End Set
    End Property
    Public Overrides ReadOnly Property IsAssignableToWorkSequence() As Boolean
        Get
            'This is important because if a well does have a valid financial forecast there is, in any case, no point in trying to drill it. Nor would one make provision
            '....nor include it in the timing of the supervisor class
            If MyBase.IsAssignableToWorkSequence Then
                ' Only an enabled well with no production history at run start can be placed in a
                ' work sequence, and only if the base also allows it.
                If Not Well.HistoricalProductionExistsAtRunStart AndAlso Status >= NodeStates.Enabled Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property

End Class
