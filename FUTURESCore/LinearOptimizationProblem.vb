' Holds a linear program (objective, constraints and a derived dual objective) and runs the solve
' loop that concrete solvers plug into through Solve_SpecificSolution and FindDualSolution. Solve
' removes constraints that are constant and true, snapshots the objective, the primal variable set
' and each constraint's original form, then makes up to five attempts. Each attempt converts
' constraints to restricted form, builds the dual, runs the subclass solver, rechecks every
' constraint against its original form and compares primal and dual objectives. When an attempt is
' marked EncounteredNumericalProblem, the original forms are restored, selected variables are
' perturbed and the attempt is repeated. The outcome of each attempt is read from
' m_SolutionResultType after the subclass solver returns.
Imports FutureUtilities
Public MustInherit Class LinearOptimizationProblem


    ''' <summary>
    ''' Solve sets CalculationNotYetFinished before each attempt, NoFeasibleSolution when a
    ''' constraint cannot be honoured, and EncounteredNumericalProblem when the loop should retry
    ''' with a perturbation.
    ''' </summary>
    Public Enum SolutionResultTypes
        SolutionFound
        UnboundSolution
        NoFeasibleSolution
        CalculationNotYetFinished
        CalculationFailed
        EncounteredNumericalProblem
    End Enum

#Region "fields"

    ''' <summary>
    ''' RestoreFromOriginalForm replaces this field with a new instance, so a reference taken before
    ''' a retry no longer points at the current objective.
    ''' </summary>
    Private m_ObjectiveFunction As New LinearExpression("Objective Function", True)

    Private m_DualObjective As New LinearExpression("Dual objective function", True)
    ''' <summary>
    ''' A value of -1 means SetupDualProblem has not run yet, and NumberOfDualVariables throws while
    ''' the value is negative.
    ''' </summary>
    Private m_NumberOfDualVariables As Integer = -1

    ''' <summary>
    ''' Stays NaN until a subclass writes a value.
    ''' </summary>
    Protected m_ObjectiveFunctionValue As Double = Double.NaN
    Protected m_WarningMessages As String = ""

    ''' <summary>
    ''' When there are numerical problems, a descrition of these problems -can be used 
    ''' to display warning messages to the user.
    ''' </summary>
    ''' <remarks></remarks>
    Protected DescriptionOfNumericalProblems As String
    ''' <summary>
    ''' Other code fills this queue; RemoveConstraintsKnownToBeZero empties it after removing each
    ''' listed constraint.
    ''' </summary>
    Friend ConstraintsWithAllVariablesKnownToBeZero As New List(Of Constraint)

    Friend ParentForecastRun As ForecastRun

    ''' <summary>
    ''' Stays Nothing until Solve takes its snapshot, and until then PrimalDecisionVariables builds
    ''' a fresh set on every read.
    ''' </summary>
    Private m_PrimalDecisionVariables As HashSet(Of Variable)
    ''' <summary>
    ''' Copy of the objective taken at the start of Solve; it is used to rebuild the objective on a
    ''' retry and as the primal value in VerifyDualSolution.
    ''' </summary>
    Private m_OriginalObjectiveFunction As LinearExpression
    ''' <summary>
    ''' Counts the attempts in one Solve call that ended in numerical problems; it numbers the
    ''' warnings and scales the perturbation size.
    ''' </summary>
    Private m_ViolationIterationCount As Integer

    ''' <summary>
    ''' Absolute gap between primal and dual objective values that VerifyDualSolution still accepts.
    ''' </summary>
    Friend Const MAXIMUM_OBJECTIVE_RESIDUAL As Double = 0.1
    ''' <summary>
    ''' Base perturbation step; Solve multiplies it by the violation count, giving 0.001 on the
    ''' first retry and 0.002 on the second.
    ''' </summary>
    Friend Const MAXIMUM_VARIABLE_RESIDUAL As Double = 0.001
    Friend Const MAXIMUM_SUM_OF_SQUARES_RESIDUAL As Double = 1.0

#End Region

