' Connects a network node to the Simplex solve. Once the node is set up, SetupVariables creates
' its solver variables: gas-lift allocation, tubing-head pressure, lift-gas source, power
' generation and step-parent flows. After a solve, ReadSolutionValuesFromVariablesAndExpressions
' copies the solved rates and pressures into the node. The residual functions then compare those
' values against the pressure tables and the split fractions. The same rates drive the shut-in
' handling for infeasible solves and the flow-pressure relations written to the database.
Option Strict On
Imports FUTURES.Core.MathematicalProgramming
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports FUTURES.Core.PipelineTable
Imports FUTURES.Core.PipelineTable.LinearRegression
Imports FUTURES.Core.Configuration.UnitGroup_Extension
Imports FUTURES.Core.ProductionProfile
Imports FUTURES.Core.ProductionProfile.SectionBlock
Imports FUTURES.Core.ProductionProfile.SectionBlock.Section

Partial Public Class Node
    Inherits Activity
    Implements IEntityWithGUI
    Implements IEntityWithPrimaryDiagram

#Region "PROPERTIES"


#End Region

    ''' <summary>
    ''' Expressions for the rates this node sends to its parent. They are indexed 0 to 20 and
    ''' evaluated after a solve to fill RatesToParentCD.
    ''' </summary>
    <XmlIgnore>
    Friend RateToFromParentExpressions As RateExpressionsSet

    ''' <summary>
    ''' Expressions for flows exchanged with the step parent. Forward and reverse-flow variables are
    ''' added to them with opposite signs.
    ''' </summary>
    <XmlIgnore>
    Friend RateToFromStepParentExpressions As RateExpressionsSet

    ''' <summary>
    ''' CO2 and H2S expressions for flow to the parent. They are read only when the model tracks oil
    ''' and gas composition.
    ''' </summary>
    <XmlIgnore>
    Friend RateToFromParentCompositionExpressions As CompositionExpressionsSet

