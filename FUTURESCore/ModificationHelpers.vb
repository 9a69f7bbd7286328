' Exposes a modification's settings for editing and stores them per scenario. The presentation
' model reaches the modification through ModelEntity and its scenario settings through
' ScenarioEntity, casting each. Its setters turn text into typed values. Text that can't be parsed
' is ignored, except the repeat interval, which becomes NaN. ModificationProperties holds the
' stored values and applies the defaults and limits. It also substitutes fallbacks on read and
' copies its settings to another instance through CopySettingsTo.
Option Explicit On
Option Strict On

Partial Public MustInherit Class ModificationPresentationModel
    Inherits ActivityPresentationModel

    Private ReadOnly Property MyModification As Modification
        Get
            Return CType(Me.ModelEntity, Modification)
        End Get
    End Property

    Private ReadOnly Property MyModificationProperties As ModificationProperties
        Get
            Return CType(Me.ScenarioEntity, ModificationProperties)
        End Get
    End Property

#Region "Entity For Modification Methods"

    Public Property EntityForModificationName As String
        Get
            Return MyModification.EntityForModification.Name
        End Get

        Set(value As String)
            ' If no entity with a profile matches the name, the current entity is left unchanged.
            Dim msEntityWithProfile As EntityInModelWithForecastProfile = ParentModel.EntityWithProfileFoundFromName(value)
            If msEntityWithProfile IsNot Nothing Then MyModification.EntityForModification = msEntityWithProfile
        End Set
    End Property

    Protected ReadOnly Property IsEntityForModificationAWell As Boolean
        Get
            ' TryCast yields Nothing for entities that are not a Node, so those report False here.
            Dim entityNode As Node = TryCast(MyModification.EntityForModification, Node)
            If entityNode IsNot Nothing Then
                If entityNode.NodeTypeIsBase Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property

    Protected ReadOnly Property IsEntityForModificationWellBased As Boolean
        Get
            Return MyModification.EntityForModification.IsWellBased
        End Get
    End Property

    Protected ReadOnly Property IsEntityForModificationAHeadNode As Boolean
        Get
            Dim entityNode As Node = TryCast(MyModification.EntityForModification, Node)
            If entityNode IsNot Nothing Then
                If entityNode.IsHeadNode Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property
#End Region

#Region "Repeat Interval methods"
    Public Property RepeatIntervalAsString As String
        Get
            ' NaN is shown as blank text. Blank text fails IsNumeric in the setter and is stored
            ' back as NaN, so a cleared field round-trips.
            If Double.IsNaN(MyModificationProperties.RepeatInterval) _
                    Then Return ""
            Return MyModificationProperties.RepeatInterval.ToString
        End Get

        Set(value As String)
            ' Zero or negative numbers pass IsNumeric, but the RepeatInterval setter rejects them
            ' with an ApplicationException.
            If IsNumeric(value) Then
                MyModificationProperties.RepeatInterval = CDbl(value)
            Else
                MyModificationProperties.RepeatInterval = Double.NaN
            End If
        End Set
    End Property

#Region "Repeat Interval Unit Methods"

    Public Property RepeatTimeUnit As String
        Get
            Return MyModificationProperties.RepeatTimeUnit.ToString
        End Get
        Set(value As String)
            Dim parsedUnit As DateInterval
            ' The parse ignores case, so "month" selects DateInterval.Month. Unrecognised text
            ' keeps the previous unit.
            If [Enum].TryParse(value, True, parsedUnit) Then MyModificationProperties.RepeatTimeUnit = parsedUnit
        End Set
    End Property

#End Region
    Public Property HasRepeatEndDate As Boolean
        Get
            Return MyModificationProperties.HasRepeatEndDate
        End Get
        Set(value As Boolean)
            MyModificationProperties.HasRepeatEndDate = value
        End Set
    End Property

    Public ReadOnly Property IsRepeatEndDateReadOnly As Boolean
        Get
            ' The end-date editor is read-only unless an end date is enabled.
            Return Not Me.HasRepeatEndDate
        End Get
    End Property

    Public Property RepeatEndDate As Date
        Get
            ' When HasRepeatEndDate is False, this shows the model's end date, because the
            ' properties getter substitutes it.
            Return MyModificationProperties.RepeatEndDate
        End Get
        Set(value As Date)
            MyModificationProperties.RepeatEndDate = value
        End Set
    End Property

#End Region

