' This part of Model manages the model's entity collections, the model-level properties with side
' effects, and the creation of new entities with undo records. Entities and work items are kept in
' collections keyed by their lower-cased name, and the activity getters copy those collections
' into read-only snapshots. Setting Name, or flagging unsaved changes, calls SetNewID. Changing a
' spectre ID drops the cached DatabaseRun and forces a refresh of the matching profiles.
' AddNewEntity builds default-named entities attached to the first network, reservoir or head
' node, and FindOrCreateEntityInModel uses it and registers undo records.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Data.Common
Imports FUTURES.Core.Numerics
Imports FutureUtilities
Imports MathNet.Numerics.LinearAlgebra

Partial Public Class Model : Inherits Run : Implements IComparable
#Region "Events and Delegates"
    Public Delegate Sub ActiveScenarioChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ActiveScenarioChangingEventHandler(ByVal sender As Object, ByVal e As CancelEventArgs)
    Public Delegate Sub ApprovalsFullRefreshNeededEventHandler(ByVal sender As Object, ByVal e As FUTURESEventArgs)
    Public Delegate Sub EntityAddedEventHandler(ByVal e As FUTURESEventArgs)
    Public Delegate Sub EntityChangedEventHandler(ByVal e As FUTURESEventArgs)
    Public Delegate Sub EntityRemovedEventHandler(ByVal e As FUTURESEventArgs)
    Public Delegate Sub ModelPropertiesEditedEventHandler(ByVal e As FUTURESEventArgs)
    Public Delegate Sub ScenariosEditedEventHandler(ByVal e As FUTURESEventArgs)
    Public Delegate Sub SubmittedCalculationJobEndedEventHandler(ByVal sender As Object, ByVal e As FUTURESEventArgs)
    Public Delegate Sub UserActionCompletedEventHandler(ByVal sender As Object, ByVal e As FUTURESEventArgs)
#End Region

#Region "Fields"

#End Region

#Region "Collections Instantiated in the constructor"
#Region "EntitiesInModel"
    ''' <summary>
    ''' The key is the item's Name lower-cased. KeyedCollection uses the default string comparer
    ''' here, so lookups by key are case-sensitive and callers must pass an already lower-cased key
    ''' to find a match.
    ''' </summary>
    Public Class KeyedCollectionOfEntities(Of T As EntityInModel) : Inherits KeyedCollection(Of String, T)
        Protected Overrides Function GetKeyForItem(item As T) As String
            Return item.Name.ToLower
        End Function

        ''' <summary>
        ''' Call this before the entity's Name is changed, so the stored key moves to the new
        ''' lower-cased name. ChangeItemKey throws if the item is not in this collection or if
        ''' another item already has that key, which keeps the names unique ignoring case.
        ''' </summary>
        Friend Sub UpdateKeyPriorToNameChange(ForEntity As T, NewName As String)
            ChangeItemKey(ForEntity, NewName.ToLower)
        End Sub

        ''' <summary>
        ''' The Key is used exactly as given, so "Well_1" misses an item stored under "well_1". On a
        ''' miss, Item is set to Nothing and the function returns False.
        ''' </summary>
        Friend Function TryGetValue(Key As String, ByRef Item As T) As Boolean
            Item = If(Contains(Key), Me(Key), Nothing)
            Return Item IsNot Nothing
        End Function
    End Class

    ''' <summary>
    ''' This is the same lower-cased-name keying as KeyedCollectionOfEntities, specialised for
    ''' WorkItem.
    ''' </summary>
    Public Class KeyedCollectionOfWorkItems : Inherits KeyedCollection(Of String, WorkItem)
        Protected Overrides Function GetKeyForItem(item As WorkItem) As String
            Return item.Name.ToLower
        End Function

        Friend Sub UpdateKeyPriorToNameChange(ForWorkItem As WorkItem, NewName As String)
            ChangeItemKey(ForWorkItem, NewName.ToLower)
        End Sub

        ''' <summary>
        ''' The Key is not lower-cased here either, and a miss returns False with Item set to
        ''' Nothing.
        ''' </summary>
        Friend Function TryGetValue(Key As String, ByRef Item As WorkItem) As Boolean
            Item = If(Contains(Key), Me(Key), Nothing)
            Return Item IsNot Nothing
        End Function
    End Class