#Region "EXPRESSIONS AND RELATED PROPERTIES"

    ''' <summary>
    ''' Tubing-head gauge pressure variable. It exists only while
    ''' ForecastProperties.IsCalculatingPressures is set, and is reset to Nothing otherwise.
    ''' </summary>
    <XmlIgnore>
    Private m_ThpGVar As Variable

    ''' <summary>
    ''' Tubing-head pressure at full pump or compressor operation. It is created only when pressures
    ''' are calculated with turndown.
    ''' </summary>
    <XmlIgnore>
    Private m_ThpGwithoutTurndown As Variable

    ''' <summary>
    ''' Pipeline-end pressure expression. When it is Nothing, OutletPressure is read back as 0.
    ''' </summary>
    <XmlIgnore>
    Friend PipelineEndPressureExpression As LinearExpression

    ''' <summary>
    ''' One variable per gas-lift allocation slot. The list is rebuilt each time SetupVariables runs
    ''' on an enabled node.
    ''' </summary>
    <XmlIgnore>
    Private m_GasLiftAllocationVariables As List(Of Variable)

    ''' <summary>
    ''' Created only when the node is a lift-gas provider.
    ''' </summary>
    <XmlIgnore>
    Private m_LiftGasSourceVariable As Variable

    ''' <summary>
    ''' Created only when the node is a power generator.
    ''' </summary>
    <XmlIgnore>
    Friend PowerGeneratorVariable As Variable

    ''' <summary>
    ''' The forward step-parent variables below are added with coefficient +1 to
    ''' RateToFromStepParentExpressions. Each is created only when the step parent can receive that
    ''' flow type.
    ''' </summary>
    <XmlIgnore>
    Friend LiftGasFromStepParentVariable As Variable

    <XmlIgnore>
    Friend InjectionGasFromStepParentVariable As Variable

    <XmlIgnore>
    Friend InjectionWaterFromStepParentVariable As Variable

    <XmlIgnore>
    Friend PowerFromStepParentVariable As Variable

    ''' <summary>
    ''' The reverse-flow variables below are added with coefficient -1, so the net step-parent flow
    ''' is forward minus reverse. They exist only when ForecastProperties.ReversibleStepParentFlow
    ''' is set.
    ''' </summary>
    <XmlIgnore>
    Friend ReverseFlowLiftGasFromStepParentVariable As Variable

    <XmlIgnore>
    Friend ReverseFlowInjectionGasFromStepParentVariable As Variable

    <XmlIgnore>
    Friend ReverseFlowInjectionWaterFromStepParentVariable As Variable

    <XmlIgnore>
    Friend ReverseFlowPowerFromStepParentVariable As Variable

#End Region

    ''' <summary>
    ''' Replaces all three expression sets with new empty ones. Any terms added by earlier variable
    ''' setup are discarded, so this must run before variables are added to the sets.
    ''' </summary>
    Public Overrides Sub Setup()
        MyBase.Setup()

        RateToFromParentCompositionExpressions = New CompositionExpressionsSet

        RateToFromParentExpressions = New RateExpressionsSet
        RateToFromStepParentExpressions = New RateExpressionsSet

    End Sub

    ''' <summary>
    ''' Restores pressures from a stored profile rather than from a solve. The outlet pressure comes
    ''' from OutPressure and the manifold pressure from ReservoirOrInPressure, both at the interval
    ''' start index.
    ''' </summary>
    Friend Overrides Sub ReadSolutionValuesFromDatabaseProfile(ByVal DbProfile As DatabaseProductionProfile, ByVal IndexOfStartOfInterval As Integer)
        MyBase.ReadSolutionValuesFromDatabaseProfile(DbProfile, IndexOfStartOfInterval)
        OutletPressure = DbProfile.OutPressure(IndexOfStartOfInterval)
        ManifoldPressure = DbProfile.ReservoirOrInPressure(IndexOfStartOfInterval)
    End Sub

    ''' <summary>
    ''' Runs after a Simplex solve. It copies the solved expression values into RatesToParentCD, the
    ''' composition fields and the two pressures, and these values feed the residual functions
    ''' below.
    ''' </summary>
    Public Overrides Sub ReadSolutionValuesFromVariablesAndExpressions()

        Dim i As Integer
        Dim x As Double


        MyBase.ReadSolutionValuesFromVariablesAndExpressions()

        ' A node that cannot produce gets zeroed rates and pressures. The method then leaves
        ' early, so LastNonZero values keep whatever they held before.
        If IsProducible = False Then
            RatesToParentCD = New DoubleFluidSet
            CO2ToParentCD = 0
            H2SToParentCD = 0
            ManifoldPressure = 0
            OutletPressure = 0
            Exit Sub
        End If

        ' Copies all 21 indexed fluid rates, indices 0 to 20, from their parent expressions.
        For i = 0 To 20
            RatesToParentCD.Item(i) = RateToFromParentExpressions(i)(True)
        Next

        ' Produced-gas sanity checks and composition read-back apply only outside production
        ' networks.
        If ParentNetwork.NetworkType <> NetworkTypeList.ftProduction Then
            If ProdGasIsIndeterminate Then
                RatesCD.ProducedGas = RatesCD.TotalGas
                RatesToParentCD.ProducedGas = RatesToParentCD.TotalGas
            Else
                ' The ratio is NaN or infinite when TotalGas is 0, and every comparison fails
                ' then, so the value is reset. Example: ProducedGas 120 with TotalGas 100 gives
                ' 1.2, which is outside 0..1, so ProducedGas becomes 100.
                x = RatesCD.ProducedGas / RatesCD.TotalGas
                If Not (x >= 0 And x <= 1) Then RatesCD.ProducedGas = RatesCD.TotalGas
                x = RatesToParentCD.ProducedGas / RatesToParentCD.TotalGas
                If Not (x >= 0 And x <= 1) Then RatesToParentCD.ProducedGas = RatesToParentCD.TotalGas
            End If

            If ParentModel.TrackOilAndGasComposition Then
                CO2ToParentCD = RateToFromParentCompositionExpressions.CO2(True)
                H2SToParentCD = RateToFromParentCompositionExpressions.H2S(True)
            End If

        End If

        ' A missing expression means no pressure was modelled, so the pressure is reported as 0
        ' rather than kept from an earlier step.
        If Not (ManifoldPressureLinearExpression Is Nothing) Then
            ManifoldPressure = ManifoldPressureLinearExpression.CurrentValue(True)
        Else
            ManifoldPressure = 0
        End If

        If Not (PipelineEndPressureExpression Is Nothing) Then
            OutletPressure = PipelineEndPressureExpression.CurrentValue(True)
        Else
            OutletPressure = 0
        End If

        ' Updated only on steps with some nonzero rate, so a step with no flow keeps the last
        ' flowing rates.
        If Not RatesCD.IsAllZero Then LastNonZeroRatesCD = RatesCD + New DoubleFluidSet
        If Not RatesToParentCD.IsAllZero Then LastNonZeroRatesToParentCD = RatesToParentCD + New DoubleFluidSet

    End Sub

    ''' <summary>
    ''' Creates the node's solver variables. A node that is not enabled gets none, and its gas-lift
    ''' list is left as it was.
    ''' </summary>
    Public Sub SetupVariables()

        Dim v As Variable
        Dim i As Integer

        If ForecastProperties.Status <> NodeStates.Enabled Then Exit Sub

        m_GasLiftAllocationVariables = New List(Of Variable)

        ' Variables are numbered from 1 in their names. A count of 0 or less leaves the list
        ' empty.
        For i = 1 To ForecastProperties.NumberOfGasLiftAllocationVariables
            v = New Variable(Name & " gas-lift (" & i.ToString & ")")
            ' Tag links each variable back to this node.
            v.Tag = Me
            GasLiftAllocationVariables.Add(v)
        Next

        ' Overridable hook that creates the remaining variables for each node type.
        SetupVariables_EntitySpecfic()

    End Sub


    ''' <summary>
    ''' Builds the net step-parent flow terms. Forward variables enter with +1 and reverse variables
    ''' with -1, so a solution of 5 forward and 2 reverse gives a net 3. Only variables that were
    ''' created are added, so SetupVariables_EntitySpecfic must run first and Setup must have
    ''' created the expression set.
    ''' </summary>
    Private Sub AddVariablesToFlowFromStepParentExpressions()

        If Not InjectionGasFromStepParentVariable Is Nothing Then
            RateToFromStepParentExpressions.InjectionGas.AddVariable(1.0#, InjectionGasFromStepParentVariable)
        End If

        If Not ReverseFlowInjectionGasFromStepParentVariable Is Nothing Then
            RateToFromStepParentExpressions.InjectionGas.AddVariable(-1.0#, ReverseFlowInjectionGasFromStepParentVariable)
        End If

        If Not InjectionWaterFromStepParentVariable Is Nothing Then
            RateToFromStepParentExpressions.InjectionWater.AddVariable(1.0#, InjectionWaterFromStepParentVariable)
        End If

        If Not ReverseFlowInjectionWaterFromStepParentVariable Is Nothing Then
            RateToFromStepParentExpressions.InjectionWater.AddVariable(-1.0#, ReverseFlowInjectionWaterFromStepParentVariable)
        End If

        If Not LiftGasFromStepParentVariable Is Nothing Then
            RateToFromStepParentExpressions.LiftGas.AddVariable(1.0#, LiftGasFromStepParentVariable)
        End If

        If Not ReverseFlowLiftGasFromStepParentVariable Is Nothing Then
            RateToFromStepParentExpressions.LiftGas.AddVariable(-1.0#, ReverseFlowLiftGasFromStepParentVariable)
        End If

        If Not PowerFromStepParentVariable Is Nothing Then
            RateToFromStepParentExpressions.PowerSupplied.AddVariable(1.0#, PowerFromStepParentVariable)
        End If

        If Not ReverseFlowPowerFromStepParentVariable Is Nothing Then
            RateToFromStepParentExpressions.PowerSupplied.AddVariable(-1.0#, ReverseFlowPowerFromStepParentVariable)
        End If

    End Sub

#Region "ASSIGNING VARIABLES AND PROPERTY VALUES AFTER COMPLETE SIMPLEX SOLUTION - ACCESSOR FUNCTIONS USED HERE"

    ''' <summary>
    ''' Creates the variables that depend on the node's configured role. Pressure variables are tied
    ''' to the pressure flags. Step-parent variables are tied to what the step parent can receive
    ''' and to whether the flow may reverse.
    ''' </summary>
    Protected Overridable Sub SetupVariables_EntitySpecfic()


        ' Pressure variables are cleared when pressures are not calculated, so stale variables
        ' from an earlier setup are not reused.
        If ForecastProperties.IsCalculatingPressures Then
            m_ThpGVar = New Variable(Name & " tubing-head (pipeline end) gauge pressure")
            m_ThpGVar.Tag = Me

            If ForecastProperties.IsPressureCalcWithTurndown Then
                m_ThpGwithoutTurndown = New Variable(Name & " tubing-head (pipeline end) gauge pressure at 100% pump/compressor operation")
                m_ThpGwithoutTurndown.Tag = Me
            End If

        Else

            m_ThpGVar = Nothing
            m_ThpGwithoutTurndown = Nothing

        End If

        If ForecastProperties.IsLiftGasProvider Then
            m_LiftGasSourceVariable = New Variable(Name & " lift-gas from production")
            m_LiftGasSourceVariable.Tag = Me
        End If

        If ForecastProperties.IsPowerGenerator Then
            PowerGeneratorVariable = New Variable(Name & " power generated")
            PowerGeneratorVariable.Tag = Me
        End If

        ' The four step-parent flow types are handled the same way. The forward variable needs the
        ' step parent to accept that flow type, and its reverse partner additionally needs
        ' ForecastProperties.ReversibleStepParentFlow.
        If Not (StepParentNode Is Nothing) Then

            If StepParentNode.IsCapableOfReceivingFlow.InjectionGas Then

                InjectionGasFromStepParentVariable = New Variable(Name & " InjectionGas From Step parent")
                InjectionGasFromStepParentVariable.Tag = Me

                If ForecastProperties.ReversibleStepParentFlow Then
                    ReverseFlowInjectionGasFromStepParentVariable = New Variable(Name & " Reverse Flow InjectionGas From Step parent")
                    ReverseFlowInjectionGasFromStepParentVariable.Tag = Me
                End If
            End If

            If StepParentNode.IsCapableOfReceivingFlow.InjectionWater Then

                InjectionWaterFromStepParentVariable = New Variable(Name & " InjectionWater From Step parent")
                InjectionWaterFromStepParentVariable.Tag = Me

                If ForecastProperties.ReversibleStepParentFlow Then
                    ReverseFlowInjectionWaterFromStepParentVariable = New Variable(Name & " Reverse Flow InjectionWater From Step parent")
                    ReverseFlowInjectionWaterFromStepParentVariable.Tag = Me
                End If
            End If

            If StepParentNode.IsCapableOfReceivingFlow.LiftGas Then

                LiftGasFromStepParentVariable = New Variable(Name & " LiftGas From Step parent")
                LiftGasFromStepParentVariable.Tag = Me

                If ForecastProperties.ReversibleStepParentFlow Then
                    ReverseFlowLiftGasFromStepParentVariable = New Variable(Name & " Reverse Flow LiftGas From Step parent")
                    ReverseFlowLiftGasFromStepParentVariable.Tag = Me
                End If
            End If

            If StepParentNode.IsCapableOfReceivingFlow.PowerSupplied Then

                PowerFromStepParentVariable = New Variable(Name & " Power From Step parent")
                PowerFromStepParentVariable.Tag = Me

                If ForecastProperties.ReversibleStepParentFlow Then
                    ReverseFlowPowerFromStepParentVariable = New Variable(Name & " Reverse Flow Power From Step parent")
                    ReverseFlowPowerFromStepParentVariable.Tag = Me
                End If
            End If

        End If

    End Sub

