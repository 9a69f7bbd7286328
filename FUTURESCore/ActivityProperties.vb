' Holds the per-scenario settings of an activity: production and injection constraints, a
' well-count limit, an unstable-flow uptime loss, and how its dates attach to an enclosing
' activity group. Every constraint setter sends its value through QcConstraintSetValue, which
' accepts it, keeps the previous value, or throws, depending on the sentinel VALUEFORUNCHANGED and
' the subclass's ConstraintsCanBeUnchanged. When the activity belongs to a group, its cost reads
' as zero and its start and end dates come from the group's properties in the same scenario,
' shifted by the linkage and lag settings. CopySettingsTo copies all of this through the public
' setters, so the target applies its own checks.
Option Strict On
Imports System
Imports FUTURES.Core.FutureModel

Public MustInherit Class ActivityProperties
    Inherits ActivityBaseProperties

    ''' <summary>
    ''' Sentinel compared by exact equality in QcConstraintSetValue. It is stored as a constraint
    ''' only when ConstraintsCanBeUnchanged is True; otherwise setting it leaves the old value in
    ''' place.
    ''' </summary>
    Public Const VALUEFORUNCHANGED As Double = -999.25

    ''' <summary>
    ''' Decides whether the VALUEFORUNCHANGED sentinel may be stored in a constraint or must be
    ''' replaced by the previous value.
    ''' </summary>
    Public MustOverride ReadOnly Property ConstraintsCanBeUnchanged As Boolean
    ''' <summary>
    ''' Read by the scenario constructor to seed every constraint field except the well count,
    ''' without passing through QcConstraintSetValue.
    ''' </summary>
    Friend MustOverride ReadOnly Property ConstraintDefaultValue As Double

    Private m_OilConstraint As Double
    Private m_WaterConstraint As Double
    Private m_LiquidConstraint As Double
    Private m_TotalGasConstraint As Double
    Private m_LiftGasConstraint As Double
    Private m_LiftGasUsedConstraint As Double
    Private m_ProdGasConstraint As Double
    Private m_UdfConstraint As Double
    Private m_PowerConstraint As Double
    Private m_InjectionGasConstraint As Double
    Private m_InjectionWaterConstraint As Double
    Private m_GhgConstraint As Double
    Private m_CO2FractionConstraint As Double
    Private m_H2SFractionConstraint As Double
    Private m_WaterCutConstraint As Double
    Private m_TGLRConstraint As Double
    Private m_TGORConstraint As Double
    Private m_PGORConstraint As Double
    ''' <summary>
    ''' Fraction between 0 and 1, clamped by the property setter.
    ''' </summary>
    Private m_UnstableFlowUptimeLoss As Double = 0.0

    ''' <summary>
    ''' Stays NaN until set, because neither constructor assigns it.
    ''' </summary>
    Private m_MaxWellCount As Double = Double.NaN

    Public Property UnstableFlowUptimeLoss As Double
        Get
            Return m_UnstableFlowUptimeLoss
        End Get
        Set(value As Double)
            ' A NaN also fails this test, so it becomes 0.0. Examples: -0.2 gives 0.0, 1.5 gives
            ' 1.0, 0.3 is kept.
            If Not value >= 0.0 Then value = 0.0
            If Not value <= 1.0 Then value = 1.0
            m_UnstableFlowUptimeLoss = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses whether an activity date is measured from the group's implementation date or from
    ''' its termination date.
    ''' </summary>
    Public Enum LinkageToGroup
        ToGroupStart = 0
        ToGroupEnd = 1
    End Enum

    ''' <summary>
    ''' The defaults put the activity's start at the group's start and its completion at the group's
    ''' end. IsUsingDefaultDates checks for exactly these values with zero lags.
    ''' </summary>
    Private _CompletionLinkage As LinkageToGroup = LinkageToGroup.ToGroupEnd
    Private _StartLinkage As LinkageToGroup = LinkageToGroup.ToGroupStart
    ''' <summary>
    ''' Lags are in days and go straight to Date.AddDays, so they may be negative or fractional.
    ''' </summary>
    Private _CompletionLag As Double = 0.0
    Private _StartLag As Double = 0.0

    Public Property CompletionLinkage As LinkageToGroup
        Get
            Return _CompletionLinkage
        End Get
        Set(value As LinkageToGroup)
            _CompletionLinkage = value
        End Set
    End Property
    Public Property StartLinkage As LinkageToGroup
        Get
            Return _StartLinkage
        End Get
        Set(value As LinkageToGroup)
            _StartLinkage = value
        End Set
    End Property
    Public Property CompletionLag As Double
        Get
            Return _CompletionLag
        End Get
        Set(value As Double)
            _CompletionLag = value
        End Set
    End Property
    Public Property StartLag As Double
        Get
            Return _StartLag
        End Get
        Set(value As Double)
            _StartLag = value
        End Set
    End Property

    ''' <summary>
    ''' Copies only the two linkages and the two lags. It does not change which group the target
    ''' activity belongs to.
    ''' </summary>
    Public Sub CopyActivityGroupRelatedSettingsTo(ByVal AnotherActivityProperties As ActivityProperties)
        'this will only work within a single model
        'the alternative approach would be to store names and to deal with them in the driller
        AnotherActivityProperties.StartLinkage = StartLinkage
        AnotherActivityProperties.StartLag = StartLag
        AnotherActivityProperties.CompletionLinkage = CompletionLinkage
        AnotherActivityProperties.CompletionLag = CompletionLag
    End Sub

    ''' <summary>
    ''' This constructor leaves every constraint at 0.0 and MaxWellCount at NaN.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the fields directly rather than through the properties, so the default value is not
    ''' checked.
    ''' </summary>
    Friend Sub New(ByVal Parent_Scenario As Scenario, ByVal ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
        m_OilConstraint = ConstraintDefaultValue
        m_WaterConstraint = ConstraintDefaultValue
        m_LiquidConstraint = ConstraintDefaultValue
        m_TotalGasConstraint = ConstraintDefaultValue
        m_LiftGasConstraint = ConstraintDefaultValue
        m_LiftGasUsedConstraint = ConstraintDefaultValue
        m_ProdGasConstraint = ConstraintDefaultValue
        m_UdfConstraint = ConstraintDefaultValue
        m_CO2FractionConstraint = ConstraintDefaultValue
        m_H2SFractionConstraint = ConstraintDefaultValue
        m_InjectionGasConstraint = ConstraintDefaultValue
        m_InjectionWaterConstraint = ConstraintDefaultValue
        m_PowerConstraint = ConstraintDefaultValue
        m_GhgConstraint = ConstraintDefaultValue
        m_WaterCutConstraint = ConstraintDefaultValue
        m_TGLRConstraint = ConstraintDefaultValue
        m_TGORConstraint = ConstraintDefaultValue
        m_PGORConstraint = ConstraintDefaultValue
    End Sub

    ''' <summary>
    ''' Activities inside a group report no cost of their own. The stored value is still written by
    ''' the setter and comes back once the activity leaves the group.
    ''' </summary>
    Public Overrides Property Cost() As Double
        Get
            If Activity.ActivityGroup IsNot Nothing Then Return 0.0
            Return MyBase.Cost
        End Get
        Set(ByVal Value As Double)
            MyBase.Cost = Value
        End Set
    End Property

    Public ReadOnly Property Activity As Activity
        Get
            ' Throws an InvalidCastException if the model entity is not an Activity.
            Return DirectCast(Me.ModelEntity, Activity)
        End Get
    End Property

    Public ReadOnly Property ActivityGroupProperties() As FUTURES.Core.ActivityGroupProperties
        Get
            Dim Group As ActivityGroup = Activity.ActivityGroup
            If Group Is Nothing Then
                Return Nothing
            End If
            ' Indexes the group by this object's scenario to get the group's settings for the same
            ' scenario.
            Return DirectCast(Group(ParentScenario), ActivityGroupProperties)
        End Get
    End Property

    ''' <summary>
    ''' The base settings are copied first. The cast then throws if the target is not an
    ''' ActivityProperties.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)
        Dim AnotherActivityProperties As ActivityProperties = DirectCast(AnotherEntity, ActivityProperties)
        CopyActivityGroupRelatedSettingsTo(AnotherActivityProperties)
        AnotherActivityProperties.MaxWellCount = MaxWellCount

        ' These go through the target's setters, so the target's QcConstraintSetValue runs. If the
        ' target's ConstraintsCanBeUnchanged is False, a copied sentinel leaves the target's
        ' previous value. A GHG constraint read as NaN in a forecast run that ignores GHG is
        ' copied as NaN.
        AnotherActivityProperties.OilConstraint = OilConstraint
        AnotherActivityProperties.WaterConstraint = WaterConstraint
        AnotherActivityProperties.LiquidConstraint = LiquidConstraint
        AnotherActivityProperties.TotalGasConstraint = TotalGasConstraint
        AnotherActivityProperties.LiftGasConstraint = LiftGasConstraint
        AnotherActivityProperties.LiftGasUsedConstraint = LiftGasUsedConstraint
        AnotherActivityProperties.ProdGasConstraint = ProdGasConstraint
        AnotherActivityProperties.UdfConstraint = UdfConstraint
        AnotherActivityProperties.InjectionGasConstraint = InjectionGasConstraint
        AnotherActivityProperties.InjectionWaterConstraint = InjectionWaterConstraint
        AnotherActivityProperties.PowerSuppliedConstraint = PowerSuppliedConstraint
        AnotherActivityProperties.GhgConstraint = GhgConstraint
        AnotherActivityProperties.CO2FractionConstraint = CO2FractionConstraint
        AnotherActivityProperties.H2SFractionConstraint = H2SFractionConstraint
        AnotherActivityProperties.WaterCutConstraint = WaterCutConstraint
        AnotherActivityProperties.TGLRConstraint = TGLRConstraint
        AnotherActivityProperties.TGORConstraint = TGORConstraint
        AnotherActivityProperties.PGORConstraint = PGORConstraint
        AnotherActivityProperties.UnstableFlowUptimeLoss = UnstableFlowUptimeLoss
    End Sub

    ''' <summary>
    ''' Checks in order: non-negative, NaN, or the sentinel when allowed is returned as is.
    ''' Otherwise the sentinel returns PreviousValue, and any other negative throws. Examples: 50
    ''' gives 50; the sentinel with ConstraintsCanBeUnchanged False gives PreviousValue; -1 throws
    ''' ApplicationException.
    ''' </summary>
    Private Function QcConstraintSetValue(ByVal value As Double, ByVal PreviousValue As Double) As Double
        'usually returns something >= 0
        If value >= 0 Or Double.IsNaN(value) Or ConstraintsCanBeUnchanged = True And value = VALUEFORUNCHANGED Then
            ' VB's And binds tighter than Or, so the sentinel test is grouped with
            ' ConstraintsCanBeUnchanged. Or does not short-circuit, so ConstraintsCanBeUnchanged
            ' is always evaluated.
            Return value
        ElseIf value = VALUEFORUNCHANGED Then
            If ConstraintsCanBeUnchanged = True Then
                Return value
            Else
                Return PreviousValue
            End If
        Else
            ' The message includes the entity name and the rejected value.
            Throw New ApplicationException(Name & " - constraint value = " & value.ToString & " out of range of possible values. Please contact support - tel 555-0100 or email support@vendor.example. ")
        End If
    End Function

#Region "Dates override"
    Public Overrides Property ImplementationDate() As Date
        Get
            ' Without a group, the date stored in the base class is used.
            Dim ParentActivityGroupProperties = Me.ActivityGroupProperties
            If ParentActivityGroupProperties Is Nothing Then
                Return MyBase.ImplementationDate
            End If
            Select Case StartLinkage
                Case LinkageToGroup.ToGroupStart
                    ' Example: StartLag 3 gives three days after the group's implementation date;
                    ' StartLag -2 gives two days before it.
                    Return ParentActivityGroupProperties.ImplementationDate.AddDays(StartLag)
                Case LinkageToGroup.ToGroupEnd
                    ' Here the activity starts relative to the group's termination date.
                    Return ParentActivityGroupProperties.TerminationDate.AddDays(StartLag)
                Case Else
                    Throw New NotImplementedException("Unexpected activity linkage. Please contact support - tel 555-0100 or email support@vendor.example. ")
            End Select
        End Get
        Set(ByVal Value As Date)
            ' While the activity is in a group, the getter ignores this stored value.
            MyBase.ImplementationDate = Value
        End Set
    End Property

    Public Overrides ReadOnly Property GroupWorkStartDate() As Date
        Get
            If ActivityGroupProperties Is Nothing Then
                Return MyBase.GroupWorkStartDate
            Else
                ' Inside a group, the group's work start date replaces the activity's own.
                Return ActivityGroupProperties.GroupWorkStartDate
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IsUsingDefaultDates() As Boolean
        Get
            Dim ParentActivityGroupProperties = Me.ActivityGroupProperties
            If ParentActivityGroupProperties Is Nothing Then
                ' Without a group, the base rule decides whether default dates apply.
                Return MyBase.IsUsingDefaultDates
            End If
            ' Both the linkages and the lags are compared with their defaults.
            If ParentActivityGroupProperties.IsUsingDefaultDates AndAlso
                    StartLinkage = LinkageToGroup.ToGroupStart AndAlso
                    CompletionLinkage = LinkageToGroup.ToGroupEnd AndAlso
                    CompletionLag = 0 AndAlso
                    StartLag = 0 Then
                ' A grouped activity counts as default only if the group also uses default dates.
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides Property TerminationDate() As Date
        Get
            Dim ParentActivityGroupProperties = Me.ActivityGroupProperties
            If ParentActivityGroupProperties Is Nothing Then
                Return MyBase.TerminationDate
            End If
            ' Mirrors ImplementationDate, but uses CompletionLinkage and CompletionLag. The code
            ' does not check that the result falls after the start.
            Select Case CompletionLinkage
                Case LinkageToGroup.ToGroupStart
                    Return ParentActivityGroupProperties.ImplementationDate.AddDays(CompletionLag)
                Case LinkageToGroup.ToGroupEnd
                    ' Example: CompletionLag 0 with ToGroupEnd ends the activity on the group's
                    ' termination date.
                    Return ParentActivityGroupProperties.TerminationDate.AddDays(CompletionLag)
                Case Else
                    Throw New NotImplementedException("Unexpected activity linkage. Please contact support - tel 555-0100 or email support@vendor.example. ")
            End Select
        End Get
        Set(ByVal Value As Date)
            ' Stored in the base class and used only when there is no group.
            MyBase.TerminationDate = Value
        End Set
    End Property
#End Region

#Region "Constraints"
    ''' <summary>
    ''' Every constraint property below stores its value through QcConstraintSetValue with the
    ''' current field as the fallback, so negatives other than the sentinel throw and leave the
    ''' field unchanged.
    ''' </summary>
    Public Property ProdGasConstraint As Double
        Get
            Return m_ProdGasConstraint
        End Get
        Set(ByVal value As Double)
            m_ProdGasConstraint = QcConstraintSetValue(value, m_ProdGasConstraint)
        End Set
    End Property
    Public Property LiftGasConstraint As Double
        Get
            Return m_LiftGasConstraint
        End Get
        Set(ByVal value As Double)
            m_LiftGasConstraint = QcConstraintSetValue(value, m_LiftGasConstraint)
        End Set
    End Property
    Public Property LiftGasUsedConstraint As Double
        Get
            Return m_LiftGasUsedConstraint
        End Get
        Set(ByVal value As Double)
            m_LiftGasUsedConstraint = QcConstraintSetValue(value, m_LiftGasUsedConstraint)
        End Set
    End Property
    Public Property TotalGasConstraint As Double
        Get
            Return m_TotalGasConstraint
        End Get
        Set(ByVal value As Double)
            m_TotalGasConstraint = QcConstraintSetValue(value, m_TotalGasConstraint)
        End Set
    End Property
    Public Property WaterConstraint As Double
        Get
            Return m_WaterConstraint
        End Get
        Set(ByVal value As Double)
            m_WaterConstraint = QcConstraintSetValue(value, m_WaterConstraint)
        End Set
    End Property
    Public Property LiquidConstraint As Double
        Get
            Return m_LiquidConstraint
        End Get
        Set(ByVal value As Double)
            m_LiquidConstraint = QcConstraintSetValue(value, m_LiquidConstraint)
        End Set
    End Property
    Public Property UdfConstraint As Double
        Get
            Return m_UdfConstraint
        End Get
        Set(ByVal value As Double)
            m_UdfConstraint = QcConstraintSetValue(value, m_UdfConstraint)
        End Set
    End Property
    ''' <summary>
    ''' This field is named m_PowerConstraint, and CopySettingsTo copies it under this property's
    ''' name.
    ''' </summary>
    Public Property PowerSuppliedConstraint As Double
        Get
            Return m_PowerConstraint
        End Get
        Set(ByVal value As Double)
            m_PowerConstraint = QcConstraintSetValue(value, m_PowerConstraint)
        End Set
    End Property
    Public Property GhgConstraint As Double
        Get
            'there is no constraint for GHG in a ForecastRun that ignores power and GHG
            If ParentModel.MeAsForecastRun IsNot Nothing Then
                ' In that case reads return NaN, but the stored value is kept and the setter still
                ' stores new values.
                If ParentModel.MeAsForecastRun.ForecastDefinition.IgnorePowerAndGhg Then
                    Return Double.NaN
                End If
            End If
            Return m_GhgConstraint
        End Get
        Set(ByVal value As Double)
            m_GhgConstraint = QcConstraintSetValue(value, m_GhgConstraint)
        End Set
    End Property
    Public Property InjectionWaterConstraint As Double
        Get
            Return m_InjectionWaterConstraint
        End Get
        Set(ByVal value As Double)
            m_InjectionWaterConstraint = QcConstraintSetValue(value, m_InjectionWaterConstraint)
        End Set
    End Property
    Public Property InjectionGasConstraint As Double
        Get
            Return m_InjectionGasConstraint
        End Get
        Set(ByVal value As Double)
            m_InjectionGasConstraint = QcConstraintSetValue(value, m_InjectionGasConstraint)
        End Set
    End Property
    Public Property OilConstraint As Double
        Get
            Return m_OilConstraint
        End Get
        Set(ByVal value As Double)
            m_OilConstraint = QcConstraintSetValue(value, m_OilConstraint)
        End Set
    End Property
    Public Property CO2FractionConstraint As Double
        Get
            Return m_CO2FractionConstraint
        End Get
        Set(ByVal value As Double)
            m_CO2FractionConstraint = QcConstraintSetValue(value, m_CO2FractionConstraint)
        End Set
    End Property
    Public Property H2SFractionConstraint As Double
        Get
            Return m_H2SFractionConstraint
        End Get
        Set(ByVal value As Double)
            m_H2SFractionConstraint = QcConstraintSetValue(value, m_H2SFractionConstraint)
        End Set
    End Property
    Public Property WaterCutConstraint As Double
        Get
            Return m_WaterCutConstraint
        End Get
        Set(ByVal value As Double)
            m_WaterCutConstraint = QcConstraintSetValue(value, m_WaterCutConstraint)
        End Set
    End Property
    Public Property TGLRConstraint As Double
        Get
            Return m_TGLRConstraint
        End Get
        Set(ByVal value As Double)
            m_TGLRConstraint = QcConstraintSetValue(value, m_TGLRConstraint)
        End Set
    End Property
    Public Property TGORConstraint As Double
        Get
            Return m_TGORConstraint
        End Get
        Set(ByVal value As Double)
            m_TGORConstraint = QcConstraintSetValue(value, m_TGORConstraint)
        End Set
    End Property
    Public Property PGORConstraint As Double
        Get
            Return m_PGORConstraint
        End Get
        Set(ByVal value As Double)
            m_PGORConstraint = QcConstraintSetValue(value, m_PGORConstraint)
        End Set
    End Property
#End Region

    Public Property MaxWellCount As Double
        Get
            Return m_MaxWellCount
        End Get
        Set(ByVal value As Double)
            ' The well count is checked like a constraint, so negatives throw, and NaN or the
            ' sentinel behave as they do for constraints.
            m_MaxWellCount = QcConstraintSetValue(value, m_MaxWellCount)
        End Set
    End Property

    Public Overrides ReadOnly Property IsAssignableToWorkSequence As Boolean
        Get
            ' An activity can be assigned only if it is in the Working approval state, belongs to
            ' no group, and has no implementation work yet.
            If Activity.ApprovalStatus <> EntityInModel.ApprovalStates.Working _
                OrElse Activity.ActivityGroup IsNot Nothing _
                OrElse ImplementationWork IsNot Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property


End Class
