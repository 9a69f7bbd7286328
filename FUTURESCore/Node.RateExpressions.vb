Partial Public Class Node
    Inherits Activity

    Implements IEntityWithGUI 'This is needed to allow easy switching between diagram and spreadsheet modes
    Implements IEntityWithPrimaryDiagram 'This can later be eliminated once MindFusion is decoupled from Node

#Region "Rate Expresssions"

    Friend Overrides Sub SetUpRateExpressions()
        'This sub sets up functions for flows to and from parent, as well as constraints for non-reversible flow in space and activity

#Region "Set up production rate expressions summed from child nodes and wells"

        ' Disabled or non-producible nodes leave every expression and constraint as it was.
        If Me.ForecastProperties.Status = NodeStates.Enabled And Me.IsProducible Then
            ' Reset on every call. Children, the lift-gas source, injection supply, fuel gas
            ' and flare below can set it back to True.
            ProdGasIsIndeterminate = False 'initial setting - changed if this node is producible and has negative, unpredictable flow
            Me.m_PriorEstimateForGasCompositionHasBeenDoneForThisIteration = False

            ' Read once, so every split and constraint below uses the same option.
            Dim effectiveSplitOption = Me.EffectiveFractionToStepParentOption

            Dim GasFuelFromWells, TotalOilFuelFromWells, FlareFromWells, GhgFromWells As LinearExpression

            If Me.IsHeadNode Then
                ' On a head node these expressions are built from FuelGas, FuelOil, Flare and
                ' GHG before a gas-production network replaces those four with new empty
                ' expressions below. They are added back after the local fuel and flare terms,
                ' so this block must stay ahead of that reset.
                GasFuelFromWells = New LinearExpression(Me.Name & " fuel gas", 1, Me.RateExpressions.FuelGas)
                TotalOilFuelFromWells = New LinearExpression(Me.Name & " fuel oil", 1, Me.RateExpressions.FuelOil)
                FlareFromWells = New LinearExpression(Me.Name & " flare", 1, Me.RateExpressions.Flare)
                GhgFromWells = New LinearExpression(Me.Name & " GHG emissions", 1, Me.RateExpressions.GHG)
            End If

            'Add in rates to and from child nodes, and to and from wells
            For Each child In Me.ChildNodes
                If child.IsProducible Then
                    ' Child to-parent expressions must already exist, so child nodes have to
                    ' be processed before this node.
                    Me.RateExpressions.AddToMe(1, child.RateToFromParentExpressions)
                    If Me.ParentModel.TrackOilAndGasComposition Then
                        Me.RateCompositionExpressions.AddToMe(1, child.RateToFromParentCompositionExpressions)
                    End If
                    If child.ProdGasIsIndeterminate Then
                        Me.ProdGasIsIndeterminate = True
                    End If
                End If
            Next

            'Add in gas from step child nodes (assume that children have already been dealt with, and that flows to and from children are already established
            For Each child In Me.StepChildNodes
                ' Step-children flagged NoFlowExpressionsNeededToFromStepParent contribute
                ' nothing here.
                If child.IsProducible AndAlso Not child.NoFlowExpressionsNeededToFromStepParent Then
                    ' Produced Gas from step child nodes needs to be included in the total gas within this node
                    ' - however: Gas allocated to horizontal compressors' may NOT be included in this Node's total gas, so don't add them in here

                    Me.RateExpressions.AddToMe(1, child.RateToFromStepParentExpressions)
                    If Me.ParentModel.TrackOilAndGasComposition Then
                        Me.RateCompositionExpressions.AddToMe(1, child.RateToFromStepParentCompositionExpresssions)
                    End If
                    If child.ProdGasIsIndeterminate Then
                        ' An indeterminate step-child makes this node indeterminate only when
                        ' its step-parent TotalGas still contains variables; a share made only
                        ' of constants stays determinate.
                        If child.RateToFromStepParentExpressions.TotalGas.VariableCoefficients.Count > 0 Then
                            'if child has variable where the fraction is not fixed or is zero
                            Me.ProdGasIsIndeterminate = True
                        End If
                    End If
                End If
            Next

            ' Recreated on each call, so terms from an earlier call are not carried into this
            ' one.
            Me.RateExpressions.PowerUsed = New LinearExpression(Me.Name & " power used")
            Me.RateExpressions.PowerGenerated = New LinearExpression(Me.Name & " power generated")

            ' In gas-production networks the lift-gas, injection, fuel, flare and GHG
            ' expressions are rebuilt here. This must run after the head-node expressions
            ' above and before fuel and flare are added below.
            If Me.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                Me.RateExpressions.LiftGasUsed = New LinearExpression(Me.Name & " lift-gas used")
                ' Each lift-gas allocation variable enters LiftGasUsed, LiftGas and TotalGas
                ' with coefficient 1.
                For Each var In Me.GasLiftAllocationVariables
                    Me.RateExpressions.LiftGasUsed.AddNewVariable(1, var)
                    Me.RateExpressions.LiftGas.AddNewVariable(1, var)
                    Me.RateExpressions.TotalGas.AddNewVariable(1, var)
                Next
                Me.RateExpressions.InjectionGas = New LinearExpression(Me.Name & " injection gas supplied")
                Me.RateExpressions.InjectionWater = New LinearExpression(Me.Name & " injection water supplied")

                Me.RateExpressions.FuelGas = New LinearExpression(Me.Name & " fuel gas")
                Me.RateExpressions.FuelOil = New LinearExpression(Me.Name & " fuel oil")
                Me.RateExpressions.Flare = New LinearExpression(Me.Name & " flare")
                Me.RateExpressions.GHG = New LinearExpression(Me.Name & " GHG emissions")
            End If

            ' Applied after the child sums and lift gas and before fuel, flare and the
            ' step-parent split are added.
            If Me.ForecastProperties.UseTransformationFactors Then
                'modify the RateExpressions set as needed for imposed transformation factors 
                Me.ApplyTransformationFactorsToExpressions()
            End If

            If Me.ForecastProperties.IsLiftGasProvider Then
                'set up lift-gas source expression
                LiftGasSourceExpression = New LinearExpression(Me.Name & " - lift-gas source expression. ")
                ' Without lift gas from parent or step-parent, the source equals this node's
                ' LiftGas; otherwise m_LiftGasSourceVariable carries it.
                If Me.NoLiftGasFromParentOrStepParent Then
                    'lift-gas delivery is simply equal to LGS rate:
                    LiftGasSourceExpression.AddNewLinearExpression(1, Me.RateExpressions.LiftGas)
                Else
                    'LGS rate is split into lift-gas delivery and flaring if not all LGS can be supplied:
                    LiftGasSourceExpression.AddNewVariable(1, Me.m_LiftGasSourceVariable)
                End If
                ' Subtracting the source from TotalGas makes produced gas depend on solver
                ' variables.
                ProdGasIsIndeterminate = True
                Me.RateExpressions.TotalGas.AddLinearExpression(-1, LiftGasSourceExpression)
            End If

            For Each conn In Connectors 'Add in power (and potentially if ref-node is supplying injection gas/water!) supplied from connectors where the reference node is the source node
                ' Only connectors that start at this node add supply from it.
                If conn.SourceNode Is Me Then
                    If Not conn.PowerSupplyVariable Is Nothing Then
                        Me.RateExpressions.PowerSupplied.AddNewVariable(1, conn.PowerSupplyVariable)
                    End If

                    If Not conn.InjectionSupplyVariable Is Nothing Then
                        ' Gas-injection end networks draw from TotalGas; any other end network
                        ' draws from Water.
                        If conn.EndNode.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
                            Me.RateExpressions.TotalGas.AddNewVariable(-1, conn.InjectionSupplyVariable)
                            Me.RateExpressions.InjectionGas.AddNewVariable(1, conn.InjectionSupplyVariable)
                            ProdGasIsIndeterminate = True
                        Else
                            Me.RateExpressions.Water.AddNewVariable(-1, conn.InjectionSupplyVariable)
                            Me.RateExpressions.InjectionWater.AddNewVariable(1, conn.InjectionSupplyVariable)
                        End If
                    End If

                End If
            Next

            Me.SetUpPowerUsedExpression()

            Dim Temp = New LinearExpression("Temp") 'used as a store for power demanded, and then for the amount of power demanded which can be supplied by the power grid or a power generator.
            Dim FuelGasTemp = New LinearExpression("Temp") 'used as a store for fuel gas demands along the way and finally the actual fuel gas expression
            Dim FuelOilTemp = New LinearExpression("Temp") 'used as a store for fuel oil demand from power generators and the actual fuel oil expression

            'Add in fuel gas and flare expressions
            Me.RateExpressions.FuelGas.AddToConstant(ForecastProperties.FuelGasRateConstant * Me.FuelConsumptionMultiplierAfterPlannedChanges * Me.ForecastProperties.FactorToExpressConstraintsInCalendarDays)
            Me.RateExpressions.FuelOil.AddToConstant(ForecastProperties.FuelOilRateConstant * Me.FuelConsumptionMultiplierAfterPlannedChanges * Me.ForecastProperties.FactorToExpressConstraintsInCalendarDays)

            If Me.ForecastProperties.IsPowerGenerator Then
                Me.RateExpressions.PowerGenerated.AddNewVariable(1, Me.PowerGeneratorVariable)
                ' Generator fuel is per kW of the generator variable, scaled by the same
                ' multiplier but not by the calendar-day factor.
                Me.RateExpressions.FuelGas.AddNewVariable(Me.ForecastProperties.FuelGas_Per_kW * Me.FuelConsumptionMultiplierAfterPlannedChanges, Me.PowerGeneratorVariable)
                Me.RateExpressions.FuelOil.AddNewVariable(Me.ForecastProperties.FuelOil_Per_kW * Me.FuelConsumptionMultiplierAfterPlannedChanges, Me.PowerGeneratorVariable)
            End If
            ' Skipping empty fuel keeps ProdGasIsIndeterminate unchanged when the node burns
            ' no fuel gas.
            If Not Me.RateExpressions.FuelGas.IsZero Then
                Me.RateExpressions.TotalGas.AddLinearExpression(-1, Me.RateExpressions.FuelGas)
                ProdGasIsIndeterminate = True
                ' Non-head nodes also add their fuel gas to the head node's FuelGas, while
                ' their own TotalGas is still reduced by it.
                If Not Me.IsHeadNode Then
                    Me.ParentNetwork.HeadNode.RateExpressions.FuelGas.AddLinearExpression(1, Me.RateExpressions.FuelGas)
                End If
            End If

            '3/11/2023 - If there was fuel for CT or diesel IN generators in the original production system, then if those generators are turned off
            '           after a temporary chokeback, the use of diesel fuel will show up in this node's parent's OIL total - this may seem strange to the user
            '           but is consistent with the way the liquids fuel for CT or diesel IN generators has been accounted for in the original production system model. 
            If Not Me.RateExpressions.FuelOil.IsZero Then
                ' Fuel oil reduces Oil but, unlike fuel gas, does not mark produced gas
                ' indeterminate.
                Me.RateExpressions.Oil.AddLinearExpression(-1, Me.RateExpressions.FuelOil)
                If Not Me.IsHeadNode Then
                    Me.ParentNetwork.HeadNode.RateExpressions.FuelOil.AddLinearExpression(1, Me.RateExpressions.FuelOil)
                End If
            End If

            'Add in a flare expression
            Dim FlareFraction, FlareConstant As Double
            FlareFraction = ForecastProperties.FlareFraction
            FlareConstant = ForecastProperties.FlareRateConstant

            ' A flare is built only when the fraction or the constant is positive; zero or
            ' negative settings add nothing.
            If FlareFraction > 0 Or FlareConstant > 0 Then
                ' From 0.999 upward the node flares all remaining TotalGas, and this branch
                ' does not add FlareConstant.
                If FlareFraction < 0.999 Then
                    ' TotalGas here is already net of the lift-gas source, injection supply
                    ' and fuel gas, so the fraction applies to gas after those draws. Example:
                    ' 100 TotalGas, fraction 0.2 and a scaled constant of 5 give a flare of 25
                    ' and leave 75.
                    Me.RateExpressions.Flare.AddNewLinearExpression(FlareFraction, Me.RateExpressions.TotalGas)
                    Me.RateExpressions.Flare.AddToConstant(FlareConstant * ForecastProperties.FactorToExpressConstraintsInCalendarDays)
                Else
                    Me.RateExpressions.Flare.AddNewLinearExpression(1, Me.RateExpressions.TotalGas)
                    '2/3/2023 - it is ossible for a flare constant to have to flare an amount of ccooming from a step-child, so set up a constraint flare >= 0
                    Dim apc As New Constraint(Me)
                    apc.Name = Me.Name & " - flare (of all remaining gas) >= 0"
                    apc.ConstraintFunction.AddLinearExpression(1, Me.RateExpressions.Flare)
                    apc.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    apc.ValueofConstraint = 0
                    apc.IsForReportingShadowPrices = False
                    Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(apc)
                End If
                ' In the flare-all branch this subtraction leaves TotalGas at zero.
                Me.RateExpressions.TotalGas.AddLinearExpression(-1, Me.RateExpressions.Flare)
                ProdGasIsIndeterminate = True
                If Not Me.IsHeadNode Then
                    ' Non-head flare is also added to the head node's Flare.
                    Me.ParentNetwork.HeadNode.RateExpressions.Flare.AddLinearExpression(1, Me.RateExpressions.Flare)
                End If
            End If

            ' The head-node expressions taken at the start are added back after the local
            ' terms, so head-node totals hold both.
            If Me.IsHeadNode Then
                'Add in fuel gas, flare and GHG expressions that may be needed from wells
                Me.RateExpressions.FuelGas.AddLinearExpression(1, GasFuelFromWells)
                Me.RateExpressions.FuelOil.AddLinearExpression(1, TotalOilFuelFromWells)
                Me.RateExpressions.Flare.AddLinearExpression(1, FlareFromWells)
                Me.RateExpressions.GHG.AddLinearExpression(1, GhgFromWells)
            End If

            ' ProducedGas is cleared here and rebuilt from TotalGas at the end, after every
            ' subtraction.
            If Me.ProdGasIsIndeterminate Then
                Me.RateExpressions.ProducedGas = New LinearExpression(Me.Name & " - produced gas (indeterminate)")
            End If

            If Me.ForecastProperties.IsGhgSource Then
                'Adjust and add in GHG sources (distinct from use of GHG by turbines etc.)
                SetUpGhgSourceExpression()

                ' Non-head GHG sources also add their GHG to the head node's GHG.
                If Not Me.IsHeadNode Then
                    'Include GHG emissions in parent's output
                    ParentNetwork.HeadNode.RateExpressions.GHG.AddLinearExpression(1, Me.RateExpressions.GHG)
                End If
            End If

