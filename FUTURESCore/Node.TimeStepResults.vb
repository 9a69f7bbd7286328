' Records a node's results at the end of each time step and checks its calculated rates against
' its constraints. UpdateCumulatives_EntitySpecificPortion either stores calendar-day rates
' (variant runs) or adds the step's volumes to cumulatives. It then calls
' UpdateResultsProfileCapacities, records pressures and rolls up well counts from the node itself
' or from the base nodes below it. ReadSolutionValuesThatAreNotVariablesOrExpressions recurses
' depth first so every lower node has set its carry-through factors before its parent sums
' condensate and solution gas from them. CheckIfConstraintsHit compares RatesCD with the
' Max...InCalculations properties, which take the tightest of this node's own limit and those of
' the active curbs. Per-step arrays are indexed TimeIndex - 1, and cumulative arrays are indexed
' TimeIndex.
Imports FutureUtilities
Imports MathNet.Numerics
Partial Public Class Node
    Inherits Activity
    Implements IEntityWithGUI, IEntityWithPrimaryDiagram
#Region "Run-Time variables and Properties that are NOT backed on Database"

#End Region

    ''' <summary>
    ''' Stores, for step TimeIndex - 1, each maximum rate divided by uptime and multiplied by
    ''' ConstraintPressureScalingFactor. For example, a MaxOilRateInCalculations of 900 with uptime
    ''' 0.9 and a scaling factor of 1 stores 1000. TimeIndex 0 writes nothing, because there is no
    ''' step slot before it.
    ''' </summary>
    Protected Overridable Sub UpdateResultsProfileCapacities(ByVal TimeIndex As Integer)
        If TimeIndex <> 0 Then
            Dim TimeFactor As Double
            ' Zero uptime gives a factor of 0, so capacities become 0 rather than the division
            ' producing infinity.
            If ForecastProperties.Uptime = 0 Then
                TimeFactor = 0.0
            Else
                TimeFactor = 1.0 / ForecastProperties.Uptime
            End If
            TimeFactor = TimeFactor * ConstraintPressureScalingFactor
            ' Condensate and solution gas capacities are NaN in every network type.
            ResultsProfile.Condensate.RateCapacity(TimeIndex - 1) = Double.NaN     'Is calculated on the fly in the DatabaseProductionProfile Class
            ResultsProfile.SolutionGas.RateCapacity(TimeIndex - 1) = Double.NaN    'Is calculated on the fly in the DatabaseProductionProfile Class
            With ResultsProfile
                .PowerSupplied.RateCapacity(TimeIndex - 1) = MaxPowerSuppliedInCalculations * TimeFactor
                .InjectionGas.RateCapacity(TimeIndex - 1) = MaxInjectionGasRateInCalculations * TimeFactor
                .InjectionWater.RateCapacity(TimeIndex - 1) = MaxInjectionWaterRateInCalculations * TimeFactor
            End With
            ' Only production networks get finite capacities for these streams. Injection networks
            ' mark them NaN, which is the same marker the constraint checks treat as
            ' unconstrained.
            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                With ResultsProfile
                    .Oil.RateCapacity(TimeIndex - 1) = MaxOilRateInCalculations * TimeFactor
                    .TotalGas.RateCapacity(TimeIndex - 1) = MaxTotalGasRateInCalculations * TimeFactor
                    .ProdGas.RateCapacity(TimeIndex - 1) = MaxProdGasRateInCalculations * TimeFactor
                    .UserDefinedFluid.RateCapacity(TimeIndex - 1) = MaxUdfRateInCalculations * TimeFactor
                    .LiftGas.RateCapacity(TimeIndex - 1) = MaxLiftGasRateInCalculations(False) * TimeFactor
                    .Water.RateCapacity(TimeIndex - 1) = MaxWaterRateInCalculations * TimeFactor
                    .Liquid.RateCapacity(TimeIndex - 1) = MaxLiquidRateInCalculations * TimeFactor
                    .GHG.RateCapacity(TimeIndex - 1) = MaxGhgRateInCalculations * TimeFactor
                End With
            Else
                With ResultsProfile
                    .Oil.RateCapacity(TimeIndex - 1) = Double.NaN
                    .TotalGas.RateCapacity(TimeIndex - 1) = Double.NaN
                    .ProdGas.RateCapacity(TimeIndex - 1) = Double.NaN
                    .UserDefinedFluid.RateCapacity(TimeIndex - 1) = Double.NaN
                    .LiftGas.RateCapacity(TimeIndex - 1) = Double.NaN
                    .Water.RateCapacity(TimeIndex - 1) = Double.NaN
                    .Liquid.RateCapacity(TimeIndex - 1) = Double.NaN
                    .GHG.RateCapacity(TimeIndex - 1) = Double.NaN
                End With
            End If
        End If
    End Sub

    'Use the following to manipulate the profiles that define rates going Up and Down the Transportation Network
    Protected Overrides Sub RequireRefreshOfDependentHistoricalProfilesAndWeightedNodesLists()
        ' The base refresh runs first. Then the parent and step parent are flagged as well,
        ' because both aggregate this node's profiles.
        MyBase.RequireRefreshOfDependentHistoricalProfilesAndWeightedNodesLists()
        If ParentNode IsNot Nothing Then ParentNode.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
        If StepParentNode IsNot Nothing Then StepParentNode.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
    End Sub

    'Update cumulatives at end of a time step
    Protected Overrides Sub UpdateCumulatives_EntitySpecificPortion(ByVal TimeIndex As Integer)
        ' The factor is the number of days in the step, so calendar-day rate times factor gives
        ' the step's volume. For example, 100 stb/day over 30 days adds 3000 stb.
        Dim FactorForEachStreamInTimestep As Double = ParentModel.TotalDaysInCurrentTimeStep
        Dim OutletPressureToUse As Double
        ' Variant runs only store calendar-day rates at TimeIndex - 1 and leave cumulatives alone.
        ' Other runs add to whatever value is already held at cumulative slot TimeIndex.
        If ParentModel.MeAsForecastRun.ForecastDefinition.IsVariant Then
            ResultsProfile.UserDefinedFluid.RatePerCalendarDay(TimeIndex - 1) = RatesCD.UserDefinedFluid
            ResultsProfile.PowerSupplied.RatePerCalendarDay(TimeIndex - 1) = RatesCD.PowerSupplied
            ResultsProfile.PowerUsed.RatePerCalendarDay(TimeIndex - 1) = RatesCD.PowerUsed
            ResultsProfile.PowerGenerated.RatePerCalendarDay(TimeIndex - 1) = RatesCD.PowerGenerated
            ResultsProfile.InjectionGas.RatePerCalendarDay(TimeIndex - 1) = RatesCD.InjectionGas
            ResultsProfile.InjectionWater.RatePerCalendarDay(TimeIndex - 1) = RatesCD.InjectionWater
            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then 'For injection, assume those below are undefined
                ResultsProfile.Oil.RatePerCalendarDay(TimeIndex - 1) = RatesCD.Oil
                ResultsProfile.Condensate.RatePerCalendarDay(TimeIndex - 1) = RatesCD.Condensate
                ResultsProfile.TotalGas.RatePerCalendarDay(TimeIndex - 1) = RatesCD.TotalGas
                ResultsProfile.ProdGas.RatePerCalendarDay(TimeIndex - 1) = RatesCD.ProducedGas 'Need the ProducedGas (ie the solution gas is zero here)
                ResultsProfile.SolutionGas.RatePerCalendarDay(TimeIndex - 1) = RatesCD.SolutionGas
                ResultsProfile.Water.RatePerCalendarDay(TimeIndex - 1) = RatesCD.Water
                ResultsProfile.LiftGas.RatePerCalendarDay(TimeIndex - 1) = RatesCD.LiftGas
                ResultsProfile.LiftGasUsed.RatePerCalendarDay(TimeIndex - 1) = RatesCD.LiftGasUsed
                ' Liquid has no field of its own in RatesCD, so it is derived as oil plus water.
                ResultsProfile.Liquid.RatePerCalendarDay(TimeIndex - 1) = RatesCD.Oil + RatesCD.Water
                ResultsProfile.GHG.RatePerCalendarDay(TimeIndex - 1) = RatesCD.GHG
                ResultsProfile.FuelGas.RatePerCalendarDay(TimeIndex - 1) = RatesCD.FuelGas
                ResultsProfile.FuelOil.RatePerCalendarDay(TimeIndex - 1) = RatesCD.FuelOil
                ResultsProfile.Flare.RatePerCalendarDay(TimeIndex - 1) = RatesCD.Flare

            End If
        Else
            ' Every cumulative below uses +=, so each stream's step volume is added on top of the
            ' value already in the slot.
            ResultsProfile.UserDefinedFluid.Cumulative(TimeIndex) += RatesCD.UserDefinedFluid * FactorForEachStreamInTimestep
            'cumulative PowerSupplied is NOT just a sum of PowerGenerated and PowerUsed:  PowerUsed for the consumer could be a constant:  think gas lift!
            ResultsProfile.PowerSupplied.Cumulative(TimeIndex) += RatesCD.PowerSupplied * FactorForEachStreamInTimestep
            ResultsProfile.PowerUsed.Cumulative(TimeIndex) += RatesCD.PowerUsed * FactorForEachStreamInTimestep
            ResultsProfile.PowerGenerated.Cumulative(TimeIndex) += RatesCD.PowerGenerated * FactorForEachStreamInTimestep
            ' Gas and water injection cumulatives go through the CumulativeGasInj and
            ' CumulativeWaterInj members rather than directly through ResultsProfile.
            CumulativeGasInj(TimeIndex) += RatesCD.InjectionGas * FactorForEachStreamInTimestep
            CumulativeWaterInj(TimeIndex) += RatesCD.InjectionWater * FactorForEachStreamInTimestep
            'Update voidage and cumulative voidage by timestep
            ResultsProfile.Voidage.Cumulative(TimeIndex) += RatesCD.Voidage * FactorForEachStreamInTimestep
            ResultsProfile.Replacement.Cumulative(TimeIndex) += RatesCD.Replacement * FactorForEachStreamInTimestep
            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then 'For injection, assume those below are undefined
                CumulativeOil(TimeIndex) += RatesCD.Oil * FactorForEachStreamInTimestep
                ResultsProfile.Condensate.Cumulative(TimeIndex) += RatesCD.Condensate * FactorForEachStreamInTimestep
                CumulativeTotalGas(TimeIndex) += RatesCD.TotalGas * FactorForEachStreamInTimestep
                CumulativeProducedGas(TimeIndex) += RatesCD.ProducedGas * FactorForEachStreamInTimestep
                ResultsProfile.SolutionGas.Cumulative(TimeIndex) += RatesCD.SolutionGas * FactorForEachStreamInTimestep
                CumulativeWater(TimeIndex) += RatesCD.Water * FactorForEachStreamInTimestep
                CumulativeLiftGas(TimeIndex) += RatesCD.LiftGas * FactorForEachStreamInTimestep
                ResultsProfile.LiftGasUsed.Cumulative(TimeIndex) += RatesCD.LiftGasUsed * FactorForEachStreamInTimestep
                ' Liquid cumulative is assigned, not accumulated, from the oil and water
                ' cumulatives at this index. It therefore has to come after the oil and water
                ' updates above.
                ResultsProfile.Liquid.Cumulative(TimeIndex) = ResultsProfile.Oil.Cumulative(TimeIndex) + ResultsProfile.Water.Cumulative(TimeIndex)
                ResultsProfile.GHG.Cumulative(TimeIndex) += RatesCD.GHG * FactorForEachStreamInTimestep
                ResultsProfile.FuelGas.Cumulative(TimeIndex) += RatesCD.FuelGas * FactorForEachStreamInTimestep
                ResultsProfile.FuelOil.Cumulative(TimeIndex) += RatesCD.FuelOil * FactorForEachStreamInTimestep
                ResultsProfile.Flare.Cumulative(TimeIndex) += RatesCD.Flare * FactorForEachStreamInTimestep
            End If
        End If
        ' The well's production model moves on by the step's production.
        If TypeOf Me Is Well Then AsWellSegment.ForecastProperties.ProductionModel.UpdateIndexVariables(TimeIndex, AsWellSegment.ReservesMultiplierAfterPlannedChangesAndInfillWellsAndReservoirEffects)

        ' Capacities are refreshed on every step, including in variant runs.
        UpdateResultsProfileCapacities(TimeIndex)

        'updatePressures
        If Not RatesCD.IsAllZero(0.000001) Then
            ' The uptime fraction, operating days and last manifold pressure are updated only when
            ' some rate is above the 1e-6 tolerance. On a step with zero flow,
            ' MostRecentManifoldPressureForNonZeroRates keeps its earlier value.
            ResultsProfile.UptimeFraction(TimeIndex - 1) = ForecastProperties.Uptime
            ' Operating days add step days times uptime; for example, a 30-day step at 0.9 uptime
            ' adds 27 days. Like the other cumulatives, this is skipped in variant runs.
            If Not ParentModel.MeAsForecastRun.ForecastDefinition.IsVariant Then ResultsProfile.CumulativeOperatingDays(TimeIndex) += FactorForEachStreamInTimestep * ForecastProperties.Uptime
            MostRecentManifoldPressureForNonZeroRates = ManifoldPressure
        End If

        ' The manifold pressure is recorded as the inlet pressure every step, whether or not the
        ' node flowed.
        m_ResultsProfile.ReservoirOrInPressure(TimeIndex - 1) = ManifoldPressure
        OutletPressureToUse = OutletPressure

        'If a MultiCompletion Well has choked and the choke has throttled Down then what is displayed as the outlet pressure need not be the outlet pressure of this Node beyond that choke:  it must be
        'the pressure into the parent network
        If (NodeTypeIsBase() Or ForecastProperties.IsMultiCompletionWell) AndAlso ParentNetwork.NetworkType = NetworkTypeList.ftProduction AndAlso (ManifoldPressure - OutletPressureToUse) < TRIVIAL_PRESSURE_DIFFERENCE Then
            ' This swap happens only for base or multi-completion nodes in a production network
            ' whose manifold-to-outlet drop is below TRIVIAL_PRESSURE_DIFFERENCE.
            OutletPressureToUse = OutletPressureBeyondChoke
        End If
        m_ResultsProfile.OutPressure(TimeIndex - 1) = OutletPressureToUse

        'update well counts - nb need to check if node is an injector or not as if it is abandoned in one status or
        'another status its wells need to be treated differently for injection as against production.
        With ResultsProfile
            ' These four counts are zeroed each step before they are set, which lets the loop over
            ' lower nodes build them with +=.
            .ActiveWells(TimeIndex - 1) = 0.0
            .AbandonedWells(TimeIndex - 1) = 0.0
            .FlowingWells(TimeIndex - 1) = 0.0
            .ShutInWells(TimeIndex - 1) = 0.0
            ' A Well counts only itself, and only once its TerminationDate is on or before this
            ' step's date in TimeStepArray. Abandoned adds to the abandoned count. Enabled or
            ' ShutInForCurrentTimestep count as active, then as flowing or shut-in depending on
            ' the rates. Any other status adds nothing.
            If TypeOf Me Is Well AndAlso AsWellSegment.ForecastProperties.TerminationDate <= ParentModel.MeAsForecastRun.TimeStepArray(TimeIndex - 1) Then
                Dim contribution As Double = AsWellSegment.ForecastProperties.WellCountContribution
                Select Case ForecastProperties.Status
                    Case NodeStates.Abandoned
                        ResultsProfile.AbandonedWells(TimeIndex - 1) = contribution
                    Case NodeStates.Enabled, NodeStates.ShutInForCurrentTimestep
                        ResultsProfile.ActiveWells(TimeIndex - 1) = contribution
                        ' A flowing well is also counted as producing or injecting, according to
                        ' this node's network type.
                        If Not RatesCD.IsAllZero(0.000001) Then
                            ResultsProfile.FlowingWells(TimeIndex - 1) = contribution
                            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                                ResultsProfile.ProducingWells(TimeIndex - 1) = contribution
                            Else
                                ResultsProfile.InjectingWells(TimeIndex - 1) = contribution
                            End If
                        Else
                            ResultsProfile.ShutInWells(TimeIndex - 1) = contribution
                        End If
                    Case Else
                End Select
            Else
                ' For a node that is not a Well, the contributions of the base nodes in
                ' AllLowerNodes are summed. Each one's own status and RatesCD are used, but this
                ' node's network type decides between producing and injecting.
                For Each subnode In AllLowerNodes
                    If subnode.NodeTypeIsBase Then
                        With subnode.AsWellSegment
                            If .ForecastProperties.TerminationDate <= ParentModel.MeAsForecastRun.TimeStepArray(TimeIndex - 1) Then
                                Dim contribution As Double = .ForecastProperties.WellCountContribution
                                Select Case subnode.ForecastProperties.Status
                                    Case NodeStates.Abandoned
                                        ResultsProfile.AbandonedWells(TimeIndex - 1) += contribution
                                    Case NodeStates.Enabled, NodeStates.ShutInForCurrentTimestep
                                        ResultsProfile.ActiveWells(TimeIndex - 1) += contribution
                                        If Not subnode.RatesCD.IsAllZero(0.000001) Then
                                            ResultsProfile.FlowingWells(TimeIndex - 1) += contribution
                                            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                                                ResultsProfile.ProducingWells(TimeIndex - 1) += contribution
                                            Else
                                                ResultsProfile.InjectingWells(TimeIndex - 1) += contribution
                                            End If
                                        Else
                                            ResultsProfile.ShutInWells(TimeIndex - 1) += contribution
                                        End If
                                    Case Else
                                End Select
                            End If
                        End With
                    End If
                Next
            End If
        End With
        ' Path profiles are updated last, after the cumulatives and well counts for the step are
        ' in place.
        If Me.IsUsingWellPathRatesForSalesAllocation Then UpdatePathProfilesForWellsInTranche(TimeIndex)
    End Sub
    ''' <summary>
    ''' Uses the same active rule as the per-step well counts, but takes Date_StartOfCurrentTimeStep
    ''' as the date and ignores rates. For example, two enabled base nodes contributing 1 and 0.5
    ''' give 1.5.
    ''' </summary>
    Friend Overrides ReadOnly Property ActiveWellCount() As Double
        Get
            Dim contributionBelow As Double = 0
            For Each subnode In AllLowerNodes
                If subnode.NodeTypeIsBase Then
                    If subnode.AsWellSegment.ForecastProperties.TerminationDate <= ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep Then
                        If subnode.ForecastProperties.Status = NodeStates.Enabled Or subnode.ForecastProperties.Status = NodeStates.ShutInForCurrentTimestep Then
                            contributionBelow += subnode.AsWellSegment.ForecastProperties.WellCountContribution
                        End If
                    End If
                End If
            Next
            Return contributionBelow
        End Get
    End Property

    Friend Overrides Sub UpdateOilAndGasComposition()
        'Doing the OilAndGasComposition once this node's timestep has been calculated here to track the inner working while model is testedA
        Dim ThisTimeStepIndex As Integer = ParentNetwork.ParentModel.MeAsForecastRun.CurrentTimeStepIndex
        ' Skipped when the current step index equals LastCompletedTimeStepIndex, so composition is
        ' written only for a step still in progress.
        If ThisTimeStepIndex <> ParentNetwork.ParentModel.MeAsForecastRun.LastCompletedTimeStepIndex Then       '
            Dim i As Integer
            Dim SumRatio As Double
            ' The threshold is 5% of the total gas rate, with a floor of 0.1. For example,
            ' TotalGas 1000 gives 50, and a component sum of 40 then skips every gas fraction.
            Dim MinExpectedGasTotal As Double = 0.05 * RatesCD.TotalGas ' Conceptual Discussion:                  'Do not do the GOR calculations if the average is smaller than a control volume divided by a full year timestep
            '   Imagine a large control volume, containing one giant molecule. Then use ( 5% of gas rate ) times ( a timestep) to find 
            '   the control volume such that every timestep will contain at least one molecule
            '   If the control volume is 1 standard-cubic-foot:
            '   Amount of gas in the giant molecule: The calucation in the lines above have ONLY gas molecules that are bigger than 10 carbon numbers, is not otherwise greater than 0.5%,
            '   and are not defined so that UseSpecificGravity > 0)  (This follows the logic in the function SumOfGasComponentsAFE() )
            '   Every timestep contains at least one molecule
            If MinExpectedGasTotal < 0.1 Then MinExpectedGasTotal = 0.1
            Dim NegativeOrInsignificantCompositionValueFound As Boolean = False
            ' Below the threshold no gas fraction is written, which avoids dividing by a tiny sum.
            If SumOfGasComponentsCD < MinExpectedGasTotal Then
                NegativeOrInsignificantCompositionValueFound = True  'Avoid singularity
            Else
                'Ignore fractions that would be negative if  component units were consistently MILLIONS of standard cubic feet, instead of standard cubic feet
                Dim LittleDifferenceinGasComposition As Double = -0.001 * SumOfGasComponentsCD
                ' Small negatives are tolerated up to 0.1% of the sum. With a sum of 2000 the
                ' limit is -2, so a CO2 rate of -1 passes and -3 blocks all gas fractions for the
                ' step.
                If CO2CD < LittleDifferenceinGasComposition Then NegativeOrInsignificantCompositionValueFound = True
                If H2SCD < LittleDifferenceinGasComposition Then NegativeOrInsignificantCompositionValueFound = True
                If OtherCD < LittleDifferenceinGasComposition Then NegativeOrInsignificantCompositionValueFound = True
                If N2CDRate < LittleDifferenceinGasComposition Then NegativeOrInsignificantCompositionValueFound = True
                ' Only component indices 1 to 7 are checked; the first one below the limit is
                ' enough, so the loop stops there.
                For i = 1 To 7
                    If CiCDRate(i) < LittleDifferenceinGasComposition Then
                        NegativeOrInsignificantCompositionValueFound = True
                        Exit For
                    End If
                Next
            End If
            If NegativeOrInsignificantCompositionValueFound = False Then
                SumRatio = SumOfGasComponentsCD
                'Also need to make sure that these are not 0
                If CO2CD > 0 Then ResultsProfile.Composition.CompositionArrays.Gas_CO2(ThisTimeStepIndex - 1) = CO2CD / SumRatio
                ' H2S is stored in parts per million, so its share is multiplied by 1,000,000.
                If H2SCD > 0 Then ResultsProfile.Composition.CompositionArrays.Gas_H2Sppm(ThisTimeStepIndex - 1) = 1000000 * H2SCD / SumRatio
                If OtherCD > 0 Then ResultsProfile.Composition.CompositionArrays.Gas_Other(ThisTimeStepIndex - 1) = OtherCD / SumRatio
                For i = 1 To 7
                    If CiCDRate(i) > 0 Then ResultsProfile.Composition.CompositionArrays(i)(ThisTimeStepIndex - 1) = CiCDRate(i) / SumRatio
                Next
                If N2CDRate > 0 Then ResultsProfile.Composition.CompositionArrays.Gas_N2(ThisTimeStepIndex - 1) = N2CDRate / SumRatio
                ' Gas specific gravity is the gas mass rate over the same component sum.
                If GasMassCDRate > 0 Then ResultsProfile.Composition.CompositionArrays.Gas_SpecificGravity(ThisTimeStepIndex - 1) = GasMassCDRate / SumRatio
            End If
            ' Oil specific gravity is set independently of the gas checks, but only when the oil
            ' rate is above 1e-6 so the division is meaningful.
            If RatesCD.Oil > 0.000001 And OilMassCDRate > 0 Then ResultsProfile.Composition.CompositionArrays.Oil_SpecificGravity(ThisTimeStepIndex - 1) = OilMassCDRate / RatesCD.Oil
        End If
    End Sub

    ''' <summary>
    ''' Children and step children are processed first, so their carry-through factors and
    ''' condensate and solution-gas rates are final before this node sums them. The flag is set only
    ''' at the end and makes any repeat call return at once.
    ''' </summary>
    Friend Overridable Sub ReadSolutionValuesThatAreNotVariablesOrExpressions()
        If SolutionValuesThatAreNotExpressionsHaveBeenReadFlag Then Exit Sub 'Should not be needed - just in case this somehow becomes recursive
        For Each child As Node In ChildNodes
            child.ReadSolutionValuesThatAreNotVariablesOrExpressions()
        Next
        For Each stepChild As Node In StepChildNodes
            stepChild.ReadSolutionValuesThatAreNotVariablesOrExpressions()
        Next
        ' When FractionToStepParent is 0, the existing carry-through factors are left as they are.
        If ForecastProperties.TopChoke.FractionToStepParent = 0 Then
            '    Do Nothing:  Either we are not using the 'Rates-to-step-parent calculation' option ('Meter Rates'), or there is no Step-Parent to send the rates to
        Else
            If NoFlowExpressionsNeededToFromStepParent Then
                ' A factor of 1 sends the whole stream to the parent, which leaves a share of 0
                ' for the step parent to pick up.
                ForecastProperties.TopChoke.OilCarryThroughFactor = 1
                ForecastProperties.TopChoke.GasCarryThroughFactor = 1
                ForecastProperties.TopChoke.WaterCarryThroughFactor = 1
                ForecastProperties.TopChoke.UdfCarryThroughFactor = 1
            Else
                '   Calculate the 'CarryThroughFactor' needed by the Parent to convert  the step child's surface rates to the 
                '        Metered Rates to the parent released by this step child
                'Protect against those cases where the total surface rate is zero, but the released rate is non-zero, by giving it a factor of 1
                If RatesCD.Oil <> 0 Then
                    ' The factor is the share not released to the step parent. For example, oil at
                    ' 1000 with 250 released gives 0.75 to the parent, and the step parent picks
                    ' up 0.25 through 1 - factor. A zero surface rate gets a factor of 1 to avoid
                    ' dividing by zero.
                    ForecastProperties.TopChoke.OilCarryThroughFactor = 1 - RateToFromStepParentExpressions.Oil(False) / RatesCD.Oil
                Else
                    ForecastProperties.TopChoke.OilCarryThroughFactor = 1.0
                End If
                If RatesCD.TotalGas <> 0 Then
                    ForecastProperties.TopChoke.GasCarryThroughFactor = 1 - RateToFromStepParentExpressions.TotalGas(False) / RatesCD.TotalGas
                Else
                    ForecastProperties.TopChoke.GasCarryThroughFactor = 1.0
                End If
                If RatesCD.Water <> 0 Then
                    ForecastProperties.TopChoke.WaterCarryThroughFactor = 1 - RateToFromStepParentExpressions.Water(False) / RatesCD.Water
                Else
                    ForecastProperties.TopChoke.WaterCarryThroughFactor = 1.0
                End If
                If RatesCD.UserDefinedFluid <> 0 Then
                    ForecastProperties.TopChoke.UdfCarryThroughFactor = 1 - RateToFromStepParentExpressions.UserDefinedFluid(False) / RatesCD.UserDefinedFluid
                Else
                    ForecastProperties.TopChoke.UdfCarryThroughFactor = 1.0
                End If
            End If
        End If


        If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            ' Condensate and solution gas are rebuilt from the lower nodes every time, so they are
            ' zeroed first.
            RatesCD.SolutionGas = 0.0
            RatesCD.Condensate = 0.0
            Dim totSolGas As Double = 0.0, totProdGas As Double = 0.0, totTotGas As Double = 0.0
            For Each LowerNode As Node In ChildNodes
                If LowerNode.IsProducible Then
                    ' Children contribute the carry-through share of their positive rates, and
                    ' only producible children are included.
                    If LowerNode.RatesCD.Condensate > 0.0 Then RatesCD.Condensate += LowerNode.ForecastProperties.TopChoke.OilCarryThroughFactor * LowerNode.RatesCD.Condensate
                    If LowerNode.RatesCD.ProducedGas > 0.0 Then totProdGas += LowerNode.ForecastProperties.TopChoke.GasCarryThroughFactor * LowerNode.RatesCD.ProducedGas
                    If LowerNode.RatesCD.SolutionGas > 0.0 Then totSolGas += LowerNode.ForecastProperties.TopChoke.GasCarryThroughFactor * LowerNode.RatesCD.SolutionGas
                    If LowerNode.RatesCD.TotalGas > 0.0 Then totTotGas += LowerNode.ForecastProperties.TopChoke.GasCarryThroughFactor * LowerNode.RatesCD.TotalGas
                End If
            Next

            For Each LowerNode As Node In StepChildNodes
                If LowerNode.IsProducible Then
                    ' Step children contribute the complement, 1 - factor. A lower node's stream
                    ' is therefore split between its parent and step parent, and the two shares
                    ' add up to the whole.
                    If LowerNode.RatesCD.Condensate > 0.0 Then RatesCD.Condensate += (1 - LowerNode.ForecastProperties.TopChoke.OilCarryThroughFactor) * LowerNode.RatesCD.Condensate
                    Dim LowerNodeGasFactorInverse As Double = 1 - LowerNode.ForecastProperties.TopChoke.GasCarryThroughFactor
                    If LowerNode.RatesCD.ProducedGas > 0.0 Then totProdGas += LowerNodeGasFactorInverse * LowerNode.RatesCD.ProducedGas
                    If LowerNode.RatesCD.SolutionGas > 0.0 Then totSolGas += LowerNodeGasFactorInverse * LowerNode.RatesCD.SolutionGas
                    If LowerNode.RatesCD.TotalGas > 0.0 Then totTotGas += LowerNodeGasFactorInverse * LowerNode.RatesCD.TotalGas
                End If
            Next

            If totProdGas <> 0.0 Then
                ' Keeps the lower nodes' solution-to-produced gas ratio. For example, a
                ' ProducedGas of 500 with totSolGas 200 and totProdGas 1000 gives 100. When no
                ' produced gas comes from below, the result is 0.
                RatesCD.SolutionGas = RatesCD.ProducedGas * totSolGas / totProdGas 'Find the Solution Gas needed to keep the GOR the same as the produced stream that came up from the lower nodes.
            Else
                RatesCD.SolutionGas = 0.0
            End If
            ' With transformation factors on, the weighted total gas from the lower nodes, times
            ' GasToOilTransFactor, is added to condensate.
            If ForecastProperties.UseTransformationFactors Then RatesCD.Condensate += totTotGas * ForecastProperties.GasToOilTransFactor

        End If

        SolutionValuesThatAreNotExpressionsHaveBeenReadFlag = True 'set flag so this Sub is not executed twice and so take up too much time
    End Sub

    Friend Overridable Sub CheckIfConstraintsHit()
        ' Oil, gas, water, liquid, lift gas, user-defined fluid and GHG are checked only in
        ' production networks. Power and injection streams are checked in every network type.
        If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            CheckCalculatedVsConstraintRate(RatesCD.Oil, MaxOilRateInCalculations, "Oil", "stb/day")
            CheckCalculatedVsConstraintRate(RatesCD.TotalGas, MaxTotalGasRateInCalculations, "Total Gas", "kscf/day")
            CheckCalculatedVsConstraintRate(RatesCD.ProducedGas, MaxProdGasRateInCalculations, "Produced Gas", "kscf/day")
            CheckCalculatedVsConstraintRate(RatesCD.Water, MaxWaterRateInCalculations, "Water", "stb/day")
            CheckCalculatedVsConstraintRate(RatesCD.Oil + RatesCD.Water, MaxLiquidRateInCalculations, "Liquid", "stb/day")
            CheckCalculatedVsConstraintRate(RatesCD.LiftGas, MaxLiftGasRateInCalculations(False), "Lift Gas", "kscf/day")
            CheckCalculatedVsConstraintRate(RatesCD.UserDefinedFluid, MaxUdfRateInCalculations, ParentModel.UdfName, ParentModel.UdfRateUnitsString)
            CheckCalculatedVsConstraintRate(RatesCD.GHG, MaxGhgRateInCalculations, "Greenhouse Gases", "tonne CO₂ equiv per day")
        End If
        CheckCalculatedVsConstraintRate(RatesCD.PowerSupplied, MaxPowerSuppliedInCalculations, "Power Supplied", "kW")
        CheckCalculatedVsConstraintRate(RatesCD.InjectionWater, MaxInjectionWaterRateInCalculations, "Injection Water", "stb/day")
        CheckCalculatedVsConstraintRate(RatesCD.InjectionGas, MaxInjectionGasRateInCalculations, "Injection Gas", "kscf/day")
    End Sub
    Private Sub CheckCalculatedVsConstraintRate(ByVal CalculatedRate As Double, ByVal ConstraintRate As Double,
        ByVal NameOfFluid As String, ByVal FluidUnits As String)
        ' A NaN on either side means there is no rate or no limit, so nothing is checked. The
        ' limit is scaled by ConstraintPressureScalingFactor, as the stored capacities are.
        If Not Double.IsNaN(CalculatedRate) AndAlso Not Double.IsNaN(ConstraintRate) Then
            Dim ConstRate As Double = ConstraintRate * ConstraintPressureScalingFactor
            Dim HitConstraints As Boolean
            ' A rate within the 0.0001 tolerance of the limit counts as a hit, unless the limit is
            ' zero.
            If Utilities.IsWithinTolerance(CalculatedRate, ConstRate, 0.0001) Then
                HitConstraints = ConstRate <> 0.0
            ElseIf CalculatedRate > ConstRate And ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                ' When node constraints are ignored for a non-key node, or input profiles are
                ' being generated, an overshoot is simply treated as a hit.
                If (ParentModel.MeAsForecastRun.ForecastDefinition.IgnoreNodeConstraints And Not KeyNode) _
                    Or ParentModel.MeAsForecastRun.ForecastDefinition.ForGenerationOfInputProfiles Then
                    'Don't update ConstraintOrBottleneckByMode and set flag so profile is not repeated because of these constraints
                    HitConstraints = True
                ElseIf CalculatedRate < 1.01 * ConstRate Or CalculatedRate < ConstRate + 100.0 Then
                    With New LogEntry
                        .AboutEntity = Me
                        .EntryType = LogEntryTypes.Calculation_Warning
                        .TextOfEntry = NameOfFluid & " - Calculated calendar day rate (" & CalculatedRate & ") exceeds constraint (" & ConstRate & "), probably because of round-off effects. "
                        .WriteAndClear()
                    End With
                Else
                    Throw New System.ApplicationException(Name & " " & NameOfFluid & " - Calculated calendar day rate (" & CalculatedRate & ") exceeds constraint (" & ConstRate & "). Please contact the developer - tel +00 00 0000 0000 or email support@developer.example. ")
                End If
            End If
            ' Only the first hit writes a log entry, because afterwards ConstraintsEffect is
            ' already ActualBottleneck.
            If HitConstraints And ConstraintsEffect <> Node.ConstraintsEffects.ActualBottleneck Then
                With New LogEntry
                    .AboutEntity = Me
                    .TextOfEntry = "First hit of constraints on this Node - " & NameOfFluid & " = " & ConstRate & " " & FluidUnits
                    .WriteAndClear()
                End With
                ConstraintsEffect = ConstraintsEffects.ActualBottleneck
            End If
        End If
    End Sub

    Protected ReadOnly Property MaxRateInCalculations(ByVal ForFluidIndex As Integer) As Double
        Get
            ' Maps a fluid index to its maximum-rate property. Indices 7, 8, 12, 13 and 16 to 20
            ' have no limit and return NaN, and any other unlisted index throws.
            Select Case ForFluidIndex
                Case 0 ' "oil"
                    Return MaxOilRateInCalculations
                Case 1 ' "total gas"
                    Return MaxTotalGasRateInCalculations
                Case 2 ' "Lift Gas"
                    Return MaxLiftGasRateInCalculations(False)
                Case 15 ' "Lift Gas Used"
                    Return MaxLiftGasUsedRateInCalculations(False)
                Case 3 ' "produced gas"
                    Return MaxProdGasRateInCalculations
                Case 4 ' "water"
                    Return MaxWaterRateInCalculations
                Case 5 ' "injection gas"
                    Return MaxInjectionGasRateInCalculations
                Case 6 ' "injection water"
                    Return MaxInjectionWaterRateInCalculations
                Case 9 ' "user defined fluid"
                    Return MaxUdfRateInCalculations
                Case 10 ' "liquid rate"
                    Return MaxLiquidRateInCalculations
                Case 11 ' "power"
                    Return MaxPowerSuppliedInCalculations
                Case 14 ' "GHG rate"
                    Return MaxGhgRateInCalculations
                Case 7, 8, 12, 13, 16, 17, 18, 19, 20
                    Return Double.NaN
                Case Else
                    Throw New NotImplementedException("Unexpected Fluid Index")
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Starts from the node's own oil limit only for a LessThanOrEquals constraint, otherwise NaN,
    ''' meaning no limit. Each active curb's limit that is not NaN then replaces it if smaller. For
    ''' example, an own limit of 2000 with curbs at 1500 and NaN, a calendar factor of 0.9 and a
    ''' multiplier of 1 gives 1350. A NaN result passes through unchanged.
    ''' </summary>
    Friend ReadOnly Property MaxOilRateInCalculations() As Double
        Get
            Dim FromWell As Double
            Dim MinConstraint As Double
            If ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                MinConstraint = ForecastProperties.OilConstraint
            Else
                MinConstraint = Double.NaN
            End If

            For Each curbaff In CurbsActiveThisCalculation
                FromWell = curbaff.ForecastProperties.OilConstraint
                If Not Double.IsNaN(FromWell) AndAlso (Double.IsNaN(MinConstraint) OrElse FromWell < MinConstraint) Then
                    MinConstraint = FromWell
                End If
            Next

            Return MinConstraint * ForecastProperties.FactorToExpressConstraintsInCalendarDays * RateMultiplierInCurrentTimeStep
        End Get
    End Property
    ''' <summary>
    ''' Power supplied follows the same rule as oil: the smallest non-NaN limit from this node and
    ''' its active curbs, converted to calendar days and multiplied by the step's rate multiplier.
    ''' </summary>
    Friend ReadOnly Property MaxPowerSuppliedInCalculations() As Double
        Get
            Dim FromWell As Double
            Dim MinConstraint As Double
            If ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                MinConstraint = ForecastProperties.PowerSuppliedConstraint
            Else
                MinConstraint = Double.NaN
            End If

            For Each curbaff In CurbsActiveThisCalculation
                FromWell = curbaff.ForecastProperties.PowerSuppliedConstraint

                If Not Double.IsNaN(FromWell) AndAlso (Double.IsNaN(MinConstraint) OrElse FromWell < MinConstraint) Then
                    MinConstraint = FromWell
                End If
            Next

            Return MinConstraint * ForecastProperties.FactorToExpressConstraintsInCalendarDays * RateMultiplierInCurrentTimeStep
        End Get

    End Property

End Class