#Region "abstract methods"

    ''' <summary>
    ''' Called only after a solution passes the constraint recheck; when it returns True,
    ''' VerifyDualSolution compares the two objectives.
    ''' </summary>
    Protected MustOverride Function FindDualSolution() As Boolean
    ''' <summary>
    ''' Runs after restricted form and dual setup. A LinearSolverNumericalException thrown here
    ''' becomes a numerical-problem result instead of escaping Solve.
    ''' </summary>
    Protected MustOverride Sub Solve_SpecificSolution()

#End Region

    Protected ReadOnly Property ViolationIterationCount As Integer
        Get
            Return m_ViolationIterationCount
        End Get
    End Property

    Friend ReadOnly Property NumberOfDualVariables As Integer
        Get
            If m_NumberOfDualVariables < 0 Then Throw New FUTUREException("This can be used only after Me.SetupDualProblem. This is a programming error.")
            Return m_NumberOfDualVariables
        End Get
    End Property

    Friend Overridable Sub Delete()
        If ObjectiveFunction IsNot Nothing Then ObjectiveFunction.Delete()

        For Each myConstraint In Constraints
            myConstraint.ConstraintFunction.Delete()
        Next
    End Sub


    ''' <summary>
    ''' This method removes references to a vvariable in linear expressions to of f functions.
    ''' It used doesto solves the so-called "foreign solution box" problem
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub RemoveRhsVariableKnownToBeZero([VariableToRemove] As Variable)

        ' At this stage, we dont remove a constraint's "Left-hand variable" 
        ' since it may be zero, but we do have an expression "= 0.0". 
        ' Instead, we remove it from the main expression of the right hand side

        For Each expr In VariableToRemove.TrackedLinearExpressions.ToArray
            ' The loop runs over an array copy so that the replacements cannot disturb the
            ' enumeration of the tracked set.
            expr.ReplaceVariableWithExpression([VariableToRemove], Nothing)
        Next

    End Sub

    ''' <summary>
    ''' This method deals with the fact that if a variable is know (e.g. it is
    ''' the known upstream pressure of a well, then it can be set as a known 
    ''' value without the need for a constraint - and so we can remove the 
    ''' constraint.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub RemoveConstraintsKnownToBeZero()
        ' Each queued constraint has all its variables stripped from every expression that tracks
        ' them before the constraint is removed. Clearing the queue at the end makes a second call
        ' do nothing.
        If ConstraintsWithAllVariablesKnownToBeZero.Count > 0 Then

            For Each myConstraint In ConstraintsWithAllVariablesKnownToBeZero
                ' Iterates over a copy, because the removals below can edit expressions while this
                ' collection is being enumerated.
                For Each myVariable In myConstraint.ConstraintFunction.VariableCoefficients.ToArray

                    RemoveRhsVariableKnownToBeZero([VariableToRemove]:=myVariable.Key)
                Next
                ' RemoveConstraint throws for a constraint that is no longer in the list, so a
                ' constraint queued twice makes this loop throw.
                RemoveConstraint(ConstraintToRemove:=myConstraint)
            Next

            ConstraintsWithAllVariablesKnownToBeZero.Clear()
        End If
    End Sub

