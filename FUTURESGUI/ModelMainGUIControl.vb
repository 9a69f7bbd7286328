''' <summary>
''' A dockable control that shows one model as a row of tabs: an approvals table, a work-sequences
''' view, and one map tab for the model's reservoirs container and for each of its networks. The
''' model's entity added, removed and changed events, and the main form's model-changed event, add,
''' remove, rename and re-image the map tabs. While GUI refresh is suspended, removals are queued
''' and then applied when refresh resumes. Cut, copy, paste, paste-format and delete act on the
''' active tab's selected entities, using the application-wide clipboard list plus a session marker
''' on the Windows clipboard. Context-menu handlers route the selection to edit forms, charts and
''' export dialogs.
''' </summary>
Public Class ModelMainGUIControl
    Inherits FutureGUIDockableControl

    ''' <summary>
    ''' Declared WithEvents so the Handles m_model.* methods attach whenever this field is assigned;
    ''' setting it to Nothing in the Disposed handler detaches them again.
    ''' </summary>
    Private WithEvents m_model As Core.Model
    ''' <summary>
    ''' The approvals view hosted in its own tab. The ModelChanged handler refreshes it, and it is
    ''' set to Nothing if its tab is removed.
    ''' </summary>
    Private m_MACTable As MACTableForm
    Private m_WorkSequencesView As workSequenceViewControl
    ''' <summary>
    ''' Backing field for IsGUIRefreshSuspended. While True, an entity-removal event only queues the
    ''' entity in m_EntityMapsForRemoval and leaves the tabs alone.
    ''' </summary>
    Private m_IsGUIRefreshSuspended As Boolean = False
    ''' <summary>
    ''' Entities whose map tabs must go once refresh resumes. InitializeOrRefreshMaps removes their
    ''' tabs and then empties the list.
    ''' </summary>
    Private m_EntityMapsForRemoval As New List(Of Core.IEntityWithMapGUI)
    ''' <summary>
    ''' Raised by the IsGUIRefreshSuspended setter on every assignment, even when the value does not
    ''' change.
    ''' </summary>
    Public Event GUIRefreshStateUpdated(ByVal newValue As Boolean)

