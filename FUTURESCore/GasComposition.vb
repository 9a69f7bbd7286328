''' <summary>
''' Holds a gas composition per calculation step: mole fractions for hydrocarbon components 1 to 7,
''' plus H2S, CO2, N2 and specific gravity, each indexed by time step. Every array starts with only
''' step 0, holding the constructor defaults. Initialise must run before any step above 0 is read or
''' written. Other is derived from the stored fractions rather than kept as state.
''' </summary>
Public Class GasComposition
    Inherits HCComposition

    Private m_ParentEntity As Entity

    ''' <summary>
    ''' Rows run from 0 to 7, but only rows 1 to 7 are reachable through C, so row 0 is never used.
    ''' The second dimension is the time step.
    ''' </summary>
    Private m_C(7, 0) As Double
    Default Public Property C(ByVal HydrocarbonIndex As Integer, ByVal TimeStepIndex As Integer) As Double
        Get
            ' Only the hydrocarbon index is range-checked here (error 7000). A time step outside
            ' the array raises the runtime's own index exception.
            If ((HydrocarbonIndex > 7) Or (HydrocarbonIndex < 1)) Then Err.Raise(7000, " GasComposition", "The hydrocarbon index must between 1 (methane) and 7 (C7+ components, heptane etc)")
            Return m_C(HydrocarbonIndex, TimeStepIndex)
        End Get
        Set(ByVal Value As Double)
            If ((HydrocarbonIndex > 7) Or (HydrocarbonIndex < 1)) Then Err.Raise(7000, " GasComposition", "The hydrocarbon index must between 1 (methane) and 7 (C7+ components, heptane etc)")
            m_C(HydrocarbonIndex, TimeStepIndex) = Value
        End Set
    End Property

    Private m_H2S(0) As Double
    Public Property H2S(ByVal TimeStepIndex As Integer) As Double
        Get
            Return m_H2S(TimeStepIndex)
        End Get
        Set(ByVal Value As Double)
            m_H2S(TimeStepIndex) = Value
        End Set
    End Property

    Private m_CO2(0) As Double
    Public Property CO2(ByVal TimeStepIndex As Integer) As Double
        Get
            Return m_CO2(TimeStepIndex)
        End Get
        Set(ByVal Value As Double)
            m_CO2(TimeStepIndex) = Value
        End Set
    End Property

    Private m_N2(0) As Double
    Public Property N2(ByVal TimeStepIndex As Integer) As Double
        Get
            Return m_N2(TimeStepIndex)
        End Get
        Set(ByVal Value As Double)
            m_N2(TimeStepIndex) = Value
        End Set
    End Property

    ReadOnly Property Other(ByVal TimeStepIndex As Integer) As Double
        Get
            ' Other is the remainder: 1 minus C1..C7, CO2, H2S and N2. With the constructor
            ' defaults at step 0, C1..C7 sum to 1.0 and the rest are 0, so Other(0) comes out as
            ' 0.
            Dim InvG As Double = 1
            For i = 1 To 7
                InvG = InvG - m_C(i, TimeStepIndex)
            Next
            InvG = InvG - CO2(TimeStepIndex) - H2S(TimeStepIndex) - N2(TimeStepIndex)
            ' Values at or below 1e-6 are forced to 0. This absorbs rounding and hides over-full
            ' compositions, so Other is never negative.
            If (InvG <= 0.000001) Then InvG = 0
            Return InvG
        End Get
    End Property

    Private m_SpecificGravity(0) As Double
    Public Property SpecificGravity(ByVal TimeStepIndex As Integer) As Double
        Get
            Dim theResult = m_SpecificGravity(TimeStepIndex)
            ' Only step 0 falls back to 0.85 when nothing is stored. An unset later step reads as
            ' 0.
            If (TimeStepIndex = 0) And theResult = 0 Then
                theResult = 0.85
            End If
            Return theResult
        End Get
        Set(ByVal Value As Double)
            ' Writes are clamped to the range 0.55 to 1.1; for example, 1.3 is stored as 1.1. The
            ' constructor writes the field directly and skips this clamp.
            If (Value > 1.1) Then Value = 1.1
            If (Value < 0.55) Then Value = 0.55
            m_SpecificGravity(TimeStepIndex) = Value
        End Set
    End Property
    Sub New(Parent_Entity As Entity)
        MyBase.New(Parent_Entity)
        m_C(1, 0) = 0.8
        m_C(2, 0) = 0.1
        m_C(3, 0) = 0.05
        m_C(4, 0) = 0.02
        m_C(5, 0) = 0.01
        m_C(6, 0) = 0.01
        m_C(7, 0) = 0.01
        m_SpecificGravity(0) = 0.76
    End Sub

    Friend Sub Initialise()
        Dim thisNumberOfCalcSteps As Integer = Me.NumberOfCalcSteps
        ' ReDim Preserve can resize only the last dimension, which is the time step here, so all
        ' seven component rows keep their values. Each array ends up with NumberOfCalcSteps + 1
        ' slots, for steps 0 to N.
        ReDim Preserve m_C(7, thisNumberOfCalcSteps)
        ReDim Preserve m_H2S(thisNumberOfCalcSteps)
        ReDim Preserve m_CO2(thisNumberOfCalcSteps)
        ReDim Preserve m_N2(thisNumberOfCalcSteps)
        ReDim Preserve m_SpecificGravity(thisNumberOfCalcSteps)
    End Sub
End Class