#End Region
            ' Step-parent sets are created only when this node needs them.
            If Not Me.NoFlowExpressionsNeededToFromStepParent Then
                'Rate expressions needed for the variables split between Step Parent and Parent
                Me.RateToFromStepParentExpressions = New RateExpressionsSet
                If Me.ParentModel.TrackOilAndGasComposition Then
                    Me.RateToFromStepParentCompositionExpresssions = New CompositionExpressionsSet
                End If

#Region "Node datum pressure and known lift-gas allocation"
                ' With no parent flow expressions needed, the whole rate set, power and
                ' lift-gas terms included, is assigned to the step-parent, so the parent set
                ' built below as total minus step-parent starts from zero.
                If Me.NoFlowExpressionsNeededToFromParent Then
                    'Node has a fixed datum pressure and constant rates of lift-gas allocation, so the  full ProductionRate is to/from Parent, and there is no need for a chokeback to Step Parent, or flow to/ from
                    Me.RateToFromStepParentExpressions.AddToMe(1, Me.RateExpressions)
                    If Me.ParentModel.TrackOilAndGasComposition Then
                        Me.RateToFromStepParentCompositionExpresssions.AddToMe(1, Me.RateCompositionExpressions)
                    End If
                    'also, there is no need for reversed flow constraint in space
                Else