#End Region

#Region "RESULTS WRITING METHODS"


    ''' <summary>
    ''' Updates this node's ConstraintsEffect row for the current run. Single quotes in the node
    ''' name are doubled so the name stays a valid SQL string literal.
    ''' </summary>
    Public Sub WriteConstraintsEffectToDatabase()

        Dim comm As String = "UPDATE GUIPlatforms Set ConstraintsEffect = '" & ConstraintsEffect.ToString & "' WHERE Run = '" & ParentModel.ID & "' AND Node = '" & Replace(Name, "'", "''") & "'"

        ParentModel.Database.Execute(comm, False)

    End Sub


#End Region

#Region "THINGS USED IN SIMPLEX SOLUTION"

    ''' <summary>
    ''' Only nodes whose status is ordered above ShutInForCurrentTimestep update the reporting
    ''' profile, so shut-in nodes are skipped.
    ''' </summary>
    Friend Overrides Sub UpdateReportingProfile()
        If ForecastProperties.Status > NodeStates.ShutInForCurrentTimestep Then
            MyBase.UpdateReportingProfile()
        End If
    End Sub


    ''' <summary>
    ''' Tests whether shutting in this branch makes the problem solvable. The node is marked shut
    ''' in, the producible collections are refreshed, and the Simplex is re-solved. The status is
    ''' then set back to Enabled and the collections are refreshed again. A non-producible node
    ''' returns False without solving.
    ''' </summary>
    Friend Function CheckIfBranchContainsACauseOfNoFeasibleSolution() As Boolean

        Dim ForecastSolvedSuccessfully As Boolean = False

        If IsProducible Then

            ForecastProperties.Status = NodeStates.ShutInForCurrentTimestep
            ParentNetwork.UpdateProduciblesCollections()
            ForecastSolvedSuccessfully = ParentModel.MeAsForecastRun.SolveSimplex()

            ForecastProperties.Status = NodeStates.Enabled
            ParentNetwork.UpdateProduciblesCollections()

        End If

        ' Logs only when the trial solve succeeds.
        If ForecastSolvedSuccessfully Then
            Dim lge As New LogEntry
            lge.AboutEntity = Me
            lge.TextOfEntry = "Calculation problem does not occur when the branch headed by '" & Name & "' is shut in."
            lge.WriteAndClear()
        End If

        Return ForecastSolvedSuccessfully

    End Function


    ''' <summary>
    ''' Caps how often a well-type node may be shut in for infeasibility before it is abandoned, and
    ''' the cap shrinks as the producible base nodes grow. Integer division is used: 8 nodes give
    ''' 50, 100 nodes give 5, 250 give 2, and 400 give 2. Any other node gets Integer.MaxValue.
    ''' </summary>
    Private ReadOnly Property MaxNumberOfShutsinsBecauseOfNoFeasibleSolution As Integer
        Get

            Dim NumberOfProducibleBaseNodesInModel As Integer
            Dim MaxNumberOfShutsins As Integer

            If (NodeTypeIsBase Or ForecastProperties.IsMultiCompletionWell) Then

                NumberOfProducibleBaseNodesInModel = ParentNetwork.ProducibleBaseNodes.Count

                If NumberOfProducibleBaseNodesInModel <= 10 Then
                    MaxNumberOfShutsins = 50
                ElseIf NumberOfProducibleBaseNodesInModel <= 250 Then
                    MaxNumberOfShutsins = 500 \ NumberOfProducibleBaseNodesInModel
                Else
                    MaxNumberOfShutsins = 2
                End If

            Else
                MaxNumberOfShutsins = Integer.MaxValue
            End If

            Return MaxNumberOfShutsins

        End Get
    End Property

    ''' <summary>
    ''' Shut-ins made under equality or minimum constraints do not increment the counter, so they
    ''' never move the node toward abandonment.
    ''' </summary>
    Friend Overrides Sub ShutInAsCauseOfNoFeasibleSolution(ByVal IsUnderEqualityOrMinimumConstraint As Boolean)

        If Not IsUnderEqualityOrMinimumConstraint Then n_ShutInAsCauseOfNoFeasibleSolution += 1

        ' Within the cap, the node is logged and shut in for this time step only. Beyond the cap,
        ' it is abandoned.
        If n_ShutInAsCauseOfNoFeasibleSolution <= MaxNumberOfShutsinsBecauseOfNoFeasibleSolution Then

            Dim lge As New LogEntry
            lge.AboutEntity = Me

            If Not (NodeTypeIsBase Or ForecastProperties.IsMultiCompletionWell) Then

                ' For nodes that are not wells, the log severity depends on the top choke
                ' constraint type. Equality and minimum constraints give warnings, and any other
                ' type is logged as a calculation problem.
                Select Case ForecastProperties.TopChoke.ConstraintType

                    Case Constraint.ConstraintTypes.Equality
                        lge.EntryType = LogEntryTypes.Calculation_Warning
                        lge.TextOfEntry = "Node " & Name & " is identified as a cause of there being no feasible Simplex solution (with equality constraints), hence shut-in for the current time-step."

                    Case Constraint.ConstraintTypes.MoreThanOrEquals
                        lge.EntryType = LogEntryTypes.Calculation_Warning
                        lge.TextOfEntry = "Node " & Name & " is identified as a cause of there being no feasible Simplex solution (with minimum constraints), hence shut-in for the current time-step."

                    Case Else
                        lge.EntryType = LogEntryTypes.Calculation_Problem
                        lge.TextOfEntry = "Node " & Name & " is identified as a cause of there being no feasible Simplex solution, hence shut-in for the current time-step."

                End Select

            Else
                lge.EntryType = LogEntryTypes.Calculation_Warning
                lge.TextOfEntry = "Well " & Name & " is identified as a cause of there being no feasible Simplex solution, hence shut-in for the current time-step."
            End If

            lge.WriteAndClear()
            lge = Nothing
            ForecastProperties.Status = NodeStates.ShutInForCurrentTimestep


        Else

            Dim Msg As String
            ' Repeated failure on a node that is not a well also flags the whole model as having
            ' had calculation problems.
            If Not (NodeTypeIsBase Or ForecastProperties.IsMultiCompletionWell) Then
                ParentModel.ProblemsEncounteredDuringCalculation = True
                Msg = "PROBLEM - Node identified as cause of repeated failure of Simplex calculations"
            Else
                Msg = "Identified as cause of repeated failure of Simplex calculations"
            End If

            Abandon(Msg)

        End If

    End Sub


    ''' <summary>
    ''' Nodes at or below ShutInForCurrentTimestep status write no results for this step.
    ''' </summary>
    Friend Overrides Sub WriteResultsToDatabase_Uncompressed()

        If ForecastProperties.Status > NodeStates.ShutInForCurrentTimestep Then
            MyBase.WriteResultsToDatabase_Uncompressed()
        End If

    End Sub


    ''' <summary>
    ''' Scales the choke constraint linearly with outlet pressure. The factor equals
    ''' FractionAtZeroPressure at zero pressure and 1 at ReferencePressure. Example: a fraction of
    ''' 0.2, an outlet pressure of 50 and a reference of 100 give 0.8*50/100 + 0.2 = 0.6. Without
    ''' pressure calculation or proportional scaling, the factor is 1.
    ''' </summary>
    Friend ReadOnly Property ConstraintPressureScalingFactor As Double
        Get
            If ForecastProperties.IsCalculatingPressures And ForecastProperties.TopChoke.IsProportionalToPressure Then
                Dim v As Double = ForecastProperties.TopChoke.FractionAtZeroPressure
                Return ((1 - v) * OutletPressure) / ForecastProperties.TopChoke.ReferencePressure + v
            Else
                Return 1
            End If
        End Get
    End Property