#Region "Properties"

    Friend ReadOnly Property DualObjective As LinearExpression
        Get
            Return m_DualObjective
        End Get
    End Property

    Public ReadOnly Property ObjectiveFunction As LinearExpression
        Get
            Return m_ObjectiveFunction
        End Get
    End Property

    Public ReadOnly Property ObjectiveFunctionValue As Double
        Get
            Return Me.m_ObjectiveFunctionValue
        End Get
    End Property

    Public ReadOnly Property PrimalDecisionVariables As HashSet(Of Variable)
        Get
            ' Before Solve, each read returns a new set, so changes made to it are not kept.
            If m_PrimalDecisionVariables Is Nothing Then
                Return GetAllPrimalVariables()
            Else
                Return m_PrimalDecisionVariables
            End If
        End Get
    End Property

    ''' <summary>
    ''' Union of the variables in the objective and in every constraint function; the HashSet drops
    ''' duplicates.
    ''' </summary>
    Private Function GetAllPrimalVariables() As HashSet(Of Variable)
        Dim myPrimalVariables As New HashSet(Of Variable)

        For Each v In Me.ObjectiveFunction.VariableCoefficients
            myPrimalVariables.Add(v.Key)
        Next

        For Each myconstraint In Constraints
            For Each v In myconstraint.ConstraintFunction.VariableCoefficients
                myPrimalVariables.Add(v.Key)
            Next
        Next

        Return myPrimalVariables
    End Function

    ''' <summary>
    ''' Adds the objective's entries to each constraint's entries plus one per constraint. With 3
    ''' objective variables and constraints of 2 and 4 variables, the result is 3+3+5 = 11.
    ''' </summary>
    Public Function GetCountOfVariableEntries() As Integer
        Dim myCount As Integer = Me.ObjectiveFunction.VariableCoefficients.Count
        For Each myconstraint In Me.Constraints
            myCount += myconstraint.ConstraintFunction.VariableCoefficients.Count + 1
        Next
        Return myCount
    End Function

    Public ReadOnly Property WarningMessages As String
        Get
            Return m_WarningMessages
        End Get
    End Property

    ''' <summary>
    ''' Starts as CalculationFailed until Solve runs.
    ''' </summary>
    Protected m_SolutionResultType As SolutionResultTypes = SolutionResultTypes.CalculationFailed
    Public ReadOnly Property SolutionResultType As SolutionResultTypes
        Get
            Return Me.m_SolutionResultType
        End Get
    End Property

    Protected m_Constraints As New List(Of Constraint)
    Protected m_VariablesThatMayBeUnbound As New List(Of Variable)

    ''' <summary>
    ''' Read-only view of a list that other code fills; Solve reports NoFeasibleSolution without
    ''' solving if this view has any entry.
    ''' </summary>
    Public ReadOnly Property ConstraintsThatCannotBeHonoured As ObjectModel.ReadOnlyCollection(Of Constraint)
        Get
            Return m_ConstraintsThatCannotBeHonoured.AsReadOnly
        End Get
    End Property
    ''' <summary>
    ''' Returns the live list, so callers can change it directly, bypassing AddConstraint and
    ''' RemoveConstraint.
    ''' </summary>
    Public ReadOnly Property Constraints As List(Of Constraint)
        Get
            Return m_Constraints
        End Get
    End Property

    Public ReadOnly Property VariablesThatMayBeUnbound As ObjectModel.ReadOnlyCollection(Of Variable)
        Get
            Return m_VariablesThatMayBeUnbound.AsReadOnly
        End Get
    End Property


    ''' <summary>
    ''' When the variable is the left-hand side of a constraint, the result is the constraints whose
    ''' slack variables appear in that constraint's function. Otherwise it is each constraint whose
    ''' function tracks the variable and that has either no slack or a slack whose current value is
    ''' exactly 0.0.
    ''' </summary>
    Public Function GetBoundingConstraintsForVariable(ForVariable As Variable) As List(Of Constraint)
        Dim myBoundingConstraints As New List(Of Constraint)

        If ForVariable.IsLeftHandSideForConstraint IsNot Nothing Then

            For Each c In ForVariable.IsLeftHandSideForConstraint.ConstraintFunction.VariableCoefficients
                If c.Key.IsSlackForConstraint IsNot Nothing Then ' the only variables without slacks are known variables ( e.g. upstream pressures )
                    myBoundingConstraints.Add(c.Key.IsSlackForConstraint)
                End If
            Next
        Else

            ' now, when a variable is on the RHS o f an equation.
            For Each expr In ForVariable.TrackedLinearExpressions

                ' Expressions that have no parent constraint, such as an objective, are skipped.
                If expr.ParentConstraint IsNot Nothing Then
                    ' this check that the constraint is not part of the cross-time dependency. 
                    ' Note that the constraints can be part of the cross-time dependency and yet be bounding constraints if
                    ' the slacks are zero. This is a numerical method used to work around possibly infeasible constraints. 
                    If expr.ParentConstraint.SlackVariable Is Nothing OrElse expr.ParentConstraint.SlackVariable.CurrentValue(False) = 0.0 Then
                        ' we ignore negative production constraints when the greater than side is a known zero.
                        myBoundingConstraints.Add(expr.ParentConstraint)
                    End If
                End If
            Next
        End If

        Return myBoundingConstraints
    End Function

    Friend m_ConstraintsThatCannotBeHonoured As New List(Of Constraint)

#End Region

    ''' <summary>
    ''' No duplicate check is made, so adding the same constraint twice lists it twice.
    ''' </summary>
    Public Overridable Sub AddConstraint(ConstraintToAdd As Constraint)
        m_Constraints.Add(ConstraintToAdd)
        ConstraintToAdd.SetParentProblem(Me)
    End Sub

    ''' <summary>
    ''' List.Remove removes only the first occurrence and returns False when the constraint is
    ''' absent, which leads to the exception.
    ''' </summary>
    Sub RemoveConstraint(ConstraintToRemove As Constraint)
        ConstraintToRemove.ConstraintFunction.Delete()
        Dim myResult As Boolean = m_Constraints.Remove(ConstraintToRemove)
        If Not myResult Then Throw New ApplicationException("Attempting to remove an already removed constraint. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
    End Sub

    ''' <summary>
    ''' if there are constraints that  are solely functions of constants (e.g. 0 = 0 or 3 <= 5), then Me method 
    ''' checks that they are not imsatisfied between constants, that these constraints are just removed.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DealWithConstraintsWithConstantLinearExpressions()
        ' Iterates over an array copy because RemoveConstraint shrinks the list during the loop.
        For Each myConstraint As Constraint In Constraints.ToArray
            If myConstraint.CheckIfConstantAndTrue Then
                RemoveConstraint(myConstraint)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The dual objective gets the primal constant, one dual variable per constraint weighted by
    ''' ValueofConstraint, and one per upper-bounded primal variable weighted by MaximumValue. With
    ''' 5 constraints and 3 variables of which 2 get upper-bound duals, the count is 7. Each primal
    ''' variable then sets up its dual constraint.
    ''' </summary>
    Private Sub SetupDualProblem()
        ' Note that the dual objectives has to have the constraint's constant for this mechanism to work. 
        DualObjective.Constant_Set(ObjectiveFunction.Constant)

        For Each myConstraint In Constraints
            myConstraint.SetUpDualVariable()

            DualObjective.AddNewVariable(myConstraint.ValueofConstraint, myConstraint.DualVariable)
        Next
        ' Recomputed from scratch on every attempt, so retries do not accumulate counts.
        m_NumberOfDualVariables = Constraints.Count


        For Each primalDecisionVariable In Me.PrimalDecisionVariables

            primalDecisionVariable.SetUpDualVariableForUpperBound()
            If primalDecisionVariable.DualVariableForUpperBound IsNot Nothing Then

                DualObjective.AddNewVariable(primalDecisionVariable.MaximumValue, primalDecisionVariable.DualVariableForUpperBound)
                m_NumberOfDualVariables += 1
            End If
            primalDecisionVariable.SetUpDualConstraint(Me)

        Next
    End Sub

    ''' <summary>
    ''' Assigns zero-based indices, constraints in list order and variables in the enumeration order
    ''' of the primal set.
    ''' </summary>
    Protected Sub SetIndices()
        Dim myIndex As Integer = 0
        For Each myConstraint In m_Constraints
            myConstraint.SetIndex(myIndex)
            myIndex += 1
        Next

        myIndex = 0
        For Each primalDecisionVariable In Me.PrimalDecisionVariables
            primalDecisionVariable.SetIndex(myIndex)
            myIndex += 1
        Next

    End Sub

    ''' <summary>
    ''' After each constraint is converted, a less-or-equal constraint with a single variable
    ''' becomes a bound on that variable. For example, 2x ≤ 10 gives
    ''' ApplyConstraintOnMaximumValue(10 / 2 = 5).
    ''' </summary>
    Private Sub SetupInRestrictedForm()
        ' Iterates over a copy because RemoveConstraint may run inside the loop.
        For Each myConstraint In Me.Constraints.ToArray


            myConstraint.ConvertToRestrictedForm()
            If myConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals And myConstraint.ConstraintFunction.VariableCoefficients.Count = 1 Then

                ' in this case, if (myTargetValueOfLeftHandVariable < 0, the constraint cannot be satisfied. 
                ' Note: this doesnt impact constraints on variables that become zero because of the foreign 
                ' solutionbox problem concept since these constraints have all zero variables and cannot 
                ' simplify like this )

                ' We do the pre-emptive simplification that if the variable has a zero bound, 
                Dim myVariableValuePairs = myConstraint.ConstraintFunction.VariableCoefficients.First

                If myVariableValuePairs.Value(0).Value > 0.0 Then
                    ' We need to make ure that it is > 0 and not < againt since otherwise a not_changeable 
                    ' constrant is changed and it becomes eqaulity and gets an extra dual solution 
                    myVariableValuePairs.Key.ApplyConstraintOnMaximumValue(myConstraint.ValueofConstraint / myVariableValuePairs.Value(0).Value)
                End If

                ' The constraint is removed whether or not a bound was applied, so a coefficient
                ' of zero or below drops it without any bound.
                RemoveConstraint(myConstraint)
            End If

        Next
    End Sub

    ''' <summary>
    ''' A primal value of 1000.05 against a dual value of 1000.0 differs by 0.05 and is accepted. A
    ''' larger gap only logs a warning when the flag is set, and otherwise turns the result into
    ''' EncounteredNumericalProblem, which makes Solve retry.
    ''' </summary>
    Private Sub VerifyDualSolution(AcceptSolutionEvenIfDualObjectiveNotEqual As Boolean)
        Dim myDualObjectiveValue = Me.DualObjective.CurrentValue(True)
        Dim myPrimaObjectiveValue = Me.m_OriginalObjectiveFunction.CurrentValue(True)

        If Math.Abs(myPrimaObjectiveValue - myDualObjectiveValue) < MAXIMUM_OBJECTIVE_RESIDUAL _
            Or IsWithinFractionalTolerance(myPrimaObjectiveValue, myDualObjectiveValue) Then


        ElseIf AcceptSolutionEvenIfDualObjectiveNotEqual Then
            ' Without a parent run nothing is logged, and the result stays SolutionFound.
            If ParentForecastRun IsNot Nothing Then
                Dim myLogEntry As New LogEntry
                myLogEntry.AboutRun = ParentForecastRun
                myLogEntry.EntryType = LogEntryTypes.Calculation_Warning
                myLogEntry.TextOfEntry = "After final perturbation, the linear solver solution, while feasible, is not optimal, even after perturbation. " _
                     & "Objective function =  " & myPrimaObjectiveValue.ToString("G6") & " but dual objective function = " _
                     & myDualObjectiveValue.ToString("G6") & ". "
                myLogEntry.WriteAndClear()
            End If
        Else

            Me.m_SolutionResultType = SolutionResultTypes.EncounteredNumericalProblem
            Me.DescriptionOfNumericalProblems &= "Objective function =  " & myPrimaObjectiveValue.ToString("G8") & " but dual objective function = " _
                & myDualObjectiveValue.ToString("G8") & ". "

        End If

    End Sub

    ''' <summary>
    ''' Each call resets the violation count, but the constraints and bounds left after
    ''' restricted-form conversion stay changed after the call returns.
    ''' </summary>
    Sub Solve()

        DealWithConstraintsWithConstantLinearExpressions()


        ' Checked after constant constraints are removed, so the list can reflect that step before
        ' the solver is skipped.
        If ConstraintsThatCannotBeHonoured.Count > 0 Then

            m_SolutionResultType = LinearOptimizationProblem.SolutionResultTypes.NoFeasibleSolution

        Else

            m_PrimalDecisionVariables = GetAllPrimalVariables()
            m_OriginalObjectiveFunction = New LinearExpression("Original Objective Function", 1.0, ObjectiveFunction)

            For Each cst In Me.Constraints
                ' Each constraint records its current form so that RestoreFromOriginalForm can
                ' rebuild it on a retry.
                cst.TakeNoteOfOriginalForm()
            Next

            Me.m_ViolationIterationCount = 0
            Dim myListOfConstraintsThatIncreasedInciently As New List(Of Constraint)

            ' Five attempts (0 to 4); only attempt 4 accepts a duality gap.
            For myPerturbationCounter As Integer = 0 To 4
                DescriptionOfNumericalProblems = ""

                Try
                    Me.m_SolutionResultType = LinearOptimizationProblem.SolutionResultTypes.CalculationNotYetFinished

                    ' Restricted form runs first because it removes single-variable constraints
                    ' and tightens the MaximumValue bounds that SetupDualProblem then reads.
                    SetupInRestrictedForm()
                    SetupDualProblem()

                    Solve_SpecificSolution()
                Catch exc As LinearSolverNumericalException


                    Utilities.ErrorsFromCoreApp(False, exc, "", Nothing)

                    Me.m_SolutionResultType = SolutionResultTypes.EncounteredNumericalProblem
                    DescriptionOfNumericalProblems = "Exception message - " & exc.Message

                Catch exc As AggregateException


                    ' An AggregateException with no inner exceptions also counts as all numerical.
                    ' Any other inner exception type is rethrown and ends Solve.
                    Dim allAreLinearErrors As Boolean = True
                    For Each e In exc.InnerExceptions
                        If TypeOf e IsNot LinearSolverNumericalException Then
                            allAreLinearErrors = False
                            Exit For
                        End If
                    Next
                    If allAreLinearErrors Then
                        Utilities.ErrorsFromCoreApp(False, exc, "", Nothing)
                        Me.m_SolutionResultType = SolutionResultTypes.EncounteredNumericalProblem
                        DescriptionOfNumericalProblems = "Exception message - " & exc.Message
                    Else
                        Throw
                    End If

                End Try


                ' Each constraint is rechecked against its original form; any violation downgrades
                ' the result to a numerical problem.
                If SolutionResultType = SolutionResultTypes.SolutionFound Then

                    myListOfConstraintsThatIncreasedInciently.Clear()
                    ' there may also be a problem if the constraint is not violated, but the slack variables are too high compared to 1/(2^26) of the first slack
                    For Each constraintToCheck In Constraints
                        If constraintToCheck.CheckSolutionHonoursOriginalConstraint = False Then

                            Me.m_SolutionResultType = SolutionResultTypes.EncounteredNumericalProblem
                            DescriptionOfNumericalProblems &= "Violation of constraint '" & constraintToCheck.Name & "'. "
                            myListOfConstraintsThatIncreasedInciently.Add(constraintToCheck)
                        End If

                    Next
                    If SolutionResultType = SolutionResultTypes.SolutionFound Then
                        Dim finalAttempSpossible As Boolean
                        ' On the final attempt, a duality gap is logged instead of forcing a
                        ' retry.
                        If myPerturbationCounter = 4 Then
                            finalAttempSpossible = True
                        Else
                            finalAttempSpossible = False
                        End If

                        If FindDualSolution() Then VerifyDualSolution(finalAttempSpossible)

                    End If


                End If

                If SolutionResultType = SolutionResultTypes.EncounteredNumericalProblem Then
                    m_ViolationIterationCount += 1
                    ' On attempts 0 to 3 the warning is logged and variables are perturbed. On
                    ' attempt 4 only a warning is logged, and the loop ends with the
                    ' numerical-problem result.
                    If myPerturbationCounter < 4 Then
                        Dim myLogEntry As New LogEntry
                        myLogEntry.AboutRun = Me.ParentForecastRun
                        myLogEntry.EntryType = LogEntryTypes.Calculation_Warning
                        myLogEntry.TextOfEntry = "Warning (" & (m_ViolationIterationCount).ToString & ") - numerical problems encountered in Simplex calculations, which will be repeated with a perturbation. " & DescriptionOfNumericalProblems
                        myLogEntry.WriteAndClear()
                        ' One variable per constraint is chosen: the left-hand variable if there
                        ' is one, otherwise the first variable of the function. The set removes
                        ' repeats, and the choice is made from the restricted form before
                        ' restoring.
                        Dim variableQueue As New HashSet(Of Variable)()
                        For Each myconstraint As Constraint In Constraints
                            If myconstraint.LeftHandVariable IsNot Nothing Then
                                variableQueue.Add(myconstraint.LeftHandVariable)
                            ElseIf myconstraint.ConstraintFunction.VariableCoefficients.Count > 0 Then
                                variableQueue.Add(myconstraint.ConstraintFunction.VariableCoefficients.First.Key)
                            End If

                        Next
                        RestoreFromOriginalForm()
                        ' The amount grows by 1e-6 for each perturbed variable. With a count of 1
                        ' it starts at 0.001 and passes 0.01 after 9000 more steps, then returns
                        ' to the base value.
                        Dim perturbationAmount As Double = MAXIMUM_VARIABLE_RESIDUAL * m_ViolationIterationCount
                        For Each v In variableQueue
                            ' Slack and artificial variables are skipped and do not advance the
                            ' amount.
                            If Not (v.IsSlack Or v.IsArtificial) Then

                                v.ApplyPerturbation(perturbationAmount)

                                perturbationAmount += 0.000001
                                If perturbationAmount > 0.01 Then
                                    perturbationAmount = MAXIMUM_VARIABLE_RESIDUAL * m_ViolationIterationCount
                                End If
                            End If
                        Next

                    Else
                        Dim myLogEntry As New LogEntry
                        myLogEntry.AboutRun = Me.ParentForecastRun
                        myLogEntry.EntryType = LogEntryTypes.Calculation_Warning
                        myLogEntry.TextOfEntry = "Numerical problems encountered in Simplex calculations in their final perturbation. This will be handled by a shut-in at the lowest possible level (usually a single well). If you repeatedly see this message, please contact Evvezo. "
                        myLogEntry.WriteAndClear()
                    End If
                Else

                    ' Any result other than a numerical problem, such as found, unbound or
                    ' infeasible, ends the attempts.
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Only variables present in the rebuilt objective are reset. The dual objective is replaced by
    ''' an empty one so that SetupDualProblem can rebuild it.
    ''' </summary>
    Protected Overridable Sub RestoreFromOriginalForm()

        Me.m_SolutionResultType = SolutionResultTypes.CalculationNotYetFinished

        Me.m_ObjectiveFunction.Delete()
        Me.m_ObjectiveFunction = New LinearExpression("", True)

        Me.m_ObjectiveFunction.AddLinearExpression(1.0, Me.m_OriginalObjectiveFunction)
        Me.m_DualObjective.Delete()
        Me.m_DualObjective = New LinearExpression("Dual objective function", True)

        For Each v In m_ObjectiveFunction.VariableCoefficients
            v.Key.ResetForCalculationIterationAfterNumericalProblems()
        Next

        For Each cst In Me.Constraints
            cst.RestoreFromOriginalForm()
        Next

    End Sub

    ''' <summary>
    ''' These predicates match one constraint type each and fit Predicate delegates, for example in
    ''' List.FindAll.
    ''' </summary>
    Public Function ConstraintIsLessThanOrEquals(x As Constraint) As Boolean
        Return x.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals

    End Function
    Public Function ConstraintIsGreaterThanOrEquals(x As Constraint) As Boolean
        Return x.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
    End Function
    Public Function ConstraintIsEquality(x As Constraint) As Boolean
        Return x.ConstraintType = Constraint.ConstraintTypes.Equality

    End Function

End Class
