''' <summary>
''' Rate-based decline model for one hydrocarbon phase. It stores the plateau rate per operating day
''' and converts between cumulative production, operating days since plateau start, calendar dates
''' and chart rates. Calendar and operating days are linked through the parent model's Uptime. Chart
''' rates are linked through the calendar-day chart option. Several members move the shared current
''' point on the curve (MoveToPointOnCurves_*) and read dQ_dX or CumHydrocarbon there;
''' CumOperatingDaysAtPredictionStart and Deff_PerCalendarYear put the point back, but
''' DateOfPointThatPredictionStartHonours does not. The chart drag handlers clamp the dragged
''' values, can bend the curve through the last historical or well-test point, and pass the result
''' to the base fitting routines.
''' </summary>
Public MustInherit Class DeclineModel_Rate
    Inherits DeclineModel
    'Equal to the technical UR
    Private Const m_HydrocarbonRateForHarmonicTechnicalUR As Double = 1
    'The following is measured in m3/d or bbl/d, so DOESN'T depend on the operating time, or the definition of production rate
    Private m_HydrocarbonRateOnPlateau As Double = 10 'Note that the rate for an exponential TUR (ftForecast_TechnicalUR) is 0.

    Public Sub New(Parent_Oil_Water_DeclineModel As DeclineModel_OilWater)
        MyBase.New(Parent_Oil_Water_DeclineModel)
    End Sub
    Public Sub New(HCFluid As DeclineModel.HydrocarbonFluids, ParentProdModel As ProductionModel)
        MyBase.New(HCFluid, ParentProdModel)
    End Sub
    Friend Sub New(HCFluid As DeclineModel.HydrocarbonFluids)
        MyBase.New(HCFluid)
    End Sub
    Friend Overrides Sub Annonymize(Multiplier As Double)
        MyBase.Annonymize(Multiplier)
        ' The operating-day plateau rate is scaled by Multiplier, so uptime plays no part.
        Me(False) *= Multiplier
    End Sub
    ''' <summary>
    ''' A per-day nominal decline times 365.25 gives the per-operating-year figure; for example,
    ''' d_Nominal 0.002 gives 0.7305.
    ''' </summary>
    Public Overrides ReadOnly Property d_Nominal_PerOperatingYear As Double
        Get
            Return 365.25 * d_Nominal
        End Get
    End Property
    Public Overrides Property TechnicalUR As Double
        Get
            Return MyBase.TechnicalUR
        End Get
        Set(value As Double)
            ' A rate UR above the cut model's UR (allowing for UR_ROUND_OFF_FACTOR) is rejected
            ' only when the oil-water model enforces cut UR ≥ rate UR and the core setting forbids
            ' the two models from changing each other's URs; the non-short-circuit And evaluates
            ' CutModel.TechnicalUR even when the first test is False.
            If ParentOilWaterDeclineModel IsNot Nothing AndAlso (ParentOilWaterDeclineModel.IsSubjectToCutUrGreaterOrEqualRateUr And
                value > UR_ROUND_OFF_FACTOR * ParentOilWaterDeclineModel.CutModel.TechnicalUR And
                FUTUREApplication.Instance.CoreSettings.AllowRateAndCutDeclinesToChangeEachOthersURs = False) Then
                Throw New DeclineCurveParameterClashException(Me.ParentModel.ParentMsEntity.Name &
                                                              " - Oil-rate Ultimate Recovery cannot be set to more than the Oil-cut Ultimate Recovery")
            End If
            ' The value is stored first, and the cut model is then pulled up to match, so its UR
            ' does not end below this one.
            MyBase.TechnicalUR = value
            ' GetOut acts as an early exit from the setter; both GoTo lines skip the cut-model
            ' update when there is no parent or no cut-versus-rate constraint.
            If ParentOilWaterDeclineModel Is Nothing Then GoTo GetOut
            If ParentOilWaterDeclineModel.IsSubjectToCutUrGreaterOrEqualRateUr = False Then GoTo GetOut
            With ParentOilWaterDeclineModel.CutModel
                If value > UR_ROUND_OFF_FACTOR * .TechnicalUR Then
                    .TechnicalUR = value
                    ' Raising the cut UR changes the cut model's fit through its prediction-start
                    ' point, so its rates are refitted while the new technical UR is kept.
                    If .PredictionStartOption Then .Set_dQ_dX_ToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
                End If
            End With
GetOut:
        End Set
    End Property
    ''' <summary>
    ''' The result depends on the current CumHydrocarbon: linear on the plateau (negative if the
    ''' cumulative lies before the plateau start), a closed-form decline integral afterwards, and a
    ''' 365000-day sentinel at or past the technical UR.
    ''' </summary>
    Public ReadOnly Property CumulativeOperatingDaysFromStartOfPlateau As Double
        'This is the number of operating days from the start of the plateau where the cumulative reaches the latest CumHydrocarbon
        Get
            ' Operating-day plateau rate q0; every branch below divides by it, so a zero plateau
            ' rate gives an infinite or NaN result.
            Dim d_NominalPerOperatingDay As Double = Me(False)
            If Me.m_CumHydrocarbon.Value < Me.CumHydrocarbonAtPlateauEnd Then
                'On the plateau
                Return (Me.m_CumHydrocarbon.Value - Me.CumHydrocarbonAtPlateauStart) / d_NominalPerOperatingDay
            ElseIf Me.m_CumHydrocarbon.Value >= Me.TechnicalUR Then
                'The forecast will never reach this point
                Return 365000
            Else
                Dim CumTime As Double
                ' For harmonic decline, ln(rate) falls linearly with cumulative from q0 at plateau
                ' end to the cut-off rate 1 at the technical UR, so q = q0·exp(-k·ΔQ), and time is
                ' the integral of dQ/q, (exp(k·ΔQ)-1)/(q0·k). Example: q0 = 100 and TUR minus
                ' plateau-end cum = 4605.17 give k = ln(100)/4605.17 = 0.001; ΔQ = 1000 then gives
                ' (e-1)/0.1 ≈ 17.2 operating days.
                If Me.Equation = DeclineModel.DeclineEquation.ftHarmonic Then
                    Dim LogRateSlope As Double = Math.Log(
                        d_NominalPerOperatingDay / m_HydrocarbonRateForHarmonicTechnicalUR) / (Me.TechnicalUR - Me.CumHydrocarbonAtPlateauEnd)
                    CumTime = (Math.Exp(LogRateSlope * (Me.m_CumHydrocarbon.Value - Me.CumHydrocarbonAtPlateauEnd)) - 1) / (d_NominalPerOperatingDay * LogRateSlope)
                Else
                    Dim Ans As Double
                    ' Other equations use a dimensionless time Ans built from ac, bc and rc,
                    ' scaled by (TUR - plateau-end cum)/q0. The ac = 1 branch equals the general
                    ' formula at ac = 1, and the ac = 0 branch is the general formula's limit as
                    ' ac tends to 0; ElseIf Me.ac treats any nonzero ac as True.
                    If Me.ac = 1 Then
                        Ans = -Math.Log(Me.rc)
                    ElseIf Me.ac Then
                        Ans = Math.Log((Me.ac * Math.Exp(Math.Log(Me.rc) * -Me.bc)) + 1 - Me.ac) / (Me.ac * Me.bc)
                    Else
                        Ans = ((Math.Pow(Me.rc, -Me.bc)) - 1) / Me.bc
                    End If
                    CumTime = Ans * (Me.TechnicalUR - Me.CumHydrocarbonAtPlateauEnd) / d_NominalPerOperatingDay
                End If
                ' The plateau length in operating days is added, so the result counts from the
                ' plateau start rather than the plateau end.
                Return CumTime + (Me.CumHydrocarbonAtPlateauEnd - Me.CumHydrocarbonAtPlateauStart) / d_NominalPerOperatingDay
            End If
        End Get
    End Property
    Public Overrides Sub CopyAllValuesFromAnotherModel(ModelToBeCopied As DeclineModel)
        'Note that the 'cum hydro' and 'cum gas' parameters dont get changed!!
        MyBase.CopyAllValuesFromAnotherModel(ModelToBeCopied)
        ' This is an implicit narrowing conversion: the model being copied must be a
        ' DeclineModel_Rate, or an InvalidCastException is raised.
        Dim AsRateModel As DeclineModel_Rate = ModelToBeCopied
        ' The stored operating-day rate is copied directly through the False index, so no uptime
        ' or chart conversion is applied on either side.
        Me(False) = AsRateModel(False)
        Me.PredictionStartOption = AsRateModel.PredictionStartOption
    End Sub
    Public ReadOnly Property HydrocarbonRate As Double
        Get
            ' Operating-day plateau rate multiplied by dr_dx at the current point on the curve.
            Return Me(False) * Me.dr_dx
        End Get
    End Property
    Public Overrides ReadOnly Property CutOffForTechnicalUR As Double
        Get
            If Me.Equation = DeclineModel.DeclineEquation.ftHarmonic Then
                'For the harmonic decline, the technical ultimate reserves is defined by a minimum rate
                Return m_HydrocarbonRateForHarmonicTechnicalUR
            Else
                'For the exponential decline, the technical ultimate reserves is accessed at a rate of practically zero
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Gives base-class code that works in dQ/dX terms the operating-day plateau rate, with no
    ''' chart conversion.
    ''' </summary>
    Public Overrides Property dQ_dX_OnPlateau As Double
        Get
            Return Me(False)
        End Get
        Set(value As Double)
            Me(False) = value
        End Set
    End Property
    ''' <summary>
    ''' Default indexer: False reads and writes the stored operating-day rate; True works in chart
    ''' units, multiplying by Uptime when the chart shows production per calendar day. Example: with
    ''' Uptime 0.8 and a calendar chart, Me(True) = 80 stores 100, and Me(True) then reads back 80.
    ''' </summary>
    Default Public Property HydrocarbonRateOnPlateau(UseChartOperatingOrCalendarOption As Boolean) As Double
        Get
            Dim FactorToConvertFromOperatingDayRateToChartRate As Double = 1
            If UseChartOperatingOrCalendarOption Then
                If MyBase.UseProductionPerCalendarDayInChart Then FactorToConvertFromOperatingDayRateToChartRate = Me.ParentModel.Uptime
            End If
            Return (m_HydrocarbonRateOnPlateau * FactorToConvertFromOperatingDayRateToChartRate)
        End Get
        Set(value As Double)
            Dim FactorToConvertFromOperatingDayRateToChartRate As Double = 1
            ' NaN or infinite input leaves the stored rate unchanged.
            If Double.IsNaN(value) Or Double.IsInfinity(value) Then Exit Property
            If UseChartOperatingOrCalendarOption Then
                If MyBase.UseProductionPerCalendarDayInChart Then FactorToConvertFromOperatingDayRateToChartRate = Me.ParentModel.Uptime
            End If
            m_HydrocarbonRateOnPlateau = value / FactorToConvertFromOperatingDayRateToChartRate
            ' Negative rates are clamped to 0. For harmonic declines the rate is then kept just
            ' above the cut-off of 1, since the harmonic time formula takes ln(q0/1) and needs q0
            ' > 1 for a positive slope.
            If m_HydrocarbonRateOnPlateau < 0 Then m_HydrocarbonRateOnPlateau = 0
            If Me.Equation = DeclineModel.DeclineEquation.ftHarmonic And m_HydrocarbonRateOnPlateau <= m_HydrocarbonRateForHarmonicTechnicalUR Then
                'End point cannot be less than the harmonic rate
                m_HydrocarbonRateOnPlateau = m_HydrocarbonRateForHarmonicTechnicalUR * 1.00001
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns the calendar date of the point the prediction start honours, or Date.MinValue for
    ''' UserSpecified. It leaves the current point at that point's cumulative, because
    ''' MoveToPointOnCurves_CumHC is not undone.
    ''' </summary>
    Public Function DateOfPointThatPredictionStartHonours() As Date
        If Me.PredictionStartOption = ParameterSpecification.UserSpecified Then Return Date.MinValue
        Me.MoveToPointOnCurves_CumHC(Me.CumHydrocarbonAtPointThatPredictionStartHonours)
        ' The operating-day gap between prediction start and the honoured point is divided by
        ' Uptime to get calendar days. Example: 900 operating days at prediction start, 800 at the
        ' point and Uptime 0.5 give a date 200 days before the prediction start date; a NaN gap
        ' becomes 0, so the prediction start date itself is returned.
        Dim OperatingDaysToHistoryMatchPoint As Double = (Me.CumOperatingDaysAtPredictionStart - Me.CumulativeOperatingDaysFromStartOfPlateau) / Me.ParentModel.Uptime
        If Double.IsNaN(OperatingDaysToHistoryMatchPoint) Then OperatingDaysToHistoryMatchPoint = 0
        Return Me.ParentModel.PredictionStartDate.AddDays(-OperatingDaysToHistoryMatchPoint)
    End Function
    ''' <summary>
    ''' Rate to honour at prediction start, taken from the well's last historical record or last
    ''' well test before start. NaN means there is nothing to honour: the option is UserSpecified,
    ''' the entity is not exactly a Well by GetType, or no data was found.
    ''' </summary>
    Public Overrides Function dQ_dXatPointThatPredictionStartHonours() As Double
        If Me.PredictionStartOption = ParameterSpecification.UserSpecified Then Return Double.NaN
        If Me.ParentModel.ParentMsEntity.GetType IsNot GetType(Well) Then Return Double.NaN
        Dim AsWell As Well = Me.ParentModel.ParentMsEntity
        Dim LatestPrior As DatabaseProductionProfile
        If Me.PredictionStartOption = ParameterSpecification.HonorLastPriorHistorical Then
            LatestPrior = AsWell.LastHistoricalPriorToStart
        End If
        If Me.PredictionStartOption = ParameterSpecification.HonorLastPriorWellTest Then
            LatestPrior = AsWell.LastWellTestPriorToStart
        End If
        With LatestPrior
            If .NoDataFound Then Return Double.NaN
            Dim Qlast, CumQ As Double
            If Me.HydrocarbonFluid = DeclineModel.HydrocarbonFluids.Oil Then
                CumQ = .Oil.Cumulative(0)
                Qlast = .Oil.RatePerProductionDay(0)
            Else
                CumQ = .ProdGas.Cumulative(0)
                ' Gas cumulative and rate come from produced gas, falling back to total gas minus
                ' lift gas when the produced-gas value is zero or NaN.
                If Math.Abs(CumQ) = 0 Or Double.IsNaN(CumQ) Then CumQ = .TotalGas.Cumulative(0) - .LiftGas.Cumulative(0)
                Qlast = .ProdGas.RatePerProductionDay(0)
                If Math.Abs(Qlast) = 0 Or Double.IsNaN(Qlast) Then Qlast = .TotalGas.RatePerProductionDay(0) - .LiftGas.RatePerProductionDay(0)
            End If
            ' When the last cumulative is below the last rate and the decline chart uses
            ' calendar-day production, the rate is replaced by the cumulative divided by Uptime.
            If CumQ < Qlast Then
                If Me.ParentModel.ParentMsEntity.ParentModel.UseProdPerCalDayInDeclineChart Then Qlast = CumQ / Me.ParentModel.Uptime
            End If
            ' Not (Qlast > 0) also catches NaN, so a found record always yields a positive rate,
            ' at least 0.001.
            If Not (Qlast > 0) Then Qlast = 0.001
            Return Qlast
        End With
    End Function
    ''' <summary>
    ''' Converts a chart rate to an operating-day rate (dividing by Uptime when the chart shows
    ''' calendar-day production), then sets the plateau through the base routine with that rate and
    ''' cumulative.
    ''' </summary>
    Public Overloads Sub SetPlateau_dUR_dx_with_dUR_dx_And_CumHC(dUR_dx_AtPoint As Double, HydrocarbonCumulativeAtPoint As Double, _
        UseChartOperatingOrCalendarOption As Boolean)
        Dim FactorToConvertFromOperatingDayRateToChartRate As Double = 1
        If UseChartOperatingOrCalendarOption Then
            If MyBase.UseProductionPerCalendarDayInChart Then FactorToConvertFromOperatingDayRateToChartRate = Me.ParentModel.Uptime
        End If
        'Set plateau rate AND insert cumulative

        dUR_dx_AtPoint /= FactorToConvertFromOperatingDayRateToChartRate
        SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(dUR_dx_AtPoint, HydrocarbonCumulativeAtPoint)
    End Sub
    ''' <summary>
    ''' Effective decline over one calendar year from the current point: it moves forward
    ''' 365.25·Uptime operating days, compares the two rates and moves back to the saved cumulative.
    ''' Example: a rate of 100 now and 80 a year later gives 0.2; a non-positive current rate
    ''' returns 0 without moving.
    ''' </summary>
    Public Overrides ReadOnly Property Deff_PerCalendarYear As Double
        Get
            'if the starting point is at the end of the plateau or before it, it doesnt take into accout the declining rate during the plateau - will use thus when starting in the plateau end...
            Dim SavedCum As Double = Me.CumHydrocarbon
            Dim rate As Double = Me.dQ_dX
            If rate <= 0 Then GoTo NonPositiveRate
            Me.MoveToPointOnCurves_OpDaysSincePlateauStart(Me.CumulativeOperatingDaysFromStartOfPlateau +
                                                           365.25 * Me.ParentModel.Uptime)
            Dim rate2 As Double = Me.dQ_dX
            Dim Deff As Double = 1 - (rate2 / rate)
            ' Restores the caller's position, so that reading Deff leaves the current point
            ' unchanged.
            Me.MoveToPointOnCurves_CumHC(SavedCum)

            Return Deff
