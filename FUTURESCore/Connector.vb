' Models a link from a node in a production network (SourceNode) to a node in an injection network
' (EndNode) that can supply power, injection fluid or both. The class also holds the link's
' per-scenario settings and a wrapper for the user interface. The node setters enforce which
' network each end may sit in, keep each node's Connectors list in step with the link, and raise
' change notices. SetupVariables reads the supply flags in ConnectorProperties to create solver
' variables. After a step is solved, UpdateCumulatives_EntitySpecificPortion turns those
' variables' values into cumulative volumes, and ConnectorPresentationModel forwards user edits to
' the other two classes.
Option Explicit On

Public Class Connector
    Inherits FUTURES.Core.EntityInModelWithForecastProfile

#Region " Class level declarations "
    ''' <summary>
    ''' Backing fields for the two ends. Change them only through SourceNode and EndNode so that the
    ''' nodes' Connectors lists stay consistent with the link.
    ''' </summary>
    Dim m_SourceNode As Node
    Dim m_EndNode As Node

    ''' <summary>
    ''' Solver variables created by SetupVariables. Each stays Nothing when the connector does not
    ''' supply that quantity, and UpdateCumulatives_EntitySpecificPortion relies on this to skip it.
    ''' </summary>
    Friend InjectionSupplyVariable, PowerSupplyVariable As Variable
    Friend FlowInCurrentStep As New DoubleFluidSet
