' Holds the settings of one choke on a network node: abandonment limits, per-phase carry-through
' factors, a pressure-proportional fraction and the mode for splitting flow to a step parent.
' Several getters read ParentNode.Node, so ParentNode must be assigned before the carry-through
' factors, FractionToStepParent or the abandonment limits are read. Those getters return effective
' values rather than stored ones: factors read 1 without a step parent, and abandonment limits
' read NaN on an incremental-profile well. Setters clamp or sanitize their input, so
' CopySettingsToAnotherChoke hands the target effective, sanitized values.
Imports System.ComponentModel

Public Class Choke
#Region "Variables"
    ''' <summary>
    ''' NaN leaves the water-cut and GOR limits unset, whereas the two rate limits below start at
    ''' zero.
    ''' </summary>
    Private m_AbandonmentWaterCut As Double = Double.NaN
    Private m_AbandonmentGOR As Double = Double.NaN
    Private m_AbandonmentOilRate As Double = 0              'Constraint Rate Problem
    Private m_AbandonmentGasRate As Double = 0              'Constraint Rate Problem

    Private m_ControllablePressureDrop As Boolean = True
    Private iParentNode As NodeProperties
    ''' <summary>
    ''' Stored carry-through factors start at 1, and the setters keep them within 0..1; they only
    ''' take effect while the parent node has a step parent.
    ''' </summary>
    Private m_OilCarryThroughFactor As Double = 1
    Private m_GasCarryThroughFactor As Double = 1
    Private m_WaterCarryThroughFactor As Double = 1
    Private m_UdfCarryThroughFactor As Double = 1
    Public ConstraintType As Constraint.ConstraintTypes = Constraint.ConstraintTypes.LessThanOrEquals

    'Determines if the constraint is proportional to pressure.  If it is, then the
    '   fraction is calculated as proportional
    Public IsProportionalToPressure As Boolean
    ''' <summary>
    ''' The initializer and the ReferencePressure setter both keep this at or above
    ''' MINIMUM_REFERENCE_PRESSURE.
    ''' </summary>
    Private m_ReferencePressure As Double = 1
    Private m_FractionAtZeroPressure As Double
    Private Const MINIMUM_REFERENCE_PRESSURE As Double = 1  'psia
    ''' <summary>
    ''' Stored choice only; the getter returns it just for a step-parent node in a production
    ''' network.
    ''' </summary>
    Private m_FractionToStepParent As FractionToStepParentOptions = FractionToStepParentOptions.Fixed

#End Region

