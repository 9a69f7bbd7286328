' Handles the model, menu and page side of the entity map control. Model add, remove and change
' events reach the map only when the item's parentEntity is the represented entity. They are then
' routed by exact runtime type to pictogram creation, deletion or refresh, and the search list is
' kept in step. While SuspendRefresh is set, additions and changes are ignored, but removals are
' queued in m_EntitiesForRemoval. The trace-path menu is built lazily: each node item rebuilds its
' own submenu when opened and clears it when closed. Diagram pages are kept per sub-head node,
' with GetSubMap walking up parent links to find a node's page.
Imports FUTURES.Core
Imports MindFusion.Diagramming
Imports MindFusion.Diagramming.WinForms
Imports MindFusion.Diagramming.Layout
Imports MindFusion.Drawing

Partial Public Class EntityMapGUI
    Inherits System.Windows.Forms.UserControl

#Region "QuickView Naming"
    ''' <summary>
    ''' InputBox gives back an empty string when the user cancels or clears the box. In that case
    ''' the view keeps its old name and False is returned. Any other text renames the view and
    ''' returns True.
    ''' </summary>
    Private Function PromptForQuickViewName(QVtoUpdate As QuickView) As Boolean
        Dim newName As String = InputBox("Please enter a name for this view:", "Store Current View", QVtoUpdate.Name)
        If Len(newName) > 0 Then
            QVtoUpdate.Name = newName
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "Primary Model Node Selection/Windows and Main Map Options"

    ''' <summary>
    ''' Labels and items are rebuilt on every opening, so they follow the current network type and
    ''' the node selected at that moment.
    ''' </summary>
    Private Sub TraceNodePathToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles TraceNodePathToolStripMenuItem.DropDownOpening
        Try
            UpdateFlowDirectionLabels()
            PopulatePrimaryCascadingMenu()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' For production networks the two label texts are swapped, so the ancestor branch is shown as
    ''' "Downstream Nodes". If the represented entity is not a Network, the labels keep whatever
    ''' text they had.
    ''' </summary>
    Private Sub UpdateFlowDirectionLabels()
        Dim myNetwork As Network = TryCast(EntityRepresented, Network)
        If myNetwork IsNot Nothing Then
            If myNetwork.NetworkType = NetworkTypeList.ftProduction Then
                AncestorsToolStripMenuItem.Text = "Downstream Nodes"
                DescendantsToolStripMenuItem.Text = "Upstream Nodes"
            Else
                AncestorsToolStripMenuItem.Text = "Upstream Nodes"
                DescendantsToolStripMenuItem.Text = "Downstream Nodes"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both submenus are enabled only when the active primary entity is a Node with a NodePictogram
    ''' on the displayed map. A head node has no parents, so only its ancestor item is disabled. Tag
    ''' stores the node for the cascade handlers. If FindNode returns a diagram node of another
    ''' class, DirectCast throws, and the opening handler reports the error.
    ''' </summary>
    Private Sub PopulatePrimaryCascadingMenu()
        Dim myNode As Node = TryCast(ActivePrimaryEntityOnMap, Node)
        Dim currentNodePictogram As NodePictogram = Nothing
        If myNode IsNot Nothing Then currentNodePictogram = DirectCast(DisplayedMap.FindNode(myNode), NodePictogram)
        If currentNodePictogram IsNot Nothing Then
            If myNode.IsHeadNode Then
                DisableMenuItem(AncestorsToolStripMenuItem, "Selected Node is head node")
            Else
                With AncestorsToolStripMenuItem
                    .Enabled = True
                    .Tag = myNode
                    .ToolTipText = "Click to select Parent Nodes"
                End With
                AddParentsToMenu(myNode, AncestorsToolStripMenuItem)
            End If
            With DescendantsToolStripMenuItem
                .Enabled = True
                .Tag = myNode
            End With
            AddChildrenToMenu(myNode, DescendantsToolStripMenuItem)
        Else
            DisableMenuItem(AncestorsToolStripMenuItem, "No selected Node")
            DisableMenuItem(DescendantsToolStripMenuItem, "No selected Node")
        End If
    End Sub
    ''' <summary>
    ''' Clearing Tag as well as disabling stops a later handler from acting on a node that was
    ''' selected earlier.
    ''' </summary>
    Private Sub DisableMenuItem(ByRef ToolStripMenuItemToDisable As ToolStripMenuItem, Optional ToolTipTextString As String = "")
        With ToolStripMenuItemToDisable
            .Enabled = False
            .Tag = Nothing
            .ToolTipText = ToolTipTextString
        End With
    End Sub

    ''' <summary>
    ''' The disabled label serves only as a section heading inside the dropdown.
    ''' </summary>
    Private Sub AddLabelToMenu(labelText As String, MenuToAddTo As ToolStripMenuItem)
        Dim myLabel As New ToolStripLabel(labelText)
        myLabel.Enabled = False
        MenuToAddTo.DropDownItems.Add(myLabel)
    End Sub

    ''' <summary>
    ''' The list is cleared first so that repeated openings do not pile up duplicate entries. Each
    ''' heading is added even when there is no parent or step-parent, so an empty section shows just
    ''' its label.
    ''' </summary>
    Private Sub AddParentsToMenu(currentNode As Node, currentMenuItem As ToolStripMenuItem)
        currentMenuItem.DropDownItems.Clear()
        AddLabelToMenu("Parent Node", currentMenuItem)
        If currentNode.ParentNode IsNot Nothing Then AddNodeToMenu(currentNode.ParentNode, currentMenuItem, AddressOf CascadeNodeAncestorsMenu_DropDownOpening)
        currentMenuItem.DropDownItems.Add(New ToolStripSeparator())
        AddLabelToMenu("Step-Parent Node", currentMenuItem)
        If currentNode.StepParentNode IsNot Nothing Then AddNodeToMenu(currentNode.StepParentNode, currentMenuItem, AddressOf CascadeNodeAncestorsMenu_DropDownOpening)
    End Sub

    ''' <summary>
    ''' Children whose NodeTypeIsBase is True are left out of both sections. Every listed child
    ''' opens further down the tree through the descendants cascade handler.
    ''' </summary>
    Private Sub AddChildrenToMenu(currentNode As Node, currentMenuItem As ToolStripMenuItem)
        currentMenuItem.DropDownItems.Clear()
        AddLabelToMenu("Child Nodes", currentMenuItem)
        For Each ChildNode As Node In currentNode.ChildNodes
            If ChildNode.NodeTypeIsBase = False Then AddNodeToMenu(ChildNode, currentMenuItem, AddressOf CascadeNodeDescendantsMenu_DropDownOpening)
        Next
        currentMenuItem.DropDownItems.Add(New ToolStripSeparator())
        AddLabelToMenu("Step-Child Nodes", currentMenuItem)
        For Each childNode As Node In currentNode.StepChildNodes
            If childNode.NodeTypeIsBase = False Then AddNodeToMenu(childNode, currentMenuItem, AddressOf CascadeNodeDescendantsMenu_DropDownOpening)
        Next
    End Sub

    ''' <summary>
    ''' The opening handler is passed in so that ancestor items keep cascading upward and descendant
    ''' items keep cascading downward. Click always selects the node on the map, and closing always
    ''' empties the submenu.
    ''' </summary>
    Private Sub AddNodeToMenu(NodeToAdd As Node, currentMenuItem As ToolStripMenuItem, ByVal CascadeNodeMenu_DropDownOpening As EventHandler)
        Dim NewMenuItem As New ToolStripMenuItem(NodeToAdd.Name)
        NewMenuItem.Tag = NodeToAdd
        AddHandler NewMenuItem.Click, AddressOf SelectNodeMenuItem_Click
        AddHandler NewMenuItem.DropDownOpening, CascadeNodeMenu_DropDownOpening
        AddHandler NewMenuItem.DropDownClosed, AddressOf CascadeNodeMenu_DropDownClosed
        currentMenuItem.DropDownItems.Add(NewMenuItem)
    End Sub

    ''' <summary>
    ''' The sender is an item built by AddNodeToMenu, whose Tag holds its node. The item's own
    ''' dropdown is refilled with that node's parents, so the chain grows one level per opening.
    ''' </summary>
    Private Sub CascadeNodeAncestorsMenu_DropDownOpening(sender As Object, e As EventArgs)
        Try
            Dim currentMenuItem As ToolStripMenuItem = sender
            Dim currentNode As Node = currentMenuItem.Tag
            AddParentsToMenu(currentNode, currentMenuItem)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the ancestor cascade but lists the tagged node's non-base children and
    ''' step-children.
    ''' </summary>
    Private Sub CascadeNodeDescendantsMenu_DropDownOpening(sender As Object, e As EventArgs)
        Try
            Dim currentMenuItem As ToolStripMenuItem = sender
            Dim currentNode As Node = currentMenuItem.Tag
            AddChildrenToMenu(currentNode, currentMenuItem)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The nested items are dropped on close, so the next opening rebuilds them from the current
    ''' model and the menu tree does not keep growing.
    ''' </summary>
    Private Sub CascadeNodeMenu_DropDownClosed(sender As Object, e As EventArgs)
        Try
            Dim currentMenuItem As ToolStripMenuItem = sender
            currentMenuItem.DropDownItems.Clear()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The selection is cleared before the node is made active, so only the chosen node ends up
    ''' highlighted. BringIntoView then scrolls the tabbed view to it.
    ''' </summary>
    Private Sub SelectNodeMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Dim currentNode As Node = Nothing
            Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            If menuItem IsNot Nothing Then currentNode = TryCast(menuItem.Tag, Node)
            If currentNode IsNot Nothing Then
                DisplayedMap.Selection.Clear()
                Dim nodeToSelect As DiagramNode = DisplayedMap.FindNode(currentNode)
                DisplayedMap.ActiveItem = nodeToSelect
                TabbedDiagramView1.BringIntoView(nodeToSelect)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

#Region "HandlesModelEvents"
    ''' <summary>
    ''' Nothing is drawn while SuspendRefresh is set. Only entities belonging to the represented
    ''' entity are handled. Select Case compares exact types, so a subclass of a listed type matches
    ''' no case. The new pictograms stay in locals, and each constructor receives Me. A Well gets no
    ''' pictogram here.
    ''' </summary>
    Private Sub model_EntityAdded(ByVal e As FUTURESEventArgs) Handles m_parentModel.EntityAdded
        Try
            If SuspendRefresh Then Exit Sub
            Dim myEntity = TryCast(e.Item, IEntityWithGUI)
            If myEntity Is Nothing OrElse myEntity.parentEntity IsNot EntityRepresented Then Exit Sub
            Select Case e.Item.GetType()
                Case GetType(QuickView)
                    AddNewQVButton(DirectCast(myEntity, QuickView))
                Case GetType(MapLabel)
                    Dim nodeLabel = New MapLabelPictogram(DirectCast(myEntity, MapLabel), Me)
                Case GetType(MapContainerLabel)
                    Dim nodeLabel = New MapContainerPictogram(DirectCast(myEntity, MapContainerLabel), Me)
                Case GetType(Node)
                    Dim newnode = New NodePictogram(DirectCast(myEntity, Node), Me)
                Case GetType(Well)
                Case GetType(Reservoir)
                    Dim newRez = New ReservoirPictogram(DirectCast(myEntity, Reservoir), Me)
                Case GetType(InterTankFlow)
                    Dim newITF = New InterTankFlowDiagram(DirectCast(myEntity, InterTankFlow), Me)
            End Select
            ' Every newly added map-selectable entity other than a Well goes into the search list
            ' and becomes the active primary entity.
            Dim mapselectableEntity As IEntityWithPrimaryDiagram = TryCast(myEntity, IEntityWithPrimaryDiagram)
            If mapselectableEntity IsNot Nothing AndAlso mapselectableEntity.GetType IsNot GetType(Well) Then
                AddOrUpdateEntityToSearchList(mapselectableEntity)
                ActivePrimaryEntityOnMap = mapselectableEntity
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike additions, removals are not dropped during suspension. They are queued in
    ''' m_EntitiesForRemoval so their diagrams can be removed once refreshing resumes.
    ''' </summary>
    Private Sub model_EntityRemoved(ByVal e As FUTURESEventArgs) Handles m_parentModel.EntityRemoved
        Try
            Dim myEntity = TryCast(e.Item, IEntityWithGUI)
            If myEntity Is Nothing OrElse myEntity.parentEntity IsNot EntityRepresented Then Exit Sub
            If SuspendRefresh = True Then
                m_EntitiesForRemoval.Add(myEntity)
            Else
                RemoveEntityDiagramFromMap(myEntity)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the exact runtime type. Node-like entities are looked up among diagram nodes,
    ''' InterTankFlow among links, and Well has no diagram. Search-list removal follows for every
    ''' map-selectable type except Well.
    ''' </summary>
    Private Sub RemoveEntityDiagramFromMap(entityRemoved As IEntityWithGUI)
        If entityRemoved Is Nothing Then Exit Sub
        Select Case entityRemoved.GetType()
            Case GetType(QuickView)
                RemoveQVButton(DirectCast(entityRemoved, QuickView))
            Case GetType(MapLabel), GetType(MapContainerLabel), GetType(Node), GetType(Reservoir)
                RemoveDiagramNode(entityRemoved)
            Case GetType(InterTankFlow)
                RemoveDiagramLink(entityRemoved)
            Case GetType(Well)
        End Select

        Dim mapselectableEntity As IEntityWithPrimaryDiagram = TryCast(entityRemoved, IEntityWithPrimaryDiagram)
        If mapselectableEntity IsNot Nothing AndAlso mapselectableEntity.GetType IsNot GetType(Well) Then RemoveEntityFromSearchList(mapselectableEntity)
    End Sub

    ''' <summary>
    ''' The entity itself is used as the lookup key on the displayed map. Deletion goes through the
    ''' IEntityGUI wrapper. If nothing is found, nothing happens.
    ''' </summary>
    Private Sub RemoveDiagramNode(EntityRemoved As IEntityWithGUI)
        Dim entityGUI As IEntityGUI = TryCast(DisplayedMap.FindNode(EntityRemoved), IEntityGUI)
        If entityGUI IsNot Nothing Then entityGUI.Delete()
    End Sub

    Private Sub RemoveDiagramLink(EntityRemoved As IEntityWithGUI)
        Dim entityGUI As IEntityGUI = TryCast(DisplayedMap.FindLink(EntityRemoved), IEntityGUI)
        If entityGUI IsNot Nothing Then entityGUI.Delete()
    End Sub
    ''' <summary>
    ''' Two checks run independently. A change to the represented entity refreshes map-wide
    ''' settings, and a NetworkType or MapContents change rebuilds all map entities. A change to one
    ''' of its child entities refreshes that child's GUI object, and a Name change also refreshes
    ''' its search-list entry.
    ''' </summary>
    Private Sub model_EntityChanged(ByVal e As FUTURESEventArgs) Handles m_parentModel.EntityChanged
        Try
            If SuspendRefresh = True Then Exit Sub
            If TryCast(e.Item, IEntityWithMapGUI) Is EntityRepresented Then
                RefreshfromEntityProperties()
                If e.PropertyName = "NetworkType" OrElse e.PropertyName = "MapContents" Then InitializeOrRefreshMapEntities()
            End If
            Dim EntityToUpdateProperties As IEntityWithGUI = TryCast(e.Item, IEntityWithGUI)

            If EntityToUpdateProperties IsNot Nothing AndAlso EntityToUpdateProperties.parentEntity Is EntityRepresented Then
                Dim entityGUI As IEntityGUI = Nothing
                Select Case e.Item.GetType()
                    Case GetType(QuickView)
                        entityGUI = FindQVButton(DirectCast(e.Item, QuickView))
                    Case GetType(MapLabel), GetType(MapContainerLabel), GetType(Node), GetType(Reservoir)
                        entityGUI = TryCast(DisplayedMap.FindNode(e.Item), IEntityGUI)
                    Case GetType(InterTankFlow)
                        entityGUI = TryCast(DisplayedMap.FindLink(e.Item), IEntityGUI)
                    Case GetType(Well)
                End Select
                If entityGUI IsNot Nothing Then entityGUI.RefreshPropertiesFromEntity()
                If e.PropertyName = "Name" Then  'make sure entity search combo name gets updated
                    Dim entitySelectableOnMap As IEntityWithPrimaryDiagram = TryCast(EntityToUpdateProperties, IEntityWithPrimaryDiagram)
                    If entitySelectableOnMap IsNot Nothing AndAlso entitySelectableOnMap.GetType IsNot GetType(Well) Then AddOrUpdateEntityToSearchList(entitySelectableOnMap)
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub
#End Region