NonPositiveRate:
            Return 0
        End Get
    End Property
    Public ReadOnly Property DateOfCurrentPointOnCurve As Date
        Get
            ' Calendar offset of the current point from prediction start: the operating-day
            ' difference divided by Uptime, clamped to the Date range. +Infinity hits the MaxValue
            ' test and -Infinity the MinValue test; NaN fails both comparisons and reaches the NaN
            ' check.
            Dim OperatingDaysToHistoryMatchPoint As Double = (Me.CumulativeOperatingDaysFromStartOfPlateau - Me.CumOperatingDaysAtPredictionStart) / Me.ParentModel.Uptime
            If OperatingDaysToHistoryMatchPoint > (Date.MaxValue - Me.ParentModel.PredictionStartDate).TotalDays Then
                Return Date.MaxValue
            ElseIf OperatingDaysToHistoryMatchPoint < (Date.MinValue - Me.ParentModel.PredictionStartDate).TotalDays Then
                Return Date.MinValue
            ElseIf Double.IsNaN(OperatingDaysToHistoryMatchPoint) Or Double.IsInfinity(OperatingDaysToHistoryMatchPoint) Then
                Return Date.MinValue
            Else
                Return Me.ParentModel.PredictionStartDate.AddDays(OperatingDaysToHistoryMatchPoint)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Moves to the prediction-start cumulative, reads the operating days there and moves back, so
    ''' the current point is unchanged afterwards.
    ''' </summary>
    Public ReadOnly Property CumOperatingDaysAtPredictionStart As Double
        Get
            'Return the number of operating days from the start of the plateau until the prediction start
            Dim CumPresent As Double = Me.CumHydrocarbon
            Me.MoveToPointOnCurves_CumHC(Me.CumHydrocarbonAtPredictionStart)
            Dim CumOpDays As Double = Me.CumulativeOperatingDaysFromStartOfPlateau
            Me.MoveToPointOnCurves_CumHC(CumPresent)
            Return CumOpDays
        End Get
    End Property
    Public Overrides Sub MoveToPointOnCurves_Date(DateOfPoint As Date)
        ' Calendar days from prediction start times Uptime, plus the operating days already
        ' elapsed at prediction start. Example: 100 days after start, Uptime 0.9 and 500 operating
        ' days at start give 590.
        Dim Tend As Double = (DateOfPoint - Me.ParentModel.PredictionStartDate).TotalDays * Me.ParentModel.Uptime + Me.CumOperatingDaysAtPredictionStart
        MoveToPointOnCurves_OpDaysSincePlateauStart(Tend)
    End Sub
    Public Overrides Sub MoveToPointOnCurves_OpDaysSincePlateauStart(CumulativeOperatingDays As Double)
        MoveToPointOnCurve_CumXfromStartOfPlateau(CumulativeOperatingDays)
    End Sub
    ''' <summary>
    ''' Applies a drag on the rate-cumulative chart. Index 0 is the plateau start (or the only
    ''' plateau point), 1 the plateau end; point 2 sets the UR through SetURwithCutOff, and point 3
    ''' feeds Set_bcAndTechURFromTwoPoints. RateVals holds chart-unit rates and is clamped in place,
    ''' so the caller's array sees the adjusted values.
    ''' </summary>
    Public Sub MovePointsOnRateCumChart(CumVals() As Double, RateVals() As Double, IndexOfPointBeingDragged As Integer)
        ' A DeclineCurveParameterClashException, for example from the TechnicalUR setter, ends the
        ' drag without a message; changes applied before the throw stay in place.
        Try

            If Me.PredictionStartOption = ParameterSpecification.UserSpecified Then
                'Most common case - no adjustment of cum-rate curves due to rate histories in wells (or production periods)
                If Me.UsePlateau Then
                    Me.CumHydrocarbonAtPlateauStart = CumVals(0)
                    Me.CumHydrocarbonAtPlateauEnd = CumVals(1)
                    ' Point 2's rate is kept at 0.9999 of the plateau rate so the decline stays
                    ' strictly below it; when point 2 itself is dragged, the plateau rate is
                    ' pushed to 1.0001 times point 2's rate instead.
                    If IndexOfPointBeingDragged = 0 Then
                        Me(True) = RateVals(0)
                        If RateVals(2) >= RateVals(0) Then RateVals(2) = 0.9999 * RateVals(0)
                    Else
                        If RateVals(2) >= RateVals(1) Then
                            If IndexOfPointBeingDragged = 1 Then
                                RateVals(2) = 0.9999 * RateVals(1)
                            Else
                                RateVals(1) = 1.0001 * RateVals(2)
                            End If
                        End If
                        Me(True) = RateVals(1)
                    End If
                Else
                    ' Without a plateau, point 0 is the plateau end, and the same clamping applies
                    ' between points 0 and 2.
                    Me.CumHydrocarbonAtPlateauEnd = CumVals(0)
                    If IndexOfPointBeingDragged = 0 Then
                        Me(True) = RateVals(0)
                        If RateVals(2) >= RateVals(0) Then RateVals(2) = 0.9999 * RateVals(0)
                    Else
                        If RateVals(2) >= RateVals(0) Then RateVals(0) = 1.0001 * RateVals(2)
                        Me(True) = RateVals(0)
                    End If
                End If
                If IndexOfPointBeingDragged = 3 Then
                    ' Point 3 is fitted together with the current technical UR and its cut-off
                    ' rate; any other drag sets the UR again from point 2, converted to
                    ' operating-day units.
                    Me.Set_bcAndTechURFromTwoPoints(CumVals(3), RateVals(3), Me.TechnicalUR, Me.CutOffForTechnicalUR)
                Else
                    Me.SetURwithCutOff(CumVals(2), RateVals(2) / Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate)
                End If
            Else
                'Less common case, need to adjust curves so they go through the last historical and/or last well test 
                Select Case IndexOfPointBeingDragged
                    ' When a prediction-start option is in use, the curve is refitted to pass
                    ' through both the dragged point and the honoured point (last historical
                    ' record or last well test).
                    Case 0, 1

                        Dim dominantRate As Double
                        Dim dominantCum As Double
                        If Me.UsePlateau = False Then
                            dominantCum = CumVals(0)
                        Else
                            dominantCum = CumVals(1)
                        End If
                        If IndexOfPointBeingDragged = 1 Then
                            dominantRate = RateVals(1) / Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate
                        Else
                            dominantRate = RateVals(0) / Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate
                        End If
                        ' Fitting runs before the plateau cumulatives and the chart rate are
                        ' written back, so the Me(True) assignment below is the last write to the
                        ' plateau rate.
                        Me.Set_Plateau_dQ_dXandTechURFromTwoPointsIn_Q_and_dQ_dX(dominantCum, dominantRate, Me.CumHydrocarbonAtPointThatPredictionStartHonours,
                                                                                 Me.dQ_dXatPointThatPredictionStartHonours)
                        If Me.UsePlateau Then
                            Me.CumHydrocarbonAtPlateauStart = CumVals(0)
                            Me.CumHydrocarbonAtPlateauEnd = CumVals(1)
                        Else
                            Me.CumHydrocarbonAtPlateauEnd = CumVals(0)
                        End If
                        If IndexOfPointBeingDragged = 1 Then
                            Me(True) = RateVals(1)
                        Else
                            Me(True) = RateVals(0)
                        End If
                    Case 2
                        ' Dragging point 2 fits the plateau rate and technical UR through the
                        ' honoured point and point 2.
                        Me.Set_Plateau_dQ_dXandTechURFromTwoPointsIn_Q_and_dQ_dX(Me.CumHydrocarbonAtPointThatPredictionStartHonours,
                                                                                 Me.dQ_dXatPointThatPredictionStartHonours, CumVals(2),
                                                                                 RateVals(2) / Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate)
                        'Adjusting the harmonic or exponential ur
                    Case 3
                        ' Point 3 and the honoured point fit the curve and UR; the rates are then
                        ' refitted to honour prediction start while the plateau rate is kept.
                        Me.Set_bcAndTechURFromTwoPoints(CumVals(3), RateVals(3), Me.CumHydrocarbonAtPointThatPredictionStartHonours,
                                                        Me.dQ_dXatPointThatPredictionStartHonours)
                        Me.Set_dQ_dX_ToHonorPredictionStartOption(OptionsWhenSettingRatesToHonourPredStartOption.MaintainPlateauRate)
                End Select
            End If
        Catch err As DeclineCurveParameterClashException
        End Try
    End Sub
    ''' <summary>
    ''' Applies a drag on the rate-time chart. OADates are OLE Automation dates, so their
    ''' differences are calendar days, and multiplying by Uptime gives operating days. Rates are
    ''' divided by the chart factor to get operating-day rates.
    ''' </summary>
    Public Sub MovePointsOnRateTimeChart(OADates() As Double, RateVals() As Double, IndexOfPointBeingDragged As Integer)
        'Note - the Dates and prod rate are those plotted in the chart - so their cumulatives can be retrieved readily, so not considered here...
        'Not aesthetically pleasing code, but efficient
        If Me.UsePlateau = False Then
            ' Without a plateau, point 1 collapses onto point 0, so the plateau length becomes
            ' zero.
            OADates(1) = OADates(0)
            RateVals(1) = RateVals(0)
        End If
        Dim Tend, CumTime, RateAtEndOfPlateau, RateAtStartOfPlateau, PlottedCumTime, OpDaysToPredictionStart As Double
        If IndexOfPointBeingDragged = 1 Then
            RateAtEndOfPlateau = RateVals(1) / Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate
        Else
            RateAtEndOfPlateau = RateVals(0) / Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate
        End If
        ' Example: a plateau from OA day 0 to day 100 with Uptime 0.9 gives CumTime 90.
        ' PlottedCumTime keeps this unconstrained value for the final fit, even if CumTime changes
        ' below.
        CumTime = (OADates(1) - OADates(0)) * Me.ParentModel.Uptime
        PlottedCumTime = CumTime
        OpDaysToPredictionStart = (Me.ParentModel.PredictionStartDate.ToOADate - OADates(0)) * Me.ParentModel.Uptime
        Tend = (OADates(2) - OADates(0)) * Me.ParentModel.Uptime
        RateAtStartOfPlateau = RateVals(2) / Me.ParentModel.FactorToConvertFromOperatingDayRateToChartRate
        ' Keeps the end-plateau rate above the point-2 rate: dragging point 2 raises the end rate
        ' by UR_ROUND_OFF_FACTOR, and any other drag lowers the point-2 rate to 0.9999999 of the
        ' end rate.
        If RateAtEndOfPlateau <= RateAtStartOfPlateau Then
            If IndexOfPointBeingDragged = 2 Then
                RateAtEndOfPlateau = UR_ROUND_OFF_FACTOR * RateAtStartOfPlateau
            Else
                RateAtStartOfPlateau = 0.9999999 * RateAtEndOfPlateau
            End If
        End If
        ' Both operands of And are evaluated, and each DateOfPointThatPredictionStartHonours call
        ' moves the current point on the curve.
        If Me.PredictionStartOption And Me.DateOfPointThatPredictionStartHonours > Date.MinValue Then
            'Prejudiced if prediction start option <>0 and dates at history-match / prediction boundary
            If IndexOfPointBeingDragged = 2 Then
                'Start of the plateau changed, leaving the end-plateau rate and the rate at the prediction start point constant. This is done to ensure the 
                'rate during history-prediction is constant.
                If RateAtStartOfPlateau >= Me.dQ_dXatPointThatPredictionStartHonours Then RateAtStartOfPlateau = 0.999 * Me.dQ_dXatPointThatPredictionStartHonours
                'The date at start of plateau is constrained to the prediction start date hence the following...
                If OADates(2) <= Me.DateOfPointThatPredictionStartHonours.ToOADate Then
                    ' A point 2 not after the honoured date is placed one operating day past it,
                    ' and the plateau is made to end at the honoured point with the honoured rate.
                    Tend = 1 + (Me.DateOfPointThatPredictionStartHonours.ToOADate - OADates(0)) * Me.ParentModel.Uptime
                End If
                CumTime = (Me.DateOfPointThatPredictionStartHonours.ToOADate - OADates(0)) * Me.ParentModel.Uptime
                RateAtEndOfPlateau = Me.dQ_dXatPointThatPredictionStartHonours
            Else
                ' Dragging a plateau point keeps its rate at least 1.001 times the honoured rate.
                ' If the honoured date falls inside the plateau, the end rate equals the honoured
                ' rate; otherwise point 2 is moved onto the honoured point.
                If RateAtEndOfPlateau <= Me.dQ_dXatPointThatPredictionStartHonours Then RateAtEndOfPlateau = 1.001 * Me.dQ_dXatPointThatPredictionStartHonours
                'The date at the end of the plateau is constrained to less than the prediction start date hence the following...
                If Me.DateOfPointThatPredictionStartHonours.ToOADate < OADates(1) Then
                    'The Prediction start date lies before the end of the plateau, so the rate at the end of the plateau HAS to be the same as the production 
                    'rate at the prediction start point
                    RateAtEndOfPlateau = Me.dQ_dXatPointThatPredictionStartHonours
                Else
                    Tend = (Me.DateOfPointThatPredictionStartHonours.ToOADate - OADates(0)) * Me.ParentModel.Uptime
                    RateAtStartOfPlateau = Me.dQ_dXatPointThatPredictionStartHonours
                End If
            End If
        End If
        ' Fits the curve from the two (operating days, rate) points, also passing the chart's own
        ' plateau length and the operating days from plateau start to prediction start.
        Me.Set_ParametersFromTwoPointsIn_Xand_dQ_dX(CumTime, RateAtEndOfPlateau, Tend, RateAtStartOfPlateau, _
                                                    PlottedCumTime, OpDaysToPredictionStart)
    End Sub
    ''' <summary>
    ''' Builds a multi-line summary separated by vbLf: phase header, equation with its parameters,
    ''' UR and remaining amount in millions (metric or field units), the cut-off rate, and R² to
    ''' four significant digits.
    ''' </summary>
    Friend Overrides ReadOnly Property ParameterValuesString As String
        Get
            Dim sb As New System.Text.StringBuilder
            Dim StbPerDay As String
            Dim StbRemaining As String
            Dim PhaseName As String
            Dim AmountOfPhaseInMetricUnits As Double
            If Me.HydrocarbonFluid = DeclineModel.HydrocarbonFluids.Oil Then
                PhaseName = "OIL"
                ' Units is compared with the exact string "Metric"; any other value gives field
                ' units with a factor of 1.
                If ParentModel.ParentMsEntity.ParentModel.Units = "Metric" Then
                    StbPerDay = " m³/d"
                    StbRemaining = " MM m³"
                    AmountOfPhaseInMetricUnits = ftSTBtoM3
                Else
                    StbPerDay = " b/d"
                    StbRemaining = " MM stb"
                    AmountOfPhaseInMetricUnits = 1
                End If
            Else
                PhaseName = "GAS"
                If ParentModel.ParentMsEntity.ParentModel.Units = "Metric" Then
                    StbPerDay = " km³/d"
                    StbRemaining = " B sm³"
                    AmountOfPhaseInMetricUnits = ftKSCFtoKM3
                Else
                    StbPerDay = " kscf/d"
                    StbRemaining = " B scf"
                    AmountOfPhaseInMetricUnits = 1
                End If
            End If
            sb.Append("------" & PhaseName & "-RATE------")
            Select Case Me.Equation
                Case DeclineModel.DeclineEquation.ftExponential
                    sb.Append(vbLf & "EXPONENTIAL")
                Case DeclineModel.DeclineEquation.ftHarmonic
                    sb.Append(vbLf & "HARMONIC")
                Case DeclineModel.DeclineEquation.ftHyperbolic
                    sb.Append(vbLf & "HYPERBOLIC - b = " & Math.Round(Me.bh, 3))
                Case Else
                    ' Any equation other than exponential, harmonic or hyperbolic is reported as a
                    ' C-curve with ac and bc.
                    sb.Append(vbLf & "C-CURVE - a = " & Math.Round(Me.ac, 3))
                    sb.Append(vbLf & "b = " & Math.Round(Me.bc, 3))
            End Select
            sb.Append(vbLf & "UR = ")
            ' Amounts are converted to display units, divided by 1,000,000 and rounded to 4
            ' decimals; for example, 2,500,000 in field units prints as 2.5 MM stb.
            sb.Append(Math.Round((AmountOfPhaseInMetricUnits * Me.URwithCutOff(Me.CutOff)) / 1000000, 4) & StbRemaining)
            sb.Append(vbLf & "Remaining = ")
            ' The cast makes the indexer resolve to DeclineModel's default property called with
            ' CutOff, rather than this class's Boolean HydrocarbonRateOnPlateau.
            sb.Append(Math.Round(AmountOfPhaseInMetricUnits * DirectCast(Me, DeclineModel)(Me.CutOff) / 1000000, 4) & StbRemaining)
            sb.Append(vbLf & PhaseName & " cut-off = ")
            sb.Append(AmountOfPhaseInMetricUnits * Me.CutOff & StbPerDay)
            sb.Append(vbLf & "R² = " & Me.GetCoefficientOfDetermination.ToString("G4"))
            Return sb.ToString
        End Get
    End Property
End Class
