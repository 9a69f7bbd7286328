Imports FUTURES.Core.GeneralTools
Partial Public Class Node
    Inherits Activity
    Implements IEntityWithGUI
    Implements IEntityWithPrimaryDiagram

#Region "Variables, properties and subs that are in every node"
    ''' <summary>
    ''' Sets GasLift_Allocation: variables calculated in GOR constraints for those nodes that have a parent other than the facility
    ''' </summary>
    ''' <param name="OilRate">Oil rate of flow into parent node</param>
    ''' <param name="GasRate">Gas rate of flow into parent node</param>
    ''' <param name="WaterRate">Water rate of flow into parent node</param>
    ''' <param name="THP">Maximum THP of flow into parent node</param>
    Friend Sub SetGasLiftAllocationShare(OilRate As Double, GasRate As Double, WaterRate As Double, THP As Double, LiftGasRate As Double)
        ' GOR constraints must be set up before this is called. An empty list of allocation
        ' variables means they have not been, so this throws.
        If GasLiftAllocationVariables.Count = 0 Then
            Throw New Exception("It seems that GOR constraints have not yet been set up for node " & Name)
        End If
    End Sub

    Protected Overridable Sub GetRatesCdByWell()
        ' AddToRatesCdByWell only accumulates, so the dictionary is rebuilt here to stop rates
        ' from a previous call being counted again.
        m_RatesCdByWell = New Dictionary(Of Well, DoubleFluidSet)
        ' Both branches build the per-well rates from the children's RatesCdByWell, so the
        ' children must be done first. The fuel and flare allocation below uses the resulting
        ' ProducedGas values, so it must come after.
        If ForecastProperties.UseTransformationFactors Then
            GetRatesCdByWell_WithTransformationFactors()
        Else
            'For each node and for each fluid: get shared production into this node plus shared fuel and flare demand based on production.
            'This method assumes that the flow to the step parent is in proportion to the flow to the ordinary parent, and thus cannot be
            'correct, in general, for gas flow to the step parent.  As things stand, that may always be the case and thereby not matter.
            '(But a more sophisticated approach would be needed if, in future, a gas network had significant flow in to a step parent.)
            GetRatesCdByWell_Simple()
        End If
        'Set FuelGlat By Well to reflect total demand in this timestep, allocated to wells by the same shares as the production.
        GetFuelGasAndFlareCdByWell()
        'Adjust these rates to reflect that stream factors may have to be applied
        Dim SharesOfFluidsSharedCd As New DoubleFluidSet
        Dim FluidAdjustments As New DoubleFluidSet
        ' Only fluid indexes 0 to 10 are rescaled. Fuel gas and flare (indexes 19 and 18) keep the
        ' amounts just allocated to them.
        For i = 0 To 10
            For Each FluidSet In RatesCdByWell
                SharesOfFluidsSharedCd(i) += FluidSet.Value(i)
            Next
        Next
        ' Scale each fluid so the per-well rates add up to this node's own rate. For example, if
        ' the wells sum to 80 of oil and RatesCD.Oil is 100, every well's oil is multiplied by
        ' 1.25.
        For i = 0 To 10
            ' Fluids whose shared total is within 1e-6 of zero are skipped, to avoid dividing by
            ' zero.
            If Math.Abs(SharesOfFluidsSharedCd(i)) > 0.000001 Then
                FluidAdjustments(i) = RatesCD(i) / SharesOfFluidsSharedCd(i)
            End If
        Next
        'apply factors to get fluid rates by well in proportion to total fluid rates
        For Each FluidSet In RatesCdByWell
            For i = 0 To 10
                FluidSet.Value(i) *= FluidAdjustments(i)
            Next
        Next
    End Sub

    Private Sub GetRatesCdByWell_WithTransformationFactors()
        For Each ChildNode In ChildNodes
            'Get flows between parent and children.
            'Note this calculation is for up at full well head pressure, not down at tank pressure
            If ChildNode.IsProducible Or (ChildNode.NodeTypeIsBase AndAlso ChildNode.AsWellSegment.ProfileType = Well.ProfileTypes.Increment AndAlso ChildNode.AsWellSegment.IsIncludedInForecast) Then
                ' Base segments pass everything to this node (share 1). Other children pass the
                ' fraction of their own rate that goes to their parent, e.g. 150 of 200 gives
                ' 0.75.
                Dim ChildShareOfThisNodeCd As Double = 1
                If Not ChildNode.NodeTypeIsBase Then
                    'Proportionality of total flow; might need to change this to unconstrained if wells can be at zero?
                    ChildShareOfThisNodeCd = ChildNode.RatesToParentCD.Oil / ChildNode.RatesCD.Oil 'Oil because no oil can lead to all bases on stream
                End If
                ' The 1e-6 threshold skips negligible shares. If both of the child's rates are
                ' zero the ratio is NaN, this test is false, and the child is skipped.
                If ChildShareOfThisNodeCd > 0.000001 Then
                    For Each WellAndRate In ChildNode.RatesCdByWell
                        With WellAndRate.Value
                            Dim OilEquirelatedGas As Double = .TotalGas * ForecastProperties.GasToOilTransFactor
                            Dim OtherLiquidAsEquivGas = .Oil * ForecastProperties.OilToOilTransFactor + .Water * ForecastProperties.WaterToOilTransFactor _
                                            + .UserDefinedFluid * ForecastProperties.UdfToOilTransFactor
                            AddToRatesCdByWell(ChildShareOfThisNodeCd * (OilEquirelatedGas + OtherLiquidAsEquivGas), 0, WellAndRate.Key)
                            ' Ratio of condensate to oil, e.g. 30 over 120 gives 0.25.
                            Dim CondensateFraction = .Condensate / .Oil
                            ' Written as Not (x >= 0) so that NaN from zero oil is also mapped to
                            ' 0. Together with the next test, this clamps the fraction to the
                            ' range 0 to 1.
                            If Not (CondensateFraction >= 0) Then
                                CondensateFraction = 0
                            End If
                            If Not (CondensateFraction <= 1) Then
                                CondensateFraction = 1
                            End If
                            ' The condensate index gets all of the gas-derived term but only the
                            ' condensate fraction of the liquid-derived term.
                            Dim CondensateEquirelatedGas = OilEquirelatedGas + CondensateFraction * OtherLiquidAsEquivGas
                            AddToRatesCdByWell(ChildShareOfThisNodeCd * CondensateEquirelatedGas, 7, WellAndRate.Key)
                        End With
                    Next
                End If

                ' The share is recomputed for each fluid group. For base segments it stays at 1.
                If Not ChildNode.NodeTypeIsBase Then
                    ChildShareOfThisNodeCd = ChildNode.RatesToParentCD.TotalGas / ChildNode.RatesCD.TotalGas 'TotalGas because no TotalGas means all gas entities off stream
                End If
                If ChildShareOfThisNodeCd > 0.000001 Then
                    For Each WellAndRate In ChildNode.RatesCdByWell
                        With WellAndRate.Value
                            Dim LiquidAsEquivGasInjection = .Oil * ForecastProperties.OilToGasTransFactor + .Water * ForecastProperties.WaterToGasTransFactor _
                                            + .UserDefinedFluid * ForecastProperties.UdfToGasTransFactor
                            AddToRatesCdByWell(ChildShareOfThisNodeCd * (LiquidAsEquivGasInjection + .TotalGas * ForecastProperties.GasToGasTransFactor), 1, WellAndRate.Key) 'injected gas

                            ' Produced gas uses the same liquid term as the injected gas line
                            ' above, but ProducedGas in place of TotalGas.
                            AddToRatesCdByWell(ChildShareOfThisNodeCd * (LiquidAsEquivGasInjection + .ProducedGas * ForecastProperties.GasToGasTransFactor), 3, WellAndRate.Key) 'produced gas
                        End With
                    Next
                End If
                'Water
                If Not ChildNode.NodeTypeIsBase Then
                    ChildShareOfThisNodeCd = ChildNode.RatesToParentCD.Water / ChildNode.RatesCD.Water 'Water because no water means no water entities on stream
                End If
                If ChildShareOfThisNodeCd > 0.000001 Then
                    For Each WellAndRate In ChildNode.RatesCdByWell
                        With WellAndRate.Value
                            Dim TransformedRate = .Oil * ForecastProperties.OilToWaterTransFactor + .TotalGas * ForecastProperties.GasToWaterTransFactor _
                                     + .Water * ForecastProperties.WaterToWaterTransFactor + .UserDefinedFluid * ForecastProperties.UdfToWaterTransFactor
                            AddToRatesCdByWell(ChildShareOfThisNodeCd * TransformedRate, 4, WellAndRate.Key)
                        End With
                    Next
                End If
                'UDF
                If Not ChildNode.NodeTypeIsBase Then
                    ChildShareOfThisNodeCd = ChildNode.RatesToParentCD.UserDefinedFluid / ChildNode.RatesCD.UserDefinedFluid 'UDF because no UDF means no UDF entities on stream
                End If
                If ChildShareOfThisNodeCd > 0.000001 Then
                    For Each WellAndRate In ChildNode.RatesCdByWell
                        With WellAndRate.Value
                            Dim TransformedRate = .Oil * ForecastProperties.OilToUdfTransFactor + .TotalGas * ForecastProperties.GasToUdfTransFactor _
                                            + .Water * ForecastProperties.WaterToUdfTransFactor + .UserDefinedFluid * ForecastProperties.UdfToUdfTransFactor
                            AddToRatesCdByWell(ChildShareOfThisNodeCd * TransformedRate, 9, WellAndRate.Key)
                        End With
                    Next
                End If
            End If
        Next
        ' Step-children are taken only when producible. Unlike ordinary children, base increment
        ' segments are not included.
        For Each StepChildNode In StepChildNodes
            'Get flows to/from step-children; here the production from a step-child is still being produced to this node, but
            'in a reverse core flow direction compared to the production from a real child
            If StepChildNode.IsProducible Then
                ' A step-child's flow that does not go to its own parent comes here. For example,
                ' 60 of 100 to its parent leaves 0.4 for this node. If both rates are zero the
                ' result is NaN, and the step-child is skipped.
                Dim FractionOfStepChildFlowCd As Double = 1 - StepChildNode.RatesToParentCD.Oil / StepChildNode.RatesCD.Oil
                If FractionOfStepChildFlowCd > 0.000001 Then
                    For Each WellAndRate In StepChildNode.RatesCdByWell
                        With WellAndRate.Value
                            Dim OilEquirelatedGas As Double = .TotalGas * ForecastProperties.GasToOilTransFactor
                            Dim OtherLiquidAsEquivGas = .Oil * ForecastProperties.OilToOilTransFactor + .Water * ForecastProperties.WaterToOilTransFactor _
                                            + .UserDefinedFluid * ForecastProperties.UdfToOilTransFactor
                            AddToRatesCdByWell(FractionOfStepChildFlowCd * (OilEquirelatedGas + OtherLiquidAsEquivGas), 0, WellAndRate.Key)
                            Dim CondensateFraction = .Condensate / .Oil
                            If Not (CondensateFraction >= 0) Then
                                CondensateFraction = 0
                            End If
                            If Not (CondensateFraction <= 1) Then
                                CondensateFraction = 1
                            End If
                            Dim CondensateEquirelatedGas = OilEquirelatedGas + CondensateFraction * OtherLiquidAsEquivGas
                            AddToRatesCdByWell(FractionOfStepChildFlowCd * CondensateEquirelatedGas, 7, WellAndRate.Key)
                        End With
                    Next
                End If
                'Gas
                FractionOfStepChildFlowCd = 1 - StepChildNode.RatesToParentCD.TotalGas / StepChildNode.RatesCD.TotalGas 'TotalGas because no TotalGas means all gas entities off stream
                If FractionOfStepChildFlowCd > 0.000001 Then
                    For Each WellAndRate In StepChildNode.RatesCdByWell
                        With WellAndRate.Value
                            Dim LiquidAsEquivGasInjection = .Oil * ForecastProperties.OilToGasTransFactor + .Water * ForecastProperties.WaterToGasTransFactor _
                                            + .UserDefinedFluid * ForecastProperties.UdfToGasTransFactor
                            AddToRatesCdByWell(FractionOfStepChildFlowCd * (LiquidAsEquivGasInjection + .TotalGas * ForecastProperties.GasToGasTransFactor), 1, WellAndRate.Key) 'injected gas
                            AddToRatesCdByWell(FractionOfStepChildFlowCd * (LiquidAsEquivGasInjection + .ProducedGas * ForecastProperties.GasToGasTransFactor), 3, WellAndRate.Key) 'produced gas
                        End With
                    Next
                End If
                'Water
                FractionOfStepChildFlowCd = 1 - StepChildNode.RatesToParentCD.Water / StepChildNode.RatesCD.Water 'Water because no water means no water entities on stream
                If FractionOfStepChildFlowCd > 0.000001 Then
                    For Each WellAndRate In StepChildNode.RatesCdByWell
                        With WellAndRate.Value
                            Dim TransformedRate = .Oil * ForecastProperties.OilToWaterTransFactor + .TotalGas * ForecastProperties.GasToWaterTransFactor _
                                     + .Water * ForecastProperties.WaterToWaterTransFactor + .UserDefinedFluid * ForecastProperties.UdfToWaterTransFactor
                            AddToRatesCdByWell(FractionOfStepChildFlowCd * TransformedRate, 4, WellAndRate.Key)
                        End With
                    Next
                End If
                'UDF
                FractionOfStepChildFlowCd = 1 - StepChildNode.RatesToParentCD.UserDefinedFluid / StepChildNode.RatesCD.UserDefinedFluid 'UDF because no UDF means no UDF entities on stream
                If FractionOfStepChildFlowCd > 0.000001 Then
                    For Each WellAndRate In StepChildNode.RatesCdByWell
                        With WellAndRate.Value
                            Dim TransformedRate = .Oil * ForecastProperties.OilToUdfTransFactor + .TotalGas * ForecastProperties.GasToUdfTransFactor _
                                            + .Water * ForecastProperties.WaterToUdfTransFactor + .UserDefinedFluid * ForecastProperties.UdfToUdfTransFactor
                            AddToRatesCdByWell(FractionOfStepChildFlowCd * TransformedRate, 9, WellAndRate.Key)
                        End With
                    Next
                End If
            End If
        Next
        ' Liquid is recomputed once all per-fluid additions are done, because the transformed
        ' additions never touch it.
        For Each RatesForThisWell In RatesCdByWell
            With RatesForThisWell.Value
                .Liquid = .Oil + .Water
            End With
        Next
    End Sub
    ''' <summary>
    ''' Fuel gas goes to index 19 and flare to index 18. Nothing is allocated unless either rate
    ''' exceeds 0.001.
    ''' </summary>
    Private Sub GetFuelGasAndFlareCdByWell()
        'Note that if the fuel system is pressure-driven by WELL BHP, the RatesCdByWell will already include (unallocated) Fuel and Flare
        If (RatesCD.Flare > 0.001 Or RatesCD.FuelGas > 0.001) Then
            If IsHeadNode Then
                ' The head node collects the fuel and flare already allocated by well in each
                ' lower producible node, rather than sharing out its own rate.
                For Each N In AllLowerNodes
                    If N.IsProducible And (N.RatesCD.FuelGas > 0.001 Or N.RatesCD.Flare > 0.001) Then
                        For Each WellAndRate In N.RatesCdByWell
                            AddToRatesCdByWell(WellAndRate.Value.FuelGas, 19, WellAndRate.Key)
                            AddToRatesCdByWell(WellAndRate.Value.Flare, 18, WellAndRate.Key)
                        Next
                    End If
                Next
            Else
                'If not the head node, then allocate fuel gas by the same shares as that of produced gas into this node
                'Note that if the shared fuel gas rate is strictly proportional to the shared total produced gas rate
                'then this approach will have the same outcome as allocating the remaining share to entities further
                'down the network towards the satellite sub-network with the greatest share of the produced gas
                Dim TotalSharedProdGasCd As Double = 0
                For Each WellAndRate In RatesCdByWell
                    TotalSharedProdGasCd += WellAndRate.Value.ProducedGas
                Next
                ' With no produced gas to share by, the problem is logged and no fuel or flare is
                ' allocated to any well.
                If TotalSharedProdGasCd < 0.000001 Then
                    Call New LogEntry With {.AboutEntity = Me, .EntryType = LogEntryTypes.Calculation_Problem,
                     .TextOfEntry = "There is non-zero fuel and flare, but no produced gas from wells, so the fuel and flare cannot be allocated."}.WriteAndClear()
                Else
                    For Each WellAndRate In RatesCdByWell
                        Dim WellShareOfTotalProdGas As Double = 0
                        ' Shares follow produced gas. For example, a well with 30 of 120 produced
                        ' gas gets a quarter of the node's fuel gas and flare, so 8 of fuel
                        ' becomes 2.
                        WellShareOfTotalProdGas = WellAndRate.Value.ProducedGas / TotalSharedProdGasCd
                        AddToRatesCdByWell(WellShareOfTotalProdGas * RatesCD.FuelGas, 19, WellAndRate.Key)
                        AddToRatesCdByWell(WellShareOfTotalProdGas * RatesCD.Flare, 18, WellAndRate.Key)
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The share is recomputed for each fluid index 0 to 10 separately, so each fluid follows its
    ''' own split between parent and step parent.
    ''' </summary>
    Private Sub GetRatesCdByWell_Simple()
        For FluidIndex = 0 To 10
            'Get flows between parent and children.
            'Note this calculation is for up at full well head pressure, not down at tank pressure
            For Each ChildNode In ChildNodes
                If ChildNode.IsProducible Or (ChildNode.NodeTypeIsBase AndAlso ChildNode.AsWellSegment.ProfileType = Well.ProfileTypes.Increment AndAlso ChildNode.AsWellSegment.IsIncludedInForecast) Then
                    Dim ChildShareOfThisNodeCd As Double
                    If ChildNode.NodeTypeIsBase Then
                        ChildShareOfThisNodeCd = 1
                    Else
                        ' If both of the child's rates for this fluid are zero the ratio is NaN,
                        ' the test below is false, and the child is skipped.
                        ChildShareOfThisNodeCd = ChildNode.RatesToParentCD(FluidIndex) / ChildNode.RatesCD(FluidIndex)
                    End If
                    If ChildShareOfThisNodeCd > 0.000001 Then
                        For Each WellAndRate In ChildNode.RatesCdByWell
                            AddToRatesCdByWell(ChildShareOfThisNodeCd * WellAndRate.Value.Item(FluidIndex), FluidIndex, WellAndRate.Key)
                        Next
                    End If
                End If
            Next
            For Each StepChildNode In StepChildNodes
                'Get flows to/from step-children; here the production from a step-child is still being produced to this node, but
                'in a reverse core flow direction compared to the production from a real child
                If StepChildNode.IsProducible Then
                    Dim FractionOfStepChildFlowCd As Double
                    ' Same rule as for children but taking the complement: the part of the
                    ' step-child's flow not sent to its own parent.
                    FractionOfStepChildFlowCd = 1 - StepChildNode.RatesToParentCD(FluidIndex) / StepChildNode.RatesCD(FluidIndex)
                    If FractionOfStepChildFlowCd > 0.000001 Then
                        For Each WellAndRate In StepChildNode.RatesCdByWell
                            AddToRatesCdByWell(FractionOfStepChildFlowCd * WellAndRate.Value.Item(FluidIndex), FluidIndex, WellAndRate.Key)
                        Next
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' The first call for a well creates its fluid set. Later calls add to it, so calling twice
    ''' with the same rate doubles it.
    ''' </summary>
    Private Sub AddToRatesCdByWell(FluidRateCd As Double, FluidIndex As Integer, ForWell As Well)
        Dim Rates As DoubleFluidSet = Nothing
        If m_RatesCdByWell.TryGetValue(ForWell, Rates) Then
            Rates(FluidIndex) += FluidRateCd
        Else
            Rates = New DoubleFluidSet
            Rates(FluidIndex) += FluidRateCd
            m_RatesCdByWell.Add(ForWell, Rates)
        End If
    End Sub

    ''' <summary>
    ''' TimeIndex must be at least 1, because the previous cumulative is read. All 21 fluid indexes
    ''' are carried.
    ''' </summary>
    Private Sub UpdatePathProfilesForWellsInTranche(TimeIndex As Integer)
        Dim DaysInTimeStep As Double
        With ParentModel.MeAsForecastRun
            Dim TimeSinceLastChange As TimeSpan
            TimeSinceLastChange = .Date_EndOfCurrentTimeStep - .Date_StartOfCurrentTimeStep
            ' Rates are per calendar day, so they are multiplied by calendar days in the step. For
            ' example, 500 over a 31-day step adds 15500 to the cumulative.
            DaysInTimeStep = TimeSinceLastChange.TotalDays
        End With
        For Each WellAndProfile In PathProfilesForWellsInTranche
            Dim WellsRatesThisTimeStep As DoubleFluidSet = Nothing
            If RatesCdByWell.TryGetValue(WellAndProfile.Key, WellsRatesThisTimeStep) Then
                For FluidIndex As Integer = 0 To 20
                    With WellAndProfile.Value.RateAndCumulativeArrays(FluidIndex)
                        .Cumulative(TimeIndex) = .Cumulative(TimeIndex - 1) + WellsRatesThisTimeStep.Item(FluidIndex) * DaysInTimeStep
                    End With
                Next
            Else
                ' Wells with no rate through this node keep the previous cumulative.
                For FluidIndex As Integer = 0 To 20
                    With WellAndProfile.Value.RateAndCumulativeArrays(FluidIndex)
                        .Cumulative(TimeIndex) = .Cumulative(TimeIndex - 1) 'No change in cumulative this time step
                    End With
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the field itself, so changes made through it change this node's dictionary.
    ''' </summary>
    Friend ReadOnly Property PathProfilesForWellsInTranche As Dictionary(Of Well, DatabaseProductionProfile)
        Get
            Return m_PathProfilesForWellsInTranche
        End Get
    End Property

    Protected ReadOnly Property OilTermForManifoldExpression As LinearExpression
        Get
            'not part of optimization but for output report
            Dim CalculatedExpression As New LinearExpression(Me.Name & " - oil for manifold",
                                                            dBhp_dOil * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier,
                                                            RateToFromParentExpressions.Oil)
            Return CalculatedExpression
        End Get
    End Property

    Protected ReadOnly Property WaterTermForManifoldExpression As LinearExpression
        Get
            'not part of optimization but for output report
            Dim CalculatedExpression As New LinearExpression(Me.Name & " - water for manifold")
            ' For network types other than production and water injection the expression is left
            ' with no terms.
            Select Case ParentNetwork.NetworkType
                Case NetworkTypeList.ftProduction
                    CalculatedExpression.AddLinearExpression(dBhp_dWater * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier,
                                                            RateToFromParentExpressions.Water)
                Case NetworkTypeList.ftWaterInjection
                    CalculatedExpression.AddLinearExpression(dBhp_dWater * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier,
                                                             RateToFromParentExpressions.InjectionWater)
            End Select
            Return CalculatedExpression
        End Get
    End Property

    Protected Overridable ReadOnly Property GasTermForManifoldExpression As LinearExpression
        Get
            Dim CalculatedExpression As New LinearExpression(Me.Name & " - gas for manifold")
            ' Lift gas is taken out of the total-gas term here because, with a VFP table,
            ' SetUpPressureExpressionsForNonBaseNode adds it back separately through the
            ' dBhp_dLiftGas gradients. Keeping it in both places would count it twice in the
            ' manifold pressure.
            Select Case ParentNetwork.NetworkType
                Case NetworkTypeList.ftProduction
                    'not part of optimization but for output report
                    'Gas does not include lift gas
                    Dim TotalGas As New LinearExpression("Temp", 1, RateToFromParentExpressions.TotalGas)
                    For Each GasLiftAllocationVariable In GasLiftAllocationVariables
                        TotalGas.AddVariable(-1, GasLiftAllocationVariable)
                    Next
                    CalculatedExpression.AddLinearExpression(dBhp_dGas * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier, TotalGas)
                Case NetworkTypeList.ftGasInjection
                    CalculatedExpression.AddLinearExpression(dBhp_dGas * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier,
                                                                RateToFromParentExpressions.InjectionGas)
            End Select
            Return CalculatedExpression
        End Get
    End Property