#Region "Constructors"
    Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The model's own event handlers attach when Initialize assigns m_model. The main-form
    ''' subscription is added afterwards here and is removed again in the Disposed handler.
    ''' </summary>
    Public Sub New(ByVal modelToShow As Core.Model)
        Me.New()
        Initialize(modelToShow)
        AddHandler frmMainV2.Instance.ModelChanged, AddressOf fMainForm_ModelChanged
    End Sub
    ''' <summary>
    ''' Builds the tabs with layout and refresh suspended. The two fixed tabs are added before the
    ''' maps, so the approvals and work-sequences tabs always come first. Setting the suspension
    ''' back to False runs InitializeOrRefreshMaps a second time and applies any removals queued
    ''' during setup.
    ''' </summary>
    Private Sub Initialize(ByVal modelToShow As Core.Model)
        Me.SuspendLayout()
        ' From here until the end of Initialize, entity removals raised by the model are queued
        ' instead of touching tabs that may not exist yet.
        Me.IsGUIRefreshSuspended = True
        m_model = modelToShow

        ApplyContextMenuImages()
        With Me.ModelTabControlAdv
            .ShowSeparator = True
            .TextAlignment = StringAlignment.Center
            .TextLineAlignment = StringAlignment.Center
            .DisableInactivePageImage = True
        End With

        AddApprovalsManager()
        AddWorkSequencesView()
        ' Sets the control's caption and runs InitializeOrRefreshMaps, which appends the map tabs
        ' after the two fixed tabs.
        RefreshPropertiesFromModel()

        Me.ResumeLayout()
        ' The setter runs InitializeOrRefreshMaps again. Tabs created a moment ago are only
        ' renamed and re-imaged, not duplicated, because each entity is looked up by reference
        ' first.
        Me.IsGUIRefreshSuspended = False

    End Sub

    ''' <summary>
    ''' Icons come from the main form by key. A key the main form does not recognise gives whatever
    ''' GetFuturesImage returns for it.
    ''' </summary>
    Private Sub ApplyContextMenuImages()
        CutMenuItem.Image = frmMainV2.Instance.GetFuturesImage("cut")
        CopyMenuItem.Image = frmMainV2.Instance.GetFuturesImage("copy")
        PasteMenuItem.Image = frmMainV2.Instance.GetFuturesImage("paste")
        DeleteMenuItem.Image = frmMainV2.Instance.GetFuturesImage("delete")
        ViewForecastMenuItem.Image = frmMainV2.Instance.GetFuturesImage("chart")
    End Sub

    ''' <summary>
    ''' Brings the map tabs in line with the model in two passes: add or refresh a tab for every map
    ''' entity, then drop the tabs queued for removal. The reservoirs container is handled before
    ''' the networks, so on a first pass its tab comes ahead of the network tabs.
    ''' </summary>
    Public Sub InitializeOrRefreshMaps()

        With ModelRepresented
            ' The tabs for the primary diagrams. 
            AddOrRefreshEntitiesWithGUIMaps(New List(Of Core.ReservoirsContainer) From {.MyReservoirsContainer})
            AddOrRefreshEntitiesWithGUIMaps(.Networks)
        End With

        ' Remove tabs that are no longer needed. 
        For Each nextMapControlForRemoval In m_EntityMapsForRemoval
            ' The tab is looked up by reference and removed through the view overload, so the
            ' entity is not queued again.
            RemoveModelViewControl(FindMapModelView(nextMapControlForRemoval))
        Next
        ' A queued entity whose tab no longer exists gives Nothing from FindMapModelView, which
        ' the view overload ignores. The same entity queued twice is therefore harmless, and the
        ' queue is always empty after this call.
        m_EntityMapsForRemoval.Clear()

    End Sub
    ''' <summary>
    ''' Only views that implement IModelViewMap are zoomed. TryCast skips the approvals and
    ''' work-sequences views unless they implement that interface.
    ''' </summary>
    Friend Sub ZoomToFitAllMaps()
        For Each view In Me.GetModelViews
            Dim GUIControl = TryCast(view, IModelViewMap)
            If GUIControl IsNot Nothing Then
                GUIControl.mapGUI.ZoomToFit(False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scans every tab's child controls and returns the first map view whose EntityRepresented is
    ''' the very same object as entityToFind. Because the match is by reference and not by name, a
    ''' renamed entity still finds its tab. Returns Nothing when no tab matches.
    ''' </summary>
    Private Function FindMapModelView(ByVal entityToFind As Core.IEntityWithMapGUI) As ModelViewControl
        For Each tab As Syncfusion.Windows.Forms.Tools.TabPageAdv In ModelTabControlAdv.TabPages
            For Each view As Object In tab.Controls
                Dim mapControl = TryCast(view, IModelViewMap)
                If (mapControl IsNot Nothing) AndAlso (ReferenceEquals(mapControl.EntityRepresented, entityToFind)) Then
                    Return mapControl
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing when the entity has no map view, or when the view's parent is not an
    ''' EvvezoTabPageAdv.
    ''' </summary>
    Private Function FindParentTab(ByVal entityToFind As Core.IEntityWithMapGUI) As EvvezoTabPageAdv

        Dim viewOrNothing As ModelViewControl = FindMapModelView(entityToFind)

        If viewOrNothing IsNot Nothing Then
            Return TryCast(viewOrNothing.Parent, EvvezoTabPageAdv)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Does nothing once m_MACTable has been cleared by removing its tab, because SelectParentTab
    ''' ignores Nothing.
    ''' </summary>
    Friend Sub DisplayApprovalsView()
        SelectParentTab(m_MACTable)
    End Sub
    ''' <summary>
    ''' Does nothing for an entity without a map tab, since FindMapModelView then returns Nothing.
    ''' </summary>
    Friend Sub DisplayMapView(entityToDisplay As Core.IEntityWithMapGUI)
        SelectParentTab(FindMapModelView(entityToDisplay))
    End Sub

    ''' <summary>
    ''' Selects the tab page that hosts the view. A Nothing view, or a view not parented by a
    ''' TabPageAdv, leaves the selection unchanged.
    ''' </summary>
    Private Sub SelectParentTab(viewToDisplay As ModelViewControl)
        If viewToDisplay IsNot Nothing Then
            Dim tabOrNothing As Syncfusion.Windows.Forms.Tools.TabPageAdv = TryCast(viewToDisplay.Parent, Syncfusion.Windows.Forms.Tools.TabPageAdv)
            If tabOrNothing IsNot Nothing Then
                ModelTabControlAdv.SelectedTab = tabOrNothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a new list on each call, in tab order, holding every ModelViewControl child of every
    ''' tab, including the approvals and work-sequences views.
    ''' </summary>
    Public Function GetModelViews() As List(Of ModelViewControl)
        Dim ModelViewsResult As New List(Of ModelViewControl)
        For Each tab As Syncfusion.Windows.Forms.Tools.TabPageAdv In ModelTabControlAdv.TabPages
            For Each view As Object In tab.Controls
                Dim modelView = TryCast(view, ModelViewControl)
                If modelView IsNot Nothing Then
                    ModelViewsResult.Add(modelView)
                End If
            Next
        Next
        Return ModelViewsResult
    End Function

    ''' <summary>
    ''' Only adds or refreshes tabs and never removes them; removal goes through the entity-removed
    ''' event and the removal queue. An empty sequence leaves the tabs unchanged.
    ''' </summary>
    Private Sub AddOrRefreshEntitiesWithGUIMaps(ByVal mapEntityListToRefresh As IEnumerable(Of Core.IEntityWithMapGUI))

        ' First, create new tabs for any entity that has a map control. 
        If mapEntityListToRefresh.Any Then
            For Each nextEntity In mapEntityListToRefresh
                ' The lookup is by reference. For example, a network renamed from "A" to "B" still
                ' finds its old tab, and that tab is retitled "B" rather than a second tab being
                ' added.
                If FindMapModelView(nextEntity) Is Nothing Then
                    ' This entity does not have an associated tab yet. 
                    AddMapView(nextEntity)
                Else
                    ' The name of this entity may have changed. 
                    RefreshModelViewMapTab(nextEntity)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' The approvals view is built with this control as its owner. Its caption and icon are set
    ''' here directly, because it is not a map entity and RefreshModelViewMapTab cannot label it.
    ''' </summary>
    Private Sub AddApprovalsManager()
        m_MACTable = New MACTableForm(Me)
        Dim newTab = AddTabPageForModelView(m_MACTable)
        newTab.Text = "Approval Manager"
        newTab.Image = frmMainV2.Instance.GetFuturesImage("approvals")
    End Sub

    ''' <summary>
    ''' Same pattern as the approvals tab, with its own fixed caption and icon.
    ''' </summary>
    Private Sub AddWorkSequencesView()
        m_WorkSequencesView = New workSequenceViewControl(Me)
        Dim newTab = AddTabPageForModelView(m_WorkSequencesView)
        newTab.Text = "Work Sequences"
        newTab.Image = frmMainV2.Instance.GetFuturesImage("worksequence")
    End Sub

    ''' <summary>
    ''' Chooses the concrete map class by exact runtime type, using Is GetType, so a class derived
    ''' from Network or ReservoirsContainer does not match either branch. After hosting the view,
    ''' RefreshModelViewMapTab gives the new tab its name and icon.
    ''' </summary>
    Private Sub AddMapView(ByVal entityToRepresent As Core.IEntityWithMapGUI)

        Dim newMapView As ModelViewControl
        If entityToRepresent.GetType Is GetType(Core.Network) Then
            newMapView = New NetworkMap(Me, DirectCast(entityToRepresent, Core.Network))
        ElseIf entityToRepresent.GetType Is GetType(Core.ReservoirsContainer) Then
            newMapView = New ReservoirsMap(Me, DirectCast(entityToRepresent, Core.ReservoirsContainer))
        End If

        AddTabPageForModelView(newMapView)
        RefreshModelViewMapTab(entityToRepresent)

    End Sub

    ''' <summary>
    ''' Appends a new EvvezoTabPageAdv at the end of TabPages, so tab order follows creation order.
    ''' The hosted view fills the page and the page uses 24x24 icons. The page is returned so the
    ''' caller can set its text and image.
    ''' </summary>
    Private Function AddTabPageForModelView(ByVal viewControlToHost As ModelViewControl) As Syncfusion.Windows.Forms.Tools.TabPageAdv
        Dim newTab As New EvvezoTabPageAdv
        newTab.Controls.Add(viewControlToHost)
        newTab.ImageSize = New Size(24, 24)
        viewControlToHost.Dock = DockStyle.Fill

        ModelTabControlAdv.TabPages.Add(newTab)
        Return newTab

    End Function

    ''' <summary>
    ''' Removes and disposes the tab page that hosts the view; disposing a WinForms control also
    ''' disposes its child view. Views that are Nothing or not hosted in a TabPageAdv are ignored.
    ''' </summary>
    Private Sub RemoveModelViewControl(ByVal modelViewToRemove As ModelViewControl)
        If modelViewToRemove IsNot Nothing Then
            Dim tabToRemove As Syncfusion.Windows.Forms.Tools.TabPageAdv = TryCast(modelViewToRemove.Parent, Syncfusion.Windows.Forms.Tools.TabPageAdv)
            If tabToRemove IsNot Nothing Then

                ' Clearing the field keeps DisplayApprovalsView from selecting a tab that is being
                ' removed.
                If ReferenceEquals(modelViewToRemove, m_MACTable) Then m_MACTable = Nothing

                ModelTabControlAdv.TabPages.Remove(tabToRemove)
                tabToRemove.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' While refresh is suspended, the entity is only queued, and InitializeOrRefreshMaps removes
    ''' its tab after resume. Otherwise the tab is looked up by reference and removed at once; an
    ''' entity without a tab is a no-op.
    ''' </summary>
    Private Sub RemoveModelViewControl(ByVal entityToRemove As Core.IEntityWithMapGUI)

        If m_IsGUIRefreshSuspended Then
            ' The Model is being processed and hasn't been loaded/displayed yet. 
            m_EntityMapsForRemoval.Add(entityToRemove)
            Exit Sub
        End If

        Dim mapControl = FindMapModelView(entityToRemove)
        ' If there existed a tab for this entity, then delete it with associated map.
        RemoveModelViewControl(mapControl)

    End Sub
    ''' <summary>
    ''' Retitles the entity's tab with its current Name and picks the icon from its DiagramMapType.
    ''' Any diagram type not listed clears the icon. An entity without a tab, or whose view is not
    ''' hosted in an EvvezoTabPageAdv, is ignored.
    ''' </summary>
    Private Sub RefreshModelViewMapTab(ByVal entityChanged As Core.IEntityWithMapGUI)
        ' We must find the tab myself since the name may have changed, so we need to compare the control itself with the entity being changed. 
        Dim mapControl = FindMapModelView(entityChanged)
        If mapControl IsNot Nothing Then

            Dim tab As EvvezoTabPageAdv = TryCast(mapControl.Parent, EvvezoTabPageAdv)
            If tab IsNot Nothing Then
                tab.Text = entityChanged.Name
                Select Case entityChanged.DiagramMapType
                    Case Core.DiagramMapTypes.Reservoirs
                        tab.Image = frmMainV2.Instance.GetFuturesImage("reservoirs")
                    Case Core.DiagramMapTypes.ProductionNetwork
                        tab.Image = frmMainV2.Instance.GetFuturesImage("networkproduction")
                    Case Core.DiagramMapTypes.WaterInjectionNetwork
                        tab.Image = frmMainV2.Instance.GetFuturesImage("networkwaterinjection")
                    Case Core.DiagramMapTypes.GasInjectionNetwork
                        tab.Image = frmMainV2.Instance.GetFuturesImage("networkgasinjection")
                    Case Else
                        tab.Image = Nothing
                End Select
            End If

        End If
    End Sub

    ''' <summary>
    ''' Puts the default icons back on the reservoirs tab and on every non-production network tab.
    ''' Tabs of production networks are not touched here.
    ''' </summary>
    Friend Sub RefreshTabImagesWithOilColor()
        'Refresh the reservoir tab images that colored downstream of trans nodes
        Dim tab As EvvezoTabPageAdv = FindParentTab(ModelRepresented.MyReservoirsContainer)
        If tab IsNot Nothing Then
            tab.Image = frmMainV2.Instance.GetFuturesImage("reservoirs")
        End If
        For Each nwk In ModelRepresented.Networks
            ' Only non-producing networks are reset to their injection image. Tabs of producing
            ' networks keep their current image.
            If nwk.NetworkType <> FUTURES.Core.NetworkTypeList.ftProduction Then
                tab = FindParentTab(nwk)
                If tab IsNot Nothing Then
                    ' Only the water-injection diagram type gets the water icon. Every other
                    ' diagram type of a non-production network, for example GasInjectionNetwork,
                    ' gets the gas-injection icon.
                    tab.Image = frmMainV2.Instance.GetFuturesImage(If(nwk.DiagramMapType = Core.DiagramMapTypes.WaterInjectionNetwork, "networkwaterinjection", "networkgasinjection"))
                End If
            End If
        Next
    End Sub