#End Region


#Region "PIPELINE END CALCULATION (FLOW-PRESSURE RELATION)"

    ''' <summary>
    ''' Pressure at the downstream side of the top choke. Head nodes, and nodes whose parent does
    ''' not calculate pressures, use the THP limit when it is rate-limiting and set, and otherwise
    ''' the network boundary pressure. Other nodes start from the parent manifold pressure.
    ''' </summary>
    Public ReadOnly Property OutletPressureBeyondChoke As Double
        Get

            Dim Pressure As Double

            If IsHeadNode OrElse Not ParentNode.ForecastProperties.IsCalculatingPressures Then
                If ForecastProperties.ThpLimitIsRateLimiting And Not Double.IsNaN(ForecastProperties.ThpLimit) Then
                    Pressure = ForecastProperties.ThpLimit
                Else
                    Pressure = ParentNetwork.ForecastProperties.BoundaryPressure
                End If
            Else
                Pressure = ParentNode.ManifoldPressure
                ' A zero parent manifold pressure in a production network is treated as unknown,
                ' and the boundary pressure is used instead.
                If Pressure = 0 And ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                    Pressure = ParentNetwork.ForecastProperties.BoundaryPressure
                End If
                ' A rate-limiting THP limit acts as a floor outside production networks and as a
                ' ceiling in production networks. Example: in production, a manifold pressure of
                ' 30 with a limit of 25 gives 25.
                If ForecastProperties.ThpLimitIsRateLimiting And Not Double.IsNaN(ForecastProperties.ThpLimit) Then
                    If ParentNetwork.NetworkType <> NetworkTypeList.ftProduction Then
                        If Pressure < ForecastProperties.ThpLimit Then Pressure = ForecastProperties.ThpLimit
                    ElseIf Pressure > ForecastProperties.ThpLimit Then
                        Pressure = ForecastProperties.ThpLimit
                    End If
                End If
            End If

            Return Pressure

        End Get
    End Property


    ''' <summary>
    ''' Absolute gap between the exact manifold pressure and the table lookup at the solved rates.
    ''' It is 0 when pressures are not calculated, when no table is in use, or when the total oil,
    ''' gas and water rate is within 1e-6 of zero.
    ''' </summary>
    Public Overridable Function PressureResidual() As Double

        If (ForecastProperties.IsCalculatingPressures = False) Or (PressureTableCalculationInUse Is Nothing) Or IsWithinTolerance(RatesToParentCD.Oil + RatesToParentCD.TotalGas + RatesToParentCD.Water, 0, 0.000001) Then
            PressureResidual = 0
        Else

            Dim CalcManifoldPressure As Double
            Dim LookedUpManifoldPressure As Double

            Dim OutletPressureDeviation As Double = Math.Abs(OutletPressure - OutletPressureBeyondChoke)
            ' After the first Simplex iteration, a node whose outlet pressure differs from the
            ' beyond-choke pressure by more than the trivial difference reports no residual.
            If (ParentModel.MeAsForecastRun.SimplexIteration > 1) And OutletPressureDeviation > TRIVIAL_PRESSURE_DIFFERENCE Then
                Return 0
            End If

            Dim ProdOil As Double = (RatesToParentCD.Oil * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier)
            ' Gas sent to the table excludes the node's own lift gas, which is passed separately
            ' as InjLftGas. All four rates are converted to operating-day rates without the
            ' multiplier.
            Dim ProdGas As Double = ((RatesToParentCD.TotalGas - RatesCD.LiftGas) * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier)
            Dim ProdWat As Double = (RatesToParentCD.Water * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier)
            Dim InjLftGas As Double = (RatesCD.LiftGas * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier)

            If ForecastProperties.PressureCalcType = NodeProperties.PressureCalcTypes.VfpTable Then
                ' Rates outside VFP table bounds give a residual of 0. The warning is logged at
                ' most once per node, and only after the run has been solved and while impacts are
                ' not being calculated.
                Dim OutsideTableBoundsInformation As PipelineTable.IsOutsideBoundsInformation = PipelineTableCalculation.Pipeline_Table.IsOutsideTableBounds_Rates(ProdOil, ProdGas, ProdWat, OutletPressureBeyondChoke, InjLftGas)
                If OutsideTableBoundsInformation.IsOutside Then
                    If OutsideTableBoundsInformation.IsToBeReported And Not m_OutsideTableBoundsWarningGiven And ParentModel.MeAsForecastRun.HasBeenSolved And Not ParentModel.MeAsForecastRun.IsCalculatingImpacts Then
                        Dim lge As New LogEntry
                        lge.AboutEntity = Me
                        lge.EntryType = LogEntryTypes.Calculation_Warning
                        lge.TextOfEntry = "The pipeline table (VFP table) calculation has encountered rates or fluid fractions outside the bounds of the table. " & OutsideTableBoundsInformation.Message
                        lge.WriteAndClear()
                        m_OutsideTableBoundsWarningGiven = True
                    End If

                    Return 0

                End If
            End If

            Dim pt As PressureTable_Calculation = PressureTableCalculationInUse
            CalcManifoldPressure = pt.ManifoldPressure_Exact(ProdOil, ProdGas, ProdWat, OutletPressureBeyondChoke, InjLftGas)
            LookedUpManifoldPressure = pt(ProdOil, ProdGas, ProdWat, OutletPressureBeyondChoke, InjLftGas)
            PressureResidual = Math.Abs(CalcManifoldPressure - LookedUpManifoldPressure)

        End If

    End Function