#Region "Rate Multiplier Methods"

    Public Property RateMultiplier As String
        Get
            Dim result As String
            ' For entities that are not well-based, the multiplier displays "#NA" and the setter
            ' ignores edits.
            If IsEntityForModificationWellBased() Then
                result = MyModificationProperties.RateMultiplier.ToString
            Else
                result = "#NA"
            End If
            Return result
        End Get
        Set(value As String)
            Dim newValue As Double
            ' Double.TryParse uses the current culture. A parsed value of zero or less is stored
            ' as 0.00000001 by the properties setter.
            If IsEntityForModificationWellBased() AndAlso Double.TryParse(value, newValue) Then
                MyModificationProperties.RateMultiplier = newValue
            End If
        End Set
    End Property

#End Region


End Class

Partial Public MustInherit Class ModificationProperties
    Inherits ActivityProperties

    ''' <summary>
    ''' NaN means no repeat interval has been set, and the presentation model shows it as blank.
    ''' </summary>
    Private mRepeatInterval As Double = Double.NaN
    Private mRepeatIntervalUnit As DateInterval
    Private mHasRepeatEndDate As Boolean = False
    Private mRepeatEndDate As DateTime
    ''' <summary>
    ''' A multiplier of 1.0 leaves rates unchanged.
    ''' </summary>
    Private mRateMultiplier As Double = 1.0#

    Public Sub New()
    End Sub

    Friend Sub New(ByVal Parent_Scenario As Scenario, ByVal ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
        ' The end date starts at the parent model's end date. The parameterless constructor leaves
        ' it at the default Date.
        mRepeatEndDate = Me.ParentModel.EndDate
    End Sub

    Public Property RepeatTimeUnit As DateInterval
        Get
            Return mRepeatIntervalUnit
        End Get
        Set(ByVal Value As DateInterval)
            Me.mRepeatIntervalUnit = Value
        End Set
    End Property

    Public ReadOnly Property Modification As Modification
        Get
            Return CType(Me.ModelEntity, Modification)
        End Get
    End Property

    Public Property RateMultiplier As Double
        Get
            ' Entities that are not well-based always read 1.0, whatever value is stored.
            If Me.Modification.EntityForModification.IsWellBased Then
                Return mRateMultiplier
            Else
                Return 1.0#
            End If
        End Get
        Set(value As Double)
            'Prevent a divide by zero error in the KernelCalculation
            If value <= 0.0# Then value = 0.00000001
            ' For example, -2 or 0 is stored as 0.00000001, so the multiplier stays positive.
            mRateMultiplier = value
        End Set
    End Property

    Public Property RepeatInterval As Double
        Get
            Return Me.mRepeatInterval
        End Get
        Set(ByVal Value As Double)
            ' NaN skips the check because its first operand is False. Zero throws, while 2.5 is
            ' accepted.
            If Not Double.IsNaN(Value) And Value <= 0.0# Then
                Throw New ApplicationException("RepeatInterval must be either NaN (Not a Number) or greater than zero")
            End If
            Me.mRepeatInterval = Value
        End Set
    End Property

    Public Property HasRepeatEndDate As Boolean
        Get
            Return mHasRepeatEndDate
        End Get
        Set(ByVal Value As Boolean)
            mHasRepeatEndDate = Value
        End Set
    End Property

    Public Property RepeatEndDate As Date
        Get
            ' The stored date is kept but ignored while the flag is off, so turning the flag back
            ' on restores it.
            If HasRepeatEndDate Then
                Return mRepeatEndDate
            Else
                Return ParentModel.EndDate
            End If
        End Get
        Set(ByVal Value As Date)
            mRepeatEndDate = Value
        End Set
    End Property

    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)
        ' CType throws InvalidCastException if the target is not a ModificationProperties.
        Dim anotherModification = CType(AnotherEntity, ModificationProperties)
        ' Values are copied through the public getters, so the target receives effective values. A
        ' multiplier that is not well-based arrives as 1.0. With no end date, the stored date is
        ' replaced by the model's end date.
        anotherModification.RateMultiplier = RateMultiplier
        anotherModification.RepeatInterval = RepeatInterval
        anotherModification.RepeatTimeUnit = RepeatTimeUnit
        anotherModification.HasRepeatEndDate = HasRepeatEndDate
        anotherModification.RepeatEndDate = RepeatEndDate
    End Sub

End Class