#End Region

    ''' <summary>
    ''' Settings of the first scenario entity; the conversion to ConnectorProperties is implicit.
    ''' </summary>
    Friend ReadOnly Property ForecastProperties() As ConnectorProperties
        Get
            Return ScenarioEntities(0)
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the solver variables from scratch. Both are cleared first, so a connector whose
    ''' flags were turned off, or whose nodes are not producible, ends up with no variables at all.
    ''' </summary>
    Friend Sub SetupVariables()
        PowerSupplyVariable = Nothing
        InjectionSupplyVariable = Nothing

        ' Both ends must be producible; otherwise neither variable is created, whatever the flags
        ' say.
        If Me.SourceNode.IsProducible And Me.EndNode.IsProducible Then
            If Me.ForecastProperties.IsPowerSupply Then
                ' The variable is named after the connector plus a suffix and tagged with the
                ' connector, so a solver value can be traced back to it.
                PowerSupplyVariable = New Variable(Me.Name & "_PowerSupply")
                PowerSupplyVariable.Tag = Me
            End If
            If Me.ForecastProperties.IsInjectionSupply Then
                InjectionSupplyVariable = New Variable(Me.Name & "_InjectionSupply")
                InjectionSupplyVariable.Tag = Me
            End If
        End If
    End Sub

    Friend Sub CalculateMaterialBalancePressureDuringHistory(ByVal HistoryStepIndex As Integer)

    End Sub

    ''' <summary>
    ''' Both constructors turn on the automatic schema and automatic copy behaviour inherited from
    ''' the base.
    ''' </summary>
    Public Sub New()
        Me.m_UsesAutomaticSchema = True
        Me.UsesAutomaticCopyTo = True
    End Sub

    Public Sub New(ByVal ParentModel As Model, ByVal NameOfFlow As String)
        MyBase.New(ParentModel, NameOfFlow)

        Me.m_UsesAutomaticSchema = True
        Me.UsesAutomaticCopyTo = True
    End Sub


    ''' <summary>
    ''' Connector results are not built by summing wells.
    ''' </summary>
    Friend Overrides ReadOnly Property UsesSumOfWellsForProfiles() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Attaches the connector to the head nodes of the model's production and injection networks,
    ''' then moves one end to preferredNode if one is given.
    ''' </summary>
    Public Sub SetInitialNodes(Optional ByVal preferredNode As Node = Nothing)
        Dim ProductionNetwork, InjectionNetwork As Network

        ' Every network that is not of production type counts as injection. If several networks
        ' share a role, the last one in the collection wins.
        For Each MyNetwork As Network In Me.ParentModel.Networks
            If MyNetwork.NetworkType = NetworkTypeList.ftProduction Then
                ProductionNetwork = MyNetwork
            Else
                InjectionNetwork = MyNetwork
            End If
        Next

        ' Both roles must be filled before any end is changed, so an exception here leaves the
        ' current ends untouched.
        If ProductionNetwork Is Nothing Or InjectionNetwork Is Nothing Then
            Throw New System.ApplicationException("Do not have a Production and an Injection Network to use as initial set-up for a Connector. ")
        End If

        Me.SourceNode = ProductionNetwork.HeadNode
        Me.EndNode = InjectionNetwork.HeadNode

        ' A preferred node in a production network replaces the source. Any other preferred node
        ' replaces the end and goes through EndNode's check.
        If Not preferredNode Is Nothing Then
            If preferredNode.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                Me.SourceNode = preferredNode
            Else
                Me.EndNode = preferredNode
            End If
        End If

    End Sub

    ''' <summary>
    ''' Setting both ends to Nothing through the properties removes this connector from each node's
    ''' Connectors list and notifies those nodes.
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()
        MyBase.Delete_EntitySpecific()

        Me.SourceNode = Nothing
        Me.EndNode = Nothing

    End Sub

    ''' <summary>
    ''' A source must lie in a production network. Assigning the node that is already set does
    ''' nothing.
    ''' </summary>
    Public Property SourceNode() As Node
        Get
            Return m_SourceNode
        End Get
        Set(ByVal ParentNode_NEW As Node)
            If Not (ParentNode_NEW Is m_SourceNode) Then
                If Not (ParentNode_NEW Is Nothing) Then
                    ' The check runs before any list is touched, so a rejected node leaves the old
                    ' link intact.
                    If ParentNode_NEW.ParentNetwork.NetworkType <> NetworkTypeList.ftProduction Then
                        Throw New System.ApplicationException(ParentNode_NEW.Name & " - a Source Node must be in a Production Network. ")
                    End If
                End If

                '
                ' End old relationship.
                '
                If Not (m_SourceNode Is Nothing) Then
                    ' Detach from the old node and tell it that its Connectors changed.
                    m_SourceNode.Connectors.Remove(Me)
                    m_SourceNode.NotifyPropertyChanged("Connectors")
                End If

                '
                ' Start new relationship.
                '
                If Not (ParentNode_NEW Is Nothing) Then
                    ParentNode_NEW.Connectors.Add(Me)
                End If
                m_SourceNode = ParentNode_NEW

                Me.NotifyPropertyChanged("SourceNode")
                ' The new node is told its Connectors changed only when the other end is already
                ' set. Attaching the first end of a connector therefore raises no Connectors
                ' notice on that node.
                If Not ParentNode_NEW Is Nothing Then
                    If Not EndNode Is Nothing Then ParentNode_NEW.NotifyPropertyChanged("Connectors")
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Name-based access: the getter returns an empty string when no source is set. The setter
    ''' routes the looked-up node through SourceNode, so the production-network check still applies.
    ''' </summary>
    Public Property SourceNodeName() As String
        Get
            If Not (m_SourceNode Is Nothing) Then Return m_SourceNode.Name
            Return ""
        End Get
        Set(ByVal Value As String)
            Me.SourceNode = ParentModel.NodeFoundFromName(Value, True, False)
        End Set
    End Property

    ''' <summary>
    ''' Mirror of SourceNode: an end may sit in any network except a production one.
    ''' </summary>
    Public Property EndNode() As Node
        Get
            Return m_EndNode
        End Get
        Set(ByVal ChildNode_NEW As Node)
            If Not (ChildNode_NEW Is m_EndNode) Then
                If Not (ChildNode_NEW Is Nothing) Then
                    If ChildNode_NEW.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                        Throw New System.ApplicationException(ChildNode_NEW.Name & " - an End Node must be in an injection Network. ")
                    End If
                End If

                '
                ' End old relationship.
                '
                If Not (m_EndNode Is Nothing) Then
                    m_EndNode.Connectors.Remove(Me)
                    m_EndNode.NotifyPropertyChanged("Connectors")
                End If

                '
                ' Start new relationship.
                '
                If Not (ChildNode_NEW Is Nothing) Then
                    ChildNode_NEW.Connectors.Add(Me)
                End If
                m_EndNode = ChildNode_NEW

                Me.NotifyPropertyChanged("EndNode")
                If Not ChildNode_NEW Is Nothing Then
                    If Not SourceNode Is Nothing Then ChildNode_NEW.NotifyPropertyChanged("Connectors")
                End If
            End If
        End Set
    End Property

    Public Property EndNodeName() As String
        Get
            If Not (m_EndNode Is Nothing) Then Return m_EndNode.Name
            Return ""
        End Get
        Set(ByVal Value As String)
            EndNode = ParentModel.NodeFoundFromName(Value, True, False)
        End Set
    End Property

    Public Sub SwopSourceAndEndNodes()
        Dim TemporaryNode As Node

        TemporaryNode = EndNode
        EndNode = SourceNode
        SourceNode = TemporaryNode

    End Sub


    ''' <summary>
    ''' Creates this connector's settings object for a scenario, with the connector as its model
    ''' entity.
    ''' </summary>
    Friend Overrides Function AddNewScenarioEntity(ByVal ParentScenario As Scenario) As EntityInScenario
        Return New ConnectorProperties(ParentScenario, Me)
    End Function

    Friend Overrides ReadOnly Property CollectionOfParentModel() As System.Collections.IList
        Get
            Return ParentModel.Connectors
        End Get
    End Property

    ''' <summary>
    ''' Adds this step's supplied power and injection volume to whatever the cumulative entries
    ''' already hold: rate times the step length in days. For example, a rate of 100 over a 30-day
    ''' step adds 3000. TimeIndex must be at least 1 because the previous date is read.
    ''' </summary>
    Protected Overrides Sub UpdateCumulatives_EntitySpecificPortion(ByVal TimeIndex As Integer)
        Dim TimeStep As Double
        Dim ProductionProfile As DatabaseProductionProfile = Me.ResultsProfile

        TimeStep = (ProductionProfile.Dates(TimeIndex) - ProductionProfile.Dates(TimeIndex - 1)).TotalDays

        If Not PowerSupplyVariable Is Nothing Then
            ProductionProfile.PowerSupplied.Cumulative(TimeIndex) += PowerSupplyVariable.CurrentValueInOriginalForm * TimeStep
        End If

        If Not InjectionSupplyVariable Is Nothing Then
            ' Injection into a gas-injection network counts as gas; injection into any other
            ' network counts as water.
            If Me.EndNode.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
                ProductionProfile.InjectionGas.Cumulative(TimeIndex) += InjectionSupplyVariable.CurrentValueInOriginalForm * TimeStep
            Else
                ProductionProfile.InjectionWater.Cumulative(TimeIndex) += InjectionSupplyVariable.CurrentValueInOriginalForm * TimeStep
            End If
        End If

        ProductionProfile = Nothing
    End Sub

    ''' <summary>
    ''' Connectors carry no node weighting, so an empty set is returned.
    ''' </summary>
    Protected Overrides Function GetWeightedNodes() As WeightedSet(Of Node)
        Return New WeightedSet(Of Node)
    End Function