#Region "One Page MAP OLD EVENTS"
    ''' <summary>
    ''' Cached fields are compared with MapModel so the diagram is touched only when a setting
    ''' differs. Back colour is compared as an ARGB integer, and the background image by reference.
    ''' The image is reapplied when the image, aspect mode, bounds or angle differ.
    ''' MapUsesStraightLines True maps to Polyline and False to Cascading. Empty MapBounds leave the
    ''' diagram bounds as they are.
    ''' </summary>
    Protected Sub RefreshfromEntityProperties()
        If EntityRepresented Is Nothing OrElse EntityRepresented.MapModel Is Nothing OrElse DisplayedMap Is Nothing Then Exit Sub
        If m_mapBackColorARGB <> EntityRepresented.MapModel.MapBackColor.ToArgb Then
            m_mapBackBrush = New MindFusion.Drawing.SolidBrush(EntityRepresented.MapModel.MapBackColor)
            m_mapBackColorARGB = EntityRepresented.MapModel.MapBackColor.ToArgb
            UpdateBackColor()
        End If
        Dim UpdateBackgroundImageSettings As Boolean = False
        If m_mapBackgroundImage IsNot EntityRepresented.MapModel.MapBackGroundImage Then
            m_mapBackgroundImage = EntityRepresented.MapModel.MapBackGroundImage
            UpdateBackgroundImageSettings = True
        End If
        If m_mapBackgroundImage IsNot Nothing Then
            'Background Image current
            If m_IsBackgroundImageFixedAspectRatio <> EntityRepresented.MapModel.IsBackgroundImageFixedAspectRatio Then
                m_IsBackgroundImageFixedAspectRatio = EntityRepresented.MapModel.IsBackgroundImageFixedAspectRatio
                If m_IsBackgroundImageFixedAspectRatio Then
                    BackgroundImageNode.ImageAlign = ImageAlign.Fit
                Else
                    BackgroundImageNode.ImageAlign = ImageAlign.Stretch
                End If
                UpdateBackgroundImageSettings = True
            End If
            If Not BackgroundImageNode.Bounds.Equals(EntityRepresented.MapModel.BackgroundImageBounds) Then
                UpdateBackgroundImageSettings = True
            End If
            If Not (BackgroundImageNode.RotationAngle = EntityRepresented.MapModel.BackgroundImageAngle) Then UpdateBackgroundImageSettings = True
        End If
        If UpdateBackgroundImageSettings Then
            UpdateBackgroundImage()
        End If

        If m_mapUseStraightLines <> EntityRepresented.MapModel.MapUsesStraightLines Then
            If EntityRepresented.MapModel.MapUsesStraightLines Then
                m_mapLinkShape = LinkShape.Polyline
                m_mapUseStraightLines = True
            Else
                m_mapLinkShape = LinkShape.Cascading
                m_mapUseStraightLines = False
            End If
            UpdateMapLinkShapes()
        End If
        If Not EntityRepresented.MapModel.MapBounds.IsEmpty Then
            If Not DisplayedMap.Bounds.Equals(EntityRepresented.MapModel.MapBounds) Then
                DisplayedMap.Bounds = EntityRepresented.MapModel.MapBounds
            End If
        End If
        Overview1.Update()
    End Sub

    ''' <summary>
    ''' All pages share the one cached brush, so the sub-maps always match the main map's colour.
    ''' </summary>
    Private Sub UpdateBackColor()
        For Each page As DiagramPage In SubMaps.Pages
            page.BackBrush = m_mapBackBrush
        Next
    End Sub

    ''' <summary>
    ''' A spring layout with 500 iterations and a node distance of 150 arranges only the main page.
    ''' Each node's new position is then sent back to its entity, so the layout is kept in the model
    ''' and not just on screen.
    ''' </summary>
    Friend Sub ApplyAutoLayout()
        Dim NewLayout As New MindFusion.Diagramming.Layout.SpringLayout()
        NewLayout.IterationCount = 500
        NewLayout.NodeDistance = 150

        MainMap.Arrange(NewLayout)
        For Each myDiagramNode As DiagramNode In MainMap.Nodes
            SendNewLocationToEntityWithGUI(myDiagramNode)
        Next
    End Sub

    ''' <summary>
    ''' With no stored bounds (empty), the node takes the image's natural size and is placed at the
    ''' top-left corner of the map bounds. Otherwise the stored bounds are applied, but only if they
    ''' differ from the current ones.
    ''' </summary>
    Private Sub UpdateBackgroundImage()
        If MainMap IsNot Nothing Then
            With BackgroundImageNode
                If m_mapBackgroundImage Is Nothing Then
                    .Visible = False
                    .Image = Nothing
                Else
                    .Visible = True
                    .Image = m_mapBackgroundImage
                    .RotationAngle = EntityRepresented.MapModel.BackgroundImageAngle
                    If EntityRepresented.MapModel.BackgroundImageBounds.IsEmpty Then
                        .ResizeToFitImage()
                        .Move(DisplayedMap.Bounds.X, DisplayedMap.Bounds.Y)
                    Else
                        If Not .Bounds.Equals(EntityRepresented.MapModel.BackgroundImageBounds) Then
                            .Bounds = EntityRepresented.MapModel.BackgroundImageBounds
                        End If
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' The node is created on first access, so any reader of this property, including
    ''' RefreshfromEntityProperties, may create it.
    ''' </summary>
    Public ReadOnly Property BackgroundImageNode As ShapeNode
        Get
            If m_BackgroundImageNode Is Nothing Then CreateBackgroundImageNode()
            Return m_BackgroundImageNode
        End Get
    End Property

    Public Property IsBackgroundImageLocked As Boolean
        Get
            Return m_IsBackgroundImageLocked
        End Get
        Set(value As Boolean)
            m_IsBackgroundImageLocked = value
            UpdateBackgroundImageLock()
        End Set
    End Property

    ''' <summary>
    ''' Lock and SelectionOnTop are both tied to the flag but are set only while the image node is
    ''' visible. When the image is hidden, only the stored flag changes.
    ''' </summary>
    Private Sub UpdateBackgroundImageLock()
        If BackgroundImageNode.Visible Then
            BackgroundImageNode.Locked = IsBackgroundImageLocked
            DisplayedMap.SelectionOnTop = IsBackgroundImageLocked
        End If
    End Sub

    ''' <summary>
    ''' The page defaults govern links drawn later, and the loop reshapes existing links. Both are
    ''' set to one segment.
    ''' </summary>
    Private Sub UpdateMapLinkShapes()
        For Each page As DiagramPage In SubMaps.Pages
            page.LinkShape = m_mapLinkShape
            page.LinkSegments = 1
            For Each myLink As DiagramLink In page.Links
                myLink.Shape = m_mapLinkShape
                myLink.SegmentCount = 1
            Next
        Next

    End Sub
    Public ReadOnly Property MainMap As DiagramPage
        Get
            Return m_MainMap
        End Get
    End Property

    ''' <summary>
    ''' Maps sub-head nodes to their pages. A parentless node passed to AddSubMap is also stored
    ''' here, with its page becoming the main map.
    ''' </summary>
    Public ReadOnly Property SubHeadsMapping As Dictionary(Of Node, DiagramPage)
        Get
            Return m_SubHeadsMapping
        End Get
    End Property
