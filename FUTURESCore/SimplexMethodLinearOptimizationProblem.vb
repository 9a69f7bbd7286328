Imports Highs

Public Class SimplexMethodLinearOptimizationProblem : Inherits LinearOptimizationProblem

#Region "Constans and member variables"

    Private Const PIVOT_MINIMUM_COEFF_ABSVAL As Double = 0.000001 ' Minimum absolute value that can possibly be the pivot coefficient when the Simplex tableau is in restricted normal form. 
    Private Const MINIMUM_OBJECTIVE_COEFFICIENT As Double = 0.000001 ' Minimum absolute value for the coefficient of a variable in the objective function, otherwise it is treated as zero
    Private Const THRESHOLD_FOR_PARALLEL As Integer = 100 ' The number of entries for a variable under which Parallel programming is a disadvantage.

    Private m_UseEvvezoSolver As Boolean = False
    ''' <summary>
    ''' Records which solver ran last. FindDualSolution reads it.
    ''' </summary>
    Private m_IsUsingEvvezoSolver As Boolean = False

    ''' <summary>
    ''' The highest priority is at the front. Entries are removed once pivoted in, taken to
    ''' their maximum, or found to have a clearly negative objective coefficient, but the
    ''' variables themselves are not deleted.
    ''' </summary>
    Friend PriorityListVariablesDescending As New List(Of Variable)
    Friend AuxiliaryObjectiveFunction As New LinearExpression("Auxilliary objective function", True)

    Private _LinearSolverPreference As LinearSolvers = LinearSolvers.EvvezoSimplex

#Region "Methods used to calculate the range in price analysis"

    ''' <summary>
    ''' Filled during setup and emptied once phase one ends.
    ''' </summary>
    Friend ArtificialVariables As New HashSet(Of Variable)

    Private CurrentObjectiveFunction As LinearExpression
    ''' <summary>
    ''' A non-Nothing value marks phase one, and its coefficients feed into pivot scoring.
    ''' </summary>
    Private SubsequentObjectiveFunction As LinearExpression

#End Region

#End Region

    Public Property LinearSolverPreference As LinearSolvers
        Get
            Return _LinearSolverPreference
        End Get
        Set(value As LinearSolvers)
            _LinearSolverPreference = value
        End Set
    End Property

    Protected Overrides Sub RestoreFromOriginalForm()
        MyBase.RestoreFromOriginalForm()
        ' The previous auxiliary objective was deleted after phase one, so a new one is needed
        ' for the next solve.
        AuxiliaryObjectiveFunction = New LinearExpression("Auxilliary objective function", True)
    End Sub

    Private ReadOnly Property IsSolvingAuxiliaryProblem As Boolean
        Get
            If SubsequentObjectiveFunction IsNot Nothing Then Return True Else Return False
        End Get
    End Property

#Region "Finding the optimality of a solution"
    ''' <summary> Attempts to construct a vector of dual variable that satisfies the conditions of Dual feasibility (i.e. vector y^*) </summary>
    ''' <returns>True if a feasible vector is found, false if it is discovered that the solution found by the optimisation is NOT a global optimum.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function FindDualSolution() As Boolean

        Try
            ' Dual verification reads basis flags (IsLeftHandSideForConstraint, IsSwitched)
            ' that only the built-in simplex leaves. After a HiGHS run the result is reported
            ' as not verified.
            If m_IsUsingEvvezoSolver = False Then Return False
            If SolutionResultType <> SolutionResultTypes.SolutionFound Then Return False

            ' Otherwise, find a true globally optimal solution for the dual problem

            Dim GaussianEliminationProcess As New GaussianElimination

            Dim ObjectiveCoeff As NeumaierDouble()
            For Each DecisionVariable In PrimalDecisionVariables
                ' Complementary slackness: a basic primal variable's dual constraint must hold
                ' with equality.
                If DecisionVariable.IsLeftHandSideForConstraint IsNot Nothing Then ' If the Primal decision variable is basic...
                    GaussianEliminationProcess.AddEquality(DecisionVariable.DualConstraint.ConstraintFunction, DecisionVariable.DualConstraint.ValueofConstraint) ' then add the empirical constraint as an equality to the list of dual constraints

                ElseIf DecisionVariable.IsSwitched Then '  ' The primal variable is positive and set to its maximum value... so it is set to its MAXIMUM VALUE (NOT MINIMUM VALUE!!!!). This allows the slack in the constraints for the dual variable that it takes its maximum value. Therefore if the optimal solution involves setting the dual variable to its maximum value, the primal constraints will be on the point of being violated. 

                    ' If the Primal decision variable is non-basic and is positive... then add the objective coefficient as a constant to the list of dual constraints

                    If ObjectiveFunction.VariableCoefficients.TryGetValue(DecisionVariable, ObjectiveCoeff) Then 'then adjust the value to account for the variable just changing sign 
                        GaussianEliminationProcess.AddEquality(DecisionVariable.DualVariableForUpperBound, -ObjectiveCoeff(0).Value) ' Then the condition for optimality is that the value on the RHS of the dual constraint is equal to (or a very small amount higher than) the sensitivity. If a dual constraint becomes violated, the constraint set is inconsistent as the declared minimum value is actaully lower than its maximum possible value
                    Else
                        GaussianEliminationProcess.AddEquality(DecisionVariable.DualVariableForUpperBound, 0) ' Then the condition for optimality is that the value on the RHS of the dual constraint is equal to (or a very small amount higher than) the sensitivity. If a dual constraint becomes violated, the constraint set is inconsistent as the declared minimum value is actaully lower than its maximum possible value
                    End If

                Else ' The primal variable is positive and set to its minimum value... it is 'safe to ignore the corresponding constraint for the Dual variable, as the dual variable only needs to take positive values. 
                End If
            Next

            ' Set the constraints for the slack variables in the problem (this includes variables that provide upper and lower bounds for Decision variables). 
            Dim ObjectiveFunctionCoeff As NeumaierDouble()
            For Each Constraint In Constraints
                If Constraint.SlackVariable IsNot Nothing Then
                    ' A basic slack means the constraint is not binding, so its dual variable
                    ' is zero. Constraints without a slack add no condition here.
                    If Constraint.SlackVariable.IsLeftHandSideForConstraint IsNot Nothing Then ' If the slack variable is basic... then the slack is zero
                        GaussianEliminationProcess.AddEquality(Constraint.DualVariable, 0) ' then add the empirical constraint as an equality to the list of dual constraints        

                    ElseIf ObjectiveFunction.VariableCoefficients.TryGetValue(Constraint.SlackVariable, ObjectiveFunctionCoeff) Then ' If the slack variable is non-basic and positive, then the multiplier is the negative of the objective coefficient. 

                        ' For a non-basic slack the dual value is the slack's objective
                        ' coefficient, with the sign flipped unless the constraint is a
                        ' MoreThanOrEquals.
                        If Constraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals Then
                            GaussianEliminationProcess.AddEquality(Constraint.DualVariable, ObjectiveFunctionCoeff(0).Value)
                        Else
                            GaussianEliminationProcess.AddEquality(Constraint.DualVariable, -ObjectiveFunctionCoeff(0).Value)
                        End If

                    Else ' The Primal variable is positive and set to its minimum value... it is 'safe to ignore the corresponding constraint for the Dual variable, as the dual variable only needs to take positive values. 
                        GaussianEliminationProcess.AddEquality(Constraint.DualVariable, 0) ' then add the empirical constraint as an equality to the list of dual constraints        
                    End If
                End If
            Next

            ' Any exception is reported and counted as a failed verification.
            Return GaussianEliminationProcess.Solve

        Catch Ex As Exception
            Utilities.ErrorsFromCoreApp(False, Ex, "Unable to verify the optimality of the linear solver solution. If you see this message repeatedly, please contact Evvezo. ")
            Return False
        End Try

    End Function