#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Ignores events whose item is Nothing or that belong to another model. Only items
    ''' implementing IEntityWithMapGUI get a new map tab.
    ''' </summary>
    Private Sub Model_EntityAdded(e As Core.FUTURESEventArgs) Handles m_model.EntityAdded
        Try
            If e.Item IsNot Nothing AndAlso ModelRepresented Is e.Model Then
                Dim EntityWithMap = TryCast(e.Item, Core.IEntityWithMapGUI)
                If EntityWithMap IsNot Nothing Then
                    AddMapView(EntityWithMap)
                End If
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Goes through the entity overload of RemoveModelViewControl, so a removal raised while
    ''' refresh is suspended is queued rather than applied.
    ''' </summary>
    Private Sub Model_EntityRemoved(e As Core.FUTURESEventArgs) Handles m_model.EntityRemoved
        Try
            If (e.Item IsNot Nothing) AndAlso ModelRepresented Is e.Model Then
                Dim EntityWithMap = TryCast(e.Item, Core.IEntityWithMapGUI)
                If EntityWithMap IsNot Nothing Then
                    RemoveModelViewControl(EntityWithMap)
                End If
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex)
        End Try
    End Sub
    ''' <summary>
    ''' A changed map entity only has its tab caption and icon refreshed. The view inside the tab is
    ''' left as it is.
    ''' </summary>
    Private Sub Model_EntityChanged(e As Core.FUTURESEventArgs) Handles m_model.EntityChanged
        Try
            If Not e.Item Is Nothing Then
                If ModelRepresented Is e.Model Then
                    Dim EntityWithMap = TryCast(e.Item, Core.IEntityWithMapGUI)
                    If EntityWithMap IsNot Nothing Then
                        RefreshModelViewMapTab(EntityWithMap)
                    End If
                End If
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Events for other models are ignored. For this model, the caption and map tabs are refreshed
    ''' first. Then a StartDate change triggers only the asynchronous recalculation of reserves and
    ''' cumulatives at start, while any other property name triggers a full refresh of the approvals
    ''' table.
    ''' </summary>
    Private Sub fMainForm_ModelChanged(ByVal e As Core.FUTURESEventArgs)
        If ModelRepresented Is e.Model Then
            RefreshPropertiesFromModel()

            If e.PropertyName = "StartDate" Then
                m_MACTable.RefreshAllRowsReservesAndCumsAtStart_Async()
            Else
                m_MACTable.FullTableRefresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the model name into the control caption, then reconciles the map tabs, so a
    ''' model-changed event also picks up added or renamed maps.
    ''' </summary>
    Private Sub RefreshPropertiesFromModel()
        With ModelRepresented
            Me.Text = .Name
        End With
        Me.InitializeOrRefreshMaps()
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property ModelRepresented() As Core.Model
        Get
            Return Me.m_model
        End Get
    End Property

    ''' <summary>
    ''' When no tab is selected, the getter selects index 0 as a side effect, which can raise
    ''' SelectedIndexChanged. It returns the first ModelViewControl among the selected tab's
    ''' children, or Nothing.
    ''' </summary>
    Public ReadOnly Property ActiveView() As ModelViewControl
        Get
            If ModelTabControlAdv.SelectedTab Is Nothing Then
                ModelTabControlAdv.SelectedIndex = 0
            End If
            For Each ctrl As Object In ModelTabControlAdv.SelectedTab.Controls
                Dim view = TryCast(ctrl, ModelViewControl)
                If view IsNot Nothing Then
                    Return view
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Nothing when the active tab's view is not a map, for example the approvals table.
    ''' </summary>
    Friend ReadOnly Property ActiveMap As IModelViewMap
        Get
            Return TryCast(Me.ActiveView, IModelViewMap)
        End Get
    End Property

#End Region