#End Region
#Region "Get calculated values with pressure expressions"
    ''' <summary>
    ''' Calculates linear approximation of pressure at manifold (Bhp) for this node, given the oil, gas, water rates flowing INTO the network node, current THP of node, and liftgas rate
    ''' </summary>
    ''' <param name="OilRate">oil rate into node (not code date, and includes liftgas)</param>
    ''' <param name="GasRate">gas rate into node (not code date, and includes liftgas)</param>
    ''' <param name="WaterRate">water rate into node (not code date, but direction based on network and node)</param>
    ''' <param name="THP">THP of node</param>
    ''' <param name="LiftGasRate">Lift gas rate into node (not code date)</param>
    Friend ReadOnly Property ManifoldPressure_LinearApproximation(OilRate As Double, GasRate As Double, WaterRate As Double, THP As Double, Optional LiftGasRate As Double = 0) As Double
        Get
            ' Linear in each rate and in THP. Callers pass operating-day rates, not calendar-day
            ' rates.
            Dim InstantaneousBhp As Double = BhpConstant + OilRate * dBhp_dOil + GasRate * dBhp_dGas + WaterRate * dBhp_dWater + THP * dBhp_dThp
            If ForecastProperties.PressureCalcType = NodeProperties.PressureCalcTypes.VfpTable _
                    AndAlso PipelineTableCalculation IsNot Nothing _
                    AndAlso LiftGasRate > 0 _
                    AndAlso ForecastProperties.NumberOfGasLiftAllocationVariables > 0 Then
                'If the node has a VFP table link then account for variable gas-lift rate using gradient and constant from the table.  
                'Note that we use 1-dimensional linear interpolation for gas rate where other variables are held at specific, pre-fixed values
                'Assume that the marginal value of gas lift from within one table segment of x values from the lower or upper boundary.  
                'This is not exactly correct if gas lift modifies the liquid production, but otherwise gas lift should be reduced on higher-gradient wells only after
                'the gas rate into these reaches the lower table boundary, so the approximation should be accurate.
                'The lift gas is split pro rata into equal steps of the maximum lift gas rate, one step per gas lift allocation variable.
                Dim LiftGasRateInInitialStep As Double
                With ForecastProperties
                    ' The maximum lift gas rate is cut into equal steps, one per allocation
                    ' variable. For example, a maximum of 6000 with 3 variables gives steps of
                    ' 2000, and a lift gas rate of 4500 is then charged as 2000 at gradient 0,
                    ' 2000 at gradient 1 and 500 at gradient 2.
                    Dim StepMaxRate As Double = MaxLiftGasRateInCalculations(False)
                    If Not Double.IsNaN(StepMaxRate) Then
                        LiftGasRateInInitialStep = StepMaxRate / .NumberOfGasLiftAllocationVariables
                    Else
                        ' With no maximum available (NaN), a fixed total of 5000 is split into the
                        ' steps instead.
                        LiftGasRateInInitialStep = 5000 / .NumberOfGasLiftAllocationVariables
                    End If
                End With
                Dim GasToBeAdded As Double = LiftGasRate
                Dim StepNumber As Integer = 0
                ' The loop stops after NumberOfGasLiftAllocationVariables steps, so lift gas
                ' beyond that many full steps adds nothing to the pressure.
                Do While GasToBeAdded > 0 And StepNumber < ForecastProperties.NumberOfGasLiftAllocationVariables
                    If GasToBeAdded > LiftGasRateInInitialStep Then
                        InstantaneousBhp += LiftGasRateInInitialStep * PipelineTableCalculation.dBhp_dLiftGas(StepNumber)
                        GasToBeAdded -= LiftGasRateInInitialStep
                    Else
                        InstantaneousBhp += GasToBeAdded * PipelineTableCalculation.dBhp_dLiftGas(StepNumber)
                        GasToBeAdded = 0
                    End If
                    StepNumber += 1
                Loop
            End If
            Return InstantaneousBhp
        End Get
    End Property

    ''' <summary>
    ''' Sets the pressure variables/expressions for manifold , pipeline end for this child node
    ''' </summary>
    ''' <remarks>Called from LP-setup, so call after pipeline-end pressure constraints have been set up</remarks>
    Friend Sub SetUpPressureExpressionsForNonBaseNode()
        'Assumes pressure variables have already been set up if they exist.
        If Not (IsProducible And ForecastProperties.IsCalculatingPressures) Then
            ' Both expressions are cleared so that later setup does not use ones left from an
            ' earlier step for a node that is no longer active.
            m_ManifoldPressureLinearExpression = Nothing
            PipelineEndPressureExpression = Nothing
            Exit Sub
        End If
        Dim PipelineEndExpression As LinearExpression
        PipelineEndPressureExpression = New LinearExpression(Me.Name & " - PipelineEnd pressure")
        PipelineEndPressureExpression.AddVariable(1, m_ThpGVar)
        PipelineEndPressureExpression.Constant_Set(ATMOSPHERIC_PRESSURE)
        ' With turndown, the manifold pressure is built on the THP at full pump or compressor
        ' operation. PipelineEndPressureExpression is still built and used by the constraints.
        If ForecastProperties.IsPressureCalcWithTurndown Then
            PipelineEndPressureWithoutTurndownExpression = New LinearExpression(Me.Name & " - PipelineEnd pressure at 100% pump/compressor operation")
            PipelineEndPressureWithoutTurndownExpression.AddVariable(1, m_ThpGwithoutTurndown)
            PipelineEndPressureWithoutTurndownExpression.Constant_Set(ATMOSPHERIC_PRESSURE)
            PipelineEndExpression = PipelineEndPressureWithoutTurndownExpression
        Else
            PipelineEndExpression = PipelineEndPressureExpression
        End If
        'Manifold pressure
        m_ManifoldPressureLinearExpression = New LinearExpression(Me.Name & " pressure at manifold (BHP)")
        With m_ManifoldPressureLinearExpression
            ' Same structure as the instantaneous approximation: THP gradient times the pipeline
            ' end pressure, plus the rate terms and BhpConstant.
            .AddLinearExpression(dBhp_dThp, PipelineEndExpression)
            .AddLinearExpression(1, OilTermForManifoldExpression)
            .AddLinearExpression(1, WaterTermForManifoldExpression)
            .AddLinearExpression(1, GasTermForManifoldExpression)
            If ForecastProperties.PressureCalcType = NodeProperties.PressureCalcTypes.VfpTable _
            AndAlso PipelineTableCalculation IsNot Nothing Then
                ' Lift gas terms are added only when a VFP table is present. Without one, lift gas
                ' has no effect on manifold pressure.
                For i = 0 To ForecastProperties.NumberOfGasLiftAllocationVariables - 1
                    .AddVariable(PipelineTableCalculation.dBhp_dLiftGas(i) * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier,
                        GasLiftAllocationVariables(i))  'This is replaced partway down the well with the gas allocated to that well (not included in base approximation)
                Next
            End If
            .Constant_NeumaierDouble += BhpConstant
        End With
    End Sub