#End Region


#End Region

#Region "Methods to return collections, apart from those internal to I_Storable_With_Tables_In_Database"
    ''' <summary>
    ''' Items are in a fixed order: curbs, then planned changes, then wells, then activity groups.
    ''' The list is a new copy, so later additions to the model do not appear in the returned
    ''' collection.
    ''' </summary>
    Public Function GetActivitiesAndActivityGroups() As ReadOnlyCollection(Of ActivityBase)
        Dim myActivities As New List(Of ActivityBase)
        myActivities.AddRange(Curbs)
        myActivities.AddRange(PlannedChanges)
        myActivities.AddRange(WellElements)
        myActivities.AddRange(ActivityGroups)
        Return myActivities.AsReadOnly
    End Function
    ''' <summary>
    ''' No sub-entity (as in Opex) is included, and there is no associated ActivityGroups
    ''' </summary>
    Public Function GetActivitiesAssignableToAnActivityGroup() As ReadOnlyCollection(Of Activity)
        ' Each source collection is filtered by its own IsAssignableToAnActivityGroup flag. The
        ' order of curbs, planned changes and then wells matches GetActivitiesAndActivityGroups,
        ' and the result is empty if nothing qualifies.
        Dim myActivities As New List(Of Activity)
        For Each myCurb In Curbs
            If myCurb.IsAssignableToAnActivityGroup Then
                myActivities.Add(myCurb)
            End If
        Next
        For Each myPlannedChange In PlannedChanges
            If myPlannedChange.IsAssignableToAnActivityGroup Then
                myActivities.Add(myPlannedChange)
            End If
        Next
        For Each myWell In WellElements()
            If myWell.IsAssignableToAnActivityGroup Then
                myActivities.Add(myWell)
            End If
        Next
        Return myActivities.AsReadOnly
    End Function

#End Region

#Region "Collections Instantiated in the Create database method"

#End Region

#Region "Collections Instantiated in the readproperties from databasemethod"

#End Region

