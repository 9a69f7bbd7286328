Imports Constraint = FUTURES.Core.Constraint
' Tests of Core's linear optimiser: with a HiGHS preference, SimplexMethodLinearOptimizationProblem hands the LP to the
' HiGHS stand-in (which solves it with Debian's Clp), and the optimum matches the one of Core's own simplex.
Public Class LinearSolverTests

    ''' <summary>Exposes how often Solve had to start again (each restart uses the built-in simplex).</summary>
    Private Class Problem
        Inherits SimplexMethodLinearOptimizationProblem
        Public ReadOnly Property Restarts As Integer
            Get
                Return ViolationIterationCount
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Maximise 3x + 2y + 2z subject to x + y + z &lt;= 10, 2x + y &lt;= 12, y + z &gt;= 4, x - z = 1 and y &lt;= 3,
    ''' all non-negative: the optimum is x = 5.5, y = 0, z = 4.5.
    ''' </summary>
    Private Shared Function Solve(Preference As LinearSolvers) As Double()
        Dim LP As New Problem With {.LinearSolverPreference = Preference}
        Dim X As New Variable("x"), Y As New Variable("y"), Z As New Variable("z")
        Y.ApplyConstraintOnMaximumValue(3)
        LP.ObjectiveFunction.AddNewVariable(3.0, X)
        LP.ObjectiveFunction.AddNewVariable(2.0, Y)
        LP.ObjectiveFunction.AddNewVariable(2.0, Z)
        AddConstraint(LP, Constraint.ConstraintTypes.LessThanOrEquals, 10, {1.0, 1.0, 1.0}, X, Y, Z)
        AddConstraint(LP, Constraint.ConstraintTypes.LessThanOrEquals, 12, {2.0, 1.0}, X, Y)
        AddConstraint(LP, Constraint.ConstraintTypes.MoreThanOrEquals, 4, {1.0, 1.0}, Y, Z)
        AddConstraint(LP, Constraint.ConstraintTypes.Equality, 1, {1.0, -1.0}, X, Z)
        LP.Solve()
        Assert.Equal(LinearOptimizationProblem.SolutionResultTypes.SolutionFound, LP.SolutionResultType)
        Assert.Equal(0, LP.Restarts)
        Return {X.CurrentValueInOriginalForm, Y.CurrentValueInOriginalForm, Z.CurrentValueInOriginalForm}
    End Function

    Private Shared Sub AddConstraint(LP As Problem, Type As Constraint.ConstraintTypes, Value As Double, Coefficients As Double(), ParamArray Variables As Variable())
        Dim Row As New Constraint(Nothing) With {.Name = "c" & LP.Constraints.Count, .ConstraintType = Type, .ValueofConstraint = Value}
        For i = 0 To Variables.Length - 1
            Row.ConstraintFunction.AddNewVariable(Coefficients(i), Variables(i))
        Next
        LP.AddConstraint(Row)
    End Sub

    <Theory>
    <InlineData(LinearSolvers.HighsSimplex)>
    <InlineData(LinearSolvers.HighsInteriorPoint)>
    Public Sub HighsGivesTheOptimumOfTheBuiltInSimplex(Preference As LinearSolvers)
        Dim BuiltIn = Solve(LinearSolvers.EvvezoSimplex)
        Dim Highs = Solve(Preference)
        Dim Expected = {5.5, 0, 4.5}
        For i = 0 To 2
            Assert.Equal(Expected(i), BuiltIn(i), 6)
            Assert.Equal(BuiltIn(i), Highs(i), 6)
        Next
    End Sub

End Class
