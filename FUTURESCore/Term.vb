Public MustInherit Class Term '  classes used as BaseClasses of specific FUTURE classes.

    Private m_Name As String = ""
    Protected m_Currentvalue As Double    ' designed to be updated / altered by other Terms.

    Public Overridable Property Name() As String
        Get
            Name = m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Public Overridable Sub Evaluate() ' Evaluates the term.
    End Sub

    '''<summary>Returns the Current Value of the Term.</summary>
    Public Overridable ReadOnly Property CurrentValue(ByVal DoEvaluateNow As Boolean) As Double
        Get
            ' Without DoEvaluateNow this returns whatever the last Evaluate stored, which may be
            ' stale after the term's inputs change.
            If (DoEvaluateNow = True) Then Evaluate()
            CurrentValue = m_Currentvalue
        End Get
    End Property

    ''' <summary>
    ''' Derived terms decide how DeltaVariable is used; Variable ignores it and returns an exact 1
    ''' or 0.
    ''' </summary>
    Public MustOverride Function PartialDerivative(ByVal WrtVariable As Variable, Optional ByVal DeltaVariable As Double = 0.01) As Double

End Class
