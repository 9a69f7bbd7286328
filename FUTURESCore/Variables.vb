' Models the decision variables of a linear optimization problem, the compensated-precision
' numbers used for their coefficients, and a Gaussian elimination pass that removes equality
' constraints before the Simplex method runs. Each Variable keeps the set of LinearExpressions
' that contain it. That set is the route by which switching, perturbation, deletion and
' elimination reach every coefficient of the variable. A Variable also keeps a running sum of its
' squared coefficients, adjusted by deltas and rebuilt from the tracked expressions when needed.
' GaussianElimination expects all AddEquality calls before Solve, which eliminates one variable
' per equality, substitutes it through the tracked expressions and then back-substitutes to set
' solution values.
Imports System.Runtime.CompilerServices
Imports System.Threading

Public Class Variable : Inherits Term
    ' Inherits Term, has a value,
    ' but does not have a constant.

    '  Variable values are relaxed
    '  to non-negative values in the first step of the Simplex Method
    '  so it is legitimate to consider variables as being non-negative
    '  within the Simplex Method.  However, variables can have maximum values.
    '  See ApplyConstraintOnMaximumValue.

    Friend IsArtificial As Boolean = False

    ''' <summary>
    ''' When True, UpdateSumOfSquares returns at once, so the running total can differ from the
    ''' actual coefficients until CalculateSumOfSquares rebuilds it.
    ''' </summary>
    Friend IsOmittingUpdateOfSumOfSquares As Boolean = False

    ''' <summary>
    ''' A non-Nothing value makes IsSlack True; Delete sets it back to Nothing.
    ''' </summary>
    Friend IsSlackForConstraint As Constraint

    Friend IsLeftHandSideForConstraint As Constraint

    ''' <summary>
    ''' Toggled by SwitchToMaxMinusMe and cleared by
    ''' ResetForCalculationIterationAfterNumericalProblems; it adds " (switched)" to Name and makes
    ''' the original-form conversions use MaximumValue minus the stored value.
    ''' </summary>
    Private m_IsSwitched As Boolean    ' Calculate in terms of Max - x instead of x.

    ''' <summary>
    ''' Every add, remove and full recalculation locks on this set itself, so those changes happen
    ''' one thread at a time.
    ''' </summary>
    Private m_TrackedLinearExpressions As New HashSet(Of LinearExpression)    ' Expressions containing me as a variable.

    ''' <summary>
    ''' Running total of the squares of this variable's coefficient in each tracked expression,
    ''' moved by deltas in UpdateSumOfSquares and rebuilt in CalculateSumOfSquares.
    ''' </summary>
    Private m_SumOfSquaresOfTrackedCoefficients As Double

    ''' <summary>
    ''' Compound perturbation applied so far: two calls of ApplyPerturbation with 0.1 give (1.1 ×
    ''' 1.1) − 1 = 0.21, and MaximumValue and CurrentValueInOriginalForm both scale by 1 plus this
    ''' value.
    ''' </summary>
    Private m_PerturbationFraction As Double

    ''' <summary>
    ''' Unperturbed upper bound; PositiveInfinity means no upper bound, and
    ''' ApplyConstraintOnMaximumValue can only lower it.
    ''' </summary>
    Private m_MaximumValue As Double = System.Double.PositiveInfinity

    Friend ValueReadFromSimplexTableau As Double = 0

    ''' <summary>
    ''' Either a new constraint built by SetUpDualConstraint or, when this variable is itself a dual
    ''' variable, the primal constraint passed to SetOriginalPrimalConstraintToBeMyDualConstraint.
    ''' </summary>
    Private m_DualConstraint As Constraint
    Private m_DualVariableForUpperBound As Variable

    Private m_Index As Integer

    Public Tag As Object

    Private m_SolutionValue As Double = Double.NaN

    Friend ReadOnly Property DualConstraint As Constraint
        Get
            DualConstraint = m_DualConstraint
        End Get
    End Property
    ''' <summary>
    ''' Creates the extra dual variable only for a finite bound; it must run before
    ''' SetUpDualConstraint for that variable to enter the dual constraint with coefficient 1.
    ''' </summary>
    Friend Sub SetUpDualVariableForUpperBound()
        If MaximumValue < Double.PositiveInfinity Then ' No need for a second dual variable otherwise
            m_DualVariableForUpperBound = New Variable("Dual variable for upper bound of " & Me.Name)
        End If
    End Sub
    Friend ReadOnly Property DualVariableForUpperBound As Variable
        Get
            DualVariableForUpperBound = m_DualVariableForUpperBound
        End Get
    End Property
    ''' <summary>
    ''' Builds the dual constraint for this primal variable. The sum over primal constraints of this
    ''' variable's coefficient times each constraint's DualVariable, plus the upper-bound dual
    ''' variable if any, must be at least the objective coefficient, or 0 when the objective lacks
    ''' the variable. Each primal constraint's DualVariable is read here, so it must already exist.
    ''' With objective coefficient 3 and coefficients 2 in constraint A and 5 in B, the result is
    ''' 2·yA + 5·yB ≥ 3.
    ''' </summary>
    Friend Sub SetUpDualConstraint(PrimalProblem As LinearOptimizationProblem)
        m_DualConstraint = New Constraint(Nothing)
        DualConstraint.Name = "Dual constraint for primal variable " & Name

        Dim ObjCoeff() As NeumaierDouble
        Dim PrimalObjectiveCoefficient As Double
        ' Only the first element of the NeumaierDouble array is used as the coefficient, as in the
        ' constraint loop below.
        If PrimalProblem.ObjectiveFunction.VariableCoefficients.TryGetValue(Me, ObjCoeff) Then
            PrimalObjectiveCoefficient = ObjCoeff(0).Value
        Else
            PrimalObjectiveCoefficient = 0
        End If

        DualConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
        DualConstraint.SetOriginalPrimalVariableToBeMyDualVariable(Me)
        DualConstraint.ValueofConstraint = PrimalObjectiveCoefficient
        For Each ConstraintToGoThroughUsingMyDualVariable In PrimalProblem.Constraints
            Dim PrimalVariableCoefficient() As NeumaierDouble
            If ConstraintToGoThroughUsingMyDualVariable.ConstraintFunction.VariableCoefficients.TryGetValue(Me, PrimalVariableCoefficient) Then
                DualConstraint.ConstraintFunction.AddNewVariable(PrimalVariableCoefficient(0), ConstraintToGoThroughUsingMyDualVariable.DualVariable)
            End If
        Next ConstraintToGoThroughUsingMyDualVariable
        If DualVariableForUpperBound IsNot Nothing Then DualConstraint.ConstraintFunction.AddNewVariable(1.0R, DualVariableForUpperBound)
    End Sub
    Friend Sub SetOriginalPrimalConstraintToBeMyDualConstraint(PrimalConstraint As Constraint)
        m_DualConstraint = PrimalConstraint
    End Sub
    Friend ReadOnly Property SumOfSquaresOfTrackedCoefficients As Double
        Get
            SumOfSquaresOfTrackedCoefficients = m_SumOfSquaresOfTrackedCoefficients
        End Get
    End Property
    ''' <summary>
    ''' Lock-free update: read the total, add the delta, and publish it with
    ''' Interlocked.CompareExchange only if no other thread changed it meanwhile, otherwise retry.
    ''' </summary>
    Friend Sub UpdateSumOfSquares(NetValueToAdd As Double)
        If IsOmittingUpdateOfSumOfSquares Then Return

        ' Add NetValueToAdd to value of m_SumOfSquaresOfTrackedCoefficients which may have changed since the value was fetched
        Dim OldValue, NewValue As Double
        Do
            OldValue = m_SumOfSquaresOfTrackedCoefficients
            NewValue = OldValue + NetValueToAdd
            ' NaN never compares equal to itself, so with a NaN total the CompareExchange test
            ' could never succeed and the loop would not end; throwing stops that.
            If Double.IsNaN(m_SumOfSquaresOfTrackedCoefficients) Or Double.IsNaN(OldValue) Then Throw New FUTUREException("Variable '" & Me.Name & "' has an undefined (Double.NaN) sum of squares of tracked coefficients. ")
        Loop Until Interlocked.CompareExchange(m_SumOfSquaresOfTrackedCoefficients, NewValue, OldValue) = OldValue

        ' Repeated additions and subtractions of squares can round below zero; a full
        ' recalculation from the tracked expressions restores the total.
        If m_SumOfSquaresOfTrackedCoefficients < 0 Then CalculateSumOfSquares() ' If for any reason a negative value is obtained, m_SumOfSquaresOfTrackedCoefficients is recalculated.
    End Sub
    ''' <summary>
    ''' Rebuilds the total from scratch, e.g. coefficients 2 and −3 in two tracked expressions give
    ''' 4 + 9 = 13; it writes the field directly under the set's lock rather than through the
    ''' compare-exchange loop.
    ''' </summary>
    Friend Sub CalculateSumOfSquares()
        SyncLock m_TrackedLinearExpressions
            m_SumOfSquaresOfTrackedCoefficients = 0 ' reset the value of  m_SumOfSquaresOfTrackedCoefficients.
            Dim ThisCoefficient() As NeumaierDouble
            For Each ThisLinearExpression In TrackedLinearExpressions
                If ThisLinearExpression.VariableCoefficients.TryGetValue(Me, ThisCoefficient) = True Then m_SumOfSquaresOfTrackedCoefficients += ThisCoefficient(0).Value * ThisCoefficient(0).Value
            Next
        End SyncLock
    End Sub
    Friend ReadOnly Property TrackedLinearExpressions As IReadOnlyCollection(Of LinearExpression)
        Get
            TrackedLinearExpressions = m_TrackedLinearExpressions
        End Get
    End Property

    Friend ReadOnly Property IsSlack() As Boolean
        Get
            If IsSlackForConstraint IsNot Nothing Then Return True Else Return False
        End Get
    End Property
    ''' <summary>
    ''' The suffix shows in ToString and in any name built from Name, such as the dual constraint's
    ''' name.
    ''' </summary>
    Overrides Property Name As String
        Get
            Name = MyBase.Name
            If IsSwitched Then Name &= " (switched)"
        End Get
        Set(value As String)
            MyBase.Name = value
        End Set
    End Property
    Public Overrides Function ToString() As String
        ToString = Name
    End Function

    Public Sub New(NameToUse As String)
        MyBase.New()
        Name = NameToUse
    End Sub

    ''' <summary>
    ''' Iterates over a copy of the tracked set, so the loop stays valid if DeleteEntry removes the
    ''' expression from that set.
    ''' </summary>
    Public Sub Delete()

        ' This removes the Variable from every expression which contains it.
        For Each item In Me.TrackedLinearExpressions.ToArray()
            item.DeleteEntry(Me)
        Next
        IsSlackForConstraint = Nothing
    End Sub

    Public ReadOnly Property MaximumValue As Double
        Get
            ' The stored bound is divided by the compound perturbation factor: a bound of 10 with
            ' m_PerturbationFraction 0.25 reads as 8.
            MaximumValue = m_MaximumValue / (1.0R + m_PerturbationFraction)
        End Get
    End Property
    ''' <summary>
    ''' Bounds only tighten: with a maximum of 10, applying 15 leaves 10 and applying 5 sets 5;
    ''' negative or NaN values throw.
    ''' </summary>
    Public Sub ApplyConstraintOnMaximumValue(ThisMaxVal As Double)
        If ThisMaxVal < 0 Or Double.IsNaN(ThisMaxVal) Then
            Throw New FUTUREException("The maximum value of a variable must be non-negative. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
        ElseIf ThisMaxVal < m_MaximumValue Then
            m_MaximumValue = ThisMaxVal
        End If
    End Sub
    ''' <summary>
    ''' Scales the variable by 1 + Fraction. The factor is compounded into m_PerturbationFraction,
    ''' which lowers MaximumValue. Each tracked expression gets the coefficient times Fraction
    ''' through AddVariable, so where that adds to the existing coefficient, c becomes c·(1 +
    ''' Fraction).
    ''' </summary>
    Friend Sub ApplyPerturbation(Fraction As Double)
        'Apply Perturbation
        'The maxima of the variable and the coefficients of the variable in each Expression
        m_PerturbationFraction = (1 + m_PerturbationFraction) * (1 + Fraction) - 1
        ' A copy is iterated so the loop does not depend on the set staying unchanged while
        ' AddVariable runs.
        For Each item In m_TrackedLinearExpressions.ToArray()
            Dim ThisCoefficient = item.Coefficient(Me)
            item.AddVariable(ThisCoefficient * Fraction, Me)
        Next item
    End Sub
    Friend Sub TrackedLinearExpressions_Remove(ExpressionToRemove As LinearExpression)
        ' Removing an expression from list of Expressions which contain me
        SyncLock m_TrackedLinearExpressions
            m_TrackedLinearExpressions.Remove(ExpressionToRemove)
        End SyncLock
    End Sub
    Friend Sub TrackedLinearExpressions_Add(ExpressionToAdd As LinearExpression)
        ' Adding an expression with which a variable is involved
        SyncLock m_TrackedLinearExpressions
            m_TrackedLinearExpressions.Add(ExpressionToAdd)
        End SyncLock
    End Sub

    Public ReadOnly Property Index() As Integer
        Get
            Index = m_Index
        End Get
    End Property

    Public Sub SetValue(value As Double)
        m_Currentvalue = value
    End Sub

    Public Sub SetIndex(ValOfIndex As Integer)
        m_Index = ValOfIndex
    End Sub

    ''' <summary>
    ''' Converts a value in the original orientation to the stored one: with MaximumValue 10 and the
    ''' variable switched, a value of 3 is stored as 7.
    ''' </summary>
    Friend Sub SetSolutionValueInOriginalForm(value As Double)
        If IsSwitched Then
            SetValue(MaximumValue - value)
        Else
            SetValue(value)
        End If
    End Sub

    ''' <summary>
    ''' Accepts values up to 0.001 outside [0, MaximumValue] and clamps them: with MaximumValue 5,
    ''' 5.0008 is stored as 5 and −0.0005 as 0, while −0.002 throws LinearSolverNumericalException.
    ''' </summary>
    Friend Sub SetSolutionValue(value As Double)
        If value >= -0.001 And value <= MaximumValue + 0.001 Then
            ' OK
        Else
            Throw New LinearSolverNumericalException("Variable '" & Name & "' cannot be set to value " & value.ToString())
        End If
        If value < 0 Then value = 0
        If value > MaximumValue Then value = MaximumValue

        m_Currentvalue = value
    End Sub
    ''' <summary>
    ''' Clears the perturbation factor, the switched state and both stored values, so the variable
    ''' reads as unswitched and unperturbed.
    ''' </summary>
    Friend Sub ResetForCalculationIterationAfterNumericalProblems()
        m_PerturbationFraction = 0
        m_SolutionValue = Double.NaN
        m_Currentvalue = 0
        m_IsSwitched = False
    End Sub

    Public Overrides Function PartialDerivative(ByVal WrtVariable As Variable, Optional ByVal DeltaVariable As Double = 0.01) As Double
        If WrtVariable Is Me Then
            PartialDerivative = 1
        Else
            PartialDerivative = 0
        End If
    End Function

    'If the variable is switched, its current value in the original form is Maximum - current value
    Public ReadOnly Property CurrentValueInOriginalForm() As Double
        Get
            ' Example: m_MaximumValue 10 and perturbation 0.25 give MaximumValue 8; switched with
            ' stored value 3, 8 − 3 = 5, then × 1.25 gives 6.25 in original units.
            Dim ThisCurrentValue As Double = Me.CurrentValue(False)
            If IsSwitched Then
                CurrentValueInOriginalForm = MaximumValue - ThisCurrentValue
            Else
                CurrentValueInOriginalForm = ThisCurrentValue
            End If
            CurrentValueInOriginalForm *= (1 + m_PerturbationFraction)
        End Get
    End Property
    Friend ReadOnly Property IsSwitched As Boolean
        Get
            IsSwitched = m_IsSwitched
        End Get
    End Property
    ''' <summary>
    ''' Rewrites every tracked expression so this variable now stands for MaximumValue minus its
    ''' former meaning. It toggles the flag so a second call switches back. It sets the stored value
    ''' to 0, which passes SetSolutionValue's range check because MaximumValue is non-negative.
    ''' </summary>
    Friend Sub SwitchToMaxMinusMe()
        'Replace variables with their expressions

        If TrackedLinearExpressions.Count > 1000 Then
            ' Above 1000 expressions the replacements run in parallel, one expression per task.
            Parallel.ForEach(TrackedLinearExpressions, Sub(linExp As LinearExpression)
                                                           linExp.ReplaceVariableWithItsMaxMinusIt(Me)
                                                       End Sub)
        Else
            For Each item In TrackedLinearExpressions
                item.ReplaceVariableWithItsMaxMinusIt(Me)
            Next
        End If


        If m_IsSwitched Then m_IsSwitched = False Else m_IsSwitched = True

        SetSolutionValue(0)
    End Sub

End Class

''' <summary>
''' Base for terms built from variables; each subclass must report the variables it uses.
''' </summary>
Public MustInherit Class Expression : Inherits Term
    Public MustOverride Function GetVariables() As List(Of Variable)
End Class

''' <summary>
''' Compensated number: MainTerm holds the rounded double and LowerTerm collects rounding errors, so
''' repeated sums keep precision a single Double would lose.
''' </summary>
Public Structure NeumaierDouble
    Private MainTerm As Double

    ' Lower order term of number (for extended precision arithmetic)
    Private LowerTerm As Double

    ' The intended (extended precision) value is the sum of these values.

    Public Const MINIMUM_COEFF As Double = 0.000000000001
    ''' <summary>
    ''' Thresholds for ValidateTerms and IsSmallLowerTerm: 1e-12 is the absolute zero cut, 1e-10 the
    ''' relative cut, and 0.001 the limit on LowerTerm relative to the value or MainTerm.
    ''' </summary>
    Public Const MINIMUM_REL_COEFF As Double = 0.0000000001
    Public Const MINIMUM_REL_NEUMAIER_TOTAL As Double = 0.001
    Public Const MAXIMUM_REL_LOWER As Double = MINIMUM_REL_NEUMAIER_TOTAL

    Public Shared Function FromDouble(Value As Double) As NeumaierDouble
        ' Magnitudes below 1e-12 become 0, so 5e-13 enters as exactly zero.
        If Math.Abs(Value) < MINIMUM_COEFF Then Value = 0 ' reduce original error source.
        FromDouble = New NeumaierDouble() With {.MainTerm = Value}
    End Function

    ''' <summary>
    ''' Optimization is turned off because c is zero in exact algebra, and only the rounded sum
    ''' computed as written makes it nonzero.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoOptimization)>
    Public Shared Operator +(ND1 As NeumaierDouble, ND2 As NeumaierDouble) As NeumaierDouble
        Dim Result As New NeumaierDouble() With {
            .MainTerm = ND1.MainTerm + ND2.MainTerm,
            .LowerTerm = ND1.LowerTerm + ND2.LowerTerm
        }
        ' c is the rounding error of the main sum, taken against the larger operand: 1e16 + 1
        ' rounds MainTerm to 1e16, and c = 1 − (1e16 − 1e16) = 1 goes into LowerTerm, so the 1
        ' survives for later sums.
        Dim c As Double = If(Math.Abs(ND1.MainTerm) >= Math.Abs(ND2.MainTerm), ND2.MainTerm - (Result.MainTerm - ND1.MainTerm), ND1.MainTerm - (Result.MainTerm - ND2.MainTerm))
        Result.LowerTerm += c
        ' Checks the result against the first operand's value; see ValidateTerms.
        Result.ValidateTerms(ND1.Value)
        Return Result
    End Operator

    <MethodImpl(MethodImplOptions.NoOptimization)>
    Public Shared Operator +(ND1 As NeumaierDouble, D2 As Double) As NeumaierDouble
        Dim Result As New NeumaierDouble() With {
            .MainTerm = ND1.MainTerm + D2,
            .LowerTerm = ND1.LowerTerm
        }
        Dim c As Double = If(Math.Abs(ND1.MainTerm) >= Math.Abs(D2), D2 - (Result.MainTerm - ND1.MainTerm), ND1.MainTerm - (Result.MainTerm - D2))
        Result.LowerTerm += c
        Result.ValidateTerms(ND1.Value)
        Return Result
    End Operator
    <MethodImpl(MethodImplOptions.NoOptimization)>
    Public Shared Operator *(ND1 As NeumaierDouble, ND2 As NeumaierDouble) As NeumaierDouble
        Dim Result As New NeumaierDouble() With {
            .MainTerm = ND1.MainTerm * ND2.MainTerm
        }
        ' Expands (a + b)(c + d) as ac in MainTerm and ad + bc + bd in LowerTerm; unlike addition,
        ' the rounding error of ac is not captured and no ValidateTerms pass is made.
        Result.LowerTerm = ND1.MainTerm * ND2.LowerTerm + ND2.MainTerm * ND1.LowerTerm + ND1.LowerTerm * ND2.LowerTerm
        Return Result
    End Operator

    <MethodImpl(MethodImplOptions.NoOptimization)>
    Public Shared Operator *(ND1 As NeumaierDouble, D2 As Double) As NeumaierDouble
        Dim Result As New NeumaierDouble() With {
            .MainTerm = ND1.MainTerm * D2
        }
        Result.LowerTerm = ND1.LowerTerm * D2
        Return Result
    End Operator

    Private ReadOnly Property IsSmallLowerTerm() As Boolean
        Get
            If Math.Abs(LowerTerm) < MINIMUM_REL_COEFF * Math.Abs(MainTerm) Then IsSmallLowerTerm = True Else IsSmallLowerTerm = False
        End Get
    End Property

    Public Shared Operator -(ND As NeumaierDouble) As NeumaierDouble
        Return New NeumaierDouble() With {
            .MainTerm = -ND.MainTerm,
            .LowerTerm = -ND.LowerTerm
        }
    End Operator

    Public Shared Operator /(Dividend As NeumaierDouble, Divisor As NeumaierDouble) As NeumaierDouble
        ' Division by a compensated number is multiplication by its compensated reciprocal from
        ' the Double overload below.
        Return Dividend * (1.0R / Divisor)
    End Operator

    Public Shared Operator /(Dividend As Double, Divisor As NeumaierDouble) As NeumaierDouble
        ' For a tiny LowerTerm, the first-order expansion D/(m + l) ≈ D/m − D·l/m² keeps two
        ' terms; otherwise the full sum is divided and LowerTerm is 0.
        If Divisor.IsSmallLowerTerm Then
            Return New NeumaierDouble() With {
                .MainTerm = (Dividend / Divisor.MainTerm),
                .LowerTerm = (-Dividend * Divisor.LowerTerm) / (Divisor.MainTerm * Divisor.MainTerm)
            }
        Else
            Return New NeumaierDouble() With {
                .MainTerm = Dividend / Divisor.Value
            }
        End If
    End Operator
    ''' <summary>
    ''' Zeros both terms when the value is below 1e-12, below 1e-10 of the previous value, or below
    ''' 0.001 of LowerTerm; a previous 1e6 and a result of 1e-5 counts as cancellation to zero.
    ''' Otherwise it folds LowerTerm into MainTerm once it exceeds 0.001 of it, e.g. 1 and 0.01
    ''' become 1.01 and 0.
    ''' </summary>
    Private Sub ValidateTerms(PreviousValue As Double)
        Dim ZeroLowerTermConditions As Boolean = False
        Dim AbsValue As Double = Math.Abs(Value)
        If AbsValue = 0 Then Return
        Dim ABSMainTerm As Double = Math.Abs(MainTerm)
        Dim ABSLowerTerm As Double = Math.Abs(LowerTerm)
        If AbsValue < MINIMUM_COEFF Then ZeroLowerTermConditions = True
        If AbsValue < MINIMUM_REL_COEFF * Math.Abs(PreviousValue) Then ZeroLowerTermConditions = True
        If AbsValue < MINIMUM_REL_NEUMAIER_TOTAL * ABSLowerTerm Then ZeroLowerTermConditions = True
        If ZeroLowerTermConditions = True Then
            MainTerm = 0
            LowerTerm = 0
        ElseIf ABSLowerTerm > MAXIMUM_REL_LOWER * ABSMainTerm Then
            MainTerm += LowerTerm
            LowerTerm = 0
        End If
    End Sub
    Public ReadOnly Property Value As Double
        Get
            Value = MainTerm + LowerTerm
        End Get
    End Property

    Public Sub SetToZero()
        MainTerm = 0
        LowerTerm = 0
    End Sub
    ''' <summary>
    ''' Any accumulated LowerTerm is discarded.
    ''' </summary>
    Public Sub SetToValue(Value As Double)
        MainTerm = Value
        LowerTerm = 0
    End Sub
End Structure

''' <summary>
''' Solves equality constraints by substitution; each equality is stored as expression − value = 0,
''' grouped by its number of variables when added.
''' </summary>
Friend Class GaussianElimination

    Private NormalisedLongerExpressions As New List(Of LinearExpression) ' Expressions with 3 or more variables
    Private NormalisedSingleVariableExpressions As New List(Of LinearExpression)
    Private NormalisedTwoVariableExpressions As New List(Of LinearExpression)
    Private ListOfVariableEqualsExpression As New List(Of VariableEqualsExpression)

    Private m_SolvedVariables As New HashSet(Of Variable) ' Variables solved in Gaussian elimination prior to execution of Simplex method.
    ''' <summary>
    ''' Builds LinExp − ValueOfExp as a new expression; a variable-free result is dropped when its
    ''' constant is within 1e-6 of zero and throws otherwise.
    ''' </summary>
    Friend Sub AddEquality(LinExp As LinearExpression, ValueOfExp As Double) ' Definition of process depends on number of variables: 0, 1, 2 or more.

        Dim NewEquality As New LinearExpression("Equality " & LinExp.Name & " = " & ValueOfExp.ToString("G4"), True)

        NewEquality.Constant_Set(-ValueOfExp)
        NewEquality.AddNewLinearExpression(1R, LinExp)

        Select Case NewEquality.VariableCoefficients.Count
            Case 0
                If Utilities.IsWithinTolerance(NewEquality.Constant, 0, 0.000001) Then Return
                Throw New FUTUREException("No variables in " & NewEquality.Name & " . Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
            Case 1
                NormalisedSingleVariableExpressions.Add(NewEquality)
            Case 2
                NormalisedTwoVariableExpressions.Add(NewEquality)
            Case Else
                NormalisedLongerExpressions.Add(NewEquality)
        End Select
    End Sub
    ''' <summary>
    ''' Shortcut for x = ValueOfVar, stored as the one-variable expression x − ValueOfVar.
    ''' </summary>
    Friend Sub AddEquality(SingleVariable As Variable, ValueOfVar As Double)

        Dim VariableAdditionExpression As New LinearExpression("Equality " & SingleVariable.Name & " = " & ValueOfVar.ToString("G4"), True)
        VariableAdditionExpression.Constant_Set(-ValueOfVar)
        VariableAdditionExpression.AddNewVariable(1.0R, SingleVariable)
        NormalisedSingleVariableExpressions.Add(VariableAdditionExpression)

    End Sub
    Friend ReadOnly Property SolvedVariables As HashSet(Of Variable)
        Get
            SolvedVariables = m_SolvedVariables
        End Get
    End Property
    ''' <summary>
    ''' Rewrites a·x + R + k = 0 as x = −(R + k)/a for whichever variable the dictionary enumerates
    ''' first, then substitutes that into every expression tracking x. Example: 2x + 4y − 6 = 0
    ''' gives multiplier −0.5 and the expression 3 − 2y for x.
    ''' </summary>
    Private Sub EliminateFirstVariable(FromExpression As LinearExpression)

        If FromExpression.VariableCoefficients.Count = 0 Then
            If Utilities.IsWithinTolerance(FromExpression.Constant, 0, 0.000001) Then Return ' Expression has no variables
            Throw New FUTUREException("No variables in " & FromExpression.Name & " . ")
        End If

        ' Normalise so that the expression gives the value of its first variable.
        Dim FirstEntry As KeyValuePair(Of Variable, NeumaierDouble()) = FromExpression.VariableCoefficients.First()
        Dim FirstVariable As Variable = FirstEntry.Key
        Dim FirstVariableCoefficient As NeumaierDouble = -1.0R / FirstEntry.Value(0)
        FromExpression.DeleteEntry(FirstVariable)
        FromExpression.Constant_NeumaierDouble *= FirstVariableCoefficient
        FromExpression.ApplyMultiplierToCoefficients(FirstVariableCoefficient)

        ' Substitute the expression for the first variable wherever it is used.
        For Each Item In FirstVariable.TrackedLinearExpressions.ToArray()
            Item.ReplaceVariableWithExpression(FirstVariable, FromExpression)
        Next Item

        ' A constant expression means x is fixed now; SetSolutionValueInOriginalForm accounts for
        ' a switched x.
        If FromExpression.VariableCoefficients.Count = 0 Then

            FirstVariable.SetSolutionValueInOriginalForm(FromExpression.Constant)
            SolvedVariables.Add(FirstVariable)

        Else

            ' Keep FirstVariable and FromExpression for the backwards substitution.
            Dim VE As New VariableEqualsExpression()
            VE.EliminatedVariable = FirstVariable
            VE.EqualityExpression = FromExpression
            ListOfVariableEqualsExpression.Add(VE)
        End If

    End Sub
    Friend ReadOnly Property NumberOfEqualities As Integer
        Get
            NumberOfEqualities = NormalisedSingleVariableExpressions.Count + NormalisedTwoVariableExpressions.Count + NormalisedLongerExpressions.Count
        End Get
    End Property
    ''' <summary>
    ''' Eliminates one variable per stored equality, shortest group first, then sets the saved
    ''' eliminated variables by back substitution. It returns False when a saved expression still
    ''' holds variables, meaning the equalities do not fix unique values. After a full run each
    ''' group list is empty, so NumberOfEqualities reads 0.
    ''' </summary>
    Friend Function Solve() As Boolean

        Solve = True

        ' Starting with expressions with a single variable, and progressing to two and then larger numbers of variables.
        Dim ListOfNormalisedExpressionLists() As List(Of LinearExpression) = {NormalisedSingleVariableExpressions, NormalisedTwoVariableExpressions, NormalisedLongerExpressions}
        ' Group membership is fixed at AddEquality time; substitutions from earlier groups can
        ' shorten later expressions before their turn.
        For ExpressionLength As Integer = 0 To 2

            With ListOfNormalisedExpressionLists(ExpressionLength)
                For ShortestNormalisedExpressionNumber As Integer = .Count - 1 To 0 Step -1 ' Working backwards and using 'RemoveAt' minimizes data movement.
                    Dim NormalisedExpression As LinearExpression = .Item(ShortestNormalisedExpressionNumber)

                    EliminateFirstVariable(NormalisedExpression)

                    .RemoveAt(ShortestNormalisedExpressionNumber)
                Next
            End With
        Next ExpressionLength

        ' Backwards substitution step
        For i As Integer = ListOfVariableEqualsExpression.Count - 1 To 0 Step -1
            Dim VE As VariableEqualsExpression = ListOfVariableEqualsExpression.Item(i)
            Dim EliminatedVariable As Variable = VE.EliminatedVariable

            ' Entries later in the list have already been set and stay set when False is returned.
            If VE.EqualityExpression.VariableCoefficients.Count > 0 Then
                ' False indicates no unique solution found.
                Return False
            End If
            ' CurrentValue(True) evaluates the now-constant expression, giving the variable's
            ' value in original form.
            EliminatedVariable.SetSolutionValueInOriginalForm(VE.EqualityExpression.CurrentValue(True))
            SolvedVariables.Add(EliminatedVariable)
            VE.EqualityExpression.Delete()
        Next

    End Function

    ''' <summary>
    ''' Pairs an eliminated variable with the expression that gives its value, kept until back
    ''' substitution.
    ''' </summary>
    Friend Class VariableEqualsExpression
        Friend EliminatedVariable As Variable
        Friend EqualityExpression As LinearExpression
    End Class
End Class