#Region "Properties"
    Public Property ReferencePressure As Double
        Get
            Return m_ReferencePressure
        End Get
        Set(ByVal value As Double)
            ' NaN and values below the 1 psia floor are raised to the floor, e.g. 0.5 becomes 1,
            ' so the stored reference pressure is never zero, negative or NaN.
            If Double.IsNaN(value) Or value < MINIMUM_REFERENCE_PRESSURE Then
                value = MINIMUM_REFERENCE_PRESSURE
            End If
            m_ReferencePressure = value
        End Set
    End Property
    Public Property FractionToStepParent As FractionToStepParentOptions
        Get
            ' No step parent forces Fixed, a step parent in a production network returns the
            ' stored choice, and any other network forces VariableFractions; setting the property
            ' under a forced case stores the value without changing what is read.
            If ParentNode.Node.StepParentNode Is Nothing Then
                'no stepparent -- always over 100% fraction allowed to the user
                Return FractionToStepParentOptions.Fixed  'metered choke
            ElseIf ParentNode.Node.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                'SP relationship, list network: we have options now
                Return m_FractionToStepParent
            Else
                'must be "tree mode", so only variable fraction allowed
                Return FractionToStepParentOptions.VariableFractions
            End If
        End Get
        Set(ByVal value As FractionToStepParentOptions)
            m_FractionToStepParent = value
        End Set
    End Property
    Public Property FractionAtZeroPressure As Double
        Get
            Return m_FractionAtZeroPressure
        End Get
        Set(ByVal value As Double)
            ' NaN and infinities become 0; finite values, negative ones included, are stored
            ' unchanged.
            If Double.IsNaN(value) Or Double.IsInfinity(value) Then
                value = 0
            End If
            m_FractionAtZeroPressure = value
        End Set
    End Property
    Public Property OilCarryThroughFactor As Double
        Get
            ' Without a step parent the factor reads 1 whatever was stored; the gas, water and UDF
            ' factors follow the same rule.
            If ParentNode.Node.StepParentNode Is Nothing Then
                Return 1
            Else
                Return m_OilCarryThroughFactor
            End If
        End Get
        Set(ByVal value As Double)
            ' NaN fails both range tests and only reaches the last branch, becoming 1; negative
            ' infinity becomes 0 and positive infinity 1 through the range tests, e.g. -0.2 gives
            ' 0 and 1.5 gives 1. The other three setters use the same order.
            If value < 0 Then
                value = 0
            ElseIf value > 1 Then
                value = 1
            ElseIf Utilities.IsInfinityOrNaN(value) Then
                value = 1
            End If
            m_OilCarryThroughFactor = value
        End Set
    End Property
    Public Property GasCarryThroughFactor As Double
        Get
            If ParentNode.Node.StepParentNode Is Nothing Then
                Return 1
            Else
                Return m_GasCarryThroughFactor
            End If
        End Get
        Set(ByVal value As Double)
            If value < 0 Then
                value = 0
            ElseIf value > 1 Then
                value = 1
            ElseIf Utilities.IsInfinityOrNaN(value) Then
                value = 1
            End If
            m_GasCarryThroughFactor = value
        End Set
    End Property
    Public Property WaterCarryThroughFactor As Double
        Get
            If ParentNode.Node.StepParentNode Is Nothing Then
                Return 1
            Else
                Return m_WaterCarryThroughFactor
            End If
        End Get
        Set(ByVal value As Double)
            If value < 0 Then
                value = 0
            ElseIf value > 1 Then
                value = 1
            ElseIf Utilities.IsInfinityOrNaN(value) Then
                value = 1
            End If
            m_WaterCarryThroughFactor = value
        End Set
    End Property
    Public Property UdfCarryThroughFactor As Double
        Get
            If ParentNode.Node.StepParentNode Is Nothing Then
                Return 1
            Else
                Return m_UdfCarryThroughFactor
            End If
        End Get
        Set(ByVal value As Double)
            If value < 0 Then
                value = 0
            ElseIf value > 1 Then
                value = 1
            ElseIf Utilities.IsInfinityOrNaN(value) Then
                value = 1
            End If
            m_UdfCarryThroughFactor = value
        End Set
    End Property
    Public Property ControllablePressureDrop As Boolean
        Get
            Return m_ControllablePressureDrop
        End Get
        Set(ByVal value As Boolean)
            m_ControllablePressureDrop = value
        End Set
    End Property
    Public Property ParentNode() As NodeProperties
        Get
            Return iParentNode
        End Get
        Set(ByVal value As NodeProperties)
            iParentNode = value
        End Set
    End Property
    Private ReadOnly Property IsOnIncrementalWell As Boolean
        Get
            Dim IsOnIncrWell As Boolean = False
            ' DirectCast assumes every node with NodeTypeIsBase set is a Well, and any other type
            ' throws InvalidCastException; only a Well whose profile type is Increment counts.
            If ParentNode.Node.NodeTypeIsBase Then
                If DirectCast(ParentNode.Node, Well).ProfileType = Well.ProfileTypes.Increment Then IsOnIncrWell = True
            End If
            Return IsOnIncrWell
        End Get
    End Property
    Public Property AbandonmentWaterCut() As Double
        Get
            ' On an incremental well all four limits read NaN, while the stored values are kept
            ' and reappear if the profile type changes.
            If IsOnIncrementalWell Then Return Double.NaN
            Return m_AbandonmentWaterCut
        End Get
        Set(ByVal value As Double)
            m_AbandonmentWaterCut = value
        End Set
    End Property
    Public Property AbandonmentPGOR() As Double
        Get
            If IsOnIncrementalWell Then Return Double.NaN
            Return m_AbandonmentGOR
        End Get
        Set(ByVal value As Double)
            m_AbandonmentGOR = value
        End Set
    End Property
    Public Property AbandonmentOilRate() As Double
        Get
            If IsOnIncrementalWell Then Return Double.NaN
            Return m_AbandonmentOilRate
        End Get
        Set(ByVal value As Double)
            m_AbandonmentOilRate = value
        End Set
    End Property
    Public Property AbandonmentGasRate() As Double
        Get
            If IsOnIncrementalWell Then Return Double.NaN
            Return m_AbandonmentGasRate
        End Get
        Set(ByVal value As Double)
            m_AbandonmentGasRate = value
        End Set
    End Property
#End Region

#Region "Methods & Functions"

    ''' <summary>
    ''' Copies through public properties, so the source's getters supply effective values (factors
    ''' of 1 without a step parent, NaN limits on an incremental well, the forced fraction mode) and
    ''' the target's setters clamp them again. The source needs a ParentNode; ParentNode itself is
    ''' not copied.
    ''' </summary>
    Public Sub CopySettingsToAnotherChoke(ByRef AnotherChoke As Choke)

        With AnotherChoke
            .ControllablePressureDrop = Me.ControllablePressureDrop
            .IsProportionalToPressure = Me.IsProportionalToPressure
            .ReferencePressure = Me.ReferencePressure
            .FractionAtZeroPressure = Me.FractionAtZeroPressure
            .FractionToStepParent = Me.FractionToStepParent
            .ConstraintType = Me.ConstraintType
            .AbandonmentWaterCut = Me.AbandonmentWaterCut
            .AbandonmentPGOR = Me.AbandonmentPGOR
            .AbandonmentOilRate = Me.AbandonmentOilRate
            .AbandonmentGasRate = Me.AbandonmentGasRate
            .OilCarryThroughFactor = Me.OilCarryThroughFactor
            .WaterCarryThroughFactor = Me.WaterCarryThroughFactor
            .GasCarryThroughFactor = Me.GasCarryThroughFactor
            .UdfCarryThroughFactor = Me.UdfCarryThroughFactor
        End With

    End Sub

    Public Sub New()
    End Sub

#End Region

#Region "Enums"
    ''' <summary>
    ''' The Description attributes hold the display text of each option.
    ''' </summary>
    Public Enum FractionToStepParentOptions
        <Description("Fixed Fractions")>
        Fixed
        <Description("Variable Fractions")>
        VariableFractions
        <Description("Single Variable Fraction")>
        SingleVariableFraction
    End Enum
#End Region

End Class