#End Region


                    Me.AddVariablesToFlowFromStepParentExpressions()

                    'code to separate out to/from parent from to/from Step Parent
                    'Get and use the RateExpressions of child nodes

                    'calculate Rate (ie. node total production of liquid and gas) to/from Step Parent

                    Dim LastNonZeroOil, LastNonZeroGas, LastNonZeroWater, LastNonZeroUdf As Double
                    Dim LastNonZeroOilToParent, LastNonZeroGasToParent, LastNonZeroWaterToParent As Double

                    ' Fixed split: the step-parent receives 1 minus the carry-through factor
                    ' of each stream, and the parent keeps the rest through the subtraction
                    ' further down. Example: OilCarryThroughFactor 0.7 on 100 oil sends 30 to
                    ' the step-parent and leaves 70 for the parent.
                    If effectiveSplitOption = Choke.FractionToStepParentOptions.Fixed Then
                        'remainder of production rate goes to Parent
                        Me.RateToFromStepParentExpressions.Oil.AddLinearExpression(1 - Me.ForecastProperties.TopChoke.OilCarryThroughFactor, Me.RateExpressions.Oil)
                        Me.RateToFromStepParentExpressions.TotalGas.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateExpressions.TotalGas)
                        ' ProducedGas is split only when it is determinate; when indeterminate
                        ' it was replaced by an empty expression and is rebuilt from TotalGas
                        ' at the end.
                        If Not Me.ProdGasIsIndeterminate Then
                            Me.RateToFromStepParentExpressions.ProducedGas.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateExpressions.ProducedGas)
                        End If
                        ' Gas components and gas mass follow GasCarryThroughFactor; only oil
                        ' mass follows OilCarryThroughFactor.
                        If Me.ParentModel.TrackOilAndGasComposition Then
                            Me.RateToFromStepParentCompositionExpresssions.CO2.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateCompositionExpressions.CO2)
                            Me.RateToFromStepParentCompositionExpresssions.H2S.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateCompositionExpressions.H2S)
                            Me.RateToFromStepParentCompositionExpresssions.Other.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateCompositionExpressions.Other)
                            Me.RateToFromStepParentCompositionExpresssions.C1.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateCompositionExpressions.C1)
                            Me.RateToFromStepParentCompositionExpresssions.C2.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateCompositionExpressions.C2)
                            Me.RateToFromStepParentCompositionExpresssions.C3.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateCompositionExpressions.C3)
                            Me.RateToFromStepParentCompositionExpresssions.C4.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateCompositionExpressions.C4)
                            Me.RateToFromStepParentCompositionExpresssions.C5.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateCompositionExpressions.C5)
                            Me.RateToFromStepParentCompositionExpresssions.C6.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateCompositionExpressions.C6)
                            Me.RateToFromStepParentCompositionExpresssions.C7.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateCompositionExpressions.C7)
                            Me.RateToFromStepParentCompositionExpresssions.N2.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateCompositionExpressions.N2)
                            Me.RateToFromStepParentCompositionExpresssions.GasMass.AddLinearExpression(1 - ForecastProperties.TopChoke.GasCarryThroughFactor, Me.RateCompositionExpressions.GasMass)
                            Me.RateToFromStepParentCompositionExpresssions.OilMass.AddLinearExpression(1 - ForecastProperties.TopChoke.OilCarryThroughFactor, Me.RateCompositionExpressions.OilMass)
                        End If
                        Me.RateToFromStepParentExpressions.Water.AddLinearExpression(1 - ForecastProperties.TopChoke.WaterCarryThroughFactor, Me.RateExpressions.Water)
                        Me.RateToFromStepParentExpressions.UserDefinedFluid.AddLinearExpression(1 - ForecastProperties.TopChoke.UdfCarryThroughFactor, Me.RateExpressions.UserDefinedFluid)
                        '2/3/2023 - if the fraction to parent is 100%, then force the flow to step-parent to be zero (even if it is possible to split Gas between flare and lift-gas allocation etc.)
                        If Not Me.StepParentNode Is Nothing AndAlso Not Me.StepParentNode.IsProducible Then
                            Dim FlowToStepParentZeroConstraint As New Constraint(Me)
                            FlowToStepParentZeroConstraint.Name = Me.Name & " - flow to Step-Parent = 0"
                            With FlowToStepParentZeroConstraint.ConstraintFunction
                                .AddLinearExpression(1, Me.RateToFromStepParentExpressions.Oil)
                                .AddLinearExpression(1, Me.RateToFromStepParentExpressions.Water)
                                .AddLinearExpression(1, Me.RateToFromStepParentExpressions.TotalGas)
                            End With
                            FlowToStepParentZeroConstraint.ConstraintType = Constraint.ConstraintTypes.Equality
                            FlowToStepParentZeroConstraint.ValueofConstraint = 0
                            FlowToStepParentZeroConstraint.IsForReportingShadowPrices = False
                            Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(FlowToStepParentZeroConstraint)
                        End If
                    Else
                        ' ************ effective fraction to step parent is not fixed ********

                        If effectiveSplitOption = Choke.FractionToStepParentOptions.VariableFractions Then
                            'remaining split between Parent and Step-Parent is determined in apportionment algorithm 
                            If Me.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                                'then add in variables etc. 
                                'Note that there need to be keys in the spreadsheets for step-children (a reverse flow constraint in space is only dealt with in a variable-split for a step-child which flows into the ref node in the Gas GatheringS system)

                                Dim ApcVariable As Variable
                                ' Only gas-production networks get variables under this
                                ' option. A "To" variable is made per stream only when the
                                ' step-parent can receive it and the node's stream is not
                                ' empty; the matching "From" variable, entered with -1, exists
                                ' only when ReversibleStepParentFlow is set.
                                If Me.StepParentNode.IsCapableOfReceivingFlow.Oil And Not Me.RateExpressions.Oil.IsZero Then
                                    ApcVariable = New Variable(Me.Name & " oil To Step parent")
                                    ApcVariable.Tag = Me
                                    Me.RateToFromStepParentExpressions.Oil.AddVariable(1, ApcVariable)
                                    If Me.ForecastProperties.ReversibleStepParentFlow Then
                                        ApcVariable = New Variable(Me.Name & " oil From Step parent")
                                        ApcVariable.Tag = Me
                                        Me.RateToFromStepParentExpressions.Oil.AddVariable(-1, ApcVariable)
                                    End If
                                End If
                                If Me.StepParentNode.IsCapableOfReceivingFlow.TotalGas And Not Me.RateExpressions.TotalGas.IsZero Then
                                    ApcVariable = New Variable(Me.Name & " total gas To Step parent")
                                    ApcVariable.Tag = Me
                                    Me.RateToFromStepParentExpressions.TotalGas.AddVariable(1, ApcVariable)
                                    If Me.ForecastProperties.ReversibleStepParentFlow Then
                                        ApcVariable = New Variable(Me.Name & " total gas From Step parent")
                                        ApcVariable.Tag = Me
                                        Me.RateToFromStepParentExpressions.TotalGas.AddVariable(-1, ApcVariable)
                                    End If
                                End If
                                If Me.StepParentNode.IsCapableOfReceivingFlow.Water And Not Me.RateExpressions.Water.IsZero Then
                                    ApcVariable = New Variable(Me.Name & " water To Step parent")
                                    ApcVariable.Tag = Me
                                    Me.RateToFromStepParentExpressions.Water.AddVariable(1, ApcVariable)
                                    If Me.ForecastProperties.ReversibleStepParentFlow Then
                                        ApcVariable = New Variable(Me.Name & " water From Step parent")
                                        ApcVariable.Tag = Me
                                        Me.RateToFromStepParentExpressions.Water.AddVariable(-1, ApcVariable)
                                    End If
                                End If
                                ' The user-defined fluid always gets both a +1 and a -1
                                ' variable, whatever ReversibleStepParentFlow says.
                                If Me.StepParentNode.IsCapableOfReceivingFlow.UserDefinedFluid And Not Me.RateExpressions.UserDefinedFluid.IsZero Then
                                    ApcVariable = New Variable(Me.Name & " user-defined positive rate To Step parent")
                                    ApcVariable.Tag = Me
                                    Me.RateToFromStepParentExpressions.UserDefinedFluid.AddVariable(1, ApcVariable)
                                    'For a user-defined fluid, a negative rate may represent a disposal of fluid back to Parent's Step Child, or
                                    'Parent's Step Parent - this is flow From Step Parent, but if the user-defined fuid variable is negative, then for
                                    'mass-balance purposes, it is flow To Step Parent or negative flow From Parent:
                                    ApcVariable = New Variable(Me.Name & " user-defined negative flow To Step parent")
                                    ApcVariable.Tag = Me
                                    Me.RateToFromStepParentExpressions.UserDefinedFluid.AddVariable(-1, ApcVariable)
                                End If
                            End If
                        Else
                            'Single variable fraction type for this node - set up a variable whose sign alone will determine whether flow is from parent or to step-parent
                            Dim ApcVariable As New Variable(Me.Name & " fluid To Step parent")
                            ' One variable shared by oil, gas, water and UDF through the
                            ' fractions below; its sign sets the direction.
                            ApcVariable.Tag = Me
                            'set rates to either the rates at the last encounter of a non-zero rate, or zero:

                            LastNonZeroOil = LastNonZeroRatesCD.Oil
                            LastNonZeroGas = LastNonZeroRatesCD.TotalGas
                            LastNonZeroWater = LastNonZeroRatesCD.Water
                            LastNonZeroUdf = LastNonZeroRatesCD.UserDefinedFluid
                            LastNonZeroOilToParent = LastNonZeroRatesToParentCD.Oil
                            LastNonZeroGasToParent = LastNonZeroRatesToParentCD.TotalGas
                            LastNonZeroWaterToParent = LastNonZeroRatesToParentCD.Water

                            ' Streams this node cannot receive, or that are empty, are dropped
                            ' from the history so they get no share.
                            If Not Me.IsCapableOfReceivingFlow.Oil Or Me.RateExpressions.Oil.IsZero Then
                                LastNonZeroOil = 0
                                LastNonZeroOilToParent = 0
                            End If
                            If Not Me.IsCapableOfReceivingFlow.TotalGas Or Me.RateExpressions.TotalGas.IsZero Then
                                LastNonZeroGas = 0
                                LastNonZeroGasToParent = 0
                            End If
                            If Not Me.IsCapableOfReceivingFlow.Water Or Me.RateExpressions.Water.IsZero Then
                                LastNonZeroWater = 0
                                LastNonZeroWaterToParent = 0
                            End If
                            If Not Me.IsCapableOfReceivingFlow.UserDefinedFluid Or Me.RateExpressions.UserDefinedFluid.IsZero Then
                                LastNonZeroUdf = 0
                            End If
                            ' the variable's sign determines the direction of flow, and also the amount of flow
                            'So, set:
                            'Fraction := LastNonZeroOil / (LastNonZeroOil + LastNonZeroGas + LastNonZeroWater) - this is used for oil
                            'Fraction2 := LastNonZeroGas / (LastNonZeroOil + LastNonZeroGas + LastNonzeroWater) - this applies to gas rates
                            'Fraction3 := LastNonZeroUdf / (LastNonZeroOil + LastNonZeroGas + LastNonzeroWater) - this applies to User-Define-Fluid rates if not zero
                            'If all of these rates are zero, the fractions are based on the weighted producing capacity of the wells

                            Dim RateSumCD = LastNonZeroOil + LastNonZeroGas + LastNonZeroWater
                            ' The part of the last non-zero total that did not go to the
                            ' parent. Example: a total of 100 with 70 to the parent leaves 30.
                            Dim RateSumToStepParentCD = RateSumCD - (LastNonZeroOilToParent + LastNonZeroWaterToParent + LastNonZeroGasToParent)

                            Dim separateFraction, separateFraction2, separateFraction3 As Double

                            ' With no usable history, each well's MaxFluidRateCD weighted by
                            ' OFR, WFR and PGFR sets the fractions.
                            If RateSumCD <= 0 Then
                                'zero rates for this node - the weighted producing capacity of the wells must be used for fraction calculations


                                Dim WeightedProducingCapacityOilToPlatform As Double = 0
                                Dim WeightedProducingCapacityGas As Double = 0
                                Dim WeightedProducingCapacityWater As Double = 0
                                Dim WeightedProducingCapacityUdf As Double = 0
                                Dim SumWeightedProducingCapacity As Double

                                For Each wellSegment In Me.ProducibleWellSegments
                                    ' NaN would carry into every sum and every fraction, so
                                    ' wells without a computed MaxFluidRateCD are skipped.
                                    If Not Double.IsNaN(wellSegment.MaxFluidRateCD) Then '2/3/2023 - Don't add in capacity if the well MaxFluidRateCD is as yet to be calculated - since NaN*0 = NaN - which then screws up the weighting fractions!
                                        WeightedProducingCapacityOilToPlatform += wellSegment.MaxFluidRateCD * wellSegment.OFR
                                        WeightedProducingCapacityWater += wellSegment.MaxFluidRateCD * wellSegment.WFR
                                        WeightedProducingCapacityGas += wellSegment.MaxFluidRateCD * wellSegment.PGFR
                                        ' UDF capacity weights OFR, PGFR and WFR by the well's
                                        ' own UDF weights.
                                        WeightedProducingCapacityUdf += wellSegment.MaxFluidRateCD * (wellSegment.OFR * wellSegment.ForecastProperties.UdfOilWeight + wellSegment.PGFR * wellSegment.ForecastProperties.UdfProdGasWeight + wellSegment.WFR * wellSegment.ForecastProperties.UdfWaterWeight)
                                    End If
                                Next

                                If Not Me.IsCapableOfReceivingFlow.Oil Or Me.RateExpressions.Oil.IsZero Then
                                    'if oil rates are zero or oil cannot flow to parent from the current node, then oil capacity should not be included in the apportionment
                                    WeightedProducingCapacityOilToPlatform = 0
                                End If

                                If Not Me.IsCapableOfReceivingFlow.TotalGas Or Me.RateExpressions.TotalGas.IsZero Then
                                    WeightedProducingCapacityGas = 0
                                End If

                                If Not Me.IsCapableOfReceivingFlow.Water Or Me.RateExpressions.Water.IsZero Then
                                    WeightedProducingCapacityWater = 0
                                End If

                                If Not Me.IsCapableOfReceivingFlow.UserDefinedFluid Or Me.RateExpressions.UserDefinedFluid.IsZero Then
                                    WeightedProducingCapacityUdf = 0
                                End If

                                ' UDF capacity is left out of the sum, as in RateSumCD.
                                SumWeightedProducingCapacity = WeightedProducingCapacityOilToPlatform + WeightedProducingCapacityGas + WeightedProducingCapacityWater

                                ' If no well contributes, all three fractions stay zero; oil,
                                ' gas and UDF get no variable and water takes the whole
                                ' variable.
                                If SumWeightedProducingCapacity > 0 Then 'Set separate multiplicative factors for weighting each fluid split's sign determination and to be used in following calculations of coefficients
                                    separateFraction = (WeightedProducingCapacityOilToPlatform) / SumWeightedProducingCapacity
                                    separateFraction2 = (WeightedProducingCapacityGas) / SumWeightedProducingCapacity
                                    separateFraction3 = (WeightedProducingCapacityUdf) / SumWeightedProducingCapacity
                                End If
                            Else
                                'set constants used in following blocks from the last non-zero rates
                                separateFraction = LastNonZeroOil / RateSumCD 'separateFraction is used for oil
                                separateFraction2 = LastNonZeroGas / RateSumCD 'separateFraction2 is used for gas
                                separateFraction3 = LastNonZeroUdf / RateSumCD
                            End If

                            ' Only a positive fraction gives a stream a share of the variable.
                            If separateFraction > 0 Then
                                With Me.RateToFromStepParentExpressions.Oil
                                    .AddNewVariable(separateFraction, ApcVariable)
                                    ' Correction terms are added only when there is a non-zero
                                    ' rate history and negative rates were last met in this
                                    ' single-variable split at the start of the current time
                                    ' step. Example: RateSumCD 100, RateSumToStepParentCD 30
                                    ' and separateFraction 0.6 add 0.3 × Oil and subtract 0.18
                                    ' × (Oil + Water + TotalGas).
                                    If RateSumCD > 0 And m_DateOfLastEncounterOfNegativeRatesInSingleVariableSplit = Me.ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep Then
                                        'if there are negative oil, water or gas rates being allocated to Step-parent, then go back to Parent 
                                        Dim multiplicativeFactor As Double = RateSumToStepParentCD * separateFraction
                                        .AddLinearExpression(RateSumToStepParentCD / RateSumCD, RateExpressions.Oil)
                                        .AddLinearExpression(-multiplicativeFactor / RateSumCD, RateExpressions.Oil)
                                        .AddLinearExpression(-multiplicativeFactor / RateSumCD, RateExpressions.Water)
                                        .AddLinearExpression(-multiplicativeFactor / RateSumCD, RateExpressions.TotalGas)
                                    End If
                                End With
                            End If

                            If separateFraction2 > 0 Then
                                With Me.RateToFromStepParentExpressions.TotalGas
                                    .AddNewVariable(separateFraction2, ApcVariable)
                                    If RateSumCD > 0 And m_DateOfLastEncounterOfNegativeRatesInSingleVariableSplit = Me.ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep Then
                                        'if total production is greater than zero, but production to parent is negative - then allocate gas from Step Parent back to Parent
                                        Dim multiplicativeFactor As Double = RateSumToStepParentCD * separateFraction2 'empirical  
                                        .AddLinearExpression(RateSumToStepParentCD / RateSumCD, RateExpressions.TotalGas)
                                        .AddLinearExpression(-multiplicativeFactor / RateSumCD, RateExpressions.Oil)
                                        .AddLinearExpression(-multiplicativeFactor / RateSumCD, RateExpressions.Water)
                                        .AddLinearExpression(-multiplicativeFactor / RateSumCD, RateExpressions.TotalGas)
                                    End If
                                End With
                            End If
                            If separateFraction3 > 0 Then
                                With Me.RateToFromStepParentExpressions.UserDefinedFluid
                                    .AddNewVariable(separateFraction3, ApcVariable)
                                    If RateSumCD > 0 And m_DateOfLastEncounterOfNegativeRatesInSingleVariableSplit = Me.ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep Then
                                        'if total production is greater than zero, but production to parent is negative - then allocate fluid from Step Parent back to Parent
                                        Dim multiplicativeFactor As Double = RateSumToStepParentCD * separateFraction3 'empirical  
                                        .AddLinearExpression(RateSumToStepParentCD / RateSumCD, RateExpressions.UserDefinedFluid)
                                        .AddLinearExpression(-multiplicativeFactor / RateSumCD, RateExpressions.Oil)
                                        .AddLinearExpression(-multiplicativeFactor / RateSumCD, RateExpressions.Water)
                                        .AddLinearExpression(-multiplicativeFactor / RateSumCD, RateExpressions.TotalGas)
                                    End If
                                End With
                            End If

                            'now that coefficient for oil, gas and UDF have been be established above, allocate the remainder of the rates to Step Parent to water
                            With Me.RateToFromStepParentExpressions
                                ' Water takes the variable minus the oil and gas expressions
                                ' already built, so oil + gas + water to the step-parent
                                ' always equals the single variable, whatever correction terms
                                ' were added above. Example: fractions 0.6 and 0.3 leave water
                                ' with 0.1 of the variable. The user-defined fluid share is
                                ' outside this balance.
                                .Water.AddNewVariable(1, ApcVariable)
                                .Water.AddLinearExpression(-1, .Oil)
                                .Water.AddLinearExpression(-1, .TotalGas)
                            End With

                        End If

                        ' Run for both non-fixed options, after the oil and gas step-parent
                        ' expressions exist.
                        Me.SetUpGasComponentExpressionsInVariableSplit()

                        Me.SetUpOilMassExpressionsInVariableSplit()

                    End If

                End If 'End of expressions needed for to and from Step Parent

                'Now calculate Rate to/from Parent from data above
            End If

            Me.RateToFromParentExpressions = New RateExpressionsSet

            ' Parent flow is the total minus step-parent flow, so the two always add back to
            ' the node total. Example: 100 total with 30 to the step-parent leaves 70 to the
            ' parent.
            Me.RateToFromParentExpressions.AddToMe(1, Me.RateExpressions)
            Me.RateToFromParentExpressions.AddToMe(-1, Me.RateToFromStepParentExpressions)

            If Me.ParentModel.TrackOilAndGasComposition Then
                Me.RateToFromParentCompositionExpressions = New CompositionExpressionsSet

                Me.RateToFromParentCompositionExpressions.AddToMe(1, Me.RateCompositionExpressions)
                ' The step-parent composition set exists only when step-parent expressions
                ' were built.
                If Not Me.RateToFromStepParentCompositionExpresssions Is Nothing Then
                    Me.RateToFromParentCompositionExpressions.AddToMe(-1, Me.RateToFromStepParentCompositionExpresssions)
                End If
            End If