End Class

''' <summary>
''' User-interface wrapper that exposes a connector's end names and supply flags. It casts the
''' base's model entity and scenario entity to the connector types.
''' </summary>
Public Class ConnectorPresentationModel
    Inherits EntityPresentationModel

    Public Sub New()

    End Sub

    Private ReadOnly Property MyConnector() As Connector
        Get
            Return CType(Me.ModelEntity, Connector)
        End Get
    End Property

    Private ReadOnly Property MyConnectorProperties() As ConnectorProperties
        Get
            Return CType(Me.ScenarioEntity, ConnectorProperties)
        End Get
    End Property


    Public Property SourceNodeName() As String
        Get
            Return Me.MyConnector.SourceNodeName
        End Get
        Set(ByVal Value As String)
            Me.MyConnector.SourceNodeName = Value
        End Set
    End Property

    Public Property EndNodeName() As String
        Get
            Return Me.MyConnector.EndNodeName
        End Get
        Set(ByVal Value As String)
            Me.MyConnector.EndNodeName = Value
        End Set
    End Property

    Public Property IsPowerSupply() As Boolean
        Get
            Return Me.MyConnectorProperties.IsPowerSupply
        End Get
        Set(ByVal Value As Boolean)
            Me.MyConnectorProperties.IsPowerSupply = Value
        End Set
    End Property

    Public Property IsInjectionSupply() As Boolean
        Get
            Return Me.MyConnectorProperties.IsInjectionSupply
        End Get
        Set(ByVal Value As Boolean)
            Me.MyConnectorProperties.IsInjectionSupply = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only label. It is empty when the connector does not supply injection fluid, "Water"
    ''' when the end node sits in a water-injection network, and "Gas" for any other network.
    ''' EndNode must be set whenever the injection flag is on.
    ''' </summary>
    Public ReadOnly Property InjectionFluidType() As String
        Get
            If Me.MyConnectorProperties.IsInjectionSupply Then
                If Me.MyConnector.EndNode.ParentNetwork.NetworkType = NetworkTypeList.ftWaterInjection Then
                    Return "Water"
                Else
                    Return "Gas"
                End If
            Else
                Return ""
            End If
        End Get
    End Property

End Class

''' <summary>
''' Per-scenario settings of a connector; both supply flags start as True.
''' </summary>
Public Class ConnectorProperties
    Inherits EntityInScenario

