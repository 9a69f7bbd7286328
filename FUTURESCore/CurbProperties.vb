''' <summary>
''' Holds per-scenario curb settings, a loss-of-uptime value and a ramping switch, and copies them
''' to another instance after the base settings. During a forecast run, ApplyRampingIfAppropriate
''' blends a start and end value according to how far the current time step lies between
''' ImplementationDate and TerminationDate, as measured by FractionOfIntervalElapsed.
''' </summary>
Public Class CurbProperties
    Inherits ModificationProperties

    Private m_LossOfUptime As Double = 0.0R
    Private m_UseRamping As Boolean

    Public Sub New()
        m_UsesAutomaticSchema = True
        UsesAutomaticCopyTo = True
    End Sub

    Public Overrides ReadOnly Property ConstraintsCanBeUnchanged As Boolean
        Get
            Return False
        End Get
    End Property

    Friend Overrides ReadOnly Property ConstraintDefaultValue As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public ReadOnly Property Curb As Curb
        Get
            Return DirectCast(ModelEntity, Curb)
        End Get
    End Property

    Public Property LossOfUptime As Double
        Get
            Return m_LossOfUptime
        End Get
        Set
            ' NaN is turned into zero first, so NaN never reaches the bounding step; the result is
            ' then held between -1 and 1.
            If Double.IsNaN(Value) Then
                Value = 0.0R
            End If
            Value = Utilities.ApplyLowerAndUpperBounds(Value, -1.0R, 1.0R)
            m_LossOfUptime = Value
        End Set
    End Property

    Public Property UseRamping As Boolean
        Get
            Return m_UseRamping
        End Get
        Set
            m_UseRamping = Value
        End Set
    End Property

    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)
        ' CType throws if AnotherEntity is not CurbProperties; the copied loss goes through the
        ' target's setter and is bounded again.
        Dim AnotherCurbProperties As CurbProperties = CType(AnotherEntity, CurbProperties)
        AnotherCurbProperties.LossOfUptime = LossOfUptime
        AnotherCurbProperties.UseRamping = UseRamping
    End Sub

    Friend Sub New(ByVal Parent_Scenario As Scenario, ByVal ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
        m_UsesAutomaticSchema = True
        UsesAutomaticCopyTo = True
        ' A new curb ends one month after it starts, which gives ramping an interval of non-zero
        ' length to work over.
        m_TerminationDate = ImplementationDate.AddMonths(1)
    End Sub

    Friend Overrides Function DatabaseTableName() As String
        Return "CurbProperties"
    End Function

    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "Name"
    End Function

    Private Function FractionOfIntervalElapsed() As Double
        Dim Now As Date = ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep
        Select Case Now
            ' When ImplementationDate equals TerminationDate, every time falls in one of the first
            ' two cases, so the division below never sees a zero interval.
            Case Is < ImplementationDate
                Return 0.0R
            Case Is >= TerminationDate
                Return 1.0R
            Case Else
                ' Linear in seconds: 15 days into a 30-day interval gives 0.5.
                Return (Now - ImplementationDate).TotalSeconds / (TerminationDate - ImplementationDate).TotalSeconds
        End Select
    End Function

    Public Overrides ReadOnly Property ImpactStartDate As Date
        Get
            Return ImplementationDate
        End Get
    End Property

    Friend Function ApplyRampingIfAppropriate(ByVal StartValue As Double, ByVal EndValue As Double) As Double
        ' With ramping off, or an end value that is NaN or infinite, the start value is returned
        ' unchanged. Example: start 100, end 200, fraction 0.25 gives 100 + 0.25 × 100 = 125.
        If UseRamping And Not (Double.IsNaN(EndValue) Or Double.IsInfinity(EndValue)) Then
            Return StartValue + FractionOfIntervalElapsed() * (EndValue - StartValue)
        Else
            Return StartValue
        End If
    End Function
End Class