#End Region

    ''' <summary>
    ''' Checks that gas going to the parent carries the same CO2 fraction as the node's total gas.
    ''' It returns 0 when composition is not tracked, when there is no step-parent flow, when the
    ''' split fraction is fixed, or when total gas is at most 0.001.
    ''' </summary>
    Public Function SplitCO2FractionResidual() As Double

        SplitCO2FractionResidual = 0

        If ParentModel.TrackOilAndGasComposition Then

            If NoFlowExpressionsNeededToFromStepParent Then Exit Function
            If ForecastProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.Fixed Then Exit Function

            If RatesCD.TotalGas <= 0.001 Then Exit Function

            Dim FlowToParent As Double = RatesToParentCD.TotalGas
            Dim FlowToOther As Double = RatesCD.TotalGas - FlowToParent

            ' Either branch at or below 0.1% of total gas ends the check here, before the bounds
            ' test. Example: a total of 100 with 0.05 to the parent exits.
            If FlowToParent <= (0.001 * RatesCD.TotalGas) Or FlowToOther <= (0.001 * RatesCD.TotalGas) Then Exit Function

            ' Example: a total of 100 with 40 to the parent, CO2CD 10 and CO2ToParentCD 4 gives x
            ' = y = 0.1, so the fractions match.
            Dim x As Double = CO2ToParentCD / FlowToParent
            Dim y As Double = CO2CD / RatesCD.TotalGas

            SplitCO2FractionResidual = FractionalDifference(x, y)

            Dim CalcFlowToOther As Double = CO2CD - CO2ToParentCD
            ' CO2 that is negative or exceeds its branch's gas, beyond a 0.001 tolerance, forces
            ' the maximum residual 1.
            If CalcFlowToOther < -0.001 OrElse CO2ToParentCD < -0.001 OrElse CalcFlowToOther > (FlowToOther + 0.001) OrElse CO2ToParentCD > (FlowToParent + 0.001) Then
                SplitCO2FractionResidual = 1
            End If

        End If

    End Function

    ''' <summary>
    ''' Same fraction check as for CO2 but for H2S. Here a tiny branch skips only the fraction
    ''' comparison, not the sign test.
    ''' </summary>
    Public Function SplitH2SFractionResidual() As Double

        SplitH2SFractionResidual = 0

        If ParentModel.TrackOilAndGasComposition Then

            If NoFlowExpressionsNeededToFromStepParent Then Exit Function
            If ForecastProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.Fixed Then Exit Function

            If RatesCD.TotalGas <= 0.001 Then Exit Function

            Dim FlowToParent As Double = RatesToParentCD.TotalGas
            Dim FlowToOther As Double = RatesCD.TotalGas - FlowToParent

            If FlowToParent > (0.001 * RatesCD.TotalGas) And FlowToOther > (0.001 * RatesCD.TotalGas) Then

                Dim x As Double = H2SToParentCD / FlowToParent
                Dim y As Double = H2SCD / RatesCD.TotalGas

                SplitH2SFractionResidual = FractionalDifference(x, y)

            End If

            ' Only negative H2S in either branch, beyond 1e-9, forces 1. There is no upper-bound
            ' test against branch gas here.
            If H2SCD - H2SToParentCD < -0.000000001 OrElse H2SToParentCD < -0.000000001 Then SplitH2SFractionResidual = 1

        End If

    End Function

    ''' <summary>
    ''' Checks that the produced-gas share of gas to the parent matches the node's overall share. It
    ''' is skipped when there is no step-parent flow, when the fraction is fixed, when produced gas
    ''' is indeterminate, or when total gas is at most 0.001.
    ''' </summary>
    Public Function SplitProdGasFractionResidual() As Double

        SplitProdGasFractionResidual = 0
        If NoFlowExpressionsNeededToFromStepParent Then Exit Function
        If ForecastProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.Fixed Then Exit Function

        If ProdGasIsIndeterminate Then Exit Function

        If RatesCD.TotalGas <= 0.001 Then Exit Function

        Dim FlowToParent As Double = RatesToParentCD.TotalGas
        Dim FlowToOther As Double = RatesCD.TotalGas - FlowToParent

        If FlowToParent > (0.001 * RatesCD.TotalGas) And FlowToOther > (0.001 * RatesCD.TotalGas) Then
            Dim x As Double
            Dim y As Double
            x = RatesToParentCD.ProducedGas / FlowToParent
            y = RatesCD.ProducedGas / RatesCD.TotalGas
            SplitProdGasFractionResidual = FractionalDifference(x, y)

        End If

        Dim CalcProdGasToOther As Double = RatesCD.ProducedGas - RatesToParentCD.ProducedGas
        ' Produced gas that is negative, or more than its branch's gas, beyond a tolerance of 1
        ' rate unit, forces the maximum residual 1.
        If RatesToParentCD.ProducedGas < -1 OrElse CalcProdGasToOther < -1 OrElse CalcProdGasToOther > (FlowToOther + 1) OrElse RatesToParentCD.ProducedGas > RatesToParentCD.TotalGas + 1 Then
            SplitProdGasFractionResidual = 1
        End If

    End Function


    ''' <summary>
    ''' Applies only to the SingleVariableFraction choke option. One split fraction should send oil,
    ''' water and gas in the same proportions to each branch, so the share of each phase in each
    ''' branch's total is compared. The largest of the three differences is returned.
    ''' </summary>
    Public Function SplitSingleVariableFractionResidual() As Double

        SplitSingleVariableFractionResidual = 0
        If NoFlowExpressionsNeededToFromStepParent Then Exit Function
        If ForecastProperties.TopChoke.FractionToStepParent <> Choke.FractionToStepParentOptions.SingleVariableFraction Then Exit Function

        Dim FlowToParent As Double = RatesToParentCD.TotalGas
        Dim FlowToOther As Double = RatesCD.TotalGas - FlowToParent

        Dim OilToParent As Double = RatesToParentCD.Oil
        Dim OilToOther As Double = RatesCD.Oil - OilToParent

        Dim WaterToParent As Double = RatesToParentCD.Water
        Dim WaterToOther As Double = RatesCD.Water - WaterToParent

        Dim TotalMaxParentRate As Double = OilToParent + WaterToParent + FlowToParent

        Dim TotalMaxOtherRate As Double = OilToOther + WaterToOther + FlowToOther

        ' Both branch totals must exceed 1 before shares are compared, to avoid dividing by
        ' near-zero totals. Example: parent flows of oil 30, water 10 and gas 60 (total 100) and
        ' other flows of oil 15, water 5 and gas 30 (total 50) give equal shares of 0.3, 0.1 and
        ' 0.6.
        If TotalMaxParentRate > 1 AndAlso TotalMaxOtherRate > 1 Then

            Dim io As Double
            Dim fo As Double
            Dim iw As Double
            Dim fw As Double
            Dim ig As Double
            Dim fg As Double

            io = OilToParent / TotalMaxParentRate
            fo = OilToOther / TotalMaxOtherRate
            SplitSingleVariableFractionResidual = FractionalDifference(io, fo)
            iw = WaterToParent / TotalMaxParentRate
            fw = WaterToOther / TotalMaxOtherRate
            SplitSingleVariableFractionResidual = Max(SplitSingleVariableFractionResidual, FractionalDifference(iw, fw))
            ig = FlowToParent / TotalMaxParentRate
            fg = FlowToOther / TotalMaxOtherRate
            SplitSingleVariableFractionResidual = Max(SplitSingleVariableFractionResidual, FractionalDifference(ig, fg))

        End If

        ' Negative flow below -1 to the non-parent branch forces 1 and records the start date of
        ' the current time step.
        If OilToOther < -1 OrElse WaterToOther < -1 OrElse FlowToOther < -1 Then
            m_DateOfLastEncounterOfNegativeRatesInSingleVariableSplit = ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep
            SplitSingleVariableFractionResidual = 1
        End If

        ' Negative flow to the parent is an error only when the parent flow cannot reverse.
        If (Not ForecastProperties.ReversibleParentFlow) Then
            If OilToParent < -1 OrElse WaterToParent < -1 OrElse FlowToParent < -1 Then
                m_DateOfLastEncounterOfNegativeRatesInSingleVariableSplit = ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep
                SplitSingleVariableFractionResidual = 1
            End If
        End If
    End Function


    ''' <summary>
    ''' Writes flow-pressure relations for this time step and returns the number of array pairs
    ''' written. It returns 0 when pressures are not calculated, when the node is at or below
    ''' shut-in status, or when it is a base node with zero maximum fluid rate.
    ''' </summary>
    Friend Function WriteFlowPressureRelnsToDatabaseIfNecessary() As Integer

        Dim fprSqlInsert As SqlInsertionForFlowPressureRelation
        Dim NumberOfPairsOfArraysWritten As Integer

        If (ForecastProperties.IsCalculatingPressures = False) Or (ForecastProperties.Status <= NodeStates.ShutInForCurrentTimestep) Then
            Return 0
        End If

        If NodeTypeIsBase AndAlso AsWellSegment.MaxFluidRateCD = 0 Then
            Return 0
        End If

        ' Writes when reporting is requested or when the pressure residual exceeds the node's
        ' maximum. Otherwise the function ends and returns the Integer default of 0.
        If (ReportFlowPressureRelationFlag = True) Or ((Not PressureTableCalculationInUse Is Nothing) AndAlso (PressureResidual() > ForecastProperties.MaxPressureResidual)) Then

            ' The insertion object belongs to the forecast run and is shared. The key fields are
            ' set here, and then each writer adds its own fields and submits.
            fprSqlInsert = ParentModel.MeAsForecastRun.SqlInsertionForFPR
            fprSqlInsert.TableName = "FlowPressureArrays"
            fprSqlInsert.ChangeValue("Run", ParentModel.ID)
            fprSqlInsert.ChangeValue("Name", Name)
            fprSqlInsert.ChangeValue("DatePoint", ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep)

            NumberOfPairsOfArraysWritten += WriteManifoldOrReservoirFlowPressureRelation(fprSqlInsert)
            NumberOfPairsOfArraysWritten += WritePipeEndFlowPressureRelation(fprSqlInsert)

            Return NumberOfPairsOfArraysWritten

        End If

    End Function