#End Region

    ''' <summary> Switches between actually doing the Simplex calculations or calling the Highs solver .</summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Solve_SpecificSolution()

        ' The built-in simplex handles the priority list and every violation iteration,
        ' whatever the preference. Only the two HiGHS options reach the external solver.
        If LinearSolverPreference = LinearSolvers.EvvezoSimplex Or LinearSolverPreference = LinearSolvers.ProrityListEmulator Or ViolationIterationCount > 0 Then
            m_IsUsingEvvezoSolver = True
            Solve_SpecificSolution_Evvezo()
        Else
            m_IsUsingEvvezoSolver = False
            Solve_SpecificSolution_Highs()
        End If
    End Sub

    Private Sub Solve_SpecificSolution_Highs()

        Try

            ' Set the indices to permit the solver
            SetIndices()

            ' Define a low level highs model
            Dim HighsModel As New HighsModel

            ' Set the type of optimisation problem for the objective function, in this case it is a maximisation problem
            HighsModel.sense = HighsObjectiveSense.kMaximize

            ' Set the constant for the objective function
            HighsModel.offset = ObjectiveFunction.Constant

            ' Set the objective coefficients for 
            Dim NumberOfVariables As Integer = PrimalDecisionVariables.Count
            Dim NumConstraints As Integer = Constraints.Count

            Dim costs(NumberOfVariables - 1) As Double
            ' Lower bounds are left at zero. Upper bounds may be +Infinity when a variable has
            ' no maximum.
            Dim lower_bounds(NumberOfVariables - 1) As Double
            Dim upper_bounds(NumberOfVariables - 1) As Double

            For Each variableEntry In ObjectiveFunction.VariableCoefficients
                costs(variableEntry.Key.Index) = variableEntry.Value(0).Value
            Next
            For Each variableEntry In PrimalDecisionVariables
                Dim index = variableEntry.Index
                upper_bounds(index) = variableEntry.MaximumValue
            Next

            HighsModel.colcost = costs
            HighsModel.collower = lower_bounds
            HighsModel.colupper = upper_bounds

            ' Set the constraint type for the constraint matrix
            Dim lower As Double() = New Double(NumConstraints - 1) {}
            Dim upper As Double() = New Double(NumConstraints - 1) {}

            HighsModel.a_format = HighsMatrixFormat.kRowwise

            'The same format applies to the non-zero entries of the linear constraint matrix which can be provided in either row-wise or column-wise format
            'There is then a vector of starts (astart for column-wise, ARstart for row-wise), where each component is the index of the vector of indices (row in column-wise format, column in row-wise format) and data (avalue)
            'being the first entry in the corresponding column or row. These pieces of information are required if and only if the corresponding pieces of information have positive length.
            Dim astart(NumConstraints) As Integer
            Dim aIndex As New List(Of Integer)
            Dim avalue As New List(Of Double)

            Dim ConstraintIndex = -1
            For Each constraintEntry In Constraints
                ConstraintIndex += 1
                If constraintEntry.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals Then
                    lower(ConstraintIndex) = Double.NegativeInfinity
                    ' The expression's constant is moved to the right-hand side. For example,
                    ' 2x + 5 <= 12 gives a row upper bound of 7.
                    upper(ConstraintIndex) = constraintEntry.ValueofConstraint - constraintEntry.ConstraintFunction.Constant
                ElseIf constraintEntry.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals Then
                    lower(ConstraintIndex) = constraintEntry.ValueofConstraint - constraintEntry.ConstraintFunction.Constant
                    upper(ConstraintIndex) = Double.PositiveInfinity
                Else
                    lower(ConstraintIndex) = constraintEntry.ValueofConstraint - constraintEntry.ConstraintFunction.Constant
                    ' An equality becomes a row whose lower and upper bounds are equal.
                    upper(ConstraintIndex) = lower(ConstraintIndex)
                End If


                For Each variableEntry In constraintEntry.ConstraintFunction.GetVariableCoefficientsInOrder()
                    Dim index = variableEntry.Key.Index
                    aIndex.Add(index)
                    avalue.Add(variableEntry.Value(0).Value)
                Next
                astart(ConstraintIndex + 1) = astart(ConstraintIndex) + constraintEntry.ConstraintFunction.VariableCoefficients.Count
            Next
            HighsModel.rowlower = lower
            HighsModel.rowupper = upper

            HighsModel.astart = astart
            HighsModel.aindex = aIndex.ToArray()
            HighsModel.avalue = avalue.ToArray()

            Dim HighsSolver As New HighsLpSolver()
            If LinearSolverPreference = LinearSolvers.HighsInteriorPoint Then
                HighsSolver.setOptionValue("solver", "ipm")
            ElseIf LinearSolverPreference = LinearSolvers.HighsSimplex Then
                HighsSolver.setOptionValue("solver", "simplex")
            Else
                Throw New NotImplementedException("Unexpected linear solver option - " & LinearSolverPreference.ToString & ". Please contact Evvezo - tel 555 0100 or email support@vendor.example. ")
            End If

            ' HiGHS treats matrix entries smaller in magnitude than this value as zero.
            HighsSolver.setOptionValue("small_matrix_value", "1.0e-14")

            HighsSolver.passLp(HighsModel)

            HighsSolver.run()

            ' Read solution types
            Dim status = HighsSolver.GetModelStatus()
            Select Case status
                ' Variable values are written only for an optimal status. All other statuses
                ' leave them unchanged.
                Case HighsModelStatus.kOptimal
                    m_SolutionResultType = SolutionResultTypes.SolutionFound
                    Dim solution = HighsSolver.getSolution()
                    ' Set the values of all the variables
                    For Each var In PrimalDecisionVariables
                        var.SetSolutionValue(solution.colvalue(var.Index))
                    Next
                Case HighsModelStatus.kUnbounded
                    m_SolutionResultType = SolutionResultTypes.UnboundSolution
                Case HighsModelStatus.kInfeasible
                    m_SolutionResultType = SolutionResultTypes.NoFeasibleSolution
                    'Whilst Infeasible is relatively simple to indetify Unbounded takes a little more effort as it requires reasoning about the model. If presolve is used, the Unbounded cases maybe decided by the presolve method.
                Case Else
                    m_SolutionResultType = SolutionResultTypes.EncounteredNumericalProblem
            End Select
        Catch ex As Exception
            LogEntry.WriteToLog("Exception with HiGHS - " & ex.Message, False, ParentForecastRun, LogEntryTypes.Calculation_Warning)
            m_SolutionResultType = SolutionResultTypes.EncounteredNumericalProblem
        End Try

    End Sub

    Private Sub Solve_SpecificSolution_Evvezo()
        SetupInRestrictedNormalForm()

        If ConstraintsThatCannotBeHonoured.Count > 0 Then
            m_SolutionResultType = SolutionResultTypes.NoFeasibleSolution
            Exit Sub
        End If

        ' Phase one: maximise the auxiliary objective to drive the artificial variables to
        ' zero. Setting SubsequentObjectiveFunction also makes pivot choice weigh the real
        ' objective.
        If AuxiliaryObjectiveFunction.VariableCoefficients.Count > 0 Then

            CurrentObjectiveFunction = AuxiliaryObjectiveFunction
            SubsequentObjectiveFunction = ObjectiveFunction
            MaximiseCurrentObjectiveFunction()

            ' The auxiliary objective is bounded by construction, so an unbound result can
            ' only come from numerical failure.
            If SolutionResultType = SolutionResultTypes.UnboundSolution Then Throw New LinearSolverNumericalException("Unexpected result from Simplex calculations (unbound auxiliary function). Please contact Evvezo - tel 555 0100 or email support@vendor.example. ")
            ' After maximisation the expression's constant is its attained value, which should
            ' be zero.
            Dim ValueOfAuxObjectiveFunction As Double = AuxiliaryObjectiveFunction.Constant

            ' A positive residual up to 100 is logged and the solve continues. A larger one
            ' stops the solve. A negative residual beyond tolerance is treated as
            ' infeasibility.
            If Math.Abs(ValueOfAuxObjectiveFunction) > MAXIMUM_OBJECTIVE_RESIDUAL Then
                If ValueOfAuxObjectiveFunction > 0 Then
                    If ValueOfAuxObjectiveFunction > 100 Then
                        Throw New LinearSolverNumericalException("Auxillary objective = " & ValueOfAuxObjectiveFunction.ToString & " instead of zero. This is probably caused by round-off error. Please contact Evvezo - tel 555 0100 or email support@vendor.example. ")
                    Else
                        With New LogEntry
                            .AboutRun = ParentForecastRun
                            .EntryType = LogEntryTypes.Calculation_Warning
                            .TextOfEntry = "Auxillary objective = " & ValueOfAuxObjectiveFunction.ToString & " instead of zero. This is probably caused by round-off error. "
                            .WriteAndClear()
                        End With

                    End If

                Else
                    ' Legacy code: ValueOfAuxObjectiveFunction should always exceed zero. However, on occaision it may not do so due to round-off error and therefore we need to set this error trap in case it does occur. 

                    ' If at least one artificial variable cannot be set to zero given the empirical constraints (i.e. the vector of constraints is not a convex set)
                    ' then there is no feasible solution and therefore the analysis terminates with no solution.
                    For Each constraint In Constraints
                        Dim artificialVariable = constraint.LeftHandVariable
                        ' A constraint whose artificial variable is still basic with a
                        ' positive value cannot be met.
                        If artificialVariable.IsArtificial And constraint.ConstraintFunction.Constant > 0 Then
                            ' Record a vector of constraints that leads to the problem being inconsistent
                            m_ConstraintsThatCannotBeHonoured.Add(constraint)
                        End If
                    Next
                    m_SolutionResultType = SolutionResultTypes.NoFeasibleSolution
                    Exit Sub
                End If
            End If

            ' Replace artificial variables with other variables from the constraint if possible 
            For Each constraint In Constraints.ToArray
                Dim ArtificialVariable = constraint.LeftHandVariable
                If ArtificialVariable.IsArtificial Then
                    constraint.ConstraintFunction.Constant_Set(0.0)
                    Dim VariableToReplaceArtificialVariableWith As Variable = Nothing
                    Dim CoeffofVariableToReplaceArtificialVariableWith As NeumaierDouble
                    For Each CoeffEntry In constraint.ConstraintFunction.VariableCoefficients
                        ' Find the first entry that is not an artificial variable, such that
                        ' the constraint is still a simplex and the coefficient is greater than zero
                        If CoeffEntry.Key.IsArtificial = False And Math.Abs(CoeffEntry.Value(0).Value) > PIVOT_MINIMUM_COEFF_ABSVAL Then
                            VariableToReplaceArtificialVariableWith = CoeffEntry.Key
                            CoeffofVariableToReplaceArtificialVariableWith = CoeffEntry.Value(0)
                            Exit For
                        End If
                    Next

                    If VariableToReplaceArtificialVariableWith IsNot Nothing Then
                        Dim ConstraintToReplaceArtificialVariable = constraint.LeftHandVariable
                        ReplaceLhsVariable(VariableToReplaceArtificialVariableWith, constraint, CoeffofVariableToReplaceArtificialVariableWith)
                    Else
                        ' This can happen if another constraint has already opted to replace a parameter from this constraint
                        RemoveConstraint(constraint)
                    End If
                End If
            Next

            ' Remove all artificial variables from memory
            For Each ArtificialVariable In ArtificialVariables
                ArtificialVariable.Delete()
            Next
            ArtificialVariables.Clear()
            AuxiliaryObjectiveFunction.Delete()

        End If

        CurrentObjectiveFunction = ObjectiveFunction
        ' With no subsequent objective, IsSolvingAuxiliaryProblem is False. Pivot choice then
        ' uses only the real objective and scans the priority list from its front.
        SubsequentObjectiveFunction = Nothing ' This ensures that any variables found through pivot variables don't interfere with any other ongoing vector of calculations that are already determined.
        MaximiseCurrentObjectiveFunction()

        ' Tableau values are stored first so they remain available as a fallback. When
        ' recomputation from the original constraints fails, they become the solution values.
        If ViolationIterationCount = 0 Then
            For Each constraint In Constraints
                constraint.LeftHandVariable.ValueReadFromSimplexTableau = constraint.ConstraintFunction.Constant
            Next

            If CalculateValuesOfLhsVariablesFromOriginalProblem() = False Then
                For Each constraint In Constraints
                    constraint.LeftHandVariable.SetSolutionValue(constraint.LeftHandVariable.ValueReadFromSimplexTableau)
                Next
            End If

        Else
            ' If iteratively varying the RHS coefficients to achieve feasibility in a problem where a complete solution is not possible, this could lead to a numerical instability in the Simplex algorithm. 
            ' therefore in this case the value is calculated directly from the problem. 
            For Each constraint In Constraints
                constraint.LeftHandVariable.SetSolutionValue(constraint.ConstraintFunction.Constant)
            Next
        End If

        ' An unbound result from phase two is kept. Any other outcome, including reaching the
        ' step limit, is reported as a solution.
        If SolutionResultType <> SolutionResultTypes.UnboundSolution Then m_SolutionResultType = SolutionResultTypes.SolutionFound

    End Sub

    Private Function CalculateValuesOfLhsVariablesFromOriginalProblem() As Boolean
        Try
            Dim ValueCalculationProcess As New GaussianElimination

            For Each Constraint In Constraints
                '   For the restricted normal form of the problem, the RHS of the slack variable must be zero (to at least a tolerance of error). If the constraint is an inequality constraint,
                '   this this can be checked by checking whether the slack variable is a LHS counstraint.
                '   If the slack variable is an RHS variable, but the LHS variables are all simplex, then the RHS of the slack variable should be zero

                If (Constraint.SlackVariable Is Nothing _
                OrElse Constraint.SlackVariable.IsLeftHandSideForConstraint Is Nothing _
                OrElse Utilities.IsWithinTolerance(Constraint.SlackVariable.IsLeftHandSideForConstraint.ConstraintFunction.Constant, 0, PIVOT_MINIMUM_COEFF_ABSVAL)) Then

                    Dim Expression = Constraint.CopyOfOriginalConstraintFunction

                    ' Replace all non basic variables with their current values
                    For Each VariableEntry In Expression.VariableCoefficients.ToArray

                        Dim DecisionVariable = VariableEntry.Key
                        If DecisionVariable.IsLeftHandSideForConstraint Is Nothing Then ' Then the decision variable is not on the LHS of the constraint, and therefore its value remains constant during the pivoting operations. Furthermore, it must be non-basic (i.e. zero), so it has not been changed by the generation of the simplex tableau

                            ' Non-basic variables are fixed at zero, or at their maximum when
                            ' switched. This leaves the basic variables as the unknowns.
                            Expression.ReplaceVariableWithConstant(DecisionVariable, If(DecisionVariable.IsSwitched, DecisionVariable.MaximumValue, 0))

                        End If

                    Next
                    ' Now we have an equality to solve of the form
                    ' c_0 + c_1*LHS_1 + ... + c_n*LHS_n = Rhs
                    ValueCalculationProcess.AddEquality(Expression, Constraint.OriginalValueOfConstraint)

                End If

            Next


            Return ValueCalculationProcess.Solve
        Catch ex As Exception
            Utilities.ErrorsFromCoreApp(False, ex, "")
            Return False
        End Try

    End Function

    Private Sub MaximiseCurrentObjectiveFunction()

        ' The pivot limit scales with the tableau size. For example, 250 variable entries
        ' allow 2500 pivots.
        Dim StepLimit As Integer = 10 * GetCountOfVariableEntries()

        Dim StepCount As Integer
        Dim DegeneratePivotCount As Integer
        Dim InvokeDegenerateVariableRestriction As Boolean = False
        Dim DegenerateVariables As New HashSet(Of Variable)
        Dim PivotVariable As Variable

        Do
            StepCount += 1

            PivotVariable = Nothing
            Dim IsVariableFromPriorityList As Boolean = False


            ' If using the Priority List approach, attempt to replace the current variable with one from the priority list, provided that this would result in an Increase of the objective value

            '               Take the variable from the Priority List
            '               Check to see if the variable has an entry in the objective function THAT IS SUFFICIENTLY LARGE. This should avoid moving variables with negligible weight
            '               Check to see if the variable's tracked linear expressions include any constraints. Don't use a variable from the priority list if it affects no constraints
            '               IF all three of the above conditions are satisfied, then PivotVariable = Variable From PriorityList


            If LinearSolverPreference = LinearSolvers.ProrityListEmulator Then
                ' Select variables, in order, from the list provided 
                If IsSolvingAuxiliaryProblem Then ' Select variables from the highest index to the lowest
                    ' In phase one the list is scanned from its end.
                    ' IsVariableFromPriorityList stays False here, so variables pivoted in
                    ' this phase remain in the list for phase two.
                    For I As Integer = PriorityListVariablesDescending.Count - 1 To 0 Step -1 ' Note that the variables are listed here in descending order (i.e. lowest value of I = highest INDEX). This facilitates the addition of variables to the end of the list
                        Dim PriorityListVariable = PriorityListVariablesDescending(I)
                        Dim CoeffOfPriorityListVariableInObjective As NeumaierDouble()

                        If CurrentObjectiveFunction.VariableCoefficients.TryGetValue(PriorityListVariable, CoeffOfPriorityListVariableInObjective) Then

                            If CoeffOfPriorityListVariableInObjective(0).Value > MINIMUM_OBJECTIVE_COEFFICIENT Then
                                PivotVariable = PriorityListVariable
                                Exit For
                            End If

                        End If
                    Next
                Else ' Starting from the first (highest priority) variable in the priority list, attempt to maximise that value
                    ' The loop runs over a copy because variables with a clearly negative
                    ' objective coefficient are removed during the scan. Those variables are
                    ' never reconsidered in this solve.
                    For Each PriorityListVariable In PriorityListVariablesDescending.ToArray ' take the first variable in the list for which the gradient with respect to the objective function is greater
                        Dim CoeffOfPriorityListVariableInObjective As NeumaierDouble()
                        If CurrentObjectiveFunction.VariableCoefficients.TryGetValue(PriorityListVariable, CoeffOfPriorityListVariableInObjective) Then
                            If CoeffOfPriorityListVariableInObjective(0).Value > MINIMUM_OBJECTIVE_COEFFICIENT Then
                                PivotVariable = PriorityListVariable
                                IsVariableFromPriorityList = True
                                Exit For
                            ElseIf CoeffOfPriorityListVariableInObjective(0).Value < -MINIMUM_OBJECTIVE_COEFFICIENT Then
                                ' Remove the variable from consideration in future caclulation cycles
                                PriorityListVariablesDescending.Remove(PriorityListVariable)
                                ' Note that this does not delete the variable, it simply removes it from the ordered list (the variable can still be found in tracked linear expressions).                                          
                            End If
                        End If
                    Next
                End If
            End If

            If PivotVariable Is Nothing Then
                ' If no variable is chosen from the priority list to pivot in this iteration (or if we are not using a priority list), try and find a variable with the highest marginal increase in the objective function per unit of change in the variable

                Dim CoefficientPerUnitMaySquaredL2Norm As Double = 0 ' Objective coefficient per unit Max - Min(L2-Norm) Including objective function
                For Each VariableEntry In CurrentObjectiveFunction.VariableCoefficients
                    Dim NextPivotVariable = VariableEntry.Key

                    If InvokeDegenerateVariableRestriction = False OrElse DegenerateVariables.Contains(NextPivotVariable) = False Then
                        Dim Coefficient = VariableEntry.Value(0).Value
                        If Coefficient > MINIMUM_OBJECTIVE_COEFFICIENT Then
                            ' Attempt to choose an alternative (later) variable as the pivot if Gaussian elimination will give a larger coefficient. 
                            Dim NewDenominatorMaySquaredL2NormSquared As Double = Coefficient * Coefficient ' The L2 norm of the absolute values of the coefficients
                            Dim CoeffInSubsequentObjective As NeumaierDouble() = Nothing
                            If IsSolvingAuxiliaryProblem AndAlso SubsequentObjectiveFunction.VariableCoefficients.TryGetValue(NextPivotVariable, CoeffInSubsequentObjective) Then
                                NewDenominatorMaySquaredL2NormSquared += CoeffInSubsequentObjective(0).Value * CoeffInSubsequentObjective(0).Value
                            End If

                            ' Scores a candidate by its objective coefficient relative to the
                            ' size of its other tracked coefficients, plus one for the
                            ' objective. In phase one the real objective's coefficient is also
                            ' taken out. For example, a coefficient of 2 with a tracked sum of
                            ' squares of 13 scores 2 / sqrt(13 - 4 + 1), about 0.63.
                            Dim NewDenominatorMaySquaredL2Norm = Math.Sqrt(NextPivotVariable.SumOfSquaresOfTrackedCoefficients - NewDenominatorMaySquaredL2NormSquared + 1) ' Add one to account for the Objective, which is not in the constraints
                            ' Written as Not (>= 1) so that a NaN from a negative square root
                            ' is also caught.
                            If Not (NewDenominatorMaySquaredL2Norm >= 1) Then ' This should not be possible, but is a safeguard agains the presence of a floating point error just below zero (due to the last pivot) leading to a taking of a square root of a negative number, yielding an imaginary coefficient
                                NewDenominatorMaySquaredL2Norm = 1
                            End If
                            Dim NewCoefficientPerUnitMaySquaredL2Norm As Double = Coefficient / NewDenominatorMaySquaredL2Norm
                            ' What this does here is looks for variables with large coefficients that also have coefficients that are large relative to the root mean square coefficient. The simplex method does not require that the variables with the largest objective coefficients are set to zero. 

                            If ViolationIterationCount > 0 Then ' In violation iterations
                                ' In violation iterations the score is further divided by
                                ' (tracked expression count + ViolationIterationCount - 1).
                                ' For example, with 5 tracked expressions on the first
                                ' violation iteration the score is divided by 5.
                                NewCoefficientPerUnitMaySquaredL2Norm /= NextPivotVariable.TrackedLinearExpressions.Count + ViolationIterationCount - 1
                                ' The reason for making the adjustment in this way (rather than to the previous line of Code, where the sum of squares of the coefficients is taken) is avoid the possibility that a sum of squares of a coefficient minus that for the violation is less than the square of the current coefficeint
                            End If

                            ' The comparison is strict, so on a tie the variable met first in
                            ' the dictionary enumeration is kept.
                            If NewCoefficientPerUnitMaySquaredL2Norm > CoefficientPerUnitMaySquaredL2Norm Then ' Tie changes are NOT permitted. 
                                PivotVariable = NextPivotVariable
                                CoefficientPerUnitMaySquaredL2Norm = NewCoefficientPerUnitMaySquaredL2Norm
                            End If
                        End If
                    End If
                Next
            End If

            If PivotVariable IsNot Nothing Then
                Dim PivotConstraint As PivotInformation = FindPivotConstraint(PivotVariable)

                If Double.IsPositiveInfinity(PivotConstraint.LimitOnVariable) Then
                    m_VariablesThatMayBeUnbound.Add(PivotVariable)
                    m_SolutionResultType = SolutionResultTypes.UnboundSolution
                    Exit Sub
                End If

                ' A zero step leaves the objective unchanged. The variable is barred from the
                ' coefficient-based choice until a pivot with a non-zero step clears the set.
                ' The priority-list choice does not consult this set.
                If PivotConstraint.LimitOnVariable = 0 Then
                    ' If the pivot variable does not change then we will run the risk of 
                    InvokeDegenerateVariableRestriction = True
                    DegenerateVariables.Add(PivotVariable)
                    DegeneratePivotCount += 1
                Else
                    If InvokeDegenerateVariableRestriction Then ' If switching to a non degenerate pivot and potnetially leaving some of the degenerate pivots boudn by constraints, remove the degenerate pivots as possible options.
                        InvokeDegenerateVariableRestriction = False
                        DegenerateVariables.Clear()
                    End If
                End If

                ' Bound flip: the variable stays non-basic and is re-expressed as its distance
                ' below its maximum. No row is pivoted.
                If PivotConstraint.IsTakingPivotVariableToItsMaximum Then
                    PivotVariable.SwitchToMaxMinusMe() ' ... in this case the number represents the deviation from the variable's Maximum
                    If IsVariableFromPriorityList Then PriorityListVariablesDescending.Remove(PivotVariable)
                Else
                    Dim VariableToSwitch As Variable
                    Dim ConstraintOfVariableToSwitch = PivotConstraint.PivotConstraint
                    If PivotConstraint.IsTakingOldLhsVariableToItsMaximum Then
                        VariableToSwitch = ConstraintOfVariableToSwitch.LeftHandVariable
                    Else
                        VariableToSwitch = Nothing
                    End If

                    Dim ReplacementLinearExpressions = ReplaceLhsVariable(PivotVariable, ConstraintOfVariableToSwitch, PivotConstraint.PivotCoeff)

                    ' The switch is made after the pivot because ReplaceLhsVariable still
                    ' needs the old variable as the constraint's left-hand side.
                    If VariableToSwitch IsNot Nothing Then VariableToSwitch.SwitchToMaxMinusMe()

                    For Each LinExp In ReplacementLinearExpressions
                        Dim ConstraintOfReplacedLhsVariable = LinExp.ParentConstraint
                        If ConstraintOfReplacedLhsVariable IsNot Nothing Then
                            Dim NewConstant = ConstraintOfReplacedLhsVariable.ConstraintFunction.Constant

                            ' Each changed constant is a basic variable's value and must stay
                            ' within [0, MaximumValue]. Round-off up to 0.001 below zero, or
                            ' within a relative 1e-6 above the maximum, is clamped to the
                            ' bound. Anything further outside stops the solve.
                            If NewConstant < 0 Then
                                If NewConstant > -0.001 Then
                                    ConstraintOfReplacedLhsVariable.ConstraintFunction.Constant_Set(0)
                                Else
                                    Throw New LinearSolverNumericalException("Constraint LHS variable set to value of " & ConstraintOfReplacedLhsVariable.ConstraintFunction.Constant.ToString("G10"))
                                End If
                            ElseIf NewConstant > ConstraintOfReplacedLhsVariable.LeftHandVariable.MaximumValue Then
                                If Utilities.IsWithinFractionalTolerance(NewConstant, ConstraintOfReplacedLhsVariable.LeftHandVariable.MaximumValue, 0.000001) Then
                                    ConstraintOfReplacedLhsVariable.ConstraintFunction.Constant_Set(ConstraintOfReplacedLhsVariable.LeftHandVariable.MaximumValue)
                                Else
                                    Throw New LinearSolverNumericalException("Constraint LHS variable set to value of " & NewConstant.ToString("G10") & " ,greater than its maximum value of " & ConstraintOfReplacedLhsVariable.LeftHandVariable.MaximumValue.ToString("G10"))
                                End If

                            End If

                        End If
                    Next

                    If IsVariableFromPriorityList Then PriorityListVariablesDescending.Remove(PivotVariable)
                End If
            End If

        Loop Until PivotVariable Is Nothing Or StepCount >= StepLimit

        ' On reaching the limit the tableau is left as it stands. The caller still reports
        ' SolutionFound unless the result is unbound.
        If StepCount >= StepLimit Then
            With New LogEntry
                .AboutRun = ParentForecastRun
                .EntryType = LogEntryTypes.Calculation_Warning
                .TextOfEntry = "Simplex calculations terminated on reaching maximum number of steps (" & StepLimit.ToString & ")."
                .WriteAndClear()
            End With
            Exit Sub
        End If

    End Sub

    Private Shared Function FindPivotConstraint(ByVal pivotVariable As Variable) As PivotInformation
        Dim ReturnValue As New PivotInformation

        ' Find the first constraint that would be violated by increasing the pivot variable past the constraint
        '   - find the lowest ratio of the pivot variable to the permitted value.
        Dim LimitOnPivotVariable = pivotVariable.MaximumValue ' Initialise by setting the pivot variable's upper limit to be the VALUE of the PivotVariable. 'Note that if the pivot variable is switched then the marginal increase is < 1.

        ' A finite maximum on the entering variable means the default move is a bound flip
        ' with no change of basis. It only becomes a pivot if some row gives a smaller ratio.
        If LimitOnPivotVariable < Double.PositiveInfinity Then ReturnValue.IsTakingPivotVariableToItsMaximum = True

        Dim TryOmittingDegenerateConstraints_List As New List(Of LinearExpression)
        For Each linExp In pivotVariable.TrackedLinearExpressions
            Dim ParentConstraint = linExp.ParentConstraint
            If ParentConstraint IsNot Nothing Then
                Dim Coeff As NeumaierDouble() = linExp.VariableCoefficients(pivotVariable)
                Dim ValueOfCoeff = Coeff(0).Value
                Dim LhsVariableOfParentConstraint = ParentConstraint.LeftHandVariable
                ' Only two kinds of row can limit the step. A negative coefficient drives the
                ' basic variable down to zero. A positive coefficient drives it up to its
                ' finite maximum. A positive coefficient on a basic variable with no upper
                ' limit never limits the step.
                If ValueOfCoeff < 0 Or LhsVariableOfParentConstraint.MaximumValue < Double.PositiveInfinity Then
                    Dim TakingLhsVariableToItsMaximum As Boolean = False

                    Dim Denominator As Double

                    ' An entry with a zero constant and a coefficient below the pivot
                    ' threshold never limits the step. After the scan it is deleted from its
                    ' expression as a zero coefficient.
                    If linExp.Constant = 0 And Math.Abs(ValueOfCoeff) < PIVOT_MINIMUM_COEFF_ABSVAL Then ' The coefficient under consideration and the constant for the expression are both too small to analyse accurately. 
                        Denominator = Double.MaxValue
                        TryOmittingDegenerateConstraints_List.Add(linExp)
                    Else

                        Dim ReplacementValue As Double
                        If ValueOfCoeff < 0 Then
                            ReplacementValue = 0.0#
                        Else
                            ReplacementValue = LhsVariableOfParentConstraint.MaximumValue
                            TakingLhsVariableToItsMaximum = True
                        End If

                        ' Ratio test. For example, a row with constant 6 and coefficient -2
                        ' allows a step of (0 - 6) / -2 = 3 before its basic variable reaches
                        ' zero.
                        Denominator = (ReplacementValue - linExp.Constant) / ValueOfCoeff

                        ' A negative step means the row already breaks its bound. Down to
                        ' -0.001 it is treated as a degenerate zero step. Beyond that the
                        ' solve stops with an exception.
                        If Denominator < 0 Then
                            If Denominator < -0.001 Then
                                Throw New LinearSolverNumericalException("Calculation of negative value (" & Denominator.ToString("G4") & ") for pivot variable with constraint '" & linExp.ParentConstraint.Name & "' ")
                            Else
                                Denominator = 0.0
                            End If
                        End If
                    End If

                    ' The comparison is strict, so the pivot variable's own maximum wins ties,
                    ' and among constraints the first smallest ratio wins.
                    If Denominator < LimitOnPivotVariable Then
                        LimitOnPivotVariable = Denominator
                        ReturnValue.IsTakingPivotVariableToItsMaximum = False
                        ReturnValue.IsTakingOldLhsVariableToItsMaximum = TakingLhsVariableToItsMaximum
                        ReturnValue.PivotConstraint = linExp.ParentConstraint
                        ReturnValue.PivotCoeff = Coeff(0)
                    End If

                End If
            End If
        Next

        ' +Infinity here means no bound and no constraint limits the variable, which the
        ' caller treats as unbounded.
        ReturnValue.LimitOnVariable = LimitOnPivotVariable

        ' The deletions are deferred because removing entries while looping over
        ' TrackedLinearExpressions would change the collection being enumerated.
        For Each TemporaryDegenerateToOmit In TryOmittingDegenerateConstraints_List ' Need to do this to avoid modifying the collection that is currently being enumerated. 
            TemporaryDegenerateToOmit.DeleteEntry(pivotVariable)
        Next

        Return ReturnValue
    End Function

    Friend Function FindLimitForShadowPrice(ByVal SlackVariable As Variable) As PivotInformation
        Dim ReturnValue As New PivotInformation
        ReturnValue.IsTakingPivotVariableToItsMaximum = False

        ' Find the first constraint that would be violated by increasing the pivot variable past the constraint
        '   - find the lowest ratio of the pivot variable to the permitted value.
        Dim LimitOnPivotVariable As Double = Double.MinValue ' Initialise by setting the pivot variable's upper limit to be the VALUE of the PivotVariable. 'Note that if the pivot variable is switched then the marginal increase is < 1.

        ' Mirror of FindPivotConstraint with the signs reversed. It keeps the largest ratio,
        ' starting from Double.MinValue. If no row qualifies, PivotConstraint stays Nothing
        ' and LimitOnVariable stays Double.MinValue.
        For Each LinExp In SlackVariable.TrackedLinearExpressions
            Dim ParentConstraint = LinExp.ParentConstraint
            If ParentConstraint IsNot Nothing Then
                Dim Coeff As NeumaierDouble = LinExp.VariableCoefficients(SlackVariable)(0)
                Dim ValueOfCoeff = Coeff.Value
                Dim LhsVariableOfParentConstraint = ParentConstraint.LeftHandVariable
                If ValueOfCoeff > 0 Or LhsVariableOfParentConstraint.MaximumValue < Double.PositiveInfinity Then
                    Dim TakingLhsVariableToItsMaximum As Boolean = False

                    Dim Denominator As Double
                    If Math.Abs(ValueOfCoeff) < 0.000001 And LinExp.Constant = 0 Then ' The coefficient under consideration and the constant for the expression are both too small to analyse accurately. 
                        Denominator = Double.MinValue
                    Else

                        Dim ReplacementValue As Double
                        If ValueOfCoeff > 0 Then
                            ReplacementValue = 0.0#
                        Else
                            ReplacementValue = LhsVariableOfParentConstraint.MaximumValue
                            TakingLhsVariableToItsMaximum = True
                        End If

                        Denominator = (ReplacementValue - LinExp.Constant) / ValueOfCoeff

                    End If

                    If Denominator > LimitOnPivotVariable Then
                        LimitOnPivotVariable = Denominator
                        ReturnValue.IsTakingOldLhsVariableToItsMaximum = TakingLhsVariableToItsMaximum
                        ReturnValue.PivotConstraint = LinExp.ParentConstraint
                        ReturnValue.PivotCoeff = Coeff
                    End If

                End If
            End If
        Next

        ReturnValue.LimitOnVariable = LimitOnPivotVariable

        Return ReturnValue
    End Function

    Friend Sub ReplacePriorityListVariableWithConstant(ByVal PriorityListVariable As Variable, ByVal ConstantValue As Double)
        ' The variable must be in the priority list. Its value is fixed and the constant is
        ' substituted into every expression that tracks it.
        If PriorityListVariablesDescending.Remove(PriorityListVariable) = False Then Throw New FUTUREException("Attempt to replace variable '" & PriorityListVariable.Name & "' with a constant, but this variable is not in the priority list.")

        Dim LinExpsToRetain As Integer = PriorityListVariable.TrackedLinearExpressions.Count
        Dim LinearExpressions = PriorityListVariable.TrackedLinearExpressions.ToArray ' Need to do this otherwise we will end up modifying the collection that is being enumerated.

        Dim ReplacementExpression = New LinearExpression("")
        ReplacementExpression.Constant_Set(ConstantValue)
        PriorityListVariable.SetSolutionValue(ConstantValue)

        ' Parallel substitution is used only above 100 expressions. At exactly 100 the loop
        ' runs sequentially.
        If LinExpsToRetain > THRESHOLD_FOR_PARALLEL Then
            Parallel.ForEach(LinearExpressions, Sub(linExp) linExp.ReplaceVariableWithExpression(PriorityListVariable, ReplacementExpression))
        Else
            For Each Lin In LinearExpressions
                Lin.ReplaceVariableWithExpression(PriorityListVariable, ReplacementExpression)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Pivot the LHS variable of the constraint in favour of the pivot variable</summary>
    ''' <param name="WithRhsVariable"></param>
    ''' <param name="InConstraint"></param>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Friend Shared Function ReplaceLhsVariable(ByVal WithRhsVariable As Variable, ByVal InConstraint As Constraint, ByVal PivotCoefficient As NeumaierDouble) As LinearExpression()

        ' The sum of squares is not updated on each substitution. It is rebuilt once at the
        ' end of the pivot.
        WithRhsVariable.IsOmittingUpdateOfSumOfSquares = True

        ' Pivot algebra: from x_B = c + p*y + rest, solving for y gives y = -c/p - rest/p +
        ' x_B/p, so the constant and the remaining coefficients are scaled by -1/p and x_B
        ' re-enters with 1/p. For example, x_B = 4 - 2y + z (p = -2) becomes y = 2 + 0.5z -
        ' 0.5x_B.
        Dim PivotMultiplier As NeumaierDouble = -1.0 / PivotCoefficient

        ' Remove the expression corresponding to the pivot variable and multiply the LinExp by -1/PivotCoeff

        InConstraint.ConstraintFunction.DeleteEntry(WithRhsVariable)
        InConstraint.ConstraintFunction.Constant_NeumaierDouble *= PivotMultiplier

        ' Ensure that a calculation error does not leave the constant for the constraint as less than zero (in the restricted normal forn, all constraints must have zero or positive constraints)
        If InConstraint.LeftHandVariable IsNot Nothing And InConstraint.ConstraintFunction.Constant < 0 And PivotCoefficient.Value < 0 Then
            If InConstraint.ConstraintFunction.Constant < -0.001 Then
                Throw New LinearSolverNumericalException("Attempt to give negative value (" & InConstraint.ConstraintFunction.Constant.ToString("G4") & ") to Constraint '" & InConstraint.Name & "'" & " while replacing left-hand variable '" & InConstraint.LeftHandVariable.Name & " with ' " & WithRhsVariable.Name & "'")
            Else
                InConstraint.ConstraintFunction.Constant_Set(0)
            End If
        End If

        InConstraint.ConstraintFunction.ApplyMultiplierToCoefficients(PivotMultiplier)
        If InConstraint.LeftHandVariable IsNot Nothing Then
            ' The old left-hand variable re-enters the expression with coefficient 1/p, the
            ' negated multiplier. For a constraint with no left-hand variable this step is
            ' skipped.
            InConstraint.ConstraintFunction.AddNewVariable(-PivotMultiplier, InConstraint.LeftHandVariable) ' Note that when LHS variables are tracked, we can no longer simply change the coefficient (this invokes some code that will update the tracking in the LHS variable.)
        End If

        InConstraint.LeftHandVariable = WithRhsVariable

        ' Apply the transformation to all linear expressions affected by the pivoting operations, in which the RHS variable appears.
        Dim WithRhsVariableLinearExpressionCount As Integer = WithRhsVariable.TrackedLinearExpressions.Count
        Dim LinearExpressions() As LinearExpression = WithRhsVariable.TrackedLinearExpressions.ToArray ' Need to do this otherwise we will end up modifying the collection that is being enumerated. 

        If WithRhsVariableLinearExpressionCount > THRESHOLD_FOR_PARALLEL Then
            ' Every expression that tracked the entering variable, including the objective
            ' functions, has that variable replaced by the new row. The snapshot is returned
            ' so the caller can bound-check the constants that changed.
            Parallel.ForEach(LinearExpressions, Sub(linExp) linExp.ReplaceVariableWithExpression(WithRhsVariable, InConstraint.ConstraintFunction))
        Else
            For Each Lin In LinearExpressions
                Lin.ReplaceVariableWithExpression(WithRhsVariable, InConstraint.ConstraintFunction)
            Next
        End If

        WithRhsVariable.CalculateSumOfSquares() ' Done here to avoid consecutive changes to the sum of squares for very nearly cancelling numbers leading to a violation of the bounds on the possible value for the variable. 
        WithRhsVariable.IsOmittingUpdateOfSumOfSquares = False

        Return LinearExpressions
    End Function

    Private Sub SetupInRestrictedNormalForm()

        ' The loop runs over a copy because the conversion may change the constraint
        ' collection. Each artificial variable's constraint function is added into the
        ' auxiliary objective with that variable's coefficient.
        For Each c In Constraints.ToArray ' This is used instead of constraints to ensure that a new collection of constraints is generated prior to commencing the enumeration
            c.ConvertFromRestrictedToRestictedNormalForm()

            ' Add the artificial variable the coefficient for each variable in the original constraint function with the artificial variable's coefficient in the original constraint
            ' to the new Auxiliary objective function

            If c.ArtificialVariable IsNot Nothing Then
                AuxiliaryObjectiveFunction.AddLinearExpression(c.ArtificialVariableObjectiveCoefficient, c.ConstraintFunction)
                ArtificialVariables.Add(c.ArtificialVariable)
            End If

        Next

        RemoveConstraintsKnownToBeZero()
    End Sub

    ''' <summary>
    ''' Result of a ratio test. LimitOnVariable is the step size of the entering variable, and
    ''' PivotConstraint is Nothing for a bound flip.
    ''' </summary>
    Friend Class PivotInformation
        Friend PivotConstraint As Constraint
        Friend LimitOnVariable As Double
        Friend PivotCoeff As NeumaierDouble

        Friend IsTakingOldLhsVariableToItsMaximum As Boolean
        Friend IsTakingPivotVariableToItsMaximum As Boolean
    End Class

End Class