#Region " Class level declarations "
    Dim m_IsPowerSupply As Boolean = True
    Dim m_IsInjectionSupply As Boolean = True
#End Region

    Public Sub New()

        Me.m_UsesAutomaticSchema = True
        Me.UsesAutomaticCopyTo = True
    End Sub

    Friend Sub New(ByVal Parent_Scenario As Scenario, ByVal ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
        Me.m_UsesAutomaticSchema = True
        Me.UsesAutomaticCopyTo = True
    End Sub

    Public ReadOnly Property Connector() As Connector
        Get
            Return Me.ModelEntity
        End Get
    End Property

    Friend Overrides Function DatabaseTableName() As String
        Return "ConnectorProperties"
    End Function

    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "Name"
    End Function

    Friend ReadOnly Property ParentConnector() As Connector
        Get
            Return CType(ModelEntity, Connector)
        End Get
    End Property

    ''' <summary>
    ''' Changing a flag notifies both end nodes, skipping any end that is not set, so displays of
    ''' those nodes refresh.
    ''' </summary>
    Public Property IsPowerSupply() As Boolean
        Get
            Return m_IsPowerSupply
        End Get
        Set(ByVal Value As Boolean)
            m_IsPowerSupply = Value
            Me.Connector.SourceNode?.NotifyPropertyChanged("ConnectorIsPowerSupply")
            Me.Connector.EndNode?.NotifyPropertyChanged("ConnectorIsPowerSupply")
        End Set
    End Property

    Public Property IsInjectionSupply() As Boolean
        Get
            Return m_IsInjectionSupply
        End Get
        Set(ByVal Value As Boolean)
            m_IsInjectionSupply = Value
            Me.Connector.SourceNode?.NotifyPropertyChanged("ConnectorIsInjectionSupply")
            Me.Connector.EndNode?.NotifyPropertyChanged("ConnectorIsInjectionSupply")
        End Set
    End Property

    ''' <summary>
    ''' Joins the two flags into a phrase for the tooltips; the phrase is empty when neither flag is
    ''' set.
    ''' </summary>
    Private Function GetSupplyDescriptionForToolTip() As String
        If Me.IsPowerSupply Then
            If Me.IsInjectionSupply Then
                Return "power and injection fluid"
            Else
                Return "power"
            End If
        ElseIf Me.IsInjectionSupply Then
            Return "injection fluid"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' The format puts the connector name first. For example, a connector C1 that ends at N2 and
    ''' supplies power only gives "C1: Supplies power to N2".
    ''' </summary>
    Public ReadOnly Property ToolTipForGUISourceNode() As String
        Get
            Return String.Format("{2}: Supplies {0} to {1}", GetSupplyDescriptionForToolTip(), Me.Connector.EndNodeName, Me.Name)
        End Get
    End Property

    Public ReadOnly Property ToolTipForGUIEndNode() As String
        Get
            Return String.Format("{2}: Supplied {0} from {1}", GetSupplyDescriptionForToolTip(), Me.Connector.SourceNodeName, Me.Name)
        End Get
    End Property

End Class
