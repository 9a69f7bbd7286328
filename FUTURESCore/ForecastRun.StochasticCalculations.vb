Option Explicit On

Imports FutureUtilities.Utilities
Imports MathNet.Numerics

Partial Public Class ForecastRun
    Inherits Model
    Implements IForecastCalculation, IProductionProfileSource

    '******Procedures to apply stochastic calculations to a previous calculation
    Private Sub ApplyStochasticCalculationsForDurationsReservesRates()

        ' Shared by the durations, starts, rates and reserves sections. Each section overwrites it
        ' before use.
        Dim ResultCumProbability As Double

        'calculate the  scale factor for durations 
        If Me.ForecastDefinition.IsUsingStochasticDurations Then


            'Set up RVs for each work sequence, the curbs and work items on which the curbs depend, and other 
            'RVs for the one-off completions
            Dim WorkSequenceRVs As New List(Of RandomVariable)
            ' These totals must collect exactly the means and SDs of the RVs summed below, or Z
            ' will not reproduce UpperLimit when applied item by item.
            Dim TotalDuration As Double = 0.0
            Dim TotalDurationSD As Double = 0.0

            'For each work sequence
            For Each WorkSequence In WorkSequences
                'create an RV for the sequence duration from its work items
                Dim SequenceWorkItemRVs As New List(Of RandomVariable)
                For Each Entity In WorkSequence.ForecastProperties.WorkItems
                    If Entity.SetUpDurationDistribution Then
                        SequenceWorkItemRVs.Add(Entity.DurationDistribution)
                        TotalDuration += Entity.DurationDistribution.Mean
                        TotalDurationSD += Entity.DurationDistribution.SD
                    End If
                Next
                If SequenceWorkItemRVs.Count > 0 Then
                    Dim SequenceRV As New RandomVariable
                    SequenceRV.DefineAsSumOfRandomVariables(SequenceWorkItemRVs, EntityTimeCorrelation)
                    WorkSequenceRVs.Add(SequenceRV)
                End If
            Next

            'Add rvs of the final completion dates for each one off work item
            For Each Entity In AllEntityInModelWithForecastProfile
                Dim OneOffCurbs As List(Of Curb)
                OneOffCurbs = Entity.GetCurbsActingOnMe
                If OneOffCurbs.Count > 0 Then
                    Dim CurbRVs As New List(Of RandomVariable)
                    For Each Curb In OneOffCurbs
                        If Curb.IsSuitableForStochasticStartCalculation AndAlso
                            Curb.ForecastProperties.ImplementationWork Is Nothing AndAlso
                            Curb.SetUpDurationsDistribution() Then
                            CurbRVs.Add(Curb.DurationDistribution)
                            TotalDuration += Curb.DurationDistribution.Mean
                            TotalDurationSD += Curb.DurationDistribution.SD
                        End If
                    Next
                    Dim SequenceRV As New RandomVariable
                    SequenceRV.DefineAsSumOfRandomVariables(CurbRVs, EntityTimeCorrelation)
                    WorkSequenceRVs.Add(SequenceRV)
                End If
            Next

            'Now sum the RVs from each work item and one-off work item's completion dates
            If WorkSequenceRVs.Count > 0 Then

                'check the aggregate sd
                If Not TotalDurationSD > 0 Then
                    ' For durations an anomalous SD is only logged, and all durations stay as they
                    ' were. The rates and reserves sections throw in the same case.
                    Call New LogEntry() With {
                        .AboutRun = Me,
                        .TextOfEntry = "Durations stochastic calculation  has an anomalous value (" + TotalDurationSD.ToString +
                        ") for the sum of the well standard deviations. "
                    }.WriteAndClear()
                Else

                    'Do stochastic calculation to get the highest duration associated with the Me.Forecast.DurationsSumProbability
                    'Define the total duration distribution
                    Dim TotalDurationRV As New RandomVariable
                    ' Correlation is applied per level: entity correlation within a sequence, and
                    ' top-group correlation across sequences and one-off curbs.
                    TotalDurationRV.DefineAsSumOfRandomVariables(WorkSequenceRVs, TopGroupTimeCorrelation)

                    'get the Z-value associated with this probability for the total decline duration
                    Dim UpperLimit As Double = TotalDurationRV.InvCDF(Me.ForecastDefinition.DurationsSumProbability)
                    ' Z counts how many of each item's own standard deviations the aggregate
                    ' percentile lies above the summed means. The divisor is the plain sum of SDs,
                    ' not the SD of TotalDurationRV. Example: two items with means 10 and 20 and
                    ' SDs 2 and 3 give TotalDuration 30 and TotalDurationSD 5. If UpperLimit is
                    ' 35, then Z = 1 and ResultCumProbability = Φ(1) ≈ 0.841.
                    Dim Z As Double = (UpperLimit - TotalDuration) / TotalDurationSD
                    ResultCumProbability = Distributions.Normal.CDF(0, 1, Z)

                    Dim ZProbabilityLog As New LogEntry With
{.AboutRun = Me,
.TextOfEntry = "Durations stochastic calculations - individual Work-Item and Curb " & ResultCumProbability.ToString("G3") &
" cumulative probability values sum to give the required aggregate duration " &
Me.ForecastDefinition.DurationsSumProbability.ToString("G3") &
" cumulative probability value."}
                    ' The probability found is logged before any duration changes, so the log
                    ' records it even if a later step fails.
                    ZProbabilityLog.WriteAndClear()
                    ZProbabilityLog = Nothing

                    'now apply the cumulative probability to each work-item and curb durations 
                    'work item durations
                    For Each item In WorkSequences
                        For Each workItem In item.ForecastProperties.WorkItems
                            If workItem.DurationDistribution IsNot Nothing Then
                                'Calculate the scenarios' duration
                                workItem.Duration = workItem.DurationDistribution.Mean + Z * workItem.DurationDistribution.SD
                            End If
                        Next
                    Next

                    'Curbs durations
                    For Each Curb In Curbs
                        If Curb.DurationDistribution IsNot Nothing Then
                            Dim TotalDuration2 As New Double
                            TotalDuration2 = Curb.DurationDistribution.Mean + Z * Curb.DurationDistribution.SD
                            'Check against negative durations
                            If TotalDuration2 < 0 Then TotalDuration2 = 0
                            ' Curbs store the result as a termination date offset from their
                            ' implementation date. Work items store it as a Duration.
                            Curb.ForecastProperties.TerminationDate = Curb.ForecastProperties.ImplementationDate.AddDays(TotalDuration2)
                        End If
                    Next

                End If
            End If
        End If

        ' Start dates are driven by the same durations flag, so well starts shift only when
        ' stochastic durations are on.
        If Me.ForecastDefinition.IsUsingStochasticDurations Then
            'get all calculated durations and their standard deviations and distributions from the work sequences

            'Set up RVs for well start, the PCs and other RVs for the one-off completions
            Dim WellMaxOrEndRVs As New List(Of RandomVariable)
            ' These totals are separate from the durations section, so start-date Z is based only
            ' on the start distributions collected here.
            Dim TotalDuration As Double = 0.0
            Dim TotalDurationSD As Double = 0.0

            'Rvs for each reservoir
            For Each HCField In HCFields
                Dim ReservoirRVs As New List(Of RandomVariable)

                'Rvs for each well segment in the reservoir
                For Each Reservoir In HCField.Reservoirs

                    Dim WellSegmentRVs As New List(Of RandomVariable)

                    'Rvs for the start of each forecasting well-segment in the reservoir with a defined implementation date 
                    For Each WellSegment In Reservoir.WellSegments
                        If WellSegment.IsSuitableForStochasticStartCalculation AndAlso
                            WellSegment.SetUpStartDistribution Then

                            WellSegmentRVs.Add(WellSegment.StartDistribution)
                            'aggregate the well segment mean and standard deviation
                            TotalDuration += WellSegment.StartDistribution.Mean
                            TotalDurationSD += WellSegment.StartDistribution.SD

                        End If
                    Next

                    Dim WellSegmentMaxDateRV As New RandomVariable
                    WellSegmentMaxDateRV.DefineAsSumOfRandomVariables(WellSegmentRVs, EntityTimeCorrelation)
                    ReservoirRVs.Add(WellSegmentMaxDateRV)

                Next

                'Get RV for each HCField
                Dim HCFieldRV As New RandomVariable
                ' Lower-group correlation joins the reservoirs of one field. Top-group correlation
                ' later joins the fields.
                HCFieldRV.DefineAsSumOfRandomVariables(ReservoirRVs, LowerGroupTimeCorrelation)
                WellMaxOrEndRVs.Add(HCFieldRV)

            Next

            'Add all start or terminals for any reservoirs not defined by HC field 
            For Each reservoir In Reservoirs
                ' Reservoirs that belong to an HC field were already taken through
                ' HCField.Reservoirs. This filter keeps them from being counted twice.
                If reservoir.HCField Is Nothing Then

                    Dim WellSegmentRVs As New List(Of RandomVariable)

                    'Rvs for the start or terminal of each forecasting well-segment in the reservoir with a defined implementation date 
                    For Each WellSegment In reservoir.WellSegments

                        If WellSegment.IsSuitableForStochasticStartCalculation AndAlso
                            WellSegment.SetUpStartDistribution Then

                            WellSegmentRVs.Add(WellSegment.StartDistribution)

                            'aggregate the well segment mean and standard deviation
                            TotalDuration += WellSegment.StartDistribution.Mean
                            TotalDurationSD += WellSegment.StartDistribution.SD

                        End If
                    Next

                    'Get RV for each well segment
                    Dim ReservoirRV As New RandomVariable
                    ReservoirRV.DefineAsSumOfRandomVariables(WellSegmentRVs, EntityTimeCorrelation)
                    WellMaxOrEndRVs.Add(ReservoirRV)
                End If
            Next


            'Add all start -or end dates - for all one off schedules curbs and groups
            Dim ActivityList As New List(Of ActivityBase)
            ' Planned changes, curbs and activity groups are pooled into one RV, correlated at
            ' entity level, and sit beside the reservoir and field RVs.
            ActivityList.AddRange(PlannedChanges)
            ActivityList.AddRange(Curbs)
            ActivityList.AddRange(ActivityGroups)

            Dim ActivitiesRV As New RandomVariable
            Dim ActivitiesRVs As New List(Of RandomVariable)

            For Each entity In ActivityList
                ' Did we calculate a full start or end rv 
                If entity.IsSuitableForStochasticStartCalculation AndAlso entity.SetUpStartDistribution Then
                    ActivitiesRVs.Add(entity.StartDistribution)
                    'aggregate the Activities mean and standard deviation
                    TotalDuration += entity.StartDistribution.Mean
                    TotalDurationSD += entity.StartDistribution.SD
                End If
            Next

            'Get RV for Activities
            ActivitiesRV.DefineAsSumOfRandomVariables(ActivitiesRVs, EntityTimeCorrelation)
            WellMaxOrEndRVs.Add(ActivitiesRV)


            If TotalDurationSD > 0 Then

                'Do stochastic calculation to get the latest or earliest start associated with the Me.Forecast.DurationsSumProbability
                'Define the total date (either start or end) distribution
                Dim TotalDateRV As New RandomVariable
                TotalDateRV.DefineAsSumOfRandomVariables(WellMaxOrEndRVs, TopGroupTimeCorrelation)

                'get the Z-value associated with this probability for the total decline duration
                Dim UpperLimit As Double = TotalDateRV.InvCDF(Me.ForecastDefinition.DurationsSumProbability)
                Dim Z As Double = (UpperLimit - TotalDuration) / TotalDurationSD
                ResultCumProbability = Distributions.Normal.CDF(0, 1, Z)

                Dim ZProbabilityLog As New LogEntry With
                   {.AboutRun = Me,
                   .TextOfEntry = "Well start stochastic calculations - individual well " & ResultCumProbability.ToString("G3") &
                   " cumulative probability values sum to give the required aggregate initial start " &
                   Me.ForecastDefinition.DurationsSumProbability.ToString("G3") &
                   " cumulative probability value."}
                ZProbabilityLog.WriteAndClear()
                ZProbabilityLog = Nothing


                'Apply to wells
                ' For each reservoir Get the max or start for the well segments 
                For Each Reservoir In Reservoirs

                    'and apply the correlation's value to each item's completion dates
                    For Each wellSegment In Reservoir.WellSegments

                        If wellSegment.IsSuitableForStochasticStartCalculation And wellSegment.StartDistribution IsNot Nothing Then
                            Dim num As Double
                            ' The start distribution is in OLE Automation date days. Rounding to a
                            ' whole serial keeps the termination date on a day boundary.
                            num = Math.Round(wellSegment.StartDistribution.Mean + Z * wellSegment.StartDistribution.SD)
                            wellSegment.ForecastProperties.TerminationDate = Date.FromOADate(num)
                        End If
                    Next
                Next
            End If
        End If


        'define variable for rates calculations
        'calculate the scale factor for rates

        If Me.ForecastDefinition.IsUsingStochasticRates Then
            'get all calculated rates and their standard deviations and distributions from the work sequences

            'Set up RVs for each reservoir, the PCs and other RVs for the one-off completions
            Dim WellRateRVs As New List(Of RandomVariable)
            Dim TotalRate As Double = 0.0
            Dim TotalRateSD As Double = 0.0
            ' WellRateSet must receive every well RV that also enters the field and reservoir
            ' hierarchy, because CumProbForSumOfRVs works on this flat set.
            Dim WellRateSet As New SetOfRandomVariables("Well rates")

            'Rvs for each HCField
            For Each HCField In HCFields
                Dim reservoirRVs As New List(Of RandomVariable)

                'Rvs for each well segment in the reservoir 
                For Each Reservoir In HCField.Reservoirs

                    Dim WellSegmentRVs As New List(Of RandomVariable)

                    'Rvs for the rates of each forecasting well-segment in the reservoir with a defined implementation date 
                    For Each WellSegment In Reservoir.WellSegments
                        If WellSegment.IsSuitableForStochasticRatesCalculation AndAlso
                            WellSegment.SetUpRatesDistribution Then

                            WellSegmentRVs.Add(WellSegment.RatesDistribution)
                            WellRateSet.IndividualRVs.Add(WellSegment.RatesDistribution)
                            TotalRate += WellSegment.RatesDistribution.Mean
                            TotalRateSD += WellSegment.RatesDistribution.SD

                        End If
                    Next

                    Dim WellSegmentRateRV As New RandomVariable
                    WellSegmentRateRV.DefineAsSumOfRandomVariables(WellSegmentRVs, EntityRatesCorrelation)
                    reservoirRVs.Add(WellSegmentRateRV)

                Next


                'Get RV for each HCField
                Dim HCFieldRV As New RandomVariable
                HCFieldRV.DefineAsSumOfRandomVariables(reservoirRVs, LowerGroupRatesCorrelation)
                WellRateRVs.Add(HCFieldRV)

            Next

            'Last add in wells in reservoirs not on HCfIELDS
            For Each reservoir In Reservoirs
                ' Only reservoirs without an HC field are added here, so no well is counted twice
                ' in the rate totals.
                If reservoir.HCField Is Nothing Then

                    Dim WellSegmentRVs As New List(Of RandomVariable)

                    'Rvs for the rates of each forecasting well-segment in the reservoirs with a defined implementation date 
                    For Each WellSegment In reservoir.WellSegments

                        If WellSegment.IsSuitableForStochasticRatesCalculation AndAlso
                            WellSegment.SetUpRatesDistribution Then

                            WellSegmentRVs.Add(WellSegment.RatesDistribution)
                            WellRateSet.IndividualRVs.Add(WellSegment.RatesDistribution)
                            TotalRate += WellSegment.RatesDistribution.Mean
                            TotalRateSD += WellSegment.RatesDistribution.SD
                        End If
                    Next

                    'Get RV for each well segment
                    Dim WellSegmentRateRV As New RandomVariable
                    WellSegmentRateRV.DefineAsSumOfRandomVariables(WellSegmentRVs, EntityRatesCorrelation)
                    WellRateRVs.Add(WellSegmentRateRV)
                End If
            Next

            'Now sum the RVs from each HC field
            If Not TotalRateSD > 0 Then Throw New ApplicationException("Stochastic rates calculation has an anomalous value (" + TotalRateSD.ToString +
                                                                    ") for the sum of the well standard deviations. ")

            Dim TotalRateRV As New RandomVariable
            TotalRateRV.DefineAsSumOfRandomVariables(WellRateRVs, TopGroupRatesCorrelation)

            'get the Z-value (and Cumulative probaility) associated with this probability for the total decline rate
            Dim UpperLimit As Double = TotalRateRV.InvCDF(Me.ForecastDefinition.RatesSumProbability)
            ' Unlike durations, rates find one common cumulative probability for the whole flat
            ' set of well RVs. Each well is then read at that probability through its own InvCDF,
            ' so the shape of each distribution is kept.
            ResultCumProbability = WellRateSet.CumProbForSumOfRVs(UpperLimit)

            Dim ZProbabilityLog As New LogEntry With {
                .AboutRun = Me,
                .TextOfEntry = "Rates stochastic calculations - individual well " & ResultCumProbability.ToString("G3") &
                " cumulative probability values sum to give the required aggregate initial rate " &
                Me.ForecastDefinition.RatesSumProbability.ToString("G3") & " cumulative probability value."
            }

            ZProbabilityLog.WriteAndClear()
            ZProbabilityLog = Nothing

            'Apply to wells
            ' For each reservoir
            For Each Reservoir In Reservoirs
                'and apply the correlation's value to each item's completion dates
                For Each wellSegment In Reservoir.WellSegments
                    If wellSegment.IsSuitableForStochasticRatesCalculation And wellSegment.RatesDistribution IsNot Nothing Then
                        'work out the value associated with this probability
                        Dim rateStochastic As Double = wellSegment.RatesDistribution.InvCDF(ResultCumProbability)
                        Dim oldBOEPPotential As Double = wellSegment.ForecastProperties.BoePotentialRateAtPredictionStart
                        ' Worked example: rateStochastic 150 on a potential of 100 gives m = 1.5,
                        ' which turns an existing RateMultiplier of 2 into 3. A value of 800 gives
                        ' 8, which is clamped to 5.
                        Dim m As Double = rateStochastic / oldBOEPPotential
                        'limit the factor
                        If m > 5 Then
                            m = 5
                        ElseIf m < 0.2 Then
                            m = 0.2
                        End If
                        ' A zero potential gives an infinite m, which the clamp turns into 5, so
                        ' the potential itself is checked here. A 0/0 division gives NaN, which
                        ' passes both clamp comparisons unchanged, so NaN needs its own test.
                        If oldBOEPPotential > 0 And Not Double.IsNaN(m) Then
                            With wellSegment.ForecastProperties
                                ' The multiplier compounds on the existing value rather than
                                ' replacing it.
                                .RateMultiplier = .RateMultiplier * m
                            End With
                        End If
                    End If
                Next
            Next

            'clean up 
            WellRateSet.Delete()
        End If

        ' Calculation for Reserves 
        If Me.ForecastDefinition.IsUsingStochasticReserves Then
            'Define variable for stochastic reserves (modification factor for BOEP at initial prediction rate)
            'calculate the scale factor for reserves

            'Set up RVs for each reservoir, the PCs and other RVs for the one-off completions
            Dim WellReservesRVs As New List(Of RandomVariable)
            Dim TotalReserves As Double = 0.0
            Dim TotalReservesSD As Double = 0.0
            Dim WellReservesSet As New SetOfRandomVariables("Well reserves")

            'Rvs for each HCField
            For Each HCField In HCFields
                Dim reservoirRVs As New List(Of RandomVariable)

                'Rvs for each well segment in the reservoir 
                For Each Reservoir In HCField.Reservoirs
                    Dim WellSegmentRVs As New List(Of RandomVariable)

                    'Rvs for the reserves  of each forecasting well-segment in the reservoir with a defined reserves distribution  
                    For Each WellSegment In Reservoir.WellSegments
                        If WellSegment.IsSuitableForStochasticReservesCalculation AndAlso WellSegment.SetUpReservesDistribution Then
                            WellSegmentRVs.Add(WellSegment.ReservesDistribution)
                            WellReservesSet.IndividualRVs.Add(WellSegment.ReservesDistribution)
                            TotalReserves += WellSegment.ReservesDistribution.Mean
                            TotalReservesSD += WellSegment.ReservesDistribution.SD
                        End If
                    Next

                    ' Empty reservoirs and fields are skipped so that no empty sum enters the
                    ' reserves aggregate.
                    If WellSegmentRVs.Count > 0 Then
                        Dim WellSegmentReservesRV As New RandomVariable
                        WellSegmentReservesRV.DefineAsSumOfRandomVariables(WellSegmentRVs, EntityReservesCorrelation)
                        reservoirRVs.Add(WellSegmentReservesRV)
                    End If

                Next
                'Get RV for each HCField
                If reservoirRVs.Count > 0 Then
                    Dim HCFieldRV As New RandomVariable
                    HCFieldRV.DefineAsSumOfRandomVariables(reservoirRVs, LowerGroupReservesCorrelation)
                    WellReservesRVs.Add(HCFieldRV)
                End If
            Next

            'Last add in wells in reservoirs not on HCfIELDS
            For Each reservoir In Reservoirs
                ' Only reservoirs without an HC field are added here, so no well is counted twice
                ' in the reserves totals.
                If reservoir.HCField Is Nothing Then
                    Dim WellSegmentRVs As New List(Of RandomVariable)
                    'Rvs for the rates of each forecasting well-segment in the reservoirs with a defined reserves distribution
                    For Each WellSegment In reservoir.WellSegments
                        If WellSegment.IsSuitableForStochasticReservesCalculation AndAlso WellSegment.SetUpReservesDistribution Then
                            WellSegmentRVs.Add(WellSegment.ReservesDistribution)
                            WellReservesSet.IndividualRVs.Add(WellSegment.ReservesDistribution)
                            TotalReserves += WellSegment.ReservesDistribution.Mean
                            TotalReservesSD += WellSegment.ReservesDistribution.SD
                        End If
                    Next
                    'Get RV for each well segment
                    If WellSegmentRVs.Count > 0 Then
                        Dim WellSegmentReservesRV As New RandomVariable
                        WellSegmentReservesRV.DefineAsSumOfRandomVariables(WellSegmentRVs, EntityReservesCorrelation)
                        WellReservesRVs.Add(WellSegmentReservesRV)
                    End If
                End If
            Next

            ' Reserves cannot proceed without spread: a zero or non-positive SD sum stops the run
            ' here.
            If Not TotalReservesSD > 0 Then Throw New ApplicationException("Stochastic reserves calculation has an anomalous value (" + TotalReservesSD.ToString +
                                                                        ") for the sum of the well standard deviations. ")

            Dim TotalReservesRV As New RandomVariable
            TotalReservesRV.DefineAsSumOfRandomVariables(WellReservesRVs, TopGroupReservesCorrelation)

            'get the Z-value (and Cumulative probaility) associated with this probability for the totalreserves 
            Dim UpperLimit As Double = TotalReservesRV.InvCDF(Me.ForecastDefinition.ReservesSumProbability)
            ' The common probability is found the same way as for rates, over the flat set of well
            ' reserves RVs.
            ResultCumProbability = WellReservesSet.CumProbForSumOfRVs(UpperLimit)


            Dim ZProbabilityLog As New LogEntry With {
                .AboutRun = Me,
                .TextOfEntry = "Reserves stochastic calculations - individual well " & ResultCumProbability.ToString("G3") &
        " cumulative probability values sum to give the required aggregate reserves " &
                Me.ForecastDefinition.ReservesSumProbability.ToString("G3") & " cumulative probability value."
            }

            ZProbabilityLog.WriteAndClear()
            ZProbabilityLog = Nothing

            'Obtain the other forecastscenario (if any) whose Cuprobsum value is closest to the input CumProb value
            GetOtherScenarioForBracketInReservesProbability(ResultCumProbability)

            'Apply to wells
            ' For each reservoir
            For Each Reservoir In Reservoirs
                ' and apply the correlation's value to each item's completion dates
                For Each wellSegment In Reservoir.WellSegments
                    If wellSegment.IsSuitableForStochasticReservesCalculation And wellSegment.ReservesDistribution IsNot Nothing Then
                        Dim reservesStochastic As Double = wellSegment.ReservesDistribution.InvCDF(ResultCumProbability)
                        'calculate the suitable reserves factor (modification factor for BOEP)
                        Dim WellBOEPPotential As Double = wellSegment.ForecastProperties.BoeReservesForStochasticCalculations
                        Dim m As Double = reservesStochastic / WellBOEPPotential

                        'limit the factor
                        If m > 5 Then
                            Call New LogEntry() With {.AboutEntity = wellSegment,
                                                 .EntryType = LogEntryTypes.Calculation_Warning,
                                                 .TextOfEntry = "Reserves multiplier for stochastic calculations = " & m.ToString("G4") &
                                                   " This will be limited to the maximum allowed =  " & (5.0).ToString("G4")
                                                }.WriteAndClear()
                            m = 5
                            ' reservesStochastic is recomputed from the clamped m so that the
                            ' decline curvature is scaled to the same limited value the multiplier
                            ' records. Example: a potential of 100 with a stochastic value of 10
                            ' gives m = 0.1, clamped to 0.2, so reservesStochastic becomes 20.
                            reservesStochastic = m * WellBOEPPotential
                        ElseIf m < 0.2 Then
                            Call New LogEntry() With {.AboutEntity = wellSegment,
                                                 .EntryType = LogEntryTypes.Calculation_Warning,
                                                 .TextOfEntry = "Reserves multiplier for stochastic calculations = " & m.ToString("G4") &
                                                   " This will be limited to the minimum allowed =  " & (0.2).ToString("G4")
                                                }.WriteAndClear()
                            m = 0.2
                            reservesStochastic = m * WellBOEPPotential
                        End If
                        ' A failure while scaling one well is reported, and the loop carries on to
                        ' the multiplier and the remaining wells.
                        Try
                            wellSegment.ScaleDeclineCurvature(reservesStochastic)
                        Catch ex As Exception
                            ErrorsFromCoreApp(False, ex, wellSegment.Name + " - problem with scaling of decline curvature. Please contact Northwind support - tel +1 555 0100 or email " +
                                              "support@northwind.example. ", Nothing)
                        End Try
                        ' Same guard as for rates: a zero or negative potential, or a NaN m,
                        ' leaves ReservesMultiplier untouched and logs a warning instead.
                        If WellBOEPPotential > 0 And Not Double.IsNaN(m) Then
                            With wellSegment.ForecastProperties
                                .ReservesMultiplier = .ReservesMultiplier * m
                            End With
                        Else
                            Call New LogEntry() With {.AboutEntity = wellSegment,
                                                      .EntryType = LogEntryTypes.Calculation_Warning,
                                                      .TextOfEntry = "Error in reserves multiplier used for stochastic calculations. "
                                                     }.WriteAndClear()
                        End If
                    End If
                Next
            Next
            ' Releases the well reserves set once all wells have been scaled.
            WellReservesSet.Delete()
        End If

    End Sub

    Private Sub ApplyStandardForecast(clearCoreOnly As Boolean)

        ' The core forecast runs first, because current rates and rate increase factors are then
        ' worked out for the scenarios.
        ApplyStandardCoreForecast(clearCoreOnly)

        'Now do current rates and rate increase factors
        ApplyCalculationOfCurrentRatesAndReservesForScenarios()
    End Sub

    ''' <summary>
    ''' The standard (not stochastic) forecast: each well's forecast properties take back the rate and
    ''' reserves multipliers of its scenario in the model, undoing any stochastic scaling; with
    ''' clearCoreOnly only the UR limits worked out from them are cleared.
    ''' </summary>
    Private Sub ApplyStandardCoreForecast(clearCoreOnly As Boolean)
        For Each Well In WellElements()
            With Well.ForecastProperties
                If Not clearCoreOnly Then
                    Dim InModel = DirectCast(Well.PropertiesInScenarioInModel, WellProperties)
                    .RateMultiplier = InModel.RateMultiplier
                    .ReservesMultiplier = InModel.ReservesMultiplier
                End If
                .RequireReCalculationOfOilAndGasUrLimits()
            End With
        Next
    End Sub

    ''' <summary>
    ''' Works out afresh, from each scenario's properties, the current (prediction-start) rates and the
    ''' reserves of the wells that take part in stochastic rates or reserves: their distributions.
    ''' </summary>
    Private Sub ApplyCalculationOfCurrentRatesAndReservesForScenarios()
        For Each Well In WellElements()
            If Well.IsSuitableForStochasticRatesCalculation Then Well.SetUpRatesDistribution()
            If Well.IsSuitableForStochasticReservesCalculation Then Well.SetUpReservesDistribution()
        Next
    End Sub


End Class
