' Builds, solves and interprets one linear optimisation problem for the whole forecast network,
' and diagnoses failed solves by shutting in nodes, wells or other constrained entities.
' SolveSimplex creates a fresh problem. Connectors, nodes, wells, non-node entities and curbs then
' add variables, expressions, objective terms and constraints, network by network. After the solve
' it either reads values back into the nodes or records which entities touch impossible or unbound
' constraints. Those three lists and two exception flags drive
' IdentifyAndShutInLowestSingleNodeCausingCalculationException, which shuts entities in and
' re-solves. The residual functions summarise pressure and split mismatches after a solve, and
' SetUpRollup chains tranche forecast definitions.
Imports FUTURES.Core.EconomicProperties
Partial Public Class ForecastRun
    Inherits Model
    Implements IForecastCalculation, IProductionProfileSource


    ''' <summary>
    ''' Returns True when a solution is found or nothing is producible, and False for infeasible,
    ''' unbound or numerical-problem results. Any other result type throws. Because the flags and
    ''' impossible-constraint lists are reset first, they describe only this call's solve, and
    ''' callers that re-solve read the latest failure from them.
    ''' </summary>
    Friend Function SolveSimplex() As Boolean
        ' Clearing these lists matters because NumberOfEntitiesWithImpossibleConstraints and the
        ' cause-identification routines read them after each call.
        m_RequiresIdentificationOfCauseOfCalculationException = False
        m_WellNodesInOrWithImpossibleConstraints.Clear()
        m_NodesInOrWithImpossibleConstraints.Clear()
        m_NonNodesWithImpossibleConstraints.Clear()

        Dim totalProducibleBaseNodesCount As Integer
        Dim aNode As Node
        For Each aNetwork As Network In Networks
            totalProducibleBaseNodesCount += aNetwork.ProducibleBaseNodes.Count
        Next
        ' When no network has a producible well, no problem is built at all. Every node's
        ' time-step rates and volumes are zeroed, and this counts as success.
        If totalProducibleBaseNodesCount = 0 Then
            For Each aNetwork As Network In Networks
                For Each aNode In aNetwork.Nodes
                    aNode.SetRatesAndVolumesInTimeStepToZero()
                Next
            Next
            Return True
        Else

            ' Any problem from an earlier call is deleted before it is replaced.
            If m_FlowAndPressureCalculation IsNot Nothing Then
                m_FlowAndPressureCalculation.Delete()
            End If
            m_FlowAndPressureCalculation = New SimplexMethodLinearOptimizationProblem
            ' Once a calculation exception has occurred in this time step, every later solve in
            ' the step uses a fixed solver preference instead of the configured LinearSolver.
            If m_EncounteredCalculationExceptionInThisTimeStep Then
                m_FlowAndPressureCalculation.LinearSolverPreference = LinearSolvers.EvvezoSimplex
            Else
                m_FlowAndPressureCalculation.LinearSolverPreference = LinearSolver
            End If

            ' Counts solves for run statistics; it also rises on re-solves made during cause
            ' identification.
            m_nLinearSolutionsRun += 1


            ' The back reference is set before any entity adds variables or expressions to the
            ' problem.
            m_FlowAndPressureCalculation.ParentForecastRun = Me

            ' Connector variables are created for all networks before any node variables.
            For Each aConnector As Connector In Connectors
                aConnector.SetupVariables()
            Next

            ' The first pass gives every node in every network its variables and each well its
            ' rate expressions. Only then does the second pass build incremental, fluid, non-base
            ' rate and pressure terms and constraints.
            Dim productionFedNetworks As List(Of Network) = GetNetworksWithProductionFirst()
            For Each aNetwork As Network In productionFedNetworks
                For Each aNode In aNetwork.Nodes
                    ' Clearing rate terms before SetupVariables discards terms that a previous
                    ' solve left on the node.
                    aNode.SetAllRateTermsToNothing()
                    aNode.SetupVariables()
                Next

                For Each aWell As Well In aNetwork.ProducibleBaseNodes
                    aWell.SetUpRateExpressions()
                Next
            Next

            For Each aNetwork As Network In productionFedNetworks

                ' Only base nodes that are wells with an active incremental profile get increment
                ' terms. These must exist before the fluid rate expressions after increments are
                ' built just below.
                For Each aNode In aNetwork.Nodes
                    If aNode.NodeTypeIsBase Then
                        Dim aWell As Well = DirectCast(aNode, Well)
                        If aWell.IsActiveIncrementalProfile Then
                            aWell.SetUpIncrementalProfileTerms()
                        End If
                    End If
                Next

                For Each aWell As Well In aNetwork.ProducibleBaseNodes
                    aWell.SetupFluidRateExpressionsAndFluidFractionsAfterIncrements()
                Next


                ' The list orders ancestors before descendants, so iterating it backwards builds
                ' each descendant's rate expression before its ancestor's. For example, [head,
                ' manifold, branch] is processed as branch, manifold, head.
                For i = aNetwork.EnabledNonbaseNodesWithAncestorsPreceeding.Count - 1 To 0 Step -1
                    aNetwork.EnabledNonbaseNodesWithAncestorsPreceeding(i).SetUpRateExpressions()
                Next

                ' While identifying the cause of an exception, the objective receives no terms, so
                ' the solve only tests whether the constraints can be met.
                If Not m_IdentifyingCauseOfCalculationException Then
                    'Setup objective function
                    Dim objF As LinearExpression = FlowAndPressureCalculation.ObjectiveFunction
                    ' Each producible well and non-base node adds its objective term with weight
                    ' 1.0, so the objective is their plain sum.
                    For Each aNode In aNetwork.ProducibleBaseNodes
                        objF.AddLinearExpression(1.0, aNode.AsWellSegment.GetObjectiveFunctionTerm)
                    Next
                    For Each aNode In aNetwork.ProducibleNonbaseNodes
                        objF.AddLinearExpression(1.0, aNode.GetObjectiveFunctionTerm)
                    Next
                End If

                ' Per network, the order is: well rate constraints and pressure expressions, then
                ' non-base pressure expressions in ancestor-first order, then non-base rate
                ' constraints, then well pressure constraints, then non-base pressure constraints.
                For Each aWell As Well In aNetwork.ProducibleBaseNodes
                    aWell.SetUpRateConstraints()
                    aWell.SetUpPressureExpressions()
                Next

                For Each aNode In aNetwork.EnabledNonbaseNodesWithAncestorsPreceeding
                    aNode.SetUpPressureExpressionsForNonBaseNode()
                Next

                For Each aNode In aNetwork.ProducibleNonbaseNodes
                    aNode.SetUpRateConstraints()
                Next

                For Each aWell As Well In aNetwork.ProducibleBaseNodes
                    aWell.SetUpPressureConstraints()
                Next

                For Each aNode In aNetwork.ProducibleNonbaseNodes
                    aNode.SetUpPressureConstraints()
                Next
            Next

            ' Priority variables are set up once, after every network's terms exist.
            If LinearSolver = LinearSolvers.ProrityListEmulator Then SetUpPriorityVariablesList()

            ' Non-node entities build rate expressions only after all nodes have. Curbs then add
            ' constraints over them where needed.
            For Each aForecastNode As EntityInModelWithForecastProfile In m_NonNodesWithConstraintsInCurrentForecastSolution
                aForecastNode.SetUpRateExpressions()
            Next

            For Each aCurb As Curb In m_CurbsActiveInCurrentForecastSolution
                aCurb.SetUpRateConstraintsIfNecessary()
            Next


            ' Problem sizes are summed across all solves for later statistics.
            m_SumOfVariableCounts += FlowAndPressureCalculation.PrimalDecisionVariables.Count
            m_SumOfConstraintCounts += FlowAndPressureCalculation.Constraints.Count

            ' Only the Solve call itself is timed, not the problem setup.
            Dim linearSolverStopWatch As New Stopwatch
            linearSolverStopWatch.Start()

            FlowAndPressureCalculation.Solve()

            linearSolverStopWatch.Stop()
            m_SumOfLinearSolverTime += linearSolverStopWatch.Elapsed

            ' Solver warnings are logged whatever the result type.
            If String.IsNullOrEmpty(FlowAndPressureCalculation.WarningMessages) = False Then
                Dim aLogEntry As New LogEntry
                aLogEntry.AboutRun = Me
                aLogEntry.EntryType = LogEntryTypes.Calculation_Warning
                aLogEntry.TextOfEntry = FlowAndPressureCalculation.WarningMessages
                aLogEntry.WriteAndClear()
            End If

            Dim solutionFound As Boolean

            'This stops the network solver not finding phases attributed to particular nodes
            If FlowAndPressureCalculation.SolutionResultType = LinearOptimizationProblem.SolutionResultTypes.NoFeasibleSolution Then
                Dim shutInWells As Integer = 0
                For Each aConstraint As Constraint In FlowAndPressureCalculation.ConstraintsThatCannotBeHonoured
                    Dim associatedNode As Node
                    If TypeOf aConstraint.EntityConstrained Is Node Then
                        associatedNode = DirectCast(aConstraint.EntityConstrained, Node)
                        If associatedNode.NodeTypeIsBase Or associatedNode.ForecastProperties.IsMultiCompletionWell Then
                            m_WellNodesInOrWithImpossibleConstraints.Add(associatedNode)
                        Else
                            m_NodesInOrWithImpossibleConstraints.Add(associatedNode)
                        End If
                    Else
                        associatedNode = Nothing
                        m_NonNodesWithImpossibleConstraints.Add(aConstraint.EntityConstrained)
                    End If
                    ' Outside cause identification, a well or multi-completion node behind an
                    ' impossible constraint is abandoned at once and counted. Any other entity
                    ' only gets a warning log entry.
                    If Not m_IdentifyingCauseOfCalculationException Then
                        Dim txt As String = "Constraint '" & aConstraint.Name & "' appears to be impossible to honour. Constraint Expression: " & aConstraint.ToString
                        If associatedNode IsNot Nothing AndAlso (associatedNode.NodeTypeIsBase Or associatedNode.ForecastProperties.IsMultiCompletionWell) Then
                            associatedNode.Abandon(txt)
                            shutInWells += 1
                        Else
                            Dim aLogEntry As New LogEntry
                            aLogEntry.AboutEntity = aConstraint.EntityConstrained
                            aLogEntry.EntryType = LogEntryTypes.Calculation_Warning
                            aLogEntry.TextOfEntry = txt
                            aLogEntry.WriteAndClear()
                        End If
                    End If

                    ' Every node tagged on a variable in the failing constraint is also recorded,
                    ' even during cause identification. So one constraint can add several nodes,
                    ' and the same node can be added more than once.
                    For Each aCoefficient In aConstraint.ConstraintFunction.VariableCoefficients
                        Dim variableTag As Object = aCoefficient.Key.Tag
                        If variableTag IsNot Nothing AndAlso TypeOf variableTag Is Node Then
                            associatedNode = DirectCast(variableTag, Node)
                            If associatedNode.NodeTypeIsBase Or associatedNode.ForecastProperties.IsMultiCompletionWell Then
                                m_WellNodesInOrWithImpossibleConstraints.Add(associatedNode)
                            Else
                                m_NodesInOrWithImpossibleConstraints.Add(associatedNode)
                            End If
                        End If
                    Next
                Next

                ' Escalation to cause identification happens only if all three hold: not already
                ' identifying, no well was abandoned above, and SimplexIteration exceeds
                ' MaxNumberOfSimplexIterations. If even one well was abandoned, shutInWells is 1
                ' and the flags stay unset.
                If m_IdentifyingCauseOfCalculationException = False And shutInWells = 0 And SimplexIteration > MaxNumberOfSimplexIterations Then
                    m_EncounteredCalculationExceptionInThisTimeStep = True
                    m_RequiresIdentificationOfCauseOfCalculationException = True
                End If


                solutionFound = False

            ElseIf FlowAndPressureCalculation.SolutionResultType = LinearOptimizationProblem.SolutionResultTypes.UnboundSolution Then
                'This stops the network solver not rerunning for some time steps - behaviour seen at 11-February-2099 - problem (original) run date 01-April-2021
                Dim shutInSegments As Integer = 0
                ' For an unbounded problem, each possibly unbound variable is traced to a node
                ' through its tag, or failing that through the constraint it is slack for. That
                ' node is abandoned and the problem logged against it. Variables with no node are
                ' logged against the run.
                For Each aVariable As Variable In FlowAndPressureCalculation.VariablesThatMayBeUnbound
                    Dim associatedNode As Node = DirectCast(aVariable.Tag, Node)
                    Dim aLogEntry As New LogEntry
                    aLogEntry.EntryType = LogEntryTypes.Calculation_Problem
                    If associatedNode Is Nothing Then
                        If aVariable.IsSlackForConstraint IsNot Nothing AndAlso aVariable.IsSlackForConstraint.EntityConstrained IsNot Nothing AndAlso TypeOf aVariable.IsSlackForConstraint.EntityConstrained Is Node Then associatedNode = DirectCast(aVariable.IsSlackForConstraint.EntityConstrained, Node)
                    End If
                    If associatedNode IsNot Nothing Then
                        associatedNode.Abandon("Associated variable '" & aVariable.Name & "' is unbound. Check well limits and node split values or contact Evvezo for advice.")
                        shutInSegments += 1
                        aLogEntry.AboutEntity = associatedNode
                        aLogEntry.TextOfEntry = "The network solver finds that it can increase associated variable '" & aVariable.Name & "' without limit. This should not occur. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. "
                    Else
                        aLogEntry.AboutRun = Me
                        aLogEntry.TextOfEntry = "Unbound variable not directly associated with a well or node - " & aVariable.Name & ". Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. "
                    End If
                    aLogEntry.WriteAndClear()
                Next
                ' If no segment could be abandoned, the step is flagged so that the run analyses
                ' the cause itself.
                If shutInSegments = 0 Then
                    m_EncounteredCalculationExceptionInThisTimeStep = True
                    m_RequiresIdentificationOfCauseOfCalculationException = True
                End If

                solutionFound = False
            ElseIf FlowAndPressureCalculation.SolutionResultType = LinearOptimizationProblem.SolutionResultTypes.EncounteredNumericalProblem Then
                m_EncounteredCalculationExceptionInThisTimeStep = True
                m_RequiresIdentificationOfCauseOfCalculationException = True
                solutionFound = False
            ElseIf FlowAndPressureCalculation.SolutionResultType = LinearOptimizationProblem.SolutionResultTypes.SolutionFound Then
                ' Every node reads its variable and expression values, and its read flag is
                ' cleared. Only after that does each network's head node read the values that are
                ' neither variables nor expressions.
                For Each aNetwork In Networks
                    For Each aNode In aNetwork.Nodes
                        aNode.ReadSolutionValuesFromVariablesAndExpressions()
                        aNode.SolutionValuesThatAreNotExpressionsHaveBeenReadFlag = False
                    Next

                    aNetwork.HeadNode.ReadSolutionValuesThatAreNotVariablesOrExpressions()
                Next

                solutionFound = True
            Else
                ' Any result type not handled above stops the run with an exception rather than
                ' returning False.
                Throw New System.ApplicationException(Name & " - unexpected solution result =  " & FlowAndPressureCalculation.SolutionResultType.ToString & ". Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
            End If

            ' Reached after every handled result, so non-node rate terms never survive into the
            ' next solve.
            SetRateTermsToNothingForNonNodesInCurrentForecastSolution()

            Return solutionFound

        End If


    End Function

    ''' <summary>
    ''' Drops the rate terms that non-node entities built for this solve, so the next SolveSimplex
    ''' builds them afresh.
    ''' </summary>
    Private Sub SetRateTermsToNothingForNonNodesInCurrentForecastSolution()
        For Each aNonNode As EntityInModelWithForecastProfile In m_NonNodesWithConstraintsInCurrentForecastSolution
            aNonNode.SetAllRateTermsToNothing()
        Next
    End Sub


    ''' <summary>
    ''' Shuts in entities in stages, re-solving after each stage where needed. First it handles
    ''' nodes whose top choke constraint is not LessThanOrEquals. Then it checks each recorded well
    ''' or node branch for a cause. Then it handles non-node entities, or else the temporarily shut
    ''' wells. Each SolveSimplex call clears and refills the impossible-constraint lists, so a
    ''' failed re-solve at 277 leaves the later stages working from that solve's failures.
    ''' </summary>
    Private Function IdentifyCauseOfCalculationException_GivenEntitiesWithImpossibleConstraints() As Boolean
        'Returns True if a well is shut in as the cause of the calulation exception to eneable this forecast run to be restarted. 
        'Else, returns False. Sets Me to Other or Physical Limit shutin reason if all possible Wis are Other or Physical Limit.
        m_IdentifyingCauseOfCalculationException = True
        Dim forecastHasWellsShutInAtFixedPressure As Boolean = False
        Dim wellsShutInTemporarily As New List(Of Node)
        'We first identify whether there are any nodes in or with impossible constraints that can be shut in 
        'These nodes take precedence as the cause of the error
        'Problems here take precedence as the cause of the simplex failure

        Dim nodesShutInTemporarily As Boolean

        ' The loop runs over an array copy because nodes are removed from the collection inside
        ' it. Removing during a For Each over the collection itself would throw.
        For Each aNode In m_NodesInOrWithImpossibleConstraints.ToArray 'We convert to an array to avoid the stupid error
            If aNode.ForecastProperties.TopChoke.ConstraintType <> Constraint.ConstraintTypes.LessThanOrEquals Then
                aNode.ShutInAsCauseOfNoFeasibleSolution(False)
                m_NodesInOrWithImpossibleConstraints.Remove(aNode)
                nodesShutInTemporarily = True
            End If
        Next
        If nodesShutInTemporarily = True Then
            forecastHasWellsShutInAtFixedPressure = SolveSimplex
            If forecastHasWellsShutInAtFixedPressure Then
                Return True
            End If
        End If

        Dim nodesInCauseOfNoFeasibleSolution As New List(Of Node)
        nodesInCauseOfNoFeasibleSolution.AddRange(m_WellNodesInOrWithImpossibleConstraints)
        nodesInCauseOfNoFeasibleSolution.AddRange(m_NodesInOrWithImpossibleConstraints)
        ' The first node whose branch contains a cause has its network shut in the lowest single
        ' causing node. Nodes shut temporarily before it are re-enabled and the search stops. Each
        ' node checked before that is shut for the current step, and its network's producible
        ' collections are refreshed so later checks see it as shut.
        For Each anInConstraintNode In nodesInCauseOfNoFeasibleSolution
            If anInConstraintNode.CheckIfBranchContainsACauseOfNoFeasibleSolution Then
                anInConstraintNode.ParentNetwork.IdentifyAndShutInLowestSingleNodeCausingCalculationException(anInConstraintNode)
                forecastHasWellsShutInAtFixedPressure = True
                For Each aWell In wellsShutInTemporarily
                    aWell.ForecastProperties.Status = NodeStates.Enabled
                Next
                Exit For
            Else
                anInConstraintNode.ForecastProperties.Status = NodeStates.ShutInForCurrentTimestep
                wellsShutInTemporarily.Add(anInConstraintNode)
                anInConstraintNode.ParentNetwork.UpdateProduciblesCollections()
            End If
        Next

        ' If no branch held a cause, non-node entities with impossible constraints are shut in and
        ' the temporary wells re-enabled. With no such entities, each temporary well is shut in
        ' instead, passing True (Limit) unless its top choke constraint is LessThanOrEquals
        ' (Other).
        If Not forecastHasWellsShutInAtFixedPressure Then
            If m_NonNodesWithImpossibleConstraints.Count > 0 Then
                For Each aNonNode In m_NonNodesWithImpossibleConstraints
                    aNonNode.ShutInAsCauseOfNoFeasibleSolution(False)
                Next
                For Each aWell In wellsShutInTemporarily
                    aWell.ForecastProperties.Status = NodeStates.Enabled
                Next
            Else
                For Each aWell In wellsShutInTemporarily
                    Dim shutInTypeActual As Boolean
                    If aWell.ForecastProperties.TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                        shutInTypeActual = False ' Other
                    Else
                        shutInTypeActual = True ' Limit
                    End If
                    aWell.ShutInAsCauseOfNoFeasibleSolution(shutInTypeActual)
                Next
            End If
        End If

        ' Producible collections are refreshed after the status changes, so the final solve sees
        ' only the entities still enabled.
        For Each aNetwork In GetNetworksWithProductionFirst()
            aNetwork.UpdateProduciblesCollections()
        Next

        forecastHasWellsShutInAtFixedPressure = SolveSimplex() 'Check has solution after solving network issue
        Return forecastHasWellsShutInAtFixedPressure
    End Function


    ''' <summary>
    ''' The total of the three lists. It gates the identification loop and sets its limit.
    ''' </summary>
    Friend ReadOnly Property NumberOfEntitiesWithImpossibleConstraints As Integer
        Get
            Return m_WellNodesInOrWithImpossibleConstraints.Count + m_NodesInOrWithImpossibleConstraints.Count + m_NonNodesWithImpossibleConstraints.Count
        End Get
    End Property


    ''' <summary>
    ''' Logs the start of the analysis, then tries one solve with the objective left out (skipped
    ''' for the priority list emulator). If that succeeds, nothing is shut in. Otherwise it repeats
    ''' staged shut-ins until a solve succeeds or no impossible entities remain. Failing both, it
    ''' falls back to a network-level search.
    ''' </summary>
    Private Sub IdentifyAndShutInLowestSingleNodeCausingCalculationException()
        Dim aLogEntry As New LogEntry
        aLogEntry.AboutRun = Me
        aLogEntry.EntryType = LogEntryTypes.Calculation_Warning
        aLogEntry.AlsoWriteStatusBar = True
        aLogEntry.TextOfEntry = "Analysing causes of calculation failure"
        aLogEntry.WriteAndClear()

        m_IdentifyingCauseOfCalculationException = True
        If LinearSolver <> LinearSolvers.ProrityListEmulator Then
            If SolveSimplex() Then
                m_IdentifyingCauseOfCalculationException = False
                Exit Sub
            End If
        End If
        Dim sanityBreak As Integer
        ' The limit is the starting count plus 10. For example, 3 entities allow at most 13
        ' passes, even if each re-solve reports new entities.
        Dim sanityLimit As Integer = NumberOfEntitiesWithImpossibleConstraints + 10
        While NumberOfEntitiesWithImpossibleConstraints > 0 And sanityBreak < sanityLimit
            sanityBreak += 1
            If IdentifyCauseOfCalculationException_GivenEntitiesWithImpossibleConstraints() Then
                m_IdentifyingCauseOfCalculationException = False
                Exit Sub
            End If
        End While
        ' With several networks, the first network whose head branch contains a cause shuts in its
        ' lowest causing node, and if none does the run throws. With one network, that network is
        ' always asked to shut in a node, starting from no given node.
        If Networks.Count > 1 Then
            For Each aNetwork In Networks
                If aNetwork.HeadNode.CheckIfBranchContainsACauseOfNoFeasibleSolution Then
                    aNetwork.IdentifyAndShutInLowestSingleNodeCausingCalculationException(Nothing)
                    m_IdentifyingCauseOfCalculationException = False
                    Exit Sub
                End If
            Next
            Throw New ApplicationException("Unable To identify cause Of failure Of Simplex calculations In " & Name & ". ")
        Else
            Networks(0).IdentifyAndShutInLowestSingleNodeCausingCalculationException(Nothing)
            m_IdentifyingCauseOfCalculationException = False
        End If

    End Sub


    ''' <summary>
    ''' Builds a one-line report. Pressure residuals are checked only for nodes that calculate
    ''' pressures and have a pressure table in use, each against its own MaxPressureResidual. The
    ''' four split residuals are checked only for non-base nodes, against the run's
    ''' MaxSplitFractionResidual. Values are formatted with G4, so a rounded 12.3456 appears as
    ''' "12.35".
    ''' </summary>
    Friend Function GetListingOfNodesWithLargePressureOrSplitResiduals() As String
        Dim currentReportText As String = "List of Nodes and Wells with pressure residuals or ProdGas/CO2/H2S/SingleVariable split residuals greater than their allowed maximums - "
        Dim highResidualCount As Integer
        For Each aNetwork In Networks
            For Each aNode As Node In aNetwork.GetProducibleNodes()
                If aNode.ForecastProperties.IsCalculatingPressures AndAlso aNode.PressureTableCalculationInUse IsNot Nothing Then
                    Dim nodeResidual As Double = aNode.PressureResidual
                    If nodeResidual > aNode.ForecastProperties.MaxPressureResidual Then
                        highResidualCount += 1
                        currentReportText = currentReportText & "'" & aNode.Name & "' (" &
                        ConversionUtilities.Round_Value(nodeResidual).ToString("G4") & " psi); "
                    End If
                End If
                If aNode.NodeTypeIsBase = False Then
                    Dim splitResidual As Double = aNode.SplitCO2FractionResidual()
                    If splitResidual > MaxSplitFractionResidual Then
                        highResidualCount += 1
                        currentReportText = currentReportText & "'" & aNode.Name & "' (" &
                        ConversionUtilities.Round_Value(splitResidual).ToString("G4") & " CO2 fraction split); "
                    End If
                    splitResidual = aNode.SplitH2SFractionResidual()
                    If splitResidual > MaxSplitFractionResidual Then
                        highResidualCount += 1
                        currentReportText = currentReportText & "'" & aNode.Name & "' (" &
                        ConversionUtilities.Round_Value(splitResidual).ToString("G4") & " H2S fraction split); "
                    End If
                    splitResidual = aNode.SplitProdGasFractionResidual()
                    If splitResidual > MaxSplitFractionResidual Then
                        highResidualCount += 1
                        currentReportText = currentReportText & "'" & aNode.Name & "' (" &
                        ConversionUtilities.Round_Value(splitResidual).ToString("G4") & " ProdGas fraction split); "
                    End If
                    splitResidual = aNode.SplitSingleVariableFractionResidual()
                    If splitResidual > MaxSplitFractionResidual Then
                        highResidualCount += 1
                        currentReportText = currentReportText & "'" & aNode.Name & "' (" &
                        ConversionUtilities.Round_Value(splitResidual).ToString("G4") & " Single Variable fraction split); "
                    End If
                End If
            Next
        Next

        ' When nothing exceeds its maximum, the header text is replaced entirely by this sentence.
        If highResidualCount = 0 Then
            currentReportText = "No individual node or well has a pressure or ProdGas/CO2/H2S split residual greater than its maximum allowed."
        End If
        Return currentReportText
    End Function

    ''' <summary>
    ''' Returns three values: the mean pressure residual, the mean of residual divided by allowed
    ''' maximum, and the largest such ratio. For example, residuals 2 and 6 psi with maximum 4 give
    ''' [4, 1.0, 1.5].
    ''' </summary>
    Friend Function GetPressureResidualStatistics() As Double()
        Dim sumOfRes_PressureDivMax As Double = 0
        Dim maxRes_PressureDivMax As Double = 0
        Dim sumOfRes_Pressure As Double = 0
        Dim NodeCount As Integer = 0
        For Each aNetwork In Networks
            For Each aNode As Node In aNetwork.GetProducibleNodes()
                ' AndAlso binds tighter than Or, so a node counts if it calculates pressures with
                ' a table, or if it is a well with a gas pseudo-pressure inflow equation. The cast
                ' runs only for base nodes.
                If aNode.ForecastProperties.IsCalculatingPressures AndAlso aNode.PressureTableCalculationInUse IsNot Nothing Or (aNode.NodeTypeIsBase AndAlso DirectCast(aNode, Well).ForecastProperties.InflowEquation = WellProperties.InflowEquationTypes.GasPseudoPressure) Then
                    'Should include wells even if Not yet set To integrate pressures
                    NodeCount = NodeCount + 1
                    Dim nodeResidual As Double = aNode.PressureResidual
                    sumOfRes_Pressure = sumOfRes_Pressure + nodeResidual
                    Dim nodeResidual_DIV_MaxAllowed As Double = nodeResidual / aNode.ForecastProperties.MaxPressureResidual

                    sumOfRes_PressureDivMax = sumOfRes_PressureDivMax + nodeResidual_DIV_MaxAllowed

                    If maxRes_PressureDivMax < nodeResidual_DIV_MaxAllowed Then maxRes_PressureDivMax = nodeResidual_DIV_MaxAllowed
                End If
            Next
        Next
        Dim residuals_array(2) As Double
        ' With no qualifying node, all three statistics are zero rather than a division by zero.
        If NodeCount > 0 Then
            residuals_array(0) = sumOfRes_Pressure / NodeCount
            residuals_array(1) = sumOfRes_PressureDivMax / NodeCount
            residuals_array(2) = maxRes_PressureDivMax
        Else
            residuals_array(0) = 0 : residuals_array(1) = 0 : residuals_array(2) = 0
        End If

        Return residuals_array
    End Function

    ''' <summary>
    ''' CO2 and H2S split residuals are examined only when composition is tracked; otherwise the
    ''' result is 0. Because the maximum starts at 0, it is never negative.
    ''' </summary>
    Friend Function GetMaxCO2SplitResidualStatistics() As Double
        Dim maxResidual As Double = 0
        If TrackOilAndGasComposition Then
            For Each aNetwork In Networks
                For Each aNode As Node In aNetwork.ProducibleNonbaseNodes
                    Dim splitResidual As Double = aNode.SplitCO2FractionResidual()
                    If maxResidual < splitResidual Then maxResidual = splitResidual
                Next
            Next
        End If
        Return maxResidual
    End Function

    Friend Function GetMaxH2SSplitResidualStatistics() As Double
        Dim maxResidual As Double = 0
        If TrackOilAndGasComposition Then
            For Each aNetwork In Networks
                For Each aNode As Node In aNetwork.ProducibleNonbaseNodes
                    Dim splitResidual As Double = aNode.SplitH2SFractionResidual()
                    If maxResidual < splitResidual Then maxResidual = splitResidual
                Next
            Next
        End If
        Return maxResidual
    End Function

    ''' <summary>
    ''' Unlike CO2 and H2S, the ProdGas and single-variable split maxima are taken whether or not
    ''' composition is tracked.
    ''' </summary>
    Friend Function GetMaxProdGasSplitResidualStatistics() As Double
        Dim maxResidual As Double = 0
        For Each aNetwork In Networks
            For Each aNode As Node In aNetwork.ProducibleNonbaseNodes
                Dim splitResidual As Double = aNode.SplitProdGasFractionResidual()
                If maxResidual < splitResidual Then maxResidual = splitResidual
            Next
        Next
        Return maxResidual
    End Function

    Friend Function GetMaxSplitSingleVariableFractionResidualStatistics() As Double
        Dim maxResidual As Double = 0
        For Each aNetwork In Networks
            For Each aNode As Node In aNetwork.ProducibleNonbaseNodes
                Dim splitResidual As Double = aNode.SplitSingleVariableFractionResidual()
                If maxResidual < splitResidual Then maxResidual = splitResidual
            Next
        Next
        Return maxResidual
    End Function

#Region "Sales Increment Forecasts"
    ''' <summary>
    ''' Nothing until SetUpRollup has run; afterwards a read-only view over the list that
    ''' SetUpRollup builds.
    ''' </summary>
    Friend ReadOnly Property SalesIncrementForecasts As ObjectModel.ReadOnlyCollection(Of ForecastOfIncrementalSales)
        Get
            If m_SalesIncrementForecasts IsNot Nothing Then
                Return m_SalesIncrementForecasts.AsReadOnly
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Creates one incremental-sales forecast per sales point. For a rollup, it then chains the
    ''' tranche definitions in the order returned. Each tranche's base is the previous tranche (the
    ''' first gets Nothing), and the previous tranche points forward to it. The run's own definition
    ''' ends with the last tranche as its base. For tranches T1 and T2: T2's base is T1, T1 points
    ''' forward to T2, and the run's base is T2.
    ''' </summary>
    Friend Sub SetUpRollup()
        m_SalesIncrementForecasts = New List(Of ForecastOfIncrementalSales)
        For Each aSalespoint As Node In SalesPointNodes
            Dim incrementForecast As New ForecastOfIncrementalSales(aSalespoint)
            m_SalesIncrementForecasts.Add(incrementForecast)
        Next

        Dim thisTrancheForecastDefinition As ForecastDefinition

        If Me.ForecastDefinition.IsRollup Then
            For Each aTrancheForecastDefinition In Me.ForecastDefinition.GetRollupTrancheForecastDefinitions
                aTrancheForecastDefinition.m_BaseForecastDefinitionInRollUp_USE_ONLY_IN_FORECASTING = thisTrancheForecastDefinition
                aTrancheForecastDefinition.VerifyRollupSetup()
                If thisTrancheForecastDefinition IsNot Nothing Then thisTrancheForecastDefinition.m_ForecastDefinitionWithMeAsBaseInRollUp_USE_ONLY_IN_FORECASTING = aTrancheForecastDefinition
                thisTrancheForecastDefinition = aTrancheForecastDefinition
                Me.ForecastDefinition.m_BaseForecastDefinitionInRollUp_USE_ONLY_IN_FORECASTING = thisTrancheForecastDefinition
                Me.ForecastDefinition.VerifyRollupSetup()
            Next
        End If


    End Sub

#End Region
    ''' <summary>
    ''' The value always comes from the parent model, and any attempt to set it on a forecast run
    ''' throws.
    ''' </summary>
    Public Overrides Property ClientVariant() As ClientVariants
        Get
            Return ParentModel.ClientVariant
        End Get
        Set(ByVal Value As ClientVariants)
            Throw New NotImplementedException("Should only be set in the Model. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
        End Set
    End Property

End Class
