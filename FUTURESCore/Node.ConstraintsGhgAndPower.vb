' Partial Node code that feeds the forecast's flow-and-pressure linear model. It adds pressure
' constraints on the manifold pressure, on THP under turndown and toward a step-parent to
' ParentModel.MeAsForecastRun.FlowAndPressureCalculation. Read-only flags decide the THP bound,
' whether lift gas or flow expressions toward parent and step-parent are needed, and how flow is
' split to the step-parent. The GHG and power-used subs build linear sums over the node's existing
' RateExpressions.
Imports FUTURES.FutilityLegacy
Imports FUTURES.Futures
Imports MathNet.Numerics.Statistics
Imports FUTURES.FutilityLegacy.FutilityExtensions
Imports FUTURES.FutilityLegacy.LinearAlgebra
Partial Public Class Node : Inherits Activity
    Implements IEntityWithGUI, IEntityWithPrimaryDiagram
    'this file contains the forecast algorithm
#Region "Flow algorithm"
   
#End Region
#Region "Lift gas"
#Region "Constraint set up"
    ''' <summary>
    ''' Adds up to four constraints for this node. The atmospheric floor on manifold pressure is
    ''' added when no manifold limit is set (NaN), or when the limit is an upper bound. For example,
    ''' with ManifoldPressureLimit NaN, only "BHP &gt;= atmospheric" plus any turndown or
    ''' step-parent constraints are added.
    ''' </summary>
    Protected Overridable Sub SetUpPressureConstraints_EntitySpecific()
        Dim CanConnectDirectlyToInletOfTurndownRelationship As Boolean = True
        If Not Double.IsNaN(ForecastProperties.ManifoldPressureLimit) Then
            Dim MaxBhpConstraint As New Constraint(Me)
            MaxBhpConstraint.Name = Name & " " & "BHP"
            MaxBhpConstraint.ConstraintFunction.AddLinearExpression(1, ManifoldPressureLinearExpression)
            MaxBhpConstraint.ConstraintType = ForecastProperties.ManifoldPressureConstraintType
            MaxBhpConstraint.ValueofConstraint = ForecastProperties.ManifoldPressureLimit
            ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(MaxBhpConstraint)
            ' An equality or lower-bound manifold limit clears the flag, so the "BHP >=
            ' atmospheric" floor below is not added for this node.
            If MaxBhpConstraint.ConstraintType <> Constraint.ConstraintTypes.LessThanOrEquals Then CanConnectDirectlyToInletOfTurndownRelationship = False
        End If
        If CanConnectDirectlyToInletOfTurndownRelationship = True Then
            Dim MaxBhpConstraint As New Constraint(Me)
            MaxBhpConstraint.Name = Name & " " & "BHP >= atmospheric"
            MaxBhpConstraint.ConstraintFunction.AddLinearExpression(1, ManifoldPressureLinearExpression)
            MaxBhpConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
            MaxBhpConstraint.ValueofConstraint = ATMOSPHERIC_PRESSURE 'atmospheric
            MaxBhpConstraint.IsForReportingShadowPrices = False
            ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(MaxBhpConstraint)
        End If
        ' Written as THPwithout − THPactual >= 0. This keeps the actual pipeline end pressure from
        ' exceeding its value with the pump or compressor at 100%.
        If ForecastProperties.IsPressureCalcWithTurndown = True Then
            Dim MaxBhpConstraint As New Constraint(Me)
            MaxBhpConstraint.Name = Name & " " & "THP with pump/compressor at 100% >= actual THP"
            MaxBhpConstraint.ConstraintFunction.AddLinearExpression(1, PipelineEndPressureWithoutTurndownExpression)
            MaxBhpConstraint.ConstraintFunction.AddLinearExpression(-1, PipelineEndPressureExpression)
            MaxBhpConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
            MaxBhpConstraint.ValueofConstraint = 0
            MaxBhpConstraint.IsForReportingShadowPrices = False
            ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(MaxBhpConstraint)
        End If
        ' Couples this node's manifold pressure to the step-parent's. This only happens when the
        ' step-parent is producible and calculates pressures; otherwise no coupling constraint
        ' exists.
        If StepParentNode IsNot Nothing Then
            If StepParentNode.IsProducible = True And StepParentNode.ForecastProperties.IsCalculatingPressures = True Then
                Dim BhpEqualsStepParentBhp As New Constraint(Me)
                BhpEqualsStepParentBhp.Name = Name & " " & "BHP and step-parent BHP"
                BhpEqualsStepParentBhp.ConstraintFunction.AddLinearExpression(1, ManifoldPressureLinearExpression)
                BhpEqualsStepParentBhp.ConstraintFunction.AddLinearExpression(-1, StepParentNode.ManifoldPressureLinearExpression)
                BhpEqualsStepParentBhp.ValueofConstraint = 0
                ' A controllable top choke relaxes the equality into an inequality. In a
                ' production network this node's pressure must be at least the step-parent's. In
                ' any other network type it must be at most the step-parent's. Without a
                ' controllable choke the two pressures are forced equal.
                If ForecastProperties.TopChoke.ControllablePressureDrop = True Then
                    If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                        BhpEqualsStepParentBhp.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    Else
                        BhpEqualsStepParentBhp.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                    End If
                Else
                    BhpEqualsStepParentBhp.ConstraintType = Constraint.ConstraintTypes.Equality
                End If
                BhpEqualsStepParentBhp.IsForReportingShadowPrices = False 'shadow prices are not printed for these constraints
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(BhpEqualsStepParentBhp)
            End If
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Returns NaN when neither case applies. An explicit THP limit wins only when it is flagged
    ''' rate limiting. Otherwise the network boundary pressure is used for a head node, or when the
    ''' parent does not calculate pressures or is not producible.
    ''' </summary>
    Protected ReadOnly Property RateLimitingBoundOnThp As Double
        Get
            Dim MaxThp As Double = Double.NaN
            If Not Double.IsNaN(ForecastProperties.ThpLimit) And ForecastProperties.ThpLimitIsRateLimiting = True Then
                MaxThp = ForecastProperties.ThpLimit
            ElseIf IsHeadNode OrElse (ParentNode.ForecastProperties.IsCalculatingPressures = False Or ParentNode.IsProducible = False) Then
                MaxThp = ParentNetwork.ForecastProperties.BoundaryPressure
            End If
            Return MaxThp
        End Get
    End Property
#Region "Input Rate Limit"
#End Region
#End Region
#Region "Friend"
    ''' <summary>
    ''' True for a head node. It is also true when the parent cannot receive lift gas and there is
    ''' either no step-parent or a step-parent that also cannot.
    ''' </summary>
    Friend ReadOnly Property NoLiftGasFromParentOrStepParent As Boolean
        Get
            Dim ret As Boolean = False
            If IsHeadNode Then
                ret = True
            ElseIf ParentNode.IsCapableOfReceivingFlow.LiftGas = False And
                   (StepParentNode Is Nothing OrElse StepParentNode.IsCapableOfReceivingFlow.LiftGas = False) Then
                ret = True
            End If
            Return ret
        End Get
    End Property

    '@"[5 Dec 2022] Added new Choke.FractionToStepParentOptions.SingleVariableFraction option "
    Friend ReadOnly Property NoFlowExpressionsNeededToFromStepParent As Boolean
        Get
            Dim ret As Boolean
            ' True when there is no step-parent. It is also true when the top choke's option is
            ' anything other than VariableFractions and the step-parent is not producible. OrElse
            ' ensures StepParentNode is non-null before its IsProducible is read.
            If StepParentNode Is Nothing OrElse
               (ForecastProperties.TopChoke.FractionToStepParent <> Choke.FractionToStepParentOptions.VariableFractions And
               StepParentNode.IsProducible = False) Then
                ret = True
            Else
                ret = False
            End If
            Return ret
        End Get
    End Property

    Friend ReadOnly Property NoFlowExpressionsNeededToFromParent As Boolean
        Get
            Dim ret As Boolean
            ' True only when a step-parent exists, the top choke's option is not
            ' VariableFractions, and the parent is not producible. In every other case flow
            ' expressions to the parent are treated as needed.
            If StepParentNode IsNot Nothing And
               (ForecastProperties.TopChoke.FractionToStepParent <> Choke.FractionToStepParentOptions.VariableFractions And
               ParentNode.IsProducible = False) Then
                ret = True
            Else
                ret = False
            End If
            Return ret
        End Get
    End Property

    '@"Added CO2_PER_STB constant"
    '"Replaced ''GHG Multiplier' by 'CH4 Loss and Rentention'"
    Private Sub SetUpGhgSourceExpression()
        ' The gas side sums total gas, fuel gas and flare, and the oil side sums oil and fuel oil.
        ' Every coefficient is scaled by the GHG multiplier after planned changes.
        Dim GhgMultAp As Double = GhgMultiplierAfterPlannedChanges
        Dim OilPlusFuelOil As New LinearExpression("Oil plus Fuel Oil", 1, RateExpressions.Oil)
        OilPlusFuelOil.addlinearexpression(1, RateExpressions.FuelOil)
        Dim TotalGasPlusFuelGas As New LinearExpression("Total Gas plus Fuel Gas", 1, RateExpressions.TotalGas)
        TotalGasPlusFuelGas.AddLinearExpression(1, RateExpressions.FuelGas)
        TotalGasPlusFuelGas.AddLinearExpression(1, RateExpressions.Flare)
        ' In composition mode with tracked composition, component rate i is weighted by i ×
        ' CO2_PER_KSCF_C1. For example, component 3 adds 3 × GhgMultAp × CO2_PER_KSCF_C1 per unit
        ' rate. The CO2 component is added once at the single C1 factor.
        If ForecastProperties.CalculateGhgFromCompositionFlag = True Then
            If ParentModel.TrackOilAndGasComposition Then
                For i = 1 To 7
                    RateExpressions.GHG.addLinearExpression(GhgMultAp * i * CO2_PER_KSCF_C1, RateCompositionExpressions(i))
                Next

                RateExpressions.GHG.addLinearExpression(GhgMultAp * CO2_PER_KSCF_C1, RateCompositionExpressions.CO2)
            Else
                ' Without tracked composition, the model-wide CO2_PER_KSCF constant applies to the
                ' whole gas sum. Oil still uses CO2_PER_STB.
                RateExpressions.GHG.AddLinearExpression(GhgMultAp * CO2_PER_KSCF, TotalGasPlusFuelGas)
            End If

            RateExpressions.GHG.addLinearExpression(GhgMultAp * CO2_PER_STB, OilPlusFuelOil)
        Else
            ' Outside composition mode, the node's own CO2_Per_Kscf and CO2_Per_Stb properties
            ' replace the constants.
            RateExpressions.GHG.AddLinearExpression(GhgMultAp * ForecastProperties.CO2_Per_Kscf, TotalGasPlusFuelGas)
            RateExpressions.GHG.AddLinearExpression(GhgMultAp * ForecastProperties.CO2_Per_Stb, OilPlusFuelOil)
        End If
    End Sub

    '@"Added option to not send any flow to a step-parent. Also see conditional return type"
    '@"[5 Dec 2022] Returns Choke.FractionToStepParentOptions."
    Friend ReadOnly Property EffectiveFractionToStepParentOption As Choke.FractionToStepParentOptions
        Get
            ' Options other than SingleVariableFraction pass through unchanged.
            ' SingleVariableFraction is kept only if this node can receive more than one of oil,
            ' total gas and water. At least one of those phases must reach the parent and one must
            ' reach the step-parent. The last non-zero rates must not all be zero within 1e-6.
            ' Otherwise the option falls back to VariableFractions.
            Dim ReturnValue As Choke.FractionToStepParentOptions
            If ForecastProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.SingleVariableFraction Then
                Dim ThereIsFluxToParent As Boolean = False
                Dim ThereIsFluxToStepParent As Boolean = False
                ' Despite its name, this counts how many of the three phases this node itself can
                ' receive. For example, an oil-only node gives 1, which forces VariableFractions.
                Dim CanSendFLowToBothNodes As Integer = 0
                If IsCapableOfReceivingFlow.Oil = True Then
                    If ParentNode.IsCapableOfReceivingFlow.Oil = True Then
                        ThereIsFluxToParent = True
                    End If
                    If StepParentNode.IsCapableOfReceivingFlow.Oil = True Then
                        ThereIsFluxToStepParent = True
                    End If
                    CanSendFLowToBothNodes = CanSendFLowToBothNodes + 1
                End If
                If IsCapableOfReceivingFlow.TotalGas = True Then
                    If ParentNode.IsCapableOfReceivingFlow.TotalGas = True Then
                        ThereIsFluxToParent = True
                    End If
                    If StepParentNode.IsCapableOfReceivingFlow.TotalGas = True Then
                        ThereIsFluxToStepParent = True
                    End If
                    CanSendFLowToBothNodes = CanSendFLowToBothNodes + 1
                End If
                If IsCapableOfReceivingFlow.Water = True Then
                    If ParentNode.IsCapableOfReceivingFlow.Water = True Then
                        ThereIsFluxToParent = True
                    End If
                    If StepParentNode.IsCapableOfReceivingFlow.Water = True Then
                        ThereIsFluxToStepParent = True
                    End If
                    CanSendFLowToBothNodes = CanSendFLowToBothNodes + 1
                End If
                If CanSendFLowToBothNodes > 1 And ThereIsFluxToParent = True And ThereIsFluxToStepParent = True Then
                    ReturnValue = Choke.FractionToStepParentOptions.SingleVariableFraction
                Else
                    ReturnValue = Choke.FractionToStepParentOptions.VariableFractions
                End If
                ' When all last non-zero rates are effectively zero, there is no rate mix to split
                ' by a single fraction, so separate fractions are used.
                If ReturnValue = Choke.FractionToStepParentOptions.SingleVariableFraction AndAlso LastNonZeroRatesCD.IsAllZero(0.000001) Then
                    ReturnValue = Choke.FractionToStepParentOptions.VariableFractions
                End If
            Else
                ReturnValue = ForecastProperties.TopChoke.FractionToStepParent
            End If
            Return ReturnValue
        End Get
    End Property
#End Region
#Region "Power"
    ''' <summary>
    ''' Builds power used as a constant times uptime plus a per-fluid coefficient times each of six
    ''' rate expressions. Nothing is added when the forecast ignores power and GHG.
    ''' </summary>
    Protected Sub SetUpPowerUsedExpression()
        'Power Used
        If ParentModel.MeAsForecastRun.ForecastDefinition.IgnorePowerAndGhg = False Then
            With RateExpressions
                .PowerUsed.AddToConstant(ForecastProperties.PowerUsedConstant * ForecastProperties.Uptime)
                .PowerUsed.AddLinearExpression(ForecastProperties.PowerUsedPerFluid.Oil, .Oil)
                .PowerUsed.AddLinearExpression(ForecastProperties.PowerUsedPerFluid.TotalGas, .TotalGas)
                .PowerUsed.AddLinearExpression(ForecastProperties.PowerUsedPerFluid.LiftGas, .LiftGas)
                .PowerUsed.AddLinearExpression(ForecastProperties.PowerUsedPerFluid.Water, .Water)
                .PowerUsed.AddLinearExpression(ForecastProperties.PowerUsedPerFluid.InjectionGas, .InjectionGas)
                .PowerUsed.AddLinearExpression(ForecastProperties.PowerUsedPerFluid.InjectionWater, .InjectionWater)
                ' The multiplier scales both the coefficients and the constant. For example,
                ' constant 10 and uptime 0.9 give 9, and a multiplier of 2 makes that 18. A
                ' multiplier of exactly 1 skips the rescaling.
                If PowerUsedMultiplierAfterPlannedChanges <> 1 Then
                    .PowerUsed.ApplyMultiplierToCoefficients(PowerUsedMultiplierAfterPlannedChanges)
                    .PowerUsed.Constant_NeumaierDouble *= PowerUsedMultiplierAfterPlannedChanges
                End If
                .PowerSupplied.AddLinearExpression(1, .PowerUsed) 'This is just to make it convenient and is not used in calculations

            End With

        End If

    End Sub
#End Region
End Class