#Region "WRITING FLOW-PRESSURE RELNS TO DATABASE - WRITING INDIVIDUAL RELNS REQUIRES SPECIAL CODE FOR EACH EntityInModelWithForecastProfile TYPE"

    ''' <summary>
    ''' Dispatches on the pressure calculation type. The two rate-table types write nothing, and the
    ''' VFP case writes only when a pipeline table calculation exists; both return 0.
    ''' </summary>
    Private Function WritePipeEndFlowPressureRelation(ByVal fprSqlInsert As SqlInsertionForFlowPressureRelation) As Integer

        Select Case ForecastProperties.PressureCalcType

            Case NodeProperties.PressureCalcTypes.Linear
                Return WriteLinearPipeFlowPressureRelation(fprSqlInsert)

            Case NodeProperties.PressureCalcTypes.VfpTable
                If Not PipelineTableCalculation Is Nothing Then Return WritePipelineTableFlowPressureRelation(fprSqlInsert)

            Case NodeProperties.PressureCalcTypes.CompressionRatioVsGasRateTable

            Case NodeProperties.PressureCalcTypes.HeadVsLiquidRateTable

        End Select

    End Function

    ''' <summary>
    ''' Writes a two-point linear relation at one top pressure. The points are zero flow and twice
    ''' the current flow to the parent, and the linear approximation gives the junction pressure at
    ''' each. Lift gas stays zero in both points.
    ''' </summary>
    Private Function WriteLinearPipeFlowPressureRelation(ByVal fprSqlInsert As SqlInsertionForFlowPressureRelation) As Integer

        fprSqlInsert.ChangeValue("FlowType", FprFlowType.Pipe.ToString)

        Dim OilPerCalDay As Double
        Dim TotalGasPerCalDay As Double
        Dim WaterPerCalDay As Double
        Dim tf(1) As Double
        Dim oa(1) As Double
        Dim ga(1) As Double
        Dim wa(1) As Double
        Dim lga(1) As Double
        Dim pa(1) As Double
        Dim TopPressure As Double


        ' An outlet pressure of 1 or below is treated as unset, and the boundary pressure is used.
        If OutletPressure > 1 Then
            TopPressure = OutletPressure
        Else
            TopPressure = ParentNetwork.ForecastProperties.BoundaryPressure
        End If

        pa(0) = TopPressure
        tf(0) = Me.ManifoldPressure_LinearApproximation(0, 0, 0, TopPressure, 0)

        ' Doubling the current rates spans the operating point. Example: a current oil rate of 100
        ' per operating day gives a second point of 200.
        OilPerCalDay = (2 * RatesToParentCD.Oil * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier)
        TotalGasPerCalDay = (2 * RatesToParentCD.TotalGas * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier)
        WaterPerCalDay = (2 * RatesToParentCD.Water * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier)

        oa(1) = OilPerCalDay
        ga(1) = TotalGasPerCalDay
        wa(1) = WaterPerCalDay

        pa(1) = TopPressure
        tf(1) = Me.ManifoldPressure_LinearApproximation(OilPerCalDay, TotalGasPerCalDay, WaterPerCalDay, TopPressure, 0)

        fprSqlInsert.ChangeValue("OilPerOpDay", ConvertDoubleArrayToByteArray(oa, False))
        fprSqlInsert.ChangeValue("TotalGasPerOpDay", ConvertDoubleArrayToByteArray(ga, False))
        fprSqlInsert.ChangeValue("WaterPerOpDay", ConvertDoubleArrayToByteArray(wa, False))
        fprSqlInsert.ChangeValue("LiftGasPerOpDay", ConvertDoubleArrayToByteArray(lga, False))
        fprSqlInsert.ChangeValue("CalculationType", "LinearCoefficients")
        fprSqlInsert.ChangeValue("BoundaryPressure", ConvertDoubleArrayToByteArray(pa, False))
        fprSqlInsert.ChangeValue("JunctionPressure", ConvertDoubleArrayToByteArray(tf, False))
        fprSqlInsert.SubmitCurrentValuesToGroup()

        ' Always one pair of two-point arrays.
        Return 2

    End Function

#End Region

End Class
