' Holds one linear constraint of an optimisation problem (a linear expression, a comparison type
' and a right-hand value) and rewrites it into the forms a simplex solver uses.
' TakeNoteOfOriginalForm snapshots the expression, value and type so the live expression can be
' simplified freely. ConvertToRestrictedForm moves the constant to the right and makes the right
' side non-negative. ConvertFromRestrictedToRestictedNormalForm then turns the constraint into an
' equation whose left side is a slack or artificial variable held in LeftHandVariable.
' CheckSolutionHonoursOriginalConstraint and RestoreFromOriginalForm both read the snapshot, so it
' must be taken first. The parent problem is shared state: failing constant constraints are added
' to one of its lists, and satisfied ones are removed from it.
Imports System.ComponentModel

Public Class Constraint

    Public Enum ConstraintTypes
        <Description("Equals")> Equality = 0
        <Description("Maximum")> LessThanOrEquals = 1
        <Description("Minimum")> MoreThanOrEquals = 2
    End Enum

    Private m_Name As String = ""
    Private m_Index As Integer
    Private m_ConstraintFunction As LinearExpression

    ' There are two versions of a constraint: one that may be simplified and one that is deeply copied when the files is first read in - used for testing if an earlier solution that removed variables satisfies the
    ' original constraints
    Private m_OriginalConstraintFunction As LinearExpression
    Private m_OriginalValueOfConstraint As Double
    Private m_OriginalConstraintType As ConstraintTypes
    Friend IsForReportingShadowPrices As Boolean = True

    Friend ReadOnly Property CopyOfOriginalConstraintFunction As LinearExpression
        Get
            ' Each read constructs a new LinearExpression named after the constraint, with
            ' multiplier 1.0, from the snapshot; it depends on TakeNoteOfOriginalForm having run.
            Return New LinearExpression(Name, 1.0, m_OriginalConstraintFunction)
        End Get
    End Property

    Friend ReadOnly Property OriginalValueOfConstraint As Double
        Get
            Return m_OriginalValueOfConstraint
        End Get
    End Property

    Private m_DualVariable As Variable
    Friend SlackVariable,
        ArtificialVariable As Variable
    ''' <summary>
    ''' NaN means "not set", so the getter falls back to a default chosen from the constrained
    ''' entity.
    ''' </summary>
    Private m_ArtificialVariableObjectiveCoefficient As Double = Double.NaN

    Private m_LeftHandVariable As Variable
    Friend Property LeftHandVariable As Variable
        Get
            Return m_LeftHandVariable
        End Get
        Set(value As Variable)
            ' Keeps a two-way link: the old variable's back reference is cleared before the new
            ' variable is pointed at this constraint, so a dropped variable is never left marked
            ' as this constraint's left-hand side.
            If m_LeftHandVariable IsNot Nothing Then m_LeftHandVariable.IsLeftHandSideForConstraint = Nothing
            m_LeftHandVariable = value
            If m_LeftHandVariable IsNot Nothing Then m_LeftHandVariable.IsLeftHandSideForConstraint = Me
        End Set
    End Property

    Public ReadOnly Property ParentProblem As LinearOptimizationProblem
        Get
            Return m_ParentProblem
        End Get
    End Property

    Friend Sub SetParentProblem(Parent As LinearOptimizationProblem)
        m_ParentProblem = Parent
    End Sub

    Public Property Name As String
        Get
            Return m_Name
        End Get
        Set
            m_Name = Value
            ' Keeps the expression's name in step with the constraint's name.
            ConstraintFunction.Name = Value
        End Set
    End Property

    Public ConstraintType As ConstraintTypes
    Public ValueofConstraint As Double
    Public EntityConstrained As EntityInModelWithForecastProfile


    Private m_ParentProblem As LinearOptimizationProblem

    ''' <summary>
    ''' Returns True only when the expression has no variables and its constant meets the
    ''' constraint. A non-constant expression returns False without touching the parent. Example:
    ''' constant 5 passes a Maximum of 7 but fails a Minimum of 7, which is then recorded as
    ''' unhonourable.
    ''' </summary>
    Friend Function CheckIfConstantAndTrue() As Boolean

        If ConstraintFunction.IsConstant = True Then
            Dim SatisfiedByFixedVariables As Boolean = False

            ' A match within 1e-12 counts as satisfied for every type; for Equality it is the only
            ' way to pass, since the Select has no Equality case.
            If Utilities.IsWithinTolerance(ConstraintFunction.Constant, ValueofConstraint, 0.000000000001) = True Then
                SatisfiedByFixedVariables = True
            Else
                Select Case ConstraintType
                    Case ConstraintTypes.LessThanOrEquals
                        If ConstraintFunction.Constant <= ValueofConstraint Then SatisfiedByFixedVariables = True
                    Case ConstraintTypes.MoreThanOrEquals
                        If ConstraintFunction.Constant >= ValueofConstraint Then SatisfiedByFixedVariables = True
                End Select

            End If


            ' ParentProblem must be set for a failing constant constraint to be recorded.
            If SatisfiedByFixedVariables = False Then
                ParentProblem.m_ConstraintsThatCannotBeHonoured.Add(Me)
            End If

            Return SatisfiedByFixedVariables
        Else
            Return False
        End If

    End Function

    Public Property ArtificialVariableObjectiveCoefficient As Double
        Get
            ' The default is -0.01 for a constrained Node that is a base node or a
            ' multi-completion well, and -1.0 for other nodes and for entities that are not Nodes.
            If Double.IsNaN(m_ArtificialVariableObjectiveCoefficient) Then
                Dim constrainedNode As Node = TryCast(Me.EntityConstrained, Node)

                If constrainedNode IsNot Nothing Then
                    With constrainedNode
                        ' Or evaluates both sides, so ForecastProperties is read even when
                        ' NodeTypeIsBase is True.
                        If .NodeTypeIsBase Or .ForecastProperties.IsMultiCompletionWell Then
                            Return -0.01
                        Else
                            Return -1.0
                        End If
                    End With
                Else
                    Return -1.0
                End If
            Else
                Return m_ArtificialVariableObjectiveCoefficient
            End If
        End Get
        Set(value As Double)
            ' Not (value < 0.0) also rejects zero and NaN, so the NaN "unset" state cannot be
            ' restored through the setter.
            If Not (value < 0.0) Then
                Throw New FUTUREException("ArtificialVariableObjectiveCoefficient must be negative, but was set to " & value.ToString("G4"))
            End If
            m_ArtificialVariableObjectiveCoefficient = value
        End Set
    End Property
    Public ReadOnly Property Index As Integer
        Get
            Return m_Index
        End Get
    End Property
    Public Sub SetIndex(ValOfIndex As Integer)
        m_Index = ValOfIndex
    End Sub

    Friend Sub TakeNoteOfOriginalForm()
        ' Must run before the live expression is simplified, because the later checks and the
        ' restore read these three fields.
        m_OriginalConstraintFunction = New LinearExpression("Original " & Name, 1.0, ConstraintFunction)
        m_OriginalValueOfConstraint = ValueofConstraint
        m_OriginalConstraintType = ConstraintType
    End Sub


    Friend Function CheckSolutionHonoursOriginalConstraint() As Boolean

        Dim SolutionIsOkay As Boolean


        SolutionIsOkay = True

        ' The snapshot expression, not the possibly simplified live one, supplies the left-hand
        ' value.
        Dim ValueOfLHS As Double = m_OriginalConstraintFunction.CurrentValue(True)

        Select Case m_OriginalConstraintType
            Case ConstraintTypes.MoreThanOrEquals
                If ValueOfLHS < m_OriginalValueOfConstraint Then
                    SolutionIsOkay = False
                End If
            Case ConstraintTypes.LessThanOrEquals
                If ValueOfLHS > m_OriginalValueOfConstraint Then
                    SolutionIsOkay = False
                End If
            Case ConstraintTypes.Equality
                ' Equality is tested exactly here; near misses are accepted only by the tolerance
                ' step below.
                If ValueOfLHS <> m_OriginalValueOfConstraint Then
                    SolutionIsOkay = False
                End If
        End Select

        ' A failure is overturned when IsWithinTolerance at 0.0001 holds or the absolute gap is
        ' below 1.0. For example, a left side of 99.5 against a Minimum of 100 is accepted.
        If SolutionIsOkay = False AndAlso (Utilities.IsWithinTolerance(m_OriginalValueOfConstraint, ValueOfLHS, 0.0001) = True _
            Or Math.Abs(m_OriginalValueOfConstraint - ValueOfLHS) < 1.0) Then
            SolutionIsOkay = True

        End If

        Return SolutionIsOkay

    End Function

    Public Sub ConvertToRestrictedForm()
        ' Moves the constant across: 2x + 3 <= 10 becomes 2x <= 7.
        If ConstraintFunction.Constant <> 0.0 Then
            ValueofConstraint -= ConstraintFunction.Constant
            ConstraintFunction.Constant_Set(0.0)
        End If
        ' A negative right side, or a zero one with Minimum, is negated and the inequality
        ' flipped. For example, x - y >= -4 becomes -x + y <= 4, and x >= 0 becomes -x <= 0.
        ' Afterwards every right side is non-negative and every Minimum has a positive one.
        If ValueofConstraint < 0.0 Or (ValueofConstraint = 0.0 And ConstraintType = ConstraintTypes.MoreThanOrEquals) Then
            ValueofConstraint *= -1.0
            ConstraintFunction.ApplyMultiplierToCoefficients(-1.0)
            Select Case ConstraintType
                Case ConstraintTypes.Equality
                    'do nothing
                Case ConstraintTypes.LessThanOrEquals
                    ConstraintType = ConstraintTypes.MoreThanOrEquals
                Case ConstraintTypes.MoreThanOrEquals
                    ConstraintType = ConstraintTypes.LessThanOrEquals
            End Select
        End If
    End Sub

    Public Sub ConvertFromRestrictedToRestictedNormalForm()
        ' A constant expression is removed from the parent when satisfied; otherwise it is left as
        ' it is, already recorded by CheckIfConstantAndTrue.
        If ConstraintFunction.IsConstant = True Then
            Dim satisfied As Boolean = CheckIfConstantAndTrue()
            If satisfied Then
                ParentProblem.RemoveConstraint(Me)
                Return
            End If
        Else
            ' Rewrites a·x compared with b as the expression b - a·x with a zero right side, so 2x
            ' <= 7 becomes 7 - 2x.
            ConstraintFunction.ApplyMultiplierToCoefficients(-1.0)
            ConstraintFunction.Constant_Set(ValueofConstraint - ConstraintFunction.Constant)
            ValueofConstraint = 0.0
            Select Case ConstraintType
                Case ConstraintTypes.LessThanOrEquals
                    ' For Maximum, the slack is defined as b - a·x by becoming the left-hand
                    ' variable.
                    SlackVariable = New Variable("Slack_" & Name)
                    LeftHandVariable = SlackVariable
                Case ConstraintTypes.MoreThanOrEquals
                    SlackVariable = New Variable("Slack_" & Name)
                    ' For Minimum, the slack is added to the expression and a new artificial
                    ' variable becomes the left-hand side.
                    ConstraintFunction.AddNewVariable(1.0, SlackVariable)
                    ArtificialVariable = New Variable("Artificial_" & Name)
                    LeftHandVariable = ArtificialVariable
                Case ConstraintTypes.Equality
                    ' An Equality with a positive right side gets an artificial variable. With a
                    ' zero right side, GetSignOfVariable decides between two paths: the
                    ' expression's first variable and its first coefficient go to
                    ' ReplaceLhsVariable, or the constraint is recorded in the parent's
                    ' ConstraintsWithAllVariablesKnownToBeZero list.
                    If ConstraintFunction.Constant > 0.0 Then
                        ArtificialVariable = New Variable("Artificial_" & Name)
                        LeftHandVariable = ArtificialVariable
                    Else
                        If ConstraintFunction.GetSignOfVariable = 0 Then
                            Dim keyValuePair = ConstraintFunction.VariableCoefficients.First()
                            SimplexMethodLinearOptimizationProblem.ReplaceLhsVariable(keyValuePair.Key, Me, keyValuePair.Value(0))
                        Else
                            Me.ParentProblem.ConstraintsWithAllVariablesKnownToBeZero.Add(Me)
                        End If

                    End If

            End Select

            ' Marks the roles of any slack or artificial variable so each one can be traced back
            ' to this constraint.
            If SlackVariable IsNot Nothing Then
                SlackVariable.IsSlackForConstraint = Me
            End If
            If ArtificialVariable IsNot Nothing Then
                ArtificialVariable.IsArtificial = True
            End If
        End If

    End Sub

    Public ReadOnly Property ConstraintFunction As LinearExpression
        Get
            Return m_ConstraintFunction
        End Get
    End Property

    Public Overrides Function ToString() As String

        Dim returnString As String = ConstraintFunction.ToString
        ' An unbound constraint prints as expression, operator and value; a bound one prints as
        ' "Name = expression".
        If LeftHandVariable Is Nothing Then
            Select Case ConstraintType
                Case ConstraintTypes.MoreThanOrEquals
                    returnString &= " >= "
                Case ConstraintTypes.LessThanOrEquals
                    returnString &= "<= "
                Case ConstraintTypes.Equality
                    returnString &= "= "
            End Select
            returnString &= ValueofConstraint.ToString
        Else
            returnString = LeftHandVariable.Name & " = " & returnString
        End If

        Return returnString

    End Function


    Public Sub New(EntityBeingConstrained As EntityInModelWithForecastProfile)
        ' Starts with an empty expression that points back to this constraint.
        m_ConstraintFunction = New LinearExpression("", True)
        m_ConstraintFunction.ParentConstraint = Me

        EntityConstrained = EntityBeingConstrained
    End Sub
    Friend ReadOnly Property DualVariable As Variable
        Get
            Return m_DualVariable
        End Get
    End Property

    Friend Sub SetUpDualVariable()
        ' Creates a new dual variable and links it back so this constraint becomes its dual
        ' constraint.
        m_DualVariable = New Variable("Dual variable for constraint " & Name)
        DualVariable.SetOriginalPrimalConstraintToBeMyDualConstraint(Me)
    End Sub
    Friend Sub SetOriginalPrimalVariableToBeMyDualVariable(PrimalVariable As Variable)
        ' Here an existing primal variable takes the dual's place instead of a new one being
        ' created.
        m_DualVariable = PrimalVariable
    End Sub


#Region "Restoring from original state"

    Friend Sub RestoreFromOriginalForm()
        ' Clearing LeftHandVariable first removes the back reference held by any bound slack or
        ' artificial variable. The live expression is then deleted and rebuilt from the snapshot.
        LeftHandVariable = Nothing
        m_ConstraintFunction.Delete()
        m_ConstraintFunction = New LinearExpression("", True)
        ConstraintFunction.ParentConstraint = Me
        ConstraintFunction.AddLinearExpression(1.0, m_OriginalConstraintFunction)

        For Each var In ConstraintFunction.VariableCoefficients
            ' Every variable in the rebuilt expression is reset for a new calculation iteration.
            var.Key.ResetForCalculationIterationAfterNumericalProblems()
        Next
        ' The value and type return to their snapshot, so the two Convert steps can be run again.
        ValueofConstraint = m_OriginalValueOfConstraint
        ConstraintType = m_OriginalConstraintType

    End Sub

#End Region


End Class