#Region "Closing"

    ''' <summary>
    ''' Closing this control is turned into a request to close the whole model. If the model is
    ''' still live, CloseModel is called and this close is cancelled. The close only proceeds when
    ''' the model is Nothing, already closing, or deleted.
    ''' </summary>
    Private Sub ModelMainGUIControl_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' We prevent closing (de-activation of GUIControls) if the Model is closing or useful information is lost. 
            ' The call to CloseModel will force
            ' 1) handle Ending the ModelSession and work-recording. 
            ' 2) Deleting the Model's database if opened from "Current Model" file, or keeping the Database Model if opened from a "Worksession.FUTURES" file. 
            ' 3) Cleaning up the Model. 
            ' 4) If necessary, enter "Edit Mode" for child entities to allow users to retrieve information
            ' 5) Raising events to notify anyone who's subscribed to the event(s). 
            If ModelRepresented Is Nothing OrElse ModelRepresented.IsClosing OrElse ModelRepresented.IsDeleted Then Exit Sub
            frmMainV2.Instance.CloseModel(ModelRepresented, False)
            ' Cancels this close after the model close has been requested; the existing comment
            ' above lists what CloseModel does.
            e.Cancel = True
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex)
            Try
                If ModelRepresented IsNot Nothing AndAlso Not ModelRepresented.IsClosing AndAlso Not ModelRepresented.IsDeleted Then
                    ' If the close attempt failed and the model is still live, clearing suspension
                    ' re-runs InitializeOrRefreshMaps and raises GUIRefreshStateUpdated, so the
                    ' tabs are brought up to date again.
                    Me.IsGUIRefreshSuspended = False
                End If
            Catch ex2 As Exception
                Utilities.ErrorsFromGUI(False, ex2)
            End Try

        End Try
    End Sub

    ''' <summary>
    ''' Undoes both subscriptions: the main-form handler added in the constructor, and the
    ''' WithEvents model handlers, which detach when m_model becomes Nothing.
    ''' </summary>
    Private Sub ModelGUIControl_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        Try
            ' We get the situation where we're closing and in the midst of displaying a form that is still trying to refer to this Model. 
            If frmMainV2.Instance IsNot Nothing Then
                RemoveHandler frmMainV2.Instance.ModelChanged, AddressOf fMainForm_ModelChanged
            End If
            'This handler is added in New (perhaps other spots)
            If m_model IsNot Nothing Then
                m_model = Nothing
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex)
        End Try
    End Sub

#End Region

#Region "RefreshSuspension"
    ''' <summary>
    ''' Suspension does not freeze the tabs; it only redirects entity removals into the queue. Every
    ''' assignment of False runs InitializeOrRefreshMaps, even when the value was already False, and
    ''' every assignment raises GUIRefreshStateUpdated.
    ''' </summary>
    Friend Property IsGUIRefreshSuspended As Boolean
        Get
            Return m_IsGUIRefreshSuspended
        End Get
        Set(ByVal value As Boolean)
            m_IsGUIRefreshSuspended = value
            If Not m_IsGUIRefreshSuspended Then Me.InitializeOrRefreshMaps()
            RaiseEvent GUIRefreshStateUpdated(value)
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Select Case on the view's Type compares exact types. A NetworkMap tab makes its network the
    ''' model's ActiveNetwork and sets the well filter to the current node. A ReservoirsMap tab sets
    ''' the well filter to the current reservoir. Other views change neither value. The main menu's
    ''' visibility is updated on every selection change.
    ''' </summary>
    Private Sub ModelTabControlAdv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ModelTabControlAdv.SelectedIndexChanged
        Try
            Select Case Me.ActiveView.GetType
                Case GetType(NetworkMap)
                    Dim ActiveNet = TryCast(ActiveView, NetworkMap)
                    If ActiveNet IsNot Nothing Then
                        ModelRepresented.ActiveNetwork = ActiveNet.NetworkRepresented
                        frmMainV2.Instance.wellFilterOption = SelectWellForm.filterOptions.currentNode
                    End If
                Case GetType(ReservoirsMap)
                    frmMainV2.Instance.wellFilterOption = SelectWellForm.filterOptions.currentReservoir
            End Select
            frmMainV2.Instance.UpdateMenuVisibility()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new empty list when there is no active view, and otherwise whatever the active
    ''' view reports.
    ''' </summary>
    Friend ReadOnly Property GetSelectedEntities As List(Of Core.EntityInModel)
        Get
            If Me.ActiveView IsNot Nothing Then
                Return Me.ActiveView.GetSelectedEntities
            Else
                Return New List(Of Core.EntityInModel)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Sorted and de-duplicated by SortedSet: two selected entities both named "A" give a single
    ''' "A".
    ''' </summary>
    Friend Function GetSortedNamesOfSelectedEntities() As SortedSet(Of String)
        Return New SortedSet(Of String)(GetSelectedEntities.Select(Function(x) x.Name))
    End Function

    ''' <summary>
    ''' Forwards to the active view. Setting the value when there is no active view is ignored.
    ''' </summary>
    Friend Property ActiveEntity() As Core.EntityInModel
        Get
            If Me.ActiveView IsNot Nothing Then
                Return Me.ActiveView.ActiveEntity
            End If
            Return Nothing
        End Get
        Set(ByVal value As Core.EntityInModel)
            If Me.ActiveView IsNot Nothing Then
                Me.ActiveView.ActiveEntity = value
            End If
        End Set
    End Property
#Region "Edit Methods"

#Region "Cut, Copy, Paste and Delete"

    ''' <summary>
    ''' Runs only when something is selected, a view is active and the user confirms. All deletions
    ''' are grouped in one UserEdit, for example "Deletion of 3 items", and submitted once, so a
    ''' single undo covers them. An entity already flagged IsDeleted when it is reached is skipped.
    ''' </summary>
    Friend Overrides Sub DeleteSelectedItems()
        Dim lstEntitiesToDelete As List(Of Core.EntityInModel) = GetSelectedEntities
        If lstEntitiesToDelete IsNot Nothing AndAlso lstEntitiesToDelete.Any AndAlso ActiveView IsNot Nothing AndAlso CheckIfDeletionIsOkay(lstEntitiesToDelete) Then
            Dim cTotalUserEdit As New Core.UserEdit(ModelRepresented, "Deletion of " & lstEntitiesToDelete.Count.ToString & " items")

            For Each nextEntity In lstEntitiesToDelete
                If Not nextEntity.IsDeleted Then nextEntity.Delete(cTotalUserEdit)
            Next

            cTotalUserEdit.SubmitGroupToDbForUndoChanges()
            ModelRepresented.RaiseUserActionCompletedEvent(Me)
        End If
    End Sub

    ''' <summary>
    ''' An empty or Nothing list passes without asking. A list containing the head node is refused
    ''' with a warning. Otherwise the user confirms through a Yes/No box whose default is No. The
    ''' wording uses the first entity's type for the whole list: two Reservoirs with five
    ''' sub-entities give "Do you wish to delete 2 Reservoir(s) with 5 well(s)?".
    ''' </summary>
    Private Function CheckIfDeletionIsOkay(entityList As List(Of Core.EntityInModel)) As Boolean
        If entityList Is Nothing OrElse entityList.Count = 0 Then
            Return True
        ElseIf Core.Utilities.IsHeadNodeInList(entityList) Then
            EvvezoTaskDialog.EvvezoMessageBox.Show("The head node cannot be deleted.", "Delete Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        Else
            Dim className As String = entityList.First.GetType.Name
            Dim subEntitiesCount As Integer = Core.Utilities.GetSubEntitiesCount(entityList)
            Dim msg As String
            If subEntitiesCount > 0 Then
                Dim subEntityType As String
                ' The sub-entity wording depends on the exact type of the first entity only; any
                ' type other than Node or Reservoir gets the generic wording.
                Select Case entityList.First.GetType
                    Case GetType(Core.Node)
                        subEntityType = "sub-node(s) or well(s)"
                    Case GetType(Core.Reservoir)
                        subEntityType = "well(s)"
                    Case Else
                        subEntityType = "dependent item(s)"
                End Select

                msg = "Do you wish to delete " & entityList.Count.ToString & " " & className & "(s) with " & subEntitiesCount.ToString & " " & subEntityType & "?"
            Else
                msg = "Do you wish to delete " & entityList.Count.ToString & " " & className & "(s)?"
            End If

            If EvvezoTaskDialog.EvvezoMessageBox.Show(msg, "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' The internal clipboard is cleared first, so the earlier cut or copy is discarded even when
    ''' this cut ends up not allowed. An empty selection sets the status to nothing. When the active
    ''' view refuses the cut, the clipboard stays empty and the status keeps its previous value.
    ''' </summary>
    Friend Overrides Sub CutSelectedItems()
        Core.FUTUREApplication.Instance.EntitiesInClipboard.Clear()

        Dim listToDelete As List(Of Core.EntityInModel) = Me.GetSelectedEntities

        If listToDelete Is Nothing OrElse listToDelete.Count = 0 Then
            Core.FUTUREApplication.Instance.CutCopyStatus = Core.CutCopyStates.ftNothing
            Exit Sub
        End If

        If IsCutAllowed() Then
            For Each nextEntity In listToDelete
                nextEntity.AddToClipboard()
            Next
            Core.FUTUREApplication.Instance.CutCopyStatus = Core.CutCopyStates.ftCut
            ' Only the session marker goes onto the Windows clipboard for a cut.
            ' IsCopyPasteFromSameSessionID needs that marker before any paste is accepted.
            My.Computer.Clipboard.SetData(frmMainV2.FUTUREDataFormat.Name, New frmMainV2.SerializableSessionID)
        End If
    End Sub

    Private Function IsCutAllowed() As Boolean
        If ActiveView IsNot Nothing AndAlso ActiveView.IsCutAllowed Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Unlike cut, copy does not ask the view for permission. It also places the view's clipboard
    ''' data, together with the session marker, on the Windows clipboard.
    ''' </summary>
    Friend Overrides Sub CopySelectedItems()
        Core.FUTUREApplication.Instance.EntitiesInClipboard.Clear()

        Dim listToCopy As List(Of Core.EntityInModel) = GetSelectedEntities
        If listToCopy Is Nothing OrElse listToCopy.Count = 0 Then
            Core.FUTUREApplication.Instance.CutCopyStatus = Core.CutCopyStates.ftNothing
            Exit Sub
        End If

        For Each nextEntity In listToCopy
            nextEntity.AddToClipboard()
        Next

        Core.FUTUREApplication.Instance.CutCopyStatus = Core.CutCopyStates.ftCopy
        CopySelectionAsTextToWindowsClipboard()
    End Sub

    ''' <summary>
    ''' The marker is added to the view's own data object, so a single SetDataObject carries both
    ''' the view's data and the marker a later paste checks. Without an active view, the Windows
    ''' clipboard is left untouched.
    ''' </summary>
    Private Sub CopySelectionAsTextToWindowsClipboard()
        If ActiveView IsNot Nothing Then
            Dim data As DataObject = ActiveView.GetDataForWindowsClipboard()
            data.SetData(frmMainV2.Instance.FUTUREDataFormat.Name, New frmMainV2.SerializableSessionID)
            My.Computer.Clipboard.SetDataObject(data)
        End If
    End Sub

    ''' <summary>
    ''' A normal paste includes sub-entities; PasteUnaccompanied passes False instead.
    ''' </summary>
    Friend Overrides Sub PasteFromClipboard()
        Paste_INTERNAL(True)
    End Sub

    ''' <summary>
    ''' Copies the diagram settings of the first clipboard entity onto each selected entity that has
    ''' PictogramProps; selected entities without them are skipped. The changes are grouped under
    ''' one "Paste formatting" undo entry.
    ''' </summary>
    Friend Sub PasteEntityFormat()
        'Provide the entity on clipboard to copy the diagram elements
        Dim oEntCopiedFrom As Core.IEntityWithPrimaryDiagram = TryCast(Core.FUTUREApplication.Instance.EntitiesInClipboard.FirstOrDefault, Core.IEntityWithPrimaryDiagram)
        ' The null-conditional operator yields Nothing when the clipboard is empty or its first
        ' entity is not an IEntityWithPrimaryDiagram, and both cases end here.
        If oEntCopiedFrom?.PictogramProps Is Nothing Then
            EvvezoTaskDialog.EvvezoMessageBox.Show("Clipboard is empty, or entity does not have diagram properties.", "Paste Failed")
            Exit Sub
        End If
        'Paste the clipboard diagram entity properties over the selected entities
        Dim lstEntitiesToPasteTo As List(Of Core.EntityInModel) = GetSelectedEntities
        Dim lstDestinationEntities As New List(Of Core.IEntityWithPrimaryDiagram)
        For Each nextEntity In lstEntitiesToPasteTo
            Dim oEntToPasteTo As Core.IEntityWithPrimaryDiagram = TryCast(nextEntity, Core.IEntityWithPrimaryDiagram)
            If oEntToPasteTo?.PictogramProps IsNot Nothing Then
                lstDestinationEntities.Add(oEntToPasteTo)
            End If
        Next
        If lstDestinationEntities.Count = 0 Then
            EvvezoTaskDialog.EvvezoMessageBox.Show("There is no entity selected to paste to, or selected entity does not have diagram properties.", "Paste Failed")
            Exit Sub
        End If
        Dim cTotalUserEdit As New Core.UserEdit(ModelRepresented, "Paste formatting")
        For Each oEntToPasteTo In lstDestinationEntities

            'Add the evidence of the undo
            Try
                ' If recording the undo entry throws, the exception is dropped and the formatting
                ' is still copied.
                cTotalUserEdit.AddIndividualEdit(DirectCast(oEntToPasteTo, Core.EntityInModel))
            Catch ex As Exception

            End Try
            'Each entity has its own list of details, perform detail copy from each.
            oEntCopiedFrom.PictogramProps.CopySettingsTo(oEntToPasteTo.PictogramProps)

        Next
        cTotalUserEdit.SubmitGroupToDbForUndoChanges()
    End Sub
    ''' <summary>
    ''' Allowed only after a copy. After a cut, or with no cut or copy status, the user is told to
    ''' use Paste instead.
    ''' </summary>
    Friend Overrides Sub PasteUnaccompanied()
        If Core.FUTUREApplication.Instance.CutCopyStatus = Core.CutCopyStates.ftCopy Then
            Paste_INTERNAL(False)
        Else
            EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, "The entity in the clipboard was cut, not copied. Please use Paste instead.", "", "Paste Unaccompanied Failed", "")
        End If
    End Sub

    ''' <summary>
    ''' Refuses an empty internal clipboard, and refuses data whose session marker does not match
    ''' this application's session. The active entity is read before the paste and assigned back
    ''' afterwards, so the view ends with the same active entity it started with.
    ''' </summary>
    Private Sub Paste_INTERNAL(ByVal IncludeSubEntities As Boolean)
        If Core.FUTUREApplication.Instance.EntitiesInClipboard.Count = 0 Then
            EvvezoTaskDialog.EvvezoMessageBox.Show("Clipboard is empty.", "Paste", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If IsCopyPasteFromSameSessionID() Then
            Dim currentActiveEntity As Core.EntityInModel = ActiveEntity
            PasteClipboardEntitiesTo(currentActiveEntity, IncludeSubEntities)
            ActiveEntity = currentActiveEntity
        Else
            EvvezoTaskDialog.EvvezoMessageBox.Show("Copy and paste between different sessions of FUTURES is not supported. Please open the two FUTURES models in the same FUTURES application window.",
                                                     "FUTURE", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' True only when the Windows clipboard holds the custom format and its SessionID equals the
    ''' current application's. If another program overwrites the Windows clipboard after a copy
    ''' here, the marker is gone. The paste is then refused, even though the internal clipboard
    ''' still holds entities.
    ''' </summary>
    Private Function IsCopyPasteFromSameSessionID() As Boolean
        ' Check if the clipboard contains data from the same FUTURES process (only data copied in same process can be copied) 
        Dim data As IDataObject = My.Computer.Clipboard.GetDataObject

        If data.GetDataPresent(frmMainV2.Instance.FUTUREDataFormat.Name) Then
            If String.Equals(DirectCast(data.GetData(frmMainV2.Instance.FUTUREDataFormat.Name), frmMainV2.SerializableSessionID).SessionID,
                             Core.FUTUREApplication.Instance.SessionID) Then
                Return True
            Else
                Return False
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Scenario names that already match pass at once. A source model with exactly one scenario is
    ''' mapped without showing a dialog. Any other mismatch shows a message and then a modal mapping
    ''' dialog, and only OK lets the paste continue.
    ''' </summary>
    Friend Function CheckScenarioMapping(ByVal sourceModel As Core.Model) As Boolean
        If sourceModel.ScenarioNamesMatch(ModelRepresented) Then
            Return True
        ElseIf sourceModel.Scenarios.Count = 1 Then
            'When working with old models where the scenario names were not kept consistenct
            'We'll try to be accommodating an map the one existing onto the options that we have
            Using oScenarioMap = New MapScenarioNames(sourceModel, ModelRepresented)
                ' The mapping form is created but never shown. Only StoreScenarioMapping and Close
                ' are used, and Using disposes it.
                oScenarioMap.StoreScenarioMapping()
                oScenarioMap.Close()
                Return True
            End Using
        End If
        'Otherwise, we'll have to have a "to be gotten" frm to map the scenarios
        EvvezoTaskDialog.EvvezoMessageBox.Show("Models contain mismatched scenarios. Please assign corresponding scenarios.", "Multi-scenario mismatch")
        Using oScenarioMap = New MapScenarioNames(sourceModel, ModelRepresented)
            If oScenarioMap.ShowDialog(frmMainV2.Instance) = Windows.Forms.DialogResult.OK Then
                Return True
            Else
                Return False
            End If
        End Using

    End Function
    ''' <summary>
    ''' Names the paste's undo group after the first clipboard entity. One entity gives "Pasting
    ''' Well1"; three Nodes give "Pasting 3 Nodes". When the first entity comes from another model
    ''' M, " (from M)" is appended.
    ''' </summary>
    Private Function CreateUserEditForPaste() As Core.UserEdit
        ' Paste_INTERNAL already stops on an empty clipboard, so this exception is reached only by
        ' other callers.
        If Core.FUTUREApplication.Instance.EntitiesInClipboard.Count = 0 Then Throw New Core.FUTUREException("Attempted to Paste but FUTURES clipboard is empty.")

        Dim firstEntity As Core.EntityInModel = Core.FUTUREApplication.Instance.EntitiesInClipboard.First

        Dim UndoGroupName As String
        If Core.FUTUREApplication.Instance.EntitiesInClipboard.Count = 1 Then
            UndoGroupName = "Pasting " & firstEntity.Name
        Else
            UndoGroupName = "Pasting " & Core.FUTUREApplication.Instance.EntitiesInClipboard.Count.ToString & " " & firstEntity.GetType.Name & "s"
        End If

        If ModelRepresented IsNot firstEntity.ParentModel Then ' Model copied FROM
            UndoGroupName = UndoGroupName & " (from " & firstEntity.ParentModel.Name & ")"
        End If

        Return New Core.UserEdit(ModelRepresented, UndoGroupName)
    End Function

    ''' <summary>
    ''' Pastes the whole clipboard under one undo group in stages: scenario mapping, the
    ''' cut-versus-approval check, one overwrite-or-copy decision, and each entity pasted with its
    ''' errors collected. After all pastes, step-parent and planned-change links that could not be
    ''' set are resolved by node name. The final block resets the application-wide paste state.
    ''' </summary>
    Private Sub PasteClipboardEntitiesTo(ByVal DestinationEntity As Core.EntityInModel, ByVal IncludeSubEntities As Boolean)
        ' The source model is taken from the first clipboard entity. Scenario mapping, the
        ' completed event for a cut, and the final reset all refer to that model.
        Dim sourceModel As Core.Model = Core.FUTUREApplication.Instance.EntitiesInClipboard.First.ParentModel

        Try
            If Not CheckScenarioMapping(sourceModel) Then Exit Sub

            Dim cTotalUserEdit As Core.UserEdit = CreateUserEditForPaste()

            Dim ErrorsForMB As String = ""

            Dim listOfEntitiesFromClipboard As New List(Of Core.EntityInModel)
            ' The loops below iterate this copy rather than the application's clipboard list
            ' itself.
            listOfEntitiesFromClipboard.AddRange(Core.FUTUREApplication.Instance.EntitiesInClipboard)

            ' Reinitialize any notices of total paste required
            Core.FUTUREApplication.Instance.NodesMissingStepParentAfterPaste.Clear()
            Core.FUTUREApplication.Instance.PlannedChangesMissingNewParentOrStepAfterPaste.Clear()

            ' For a cut, every entity with an approved or submitted entity (itself, a dependant or
            ' a lower entity) prompts the user. Yes switches the whole paste to a copy by changing
            ' the application-wide status. No abandons the paste before anything is pasted. The
            ' loop keeps checking, so two approved entities prompt twice.
            If Core.FUTUREApplication.Instance.CutCopyStatus = Core.CutCopyStates.ftCut Then
                For Each nextEntityInClipboard As Core.EntityInModel In listOfEntitiesFromClipboard
                    If nextEntityInClipboard.ApprovedMeOrDependentOrLowerEntity IsNot Nothing Then
                        If EvvezoTaskDialog.ShowYesNoPrompt(frmMainV2.Instance, "You cannot 'Cut' because a selected entity is submitted or approved. Do you want to proceed with a 'Copy' instead?", True, "Do you want to 'Copy' instead?", "Cut Operation Cannot Proceed") Then
                            ' Okay, we will 'Copy' for the user instead of Cut. 
                            Core.FUTUREApplication.Instance.CutCopyStatus = Core.CutCopyStates.ftCopy
                        Else
                            Exit Sub
                        End If

                    End If
                Next
            End If

            ' Only the first entity whose name and type already exist in this model prompts. That
            ' answer, held in OverwriteOrCreateCopyStatus, applies to every later duplicate in
            ' this paste. With no clash, the status keeps its value from before.
            For Each nextEntityInClipboard In listOfEntitiesFromClipboard
                If ModelRepresented.EntityFoundFromNameAndType(nextEntityInClipboard.Name, nextEntityInClipboard.GetType, False) IsNot Nothing Then
                    UpdateOverwriteOrCreateCopy(ModelRepresented, nextEntityInClipboard)
                    Exit For
                End If
            Next

            ' Each entity is pasted in its own Try, so one failure is logged and listed while the
            ' rest are still pasted.
            For Each nextEntityInClipboard In listOfEntitiesFromClipboard
                Try
                    'If the two are the same type, then attempt to paste, else, attempt to paste it as is
                    If DestinationEntity Is Nothing OrElse Not nextEntityInClipboard.IsValidForPaste(DestinationEntity) Then
                        nextEntityInClipboard.PasteToModel(ModelRepresented, Core.FUTUREApplication.Instance.CutCopyStatus, cTotalUserEdit, IncludeSubEntities)
                        ' Exact-type check: only an HCField pasted into the model, not onto an
                        ' entity, reaches the question of deleting the original after a cut.
                        If nextEntityInClipboard.GetType Is GetType(Core.HCField) Then
                            'Special case, we just cut a field, check to see if the user wants to delete the original
                            'Inform if there are wells on the field... forecasting will lose wells with the removal 
                            'The choice of new root reservoir is to be guided by the user when wells remain
                            If Core.FUTUREApplication.Instance.CutCopyStatus = Core.CutCopyStates.ftCut Then
                                With DirectCast(nextEntityInClipboard, Core.HCField)
                                    ' OrElse means a field without reservoirs is deleted at once,
                                    ' without asking. A field with reservoirs is deleted only if
                                    ' the user answers Yes.
                                    If .Reservoirs.Count = 0 OrElse EvvezoTaskDialog.ShowYesNoPrompt(frmMainV2.Instance, String.Format("Do you wish to remove the Field '{0}' from the Model '{1}'?", nextEntityInClipboard.Name, nextEntityInClipboard.ParentModel.Name) &
                                                                      "You will lose all the reservoirs and wells, since these are not copied when a Field is cut and pasted.",
                                                                      False, "Remove Field?", "Confirm Cut") Then nextEntityInClipboard.Delete()
                                End With
                            End If
                        End If
                    Else
                        nextEntityInClipboard.PasteToEntity(DestinationEntity, Core.FUTUREApplication.Instance.CutCopyStatus, cTotalUserEdit, IncludeSubEntities)
                    End If
                Catch ex3 As Exception ' Something may go wrong with one of the pastes, perhaps as a result of different nomenclatures between models. 
                    ' The error is logged with the entity's name, and that name is added on its
                    ' own line to the summary shown once after the loop.
                    Core.Utilities.ErrorsFromCoreApp(False, ex3, "Error when pasting '" & nextEntityInClipboard.Name & "'.")
                    With nextEntityInClipboard
                        ErrorsForMB = ErrorsForMB & nextEntityInClipboard.Name & ControlChars.Lf
                    End With
                End Try
            Next

            If Not String.IsNullOrWhiteSpace(ErrorsForMB) Then
                EvvezoTaskDialog.EvvezoMsgBox("Errors encountered when pasting the following. See Session Log for more details. " & ControlChars.Lf & ErrorsForMB, MsgBoxStyle.Exclamation, "Errors during Pasting")
            End If

            Dim ErrorsOfLost = ""
            ' Finalize and lost fT's if one parent was an empty fT waiting for subNode.
            For Each parentNodeInvolvedInInitialPaste In Core.FUTUREApplication.Instance.NodesMissingStepParentAfterPaste
                Dim stepParentFound As Core.Node = ModelRepresented.NodeFoundFromName(parentNodeInvolvedInInitialPaste.NameMissed, True)
                If stepParentFound IsNot Nothing Then
                    parentNodeInvolvedInInitialPaste.ForNode.StepParentNode = stepParentFound
                Else
                    Core.LogEntry.WriteToLog(parentNodeInvolvedInInitialPaste.ForNode.Name & " - PROBLEM - unable to find step-parent Node '" & parentNodeInvolvedInInitialPaste.NameMissed & "'", False, ModelRepresented, Core.LogEntryTypes.Input_Error)
                    ErrorsOfLost = ErrorsOfLost & parentNodeInvolvedInInitialPaste.ForNode.Name & ControlChars.Lf
                End If
            Next

            ' IsStepParent decides whether the found node becomes the planned change's new
            ' step-parent or its new parent node. Names that cannot be found are logged and listed
            ' in the same way.
            For Each plannedChangeMissingLink In Core.FUTUREApplication.Instance.PlannedChangesMissingNewParentOrStepAfterPaste
                Dim nodeFound As Core.Node = ModelRepresented.NodeFoundFromName(plannedChangeMissingLink.NameMissed, True)
                If nodeFound IsNot Nothing Then
                    If plannedChangeMissingLink.IsStepParent Then
                        plannedChangeMissingLink.ForPlannedChangeProperties.NewStepParent = nodeFound
                    Else
                        plannedChangeMissingLink.ForPlannedChangeProperties.NewParentNode = nodeFound
                    End If
                Else
                    Dim nodeTitle As String
                    If plannedChangeMissingLink.IsStepParent Then
                        nodeTitle = "Step-Parent"
                    Else
                        nodeTitle = "Parent"
                    End If
                    Core.LogEntry.WriteToLog(plannedChangeMissingLink.ForPlannedChangeProperties.Name & " - PROBLEM - unable to find new " & nodeTitle & " Node '" & plannedChangeMissingLink.NameMissed & "'", False, ModelRepresented, Core.LogEntryTypes.Input_Error)
                    ErrorsOfLost = ErrorsOfLost & plannedChangeMissingLink.ForPlannedChangeProperties.Name & ControlChars.Lf
                End If
            Next

            ' Submitted once, after all pastes and relinking, so the whole paste forms one undo
            ' group.
            cTotalUserEdit.SubmitGroupToDbForUndoChanges()

            If Not String.IsNullOrWhiteSpace(ErrorsOfLost) Then
                EvvezoTaskDialog.EvvezoMsgBox("Some settings were lost when pasting the following. See Session Log for more details. " & ControlChars.Lf & ErrorsOfLost, MsgBoxStyle.Information, "Settings lost during Pasting")
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try

        ' This runs after the Try even when an exception was caught and reported. The model's
        ' completed event is raised for every paste.
        ModelRepresented.RaiseUserActionCompletedEvent(Me)

        ' After a cut the status returns to nothing. When the cut came from another model, that
        ' model also raises its completed event.
        If Core.FUTUREApplication.Instance.CutCopyStatus = Core.CutCopyStates.ftCut Then
            Core.FUTUREApplication.Instance.CutCopyStatus = Core.CutCopyStates.ftNothing
            If sourceModel IsNot ModelRepresented Then sourceModel.RaiseUserActionCompletedEvent(Me)
        End If
        ' Resetting to Unspecified means the next paste that meets a duplicate name asks again.
        Core.FUTUREApplication.Instance.OverwriteOrCreateCopyStatus = Core.OverwriteOrCreateCopyStates.Unspecified
        Core.FUTUREApplication.Instance.NodesMissingStepParentAfterPaste.Clear()
        Core.FUTUREApplication.Instance.PlannedChangesMissingNewParentOrStepAfterPaste.Clear()
        sourceModel.UseScenarioMappingForGUICopy = False

    End Sub

    ''' <summary>
    ''' Sets the application-wide choice that the paste steps read for duplicate names. An entity
    ''' whose ParentModel is this control's model always becomes a copy, without a prompt. From
    ''' another model, Yes means overwrite and No means create a copy.
    ''' </summary>
    Private Sub UpdateOverwriteOrCreateCopy(ByVal DestinationModel As Core.Model, ByVal entityPasted As Core.EntityInModel)
        ' Copy of entity with same name already exists in Model. 
        If entityPasted.ParentModel Is ModelRepresented Then
            ' We are copying an element in the same model. The new element is going to be a Copy. 
            Core.FUTUREApplication.Instance.OverwriteOrCreateCopyStatus = Core.OverwriteOrCreateCopyStates.CreateCopy
        ElseIf EvvezoTaskDialog.ShowYesNoPrompt(frmMainV2.Instance,
                                            String.Format("'{0}' already exists. Would you like to overwrite the existing {1}? Selecting 'No' will create a copy. ", entityPasted.Name, entityPasted.GetType) &
                                            "The same action (copy or overwrite) will also be applied to any similar duplicates encountered in this Paste operation",
                                            True, "Paste - Overwrite existing items?", "Paste") Then
            Core.FUTUREApplication.Instance.OverwriteOrCreateCopyStatus = Core.OverwriteOrCreateCopyStates.Overwrite
        Else
            Core.FUTUREApplication.Instance.OverwriteOrCreateCopyStatus = Core.OverwriteOrCreateCopyStates.CreateCopy
        End If
    End Sub

#End Region
#End Region

#Region "ContextMenuStrip"
    ''' <summary>
    ''' Common items are enabled first; the active view can then adjust the same menu for its own
    ''' needs.
    ''' </summary>
    Private Sub BaseModelContextMenuStrip_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles BaseModelContextMenuStrip.Opening
        Try
            ' First, set the wide range of common entries in the base menu strip. 
            SetBaseContextMenuStripEnabling()
            ' Then let the individual Model view control customize the ContextMenuStrip using internal member variables. 
            ActiveView.ViewSpecificContextMenu_Opening(sender, e)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cut, copy and delete are enabled and then turned off for an empty selection. The three paste
    ''' items depend only on whether the internal clipboard has entities; the session marker is not
    ''' checked here. The edit captions follow the selection count. Three selected entities whose
    ''' first is a Well give "Edit selected Wells", using the first entity's type name for all of
    ''' them.
    ''' </summary>
    Private Sub SetBaseContextMenuStripEnabling()
        Dim lstSelected As List(Of Core.EntityInModel) = GetSelectedEntities

        CutMenuItem.Enabled = True
        CopyMenuItem.Enabled = True
        DeleteMenuItem.Enabled = True

        If Core.FUTUREApplication.Instance.EntitiesInClipboard.Any Then
            PasteMenuItem.Enabled = True
            PasteWithoutSubentitiesToolStripMenuItem.Enabled = True
            PasteFormatToolStripMenuItem.Enabled = True
        Else
            PasteMenuItem.Enabled = False
            PasteWithoutSubentitiesToolStripMenuItem.Enabled = False
            PasteFormatToolStripMenuItem.Enabled = False
        End If

        Select Case lstSelected.Count
            Case 0
                EditItemsMenuItem.Text = "Edit item"
                EditItemsInTableMenuItem.Text = "Edit item using Table"
                CutMenuItem.Enabled = False
                CopyMenuItem.Enabled = False
                DeleteMenuItem.Enabled = False
            Case 1
                EditItemsMenuItem.Text = "Edit '" & lstSelected.First.Name & "'"
                EditItemsInTableMenuItem.Text = "Edit '" & lstSelected.First.Name & "' using Table"
            Case Else
                EditItemsMenuItem.Text = "Edit selected " & lstSelected.First.GetType.Name & "s"
                EditItemsInTableMenuItem.Text = "Edit selected " & lstSelected.First.GetType.Name & "s using Table"
        End Select

    End Sub

    ''' <summary>
    ''' Passes the current selection to the main form's editor.
    ''' </summary>
    Private Sub EditItemsMenuItem_Click(sender As Object, e As EventArgs) Handles EditItemsMenuItem.Click
        Try
            frmMainV2.Instance.GUIEditEntities(GetSelectedEntities)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same as the plain edit item, but passes True so the main form edits the selection using a
    ''' table.
    ''' </summary>
    Private Sub EditItemsInTableMenuItem_Click(sender As Object, e As EventArgs) Handles EditItemsInTableMenuItem.Click
        Try
            frmMainV2.Instance.GUIEditEntities(GetSelectedEntities, True)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' One handler for three menu items. The entity type is resolved from the clicked item's text,
    ''' and an unrecognised item does nothing. The active entity is passed on to the select form.
    ''' </summary>
    Private Sub EditEntitiesMenuItem_Click(sender As Object, e As EventArgs) Handles EditWellsToolStripMenuItem.Click, EditPlannedChangesToolStripMenuItem.Click, EditCurbsToolStripMenuItem.Click
        Try
            Dim EntityType As Type = Utilities.GetEntityTypeFromToolStripItemText(sender)
            If EntityType Is Nothing Then Exit Sub
            frmMainV2.Instance.ShowSelectForm(EntityType, False, ActiveEntity)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by every "Add" menu item. The entity type again comes from the item's text, and
    ''' Nothing is ignored.
    ''' </summary>
    Private Sub AddNewEntityMenuItem_Click(sender As Object, e As EventArgs) Handles AddCategorizationMenuItem.Click, AddActivityGroup.Click, AddWellElementMenuItem.Click, AddHCFieldMenuItem.Click,
                                                                                     AddReservoirMenuItem.Click, AddInterTankFlowMenuItem.Click, AddNetworkMenuItem.Click, AddProductionInjectionLinkToolStripMenuItem.Click,
                                                                                     AddNodeMenuItem.Click, AddCurbMenuItem.Click, AddPlannedChangeMenuItem.Click, AddReportingGroupMenuItem.Click, AddWorkSequenceMenuItem.Click,
                                                                                     AddRecurrentPaymentMenuItem.Click, AddSpreadsheetCalculationMenuItem.Click
        Try
            Dim EntityType As Type = Utilities.GetEntityTypeFromToolStripItemText(sender)
            If EntityType Is Nothing Then Exit Sub
            frmMainV2.Instance.GUIAddNewEntity(EntityType)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each menu wrapper here reports failures through ErrorsFromGUI with True, while the model
    ''' event handlers above pass False.
    ''' </summary>
    Private Sub CutMenuItem_Click(sender As Object, e As EventArgs) Handles CutMenuItem.Click
        Try
            CutSelectedItems()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    Private Sub CopyMenuItem_Click(sender As Object, e As EventArgs) Handles CopyMenuItem.Click
        Try
            CopySelectedItems()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    Private Sub PasteMenuItem_Click(sender As Object, e As EventArgs) Handles PasteMenuItem.Click
        Try
            PasteFromClipboard()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    Private Sub PasteWithoutSubentitiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteWithoutSubentitiesToolStripMenuItem.Click
        Try
            PasteUnaccompanied()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    Private Sub PasteFormatToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteFormatToolStripMenuItem.Click
        Try
            PasteEntityFormat()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    Private Sub DeleteMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteMenuItem.Click
        Try
            DeleteSelectedItems()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' One handler for both forecast items; the sender decides whether historical profiles are
    ''' added. The wait cursor is restored in Finally, even when charting throws.
    ''' </summary>
    Private Sub ViewForecastMenuItem_Click(sender As Object, e As EventArgs) Handles ViewForecastMenuItem.Click, ViewForecastHistoricalMenuItem.Click
        Try
            Utilities.SetMicePointers(Cursors.WaitCursor)
            If sender Is ViewForecastHistoricalMenuItem Then
                DisplayChartOfSelectedItems(GetSelectedEntities, True)
            Else
                DisplayChartOfSelectedItems(GetSelectedEntities, False)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        Finally
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Sub
    ''' <summary>
    ''' Needs the database run the model was opened from and a non-empty selection. Without either,
    ''' the "No profiles found" message is shown.
    ''' </summary>
    Private Sub DisplayChartOfSelectedItems(ByVal entitiesToPlot As List(Of Core.EntityInModel), ByVal IsHistoricalNeeded As Boolean)
        Dim DatabaseRun As Core.DatabaseRun = ModelRepresented.DatabaseRunOpenedFrom
        Dim frmChart As frmFutureProfileChart
        Dim HasProfiles As Boolean = False

        If DatabaseRun IsNot Nothing AndAlso entitiesToPlot.Any Then

            frmChart = New frmFutureProfileChart
            ' The chart is told that all plotted entities share the first entity's type.
            frmChart.SingleTypeOfEntities = entitiesToPlot.First.GetType

            ' The typed loop variable converts each selected entity to
            ' EntityInModelWithForecastProfile; an entity of any other type throws, and the caller
            ' reports the error.
            For Each nextEntity As Core.EntityInModelWithForecastProfile In entitiesToPlot
                ' Or rather than OrElse, so AddProfilesForOneEntity still runs for every entity
                ' after one has already returned True.
                HasProfiles = HasProfiles Or frmChart.AddProfilesForOneEntity(DatabaseRun, nextEntity.Name)

                If IsHistoricalNeeded Then
                    Dim HistoricalRes As Core.DatabaseProductionProfile = nextEntity.HistoricalProductionProfile
                    ' Historical data counts only when a profile exists and does not report
                    ' NoDataFound; a single such profile is enough to show the chart.
                    If HistoricalRes IsNot Nothing AndAlso Not HistoricalRes.NoDataFound Then
                        HasProfiles = True
                        frmChart.AddProfilesForOneEntity(HistoricalRes)
                    End If
                End If

            Next
        End If


        If HasProfiles Then
            frmChart.ShowOnMainForm(frmMainV2.Instance.ChartsDockPage)
        Else
            EvvezoTaskDialog.EvvezoMessageBox.Show("No profiles found for the requested chart.", "View Profiles Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
    Private Sub ViewForecastWithMenuItem_Click(sender As Object, e As EventArgs) Handles ViewForecastWithMenuItem.Click
        Try
            Utilities.SetMicePointers(Cursors.WaitCursor)
            ' The forecast selection form receives the sorted, de-duplicated names of the
            ' selection.
            frmMainV2.Instance.ShowForecastSelectionForm(ModelRepresented, GetSortedNamesOfSelectedEntities)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        Finally
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Sub
    Private Sub ViewLowerForecastsMenuItem_Click(sender As Object, e As EventArgs) Handles ViewLowerForecastsMenuItem.Click
        Try
            Utilities.SetMicePointers(Cursors.WaitCursor)
            If ActiveEntity IsNot Nothing Then
                Dim listNoms As New SortedSet(Of String)
                ' Collects the names of the active entity's first-generation sub-profiles.
                ' SortedSet sorts them and merges duplicates before the selection form is shown.
                For Each nextProfile In ActiveEntity.SubProfilesInFirstGeneration
                    listNoms.Add(nextProfile.Name)
                Next
                frmMainV2.Instance.ShowForecastSelectionForm(ModelRepresented, listNoms)
            Else
                EvvezoTaskDialog.EvvezoMessageBox.Show("There is no active entity selected.", "View Profiles Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        Finally
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Sub
    ''' <summary>
    ''' Plots flow-pressure curves at the first date for each selected entity. As with the profile
    ''' chart, this needs the database run the model was opened from and a non-empty selection.
    ''' </summary>
    Private Sub ViewFPRMenuItem_Click(sender As Object, e As EventArgs) Handles ViewFPRMenuItem.Click
        Try
            Utilities.SetMicePointers(Cursors.WaitCursor)

            Dim DatabaseRun As Core.DatabaseRun = ModelRepresented.DatabaseRunOpenedFrom
            Dim lstEntities As List(Of Core.EntityInModel) = Me.GetSelectedEntities
            Dim frmChart As frmFutureFPRChart = Nothing
            Dim HasProfiles As Boolean = False

            If DatabaseRun IsNot Nothing AndAlso lstEntities.Count > 0 Then

                frmChart = New frmFutureFPRChart
                ' Metric units are chosen only when Units is exactly "Metric"; any other value
                ' leaves the chart's default.
                If ModelRepresented.Units = "Metric" Then
                    frmChart.IsMetricUnits = True
                End If
                For Each EntInt As Core.EntityInModel In lstEntities
                    ' CType throws for a selected entity that is not an
                    ' EntityInModelWithForecastProfile, and the Catch below reports it.
                    Dim nextEntity As Core.EntityInModelWithForecastProfile = CType(EntInt, Core.EntityInModelWithForecastProfile)
                    ' The results are combined with Or, so every entity's curves are added even
                    ' after one has succeeded.
                    HasProfiles = HasProfiles Or frmChart.AddFlowPressureCurvesForOneEntityAtFirstDate(DatabaseRun, nextEntity.Name, False)
                Next
            End If

            If HasProfiles Then
                frmChart.ShowOnMainForm(frmMainV2.Instance.ChartsDockPage)
            Else
                EvvezoTaskDialog.EvvezoMessageBox.Show("No flow-pressure data found.", "View FPR chart failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If


        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        Finally
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Sub

    Private Sub ExportToExcelMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToExcelMenuItem.Click
        Try
            ' The export dialog opens modally, owned by this control, with the selection's names
            ' preselected, and Using disposes it when it closes.
            Using FormRes As New ResampleDataAndResultsForm
                FormRes.NamesToBeSelectedAtFormLoad = GetSortedNamesOfSelectedEntities()
                FormRes.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only selected entities implementing IEntityWithProbabilityDistribution contribute, and their
    ''' results are combined with Or so each one is added. The chart is shown only when at least one
    ''' returned True; otherwise nothing happens, with no message.
    ''' </summary>
    Private Sub ViewStochasticChartToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewStochasticChartToolStripMenuItem.Click
        Try
            Dim HasResults As Boolean
            Dim lstEntities As List(Of Core.EntityInModel) = GetSelectedEntities()
            Dim ChartToView As New frmFutureDistributionChart
            For Each EntInt As Core.EntityInModel In lstEntities
                Dim nextEntity As Core.IEntityWithProbabilityDistribution = TryCast(EntInt, Core.IEntityWithProbabilityDistribution)
                If nextEntity IsNot Nothing Then
                    HasResults = HasResults Or ChartToView.AddDistributionsForOneEntity(nextEntity)
                End If
            Next
            If HasResults Then
                ' Units are copied from the model only when the chart is about to be shown.
                ChartToView.IsMetricUnits = ModelRepresented.IsMetricUnits
                ChartToView.ShowOnMainForm(frmMainV2.Instance.ChartsDockPage)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

#End Region

End Class