#End Region
#Region "Optimization function, and constraints (set up in children and GOR constraints)"
    ''' <summary>
    ''' The rate multiplier as applied to wells (and nodes); by default it is 1, but for derived classes it may be some function of time or the year.
    ''' </summary>
    Friend Overridable ReadOnly Property RateMultiplierInCurrentTimeStep As Double
        Get
            RateMultiplierInCurrentTimeStep = 1
        End Get
    End Property

    Friend ReadOnly Property FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier As Double
        Get
            ' Turns a calendar-day rate that includes the multiplier into an operating-day rate.
            ' For example, multiplier 1 and uptime 0.9 give 1.111, so 900 per calendar day becomes
            ' 1000 per operating day. Multiplier and uptime must both be non-zero.
            FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier = 1 / (RateMultiplierInCurrentTimeStep * ForecastProperties.Uptime)
        End Get
    End Property

    ''' <summary>
    ''' The objective function consists of the value of fluids produced multiplied by the appropriate fluid weight, and the pressure and cost of any gas lift used.
    ''' </summary>
    ''' <remarks>Fuel gas is not yet included (it would have to be allocated to shared import wells, for example)</remarks>
    Public Overridable Function GetObjectiveFunctionTerm() As LinearExpression
        Dim CalculatedExpression As New LinearExpression(Me.Name & " - objective function term")
        With ForecastProperties
            ' Only a sales point earns fluid value. GHG and power enter as costs with a negative
            ' sign.
            If IsSalesPoint Then
                CalculatedExpression.AddLinearExpression(.OilValue, RateExpressions.Oil)
                CalculatedExpression.AddLinearExpression(.GasValue, RateExpressions.TotalGas)
                CalculatedExpression.AddLinearExpression(.WaterValue, RateExpressions.Water)
                CalculatedExpression.AddLinearExpression(.UdfValue, RateExpressions.UserDefinedFluid)
                CalculatedExpression.AddLinearExpression(-.GhgCost, RateExpressions.GHG)
                CalculatedExpression.AddLinearExpression(-.PowerCost, RateExpressions.PowerSupplied)
            End If
            If Not NoFlowExpressionsNeededToFromStepParent And .TopChoke.FractionToStepParent <> Choke.FractionToStepParentOptions.Fixed Then
                If RateToFromStepParentExpressions IsNot Nothing Then
                    ' Factor slightly below 1 that grows smaller as the ID grows. For example, ID
                    ' 12345 gives about 0.998765, so flow to the step parent is valued about 0.12%
                    ' below its nominal value. IDs must stay below 9999990 for the factor to
                    ' remain positive.
                    Dim BitToSubtractIdBeforeFullCalculation As Double = 1 - FUTUREApplication.Instance.NameToID(Me.Name) / 9999990.0
                    'Give objective a small penalty equal to the parent ID of this node as a fraction of the maximum allowable ID of the parent.  (This is pretty hacky...)
                    'This encourages use of 'tertiary' parents only if they add to production or help with constraints.  
                    'It assumes that all secondary children have lower IDs than their secondary parents, which should be the case if they are entered in the Sdr input file
                    'before the tertiary parent is assigned.   NOTE THAT IT NEEDS TO BE MUCH BIGGER THAN ANY ERRORS IN SOLVING THE OTHER OPTIMIZATION TERMS
                    CalculatedExpression.AddLinearExpression(.ValueOfOilToStepParent * BitToSubtractIdBeforeFullCalculation,
                                                             RateToFromStepParentExpressions.Oil)
                    CalculatedExpression.AddLinearExpression(.ValueOfGasToStepParent * BitToSubtractIdBeforeFullCalculation,
                                                             RateToFromStepParentExpressions.TotalGas)
                    CalculatedExpression.AddLinearExpression(.ValueOfWaterToStepParent * BitToSubtractIdBeforeFullCalculation,
                                                             RateToFromStepParentExpressions.Water)
                End If
            End If
            ' Each allocation variable is charged at the node's average lift gas cost.
            For Each Var In GasLiftAllocationVariables
                CalculatedExpression.AddVariable(-LiftGasCost, Var)
            Next
        End With
        Return CalculatedExpression
    End Function

    ''' <summary>
    ''' Gets the average cost of gas lift for any gas lift to this node.
    ''' </summary>
    ''' <remarks>Forecast level cost is an approximation; if well-level costs are needed for a node then the model needs to be changed to
    ''' allow for this.</remarks>
    Friend Overridable ReadOnly Property LiftGasCost As Double
        Get
            ' Plain average over producible segments, e.g. costs 1, 2 and 3 give 2. With no
            ' producible segments nothing is returned, so the property yields 0 and lift gas
            ' carries no cost.
            Dim ProducibleCount As Integer = ProducibleWellSegments.Count
            If ProducibleCount > 0 Then
                Dim SumOfLiftGasCosts As Double
                For Each producer In ProducibleWellSegments
                    SumOfLiftGasCosts += producer.ParentReservoir.ForecastProperties.LiftGasCost
                Next
                Return SumOfLiftGasCosts / ProducibleCount
            End If
        End Get
    End Property
