Option Strict On

''' <summary>
''' Class holding network description 
''' </summary>
Public Class Network : Inherits EntityInModel : Implements IEntityWithMapGUI

    ''' <summary>
    ''' Holds map-based location, icon and label information
    ''' </summary>
    Private m_MapModel As EntityMapGUIModel

    ''' <summary>
    ''' Holds the head node of the network
    ''' </summary>
    Private m_HeadNode As Node
    ''' <summary>
    ''' List holding all the nodes in network - collection may change by user each time forecast is run.
    ''' </summary>
    Private m_Nodes As New List(Of Node)
    ''' <summary>
    ''' List holding all nodes in network with all its ancestors higher in the list.Only enabled nodes are included in the list.
    ''' Collection may change in each forecast run or when network is modified e.g. compressor added
    ''' </summary>
    Private m_EnabledNodesWithAncestorsPreceeding As List(Of Node)
    ''' <summary>
    ''' List holding all base-nodes (i.e. wells) in the network. Collection may be different for different runs.
    ''' </summary>
    Private m_Wells As List(Of Well)
    ''' <summary>
    ''' Collection (re-initialised in each timestep) of non-base Nodes capable of producing any rate in this time-step in this run
    ''' </summary>
    Private m_ProducibleNonbaseNodes As List(Of Node)
    ''' <summary>
    ''' Collection (re-initialised in each timestep) of base Nodes capable of producing any rate in this time-step in this run
    ''' </summary>
    Private m_ProducibleBaseNodes As List(Of Well)

    ''' <summary>
    ''' For internal use, not user changeable. Indicates if the uptimes of wells and nodes in network are considered to be independent - if not then 
    ''' the boolean is used to confirm that child node uptimes have been considered and adjusted for parent uptimes.
    ''' </summary>
    Private iUptimesIndependent As Boolean

    ''' <summary>
    ''' Type of network (production, gas injection or water injection)
    ''' </summary>
    Private m_NetworkType As NetworkTypeList

    ''' <summary>
    ''' Number of producible nodes calculating pressures in this time step
    ''' </summary>
    Private m_NumberOfNodesCalculatingPressuresAndWellsCalculatingThpInThisTimeStep As Integer

    ''' <summary>
    ''' When set, ActiveNodeOrWellElement returns it in preference to ActiveNode. Setting
    ''' ActiveNode clears it.
    ''' </summary>
    Public ActiveWellElement As Well

    ''' <summary>
    ''' Holds the forecast properties of the network
    ''' </summary>
    Private m_ForecastProperties As NetworkProperties

    Public Sub New()
        MyBase.New()
    End Sub

    Friend Overrides ReadOnly Property CollectionOfParentModel As IList
        Get
            Return ParentModel.Networks
        End Get
    End Property

    Public ReadOnly Property NumberOfNodesCalculatingPressuresAndWellsCalculatingThpInThisTimeStep As Integer
        Get
            Return m_NumberOfNodesCalculatingPressuresAndWellsCalculatingThpInThisTimeStep
        End Get
    End Property

    ''' <summary>
    ''' Gets the descriptive and control properties of the network for the current Scenario
    ''' </summary>
    Public ReadOnly Property ForecastProperties() As NetworkProperties
        Get
            ' Binds to the entity for ParentModel.Scenarios(0) on the first read and keeps it.
            ' A later change of scenarios does not rebind it.
            If m_ForecastProperties Is Nothing Then m_ForecastProperties = DirectCast(Me(ParentModel.Scenarios(0)), NetworkProperties)
            Return m_ForecastProperties
        End Get
    End Property
    Friend Sub ApplyMaxWellCounts()
        ' Walks the parent-first list backwards, so each node applies its maximum well count
        ' only after every enabled node below it has done so. Only nodes with status at or
        ' above ftBelowMinTHP are limited.
        For i = EnabledNonbaseNodesWithAncestorsPreceeding.Count - 1 To 0 Step -1
            Dim NNode As Node = EnabledNonbaseNodesWithAncestorsPreceeding(i)
            If NNode.ForecastProperties.Status >= NodeStates.ShutInForCurrentTimestep AndAlso Not Double.IsNaN(NNode.ForecastProperties.MaxWellCount) Then NNode.ApplyMaxWellCount(NNode.ForecastProperties.MaxWellCount)
        Next
    End Sub
    Friend Sub ReopenShutinNodes()
        'Cycles through each node and reopens nodes which are shut in (as they can no-longer solve)
        For Each NNode In Nodes
            ' Called on every node, wells and disabled nodes included.
            NNode.ReopenIfShutIn()
        Next
    End Sub

    Friend Overrides Function AddNewScenarioEntity(ParentScenario As Scenario) As EntityInScenario
        Return New NetworkProperties(ParentScenario, Me)
    End Function

    Public Function IsEmpty() As Boolean
        ' Requires a head node. Only the head node's direct children are checked.
        If HeadNode.ChildNodes.Count = 0 Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Gets a list of Nodes which are all in a specified generation
    ''' </summary>
    Public ReadOnly Property NodesInSpecifiedGeneration(ByVal Generation As Integer) As List(Of Node)
        Get
            ' Builds a new list on each read by scanning every node. A generation with no
            ' nodes gives an empty list.
            Dim NodesFromGenerationList As New List(Of Node)

            For Each NextNode As Node In Me.Nodes
                If NextNode.Generation = Generation Then
                    NodesFromGenerationList.Add(NextNode)
                End If
            Next
            NodesInSpecifiedGeneration = NodesFromGenerationList
        End Get
    End Property
    ''' <summary>
    ''' Gets a list of wells in this network. Collection need to be refreshed if a 'not reload from database is done'
    ''' </summary>
    Friend ReadOnly Property Wells() As List(Of Well)
        Get
            ' Cached only while ParentModel.MeAsForecastRun is set; otherwise the list is
            ' rebuilt on every read. During a run it stays as first built.
            If m_Wells Is Nothing Or ParentModel.MeAsForecastRun Is Nothing Then m_Wells = GetWells()
            Return m_Wells
        End Get
    End Property
    Private Function GetWells() As List(Of Well)
        Dim TempListOfWells As New List(Of Well)
        For Each NNode As Node In Me.Nodes
            If NNode.NodeTypeIsBase = True Then TempListOfWells.Add(DirectCast(NNode, Well))
        Next
        Return TempListOfWells
    End Function
    ''' <summary>
    ''' Gets a list of enabled nodes which ensures a parent node always occurs earlier on the list than its child node 
    ''' </summary>
    Friend ReadOnly Property EnabledNonbaseNodesWithAncestorsPreceeding() As List(Of Node)
        Get
            'If the list hasn't even been established then get start to get it 
            If m_EnabledNodesWithAncestorsPreceeding Is Nothing Or ParentModel.MeAsForecastRun Is Nothing Then m_EnabledNodesWithAncestorsPreceeding = GetNodesWithAncestorsPreceeding()
            ' Outside a forecast run (MeAsForecastRun is Nothing) the order is rebuilt on
            ' every read. Inside a run it is reused until
            ' RefreshRequiredForEnabledNodesWithAncestorsPreceeding drops it.
            Return m_EnabledNodesWithAncestorsPreceeding
        End Get
    End Property

    Friend Sub RefreshRequiredForEnabledNodesWithAncestorsPreceeding()
        ' Clearing before dropping the reference empties any list a caller still holds, so
        ' that caller sees no nodes rather than a stale order.
        If m_EnabledNodesWithAncestorsPreceeding IsNot Nothing Then m_EnabledNodesWithAncestorsPreceeding.Clear()
        m_EnabledNodesWithAncestorsPreceeding = Nothing
    End Sub

    ''' <summary>
    ''' Gets a list of nodes ensuring parent (and step parent nodes occur earlier on the list than child node.
    ''' the list also ensures disabled nodes and base nodes cannot figure in the list.
    ''' </summary>
    Private Function GetNodesWithAncestorsPreceeding() As List(Of Node)
        Dim NodesWithAncestorsPreceedingI As New List(Of Node)
        Dim NodesWithAncestorsPreceedingHash As New HashSet(Of Node)
        Dim RemainingList As New List(Of Node)

        'first of all initialise a list with all the enabled non-base nodes
        'this is to control what is left (non-head variables need to be removed from this list as they are added to the list which ensures correct order of processing nodes)
        For Each NodeI In Me.Nodes
            ' Only enabled non-base nodes have to end up in the order. Wells and disabled
            ' nodes are never put here, so the loop below finishes once these are all placed.
            If NodeI.NodeTypeIsBase = False And NodeI.ForecastProperties.Status > NodeStates.Disabled Then RemainingList.Add(NodeI)
        Next

        'After establishing the first-start to go through adding all the direct children of the head node which have no step parents ('Homes' are unless step parent is disabled)
        AddToNodesPreceedingListIfPossible(HeadNode, NodesWithAncestorsPreceedingI, NodesWithAncestorsPreceedingHash, RemainingList)


        'Keep going through the list of remaining non-added node until they are all added
        While RemainingList.Count > 0
            Dim NofNodesAdded As Boolean = False

            'for each item still to be added
            For Each NodeToAdd As Node In RemainingList.ToArray
                'try to add it (to the end of the preceeding list) if possible and record if it was possible (there is a possibility that all nodes may be forgotten as they are being held onto by other nodes)
                NofNodesAdded = AddToNodesPreceedingListIfPossible(NodeToAdd, NodesWithAncestorsPreceedingI, NodesWithAncestorsPreceedingHash, RemainingList) Or NofNodesAdded
            Next

            'throw an error if disconnected (a-cyclic) network encountered
            If Not NofNodesAdded Then Throw New FutureException("Unable to add remaining Nodes (e.g. " & RemainingList.First().Name & " ) to list with ancestors preceeding.Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
        End While

        Return NodesWithAncestorsPreceedingI
    End Function

    Private Function AddToNodesPreceedingListIfPossible(ByVal NodeToAdd As Node, ByVal NodesPreceedingList As List(Of Node), ByVal NodesPreceedingHashSet As HashSet(Of Node), ByVal RemainingList As List(Of Node)) As Boolean
        ' A node already placed by an earlier recursion only needs dropping from
        ' RemainingList. Returning True counts that as progress for the pass.
        If NodesPreceedingHashSet.Contains(NodeToAdd) Then
            RemainingList.Remove(NodeToAdd)
            Return True
        Else
            Dim AddToListOfPreceedingNodesIfPossible As Boolean = False
            'nodes added to the list of nodes if all parents (and step parents - whether adjacent higher node is disabled or not block the node from being added (adjacent disabled node stops node being defined) and child nodes are not considered)
            If NodeToAdd.IsHeadNode OrElse (NodesPreceedingHashSet.Contains(NodeToAdd.ParentNode) And (NodeToAdd.StepParentNode Is Nothing OrElse (NodesPreceedingHashSet.Contains(NodeToAdd.StepParentNode) Or NodeToAdd.StepParentNode.ForecastProperties.Status <= NodeStates.Disabled))) Then
                NodesPreceedingList.Add(NodeToAdd)
                NodesPreceedingHashSet.Add(NodeToAdd)
                RemainingList.Remove(NodeToAdd)
                AddToListOfPreceedingNodesIfPossible = True
                'Need at next to consider child nodes - if a child node has a step parent which is higher on the  list then it can't yet be added - they will get added in turn when they have a step parent added
                For Each NI In NodeToAdd.ChildNodes
                    If NI.NodeTypeIsBase = False And NI.ForecastProperties.Status > NodeStates.Disabled Then
                        AddToNodesPreceedingListIfPossible(NI, NodesPreceedingList, NodesPreceedingHashSet, RemainingList)
                    End If
                Next
            End If
            Return AddToListOfPreceedingNodesIfPossible
        End If
    End Function

    ''' <summary>
    ''' Cycles through every nodes assign its generation length from the head node
    ''' </summary>
    Public Function RefreshNodeGenerations() As Integer
        ' Every node is marked first, so no Generation read below uses a value from before the
        ' tree changed. A network with no nodes returns 0.
        For Each NNode As Node In Nodes
            NNode.RequireRefreshOfGeneration()
        Next
        Dim MaxGeneration As Integer
        For Each NNode As Node In Nodes
            If NNode.Generation > MaxGeneration Then MaxGeneration = NNode.Generation
        Next
        Return MaxGeneration
    End Function
    Public ReadOnly Property MaximumGeneration() As Integer
        Get
            ' Each read re-marks and rescans every node.
            Return RefreshNodeGenerations()
        End Get
    End Property
    Public Property NetworkType() As NetworkTypeList
        Get
            NetworkType = m_NetworkType
        End Get
        Set(ByVal NewType As NetworkTypeList)
            m_NetworkType = NewType
            NotifyPropertyChanged(NameOf(NetworkType))
        End Set
    End Property
    Friend ReadOnly Property DefaultRateLimitingTypeOfPressureConstraint() As Constraint.ConstraintTypes
        Get
            ' Production networks default to MoreThanOrEquals. Both injection types, and any
            ' other type, get LessThanOrEquals.
            If NetworkType = NetworkTypeList.ftProduction Then DefaultRateLimitingTypeOfPressureConstraint = Constraint.ConstraintTypes.MoreThanOrEquals Else DefaultRateLimitingTypeOfPressureConstraint = Constraint.ConstraintTypes.LessThanOrEquals
        End Get
    End Property
    Public ReadOnly Property ProducibleBaseNodes As List(Of Well)
        Get
            Return m_ProducibleBaseNodes
        End Get
    End Property

    Public Function GetActiveIncrementalWells() As List(Of Well)
        Dim ActiveIncrementalWellList As New List(Of Well)
        ' Searches every reservoir's well segments rather than Nodes. It keeps only active
        ' incremental profiles whose ParentNetwork is this network.
        For Each Res As Reservoir In ParentModel.Reservoirs
            For Each Wel As Well In Res.WellSegments
                If Wel.IsActiveIncrementalProfile And Wel.ParentNetwork Is Me Then
                    ActiveIncrementalWellList.Add(Wel)
                End If
            Next
        Next
        Return ActiveIncrementalWellList
    End Function
    Public ReadOnly Property ProducibleNonbaseNodes As List(Of Node)
        Get
            Return m_ProducibleNonbaseNodes
        End Get
    End Property


    Public Function GetProducibleNodes() As List(Of Node)
        Dim ProducibleNodes As New List(Of Node)
        ' Both producible lists are Nothing until UpdateProduciblesCollections has run, and
        ' again after deletion. AddRange then throws.
        ProducibleNodes.AddRange(ProducibleBaseNodes)
        ProducibleNodes.AddRange(ProducibleNonbaseNodes)
        Return ProducibleNodes
    End Function

    Private ReadOnly Property Name1 As String Implements IEntityWithMapGUI.Name
        Get
            Return Name
        End Get
    End Property

    ''' <summary>
    ''' Holds map -based icon and label information
    ''' </summary>
    Public ReadOnly Property MapModel() As EntityMapGUIModel Implements IEntityWithMapGUI.MapModel
        Get
            Return m_MapModel
        End Get
    End Property

    Private ReadOnly Property ParentModel1 As Model Implements IEntityWithMapGUI.ParentModel
        Get
            Return ParentModel
        End Get
    End Property

    Public ReadOnly Property DiagramMapType As DiagramMapTypes Implements IEntityWithMapGUI.DiagramMapType
        Get
            Select Case NetworkType
                Case NetworkTypeList.ftProduction
                    Return DiagramMapTypes.ProductionNetwork
                Case NetworkTypeList.ftGasInjection
                    Return DiagramMapTypes.GasInjectionNetwork
                Case NetworkTypeList.ftWaterInjection
                    Return DiagramMapTypes.WaterInjectionNetwork
                Case Else
                    Return DiagramMapTypes.Unknown
            End Select
        End Get
    End Property
    Public Overrides Property Name As String
        Get
            Return MyBase.Name
        End Get
        Set(value As String)
            MyBase.Name = value
        End Set
    End Property

    Public ReadOnly Property ActiveNodeOrWellElement As Node
        Get
            If Me.ActiveWellElement IsNot Nothing Then Return Me.ActiveWellElement Else Return ActiveNode
        End Get
    End Property

    Public Property ActiveNode() As Node
        Get
            ' Falls back to the head node when nothing on the map is active. A selected well
            ' is replaced by its parent node.
            Dim ANode As Node = TryCast(MapModel.ActiveEntityInModel, Node)
            If ANode Is Nothing Then ANode = Me.HeadNode
            If ANode.NodeTypeIsBase Then ANode = ANode.ParentNode
            Return ANode
        End Get
        Set(value As Node)
            ' Clearing ActiveWellElement lets ActiveNodeOrWellElement return the newly set
            ' node.
            ActiveWellElement = Nothing
            MapModel.ActiveEntityInModel = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a list of all the nodes in the network
    ''' </summary>
    Public ReadOnly Property Nodes() As List(Of Node)
        Get
            Return m_Nodes
        End Get
    End Property

    ''' <summary>
    ''' Gets all nodes which are associated with the network which are not base nodes (i.e. excluding wells).
    ''' </summary>
    Public ReadOnly Property NonBaseNodes() As IEnumerable(Of Node)
        Get
            Return m_Nodes.Where(Function(x) x.NodeTypeIsBase = False)
        End Get
    End Property

    ''' <summary>
    ''' Returns the head node of the network - this is an invisible node which helps control the system by always being at pressure zero
    ''' </summary>
    Public ReadOnly Property HeadNode() As Node
        Get
            Return m_HeadNode
        End Get
    End Property

    Public Sub CreateHeadNode()
        'To create the head node (only by type of network required) the network must be empty
        If Nodes.Count > 0 Then
            Throw New ApplicationException(Name & " already has nodes.")
        Else
            Dim NC As New Node(ParentModel, Name & " head node", True)
            SetHeadNode(NC)
            'next line ensures the head node is both the Node which supplies the first stage of lift gas and it is also where the 'lift gas constraint is applied
            For Each NPScenario As NodeProperties In NC.ScenarioEntities
                NPScenario.IsLiftGasSupply = True
            Next
            'Note automatically names head node to: Name & " head node"
        End If
    End Sub

    Public Sub SetHeadNode(Head_Node As Node)
        ' Setting the same head node again does nothing.
        If m_HeadNode IsNot Head_Node Then
            If m_HeadNode IsNot Nothing Then Throw New ApplicationException("Unable to set head node in network '" & Name & "' since this network already has a head node.")
            'Instruct the head node its the head node after setting the local variable
            Me.m_HeadNode = Head_Node
            Me.m_HeadNode.SetPropertiesForBeingHeadNode(Me)
        End If
    End Sub

    ''' <summary>
    ''' Returns a list of the entities carried by the network, starting with the head node
    ''' </summary>
    Public Overrides ReadOnly Property SubEntities As List(Of EntityInModel)
        Get
            'initialise the list with just the head node
            Dim SE As New List(Of EntityInModel) From {HeadNode}
            ' The head node comes first, followed by everything it carries.
            SE.AddRange(HeadNode.SubEntities)
            Return SE
        End Get
    End Property


    ''' <summary>
    ''' Deletes this network completely by reservoir from memory (and from database if the database value AutoWriteToDatabase is true)
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()
        'start by deleting head node (delete minor system will then cycle down deleting all subsidiary nodes
        m_HeadNode.Delete(m_UserEditSpecificallyForDeletingThisEntity)
        'Need to ensure no attempt is made to access the sub-systems of network
        m_HeadNode = Nothing
        ' After deletion Nodes, NonBaseNodes, the producible lists and MapModel are Nothing,
        ' so any member that reads them throws.
        If m_Nodes IsNot Nothing Then m_Nodes.Clear()
        m_Nodes = Nothing
        If m_ProducibleBaseNodes IsNot Nothing Then m_ProducibleBaseNodes.Clear()
        m_ProducibleBaseNodes = Nothing
        If m_ProducibleNonbaseNodes IsNot Nothing Then m_ProducibleNonbaseNodes.Clear()
        m_ProducibleNonbaseNodes = Nothing
        ' If this was the active network, the first entry of ParentModel.Networks becomes
        ' active, or none when that collection is empty.
        If ParentModel.ActiveNetwork Is Me Then
            If ParentModel.Networks.Any() Then
                ParentModel.ActiveNetwork = ParentModel.Networks(0)
            Else
                ParentModel.ActiveNetwork = Nothing
            End If
        End If
        MapModel.Delete()
        m_MapModel = Nothing
    End Sub

    Friend Sub Initialise()
        m_HeadNode.Initialise()
    End Sub
    Friend Sub IdentifyAndShutInLowestSingleNodeCausingCalculationException(
            Optional NodeKnownAsACause As Node = Nothing)
        'Run a search for the lowest node cause
        Dim ASearchForLowestCauseObject As New SearchForLowestCauseOfNoFeasibleSolution(NodeKnownAsACause)
        Dim RevisedAssumptions As Boolean = False
        If NodeKnownAsACause IsNot Nothing Then
            ' A known cause whose top choke is not a LessThanOrEquals constraint makes the
            ' shut-in carry revised assumptions.
            If NodeKnownAsACause.ForecastProperties.TopChoke.ConstraintType <> Constraint.ConstraintTypes.LessThanOrEquals Then
                RevisedAssumptions = True
            End If
            ASearchForLowestCauseObject.ExecuteTreeSearch(NodeKnownAsACause)
        Else
            ASearchForLowestCauseObject.ExecuteTreeSearch(HeadNode)
        End If
        'Check cause was actually a well
        If ASearchForLowestCauseObject.IsWithIdentifiedWellRelatedCause = False Then
            'the loop exits as soon as a well-related cause is identified
            For Each NNode As Node In ProducibleNonbaseNodes
                ' This fallback needs ProducibleNonbaseNodes to be built for the current time
                ' step. Only nodes with enabled wells are searched.
                If NNode.ForecastProperties.EnabledWellCount > 0 Then
                    ASearchForLowestCauseObject.ExecuteTreeSearch(NNode)
                    If ASearchForLowestCauseObject.IsWithIdentifiedWellRelatedCause Then Exit For
                End If
            Next
        End If
        ' Exactly one entity is shut in per call. The order of preference is: the well element
        ' cause, then the first multi-completion branch end, then the last
        ' node-with-child-wells branch end, then the last higher-node branch end.
        If ASearchForLowestCauseObject.WellElementCause IsNot Nothing Then
            ASearchForLowestCauseObject.WellElementCause.ShutInAsCauseOfNoFeasibleSolution(RevisedAssumptions)
        ElseIf ASearchForLowestCauseObject.MultiCompletionWellBranchEnds.Count > 0 Then
            ASearchForLowestCauseObject.MultiCompletionWellBranchEnds.First.ShutInAsCauseOfNoFeasibleSolution(RevisedAssumptions)
        ElseIf ASearchForLowestCauseObject.NodesWithChildWellsBranchEnds.Count > 0 Then
            ASearchForLowestCauseObject.NodesWithChildWellsBranchEnds.Last.ShutInAsCauseOfNoFeasibleSolution(RevisedAssumptions)
        ElseIf ASearchForLowestCauseObject.HigherNodeBranchEnds.Count > 0 Then
            ASearchForLowestCauseObject.HigherNodeBranchEnds.Last.ShutInAsCauseOfNoFeasibleSolution(RevisedAssumptions)
        Else
            Throw New FutureException("Failure in identification of cause of calculation problem. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
        End If
    End Sub

    Friend Sub UpdateNodeUptimes()
        ' Parent-first, so each node's uptime is built from parents already updated in this
        ' call.
        For Each NNode As Node In EnabledNonbaseNodesWithAncestorsPreceeding
            NNode.ForecastProperties.CalculateUptimeFromFactorAndParents()
        Next
        'Next line is safe and ensures all wells are checked irrespective of node status
        For Each NNode As Well In Wells
            NNode.ForecastProperties.CalculateUptimeFromFactorAndParents()
        Next
        ' Reverse pass, so each node takes its maximum child uptime only after those children
        ' are final. It must follow the well pass.
        For NN As Integer = EnabledNonbaseNodesWithAncestorsPreceeding.Count - 1 To 0 Step -1
            EnabledNonbaseNodesWithAncestorsPreceeding(NN).ForecastProperties.CalculateUptimeFromMaximumChildUptime()
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the producible collections for the current time step. The steps must stay in
    ''' this order, since each one reads results from the one before.
    ''' </summary>
    Friend Sub UpdateProduciblesCollections()
        m_ProducibleNonbaseNodes = New List(Of Node)
        m_ProducibleBaseNodes = New List(Of Well)


        ' Resets every node, wells and disabled nodes included, so none keeps producibility
        ' from the previous time step.
        For Each NNode As Node In Me.Nodes
            NNode.ResetProducibleWellSegmentsList()
            NNode.m_IsProducible = False
            NNode.SetUp_IsCapableOfReceivingFlow()
        Next

        'following has to be made in order for the producibility of the base nodes can be established.
        For Each NodeInList As Node In EnabledNonbaseNodesWithAncestorsPreceeding
            NodeInList.CheckProducibility()
        Next

        'only hook up single branch systems to the base nodes if the parent is producible
        'Next line safe because it hook up all wells irrespective of their status.
        For Each WL As Well In Me.Wells
            WL.CheckProducibility()
        Next

        'Once the individual node producibilty has been established we can go up the list of non-base nodes checking the producibility of higher nodes
        For N As Integer = EnabledNonbaseNodesWithAncestorsPreceeding.Count - 1 To 0 Step -1
            EnabledNonbaseNodesWithAncestorsPreceeding(N).CheckForAProducibleLowerDestination()
        Next

        'Finally go through all the producible nodes defining the producible collections
        m_NumberOfNodesCalculatingPressuresAndWellsCalculatingThpInThisTimeStep = 0
        For Each NodeInList As Node In Me.Nodes
            If NodeInList.IsProducible Then
                If NodeInList.ForecastProperties.IsCalculatingPressures Then m_NumberOfNodesCalculatingPressuresAndWellsCalculatingThpInThisTimeStep += 1
                If NodeInList.NodeTypeIsBase Then
                    ProducibleBaseNodes.Add(DirectCast(NodeInList, Well))
                Else
                    ProducibleNonbaseNodes.Add(NodeInList)
                End If
            End If
        Next
    End Sub

    Public Sub New(ByVal ParentRun As Model,
                   ByVal NameOfNetwork As String,
                   Optional NetworkType As NetworkTypeList = NetworkTypeList.ftProduction)
        MyBase.New(ParentRun, NameOfNetwork)

        Me.m_MapModel = New EntityMapGUIModel(Me)

        Me.NetworkType = NetworkType
        Me.Name = NameOfNetwork
        ' Creating a network through this constructor makes it the model's active network.
        ParentRun.ActiveNetwork = Me
    End Sub
    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)
        'No ifs or buts networks are always in the same run as the forecast run comments!
        Name = RemoveDBNullsFromString(RS.Fields("Network").Value, "")
        Id = RemoveDBNullsFromIdString(RS.Fields("Id").Value)
        ' Type is stored as text. CStr on the enum writes its numeric value, and CInt turns it
        ' back here.
        NetworkType = CType(CInt(RS.Fields("Type").Value), NetworkTypeList)
        Me.ReadMapDiagramPropertiesFromRecordSet(RS)
        Me.Remarks = New System.Text.StringBuilder(RemoveDBNullsFromString(RS.Fields("Remarks").Value, ""))
    End Sub
    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
        With SharedSqlInsertion
            .ChangeValue("Network", Name)
            .ChangeValue("Id", Id)
            ' Must stay numeric text so ReadPropertiesFromRecordSet can convert it with CInt.
            .ChangeValue("Type", CStr(NetworkType))
            .ChangeValue("Remarks", Remarks.ToString)
        End With
        MapModel.WriteMapPropertiesToSqlInsertion(SharedSqlInsertion)
    End Sub

    Friend Overrides Sub WritePropertiesToDatabase(Database As FUTUREDatabase, RunID As String)
        MyBase.WritePropertiesToDatabase(Database, RunID)

        MapModel.WriteLabelsAndContainersToDatabase(Database, RunID)
    End Sub

    Friend Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion
        ' Field names must match those read in ReadPropertiesFromRecordSet and written in
        ' WritePropertiesToSqlInsertion.
        Dim NetworkData As New SqlInsertion(Database)
        With NetworkData
            .TableName = "GUINetworks"
            .AddField("Run", Nothing, FutureDataType.ftString)
            .AddField("Network", Nothing, FutureDataType.ftString)
            .AddField("Id", Nothing, FutureDataType.ftString)
            .AddField("Type", Nothing, FutureDataType.ftString)
            .AddField("Remarks", Nothing, FutureDataType.ftMemo)
            EntityMapGUIModel.GetMapPropertiesForSQLInsertion(NetworkData)
        End With
        Return NetworkData
    End Function


    Public Sub CopySettingsAndRelatedEntitiesTo(ByVal AnotherNetwork As Network)
        CopySettingsTo(AnotherNetwork)
        HeadNode.CopySettingsAndRelatedEntitiesTo(AnotherNetwork.HeadNode)
        Dim NewWell As Well

        'First of all we need to delete all the child nodes in network to be created
        For Each CN As Node In AnotherNetwork.HeadNode.ChildNodes
            CN.Delete(Nothing)
        Next

        'Second create all the non-base nodes without parent nodes (as they may not exist yet)
        Dim NodeToCopyTo As Node

        ' Every non-base node is first created under the target head node, because its real
        ' parent may not have been copied yet.
        For Each NI As Node In Nodes
            If NI.NodeTypeIsBase = False And NI.IsHeadNode = False Then
                NodeToCopyTo = New Node(AnotherNetwork.ParentModel, NI.Name, False)
                'nb in the following line parent absolutely needs to be the head ndoe as it does not exist yet
                NodeToCopyTo.ParentNode = AnotherNetwork.HeadNode
            End If
        Next
        'Third assign and copy to all the non-base nodes (for the other network)
        For Each NI As Node In Nodes
            If NI.NodeTypeIsBase = False Then
                If NI.IsHeadNode = False Then
                    ' Nodes are matched by name in the target model, so names there must be
                    ' unique and must match the source.
                    NodeToCopyTo = AnotherNetwork.ParentModel.NodeFoundFromName(NI.Name, False, True)
                    NodeToCopyTo.ParentNode = AnotherNetwork.ParentModel.NodeFoundFromName(NI.ParentNode.Name, False, True)
                    If NI.StepParentNode IsNot Nothing Then NodeToCopyTo.StepParentNode = AnotherNetwork.ParentModel.NodeFoundFromName(NI.StepParentNode.Name, False, True)
                    NI.CopySettingsAndRelatedEntitiesTo(NodeToCopyTo)
                End If
            Else
                'Need to assign the wells once the nodes and reservoirs associated with them exist.
                Dim NewWellToDelete As Well = CType(NI, Well)
                ' Wells are handled in the same pass as nodes. This works because every
                ' non-base node already exists from the previous loop. A reservoir with the
                ' same name must already exist in the target model.
                Dim NodeToAssignWellToAndCopyTo As Node = AnotherNetwork.ParentModel.NodeFoundFromName(NewWellToDelete.ParentNode.Name, False, True)
                Dim ReservoirOfWell As Reservoir = AnotherNetwork.ParentModel.ReservoirFoundFromName(NewWellToDelete.ParentReservoir.Name, True)
                NewWell = New Well(NodeToAssignWellToAndCopyTo, ReservoirOfWell, NewWellToDelete.Name)
                NewWellToDelete.CopySettingsAndRelatedEntitiesTo(NewWell)
            End If
        Next
    End Sub

    Public Overrides Sub CopySettingsTo(AnotherEntity As Entity)
        Dim NN As Network = CType(AnotherEntity, Network)
        With NN
            .NetworkType = NetworkType
            ' Within one model the copied head node gets a name built from the target
            ' network's name; otherwise it takes the source head node's name. Later copy steps
            ' look nodes up by name.
            If NN.ParentModel Is ParentModel Then .HeadNode.Name = "Head node for " & .Name Else .HeadNode.Name = HeadNode.Name
            MapModel.CopySettingsTo(.MapModel)
        End With
        MyBase.CopySettingsTo(AnotherEntity)
    End Sub
    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "Network"
    End Function
    Friend Overrides Function DatabaseTableName() As String
        Return "GUINetworks"
    End Function

End Class
Public Class NetworkPresentationModel : Inherits EntityPresentationModel
    Private ReadOnly Property MyNetwork() As Network
        Get
            Return CType(ModelEntity, Network)
        End Get
    End Property
    Private ReadOnly Property MyNetworkProperties() As NetworkProperties
        Get
            Return CType(ScenarioEntity, NetworkProperties)
        End Get
    End Property
    Public Property NetworkType() As String
        Get
            Select Case MyNetwork.NetworkType
                Case NetworkTypeList.ftProduction
                    Return "Production"
                Case NetworkTypeList.ftWaterInjection
                    Return "Water Injection"
                Case NetworkTypeList.ftGasInjection
                    Return "Gas Injection"
                Case Else
                    Return ""
            End Select
        End Get
        Set(ByVal value As String)
            ' Unrecognised strings leave the type unchanged. The getter returns an empty
            ' string for any type it does not list.
            Select Case value
                Case "Production"
                    MyNetwork.NetworkType = NetworkTypeList.ftProduction
                Case "Water Injection"
                    MyNetwork.NetworkType = NetworkTypeList.ftWaterInjection
                Case "Gas Injection"
                    MyNetwork.NetworkType = NetworkTypeList.ftGasInjection
            End Select
        End Set
    End Property
    Public Property BoundaryPressure() As String
        Get
            ' Converted between field and GUI pressure units, displayed with format "G12".
            BoundaryPressure = ConvertFromFieldToGuiUnitsString(MyNetworkProperties.BoundaryPressure, PhysicalQuantityList.ftPressure, 1, 1, "G12", 0)
        End Get
        Set(ByVal value As String)
            MyNetworkProperties.BoundaryPressure = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftPressure, 1, 1)
        End Set
    End Property
    '''<summary>
    ''' Gets or sets whether lines should be shown as straight lines on the screen or not 
    ''' </summary>
    Public Property LineDisplayIsStraight() As Boolean
        Get
            ' LineDisplayIsStraight, LineDisplayIsSquared and LineDisplayOption all share
            ' MapUsesStraightLines, so setting one changes the others.
            Return MyNetwork.MapModel.MapUsesStraightLines
        End Get
        Set(ByVal value As Boolean)
            MyNetwork.MapModel.MapUsesStraightLines = value
        End Set
    End Property

    '''<summary>
    ''' Gets or sets whether lines should be shown as squared lines on the screen or not 
    ''' </summary>
    Public Property LineDisplayIsSquared() As Boolean
        Get
            Return Not MyNetwork.MapModel.MapUsesStraightLines
        End Get
        Set(ByVal value As Boolean)
            MyNetwork.MapModel.MapUsesStraightLines = Not value
        End Set
    End Property

    '''<summary>
    ''' Gets or sets whether lines will be show as squared or as straight lines on the screen
    ''' </summary>
    Public Property LineDisplayOption() As String
        Get
            If MyNetwork.MapModel.MapUsesStraightLines Then Return "Straight" Else Return "Squared"
        End Get
        Set(ByVal value As String)
            ' Values other than "Straight" and "Squared" are ignored.
            Select Case value
                Case "Straight"
                    MyNetwork.MapModel.MapUsesStraightLines = True
                Case "Squared"
                    MyNetwork.MapModel.MapUsesStraightLines = False
            End Select
        End Set
    End Property

End Class