#Region "Special lift-gas, injection and power rates"

            If Me.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                ' The lift-gas source and generator output are taken out of what passes to the
                ' parent.
                If Not Me.LiftGasSourceExpression Is Nothing Then ' then remove lift-gas source rate from parent's LiftGas to parent expression:
                    Me.RateToFromParentExpressions.LiftGas.AddLinearExpression(-1, Me.LiftGasSourceExpression)
                End If
                If Not Me.PowerGeneratorVariable Is Nothing Then
                    Me.RateToFromParentExpressions.PowerSupplied.AddVariable(-1, Me.PowerGeneratorVariable)
                End If
            Else
                ' In other networks every connector's power and injection supply is subtracted
                ' from the flow to the parent.
                For Each conn In Me.Connectors
                    If Not conn.PowerSupplyVariable Is Nothing Then
                        Me.RateToFromParentExpressions.PowerSupplied.AddVariable(-1, conn.PowerSupplyVariable)
                    End If
                    If Not conn.InjectionSupplyVariable Is Nothing Then
                        If Me.ParentNetwork.NetworkType = NetworkTypeList.ftWaterInjection Then
                            'power and injection water have been accumulated in the rate expressions for this (sub-)node
                            Me.RateToFromParentExpressions.InjectionWater.AddVariable(-1, conn.InjectionSupplyVariable)
                        Else
                            'gas has been added to the node's injection gas expression
                            Me.RateToFromParentExpressions.InjectionGas.AddVariable(-1, conn.InjectionSupplyVariable)
                        End If
                    End If
                Next
            End If
