' Keeps the model's entity collections and provides name lookups, combined entity lists, refresh
' propagation and counts. Name lookups use the Entities collection keyed by the trimmed,
' lower-cased name. Map lookups search the reservoirs container's map first and then each
' network's map in list order. The combined-list properties build a new list on every read from
' the stored collections and from each network's nodes. The refresh and reread methods walk those
' same collections, reservoirs and well segments, and call per-entity invalidation. The counting
' members total wells, nodes, curbs, planned changes and categorisations by their flags.
#Region "Imports"
Imports System.Math
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports MathNet.Numerics
Imports SpreadsheetGear
Imports System.Threading
#End Region

Partial Public Class Model
    Inherits Run

#Region "Properties"

#Region "Containers"

#End Region

    ''' <summary>
    ''' Trims the name, then asks the reservoirs container's map model first and each network's map
    ''' model after it, in Networks order; the first match wins. The inner calls pass False, so only
    ''' this method can throw. For example, " Label1 " is searched as "Label1", and a label found in
    ''' the reservoirs container's map hides any same-named label in a network.
    ''' </summary>
    Public Function MapLabelFoundFromName(NameOfEntity As String, Optional RaiseExceptionIfNothing As Boolean = False) As MapLabel
        NameOfEntity = Trim(NameOfEntity)
        Dim theMapEntity As MapLabel = Nothing
        ' With no reservoirs container the search goes straight to the networks.
        If MyReservoirsContainer IsNot Nothing Then theMapEntity = MyReservoirsContainer.MapModel.MapLabelFoundFromName(NameOfEntity, False)
        If theMapEntity Is Nothing Then
            For Each TheNetwork In Networks
                theMapEntity = TheNetwork.MapModel.MapLabelFoundFromName(NameOfEntity, False)
                If theMapEntity IsNot Nothing Then Exit For
            Next
        End If
        If theMapEntity IsNot Nothing Then Return theMapEntity
        ' By default a missing label yields Nothing; the exception is raised only when the caller
        ' asks for it.
        If RaiseExceptionIfNothing Then Throw New ApplicationException("Unable to find Map label '" & NameOfEntity & "'.")
        Return Nothing
    End Function
    ''' <summary>
    ''' Uses the same search order and first-match rule as MapLabelFoundFromName, but looks for
    ''' container labels instead.
    ''' </summary>
    Public Function MapContainerFoundFromName(NameOfEntity As String, Optional RaiseExceptionIfNothing As Boolean = False) As MapContainerLabel
        NameOfEntity = Trim(NameOfEntity)
        Dim theMapEntity As MapContainerLabel = Nothing
        If MyReservoirsContainer IsNot Nothing Then theMapEntity = MyReservoirsContainer.MapModel.MapContainerFoundFromName(NameOfEntity, False)
        If theMapEntity Is Nothing Then
            For Each TheNetwork In Networks
                theMapEntity = TheNetwork.MapModel.MapContainerFoundFromName(NameOfEntity, False)
                If theMapEntity IsNot Nothing Then Exit For
            Next
        End If
        If theMapEntity IsNot Nothing Then Return theMapEntity
        If RaiseExceptionIfNothing Then Throw New ApplicationException("Unable to find Map container '" & NameOfEntity & "'.")
        Return Nothing
    End Function
    ''' <summary>
    ''' Does not compare the name. It returns the model's single reservoirs container whatever name
    ''' is passed, and uses the name only in the exception message when there is no container.
    ''' </summary>
    Public Function ReservoirsContainerFoundFromName(NameOfEntity As String, Optional RaiseExceptionIfNothing As Boolean = False) As ReservoirsContainer
        Dim theContainer As ReservoirsContainer = MyReservoirsContainer
        If theContainer IsNot Nothing Then Return theContainer
        If RaiseExceptionIfNothing Then Throw New ApplicationException("Unable to find Reservoirs container '" & NameOfEntity & "'.")
        Return Nothing
    End Function

    ''' <summary>
    ''' The key is the trimmed, lower-cased name, so "Well A " and "well a" look up the same entry.
    ''' Returns Nothing, never throws, when there is no match.
    ''' </summary>
    Public Function EntityFoundFromName(EntityName As String) As EntityInModel
        Dim NameToFind As String = Trim(EntityName).ToLower
        If Entities.Contains(NameToFind) Then Return Entities(NameToFind)
        Return Nothing
    End Function
    ''' <summary>
    ''' Requires an exact runtime type match: an entity whose type derives from entityType is
    ''' rejected here. Use the _IncludingDerivedTypes variant to accept subclasses.
    ''' </summary>
    Public Function EntityFoundFromNameAndType(entityNameToSearch As String, entityType As Type, RaiseExceptionIfNothing As Boolean) As EntityInModel
        Dim theEntity As EntityInModel = EntityFoundFromName(entityNameToSearch)
        If theEntity IsNot Nothing AndAlso theEntity.GetType IsNot entityType Then theEntity = Nothing
        ' A name that exists but has the wrong type is reported the same way as a missing name.
        If theEntity Is Nothing And RaiseExceptionIfNothing Then Throw New ApplicationException("Unable to find " & entityType.Name & " '" & entityNameToSearch & "'. ")
        Return theEntity
    End Function
    ''' <summary>
    ''' IsAssignableFrom accepts entityType itself, any type derived from it, and any class
    ''' implementing it when entityType is an interface.
    ''' </summary>
    Public Function EntityFoundFromNameAndType_IncludingDerivedTypes(entityNameToSearch As String, entityType As Type, RaiseExceptionIfNothing As Boolean) As EntityInModel
        Dim theEntity As EntityInModel = EntityFoundFromName(entityNameToSearch)
        If theEntity IsNot Nothing AndAlso entityType.IsAssignableFrom(theEntity.GetType) = False Then theEntity = Nothing
        If theEntity Is Nothing And RaiseExceptionIfNothing Then Throw New ApplicationException("Unable to find " & entityType.Name & " '" & entityNameToSearch & "'. ")
        Return theEntity
    End Function
    ''' <summary>
    ''' Blank or whitespace-only input returns Nothing before any lookup. IsSubclassOf is strict, so
    ''' an entity whose exact type is EntityInModelWithForecastProfile is not returned; only derived
    ''' types pass.
    ''' </summary>
    Public Function EntityWithProfileFoundFromName(entityNameToSearch As String) As EntityInModelWithForecastProfile
        If String.IsNullOrWhiteSpace(entityNameToSearch) Then Return Nothing
        Dim tempEntity As EntityInModel = EntityFoundFromName(entityNameToSearch)
        If tempEntity IsNot Nothing AndAlso tempEntity.GetType.IsSubclassOf(GetType(EntityInModelWithForecastProfile)) Then
            Return CType(tempEntity, EntityInModelWithForecastProfile)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Each collection property returns its stored list itself, not a copy, so adding or removing
    ''' through it changes the model's own contents.
    ''' </summary>
    Public ReadOnly Property HCFields As List(Of HCField)
        Get
            Return m_HCFields
        End Get
    End Property
    Public ReadOnly Property Reservoirs As List(Of Reservoir)
        Get
            Return m_Reservoirs
        End Get
    End Property
    Public ReadOnly Property Networks As List(Of Network)
        Get
            Return m_Networks
        End Get
    End Property
    ''' <summary>
    ''' Makes two passes so that production networks come first and all other networks follow. Each
    ''' group keeps its original Networks order. For example, [Gas, Prod1, Water, Prod2] becomes
    ''' [Prod1, Prod2, Gas, Water]. A new list is returned each call.
    ''' </summary>
    Friend Function GetNetworksWithProductionFirst() As List(Of Network)
        Dim ReturnList As New List(Of Network)
        For Each ThisNetwork In Networks
            If ThisNetwork.NetworkType = NetworkTypeList.ftProduction Then ReturnList.Add(ThisNetwork)
        Next
        For Each ThisNetwork In Networks
            If ThisNetwork.NetworkType <> NetworkTypeList.ftProduction Then ReturnList.Add(ThisNetwork)
        Next
        Return ReturnList
    End Function
    Public ReadOnly Property WorkSequences As List(Of WorkSequence)
        Get
            Return m_WorkSequences
        End Get
    End Property

    Public ReadOnly Property SpreadsheetCalculations As List(Of SpreadsheetCalculation)
        Get
            Return m_SpreadsheetCalculations
        End Get
    End Property

    Public ReadOnly Property SpreadsheetExports As List(Of SpreadsheetExport)
        Get
            Return m_ExternalSpreadsheetInputs
        End Get
    End Property

    Public ReadOnly Property SpreadsheetInputs As List(Of SpreadsheetInput)
        Get
            Return m_InternalSpreadsheetInputs
        End Get
    End Property

    Public ReadOnly Property SpreadsheetOutputs As List(Of SpreadsheetOutput)
        Get
            Return m_SpreadsheetOutputs
        End Get
    End Property


    ''' <summary>
    ''' Built fresh on every read, so changing the result does not change the model. The list
    ''' includes each network as well as every node of every network. Cast(Of EntityInModel) throws
    ''' InvalidCastException during AddRange if any element is not an EntityInModel.
    ''' </summary>
    Public ReadOnly Property GetAllModelEntitiesThatUseScenarioProperties As List(Of EntityInModel)
        Get
            Dim EntityList As New List(Of EntityInModel)
            EntityList.AddRange(ActivityGroups.Cast(Of EntityInModel)())
            EntityList.AddRange(HCFields.Cast(Of EntityInModel)())
            EntityList.AddRange(Reservoirs.Cast(Of EntityInModel)())
            EntityList.AddRange(Networks.Cast(Of EntityInModel)())
            For Each ThisNetwork In Networks
                EntityList.AddRange(ThisNetwork.Nodes.Cast(Of EntityInModel)())
            Next
            EntityList.AddRange(PlannedChanges.Cast(Of EntityInModel)())
            EntityList.AddRange(Curbs.Cast(Of EntityInModel)())
            EntityList.AddRange(WorkSequences.Cast(Of EntityInModel)())
            EntityList.AddRange(RecurrentPayments.Cast(Of EntityInModel)())
            EntityList.AddRange(InterTankFlows.Cast(Of EntityInModel)())
            EntityList.AddRange(Connectors.Cast(Of EntityInModel)())
            Return EntityList
        End Get
    End Property

    ''' <summary>
    ''' Unlike the scenario list, this omits activity groups, networks themselves, planned changes,
    ''' curbs, work sequences and recurrent payments. It adds reporting groups, projects, project
    ''' groups and categories.
    ''' </summary>
    Public ReadOnly Property GetAllEntityInModelWithProfileIncludingSpreadsheetOutput As List(Of EntityInModel)
        Get
            Dim EntityList As New List(Of EntityInModel)
            EntityList.AddRange(HCFields.Cast(Of EntityInModel)())
            EntityList.AddRange(Reservoirs.Cast(Of EntityInModel)())
            For Each ThisNetwork In Networks
                EntityList.AddRange(ThisNetwork.Nodes.Cast(Of EntityInModel)())
            Next
            EntityList.AddRange(ReportingGroups.Cast(Of EntityInModel)())
            EntityList.AddRange(Projects.Cast(Of EntityInModel)())
            EntityList.AddRange(ProjectGroups.Cast(Of EntityInModel)())
            EntityList.AddRange(Categories.Cast(Of EntityInModel)())
            EntityList.AddRange(InterTankFlows.Cast(Of EntityInModel)())
            EntityList.AddRange(Connectors.Cast(Of EntityInModel)())
            ' Only spreadsheet outputs of the ProfileRatesPerCalendarDay type are included; every
            ' other output type is skipped.
            For Each TheOutput In SpreadsheetOutputs
                If TheOutput.OutputType = SpreadsheetOutput.OutputTypes.ProfileRatesPerCalendarDay Then EntityList.Add(TheOutput)
            Next
            Return EntityList
        End Get
    End Property

    ''' <summary>
    ''' Starts from the controllable list, which is newly built on each read, so adding inter-tank
    ''' flows and connectors here does not change any stored collection. The result is the
    ''' controllable entities followed by those two kinds.
    ''' </summary>
    Public ReadOnly Property GetAllEntityInModelWithForecastProfile As List(Of EntityInModelWithForecastProfile)
        Get
            Dim EntityList As List(Of EntityInModelWithForecastProfile) = GetAllEntityInModelWithControllableForecastProfile
            EntityList.AddRange(InterTankFlows.Cast(Of EntityInModelWithForecastProfile)())
            EntityList.AddRange(Connectors.Cast(Of EntityInModelWithForecastProfile)())
            Return EntityList
        End Get
    End Property

    ''' <summary>
    ''' Order is HC fields, reservoirs, network nodes in network order, reporting groups, projects,
    ''' project groups, then categories. Every element must be an EntityInModelWithForecastProfile,
    ''' or the Cast throws while the list is being filled.
    ''' </summary>
    Public ReadOnly Property GetAllEntityInModelWithControllableForecastProfile As List(Of EntityInModelWithForecastProfile)
        Get
            Dim EntityList As New List(Of EntityInModelWithForecastProfile)
            EntityList.AddRange(HCFields.Cast(Of EntityInModelWithForecastProfile)())
            EntityList.AddRange(Reservoirs.Cast(Of EntityInModelWithForecastProfile)())
            For Each ThisNetwork In Networks
                EntityList.AddRange(ThisNetwork.Nodes.Cast(Of EntityInModelWithForecastProfile)())
            Next

            EntityList.AddRange(ReportingGroups.Cast(Of EntityInModelWithForecastProfile)())
            EntityList.AddRange(Projects.Cast(Of EntityInModelWithForecastProfile)())
            EntityList.AddRange(ProjectGroups.Cast(Of EntityInModelWithForecastProfile)())
            EntityList.AddRange(Categories.Cast(Of EntityInModelWithForecastProfile)())

            Return EntityList
        End Get
    End Property

    Public ReadOnly Property ReportingGroups As List(Of ReportingGroup)
        Get
            Return m_ReportingGroups
        End Get
    End Property

    Public ReadOnly Property RecurrentPayments As List(Of RecurrentPayment)
        Get
            Return m_RecurrentPayments
        End Get
    End Property

    ''' <summary>
    ''' The two ID checks are independent, so an ID matching both the historical and the well-test
    ''' source triggers both refreshes. After that, every reservoir's and every well segment's
    ''' scenario production model is asked to refresh itself for the same ID, whether or not either
    ''' check matched.
    ''' </summary>
    Public Sub RefreshDataFromUpdatedSpectre(IdOfUpdatedSpectre As String)
        If HistoricalSpectreID = IdOfUpdatedSpectre Then RequireRefreshOfAllHistoricalProfiles()
        If WellTestSpectreID = IdOfUpdatedSpectre Then RequireRefreshOfAllWellTestProfiles()
        For Each aReservoir In Reservoirs
            ' The For Each casts each scenario entity to ReservoirProperties; an element of
            ' another type throws InvalidCastException.
            For Each ResProperty As ReservoirProperties In aReservoir.ScenarioEntities
                ResProperty.ProductionModel.RefreshDataFromUpdatedSpectreIfNecessary(IdOfUpdatedSpectre)
            Next
            For Each aWell In aReservoir.WellSegments
                For Each WellProp As WellProperties In aWell.ScenarioEntities
                    WellProp.ProductionModel.RefreshDataFromUpdatedSpectreIfNecessary(IdOfUpdatedSpectre)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Marks every entity in the full forecast-profile list, including inter-tank flows and
    ''' connectors, for a historical-profile refresh, passing False to each.
    ''' </summary>
    Friend Sub RequireRefreshOfAllHistoricalProfiles()
        For Each ThisEntity In GetAllEntityInModelWithForecastProfile
            ThisEntity.RequireRefreshOfHistoricalProfileAndWeightedNodesList(False)
        Next
    End Sub

    ''' <summary>
    ''' Only well segments reached through reservoirs are marked; network nodes are not touched
    ''' here.
    ''' </summary>
    Friend Sub RequireRefreshOfAllWellTestProfiles()
        For Each aReservoir In Reservoirs
            For Each aWell In aReservoir.WellSegments
                aWell.RequireRefreshOfWellTestProfile()
            Next
        Next
    End Sub
    ''' <summary>
    ''' Delegates to every node of every network, base nodes included. Call it after the start date
    ''' changes, so that node data derived from it is read again.
    ''' </summary>
    Friend Sub RereadDataDeducedFromStartDate()
        For Each theNetwork In Networks
            For Each ThisNode In theNetwork.Nodes
                ThisNode.RereadDataDeducedFromMeasuredProfilesAndStartDate()
            Next
        Next
    End Sub
    ''' <summary>
    ''' Covers the same entities as RequireRefreshOfAllHistoricalProfiles, but invalidates only the
    ''' historical data used for correlations.
    ''' </summary>
    Public Sub RequireRefreshOfHistoricalDataUsedForCorrelations()
        For Each ThisEntity In GetAllEntityInModelWithForecastProfile
            ThisEntity.RequireRefreshOfHistoricalDataUsedForCorrelations()
        Next
    End Sub

    ''' <summary>
    ''' The first read with nothing set falls back to the first network, which throws
    ''' ArgumentOutOfRangeException if Networks is empty. The value must not be Nothing. A network
    ''' belonging to another model is ignored silently, and the previous active network stays.
    ''' </summary>
    Public Property ActiveNetwork As Network
        Get
            If m_ActiveNetwork Is Nothing Then m_ActiveNetwork = Networks(0)
            Return m_ActiveNetwork
        End Get
        Set(ByVal value As Network)
            If value.ParentModel Is Me Then m_ActiveNetwork = value
        End Set
    End Property

    ''' <summary>
    ''' Turning the flag off deletes every existing project group. Turning it back on does not
    ''' restore them.
    ''' </summary>
    Public Property UseProjectGroups As Boolean
        Get
            Return m_UseProjectGroups
        End Get
        Set(ByVal Value As Boolean)
            m_UseProjectGroups = Value
            If m_UseProjectGroups = False Then RemoveAllProjectGroups()
        End Set
    End Property

    Public Property UseProjectGroupsOverriding As Boolean
        Get
            Return m_UseProjectGroupOverriding
        End Get
        Set(ByVal value As Boolean)
            ' The off transition must be detected before the field is overwritten. Only
            ' true-to-false triggers the refresh; setting false again, or turning it on, refreshes
            ' nothing.
            Dim ProjectGroupOverridingHasTurnedOff As Boolean = False
            If m_UseProjectGroupOverriding And (Not value) Then ProjectGroupOverridingHasTurnedOff = True
            m_UseProjectGroupOverriding = value
            If ProjectGroupOverridingHasTurnedOff Then
                For Each ThisProjectGroup As ProjectGroup In ProjectGroups
                    ThisProjectGroup.RequireRefreshOfHistoricalProfileAndWeightedNodesList(False)
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' True only when project groups are enabled, at least one exists and overriding is on. The
    ''' non-short-circuit And evaluates all three parts.
    ''' </summary>
    Public ReadOnly Property ShowProjectGroupOverridingControlsToUser() As Boolean
        Get
            Return UseProjectGroups And ProjectGroups.Count > 0 And UseProjectGroupsOverriding
        End Get
    End Property

    ''' <summary>
    ''' Returns a new list of projects whose ProjectGroup is Nothing, in m_Projects order.
    ''' </summary>
    Public ReadOnly Property UngroupedProjects As List(Of Project)
        Get
            Dim UngroupedList As New List(Of Project)
            UngroupedList.Clear()
            For Each ThisProject As Project In m_Projects
                If ThisProject.ProjectGroup Is Nothing Then UngroupedList.Add(ThisProject)
            Next
            Return UngroupedList
        End Get
    End Property

    Public ReadOnly Property ForecastDefinitions As List(Of ForecastDefinition)
        Get
            Return m_Forecasts
        End Get
    End Property

    Public Overridable Property VariantSalesFlag As Boolean
        Get
            Return m_VariantSalesFlag
        End Get
        Set(ByVal value As Boolean)
            m_VariantSalesFlag = value
        End Set
    End Property

    Public ReadOnly Property DifferenceForecasts As List(Of DifferenceForecast)
        Get
            Return m_DifferenceForecasts
        End Get
    End Property

    Public ReadOnly Property Projects As List(Of Project)
        Get
            Return m_Projects
        End Get
    End Property

    Public ReadOnly Property ProjectGroups As List(Of ProjectGroup)
        Get
            Return m_ProjectGroups
        End Get
    End Property

    ''' <summary>
    ''' Resets every project's and project group's counters to zero before tallying. Without the
    ''' reset, counts would build up across calls. Each well adds one to its project and one to its
    ''' resultant project group. For example, two wells in project P whose resultant group is G
    ''' leave P and G both at 2. Modifications, meaning planned changes and curbs, are counted the
    ''' same way.
    ''' </summary>
    Public Sub GetAllProjectEtcWellAndModificationCounts()
        For Each ThisProject As Project In Projects
            ThisProject.WellElementCountWhenLastChecked = 0
            ThisProject.ModificationCountWhenLastChecked = 0
        Next
        For Each ThisProject As ProjectGroup In ProjectGroups
            ThisProject.WellElementCountWhenLastChecked = 0
            ThisProject.ModificationCountWhenLastChecked = 0
        Next
        For Each ThisReservoir In Reservoirs
            For Each AWell As Well In ThisReservoir.WellSegments
                Dim theProject As Project = AWell.Project
                If theProject IsNot Nothing Then theProject.WellElementCountWhenLastChecked += 1
                Dim theProjectGroup As ProjectGroup = AWell.ProjectGroupResultant
                If theProjectGroup IsNot Nothing Then theProjectGroup.WellElementCountWhenLastChecked += 1
            Next
        Next
        For Each ThisModification In GetAllModifications()
            Dim theProject As Project = ThisModification.Project
            If theProject IsNot Nothing Then theProject.ModificationCountWhenLastChecked += 1
            Dim theProjectGroup As ProjectGroup = ThisModification.ProjectGroupResultant
            If theProjectGroup IsNot Nothing Then theProjectGroup.ModificationCountWhenLastChecked += 1
        Next
    End Sub

    ''' <summary>
    ''' Counts approval-manager categorisations of every entity type, not only those that apply to
    ''' wells.
    ''' </summary>
    Public ReadOnly Property NumberOfCategorisationsInWellApprovalManager As Integer
        Get
            Dim Count As Integer
            For Each ThisCatorisation In Categorisations
                If ThisCatorisation.IsInApprovalManager Then Count += 1
            Next
            Return Count
        End Get
    End Property


    ''' <summary>
    ''' Is compares type identity, so a categorisation that applies to a class derived from Node is
    ''' not counted.
    ''' </summary>
    Public ReadOnly Property NumberOfCategorisationsInNodeApprovalManager As Integer
        Get
            Dim Count As Integer
            For Each TheCategorisation In Categorisations
                If TheCategorisation.IsInApprovalManager And TheCategorisation.AppliesToType Is GetType(Node) Then Count += 1
            Next
            Return Count
        End Get
    End Property

    ''' <summary>
    ''' Matches AppliesToType by exact type equality. The result is a read-only wrapper over a new
    ''' list, so callers cannot add to it.
    ''' </summary>
    Public ReadOnly Property CategorisationsApplyingToType(ByVal EntityType As Type) As ReadOnlyCollection(Of Categorisation)
        Get
            Dim EntitiesList As New List(Of Categorisation)
            For Each theCategorisation In Categorisations
                If theCategorisation.AppliesToType = EntityType Then EntitiesList.Add(theCategorisation)
            Next
            Return EntitiesList.AsReadOnly
        End Get
    End Property

    Public ReadOnly Property InterTankFlows As List(Of InterTankFlow)
        Get
            Return m_InterTankFlows
        End Get
    End Property

    Public ReadOnly Property Connectors As List(Of Connector)
        Get
            Return m_Connectors
        End Get
    End Property

    Public ReadOnly Property Categorisations As List(Of Categorisation)
        Get
            Return m_Categorisations
        End Get
    End Property

    Public ReadOnly Property Categories As List(Of Category)
        Get
            Return m_Categories
        End Get
    End Property

    ''' <summary>
    ''' Iterates a snapshot array, so the loop is not disturbed if Delete removes the group from
    ''' ProjectGroups; a For Each over a list that changes while it runs would throw. Nothing is
    ''' passed to each Delete call.
    ''' </summary>
    Public Sub RemoveAllProjectGroups()
        Dim Temp() As ProjectGroup = ProjectGroups.ToArray
        For i = 0 To Temp.Length - 1
            Temp(i).Delete(Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Counts only wells reached through each reservoir's WellSegments.
    ''' </summary>
    Public Function WellCountByApprovalStatus(ByVal approvalState As EntityInModel.ApprovalStates) As Integer
        Dim Count As Integer = 0
        For Each TheReservoir In Reservoirs
            For Each TheWell In TheReservoir.WellSegments
                If TheWell.ApprovalStatus = approvalState Then Count += 1
            Next
        Next
        Return Count
    End Function

    Public Function NodeCountByApprovalStatus(ByVal approvalState As EntityInModel.ApprovalStates) As Integer
        Dim Count As Integer = 0
        For Each TheNetwork In Networks

            For Each TheNode In TheNetwork.Nodes
                ' Base nodes are excluded, so the count covers only non-base network nodes with
                ' the given status.
                If (Not TheNode.NodeTypeIsBase) And TheNode.ApprovalStatus = approvalState Then Count += 1
            Next
        Next
        Return Count
    End Function

    Public Function CurbCountByApprovalStatus(ByVal approvalState As EntityInModel.ApprovalStates) As Integer
        Dim Count As Integer = 0
        For Each TheCurb In Curbs
            If TheCurb.ApprovalStatus = approvalState Then Count += 1
        Next
        Return Count
    End Function

    Public Function PlannedChangeCountByApprovalStatus(ByVal approvalState As EntityInModel.ApprovalStates) As Integer
        Dim Count As Integer = 0
        For Each thePlannedChange In PlannedChanges
            If thePlannedChange.ApprovalStatus = approvalState Then Count += 1
        Next
        Return Count
    End Function

    ''' <summary>
    ''' Adds the stored non-base node list and the stored well list without walking the networks.
    ''' The result is exactly as current as those two lists.
    ''' </summary>
    Public Function NumberOfNodes() As Integer
        Return NonBaseNodes().Count + WellElements().Count
    End Function

    ''' <summary>
    ''' Counts planned changes and curbs only; this is the same set that GetAllModifications
    ''' returns.
    ''' </summary>
    Public Function NumberOfModifications() As Integer
        Return PlannedChanges.Count + Curbs.Count
    End Function

    ''' <summary>
    ''' Returns the stored list itself rather than a copy.
    ''' </summary>
    Public Function WellElements() As List(Of Well)
        Return m_WellElements
    End Function

    Public Function NonBaseNodes() As List(Of Node)
        Return m_NonbaseNodes
    End Function

    ''' <summary>
    ''' Unlike NonBaseNodes, this gathers every node of every network, base nodes included, in
    ''' network order.
    ''' </summary>
    Public Function GetAllNodesAndWells() As List(Of Node)
        Dim ReturnList As New List(Of Node)
        For Each ThisNetwork In Networks
            ReturnList.AddRange(ThisNetwork.Nodes)
        Next
        Return ReturnList
    End Function

    ''' <summary>
    ''' Planned changes come first and curbs follow, in a new list each call.
    ''' </summary>
    Public Function GetAllModifications() As List(Of Modification)
        Dim ReturnList As New List(Of Modification)
        ReturnList.AddRange(PlannedChanges)
        ReturnList.AddRange(Curbs)
        Return ReturnList
    End Function

    ''' <summary>
    ''' Created on first access, so reading it, or StartDate and EndDate, never returns Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property TimeSteps As SetOfTimeStepsSpecifications 'Things that relate to the full modelling period
        Get
            If m_TimeSteps Is Nothing Then m_TimeSteps = New SetOfTimeStepsSpecifications
            Return m_TimeSteps
        End Get
    End Property

    ''' <summary>
    ''' Reads the calculation's cancellation token, so it reports a cancellation request as soon as
    ''' one is made, even while a calculation is still running.
    ''' </summary>
    Public ReadOnly Property CalculationCancelledByUser As Boolean
        Get
            Return Me.m_CalculateCancellationToken.IsCancellationRequested
        End Get
    End Property

    ''' <summary>
    ''' Both dates come from TimeSteps, which is created on demand if no settings have been made
    ''' yet.
    ''' </summary>
    Public Overrides ReadOnly Property StartDate() As DateTime
        Get
            Return TimeSteps.StartDate
        End Get
    End Property

    Public Overrides ReadOnly Property EndDate() As DateTime
        Get
            Return TimeSteps.EndDate
        End Get
    End Property
#End Region

End Class
