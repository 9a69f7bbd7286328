' Builds the linear constraints that limit this Node's rates in each forecast time step, and
' abandons child Nodes when too many wells are active. Each Max...InCalculations property merges
' the Node's own limit with the tightest limit from the curbs in CurbsActiveThisCalculation. NaN
' means "no limit". The result is scaled to calendar days and by RateMultiplierInCurrentTimeStep.
' UpdateActiveCurbsList therefore has to run for the current step before those properties are
' read. SetUpRateConstraints reads them and adds constraints to the run's
' FlowAndPressureCalculation. For production networks it hands off to
' SetUpRateConstraints_Production, and for other networks it may add an injection-supply balance
' at the head Node. Generation is computed lazily and cached until RequireRefreshOfGeneration
' clears it.
Imports System.ComponentModel
Imports FutureUtilities
Imports MathNet.Numerics.Integration
Partial Public Class Node
    Inherits Activity
    Implements IEntityWithGUI, IEntityWithPrimaryDiagram
#Region "Public Fields"

#End Region

#Region "Private Fields"
#End Region

    ''' <summary>
    ''' Returns False and changes nothing when the active well count is already within the limit.
    ''' Otherwise it abandons one child at a time, choosing the child with the lowest nonzero rate
    ''' per well, and recounts after each abandonment. It returns True even when it stops early
    ''' because no child has a usable rate. Example with a maximum of 10: child A has 4 wells making
    ''' 400 boe, so 100 per well; child B has 8 wells making 1200 boe, so 150 per well. The total of
    ''' 12 exceeds 10, so A is abandoned first.
    ''' </summary>
    Friend Overrides Function ApplyMaxWellCount(MaximumWellCount As Double) As Boolean
        Dim ActiveWellCount As Double = Me.ActiveWellCount
        If ActiveWellCount <= MaximumWellCount Then Return False
        Do
            Dim NodeToAbandon As Node = Nothing
            Dim MinRate As Double = Double.MaxValue
            For Each nd In ChildNodes
                Dim ndwellcount = nd.ActiveWellCount
                If ndwellcount > 0 Then
                    ' Converts the child's last nonzero calendar-day oil and produced-gas rates to
                    ' a single oil-equivalent figure using the model's BoePerKscfProdGas. It then
                    ' divides by the child's active wells. Example: 300 oil plus 0.2 × 500 gas
                    ' over 4 wells gives 100 per well.
                    Dim rateperwell = (nd.LastNonZeroRatesCD.Oil + ParentModel.BoePerKscfProdGas * nd.LastNonZeroRatesCD.ProducedGas) / ndwellcount
                    ' Zero per-well rates are never chosen. Because the comparison is strict, the
                    ' first child found at the lowest rate wins a tie.
                    If ((rateperwell <> 0d) And (rateperwell < MinRate)) Then
                        MinRate = rateperwell
                        NodeToAbandon = nd
                    End If
                End If
            Next
            ' Reached when no child has active wells with a nonzero rate. The problem is logged
            ' and the loop ends, so the count may still exceed the maximum.
            If NodeToAbandon Is Nothing Then
                Dim le As New LogEntry With {.AboutEntity = Me, .TextOfEntry = "Unable to identify Nodes to abandon to honor maximum active well count, since all rates are zero."}
                le.WriteAndClear()
                Exit Do
            End If
            NodeToAbandon.Abandon("Maximum active well count specified in " & Name)
            ' The count is re-read after each abandonment so the loop condition reflects the Nodes
            ' already abandoned.
            ActiveWellCount = Me.ActiveWellCount
        Loop While ActiveWellCount > MaximumWellCount
        Return True
    End Function