#End Region


#Region "Constraints to Parent"
            Dim ReverseOilFlowFromParentProhibited, ReverseGasFlowFromParentProhibited,
                ReverseWaterFlowFromParentProhibited, PreventReversedFlowFromReversedChild As Boolean

            'constraints requiring that flow to Parent cannot be backwards between/within only SOME flow modelling times:
            'apply to gaslift flows before gas-lift networks are actually modelled

            ReverseOilFlowFromParentProhibited = False
            ReverseGasFlowFromParentProhibited = False
            ReverseWaterFlowFromParentProhibited = False
            ' These per-stream limits apply only to non-fixed splits. The flags record which
            ' limits were added, so the general groups below do not add a second one for the
            ' same stream.
            If Not Me.NoFlowExpressionsNeededToFromStepParent AndAlso Not effectiveSplitOption = Choke.FractionToStepParentOptions.Fixed Then
                'if flow between Parent and StepParent can be any value, then constraints are needed if there are no variables 
                Dim ReverseFlowToParentLimit As Double
                If effectiveSplitOption = Choke.FractionToStepParentOptions.SingleVariableFraction Then
                    ' The single-variable split lets flow to the parent reach -0.1 instead of
                    ' 0.
                    ReverseFlowToParentLimit = -1 * 0.1 'allow a little bit of wiggle, because of step size issues.
                Else
                    ReverseFlowToParentLimit = 0
                End If

                ' Eligibility is judged by the step-parent's ability to receive the stream,
                ' and the limit is dropped when ReversibleParentFlow is set.
                If Me.StepParentNode.IsCapableOfReceivingFlow.Oil And Not Me.ForecastProperties.ReversibleParentFlow Then
                    'Add constraint: oil From parent > = 0
                    Dim ReverseFlowFromParentDisallowed As New Constraint(Me)
                    ReverseFlowFromParentDisallowed.Name = Me.Name & " - oil To parent >= 0"
                    ReverseFlowFromParentDisallowed.ConstraintFunction.AddLinearExpression(1, Me.RateToFromParentExpressions.Oil)
                    ReverseFlowFromParentDisallowed.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    ReverseFlowFromParentDisallowed.ValueofConstraint = ReverseFlowToParentLimit
                    ReverseFlowFromParentDisallowed.IsForReportingShadowPrices = False
                    Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ReverseFlowFromParentDisallowed)
                    ReverseOilFlowFromParentProhibited = True
                End If

                If Me.StepParentNode.IsCapableOfReceivingFlow.TotalGas And Not Me.ForecastProperties.ReversibleParentFlow Then
                    'Add constraint: total gas From parent > = 0 - NOTE: only for variable splits
                    'Add constraint: Total gas (including ProdGasIsIndeterminate) >= 0
                    Dim ReverseFlowFromParentDisallowed As New Constraint(Me)
                    ReverseFlowFromParentDisallowed.Name = Me.Name & " - total gas To parent >= 0"

                    ReverseFlowFromParentDisallowed.ConstraintFunction.AddLinearExpression(1, Me.RateToFromParentExpressions.TotalGas)
                    ReverseFlowFromParentDisallowed.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    ReverseFlowFromParentDisallowed.ValueofConstraint = ReverseFlowToParentLimit
                    ReverseFlowFromParentDisallowed.IsForReportingShadowPrices = False
                    Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ReverseFlowFromParentDisallowed)
                    ReverseGasFlowFromParentProhibited = True

                End If

                If Me.StepParentNode.IsCapableOfReceivingFlow.Water And Not Me.ForecastProperties.ReversibleParentFlow Then
                    'Add constraint: Water From parent > = 0
                    Dim ReverseFlowFromParentDisallowed As New Constraint(Me)
                    ReverseFlowFromParentDisallowed.Name = Me.Name & " - water To parent >= 0"
                    ReverseFlowFromParentDisallowed.ConstraintFunction.AddLinearExpression(1, Me.RateToFromParentExpressions.Water)
                    ReverseFlowFromParentDisallowed.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    ReverseFlowFromParentDisallowed.ValueofConstraint = ReverseFlowToParentLimit
                    ReverseFlowFromParentDisallowed.IsForReportingShadowPrices = False
                    Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ReverseFlowFromParentDisallowed)
                    ReverseWaterFlowFromParentProhibited = True
                End If
            End If
            ' Read once and reused by every constraint group below.
            PreventReversedFlowFromReversedChild = Me.IsNeedingPreventionOfReversedFlowToParentFromReversedChild

            'constraints requiring that flow to Parent cannot be backwards between/within ALL flow modelling times:
            'apply to gas-lift allocation /supply, injection (operating beyond plateau pressure) flows etc.

            If Me.IsHeadNode Or Me.ForecastProperties.IsLiftGasProvider Or Me.IsSupplierOfInjectionGas Or
            Me.ForecastProperties.IsUsingFuelGasOrFlare Or PreventReversedFlowFromReversedChild Then
                'If this Node is LGS Provider or injection gas reservoir, it cannot be part of a producing submodel to the surface that is supplying stock tank gasfrom a step-child
                'and there should not be constraints requiring positive flow to parent from a reversed gas stream from a branch of Step Child further up

                If Not ReverseGasFlowFromParentProhibited And Not Me.ForecastProperties.ReversibleParentFlow Then
                    'ie. if there need to be  constraints requiring positive flow to parent from a reversed gas stream from a branch of Step Child further up

                    'Add constraint: Total gas To Parent >= 0
                    Dim TotalGasFromParentPositiveConstraint As New Constraint(Me)
                    ' Added only when the variable-split group above did not already limit gas
                    ' to the parent.
                    TotalGasFromParentPositiveConstraint.Name = Me.Name & " - total gas To parent >= 0"
                    With TotalGasFromParentPositiveConstraint.ConstraintFunction
                        .AddLinearExpression(1, Me.RateToFromParentExpressions.TotalGas)
                    End With
                    TotalGasFromParentPositiveConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    TotalGasFromParentPositiveConstraint.ValueofConstraint = 0
                    TotalGasFromParentPositiveConstraint.IsForReportingShadowPrices = False
                    Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(TotalGasFromParentPositiveConstraint)
                End If
                ' The Nothing test must stay directly before AndAlso. And and AndAlso share
                ' one precedence level, so a False on the left skips the TotalGas access on
                ' the right.
                If effectiveSplitOption = Choke.FractionToStepParentOptions.Fixed And
                    Not Me.ForecastProperties.ReversibleStepParentFlow And
                     Not Me.RateToFromStepParentExpressions Is Nothing AndAlso
                    Not Me.RateToFromStepParentExpressions.TotalGas.IsZero Then
                    'If there is flow between this node and step parent but the step parent is supplied by its parent and is not permitted to be producible from the node (extraction point nodes?),
                    'then that flow must be in one direction only
                    Dim TotalGasToStepParentNonNegative As New Constraint(Me)
                    TotalGasToStepParentNonNegative.Name = Me.Name & " - total gas To step-parent >= 0"
                    With TotalGasToStepParentNonNegative.ConstraintFunction
                        .AddLinearExpression(1, Me.RateToFromStepParentExpressions.TotalGas)
                    End With
                    TotalGasToStepParentNonNegative.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    TotalGasToStepParentNonNegative.ValueofConstraint = 0
                    TotalGasToStepParentNonNegative.IsForReportingShadowPrices = False
                    Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(TotalGasToStepParentNonNegative)
                End If
            End If
            ' Oil to the parent is limited for head nodes, nodes burning fuel oil, and nodes
            ' needing protection from a reversed child.
            If Me.IsHeadNode Or (Me.ForecastProperties.IsPowerGenerator And Me.ForecastProperties.FuelOil_Per_kW > 0) Or Me.ForecastProperties.FuelOilRateConstant > 0 Or PreventReversedFlowFromReversedChild Then
                'add constraints preventing negative oil use if node is supplied by a liquid-fuel turbine, flows between the node and parent cannot be allowed to be negative
                If Not ReverseOilFlowFromParentProhibited And Not Me.ForecastProperties.ReversibleParentFlow Then
                    'Add constraint: Total oil From Parent >= 0
                    Dim TotalOilFromParentPositiveConstraint As New Constraint(Me)
                    TotalOilFromParentPositiveConstraint.Name = Me.Name & " - oil to parent >= 0"
                    With TotalOilFromParentPositiveConstraint.ConstraintFunction
                        .AddLinearExpression(1, Me.RateToFromParentExpressions.Oil)
                    End With
                    TotalOilFromParentPositiveConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    TotalOilFromParentPositiveConstraint.ValueofConstraint = 0
                    TotalOilFromParentPositiveConstraint.IsForReportingShadowPrices = False
                    Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(TotalOilFromParentPositiveConstraint)
                End If
                ' As with gas, the Nothing test before AndAlso guards the Oil access.
                If effectiveSplitOption = Choke.FractionToStepParentOptions.Fixed And
                    Not Me.ForecastProperties.ReversibleStepParentFlow And
                    Not Me.RateToFromStepParentExpressions Is Nothing AndAlso
                    Not Me.RateToFromStepParentExpressions.Oil.IsZero Then
                    'if there is no choke, flows to/from Parent from this node must be included in fraction calculations, but the fraction will be fixed during optimization
                    'so both positive and negative oil rates can be possible
                    'If there is flow between this node and step parent but the step parent is supplied by its parent and is not permitted to be producible from the node (extraction point nodes?),
                    'then that flow must be in one direction only
                    Dim TotalOilToStepParentNonNegative As New Constraint(Me)
                    TotalOilToStepParentNonNegative.Name = Me.Name & " - oil to step-parent >= 0"
                    With TotalOilToStepParentNonNegative.ConstraintFunction
                        .AddLinearExpression(1, Me.RateToFromStepParentExpressions.Oil)
                    End With
                    TotalOilToStepParentNonNegative.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    TotalOilToStepParentNonNegative.ValueofConstraint = 0
                    TotalOilToStepParentNonNegative.IsForReportingShadowPrices = False
                    Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(TotalOilToStepParentNonNegative)
                End If
            End If

            If Me.IsHeadNode Or Me.IsSupplierOfInjectionWater Or PreventReversedFlowFromReversedChild Then
                'flows of water between the node and parent cannot be allowed to be negative
                If Not ReverseWaterFlowFromParentProhibited And Not Me.ForecastProperties.ReversibleParentFlow Then
                    'Add constraint: Total water To Parent >= 0
                    Dim TotalWaterFromParentPositiveConstraint As New Constraint(Me)
                    TotalWaterFromParentPositiveConstraint.Name = Me.Name & " - water to parent >= 0"
                    With TotalWaterFromParentPositiveConstraint.ConstraintFunction
                        .AddLinearExpression(1, Me.RateToFromParentExpressions.Water)
                    End With
                    TotalWaterFromParentPositiveConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    TotalWaterFromParentPositiveConstraint.ValueofConstraint = 0
                    TotalWaterFromParentPositiveConstraint.IsForReportingShadowPrices = False
                    Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(TotalWaterFromParentPositiveConstraint)
                End If
                ' As with gas, the Nothing test before AndAlso guards the Water access.
                If effectiveSplitOption = Choke.FractionToStepParentOptions.Fixed And
                    Not Me.ForecastProperties.ReversibleStepParentFlow And
                Not Me.RateToFromStepParentExpressions Is Nothing AndAlso
                Not Me.RateToFromStepParentExpressions.Water.IsZero Then
                    'if there is no choke, flows to/from Parent from this node must be included in fraction calculations, but the fraction will be fixed during optimization
                    'so both positive and negative water rates can be possible
                    'If there is flow between this node and step parent but the step parent is supplied by its parent and is not permitted to be producible from the node (extraction point nodes?),
                    'then that flow must be in one direction only
                    Dim TotalWaterToStepParentNonNegative As New Constraint(Me)
                    TotalWaterToStepParentNonNegative.Name = Me.Name & " - water to step-parent >= 0"
                    With TotalWaterToStepParentNonNegative.ConstraintFunction
                        .AddLinearExpression(1, Me.RateToFromStepParentExpressions.Water)
                    End With
                    TotalWaterToStepParentNonNegative.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    TotalWaterToStepParentNonNegative.ValueofConstraint = 0
                    TotalWaterToStepParentNonNegative.IsForReportingShadowPrices = False
                    Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(TotalWaterToStepParentNonNegative)
                End If
            End If

            ' The constraint is the sum of qualifying children's TotalGas minus LGS >= 0, so
            ' LGS may not exceed that supply. Example: children with 80 and 40 allow LGS up to
            ' 120. LiftGasSourceExpression is always set here, because the same
            ' IsLiftGasProvider flag built it above.
            If Me.ForecastProperties.IsLiftGasProvider And Not Me.ForecastProperties.IsLiftGasSupply Then
                'If there is lift gas supply coming from the child nodes of an LGS prover, add in a constraint stipulating that LGS must come: LGS rate <= Sum of lift-gas coming directly from child HP nodes
                'NB: this applies ONLY for those child nodes with IsLiftGasSupply - Not all of those child nodes are necessarily modelled on the current calculation list, which is:
                'Parent Nodes which have child nodes which have lift-gas supply to Parent
                Dim LiftGasFromChildNodesConstraint As New Constraint(Me)
                LiftGasFromChildNodesConstraint.Name = Me.Name & " - lift-gas Is supplied from child HP nodes"
                LiftGasFromChildNodesConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                For Each child In Me.ChildNodes
                    ' The child's whole TotalGas is used, not its flow to this node, and only
                    ' producible children flagged IsLiftGasSupplierToParentProvider count.
                    If child.IsProducible And child.ForecastProperties.IsLiftGasSupplierToParentProvider Then
                        'If there is lift-gas supply then add in its contribution - which includes lift-gas from the child's child nodes:
                        LiftGasFromChildNodesConstraint.ConstraintFunction.AddLinearExpression(1, child.RateExpressions.TotalGas)
                    End If
                Next
                For Each child In Me.StepChildNodes
                    If child.IsProducible And child.ForecastProperties.IsLiftGasSupplierToParentProvider Then
                        'If there is lift-gas supply then add in its contribution - which includes lift-gas from the child's child nodes:
                        LiftGasFromChildNodesConstraint.ConstraintFunction.AddLinearExpression(1, child.RateExpressions.TotalGas)
                    End If
                Next
                LiftGasFromChildNodesConstraint.ConstraintFunction.AddLinearExpression(-1, LiftGasSourceExpression)
                LiftGasFromChildNodesConstraint.ValueofConstraint = 0
                LiftGasFromChildNodesConstraint.IsForReportingShadowPrices = False
                Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(LiftGasFromChildNodesConstraint)

            End If

            'Add constraint: LiftGas From parent >= 0
            ' NOTE THAT THE CONSTRAINT ADDED HERE IS FOR FLOW OF LIFT-GAS TO THIS NODE FROM ITS LIFT-GAS SOURCE, A NODE ALLOCATED LIFT-GAS VIA STEP-PARENT,
            ' OR A NODE ALLOCATED LIFT-GAS VIA PARENT. 
            ' IT IS NOT SPECIFICALLY ABOUT FLOW OF LIFT-GAS FROM THIS NODE'S PARENT OR STEP-PARENT NODES TO THAT SOURCE OR SOME OTHER NODE
            If Not Me.ForecastProperties.ReversibleParentFlow And
                (Not Me.LiftGasSourceExpression Is Nothing Or Not Me.LiftGasFromStepParentVariable Is Nothing Or
                PreventReversedFlowFromReversedChild) Then
                ' Needed whenever the node has a lift-gas source, lift gas from the
                ' step-parent, or a reversed child to guard against.
                Dim LiftGasPositiveConstraint As New Constraint(Me)
                LiftGasPositiveConstraint.Name = Me.Name & " - lift-gas from parent >= 0"
                LiftGasPositiveConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                LiftGasPositiveConstraint.ConstraintFunction.AddLinearExpression(1, Me.RateToFromParentExpressions.LiftGas)
                LiftGasPositiveConstraint.ValueofConstraint = 0
                LiftGasPositiveConstraint.IsForReportingShadowPrices = False
                Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(LiftGasPositiveConstraint)
            End If

            'Add constraint: InjectionGas From parent >= 0
            If Me.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection AndAlso (Not Me.ForecastProperties.ReversibleParentFlow And
                (PreventReversedFlowFromReversedChild Or Me.HasInjectionConnector Or Not Me.InjectionGasFromStepParentVariable Is Nothing)) Then
                Dim InjectionGasPositiveConstraint As New Constraint(Me)
                InjectionGasPositiveConstraint.Name = Me.Name & " - InjectionGas from parent >= 0"
                InjectionGasPositiveConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                InjectionGasPositiveConstraint.ConstraintFunction.AddLinearExpression(1, Me.RateToFromParentExpressions.InjectionGas)
                InjectionGasPositiveConstraint.ValueofConstraint = 0
                InjectionGasPositiveConstraint.IsForReportingShadowPrices = False
                Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(InjectionGasPositiveConstraint)
            End If
            'Add constraint: InjectionWater From parent >= 0
            If Me.ParentNetwork.NetworkType = NetworkTypeList.ftWaterInjection AndAlso (Not Me.ForecastProperties.ReversibleParentFlow And
                (PreventReversedFlowFromReversedChild Or Me.HasInjectionConnector Or Not Me.InjectionWaterFromStepParentVariable Is Nothing)) Then
                Dim InjectionWaterPositiveConstraint As New Constraint(Me)
                InjectionWaterPositiveConstraint.Name = Me.Name & " - InjectionWater from parent >= 0"
                InjectionWaterPositiveConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                InjectionWaterPositiveConstraint.ConstraintFunction.AddLinearExpression(1, Me.RateToFromParentExpressions.InjectionWater)
                InjectionWaterPositiveConstraint.ValueofConstraint = 0
                InjectionWaterPositiveConstraint.IsForReportingShadowPrices = False
                Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(InjectionWaterPositiveConstraint)
            End If

            If Not Me.ForecastProperties.ReversibleParentFlow And
                (PreventReversedFlowFromReversedChild Or Not Me.PowerGeneratorVariable Is Nothing Or Not Me.PowerFromStepParentVariable Is Nothing Or
                Me.HasPowerConnector) Then
                'Add constraint: Power supplied From parent >= 0
                Dim PowerSuppliedPositiveConstraint As New Constraint(Me)
                PowerSuppliedPositiveConstraint.Name = Me.Name & " - Power supplied from parent >= 0"
                PowerSuppliedPositiveConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                PowerSuppliedPositiveConstraint.ConstraintFunction.AddLinearExpression(1, Me.RateToFromParentExpressions.PowerSupplied)
                PowerSuppliedPositiveConstraint.ValueofConstraint = 0
                PowerSuppliedPositiveConstraint.IsForReportingShadowPrices = False
                Me.ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(PowerSuppliedPositiveConstraint)
            End If

            ' Rebuilt last, so it reflects the fuel, flare, lift-gas source and injection
            ' draws taken from TotalGas.
            If Me.ProdGasIsIndeterminate Then
                'Add in production gas expression - total gas less injection gas supplied to connectors
                Me.RateExpressions.ProducedGas = New LinearExpression(Me.Name & " - Produced Gas (indeterminate)", 1, Me.RateExpressions.TotalGas)
                'Note that in SystemNetworkReductions, Produced gas is calculated as the sum of TotalGas + Injection Gas sold on connectors
                'Note that Produced gas includes Step-child-produced gas which is in Total Gas, but does not include any Step-parent-produced Gas.
                'Hence, Produced Gas from all submodels is a measure of the Rate into the reference point for the current StepChild or Step-Parent submodels.
            End If

#End Region

        End If

    End Sub


#End Region


End Class
