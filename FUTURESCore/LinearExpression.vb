' Represents a linear combination of variables plus a constant, kept as a dictionary from each
' variable to a one-element array holding its coefficient as a NeumaierDouble, so coefficients can
' be changed in place. Terms are added, merged, scaled, deleted or substituted by other
' expressions and constants, and the value is the coefficient-weighted sum of the variables'
' current values plus the constant. When constructed with tracking on, every change to a
' coefficient c is mirrored on its variable: the variable is registered with or unregistered from
' this expression, and its sum of squares is shifted by the change in c². Exact zeros are removed,
' so stored coefficients are non-zero.
Imports System.Runtime.CompilerServices

Public Class LinearExpression
    Inherits FUTURES.Core.Expression

    Private Const MAXIMUM_RESIDUAL As Double = 0.001

    Public Const MAXIMUM_NEW_COEFF As Double = 1.0E+09

    ''' <summary>
    ''' Keyed by variable, so each variable appears at most once; the array wrapper lets methods
    ''' overwrite array(0) through the stored reference without reassigning the dictionary entry.
    ''' </summary>
    Public VariableCoefficients As New Dictionary(Of Variable, NeumaierDouble())

    ''' <summary>
    ''' Holds the constant term; Constant reads its Value, AddToConstant and the AddLinearExpression
    ''' methods accumulate into it, and Constant_Set and Clear overwrite it.
    ''' </summary>
    Public Constant_NeumaierDouble As NeumaierDouble
    ' variables can be added to constraint and then a variable coefficient then updated,...
    '...but the same variable could be added to the same constraint twice - each addition of the variable...
    '... without touching the same variables might appear insignificant, 
    'but the two variables might together be significant when added. So just add in all variables regardless of size and then...
    'at the end of the loading of the model (i.e at first solution), remove small coefficients.
    Public ParentConstraint As Constraint

    ' does this linear expression / objective directly or indirectly use all the variables it has tracking entries for
    'If this is the case - then .replace_variable_with_expression (i.e partial-fix Variable) will give the correct values.
    Private m_IsTrackingEntries As Boolean = False

    ''' <summary>
    ''' Same pairs as VariableCoefficients but sorted ascending by Variable.Index; the sort is not
    ''' stable, so variables sharing an Index come out in no fixed order.
    ''' </summary>
    Public Function GetVariableCoefficientsInOrder() As List(Of KeyValuePair(Of Variable, NeumaierDouble()))

        Dim ReturnList As New List(Of KeyValuePair(Of Variable, NeumaierDouble()))

        For Each thispair In VariableCoefficients
            ReturnList.Add(thispair)
        Next

        ' Sorts by Variable.Index because dictionary enumeration order is not guaranteed.
        ReturnList.Sort(Function(x, y) x.Key.Index.CompareTo(y.Key.Index))

        Return ReturnList

    End Function

    Public Enum SignOfVariables
        Mixed
        AllPositive
        AllNegative
    End Enum

    Public Function GetSignOfVariable() As SignOfVariables

        ' Enumerable.First throws on an empty dictionary, so callers need at least one entry.
        Dim firstcoeff As KeyValuePair(Of Variable, NeumaierDouble()) = VariableCoefficients.First
        ' The first coefficient picks which sign the rest must match; a first coefficient of zero
        ' falls into the negative branch, so {0, -2} gives AllNegative and {0, 3} gives Mixed.
        If (firstcoeff.Value(0).Value > 0) Then

            For Each coefficient As KeyValuePair(Of Variable, NeumaierDouble()) In VariableCoefficients
                If coefficient.Value(0).Value < 0 Then
                    Return SignOfVariables.Mixed
                End If
            Next

            Return SignOfVariables.AllPositive
        Else

            For Each coefficient As KeyValuePair(Of Variable, NeumaierDouble()) In VariableCoefficients
                If coefficient.Value(0).Value > 0 Then
                    Return SignOfVariables.Mixed
                End If
            Next

            Return SignOfVariables.AllNegative
        End If


    End Function

    Public ReadOnly Property Constant() As Double
        Get
            Return Me.Constant_NeumaierDouble.Value
        End Get
    End Property

    Public Sub AddToConstant(ValueToAdd As Double)
        Me.Constant_NeumaierDouble += ValueToAdd
    End Sub

    Public Sub Constant_Set(NewValue As Double)

        Me.Constant_NeumaierDouble.SetToValue(NewValue)

    End Sub

    ''' <summary>
    ''' Scales every coefficient (not the constant) by the multiplier; a zero multiplier removes
    ''' every entry instead.
    ''' </summary>
    Public Sub ApplyMultiplierToCoefficients(MultiplierToCoeffs As Double)

        If (MultiplierToCoeffs = 0) Then
            ' Zero scaling makes every square vanish, so each variable loses its whole c² and its
            ' registration before the dictionary is emptied.
            If Me.IsTrackingEntries Then
                For Each variableandcoefft As KeyValuePair(Of Variable, NeumaierDouble()) In VariableCoefficients
                    Dim varcoefft As Double = variableandcoefft.Value(0).Value
                    variableandcoefft.Key.UpdateSumOfSquares(-varcoefft * varcoefft)
                    variableandcoefft.Key.TrackedLinearExpressions_Remove(Me)
                Next

            End If

            VariableCoefficients.Clear()
            Return
        End If

        ' Entries that underflow to exactly zero are collected and deleted after the loop so the
        ' dictionary is not modified while it is being enumerated.
        Dim deletelist As New List(Of Variable)
        For Each variableandcoefft As KeyValuePair(Of Variable, NeumaierDouble()) In VariableCoefficients
            Dim array As NeumaierDouble() = variableandcoefft.Value
            If Me.IsTrackingEntries Then
                ' New square minus old square is (m² − 1)c²; e.g. c = 4, m = 0.5 gives (0.25 −
                ' 1)·16 = −12, taking 16 down to 4.
                variableandcoefft.Key.UpdateSumOfSquares((MultiplierToCoeffs * MultiplierToCoeffs - 1.0) * array(0).Value * array(0).Value)
            End If
            array(0) *= MultiplierToCoeffs
            If (array(0).Value = 0) Then
                deletelist.Add(variableandcoefft.Key)
            End If
        Next

        For Each thisvariable As Variable In deletelist
            DeleteEntry(thisvariable)
        Next

    End Sub

    ''' <summary>
    ''' Same as the Double overload, but the multiplier is a NeumaierDouble and the coefficient
    ''' product uses the NeumaierDouble operator.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoOptimization)>
    Public Sub ApplyMultiplierToCoefficients(NeumaierMultiplier As NeumaierDouble)
        If NeumaierMultiplier.Value = 0 Then
            If Me.IsTrackingEntries Then
                For Each variableandcoefft As KeyValuePair(Of Variable, NeumaierDouble()) In VariableCoefficients
                    Dim varcoefft As NeumaierDouble = variableandcoefft.Value(0)
                    variableandcoefft.Key.UpdateSumOfSquares(-varcoefft.Value * varcoefft.Value)
                    variableandcoefft.Key.TrackedLinearExpressions_Remove(Me)
                Next
            End If

            VariableCoefficients.Clear()
            Return
        End If

        Dim deletelist As New List(Of Variable)
        For Each variableandcoefft As KeyValuePair(Of Variable, NeumaierDouble()) In VariableCoefficients
            Dim array As NeumaierDouble() = variableandcoefft.Value
            If Me.IsTrackingEntries Then
                variableandcoefft.Key.UpdateSumOfSquares((NeumaierMultiplier.Value * NeumaierMultiplier.Value - 1.0) * array(0).Value * array(0).Value)
            End If
            array(0) *= NeumaierMultiplier
            If array(0).Value = 0 Then
                deletelist.Add(variableandcoefft.Key)
            End If
        Next

        For Each thisvariable As Variable In deletelist
            DeleteEntry(thisvariable)
        Next

    End Sub

    ''' <summary>
    ''' Removes the variable's entry; when tracking, subtracts the square of its last coefficient
    ''' from the variable's sum and unregisters this expression from it.
    ''' </summary>
    Public Sub DeleteEntry(ForVariable As Variable)

        Dim handle As NeumaierDouble() = Nothing
        If Me.VariableCoefficients.TryGetValue(ForVariable, handle) Then Me.VariableCoefficients.Remove(ForVariable)
        If Me.IsTrackingEntries Then
            ForVariable.UpdateSumOfSquares(-handle(0).Value * handle(0).Value)
            ForVariable.TrackedLinearExpressions_Remove(Me)
        End If

    End Sub

    Public ReadOnly Property IsTrackingEntries As Boolean
        Get
            Return Me.m_IsTrackingEntries
        End Get
    End Property

    ''' <summary>
    ''' Get all variables in linear combination (in no particular order)
    ''' </summary>
    Public Overrides Function GetVariables() As List(Of Variable)

        Dim ReturnList As New List(Of Variable)
        For Each thisvaraible As KeyValuePair(Of Variable, NeumaierDouble()) In Me.VariableCoefficients
            ReturnList.Add(thisvaraible.Key)
        Next
        Return ReturnList

    End Function

    ''' <summary>
    ''' Builds e.g. "5 + -2(x) + 0.3333(y)": constant to 10 significant digits, coefficients to 4,
    ''' every term joined by " + " even when negative, in dictionary order.
    ''' </summary>
    Public Overrides Function ToString() As String

        Dim outputstring As New System.Text.StringBuilder
        outputstring.Append(Me.Constant.ToString("G10"))

        For Each variableandcoeff As KeyValuePair(Of Variable, NeumaierDouble()) In VariableCoefficients

            outputstring.Append(" + ")

            outputstring.Append(variableandcoeff.Value(0).Value.ToString("G4"))
            outputstring.Append("(")
            outputstring.Append(variableandcoeff.Key.Name)
            outputstring.Append(")")

        Next

        Return outputstring.ToString

    End Function

    ''' <summary>
    ''' Tracking is fixed here; every other constructor leaves it False.
    ''' </summary>
    Public Sub New(NameToUse As String, TrackEntries As Boolean)

        Me.m_IsTrackingEntries = TrackEntries
        Me.Name = NameToUse

    End Sub

    Sub New(NameToUse As String)
        Me.Name = NameToUse
    End Sub

    ''' <summary>
    ''' Starts as a single term; a zero coefficient leaves it empty and a NaN coefficient throws.
    ''' </summary>
    Public Sub New(NameToUse As String, FirstCoefficient As Double, FirstVariable As Variable)

        AddNewVariable(FirstCoefficient, FirstVariable)
        Me.Name = NameToUse

    End Sub

    ''' <summary>
    ''' Starts as a scaled copy of another expression, constant included.
    ''' </summary>
    Public Sub New(NameToUse As String, CoefficientOfInitialLinExp As Double, InitialLinearExpression As LinearExpression)

        AddNewLinearExpression(CoefficientOfInitialLinExp, InitialLinearExpression)
        Me.Name = NameToUse

    End Sub

    ''' <summary>
    ''' The current coefficient applying to the specified variable within the linear expression
    ''' </summary>
    ''' <param name="ForVariable"></param>
    Public Function Coefficient(ForVariable As Variable) As Double

        ' Throws KeyNotFoundException for a variable not in the expression; PartialDerivative
        ' checks ContainsKey first and returns zero instead.
        Return Me.VariableCoefficients(ForVariable)(0).Value

    End Function

    ''' <summary>
    ''' Returns Partial derivative of Linear Expression with respect to specified variable (at current variable value)
    ''' </summary>
    ''' <param name="WrtVariable">The variable to take the derivative with respect to (evaluation itself is irrelevant to DeltaVariable)</param>
    ''' <param name="DeltaVariable">Is irrelevant to Linear expression - the coefficient is unchanged with value of WrtVariable or Delta-WrtVariable</param>
    ''' <returns></returns>
    Public Overrides Function PartialDerivative(WrtVariable As Variable, Optional DeltaVariable As Double = 0.01) As Double

        Dim returnvalvariable As Double
        If VariableCoefficients.ContainsKey(WrtVariable) Then
            returnvalvariable = Me.Coefficient(WrtVariable)
        Else
            returnvalvariable = 0.0
        End If

        Return returnvalvariable

    End Function

    ''' <summary>
    ''' Only for variables not yet present: Dictionary.Add throws on a duplicate key, so use
    ''' AddVariable to merge. Zero is ignored, so no zero entry is ever stored, and NaN throws;
    ''' infinity is accepted.
    ''' </summary>
    Public Sub AddNewVariable(CoefficientOfVariable As Double, VariableToAdd As Variable)

        If Double.IsNaN(CoefficientOfVariable) Then Throw New System.ApplicationException("PROBLEM - Variable '" & VariableToAdd.Name & "' in linear expression '" & Name & "' has a improperly-defined coefficient (i.e of value Double.NaN)")

        If (CoefficientOfVariable = 0) Then Return

        Me.VariableCoefficients.Add(VariableToAdd, {NeumaierDouble.FromDouble(CoefficientOfVariable)})
        If Me.IsTrackingEntries Then
            VariableToAdd.TrackedLinearExpressions_Add(Me)
            VariableToAdd.UpdateSumOfSquares(CoefficientOfVariable * CoefficientOfVariable)
        End If

    End Sub

    ''' <summary>
    ''' Same as the Double overload without the NaN check.
    ''' </summary>
    Public Sub AddNewVariable(CoefficientOfVariable As NeumaierDouble, VariableToAdd As Variable)

        If (CoefficientOfVariable.Value = 0) Then Return

        Me.VariableCoefficients.Add(VariableToAdd, {CoefficientOfVariable})
        If Me.IsTrackingEntries Then
            VariableToAdd.TrackedLinearExpressions_Add(Me)
            VariableToAdd.UpdateSumOfSquares(CoefficientOfVariable.Value * CoefficientOfVariable.Value)
        End If

    End Sub

    ''' <summary>
    ''' After Clear releases tracking, the dictionary is set to Nothing, so any later call that
    ''' enumerates or looks up coefficients will throw.
    ''' </summary>
    Public Sub Delete()

        Clear()

        Me.VariableCoefficients = Nothing
        Me.ParentConstraint = Nothing

    End Sub

    ''' <summary>
    ''' Unregisters from every tracked variable before emptying, and also resets the constant to
    ''' zero.
    ''' </summary>
    Public Sub Clear()

        If Me.IsTrackingEntries Then
            For Each variableandcoefft As KeyValuePair(Of Variable, NeumaierDouble()) In VariableCoefficients
                Dim array As NeumaierDouble() = variableandcoefft.Value
                variableandcoefft.Key.UpdateSumOfSquares(-array(0).Value * array(0).Value)
                variableandcoefft.Key.TrackedLinearExpressions_Remove(Me)
            Next
        End If

        Me.VariableCoefficients.Clear()
        Constant_Set(0)

    End Sub

    ''' <summary>
    ''' In case variable is already in expression, it will add to the existing coefficient. If adding to existing variable resulting in 
    ''' zero coefficient, the variable is deleted.
    ''' </summary>
    ''' <param name="CoefficientOfVariable"></param>
    ''' <param name="VariableToAdd"></param>
    <MethodImpl(MethodImplOptions.NoOptimization)>
    Public Sub AddVariable(CoefficientOfVariable As Double, VariableToAdd As Variable)

        ' Zero is returned before the NaN check, so adding zero never changes anything.
        If (CoefficientOfVariable = 0) Then Return

        If Double.IsNaN(CoefficientOfVariable) Then Throw New FUTUREException("Variable '" & VariableToAdd.Name & "' is undefined (Double.NaN), so cannot be added to the linear expression '" & Name & "'")

        ' in case variable already present, add coefficients 
        Dim currentcoefficient As NeumaierDouble() = Nothing
        If Me.VariableCoefficients.TryGetValue(VariableToAdd, currentcoefficient) Then

            If Me.IsTrackingEntries Then
                ' Updated before the addition because it needs the old coefficient: (c + d)² − c²
                ' = d(2c + d); e.g. c = 3, d = 2 gives 2·8 = 16 = 25 − 9.
                VariableToAdd.UpdateSumOfSquares(CoefficientOfVariable * (2 * currentcoefficient(0).Value + CoefficientOfVariable))
            End If

            currentcoefficient(0) += CoefficientOfVariable

            ' Exact cancellation removes the entry; the square already reached zero above, so
            ' DeleteEntry subtracts nothing and only unregisters.
            If (currentcoefficient(0).Value = 0) Then
                DeleteEntry(VariableToAdd)
            End If

        Else

            AddNewVariable(CoefficientOfVariable, VariableToAdd)

        End If

    End Sub

    ''' <summary>
    ''' NeumaierDouble counterpart of the merging AddVariable; unlike the Double overload it does
    ''' not skip a zero coefficient up front, and has no NaN check.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoOptimization)>
    Public Sub AddVariable(CoefficientOfVariable As NeumaierDouble, VariableToAdd As Variable)

        ' in case variable already present, add coefficients 
        Dim currentcoefficient As NeumaierDouble() = Nothing
        If Me.VariableCoefficients.TryGetValue(VariableToAdd, currentcoefficient) Then

            If Me.IsTrackingEntries Then
                VariableToAdd.UpdateSumOfSquares(CoefficientOfVariable.Value * (2 * currentcoefficient(0).Value + CoefficientOfVariable.Value))
            End If

            currentcoefficient(0) += CoefficientOfVariable

            If (currentcoefficient(0).Value = 0) Then
                DeleteEntry(VariableToAdd)
            End If

        Else

            AddNewVariable(CoefficientOfVariable, VariableToAdd)

        End If

    End Sub

    ''' <summary>
    ''' Uses AddNewVariable, so every variable of the added expression must be absent from this one
    ''' or Dictionary.Add throws; the constructor calls it on an empty expression.
    ''' </summary>
    Friend Sub AddNewLinearExpression(CoefficientOfLinExp As Double, LinearExpressionToAdd As LinearExpression)

        If (CoefficientOfLinExp = 0) Then Return

        If Double.IsNaN(CoefficientOfLinExp) Then Throw New System.ApplicationException("PROBLEM - Coefficient for adding '" & LinearExpressionToAdd.Name & "' to linear expression '" & Name & "' is improperly-defined (i.e of value Double.NaN)")

        For Each variableandcoeff As KeyValuePair(Of Variable, NeumaierDouble()) In LinearExpressionToAdd.VariableCoefficients
            AddNewVariable(variableandcoeff.Value(0) * CoefficientOfLinExp, variableandcoeff.Key)
        Next

        ' The added expression's constant is scaled by the same coefficient.
        Me.Constant_NeumaierDouble += LinearExpressionToAdd.Constant_NeumaierDouble * CoefficientOfLinExp

    End Sub

    ''' <summary>
    ''' Merges coeff × other into this; e.g. 2x + 1 plus 3·(x − y + 4) gives 5x − 3y + 13, and a
    ''' variable cancelled to zero is deleted by AddVariable.
    ''' </summary>
    Public Sub AddLinearExpression(CoefficientOfLinExp As Double, LinearExpressionToAdd As LinearExpression)

        If CoefficientOfLinExp = 0 Then Return

        If Double.IsNaN(CoefficientOfLinExp) OrElse Double.IsInfinity(CoefficientOfLinExp) Then Throw New System.ApplicationException("PROBLEM - Coefficient for adding '" & LinearExpressionToAdd.Name & "' to linear expression '" & Name & "' is improperly-defined (i.e infinite or Double.NaN)")

        For Each variableandcoeff As KeyValuePair(Of Variable, NeumaierDouble()) In LinearExpressionToAdd.VariableCoefficients
            AddVariable(variableandcoeff.Value(0) * CoefficientOfLinExp, variableandcoeff.Key)
        Next

        Me.Constant_NeumaierDouble += LinearExpressionToAdd.Constant_NeumaierDouble * CoefficientOfLinExp

    End Sub


    ''' <summary>
    ''' NeumaierDouble counterpart of AddLinearExpression; does not check for NaN or infinity.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoOptimization)>
    Public Sub AddLinearExpression(CoefficientOfLinExp As NeumaierDouble, LinearExpressionToAdd As LinearExpression)

        If (CoefficientOfLinExp.Value = 0) Then Return

        For Each variableandcoeff As KeyValuePair(Of Variable, NeumaierDouble()) In LinearExpressionToAdd.VariableCoefficients
            Me.AddVariable(CoefficientOfLinExp * variableandcoeff.Value(0), variableandcoeff.Key)
        Next
        Me.Constant_NeumaierDouble += CoefficientOfLinExp * LinearExpressionToAdd.Constant_NeumaierDouble

    End Sub

    ''' <summary>
    ''' DoEvaluateNow is not used; the sum is built from the values each variable currently reports.
    ''' </summary>
    Default Public Overrides ReadOnly Property CurrentValue(DoEvaluateNow As Boolean) As Double
        <MethodImpl(MethodImplOptions.NoOptimization)>
        Get
            Dim EvaluationReturn As Double

            ' Tracking expressions read CurrentValue(False); others read
            ' CurrentValueInOriginalForm. E.g. 2x − y + 3 with x = 4, y = 1 gives 8 − 1 + 3 = 10.
            If IsTrackingEntries Then
                For Each variableandcoeff As KeyValuePair(Of Variable, NeumaierDouble()) In VariableCoefficients
                    EvaluationReturn += variableandcoeff.Value(0).Value * variableandcoeff.Key.CurrentValue(False)
                Next
            Else
                For Each variableandcoeff As KeyValuePair(Of Variable, NeumaierDouble()) In VariableCoefficients
                    EvaluationReturn += variableandcoeff.Value(0).Value * variableandcoeff.Key.CurrentValueInOriginalForm
                Next
            End If

            EvaluationReturn += Constant

            Return EvaluationReturn
        End Get

    End Property

    ''' <summary>
    ''' True when no coefficient is non-zero, including when there are no entries at all.
    ''' </summary>
    Public ReadOnly Property IsConstant As Boolean
        Get

            For Each thisvaraiblecoefft As KeyValuePair(Of Variable, NeumaierDouble()) In VariableCoefficients
                If thisvaraiblecoefft.Value(0).Value <> 0.0 Then
                    Return False
                End If
            Next

            Return True

        End Get
    End Property

    ''' <summary>
    ''' Both conditions must hold: e.g. 0·x + 5 is constant but not zero.
    ''' </summary>
    Public ReadOnly Property IsZero() As Boolean
        Get
            Return (Me.Constant = 0.0 AndAlso Me.IsConstant)
        End Get
    End Property

    ''' <summary>
    ''' Substitutes x = M − x′: c·x becomes c·M − c·x′, so the constant gains c·M and the
    ''' coefficient flips sign; e.g. c = 2, M = 10 adds 20 and leaves −2. The square is unchanged,
    ''' so tracking needs no update. Throws if the variable is absent.
    ''' </summary>
    Public Sub ReplaceVariableWithItsMaxMinusIt(VariableToReplace As Variable)

        ' replace variable with its max value minus it coefficient
        Dim varcoeff As NeumaierDouble() = VariableCoefficients(VariableToReplace)
        Dim MaximumValue As Double = VariableToReplace.MaximumValue
        Constant_NeumaierDouble += varcoeff(0) * MaximumValue
        varcoeff(0) *= -1.0

    End Sub

    ''' <summary>
    ''' Passing Nothing treats the variable as zero and just deletes it.
    ''' </summary>
    Public Sub ReplaceVariableWithExpression(VariableToReplace As Variable, ReplacingExpression As LinearExpression)

        If (ReplacingExpression Is Nothing) Then
            DeleteEntry(VariableToReplace)
            Return
        End If

        ' get variable's coefficient
        Dim currentcoeff As NeumaierDouble() = VariableCoefficients(VariableToReplace)

        ' delete the variable (if we don't do it before we multiply every other entry for adding the expression to the other variables might...
        'cancel out the deleted variable)
        DeleteEntry(VariableToReplace)

        ' add in the multipled replacing expression
        AddLinearExpression(currentcoeff(0), ReplacingExpression)

    End Sub

    ''' <summary>
    ''' A zero constant simply drops the term; otherwise the term is deleted and c·k goes into the
    ''' constant, e.g. 3x with x = 5 adds 15.
    ''' </summary>
    Public Sub ReplaceVariableWithConstant(VariableToReplace As Variable, ReplacingConstant As Double)

        If (ReplacingConstant = 0) Then
            DeleteEntry(VariableToReplace)
            Return
        End If

        ' get variable's coefficient
        Dim currentcoeff As NeumaierDouble() = VariableCoefficients(VariableToReplace)

        ' delete the variable (if we don't do it before we multiply every other entry for adding the expression to the other variables might...
        'cancel out the deleted variable)
        DeleteEntry(VariableToReplace)

        ' add in the multipled replacing expression
        AddToConstant(currentcoeff(0).Value * ReplacingConstant)

    End Sub

End Class