#Region "Setting up flow and pressure calculations"

    ''' <summary>
    ''' Returns the most-constraining maximum GHG rate of all constraints in the calculation
    ''' </summary>
    ''' <returns></returns>
    Friend ReadOnly Property MaxGhgRateInCalculations() As Double
        Get
            ' The Node's own GHG limit counts as a maximum only when its TopChoke constraint type
            ' is LessThanOrEquals. For other types the own value is a minimum or equality target,
            ' which SetUpRateConstraints_Production handles. Any curb whose value is not NaN
            ' replaces a smaller-valued limit only if it is lower. Example: own 500, curbs 400 and
            ' NaN give 400. With a calendar-day factor of 0.9 and a multiplier of 1, the result is
            ' 360. A NaN result survives the multiplication, so callers skip the constraint.
            Dim MaxRate As Double
            If ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                MaxRate = ForecastProperties.GhgConstraint
            Else
                MaxRate = Double.NaN
            End If
            For Each cb In CurbsActiveThisCalculation
                Dim ThisValue = cb.ForecastProperties.GhgConstraint
                If Not Double.IsNaN(ThisValue) Then
                    If Double.IsNaN(MaxRate) OrElse (ThisValue < MaxRate) Then MaxRate = ThisValue
                End If
            Next
            Return MaxRate * ForecastProperties.FactorToExpressConstraintsInCalendarDays * RateMultiplierInCurrentTimeStep
        End Get
    End Property

    ''' <summary>
    ''' Returns the most-constraining maximum water rate of all constraints in the calculation
    ''' </summary>
    ''' <returns></returns>
    Friend ReadOnly Property MaxWaterRateInCalculations() As Double
        Get
            ' Same merge as the GHG maximum, applied to water. The own limit counts only under
            ' LessThanOrEquals, the lowest non-NaN curb value wins, and NaN means no limit.
            Dim MaxRate As Double
            If ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                MaxRate = ForecastProperties.WaterConstraint
            Else
                MaxRate = Double.NaN
            End If
            For Each cb In CurbsActiveThisCalculation
                Dim ThisValue = cb.ForecastProperties.WaterConstraint
                If Not Double.IsNaN(ThisValue) Then
                    If Double.IsNaN(MaxRate) OrElse (ThisValue < MaxRate) Then MaxRate = ThisValue
                End If
            Next
            Return MaxRate * ForecastProperties.FactorToExpressConstraintsInCalendarDays * RateMultiplierInCurrentTimeStep
        End Get
    End Property

    ''' <summary>
    ''' Returns the most-constraining maximum lift-gas rate of all constraints in the calculation
    ''' </summary>
    ''' <returns></returns>
    Friend ReadOnly Property MaxLiftGasRateInCalculations(Optional IgnoreNoSupply As Boolean = False) As Double
        Get
            ' Lift-gas maximum, merged from the own limit and curbs in the same way, with two
            ' extra rules below. One forces a zero limit when no lift gas can be supplied. The
            ' other caps the value at the pipeline table's lift-gas range.
            Dim UnitsMaxGasLiftRate As Double
            If ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                UnitsMaxGasLiftRate = ForecastProperties.LiftGasConstraint
            Else
                UnitsMaxGasLiftRate = Double.NaN
            End If
            ' A Node that receives no lift gas from a parent or step-parent, and is not itself a
            ' provider, gets a zero limit. After that, only a negative curb value could replace
            ' it, and the table cap only lowers values above the table maximum. IgnoreNoSupply
            ' lets callers skip this rule.
            If (Not IgnoreNoSupply) AndAlso NoLiftGasFromParentOrStepParent And (Not ForecastProperties.IsLiftGasProvider) Then UnitsMaxGasLiftRate = 0
            For Each curb In CurbsActiveThisCalculation
                Dim ThisValue = curb.ForecastProperties.LiftGasConstraint
                If Not Double.IsNaN(ThisValue) Then
                    If Double.IsNaN(UnitsMaxGasLiftRate) OrElse (ThisValue < UnitsMaxGasLiftRate) Then UnitsMaxGasLiftRate = ThisValue
                End If
            Next
            ' When pressures are calculated from a pipeline table, the limit may not exceed the
            ' table's MaxLiftGasRate. A NaN limit is also replaced by that maximum, so the result
            ' is always bounded in this case. For calendar-day constraints the table maximum is
            ' scaled by uptime. Example: limit NaN, table maximum 2000, uptime 0.8 gives 1600
            ' before the calendar-day factor and multiplier are applied.
            If (ForecastProperties.IsCalculatingPressures And (Not PipelineTableCalculation Is Nothing)) Then
                Dim MaxTableGasRate = PipelineTableCalculation.Pipeline_Table.MaxLiftGasRate
                If (UnitsMaxGasLiftRate > MaxTableGasRate) Or Double.IsNaN(UnitsMaxGasLiftRate) Then
                    If ForecastProperties.IsCalendarDayConstraint Then
                        UnitsMaxGasLiftRate = MaxTableGasRate * ForecastProperties.Uptime
                    Else
                        UnitsMaxGasLiftRate = MaxTableGasRate
                    End If
                End If
            End If
            Return UnitsMaxGasLiftRate * ForecastProperties.FactorToExpressConstraintsInCalendarDays * RateMultiplierInCurrentTimeStep
        End Get
    End Property

    ''' <summary>
    ''' Returns the most-constraining maximum lift-gas-used rate of all constraints in the calculation
    ''' </summary>
    ''' <returns></returns>
    Friend ReadOnly Property MaxLiftGasUsedRateInCalculations(Optional IgnoreNoSupply As Boolean = False) As Double
        Get
            ' Identical logic to the lift-gas maximum, applied to LiftGasUsedConstraint. It uses
            ' the same supply rule and the same pipeline-table MaxLiftGasRate cap.
            Dim UnitsMaxGasLiftRate As Double
            If ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                UnitsMaxGasLiftRate = ForecastProperties.LiftGasUsedConstraint
            Else
                UnitsMaxGasLiftRate = Double.NaN
            End If
            If (Not IgnoreNoSupply) AndAlso NoLiftGasFromParentOrStepParent And (Not ForecastProperties.IsLiftGasProvider) Then UnitsMaxGasLiftRate = 0
            For Each cb In CurbsActiveThisCalculation
                Dim ThisValue = cb.ForecastProperties.LiftGasUsedConstraint
                If Not Double.IsNaN(ThisValue) Then
                    If Double.IsNaN(UnitsMaxGasLiftRate) OrElse (ThisValue < UnitsMaxGasLiftRate) Then UnitsMaxGasLiftRate = ThisValue
                End If
            Next
            If (ForecastProperties.IsCalculatingPressures And (Not PipelineTableCalculation Is Nothing)) Then
                Dim MaxTableGasRate = PipelineTableCalculation.Pipeline_Table.MaxLiftGasRate
                If (UnitsMaxGasLiftRate > MaxTableGasRate) Or Double.IsNaN(UnitsMaxGasLiftRate) Then
                    If ForecastProperties.IsCalendarDayConstraint Then
                        UnitsMaxGasLiftRate = MaxTableGasRate * ForecastProperties.Uptime
                    Else
                        UnitsMaxGasLiftRate = MaxTableGasRate
                    End If
                End If
            End If
            Return UnitsMaxGasLiftRate * ForecastProperties.FactorToExpressConstraintsInCalendarDays * RateMultiplierInCurrentTimeStep
        End Get
    End Property

    ''' <summary>
    ''' Returns the most-constraining maximum produced-gas rate of all constraints in the calculation
    ''' </summary>
    ''' <returns></returns>
    Friend ReadOnly Property MaxProdGasRateInCalculations() As Double
        Get
            ' Produced-gas maximum, merged from the own limit (under LessThanOrEquals only) and
            ' the lowest non-NaN curb value. NaN means no limit.
            Dim MaxRate As Double
            If ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                MaxRate = ForecastProperties.ProdGasConstraint
            Else
                MaxRate = Double.NaN
            End If
            For Each cb In CurbsActiveThisCalculation
                Dim ThisValue = cb.ForecastProperties.ProdGasConstraint
                If Not Double.IsNaN(ThisValue) Then
                    If Double.IsNaN(MaxRate) OrElse (ThisValue < MaxRate) Then MaxRate = ThisValue
                End If
            Next
            Return MaxRate * ForecastProperties.FactorToExpressConstraintsInCalendarDays * RateMultiplierInCurrentTimeStep
        End Get
    End Property

    ''' <summary>
    ''' Returns the most-constraining maximum user-defined fluid rate of all constraints in the calculation
    ''' </summary>
    ''' <returns></returns>
    Friend ReadOnly Property MaxUdfRateInCalculations() As Double
        Get
            ' User-defined-fluid maximum, merged from the own limit (under LessThanOrEquals only)
            ' and the lowest non-NaN curb value.
            Dim MaxRate As Double
            If ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                MaxRate = ForecastProperties.UdfConstraint
            Else
                MaxRate = Double.NaN
            End If
            For Each cb In CurbsActiveThisCalculation
                Dim ThisValue = cb.ForecastProperties.UdfConstraint
                If Not Double.IsNaN(ThisValue) Then
                    If Double.IsNaN(MaxRate) OrElse (ThisValue < MaxRate) Then MaxRate = ThisValue
                End If
            Next
            Return MaxRate * ForecastProperties.FactorToExpressConstraintsInCalendarDays * RateMultiplierInCurrentTimeStep
        End Get
    End Property

    ''' <summary>
    ''' Returns the most-constraining maximum total-gas rate of all constraints in the calculation
    ''' </summary>
    ''' <returns></returns>
    Friend ReadOnly Property MaxTotalGasRateInCalculations() As Double
        Get
            ' Total-gas maximum, merged from the own limit and the lowest non-NaN curb value.
            Dim MaxRate As Double
            If ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                MaxRate = ForecastProperties.TotalGasConstraint
            Else
                MaxRate = Double.NaN
            End If
            For Each cb In CurbsActiveThisCalculation
                Dim ThisValue = cb.ForecastProperties.TotalGasConstraint
                If Not Double.IsNaN(ThisValue) Then
                    If Double.IsNaN(MaxRate) OrElse (ThisValue < MaxRate) Then MaxRate = ThisValue
                End If
            Next
            ' A Node with zero uptime gets a zero total-gas limit even when no limit was set. The
            ' result is then never NaN, so a zero-rate constraint is always added for it.
            If ForecastProperties.Uptime = 0d Then MaxRate = 0
            Return MaxRate * ForecastProperties.FactorToExpressConstraintsInCalendarDays * RateMultiplierInCurrentTimeStep
        End Get
    End Property

    ''' <summary>
    ''' Returns the most-constraining maximum liquid rate of all constraints in the calculation
    ''' </summary>
    ''' <returns></returns>
    Friend ReadOnly Property MaxLiquidRateInCalculations() As Double
        Get
            ' Liquid (oil plus water) maximum, merged from the own limit and the lowest non-NaN
            ' curb value.
            Dim MaxRate As Double
            If ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                MaxRate = ForecastProperties.LiquidConstraint
            Else
                MaxRate = Double.NaN
            End If
            For Each cb In CurbsActiveThisCalculation
                Dim ThisValue = cb.ForecastProperties.LiquidConstraint
                If Not Double.IsNaN(ThisValue) Then
                    If Double.IsNaN(MaxRate) OrElse (ThisValue < MaxRate) Then MaxRate = ThisValue
                End If
            Next
            ' As with total gas, zero uptime replaces any limit, including NaN, with zero, which
            ' forces a zero liquid rate.
            If ForecastProperties.Uptime = 0d Then MaxRate = 0
            Return MaxRate * ForecastProperties.FactorToExpressConstraintsInCalendarDays * RateMultiplierInCurrentTimeStep
        End Get
    End Property


    ''' <summary>
    ''' Uses the current start and end dates of the active time-step to determine which Curbs apply to this reservoir in this calculation
    ''' </summary>
    Friend Sub UpdateActiveCurbsList()
        ' The list is emptied first so it holds only the curbs chosen for the current step.
        CurbsActiveThisCalculation.Clear()
        Dim CurrentStartDate = ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep
        Dim TimeStepLength = ParentModel.MeAsForecastRun.MinimumTimeStep
        For Each cb In Curbs
            If Not cb.IsIncludedInForecast Then Continue For
            With cb.ForecastProperties
                ' A curb is active if it starts on or before the test point and ends strictly
                ' after it. The test point is the current step start plus the run's
                ' MinimumTimeStep. Example in day numbers, with a start of day 0 and a minimum
                ' step of 30: a curb implemented on day 30 is included, while one terminating on
                ' day 30 is not.
                If (.ImplementationDate <= CurrentStartDate + TimeStepLength) And (.TerminationDate > CurrentStartDate + TimeStepLength) Then CurbsActiveThisCalculation.Add(cb)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Sets up a single-rate constraint for this Node in the current time step 
    ''' </summary>
    ''' <param name="Text">
    ''' A string to the incorporated in the name of the constraint
    ''' </param>
    ''' <param name="RateExpression">
    ''' The expression for the rate of the fluid of concern in the constraint 
    ''' </param>
    ''' <param name="Limit">
    ''' The rate (or user-defined-fluid value) limit specified for the fluid of concern 
    ''' </param>
    Private Sub SetUpSingleRateConstraint(Text As String, RateExpression As LinearExpression, Limit As Double, ConstraintType As Constraint.ConstraintTypes)
        ' Limits above 1e9, including positive infinity, are clamped to 1e9. This keeps both the
        ' constraint value and the choke coefficient derived from it below finite. NaN is not
        ' caught here, since the comparison is false, so callers must filter NaN first.
        If Limit > 1.0 * 10 ^ 9 Then Limit = 1.0 * 10 ^ 9
        Dim ac As New Constraint(Me)
        ac.Name = Name & " " & Text
        ac.ConstraintType = ConstraintType
        ac.ConstraintFunction.AddLinearExpression(1, RateExpression)
        ' For a chokable Node the constraint becomes rate − (1 − f)·L/Pref·P ≤ f·L, which is rate
        ' ≤ L·(f + (1 − f)·P/Pref). Here P is the pipeline end pressure. Example: L = 1000, f =
        ' 0.2, Pref = 500 and P = 250 allow 1000·(0.2 + 0.8·0.5) = 600. At P = Pref the full 1000
        ' is allowed.
        If (ForecastProperties.TopChoke.IsProportionalToPressure And ForecastProperties.IsCalculatingPressures) Then
            'this is a chokable Node. Subtract the choke opening
            Dim PressureRefThis = ForecastProperties.TopChoke.ReferencePressure
            Dim FractionAtZeroThis = ForecastProperties.TopChoke.FractionAtZeroPressure
            ac.ConstraintFunction.AddLinearExpression(-(1 - FractionAtZeroThis) * Limit / PressureRefThis, PipelineEndPressureExpression)
            ac.ValueofConstraint = FractionAtZeroThis * Limit
        Else
            ac.ValueofConstraint = Limit
        End If
        ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ac)
    End Sub

    ''' <summary>
    ''' Sets up the flow constraints for this Node for this time step. Is overridden in the Well class 
    ''' </summary>
    Friend Overridable Sub SetUpRateConstraints()
        ' The lift-gas maximum is split evenly over the allocation variables, giving each variable
        ' its own upper bound. A NaN maximum falls back to DefaultWellMaxLiftGas, scaled by the
        ' same step multiplier as the computed maximum. Example: a maximum of 900 over 3 variables
        ' bounds each at 300. These constraints are added before the early return below, so they
        ' still apply when Node constraints are ignored.
        If ForecastProperties.NumberOfGasLiftAllocationVariables > 0 Then
            Dim MaxUnitsLiftGasUsedThis = MaxLiftGasRateInCalculations
            If Double.IsNaN(MaxUnitsLiftGasUsedThis) Then MaxUnitsLiftGasUsedThis = DefaultWellMaxLiftGas * RateMultiplierInCurrentTimeStep
            Dim vertcount = 0
            For Each v In GasLiftAllocationVariables
                vertcount += 1
                Dim ac = New Constraint(Me)
                ac.Name = Name & " lift-gas allocation " & vertcount.ToString & " of " & GasLiftAllocationVariables.Count.ToString
                ac.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                ac.ValueofConstraint = MaxUnitsLiftGasUsedThis / ForecastProperties.NumberOfGasLiftAllocationVariables
                ac.ConstraintFunction.AddVariable(1, v)
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ac)
            Next
        End If

        'don't set up flow constraints if constraint data is being ignored or if input profiles are being generated
        If (ParentModel.MeAsForecastRun.ForecastDefinition.IgnoreNodeConstraints And (Not KeyNode)) Or ParentModel.MeAsForecastRun.ForecastDefinition.ForGenerationOfInputProfiles Then Return

        ' The power and injection maximums are added for every network type before the split by
        ' network type. Each is skipped when its merged limit is NaN.
        Dim temprate = MaxPowerSuppliedInCalculations
        If Not Double.IsNaN(temprate) Then SetUpSingleRateConstraint("max power", RateExpressions.PowerSupplied, temprate, Constraint.ConstraintTypes.LessThanOrEquals)
        temprate = MaxInjectionWaterRateInCalculations
        If Not Double.IsNaN(temprate) Then SetUpSingleRateConstraint("max inj. water rate", RateExpressions.InjectionWater, temprate, Constraint.ConstraintTypes.LessThanOrEquals)
        temprate = MaxInjectionGasRateInCalculations
        If Not Double.IsNaN(temprate) Then SetUpSingleRateConstraint("max inj. gas rate", RateExpressions.InjectionGas, temprate, Constraint.ConstraintTypes.LessThanOrEquals)
        ' When the TopChoke type is not LessThanOrEquals, the Node's own injection limits become
        ' minimum or equality constraints of that type. They are scaled by the calendar-day factor
        ' only, not by RateMultiplierInCurrentTimeStep. In this case the Max...InCalculations
        ' properties above ignore the own value, so only curbs cap injection.
        If ForecastProperties.TopChoke.ConstraintType <> Constraint.ConstraintTypes.LessThanOrEquals Then
            Dim InjectionWaterConstraint As Double = ForecastProperties.InjectionWaterConstraint
            If Not Double.IsNaN(InjectionWaterConstraint) Then
                Dim MaxRate As Double = InjectionWaterConstraint * ForecastProperties.FactorToExpressConstraintsInCalendarDays
                SetUpSingleRateConstraint("inj. water rate", RateExpressions.InjectionWater, MaxRate, ForecastProperties.TopChoke.ConstraintType)
            End If

            Dim InjectionGasConstraint As Double = ForecastProperties.InjectionGasConstraint
            If Not Double.IsNaN(InjectionGasConstraint) Then
                Dim MaxRate As Double = InjectionGasConstraint * ForecastProperties.FactorToExpressConstraintsInCalendarDays
                SetUpSingleRateConstraint("inj. gas rate", RateExpressions.InjectionGas, MaxRate, ForecastProperties.TopChoke.ConstraintType)
            End If
        End If
        ' Production networks get their own routine and return here, so the injection-supply
        ' balance below is built only for injection networks.
        If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            SetUpRateConstraints_Production()
            Return
        End If

        'set up injection constraint at top of injection network
        If (IsHeadNode And HasInjectionConnector) Then
            ' Equality constraint: the head Node's injection rate minus the sum of its connectors'
            ' supply variables equals zero. Injection at the top of the network therefore matches
            ' exactly what the production-side connectors supply. Gas-injection networks balance
            ' injection gas and all other network types balance injection water.
            Dim ac As New Constraint(Me)
            ac.Name = Name & " injection supply from production Nodes"
            ac.ConstraintType = Constraint.ConstraintTypes.Equality
            ac.ValueofConstraint = 0
            If (ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection) Then
                ac.ConstraintFunction.AddNewLinearExpression(1, RateExpressions.InjectionGas)
            Else
                ac.ConstraintFunction.AddNewLinearExpression(1, RateExpressions.InjectionWater)
            End If
            For Each cp In Connectors
                ' Connectors without a supply variable contribute nothing to the balance.
                If (cp.InjectionSupplyVariable Is Nothing) Then Continue For
                ac.ConstraintFunction.AddVariable(-1, cp.InjectionSupplyVariable)
            Next
            ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ac)
        End If

    End Sub

    ''' <summary>
    ''' Returns the most-constraining maximum injection water rate of all constraints in the calculation
    ''' </summary>
    ''' <returns></returns>
    Friend ReadOnly Property MaxInjectionWaterRateInCalculations() As Double
        Get
            ' Injection-water maximum, merged from the own limit (under LessThanOrEquals only) and
            ' the lowest non-NaN curb value. SetUpRateConstraints reads it for every network type.
            Dim UnitsMaxInjectionRate As Double
            If ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                UnitsMaxInjectionRate = ForecastProperties.InjectionWaterConstraint
            Else
                UnitsMaxInjectionRate = Double.NaN
            End If
            For Each cb In CurbsActiveThisCalculation
                Dim ThisValue = cb.ForecastProperties.InjectionWaterConstraint
                If Not Double.IsNaN(ThisValue) Then
                    If Double.IsNaN(UnitsMaxInjectionRate) OrElse (ThisValue < UnitsMaxInjectionRate) Then UnitsMaxInjectionRate = ThisValue
                End If
            Next
            Return UnitsMaxInjectionRate * ForecastProperties.FactorToExpressConstraintsInCalendarDays * RateMultiplierInCurrentTimeStep
        End Get
    End Property

    ''' <summary>
    ''' Returns the most-constraining maximum injection gas rate of all constraints in the calculation
    ''' </summary>
    ''' <returns></returns>
    Friend ReadOnly Property MaxInjectionGasRateInCalculations() As Double
        Get
            ' Injection-gas maximum, merged in the same way as the injection-water maximum.
            Dim UnitsMaxInjectionRate As Double
            If ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                UnitsMaxInjectionRate = ForecastProperties.InjectionGasConstraint
            Else
                UnitsMaxInjectionRate = Double.NaN
            End If
            For Each cb In CurbsActiveThisCalculation
                Dim ThisValue = cb.ForecastProperties.InjectionGasConstraint
                If Not Double.IsNaN(ThisValue) Then
                    If Double.IsNaN(UnitsMaxInjectionRate) OrElse (ThisValue < UnitsMaxInjectionRate) Then UnitsMaxInjectionRate = ThisValue
                End If
            Next
            Return UnitsMaxInjectionRate * ForecastProperties.FactorToExpressConstraintsInCalendarDays * RateMultiplierInCurrentTimeStep
        End Get
    End Property

    ''' <summary>
    ''' Sets up the flow constraints for this production Node for this time step. 
    ''' </summary>
    Private Sub SetUpRateConstraints_Production()

        ' ProdGasRate and TotalGasRate are reused below. They hold rate limits first, then gas-oil
        ' ratios, then this Node's own minimum or equality gas targets.
        Dim MaxRate As Double
        Dim ac As Constraint
        Dim ProdGasRate As Double
        Dim TotalGasRate As Double

        'set up the liquid rate constraint
        Dim LiquidConstraint = MaxLiquidRateInCalculations
        ' Liquid is expressed as oil plus water. The liquid limit is built first because the oil
        ' and water limits below are compared against it.
        If Not Double.IsNaN(LiquidConstraint) Then
            Dim le As New LinearExpression(Name & "Liquid rate", 1, RateExpressions.Oil)
            le.AddLinearExpression(1, RateExpressions.Water)
            SetUpSingleRateConstraint("max liquid rate", le, LiquidConstraint, Constraint.ConstraintTypes.LessThanOrEquals)
        End If

        'set up the oil rate constraint
        MaxRate = MaxOilRateInCalculations
        ' An oil maximum at or above the liquid maximum is implied by the liquid constraint and is
        ' not added. Example: liquid 1000 with oil 1200 is skipped, while oil 800 is added. If the
        ' liquid limit is NaN the comparison is false, so any non-NaN oil limit is added.
        If Not (Double.IsNaN(MaxRate) Or (MaxRate >= LiquidConstraint)) Then SetUpSingleRateConstraint("max oil rate", RateExpressions.Oil, MaxRate, Constraint.ConstraintTypes.LessThanOrEquals)

        'set up the water rate constraint
        MaxRate = MaxWaterRateInCalculations
        If Not (Double.IsNaN(MaxRate) Or (MaxRate >= LiquidConstraint)) Then SetUpSingleRateConstraint("max water rate", RateExpressions.Water, MaxRate, Constraint.ConstraintTypes.LessThanOrEquals)

        'set up the lift gas rates constraints
        MaxRate = MaxLiftGasRateInCalculations
        If Not Double.IsNaN(MaxRate) Then SetUpSingleRateConstraint("max lift-gas rate", RateExpressions.LiftGas, MaxRate, Constraint.ConstraintTypes.LessThanOrEquals)
        ' The lift-gas-used constraint is added only when the LiftGasUsed expression has variables
        ' to bound.
        If (RateExpressions.LiftGasUsed.VariableCoefficients.Count > 0) Then
            MaxRate = MaxLiftGasUsedRateInCalculations
            If Not Double.IsNaN(MaxRate) Then SetUpSingleRateConstraint("max lift-gas used rate", RateExpressions.LiftGasUsed, MaxRate, Constraint.ConstraintTypes.LessThanOrEquals)
        End If
        'set up the minimum TGLR constraint
        Dim TGLR = ForecastProperties.TGLRConstraint
        ' Enforces total gas ≥ TGLR × (oil + water). A NaN or non-positive TGLR skips it. Example:
        ' TGLR 0.5 with 1000 liquid requires at least 500 total gas.
        If TGLR > 0 Then
            ac = New Constraint(Me)
            ac.Name = Name & " minimum TGLR"
            ac.ConstraintFunction.AddLinearExpression(1, RateExpressions.TotalGas)
            ac.ConstraintFunction.AddLinearExpression(-TGLR, RateExpressions.Oil)
            ac.ConstraintFunction.AddLinearExpression(-TGLR, RateExpressions.Water)
            ac.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
            ac.ValueofConstraint = 0
            ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ac)
        End If


        'set up the gas-rate constraints
        ProdGasRate = MaxProdGasRateInCalculations
        TotalGasRate = MaxTotalGasRateInCalculations
        ' When produced gas is indeterminate, it is taken to equal total gas, so a single
        ' total-gas maximum carries the lower of the two limits. Example: TG 800 and PG 600 give
        ' total gas ≤ 600. A NaN PG leaves TG unchanged, and a NaN TG takes the PG value.
        If ProdGasIsIndeterminate Then
            'only the lower of TGR and PGR is relevant
            If Double.IsNaN(TotalGasRate) OrElse (ProdGasRate < TotalGasRate) Then TotalGasRate = ProdGasRate
            ProdGasRate = Double.NaN
        End If
        MaxRate = TotalGasRate
        If Not Double.IsNaN(MaxRate) Then SetUpSingleRateConstraint("max total gas rate", RateExpressions.TotalGas, MaxRate, Constraint.ConstraintTypes.LessThanOrEquals)
        MaxRate = ProdGasRate
        If Not Double.IsNaN(MaxRate) Then SetUpSingleRateConstraint("max produced gas rate", RateExpressions.ProducedGas, MaxRate, Constraint.ConstraintTypes.LessThanOrEquals)

        'set up the GHG rate constraint (if GHG rates are recorded)
        MaxRate = MaxGhgRateInCalculations
        If Not Double.IsNaN(MaxRate) Then SetUpSingleRateConstraint("max GHG rate", RateExpressions.GHG, MaxRate, Constraint.ConstraintTypes.LessThanOrEquals)

        'set up the udf rate constraint (if udfs are recorded)
        MaxRate = MaxUdfRateInCalculations
        If Not Double.IsNaN(MaxRate) Then SetUpSingleRateConstraint("max user-defined fluid rate", RateExpressions.UserDefinedFluid, MaxRate, Constraint.ConstraintTypes.LessThanOrEquals)

        'set up the water-cut constraint
        If Not Double.IsNaN(ForecastProperties.WaterCutConstraint) Then
            'set up as a minimum constraint regardless
            ac = New Constraint(Me)
            ' Compares (1 − wc)·water − wc·oil with zero, which is water/(oil + water) against wc,
            ' using the TopChoke type. Example: wc 0.9 under LessThanOrEquals gives 0.1·water ≤
            ' 0.9·oil, that is water ≤ 9 × oil.
            ac.Name = Name & " water-cut"
            ac.ConstraintFunction.AddLinearExpression(1 - ForecastProperties.WaterCutConstraint, RateExpressions.Water)
            ac.ConstraintFunction.AddLinearExpression(-ForecastProperties.WaterCutConstraint, RateExpressions.Oil)
            ac.ConstraintType = ForecastProperties.TopChoke.ConstraintType
            ac.ValueofConstraint = 0
            ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ac)
        End If

        'set up the GOR constraints
        ProdGasRate = ForecastProperties.PGORConstraint
        ' These now hold the PGOR and TGOR ratios, not rates.
        TotalGasRate = ForecastProperties.TGORConstraint
        If ProdGasIsIndeterminate Then
            'only the more constraining of PGOR and TGOR is relevant
            If Double.IsNaN(TotalGasRate) Then
                TotalGasRate = ProdGasRate
            Else
                ' With one gas stream, the two GOR limits are merged by constraint type. For a
                ' maximum the smaller ratio wins, and for a minimum the larger one wins. Equality
                ' requires both to agree or be NaN for PG, otherwise an exception stops the setup.
                Select Case ForecastProperties.TopChoke.ConstraintType
                    Case Constraint.ConstraintTypes.LessThanOrEquals
                        If ProdGasRate < TotalGasRate Then TotalGasRate = ProdGasRate
                    Case Constraint.ConstraintTypes.MoreThanOrEquals
                        If ProdGasRate > TotalGasRate Then TotalGasRate = ProdGasRate
                    Case Else
                        If (Not Double.IsNaN(ProdGasRate)) And (ProdGasRate <> TotalGasRate) Then
                            Throw New ApplicationException(Name & " - you cannot have differing PGOR and TGOR equality constraints in a Node where produced gas is taken to be equal to total gas. ")
                        End If
                End Select
            End If
            ProdGasRate = Double.NaN
        End If
        If Not Double.IsNaN(TotalGasRate) Then
            ac = New Constraint(Me)
            ac.Name = Name & " TGOR"
            ac.ConstraintFunction.AddLinearExpression(1, RateExpressions.TotalGas)
            ' Compares total gas − TGOR × oil with zero under the TopChoke type. Example: a TGOR
            ' of 2 under LessThanOrEquals keeps total gas ≤ 2 × oil.
            ac.ConstraintFunction.AddLinearExpression(-TotalGasRate, RateExpressions.Oil)
            ac.ConstraintType = ForecastProperties.TopChoke.ConstraintType
            ac.ValueofConstraint = 0
            ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ac)
        End If
        If Not Double.IsNaN(ProdGasRate) Then
            ac = New Constraint(Me)
            ac.Name = Name & " PGOR"
            ac.ConstraintFunction.AddLinearExpression(1, RateExpressions.ProducedGas)
            ac.ConstraintFunction.AddLinearExpression(-ProdGasRate, RateExpressions.Oil)
            ac.ConstraintType = ForecastProperties.TopChoke.ConstraintType
            ac.ValueofConstraint = 0
            ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ac)
        End If

        'set up the composition constraints
        If ParentModel.TrackOilAndGasComposition Then
            'set up a maximum CO2 constraint
            If Not Double.IsNaN(ForecastProperties.CO2FractionConstraint) Then
                ac = New Constraint(Me)
                ac.Name = Name & " max CO2 fraction"
                ac.ConstraintFunction.AddLinearExpression(1, RateCompositionExpressions.CO2)
                ac.ConstraintFunction.AddLinearExpression(-ForecastProperties.CO2FractionConstraint, RateCompositionExpressions.SumOfGasComponents)
                ac.ConstraintType = ForecastProperties.TopChoke.ConstraintType
                ac.ValueofConstraint = 0
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ac)
            End If
            'set up a maximum H2S constraint
            If Not Double.IsNaN(ForecastProperties.H2SFractionConstraint) Then
                ac = New Constraint(Me)
                ac.Name = Name & " max H2S fraction"
                ac.ConstraintFunction.AddLinearExpression(1, RateCompositionExpressions.H2S)
                ac.ConstraintFunction.AddLinearExpression(-ForecastProperties.H2SFractionConstraint, RateCompositionExpressions.SumOfGasComponents)
                ac.ConstraintType = ForecastProperties.TopChoke.ConstraintType
                ac.ValueofConstraint = 0
                ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(ac)
            End If
        End If


        ' For a non-LessThanOrEquals TopChoke type, the Node's own limits become minimum or
        ' equality constraints of that type. They are scaled only by the calendar-day factor, and
        ' curbs play no part.
        If (ForecastProperties.TopChoke.ConstraintType <> Constraint.ConstraintTypes.LessThanOrEquals) Then
            If Not Double.IsNaN(ForecastProperties.LiquidConstraint) Then
                Dim MinRate As Double = ForecastProperties.LiquidConstraint * ForecastProperties.FactorToExpressConstraintsInCalendarDays
                Dim le As New LinearExpression("", 1, RateExpressions.Oil)
                le.AddLinearExpression(1, RateExpressions.Water)
                SetUpSingleRateConstraint("liquid rate", le, MinRate, ForecastProperties.TopChoke.ConstraintType)
            End If

            If Not Double.IsNaN(ForecastProperties.OilConstraint) Then
                Dim MinRate As Double = ForecastProperties.OilConstraint * ForecastProperties.FactorToExpressConstraintsInCalendarDays
                SetUpSingleRateConstraint("oil rate", RateExpressions.Oil, MinRate, ForecastProperties.TopChoke.ConstraintType)
            End If

            If Not Double.IsNaN(ForecastProperties.WaterConstraint) Then
                Dim MinRate As Double = ForecastProperties.WaterConstraint * ForecastProperties.FactorToExpressConstraintsInCalendarDays
                SetUpSingleRateConstraint("water rate", RateExpressions.Water, MinRate, ForecastProperties.TopChoke.ConstraintType)
            End If

            If Not Double.IsNaN(ForecastProperties.LiftGasConstraint) Then
                Dim MinRate As Double = ForecastProperties.LiftGasConstraint * ForecastProperties.FactorToExpressConstraintsInCalendarDays
                SetUpSingleRateConstraint("lift-gas rate", RateExpressions.LiftGas, MinRate, ForecastProperties.TopChoke.ConstraintType)
            End If

            ' As with the maximum, the lift-gas-used target is skipped when the LiftGasUsed
            ' expression has no variables.
            If Not (Double.IsNaN(ForecastProperties.LiftGasUsedConstraint) Or (RateExpressions.LiftGasUsed.VariableCoefficients.Count = 0)) Then
                Dim MinRate As Double = ForecastProperties.LiftGasUsedConstraint * ForecastProperties.FactorToExpressConstraintsInCalendarDays
                SetUpSingleRateConstraint("lift-gas rate", RateExpressions.LiftGasUsed, MinRate, ForecastProperties.TopChoke.ConstraintType)
            End If

            ProdGasRate = ForecastProperties.ProdGasConstraint
            TotalGasRate = ForecastProperties.TotalGasConstraint
            ' LessThanOrEquals cannot reach this block, so only equality and minimum are merged.
            ' Equality requires matching values or the setup throws. A minimum keeps the larger
            ' value.
            If ProdGasIsIndeterminate Then
                If Double.IsNaN(TotalGasRate) Then
                    TotalGasRate = ProdGasRate
                Else
                    Select Case ForecastProperties.TopChoke.ConstraintType
                        Case Constraint.ConstraintTypes.Equality
                            If (Not Double.IsNaN(ProdGasRate)) And (ProdGasRate <> TotalGasRate) Then
                                Throw New ApplicationException(Name & " - you cannot have differing produced gas and total gas equality constraints in a Node where produced gas is taken to be equal to total gas. ")
                            End If
                        Case Constraint.ConstraintTypes.MoreThanOrEquals
                            If ProdGasRate > TotalGasRate Then TotalGasRate = ProdGasRate
                    End Select
                End If
                ProdGasRate = Double.NaN
            End If
            If Not Double.IsNaN(TotalGasRate) Then
                Dim MinRate As Double = TotalGasRate * ForecastProperties.FactorToExpressConstraintsInCalendarDays
                SetUpSingleRateConstraint("total gas rate", RateExpressions.TotalGas, MinRate, ForecastProperties.TopChoke.ConstraintType)
            End If

            If Not Double.IsNaN(ProdGasRate) Then
                Dim MinRate As Double = ProdGasRate * ForecastProperties.FactorToExpressConstraintsInCalendarDays
                SetUpSingleRateConstraint("produced gas rate", RateExpressions.ProducedGas, MinRate, ForecastProperties.TopChoke.ConstraintType)
            End If

            If Not Double.IsNaN(ForecastProperties.GhgConstraint) Then
                Dim MinRate As Double = ForecastProperties.GhgConstraint * ForecastProperties.FactorToExpressConstraintsInCalendarDays
                SetUpSingleRateConstraint("GHG rate", RateExpressions.GHG, MinRate, ForecastProperties.TopChoke.ConstraintType)
            End If

            If Not Double.IsNaN(ForecastProperties.PowerSuppliedConstraint) Then
                Dim MinRate As Double = ForecastProperties.PowerSuppliedConstraint * ForecastProperties.FactorToExpressConstraintsInCalendarDays
                SetUpSingleRateConstraint("power", RateExpressions.PowerSupplied, MinRate, ForecastProperties.TopChoke.ConstraintType)
            End If

            If Not Double.IsNaN(ForecastProperties.UdfConstraint) Then
                Dim MinRate As Double = ForecastProperties.UdfConstraint * ForecastProperties.FactorToExpressConstraintsInCalendarDays
                SetUpSingleRateConstraint("user-defined fluid rate", RateExpressions.UserDefinedFluid, MinRate, ForecastProperties.TopChoke.ConstraintType)
            End If
        End If

    End Sub
#End Region

#Region "Properties"

#Region "Heritage"

    ''' <summary>
    ''' Returns the hierarchical generation of this Node. The head Node of a network has generation 1, its children generation 2 and so on.
    ''' </summary>
    Public ReadOnly Property Generation As Integer
        Get
            ' A value of 0 marks the generation as not yet computed. It is filled in recursively
            ' from the parent chain, with the head Node at 1, and cached afterwards.
            If m_Generation = 0 Then
                If ParentNetwork.HeadNode Is Me Then
                    m_Generation = 1
                Else
                    m_Generation = ParentNode.Generation + 1
                End If
            End If
            Return m_Generation
        End Get
    End Property
    ''' <summary>
    ''' Clears only this Node's cached value, so the next read of Generation recomputes it from the
    ''' current parent chain.
    ''' </summary>
    Friend Sub RequireRefreshOfGeneration()
        m_Generation = 0
    End Sub

#End Region

    ''' <summary>
    ''' Returns the linear expression representing the manifold or header pressure from this Node
    ''' </summary>
    Public Overridable ReadOnly Property ManifoldPressureLinearExpression As LinearExpression
        Get
            ' Returns the stored manifold-pressure expression. Derived classes may override it.
            Return m_ManifoldPressureLinearExpression
        End Get
    End Property


#End Region

End Class
