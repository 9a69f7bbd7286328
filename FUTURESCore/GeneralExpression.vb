''' <summary>
''' Applies FunctionalForm to the current values of LowerTerms, argument i being term i.
''' </summary>
Public Class GeneralExpression
    Inherits FUTURES.Core.Expression

    Private m_FunctionalForm As DelegateFunctionRntoR
    Private m_Lowerterms As List(Of FUTURES.Core.Term)

    Public ReadOnly Property LowerTerms As List(Of Term)
        Get
            Return m_Lowerterms
        End Get
    End Property

    ''' <summary>
    ''' Lower terms are evaluated first because EvaluateTopLevel reads their current values.
    ''' </summary>
    Overrides Sub Evaluate()

        For Each thisterm As Term In LowerTerms
            thisterm.Evaluate()
        Next
        EvaluateTopLevel()

    End Sub

    ''' <summary>
    ''' Returns Partial derivative of Non-linear constraint
    ''' </summary>
    ''' <param name="WrtVariable">The variable to take the derivative with respect to. (As constraint is evaluated in order to provide the derivative,...
    ''' ...the WrtVariabl assigned at the end of the derivative process)</param>
    ''' <param name="DeltaVariable">The amount to change the variable by in order to provide an approximation of the derivative. At a turning point in a variable,
    ''' this should have a sufficient change in the WrtVariable value to result in a meaningful derivative. Units: direct units of the variable (i.e m's, C's, W's (not kW's))</param>
    ''' <returns></returns>
    Overrides Function PartialDerivative(WrtVariable As Variable, Optional DeltaVariable As Double = 0.01) As Double

        ' Forward difference (f(x+h) - f(x)) / h; for x² at x=3, h=0.01: (9.0601 - 9)/0.01 =
        ' 6.01. The variable is restored and the expression re-evaluated, so it is left at the
        ' original point. A DeltaVariable of 0 divides by zero.
        Dim currentvariablevalue As Double = WrtVariable.CurrentValue(False)
        Dim changeinvariable As Double = DeltaVariable

        WrtVariable.SetValue(currentvariablevalue + changeinvariable)
        Me.Evaluate()

        Dim endgeneralexp As Double = Me.CurrentValue(False)

        WrtVariable.SetValue(currentvariablevalue)
        Me.Evaluate()

        Return (endgeneralexp - Me.CurrentValue(False)) / changeinvariable

    End Function

    Overrides Function GetVariables() As List(Of Variable)

        Dim ReturnList As New List(Of Variable)

        ' Variables are returned once each, in first-seen order. A term that is not a Variable
        ' must be an Expression, or CType throws InvalidCastException.
        For Each thisterm As Term In LowerTerms
            If TypeOf (thisterm) Is Variable Then
                If Not (ReturnList.Contains(CType(thisterm, Variable))) Then
                    ReturnList.Add(CType(thisterm, Variable))
                End If
            Else
                Dim templist As List(Of Variable) = CType(thisterm, Expression).GetVariables
                For Each variabletoadd As Variable In templist
                    If Not (ReturnList.Contains(variabletoadd)) Then ReturnList.Add(variabletoadd)
                Next
            End If
        Next

        Return ReturnList

    End Function

    Delegate Function DelegateFunctionRntoR(parametersarray() As Double) As Double
    ''' <summary>
    ''' The mathematical expresssion as a function of type DelegateFunctionRntoR (Double() to Double)
    ''' </summary>
    Public Property FunctionalForm As DelegateFunctionRntoR
        Get
            Return Me.m_FunctionalForm
        End Get
        Set
            Me.m_FunctionalForm = Value
        End Set
    End Property

    ''' <summary>
    ''' Perform function evaluation for the top-most function being applied to the lower terms
    ''' </summary>
    Protected Sub EvaluateTopLevel()

        ' With no lower terms, FunctionalForm is not called and the current value stays as it
        ' was.
        If Me.LowerTerms.Count > 0 Then
            Dim argumentsarray(Me.LowerTerms.Count - 1) As Double

            For LowerCtr = 0 To Me.LowerTerms.Count - 1
                argumentsarray(LowerCtr) = Me.LowerTerms(LowerCtr).CurrentValue(False)
            Next

            Me.m_Currentvalue = Me.FunctionalForm(argumentsarray)
        End If

    End Sub

    Public Sub New()
        m_Lowerterms = New List(Of Term)
    End Sub

End Class
