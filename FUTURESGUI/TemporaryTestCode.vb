' Holds test routines that time the simplex linear solver on a large generated problem, solve a
' small four-constraint example and show delegates in use. Each routine reports its result in a
' modal message box.
Imports FUTURES.Core


Module TemporaryTestCode

    Delegate Function MathOperator(x As Double, y As Double) As Double

    ''' <summary>
    ''' The loop runs from 0 To N inclusive, so the problem gets N+1 = 100001 variables.
    ''' </summary>
    Friend Sub TestSpeedOfSimplex()
        Dim StartTime As Date = Now
        Dim N As Integer = 100000
        Dim NDouble As Double = N

        Dim LP As New SimplexMethodLinearOptimizationProblem
        ' One constraint collects every variable with coefficient 1 and is only added to the
        ' problem after the loop has finished.
        Dim SumConstraint As New Constraint(Nothing)
        Dim LHS As LinearExpression = SumConstraint.ConstraintFunction
        Dim V As Variable

        Dim C As Constraint

        For n1 As Integer = 0 To N
            V = New Variable(n1.ToString)

            ' The objective coefficient rises from 0 to 1 across the variables, e.g. n1 = 25000
            ' gives 0.25.
            LP.ObjectiveFunction.AddNewVariable(n1 / NDouble, V)

            LHS.AddNewVariable(1.0, V)


            C = New Constraint(Nothing)
            C.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
            C.ConstraintFunction.AddNewVariable(1.0, V)
            C.ValueofConstraint = 1.0
            LP.AddConstraint(C)

        Next

        SumConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
        ' With N = 100000 the total of all variables is capped at 50000, while each variable is
        ' also capped at 1 by its own constraint.
        SumConstraint.ValueofConstraint = 0.5 * N

        LP.AddConstraint(SumConstraint)

        LP.Solve()

        ' The elapsed time covers building the problem as well as Solve.
        Dim TotalTime = Now - StartTime

        EvvezoTaskDialog.EvvezoMsgBox("N= " & N.ToString & " ; Obj value = " & LP.ObjectiveFunction.Constant.ToString & " ; Time taken (s) = " & TotalTime.TotalSeconds.ToString, MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")

    End Sub

    ''' <summary>
    ''' Problem: objective 2x + 4y with 2x + y &lt;= 20, 4x - 5y &gt;= -10, -x + 2y &gt;= -2 and -x
    ''' + 5y = 15. For example, x = 5, y = 4 meets all four (14, 0, 3, 15) and gives an objective of
    ''' 28.
    ''' </summary>
    Friend Sub ExampleOfSimplex()
        Dim StartTime As Date = Now
        ' Create a linear programming problem.
        Dim lp As New SimplexMethodLinearOptimizationProblem()

        ' Define variables.
        Dim x As New Variable("x")
        Dim y As New Variable("y")

        ' Define the objective function.
        lp.ObjectiveFunction.AddNewVariable(2, x)
        lp.ObjectiveFunction.AddNewVariable(4, y)

        ' Define the constraints.
        Dim c1 As New Constraint(Nothing)
        c1.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
        c1.ValueofConstraint = 20.0
        c1.ConstraintFunction.AddNewVariable(2, x)
        c1.ConstraintFunction.AddNewVariable(1, y)

        Dim c2 As New Constraint(Nothing)
        c2.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
        c2.ValueofConstraint = -10.0
        c2.ConstraintFunction.AddNewVariable(4, x)
        c2.ConstraintFunction.AddNewVariable(-5, y)

        Dim c3 As New Constraint(Nothing)
        c3.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
        c3.ValueofConstraint = -2.0
        c3.ConstraintFunction.AddNewVariable(-1, x)
        c3.ConstraintFunction.AddNewVariable(2, y)

        Dim c4 As New Constraint(Nothing)
        c4.ConstraintType = Constraint.ConstraintTypes.Equality
        c4.ValueofConstraint = 15.0
        c4.ConstraintFunction.AddNewVariable(-1, x)
        c4.ConstraintFunction.AddNewVariable(5, y)

        ' Add constraints to the linear programming  problem.
        lp.AddConstraint(c1)
        lp.AddConstraint(c2)
        lp.AddConstraint(c3)
        lp.AddConstraint(c4)

        ' Solve the problem.
        lp.Solve()

        Dim TotalTime = Now - StartTime
        ' The reported value is ObjectiveFunction.Constant, read after Solve.
        EvvezoTaskDialog.EvvezoMsgBox("Obj value = " & lp.ObjectiveFunction.Constant.ToString & " ; Time taken (s) = " & TotalTime.TotalSeconds.ToString, MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
    End Sub
    ' Add a function
    Function AddNumbers(x As Double, y As Double) As Double
        Return x + y
    End Function

    ' Subtract a function
    Function SubtractNumbers(x As Double, y As Double) As Double
        Return x - y
    End Function

    ''' <summary>
    ''' Applies op to x and y and shows the result. Test shows 8 for 5 + 3 and 6 for 9 - 3.
    ''' </summary>
    Sub DelegateTest(x As Double, op As MathOperator, y As Double)

        EvvezoTaskDialog.EvvezoMsgBox(CStr(op.Invoke(x, y)), MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
    End Sub
    Sub Test()
        DelegateTest(5, AddressOf AddNumbers, 3)
        DelegateTest(9, AddressOf SubtractNumbers, 3)

    End Sub

End Module
