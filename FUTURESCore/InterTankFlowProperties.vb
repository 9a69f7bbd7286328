''' <summary>
''' Holds an inter-tank flow's settings for one scenario: the three phase flow indexes and how the
''' hydrostatic drop is found. It derives current pressures, averages and the potential drop from
''' the scenario properties of the two linked reservoirs. InterTankFlow reads these values during
''' each forecast step.
''' </summary>
Public Class InterTankFlowProperties
    Inherits EntityInScenario

    Public Sub New()
        MyBase.New()
        m_UsesAutomaticSchema = True
        Me.UsesAutomaticCopyTo = True
    End Sub

    Friend Sub New(Parent_Scenario As Scenario, ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
        m_UsesAutomaticSchema = True
        Me.UsesAutomaticCopyTo = True
    End Sub

    ''' <summary>
    ''' Table and name column used for persistence.
    ''' </summary>
    Friend Overrides Function DatabaseTableName() As String
        Return "InterTankFlowProperties"
    End Function

    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "Name"
    End Function

    Private m_OilFlowIndex As Double
    Private m_GasFlowIndex As Double
    Private m_WaterFlowIndex As Double

    Public Property OilFlowIndex As Double
        Get
            Return m_OilFlowIndex
        End Get
        Set(value As Double)
            ' Negative, zero and NaN values are all stored as 0, because NaN > 0 is False.
            If Not (value > 0) Then
                value = 0
            End If
            m_OilFlowIndex = value
        End Set
    End Property

    Public Property GasFlowIndex As Double
        Get
            Return m_GasFlowIndex
        End Get
        Set(value As Double)
            If Not (value > 0) Then
                value = 0
            End If
            m_GasFlowIndex = value
        End Set
    End Property

    Public Property WaterFlowIndex As Double
        Get
            Return m_WaterFlowIndex
        End Get
        Set(value As Double)
            If Not (value > 0) Then
                value = 0
            End If
            m_WaterFlowIndex = value
        End Set
    End Property

    Friend ReadOnly Property ParentInterTankFlow As InterTankFlow
        Get
            Return CType(ModelEntity, InterTankFlow)
        End Get
    End Property

    Friend ReadOnly Property SourceReservoirProperties As ReservoirProperties
        Get
            ' Resolves the source reservoir's entity for this scenario and casts it, which needs a
            ' source to be set.
            Return CType(ParentInterTankFlow.SourceReservoir(ParentScenario), ReservoirProperties)
        End Get
    End Property

    Friend ReadOnly Property EndReservoirProperties As ReservoirProperties
        Get
            Return CType(ParentInterTankFlow.EndReservoir(ParentScenario), ReservoirProperties)
        End Get
    End Property

    ''' <summary>
    ''' Defaults to True, so a new flow derives its hydrostatic drop from the initial pressures.
    ''' </summary>
    Private m_StartFromInitialEquilibrium As Boolean = True
    Public Property StartFromInitialEquilibrium() As Boolean
        Get
            Return m_StartFromInitialEquilibrium
        End Get
        Set(value As Boolean)
            m_StartFromInitialEquilibrium = value
        End Set
    End Property

    Private m_HydrostaticPressureDrop As Double
    Public Property HydrostaticPressureDrop() As Double
        Get
            ' In equilibrium mode, the stored value is ignored and the drop is the difference of
            ' the initial pressures. E.g. initial pressures 3000 and 2900 give 100; with current
            ' pressures 2950 and 2900, the potential drop is 50−100 = −50, so flow runs from end
            ' to source.
            If StartFromInitialEquilibrium Then
                Return SourceReservoirProperties.MaterialBalance.InitResPress - EndReservoirProperties.MaterialBalance.InitResPress
            Else
                Return m_HydrostaticPressureDrop
            End If
        End Get
        Set(value As Double)
            m_HydrostaticPressureDrop = value
        End Set
    End Property

    Public ReadOnly Property CurrentPressureDrop As Double
        Get
            Return SourceReservoirProperties.Pressure - EndReservoirProperties.Pressure
        End Get
    End Property

    Public ReadOnly Property CurrentAverageZfact As Double
        Get
            Return 0.5 * (SourceReservoirProperties.Zfact + EndReservoirProperties.Zfact)
        End Get
    End Property

    Public ReadOnly Property CurrentAveragePressure As Double
        Get
            Return 0.5 * (SourceReservoirProperties.Pressure + EndReservoirProperties.Pressure)
        End Get
    End Property

    Public ReadOnly Property CurrentAverageGasViscosity As Double
        Get
            Return 0.5 * (SourceReservoirProperties.GasViscosity + EndReservoirProperties.GasViscosity)
        End Get
    End Property


    ''' <summary>
    ''' Current drop minus hydrostatic drop; its sign sets the flow direction in InterTankFlow.
    ''' </summary>
    Public ReadOnly Property CurrentPotentialDrop As Double
        Get
            Return CurrentPressureDrop - HydrostaticPressureDrop
        End Get
    End Property

    Public ReadOnly Property IsValidWithSourceAndEndMaterialBalances As Boolean
        Get
            ' Both reservoirs must exist in this scenario and use their material balance for
            ' pressure. AndAlso skips the MaterialBalance read when the properties are Nothing.
            If (SourceReservoirProperties IsNot Nothing AndAlso SourceReservoirProperties.MaterialBalance.UseForReservoirPressure) And (EndReservoirProperties IsNot Nothing AndAlso EndReservoirProperties.MaterialBalance.UseForReservoirPressure) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

End Class