#Region "Properties"

    ''' <summary>
    ''' When a reservoirs container with an active reservoir exists, it decides the result.
    ''' Otherwise the first reservoir is lazily chosen and remembered in m_ActiveReservoir. With no
    ''' reservoirs the result is Nothing.
    ''' </summary>
    Public Property ActiveReservoir As Reservoir
        Get

            Dim myResult As Reservoir
            If MyReservoirsContainer IsNot Nothing AndAlso MyReservoirsContainer.ActiveReservoir IsNot Nothing Then
                myResult = MyReservoirsContainer.ActiveReservoir
            Else
                If m_ActiveReservoir Is Nothing AndAlso Reservoirs.Count > 0 Then
                    m_ActiveReservoir = Reservoirs(0)
                End If
                myResult = m_ActiveReservoir
            End If
            Return myResult
        End Get
        Set(value As Reservoir)
            ' With a container present, the value is never stored directly. It is applied through
            ' MapModel.ActiveEntityInModel, and only if it belongs to Reservoirs, so Nothing or a
            ' foreign reservoir is silently ignored. Without a container, any value is stored as
            ' is.
            If MyReservoirsContainer IsNot Nothing Then
                If MyReservoirsContainer.ActiveReservoir IsNot value Then
                    'ensure it is set as a side-effect when the active entity in the active model is set
                    If Reservoirs.Contains(value) Then
                        MyReservoirsContainer.MapModel.ActiveEntityInModel = value
                    End If
                End If
            Else
                m_ActiveReservoir = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' This depends entirely on MyReservoirsContainer being set. There is no local fallback, unlike
    ''' ActiveReservoir.
    ''' </summary>
    Public Property ActiveInterTankFlow As InterTankFlow
        Get
            Return MyReservoirsContainer.ActiveInterTankFlow
        End Get
        Set(value As InterTankFlow)
            ' As with ActiveReservoir, a flow is made active only indirectly, through
            ' MapModel.ActiveEntityInModel, and only when it is in InterTankFlows.
            If MyReservoirsContainer.ActiveInterTankFlow IsNot value Then
                'ensure it is set as a side-effect when the active entity in the active model is set
                If InterTankFlows.Contains(value) Then
                    MyReservoirsContainer.MapModel.ActiveEntityInModel = value
                End If
            End If
        End Set

    End Property

    Public Overrides ReadOnly Property Name_ReadOnly As String
        Get
            Return Name
        End Get
    End Property
    Public Overridable Property Name() As String
        Get
            Return m_ShortName
        End Get
        Set(ByVal Value As String)
            ' The name is trimmed before comparing, so "  A  " equals an existing name of "A" and
            ' changes nothing. The checks, the new ID and the run type apply only to a real
            ' change.
            Value = Trim(Value)
            If Value <> m_ShortName Then
                If Value = "" Then Err.Raise(7000, " Run.ShortName", "Name cannot be empty.")
                If InStr(Value, "'") > 0 Then Err.Raise(7000, " Run.ShortName", "Name cannot contain a single quote,', since this has a special meaning in SQL")
                'No longer present problem now re-enabling foldering by ID: old code converting from name to ID created problem, and reenabling this section
                If InStr(Value, "\") > 0 Then Err.Raise(7000, " Run.ShortName", "Name cannot contain a single quote,\, since this is used as a folder separator")
                Dim LL_Object As Model
                Dim myFlag As Boolean
                ' The loop repeats until no other model in the application has the candidate name.
                ' Each clash passes the name through NameIncrementedByOne and scans all models
                ' again, so a chain of existing names is stepped past one at a time.
                Do
                    myFlag = False
                    For Each LL_Object In FUTUREApplication.Instance.Models
                        If Not (LL_Object Is Me) And LL_Object.Name = Value Then
                            myFlag = True
                            Exit For
                        End If
                    Next
                    If myFlag Then
                        Value = Utilities.NameIncrementedByOne(Value)
                    End If
                Loop Until myFlag = False
                ' A new ID is issued on each rename, before the new short name is stored.
                SetNewID()
                m_ShortName = Value
                m_RunType = DatabaseRun.RunTypes.Model
            End If
        End Set
    End Property
    Public Property ChangesMadeButNotSaved As Boolean
        Get
            Return m_ChangesMadeButNotSaved
        End Get
        Set(value As Boolean)
            ' A new ID is issued only on the False to True transition. Setting True again while
            ' already True keeps the current ID.
            If value And Not m_ChangesMadeButNotSaved Then SetNewID()
            m_ChangesMadeButNotSaved = value
        End Set
    End Property

    Public ReadOnly Property NumberOfEnabledCalculationCases As Integer
        Get
            ' This counts the enabled forecast definitions and gives zero when there are none.
            Dim myResult As Integer
            For Each myForecastDefinition In ForecastDefinitions
                If myForecastDefinition.Enabled Then
                    myResult += 1
                End If
            Next
            Return myResult
        End Get
    End Property

    Friend Sub WriteNodeConstraintsEffectsToDatabase()
        For Each myNetwork In Networks
            For Each myNode In myNetwork.Nodes
                ' Base-type nodes are skipped, and every other node in every network writes its
                ' own constraint effect.
                If Not myNode.NodeTypeIsBase Then
                    myNode.WriteConstraintsEffectToDatabase()
                End If
            Next
        Next
    End Sub

    Public Property HistoricalSpectreID As String
        Get
            Return m_HistoricalSpectreID
        End Get
        Set(value As String)
            ' If the ID is unchanged, nothing happens. A new ID clears the cached run, so
            ' HistoricalSpectre re-fetches it, and marks all historical profiles for refresh.
            If m_HistoricalSpectreID <> value Then
                m_HistoricalSpectreID = value
                m_HistoricalSpectre = Nothing
                RequireRefreshOfAllHistoricalProfiles()
            End If
        End Set
    End Property
    Public Property WellTestSpectreID As String
        Get
            Return m_WellTestSpectreID
        End Get
        Set(value As String)
            ' This mirrors HistoricalSpectreID for well-test data: a new ID clears the cached run
            ' and requires a refresh of all well-test profiles.
            If m_WellTestSpectreID <> value Then
                m_WellTestSpectreID = value
                m_WellTestSpectre = Nothing
                RequireRefreshOfAllWellTestProfiles()
            End If
        End Set
    End Property
    Public ReadOnly Property HistoricalSpectre As DatabaseRun
        Get
            ' The run is fetched from the database on first use, and again whenever the cached run
            ' reports IsNeedingRefresh. Otherwise the cached object is returned.
            If m_HistoricalSpectre Is Nothing OrElse m_HistoricalSpectre.IsNeedingRefresh Then
                m_HistoricalSpectre = Database.DatabaseRunFromId(m_HistoricalSpectreID)
            End If
            Return m_HistoricalSpectre
        End Get
    End Property
    Public ReadOnly Property WellTestSpectre As DatabaseRun
        Get
            ' This uses the same lazy fetch and refresh-on-demand rule as HistoricalSpectre.
            If m_WellTestSpectre Is Nothing OrElse m_WellTestSpectre.IsNeedingRefresh Then
                m_WellTestSpectre = Database.DatabaseRunFromId(m_WellTestSpectreID)
            End If
            Return m_WellTestSpectre
        End Get
    End Property

    Public ReadOnly Property TimeSpentOnWritingToDatabase As TimeSpan
        Get
            Return m_TimeSpentOnWritingToDatabase
        End Get
    End Property
    Friend Overridable Sub AddToTimeSpentOnWritingToDatabase(ByVal TimeSpanToAdd As TimeSpan)
        ' Timings accumulate across calls until ResetToZeroTimeSpentOnWritingToDatabase sets the
        ' total back to zero.
        m_TimeSpentOnWritingToDatabase = m_TimeSpentOnWritingToDatabase.Add(TimeSpanToAdd)
    End Sub
    Friend Overridable Sub ResetToZeroTimeSpentOnWritingToDatabase()
        m_TimeSpentOnWritingToDatabase = New TimeSpan(0)
    End Sub

    Private Sub m_TimeSteps_StartDateChanged(ByVal sender As Object, ByVal e As FUTURESEventArgs) Handles m_TimeSteps.StartDateChanged
        ' Data derived from the start date is re-read as soon as the time steps report that the
        ' start date changed.
        RereadDataDeducedFromStartDate()
    End Sub
    Public Property TopGroupTimeCorrelation As Double
        Get
            Return m_TopGroupTimeCorrelation
        End Get
        Set(value As Double)
            ' The value is clamped into the range (-1, 1]. For example, -1.5 and -1 both become
            ' -0.999, 1.2 becomes 1.0, and 0.4 is stored unchanged. A correlation of exactly -1
            ' can therefore never be stored here.
            If value <= -1 Then value = -0.999
            If value > 1 Then value = 1.0
            m_TopGroupTimeCorrelation = value
        End Set
    End Property
    Public Property EntityTimeCorrelation As Double
        Get
            Return m_EntityTimeCorrelation
        End Get
        Set(value As Double)
            ' This uses the same clamp as TopGroupTimeCorrelation: at or below -1 becomes -0.999,
            ' and above 1 becomes 1.0.
            If value <= -1 Then value = -0.999
            If value > 1 Then value = 1.0
            m_EntityTimeCorrelation = value
        End Set
    End Property
    Public Property TopGroupRatesCorrelation As Double
        Get
            Return m_TopGroupRatesCorrelation
        End Get
        Set(value As Double)
            If value <= -1 Then value = -0.999
            If value > 1 Then value = 1.0
            m_TopGroupRatesCorrelation = value
        End Set
    End Property
    Public Property TopGroupReservesCorrelation As Double
        Get
            Return m_TopGroupReservesCorrelation
        End Get
        Set(value As Double)
            If value <= -1 Then value = -0.999
            If value > 1 Then value = 1.0
            m_TopGroupReservesCorrelation = value
        End Set
    End Property
    Public Property LowerGroupRatesCorrelation As Double
        Get
            Return m_LowerGroupRatesCorrelation
        End Get
        Set(value As Double)
            If value <= -1 Then value = -0.999
            If value > 1 Then value = 1.0
            m_LowerGroupRatesCorrelation = value
        End Set
    End Property
    Public Property LowerGroupTimeCorrelation As Double
        Get
            Return m_LowerGroupTimeCorrelation
        End Get
        Set(value As Double)
            ' Unlike the other correlations, this one accepts exactly -1. Only values below -1 are
            ' raised to -1.0, so -1 stays -1 and -1.5 becomes -1.0.
            If value < -1 Then value = -1.0
            If value > 1 Then value = 1.0
            m_LowerGroupTimeCorrelation = value
        End Set
    End Property
    Public Property LowerGroupReservesCorrelation As Double
        Get
            Return m_LowerGroupReservesCorrelation
        End Get
        Set(value As Double)
            ' This uses the same (-1, 1] clamp as the other correlations, with -1 stored as
            ' -0.999.
            If value <= -1 Then value = -0.999
            If value > 1 Then value = 1.0
            m_LowerGroupReservesCorrelation = value
        End Set
    End Property
    Public Property EntityRatesCorrelation As Double
        Get
            Return m_EntityRatesCorrelation
        End Get
        Set(value As Double)
            If value <= -1 Then value = -0.999
            If value > 1 Then value = 1.0
            m_EntityRatesCorrelation = value
        End Set
    End Property
    Public Property EntityReservesCorrelation As Double
        Get
            Return m_EntityReservesCorrelation
        End Get
        Set(value As Double)
            If value <= -1 Then value = -0.999
            If value > 1 Then value = 1.0
            m_EntityReservesCorrelation = value
        End Set
    End Property
#End Region

#Region "Private Methods"
    Public Overrides Function ToString() As String
        ' The model's name is its text form, so lists and messages show the name.
        Return Name
    End Function


#End Region


#Region "Methods called by Shared subs"

#End Region

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        ' Models sort by Name using String.CompareTo, which is culture-sensitive. The argument is
        ' converted to Model, so comparing against another type fails at run time.
        Dim Run2 As Model = obj
        Return Name.CompareTo(Run2.Name)
    End Function

#Region "Create User Edit Undo Task, which will remove itself from the Userundo object when all its subtasks are removed"
    Public Function CreateUserEditUndoPoint(entitiesInModel As IEnumerable(Of EntityInModel), description As String) As UserEdit
        ' One model-level UserEdit is the parent, and each entity gets a child UserEdit under it.
        ' The whole group is submitted once, after all the children exist.
        Dim xUserEditForWholeModel As New UserEdit(Me, description)
        For Each myEntityInModel In entitiesInModel
            ' If the UserEdit cannot be built for an entity, the exception is swallowed and that
            ' entity is left out of the undo point, while the rest still proceed.
            Try
                Dim dum As New UserEdit(myEntityInModel, xUserEditForWholeModel)
            Catch ex As Exception
                'do not need but could code in make sure you do not undo e.g., ReservoirResults directly - could add the appropriate flag to UserEdit to stop this happening
            End Try
        Next
        xUserEditForWholeModel.SubmitGroupToDbForUndoChanges()
        Return xUserEditForWholeModel
    End Function
    Public Function CreateUserEditUndoPoint(ByVal xEntityInModel As EntityInModel) As UserEdit
        ' This is a single-entity undo point with no parent group, submitted at once.
        Dim xUserEdit As New UserEdit(xEntityInModel)
        xUserEdit.SubmitGroupToDbForUndoChanges()
        Return xUserEdit
    End Function
#End Region

#Region "Entities In Model"
    ''' <summary>
    ''' The exact Type picks the branch, and subclasses do not match. A default name is formed as a
    ''' prefix plus the current count plus one; for example, with 3 reservoirs the name is
    ''' "Reservoir_4". That name goes through NameCheck before construction. An unrecognised type
    ''' returns Nothing.
    ''' </summary>
    Public Function AddNewEntity(ByVal EntityType As Type) As EntityInModel
        Dim myName As String
        Dim myEntity As EntityInModel
        If EntityType Is GetType(Network) Then
            ' A new network gets its head node at once, so later branches that read
            ' Networks(0).HeadNode have one to use.
            myName = "Network_" & CStr(Networks.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New Network(Me, myName, NetworkTypeList.ftProduction)
            myEntity.AsNetwork.CreateHeadNode()
        ElseIf EntityType Is GetType(Node) Then
            ' New nodes always go into the first network. They become a child of its head node, or
            ' become the head node if the network has none.
            Dim myNetwork = Networks(0)
            myName = "NewNode_" & CStr(myNetwork.Nodes.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New Node(Me, myName, True)
            If myNetwork.HeadNode IsNot Nothing Then
                myEntity.AsNode.ParentNode = myNetwork.HeadNode
            Else
                myNetwork.SetHeadNode(myEntity.AsNode)
            End If
        ElseIf EntityType Is GetType(Reservoir) Then
            myName = "Reservoir_" & CStr(Reservoirs.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New Reservoir(Me, myName)
            ' A node raises EntityAdded as it joins a network (Node.vb); a reservoir or an inter-tank flow joins none, so
            ' its addition is raised here, for the Reservoirs map to draw it.
            RaiseEntityAdded(New FUTURESEventArgs(myEntity))
        ElseIf EntityType Is GetType(Well) Then
            ' A new well is attached to the first reservoir and to the head node of the first
            ' network. Both must exist, or the indexing throws.
            Dim xReservoir = Reservoirs(0)
            Dim xNode = Networks(0).HeadNode
            myName = "NewWell_" & CStr(WellElements.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New Well(xNode, xReservoir, myName)
        ElseIf EntityType Is GetType(PlannedChange) Then
            myName = "Facilities mod " & CStr(PlannedChanges.Count + 1)
            NameCheck(myName, Nothing, True)
            ' Planned changes, opex elements and curbs all start attached to the first network's
            ' head node.
            myEntity = New PlannedChange(Me, myName) With {.EntityForModification = Networks(0).HeadNode}
        ElseIf EntityType Is GetType(RecurrentPayment) Then
            myName = "OpexElement_" & CStr(RecurrentPayments.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New RecurrentPayment(Me, myName) With {.ParentNode = Networks(0).HeadNode}

        ElseIf EntityType Is GetType(Curb) Then
            myName = "Curb_" & CStr(Curbs.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New Curb(Me, myName) With {.EntityForModification = Networks(0).HeadNode}
        ElseIf EntityType Is GetType(WorkSequence) Then
            ' There is no separator before the number here, so the third sequence is named "Work
            ' sequence3".
            myName = "Work sequence" & CStr(WorkSequences.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New WorkSequence(Me, myName, True)
        ElseIf EntityType Is GetType(ReportingGroup) Then
            myName = "ReportingGroup_" & CStr(ReportingGroups.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New ReportingGroup(Me, myName)
        ElseIf EntityType Is GetType(HCField) Then
            myName = "Field_" & CStr(HCFields.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New HCField(Me, myName)
        ElseIf EntityType Is GetType(SpreadsheetCalculation) Then
            myName = "Calculation_" & CStr(SpreadsheetCalculations.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New SpreadsheetCalculation(Me, myName)
        ElseIf EntityType Is GetType(Categorisation) Then
            myName = "Categorisation_" & CStr(Categorisations.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New Categorisation(Me, myName)
        ElseIf EntityType Is GetType(ActivityGroup) Then
            myName = "ActivityGroup_" & CStr(ActivityGroups.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New ActivityGroup(Me, myName)
        ElseIf EntityType Is GetType(InterTankFlow) Then
            ' An inter-tank flow needs two reservoirs for its initial ends. With fewer than two,
            ' an exception is thrown and no entity is created.
            If Reservoirs.Count < 2 Then
                Throw New FUTUREInvalidDataException("Do not have two reservoirs to use as initial set-up for a Inter-Tank Flow. ")
            Else
                myName = "InterTankFlow_" & CStr(InterTankFlows.Count + 1)
                NameCheck(myName, Nothing, True)
                Dim myIntertank As New InterTankFlow(Me, myName)
                myIntertank.SetInitialReservoirs()
                myEntity = myIntertank
                ' The flow joins no network, so its addition is raised here, in the same way as
                ' for a reservoir.
                RaiseEntityAdded(New FUTURESEventArgs(myEntity))
            End If
        ElseIf EntityType Is GetType(Connector) Then
            ' A link needs at least one production network and at least one network of another
            ' type. Otherwise the creation is refused with an exception.
            If Networks.Any(Function(n) n.NetworkType = NetworkTypeList.ftProduction) AndAlso Networks.Any(Function(n) n.NetworkType <> NetworkTypeList.ftProduction) Then
                myName = "Link_" & CStr(Connectors.Count + 1)
                NameCheck(myName, Nothing, True)
                Dim myConnector As New Connector(Me, myName)
                ' The link's initial nodes are set from the first network's head node.
                myConnector.SetInitialNodes(Networks(0).HeadNode)
                myEntity = myConnector
            Else
                Throw New FUTUREInvalidDataException("The model should have a production and an injection network to use an 'Production-Injection Link")
            End If
        ElseIf EntityType Is GetType(Project) Then
            myName = "Project_" & CStr(Projects.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New Project(Me, myName)
        ElseIf EntityType Is GetType(ProjectGroup) Then
            myName = "ProjectGroup_" & CStr(ProjectGroups.Count + 1)
            NameCheck(myName, Nothing, True)
            myEntity = New ProjectGroup(Me, myName)
        Else
            myEntity = Nothing
        End If
        Return myEntity
    End Function
#End Region

#Region "Import from results database"
    ''' <summary>
    ''' This holds the reported state of one submitted calculation job, such as whether it has
    ''' exited, succeeded, or gone stale since its last heartbeat.
    ''' </summary>
    Structure SubmittedCalculationJobOutcome
        Public Property JobID As String
        Public Property JobName As String
        Public Property Status As String
        Public Property AcceptedByServerID As String
        Public Property LastHeartBeatUTCSeconds As Integer
        Public Property HasExited As Boolean
        Public Property CompletedUTCTime As DateTime?
        Public Property IsSuccessful As Boolean
        Public Property IsStale As Boolean
    End Structure
#End Region

    ''' <summary>
    ''' This returns the entity and True when it had to be created, or the existing entity and False
    ''' when it was found.
    ''' </summary>
    Public Function FindOrCreateEntityInModel(entityName As String, entityType As Type, groupEdit As UserEdit) As (EntityInModel, Boolean)
        Dim Entity = EntityFoundFromNameAndType(entityName, entityType, False)
        If Entity Is Nothing Then
            ' A new entity first receives AddNewEntity's default name and is then renamed to the
            ' requested name.
            Entity = AddNewEntity(entityType)
            Entity.Name = entityName
            ' Without a group edit, a standalone UserEdit marked as newly created is submitted at
            ' once. With a group edit, the child UserEdit is only attached, so submitting it is
            ' left to whoever owns the group.
            If groupEdit Is Nothing Then
                Dim dummy As New UserEdit(Entity) With {.NewlyCreatedEntityFlag = True} 'use this approach which will return a new UserEdit object and not set the userEdit object
                'created to be me.UserEdit unless have no Parent_Edit
                dummy.SubmitGroupToDbForUndoChanges()
            Else
                Dim dummy As New UserEdit(Entity, groupEdit) With {.NewlyCreatedEntityFlag = True} 'use this approach which will return a new UserEdit object and not set the userEdit object
                'created to be me.UserEdit unless have no Parent_Edit
            End If
            Return (Entity, True)
        Else
            Return (Entity, False)
        End If
    End Function

End Class