#End Region


#Region "Make Sub-Branch Sub Map"

    ''' <summary>
    ''' subMapsIsUpdating stays raised while pages change and is cleared in Finally even when an
    ''' exception is rethrown. With no argument, a main page is created outside the mapping, default
    ''' alignment is applied and map settings are refreshed. With a node, any existing page is
    ''' returned. Otherwise a page titled, for example, "Branch from Pump 3" is created, recorded
    ''' and shown.
    ''' </summary>
    Public Function AddSubMap(Optional newSubHead As Node = Nothing) As DiagramPage
        Try
            subMapsIsUpdating = True
            If newSubHead Is Nothing Then
                Dim newMainMap = New DiagramPage
                SubMaps.Pages.Add(newMainMap)
                m_MainMap = newMainMap
                newMainMap.Title = "Main Diagram"
                SetupPage(newMainMap)
                TabbedDiagramView1.CurrentPage = newMainMap
                If frmMainV2.Instance IsNot Nothing AndAlso frmMainV2.Instance.DefaultMapAlignmentSettings IsNot Nothing Then
                    frmMainV2.Instance.DefaultMapAlignmentSettings.ApplyToMapGUI(Me)
                End If
                RefreshfromEntityProperties()
                Return newMainMap
            Else
                Dim subMap As DiagramPage = Nothing
                If SubHeadsMapping.TryGetValue(newSubHead, subMap) Then Return subMap
                Dim parentNode = newSubHead.ParentNode
                Dim Title As String
                If parentNode Is Nothing Then
                    Title = "Main " & EntityRepresented.Name & " Diagram"
                Else
                    ' The returned page is not used. The call walks up the parent's chain, and an
                    ' exception from an unmapped sub-head propagates out of AddSubMap.
                    GetSubMap(parentNode)
                    Title = "Branch from " & newSubHead.Name
                End If
                subMap = New DiagramPage
                SubMaps.Pages.Add(subMap)
                If parentNode Is Nothing Then
                    m_MainMap = subMap
                End If
                subMap.Title = Title
                SetupPage(subMap)
                SubHeadsMapping.Add(newSubHead, subMap)
                TabbedDiagramView1.CurrentPage = subMap
                Return subMap
            End If
        Catch ex As Exception
            Throw
        Finally
            subMapsIsUpdating = False
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing on every path. A node with no page is ignored. The current page is cleared
    ''' before removal, so the view never shows a page that is being deleted.
    ''' </summary>
    Public Function RemoveSubMap(subHeadToRemove As Node) As DiagramPage
        Try
            subMapsIsUpdating = True
            If SubHeadsMapping.ContainsKey(subHeadToRemove) = False Then Return Nothing
            Dim mySubMap As DiagramPage = SubHeadsMapping.Item(subHeadToRemove)
            If TabbedDiagramView1.CurrentPage Is mySubMap Then TabbedDiagramView1.CurrentPage = Nothing
            SubMaps.Pages.Remove(mySubMap)
            SubHeadsMapping.Remove(subHeadToRemove)
            Return Nothing
        Catch ex As Exception
            Throw
        Finally
            subMapsIsUpdating = False
        End Try
    End Function

    ''' <summary>
    ''' With only one page, every node belongs to MainMap. Otherwise it climbs ParentNode until a
    ''' node with IsSubHead set is found. For example, with A a sub-head and chain A→B→C,
    ''' GetSubMap(C) leads to GetSubMap(B) and then returns A's page. A sub-head missing from the
    ''' mapping makes Item throw KeyNotFoundException.
    ''' </summary>
    Public Function GetSubMap(nodeToFind As Node) As DiagramPage
        If SubMaps.Pages.Count = 1 Then Return MainMap
        If nodeToFind.IsSubHead Then Return SubHeadsMapping.Item(nodeToFind)
        Return GetSubMap(nodeToFind.ParentNode)
    End Function

    ''' <summary>
    ''' Toggles IsSubHead on the active node and never on the head node. This handler only changes
    ''' the flag and adds or removes no pages itself.
    ''' </summary>
    Private Sub DisplayBranchSeparatelyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DisplayBranchSeparatelyToolStripMenuItem.Click
        Try
            Dim myNode = TryCast(ActivePrimaryEntityOnMap, Node)
            If myNode IsNot Nothing Then
                If myNode.IsHeadNode Then Exit Sub
                If myNode.IsSubHead Then
                    myNode.IsSubHead = False
                Else
                    myNode.IsSubHead = True
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

#End Region

#Region "Syncing between Ribbon and GUI/Relevant Tab Settings"


#End Region

End Class