#End Region
#Region "Pressure Constraints"
    ''' <summary>
    ''' Call after SetUpPressureExpressionsForNonBaseNode for this node and its parent, since
    ''' PipelineEndPressureExpression and the parent's ManifoldPressureLinearExpression are read
    ''' here.
    ''' </summary>
    Friend Sub SetUpPressureConstraints()
        If Not ForecastProperties.IsCalculatingPressures Then Exit Sub
        Dim ParentHasToBeHonoured As Boolean = False
        Dim LimitAppliedIsNotLessConstrainingThanNetworkBoundary As Boolean = False
        Dim StepParentHasToBeHonoured As Boolean = False
        'USING FUNCTIONS ON CONSTRAINTS
        'Add Bhp of the parent to the THP of the segment, possibly inequality
        If Not (ParentNode Is Nothing) AndAlso (ParentNode.IsProducible And ParentNode.ForecastProperties.IsCalculatingPressures) Then
            ParentHasToBeHonoured = True
            Dim ParentConstraint As New Constraint(Me)
            ParentConstraint.Name = Me.Name & " THP and parent BHP"
            ' Compares this node's pipeline-end pressure with the parent's manifold pressure,
            ' against zero.
            ParentConstraint.ConstraintFunction.AddLinearExpression(1, PipelineEndPressureExpression)
            ParentConstraint.ConstraintFunction.AddLinearExpression(-1, ParentNode.ManifoldPressureLinearExpression)
            ParentConstraint.ValueofConstraint = 0
            If ForecastProperties.TopChoke.ControllablePressureDrop Then
                Select Case ParentNetwork.NetworkType
                    Case NetworkTypeList.ftProduction
                        ' In production, a controllable pressure drop lets this node's pressure be
                        ' choked down into the parent, so the pipeline end may be at or above the
                        ' parent's manifold pressure. In injection the direction is reversed.
                        ParentConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    Case Else
                        ParentConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                End Select
            Else 'Inactive TBS (just constrained back for GOR or injection about)
                ' Without a controllable drop the two pressures must be equal.
                ParentConstraint.ConstraintType = Constraint.ConstraintTypes.Equality
            End If
            ' This is a linking constraint, so no shadow price is reported for it.
            ParentConstraint.IsForReportingShadowPrices = False
            ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ParentConstraint)
        End If
        'Set THP to fixed limit if one exists (e.g. for a bean in an input development scenario)
        If Not Double.IsNaN(ForecastProperties.ThpLimit) Then
            Dim ConstraintAtForecastTHP As New Constraint(Me)
            ConstraintAtForecastTHP.Name = Me.Name & " THP fixed limit"
            ConstraintAtForecastTHP.ConstraintFunction.AddLinearExpression(1, PipelineEndPressureExpression)
            ConstraintAtForecastTHP.ValueofConstraint = ForecastProperties.ThpLimit
            ConstraintAtForecastTHP.ConstraintType = ForecastProperties.ThpLimitType
            ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ConstraintAtForecastTHP)
            Select Case ParentNetwork.NetworkType
                Case NetworkTypeList.ftProduction
                    ' A THP limit counts only if it cannot be looser than the boundary. In
                    ' production a pure upper limit does not count; in injection a pure lower
                    ' limit does not count.
                    If ForecastProperties.ThpLimitType <> Constraint.ConstraintTypes.LessThanOrEquals Then LimitAppliedIsNotLessConstrainingThanNetworkBoundary = True
                Case Else
                    If ForecastProperties.ThpLimitType <> Constraint.ConstraintTypes.MoreThanOrEquals Then LimitAppliedIsNotLessConstrainingThanNetworkBoundary = True
            End Select
        End If
        'Set pressure-dependent constraints
        'For clarity, a pressure-dependent constraint is taken as one that allows the designated node to be flowing rather than shut down.
        'A pressure-independent constraint specifies that the node must be shut down (a constraint down unless produced separately).
        'For example, a constraint on a manifold reports the THP of each node as equal to that at the manifold, thus, if the manifold is
        'constrained down, so is the node!  This is also the only differentiator, because a pressure-independent node must be part of a separate
        'scenario requirement to remain constrained down.
        If Not (StepParentNode Is Nothing) AndAlso (StepParentNode.IsProducible And StepParentNode.ForecastProperties.IsCalculatingPressures) Then
            ' A step parent only suppresses the boundary constraint below; no constraint is added
            ' for it here.
            StepParentHasToBeHonoured = True
        End If
        'Setting limit pressure if no other pressure-dependent constraint exists
        If Not (LimitAppliedIsNotLessConstrainingThanNetworkBoundary Or ParentHasToBeHonoured Or StepParentHasToBeHonoured) Then
            Dim ConstraintAtNetworkBoundaryPressure As New Constraint(Me)
            ConstraintAtNetworkBoundaryPressure.Name = Me.Name & " THP subject to network boundary pressure"
            ConstraintAtNetworkBoundaryPressure.ConstraintFunction.AddLinearExpression(1, PipelineEndPressureExpression)
            ConstraintAtNetworkBoundaryPressure.ValueofConstraint = ParentNetwork.ForecastProperties.BoundaryPressure
            Select Case ParentNetwork.NetworkType
                Case NetworkTypeList.ftProduction
                    ' In production the THP must be at least the boundary pressure. For other
                    ' network types it must be at most the boundary pressure.
                    ConstraintAtNetworkBoundaryPressure.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                Case Else
                    ConstraintAtNetworkBoundaryPressure.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
            End Select
            ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ConstraintAtNetworkBoundaryPressure)
        End If
        ' Entity-specific constraints are added after the generic ones.
        SetUpPressureConstraints_EntitySpecific()
    End Sub
#End Region
End Class
