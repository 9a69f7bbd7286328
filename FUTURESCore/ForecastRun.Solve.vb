' Solves the forecast for the current time step by rerunning a linear simplex solve until it
' converges or an iteration limit is reached. Each pass refreshes every network's producibles,
' solves, then tests pressure and product-split residuals against tolerances and shuts in wells
' whose rates are trivial; those results decide whether another pass is needed. The iteration
' counter, the impact-calculation flag and the abandoned-node flag are shared between Solve and
' the helpers that read or reset them. The private setup routines derive per-well value
' multipliers from project maturity and termination timing, order well rate variables into a
' descending priority list, and add group constraints tying together equal-value wells at the same
' parent node.
Imports System.Math
Imports FutureUtilities

Partial Public Class ForecastRun
    Inherits Model
    Implements IForecastCalculation, IProductionProfileSource

    ''' <summary>
    ''' Reopens any Nodes which were abandoned during a run of the Impact calculation. 
    ''' </summary>
    ''' <remarks>This should be called after the run has completed.</remarks>
    Friend Sub ReopenNodesAbandonedInImpactCalculations()
        ' The flag lets callers skip walking every node of every network when no node was
        ' abandoned.
        If Not HasNodesAbandonedInImpactCalculation Then Return
        ' Only nodes in the AbandonedInImpactCalculation state are changed; nodes in any other
        ' state keep their status.
        For Each nw In Networks
            For Each nd In nw.Nodes
                If nd.ForecastProperties.Status = NodeStates.AbandonedInImpactCalculation Then nd.ForecastProperties.Status = NodeStates.Enabled
            Next
        Next
        ' Cleared so a later call does nothing until another node is abandoned.
        HasNodesAbandonedInImpactCalculation = False
    End Sub

    ''' <summary>
    ''' Number of simplex passes made so far in the current Solve; Solve resets it to zero and
    ''' raises it by one at the start of each pass.
    ''' </summary>
    Friend ReadOnly Property SimplexIteration As Integer
        Get
            Return m_SimplexIteration
        End Get
    End Property

    ''' <summary>
    ''' Sums the per-network counts; Solve uses a nonzero total on the first time step to require
    ''' more iterations.
    ''' </summary>
    Public ReadOnly Property NumberOfNodesCalculatingPressuresAndWellsCalculatingThpInThisTimeStep As Integer
        Get
            Dim total As Integer
            For Each nw In Networks
                total += nw.NumberOfNodesCalculatingPressuresAndWellsCalculatingThpInThisTimeStep
            Next
            Return total
        End Get
    End Property

    Public Overrides Property ErrorEncounteredDuringCalculation As Boolean
        Get
            Return MyBase.ErrorEncounteredDuringCalculation
        End Get
        Set(value As Boolean)
            MyBase.ErrorEncounteredDuringCalculation = value
            ' Only a True value is passed to the parent model, so clearing the flag here never
            ' clears it on the parent. The same applies to the two properties below.
            If value And ParentModel IsNot Nothing Then ParentModel.ErrorEncounteredDuringCalculation = True
        End Set
    End Property

    Public Overrides Property ProblemsEncounteredDuringCalculation As Boolean
        Get
            Return MyBase.ProblemsEncounteredDuringCalculation
        End Get
        Set(value As Boolean)
            MyBase.ProblemsEncounteredDuringCalculation = value
            If value And ParentModel IsNot Nothing Then ParentModel.ProblemsEncounteredDuringCalculation = True
        End Set
    End Property

    Public Overrides Property MinorProblemsEncounteredDuringCalculations As Boolean
        Get
            Return MyBase.MinorProblemsEncounteredDuringCalculations
        End Get
        Set(value As Boolean)
            MyBase.MinorProblemsEncounteredDuringCalculations = value
            If value And ParentModel IsNot Nothing Then ParentModel.MinorProblemsEncounteredDuringCalculations = True
        End Set
    End Property

    ''' <summary>
    ''' Calling Solve() on this model sets HasBeenSolved to true;
    ''' </summary>
    Public Function Solve() As Boolean
        ' Any exception in the loop is caught below, logged, and turned into a False result.
        Try
            'Make sure the list of curbs active in the current solution is correct (pragmatically this needs to be set up before the calculations of production potentials imposed by the different facilities etc -it is more natural to do it here)
            m_CurbsActiveInCurrentForecastSolution.Clear()
            ' Rebuilt on every call so these lists reflect only the curbs active for this
            ' solution; the entity a curb modifies is kept here only when it is not a Node.
            m_NonNodesWithConstraintsInCurrentForecastSolution.Clear()
            For Each c As Curb In Curbs
                If c.IsActiveInCurrentForecastSolution Then
                    m_CurbsActiveInCurrentForecastSolution.Add(c)
                    If Not TypeOf c.EntityForModification Is Node Then m_NonNodesWithConstraintsInCurrentForecastSolution.Add(c.EntityForModification)
                End If
            Next

            m_SimplexIteration = 0

            ' With the defaults, at least 1 and at most 3 convergence passes are made. The first
            ' time step with pressure-calculating nodes or THP wells raises this to at least 3 and
            ' at most 6.
            Dim minimumNumberOfIterationsToSolve As Integer = 1
            MaxNumberOfSimplexIterations = 3
            If CurrentTimeStepIndex = 1 AndAlso NumberOfNodesCalculatingPressuresAndWellsCalculatingThpInThisTimeStep > 0 Then
                minimumNumberOfIterationsToSolve = 3
                MaxNumberOfSimplexIterations = 6
            End If

            Dim FullySolved As Boolean = False

            For Each nw In Networks
                ' Nodes shut in during an earlier step get another chance in this solve.
                nw.ReopenShutinNodes()
            Next

            Dim SimplexSolved As Boolean
            Dim ResidualStatistics As Double() = Nothing
            Do
                ' The loop condition below lets a failed simplex solve repeat with no iteration
                ' cap when impacts are not being calculated, so this check is the only bound on
                ' that case.
                If SimplexIteration > 200 Then Throw New ApplicationException(Name & " - excessive number of Simplex iterations. Please contact support - tel +00 00 0000 0000 or email support@vendor.example. ")
                m_SimplexIteration += 1
                For Each thisNw In GetNetworksWithProductionFirst()
                    ' Producible collections are refreshed before each simplex pass because wells
                    ' shut in during the previous pass change them.
                    thisNw.UpdateProduciblesCollections()
                Next

                SimplexSolved = SolveSimplex()

                FullySolved = True

                ' A failed solve skips the residual checks. Outside impact calculations, when the
                ' cause must be identified, one node is shut in and uptimes are recomputed before
                ' the loop condition decides whether to retry.
                If Not SimplexSolved Then
                    FullySolved = False
                    If m_RequiresIdentificationOfCauseOfCalculationException And Not IsCalculatingImpacts Then
                        IdentifyAndShutInLowestSingleNodeCausingCalculationException()
                        FUTUREApplication.ChangeStatusMessage("Calculating", -1)
                        For Each nw In Networks
                            nw.UpdateNodeUptimes()
                        Next
                    End If
                    Continue Do
                End If

                ' Index 0 is reported below as the average pressure difference in psi. Index 1 is
                ' compared with the allowed average residual fraction, and index 2 must not exceed
                ' 1.0.
                ResidualStatistics = GetPressureResidualStatistics()
                If ResidualStatistics(1) > MaxAveragePressureResidualFraction Or ResidualStatistics(2) > 1.0# Then FullySolved = False

                'While in a network a node may have a constraint to curtail the production from a successor node, it is prohibited for
                'the split between successor nodes to diverge from the expected product splits within a network.
                If GetMaxCO2SplitResidualStatistics() > MaxSplitFractionResidual Or GetMaxH2SSplitResidualStatistics() > MaxSplitFractionResidual Or GetMaxProdGasSplitResidualStatistics() > MaxSplitFractionResidual _
                        Or GetMaxSplitSingleVariableFractionResidualStatistics() > MaxSplitFractionResidual Then FullySolved = False

                For Each thisNw In Networks
                    For Each wl As Well In thisNw.ProducibleBaseNodes
                        ' A well still shut in for this time step means the pass is not fully
                        ' solved, which forces another pass if the iteration cap allows.
                        If wl.ForecastProperties.Status = NodeStates.ShutInForCurrentTimestep Then FullySolved = False
                        If wl.RatesCD.IsAllZero(0.000001) Then
                            wl.ShutInForCurrentTimeStep()
                        ElseIf IsWithinTolerance(wl.RatesCD.Oil + wl.RatesCD.ProducedGas, 0, 0.000001) And Not IsWithinTolerance(wl.RatesCD.LiftGas, 0, 0.000001) Then
                            wl.ShutInForCurrentTimeStep()
                            SimplexSolved = False
                        End If
                    Next
                Next

            Loop While Not SimplexSolved And Not IsCalculatingImpacts Or ((Not FullySolved) Or SimplexIteration < minimumNumberOfIterationsToSolve) And SimplexIteration < MaxNumberOfSimplexIterations

            ' In VB, And binds tighter than Or, so the condition is: repeat if (simplex failed and
            ' impacts are not being calculated), or if (not fully solved or below the minimum
            ' passes) while under the maximum passes.
            If Not IsCalculatingImpacts Then
                ' A single-pass solve writes no log entry. A multi-pass solve always logs its
                ' count and residual, and becomes a warning only when convergence was not reached.
                If SimplexIteration > 1 Then
                    Dim le As New LogEntry
                    le.AboutRun = Me
                    le.TextOfEntry = SimplexIteration.ToString & " iterations; " & ResidualStatistics(0).ToString("G4") & " psi average pressure difference between local exact and global linear solutions. "
                    If Not FullySolved Then
                        MinorProblemsEncounteredDuringCalculations = True
                        le.TextOfEntry &= "Maximum number of iterations reached prior to full convergence. " & GetListingOfNodesWithLargePressureOrSplitResiduals()
                        le.EntryType = LogEntryTypes.Calculation_Warning
                    End If
                    le.WriteAndClear()
                End If

                For Each thisNw In Networks
                    For Each nd In thisNw.ProducibleNonbaseNodes
                        ' Constraint hits are checked only after the final pass, so they reflect
                        ' the accepted solution.
                        nd.CheckIfConstraintsHit()
                    Next
                Next

            End If

            m_HasBeenSolved = True

            ' Nodes abandoned during an impact calculation are restored on both the success path
            ' and the exception path.
            If m_IsCalculatingImpacts Then ReopenNodesAbandonedInImpactCalculations()

            Return True

        Catch ex As Exception
            ErrorsFromCoreApp(False, ex, "", Nothing)
            Dim le As New LogEntry
            le.AboutRun = Me
            le.AlsoWriteStatusBar = True
            ' A failure during an impact calculation is logged as a problem rather than as an
            ' error.
            If IsCalculatingImpacts Then le.EntryType = LogEntryTypes.Calculation_Problem Else le.EntryType = LogEntryTypes.Calculation_Error
            le.TextOfEntry = "Calculation failure or other error - see Session Log for details"
            le.WriteAndClear()
            If m_IsCalculatingImpacts Then ReopenNodesAbandonedInImpactCalculations()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Most of the original calibration for the Gulf GALMELIA was done at 50% probability case and hence has less uptime
    ''' reflecting the additional downtime expected.  Here we are setting the ValueMultiplier for each well equal to its
    ''' probability as percentage and adjusting for the time of termination relative to the latest 
    ''' </summary>
    Private Sub SetUpValueMultipliersForGalmeliaForecast()
        ' The categorisation is looked up by a fixed name, and each of its categories is processed
        ' as one group of weighted nodes.
        Dim gulfCategorisation As Categorisation = CategorisationFoundFromName("Peep Project Group", True)

        For Each c As Category In gulfCategorisation.Categories
            Dim prob As Double
            Dim ws As WeightedSet(Of Node) = c.WeightedNodes
            ' Date.MaxValue is the starting point, so the first node's termination date always
            ' replaces it.
            Dim lowestWellTerminationDate As Date = Date.MaxValue
            'Find the earliest termination date of all Wells in the weighted set
            If ws.InternalDictionary.Count > 0 Then
                For Each nd As Node In ws.InternalDictionary.Keys
                    Dim thisTerminationDate = nd.ForecastProperties.TerminationDate
                    If thisTerminationDate < lowestWellTerminationDate Then lowestWellTerminationDate = thisTerminationDate
                Next
                ' The time factor uses the earliest termination in the group, so every well in a
                ' category shares it. For example, 7300 days gives 1 - 7300/36500 = 0.8, and the
                ' value is floored at 0.05.
                Dim daysToTermination As Double = (lowestWellTerminationDate - StartDate).TotalDays
                Dim timeFactor As Double = 1.0# - daysToTermination / 36500.0#
                If timeFactor < 0.05 Then timeFactor = 0.05
                ' Keys are cast to Well here, while the earlier loop read them as Node.
                For Each wl As Well In ws.InternalDictionary.Keys
                    Dim projectName As String
                    If wl.Project IsNot Nothing Then projectName = wl.Project.Name Else projectName = ""
                    Select Case projectName
                        Case "Developed Reserves"
                            prob = 1.0#
                        Case "Undeveloped Reserves"
                            prob = 0.9
                        Case "Contingent Pending Post-DG3"
                            prob = 0.8
                        Case "Contingent Pending Post-DG2"
                            prob = 0.7
                        Case "Contingent Pending Post-DG1"
                            prob = 0.6
                        Case "Contingent Pending Pre-DG1"
                            prob = 0.5
                        Case "Contingent on Hold"
                            prob = 0.45
                        Case "Prospective Resources Prospect"
                            prob = 0.4
                        Case "Prospective Resources Lead"
                            prob = 0.35
                        Case Else
                            ' Unrecognised or missing project names fall back to 0.3, and a
                            ' warning is logged for the well.
                            prob = 0.3
                            Dim le As New LogEntry
                            le.AboutEntity = wl
                            le.EntryType = LogEntryTypes.Calculation_Warning
                            le.TextOfEntry = "Unexpected project maturity - '" & projectName & "'. Please contact support - tel +00 00 0000 0000 or email support@vendor.example. "
                            le.WriteAndClear()
                    End Select
                    ' Example: an "Undeveloped Reserves" well with time factor 0.8 gets Round(0.9
                    ' * 0.8, 12) = 0.72.
                    wl.ForecastProperties.ValueMultiplier = Round(prob * timeFactor, 12)

                Next
            End If
        Next

    End Sub

    Private Sub SetUpPriorityVariablesList()
        Dim normalPriorityListOfProducers As New List(Of Well)
        Dim lowPriorityListOfGasWells As New List(Of Well)
        For Each nw In Networks
            For Each wl In nw.ProducibleBaseNodes
                ' Gas wells flagged for this forecast are kept apart, so they are appended after
                ' all other producers and take the lowest priorities.
                If wl.IsGasWellInGalmeliaForecast Then
                    lowPriorityListOfGasWells.Add(wl)
                Else
                    normalPriorityListOfProducers.Add(wl)
                End If
            Next
        Next

        ' Sorting by descending value multiplier, then parent name, places equal-value wells at
        ' the same parent next to each other, which the subgroup scan depends on.
        normalPriorityListOfProducers.Sort(New Comparison(Of Well)(AddressOf Well.CompareByValueMultiplierDescendingThenParentNameThenName))

        'If there are two or more Wells at the same facility with the same value multiplier then create a group minimum well fraction open
        'variable. Note that this is currently only expected to be invoked for the GALMELIA forecast model.
        'This does not mean the variable requires a low priority flow independence rule.
        SetUpUllageSharingForEachSubGroupOfWellsOfEqualValueAndSameParentNode(normalPriorityListOfProducers)

        If lowPriorityListOfGasWells.Count > 0 Then
            lowPriorityListOfGasWells.Sort(New Comparison(Of Well)(AddressOf Well.CompareByValueMultiplierDescendingThenParentNameThenName))
            ' Ullage sharing among gas wells is set up only for this client variant, but the gas
            ' wells are appended to the priority list in every case.
            If ClientVariant = ClientVariants.RenaissanceGalmelia Then SetUpUllageSharingForEachSubGroupOfWellsOfEqualValueAndSameParentNode(lowPriorityListOfGasWells)
            normalPriorityListOfProducers.AddRange(lowPriorityListOfGasWells)
        End If

        For Each wl In normalPriorityListOfProducers
            'Deliberately ignoring any case where this wells value multiplier <= 0, rather than going through and checking
            FlowAndPressureCalculationAsSimplexMethod.PriorityListVariablesDescending.Add(wl.FluidRateVariable)
        Next

    End Sub

    Private Sub SetUpUllageSharingForEachSubGroupOfWellsOfEqualValueAndSameParentNode(ForOverallGroupOfWells As List(Of Well))

        ' Scans the sorted list, starting a new subgroup whenever the value multiplier (within a
        ' 1e-9 fractional tolerance) or the parent node changes. The starting values of
        ' Double.MaxValue and Nothing make the first well begin the first subgroup.
        If ForOverallGroupOfWells.Count >= 2 Then
            Dim lastValueMultiplier As Double = Double.MaxValue
            Dim lastParentNode As Node = Nothing
            Dim subGroup As New List(Of Well)

            For Each wl In ForOverallGroupOfWells
                Dim thisValueMultiplier As Double = wl.ForecastProperties.ValueMultiplier
                If IsWithinFractionalTolerance(thisValueMultiplier, lastValueMultiplier, 0.000000001) AndAlso wl.ParentNode Is lastParentNode Then
                    subGroup.Add(wl)
                Else
                    ' Subgroups of one well, or whose value multiplier is exactly 1, get no shared
                    ' variable.
                    If subGroup.Count > 1 AndAlso subGroup.First.ForecastProperties.ValueMultiplier <> 1 Then
                        SetUpUllageSharing(subGroup)
                    End If
                    subGroup.Clear()
                    subGroup.Add(wl)
                    lastValueMultiplier = thisValueMultiplier
                    lastParentNode = wl.ParentNode
                End If
            Next

            ' The final subgroup has no following well to close it, so it is handled after the
            ' loop.
            If subGroup.Count > 1 AndAlso subGroup.First.ForecastProperties.ValueMultiplier <> 1 Then
                SetUpUllageSharing(subGroup)
            End If

        End If

    End Sub

    Private Sub SetUpUllageSharing(ForSubGroupOfWells As List(Of Well))
        ' Each constraint built below has the form m - rate / MaxFluidRateCD <= 0. This bounds the
        ' shared variable m by every controlled well's fraction open. For example, a well with
        ' upper limit 1000 flowing 400 gives m <= 0.4.
        If ForSubGroupOfWells.Count < 2 Then Return

        Dim minimumFractionOpenForGroup As New Variable("Minimum fraction open for group of wells")
        Dim numberOfControls As Integer = 0
        For Each wl In ForSubGroupOfWells
            Dim UpperLimit As Double = wl.MaxFluidRateCD
            ' Only wells controlled by production-model rates with a positive upper limit take
            ' part; this also avoids dividing by zero.
            If wl.ForecastProperties.PrimaryControlIsProdModelRates And UpperLimit > 0 Then
                Dim c As New Constraint(wl)
                c.Name = "Group minimum fraction open <= fraction open for  " & wl.Name
                c.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
                c.ValueofConstraint = 0.0#
                c.ConstraintFunction.AddVariable(1.0#, minimumFractionOpenForGroup)
                c.ConstraintFunction.AddLinearExpression(-1.0# / UpperLimit, wl.FluidRateExpressionAfterIncrements)
                FlowAndPressureCalculation.AddConstraint(c)
                numberOfControls += 1
            End If
        Next
        ' The shared variable enters the objective with coefficient 1 only if at least one
        ' constraint uses it.
        If numberOfControls > 0 Then FlowAndPressureCalculation.ObjectiveFunction.AddNewVariable(1.0, minimumFractionOpenForGroup)

    End Sub

End Class
