' Builds and maintains the diagram side of the entity map. It configures the tabbed MindFusion
' view and each of its pages, and creates or refreshes one pictogram per entity in the represented
' entity's map model. It tracks which primary entity is active, keeping the highlight, the shown
' page, the search combo box and the details label in step with it. The mouse, keyboard and
' context-menu handlers share m_MouseDownPt and m_IsPanning: MouseDown resets them, MouseMove may
' set panning, and the menu-opening and MouseUp handlers read them. InitializeOrRefreshMapEntities
' drains m_EntitiesForRemoval only after every list has been added or refreshed.
Imports System.ComponentModel
Imports MindFusion.Diagramming
Imports MindFusion.Diagramming.WinForms
Imports MindFusion.Drawing
Imports FUTURES.Core

Partial Public Class EntityMapGUI
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Adds the node to MainMap first and then styles it through BackgroundImageNode. The
    ''' transparent pen and brush leave only the image visible. ZBottom moves the node to the bottom
    ''' of the z-order so other items draw over it. The lock state is applied last, once the node is
    ''' on the map.
    ''' </summary>
    Private Sub CreateBackgroundImageNode()
        m_BackgroundImageNode = New ShapeNode
        MainMap.Nodes.Add(m_BackgroundImageNode)
        With BackgroundImageNode
            .RotateImage = True
            .Pen = New MindFusion.Drawing.Pen(Drawing.Color.Transparent)
            .Brush = New MindFusion.Drawing.SolidBrush(Drawing.Color.Transparent)
            .HandlesStyle = HandlesStyle.HatchHandles3
            .LayerIndex = -1
            .ZBottom(False)
        End With
        UpdateBackgroundImageLock()
    End Sub

    Sub InitializeOrRefreshMapEntities()

        ' Returns silently when there is no represented entity or no map model, so callers can run
        ' it before either is assigned.
        If EntityRepresented Is Nothing OrElse EntityRepresented.MapModel Is Nothing Then Exit Sub

        With EntityRepresented.MapModel

            AddOrRefreshEntitiesWithGUI(.QuickViews)
            AddOrRefreshEntitiesWithGUI(.MapLabels)
            AddOrRefreshEntitiesWithGUI(.MapContainerLabels)

            ' A reservoir map is filled from the parent model's reservoirs and inter-tank flows.
            ' Any other map type is cast to Network, so a non-reservoir map whose entity is not a
            ' Network raises InvalidCastException here.
            If EntityRepresented.DiagramMapType = DiagramMapTypes.Reservoirs Then
                AddOrRefreshEntitiesWithGUI(m_parentModel.Reservoirs, True)
                AddOrRefreshEntitiesWithGUI(m_parentModel.InterTankFlows)
            Else
                AddOrRefreshEntitiesWithGUI(CType(EntityRepresented, Network).NonBaseNodes, IsPrimaryEntity:=True)
            End If

        End With

        'Now cleanup objects that were previously removed
        For Each EntityRemoved As IEntityWithGUI In m_EntitiesForRemoval
            RemoveEntityDiagramFromMap(EntityRemoved)
        Next
        m_EntitiesForRemoval.Clear()

    End Sub

    ''' <summary>
    ''' For each entity it looks up an existing GUI item: a QuickView button, an InterTankFlow link,
    ''' or otherwise a node on the displayed page. If one is found it is refreshed from the entity;
    ''' if not, a new pictogram is built with this control as owner. A QuickView takes a separate
    ''' path: AddNewQVButton is called and GUIToReturn stays Nothing.
    ''' </summary>
    Private Sub AddOrRefreshEntitiesWithGUI(entityListToRefresh As IEnumerable(Of IEntityWithGUI), Optional IsPrimaryEntity As Boolean = False)

        Dim IsPictogramAssumedToBePrimary As Boolean = False
        ' An empty list does nothing, which also keeps the call to First below from failing.
        If entityListToRefresh.Any Then

            Dim GUIToReturn As IEntityGUI = Nothing
            ' The runtime type of the first element decides the branch for the whole list, so each
            ' list must hold one type. The matching uses exact type equality, so a derived type
            ' matches none of the Case entries in the creation Select and gets no new pictogram.
            Dim BaseTypeForSearching As Type = entityListToRefresh.First.GetType

            For Each Etoadd As IEntityWithGUI In entityListToRefresh

                Select Case BaseTypeForSearching
                    Case Is = GetType(QuickView)
                        GUIToReturn = FindQVButton(CType(Etoadd, QuickView))
                    Case Is = GetType(InterTankFlow)
                        GUIToReturn = CType(DisplayedMap.FindLink(Etoadd), InterTankFlowDiagram)
                    Case Else
                        GUIToReturn = CType(DisplayedMap.FindNode(Etoadd), IEntityGUI)
                End Select

                If GUIToReturn Is Nothing Then

                    Select Case BaseTypeForSearching
                        Case Is = GetType(QuickView)
                            AddNewQVButton(CType(Etoadd, QuickView))

                        Case Is = GetType(InterTankFlow)
                            GUIToReturn = New InterTankFlowDiagram(CType(Etoadd, InterTankFlow), Me)

                        Case Is = GetType(MapLabel)
                            GUIToReturn = New MapLabelPictogram(CType(Etoadd, MapLabel), Me)

                        Case Is = GetType(MapContainerLabel)
                            GUIToReturn = New MapContainerPictogram(CType(Etoadd, MapContainerLabel), Me)

                        Case Is = GetType(Reservoir)
                            GUIToReturn = New ReservoirPictogram(CType(Etoadd, Reservoir), Me)

                        Case Is = GetType(Node)
                            GUIToReturn = New NodePictogram(CType(Etoadd, Node), Me)
                            ' Set only when a Node pictogram is newly created. The second pass
                            ' below then runs only for node lists that gained at least one
                            ' pictogram.
                            IsPictogramAssumedToBePrimary = True
                    End Select

                Else
                    GUIToReturn.RefreshPropertiesFromEntity()
                End If

                ' Callers pass True only for reservoirs and network nodes, and the cast to
                ' IEntityWithPrimaryDiagram relies on that.
                If IsPrimaryEntity Then
                    AddOrUpdateEntityToSearchList(CType(Etoadd, IEntityWithPrimaryDiagram))
                End If

            Next

            ' Runs after the first loop has finished, so every node in the list has been handled
            ' before nodes that have a StepParentNode are refreshed a second time. The For Each
            ' cast to Node holds because the flag is only set when the list's type is Node.
            If IsPictogramAssumedToBePrimary Then
                For Each nd As Node In entityListToRefresh
                    If nd.StepParentNode IsNot Nothing Then
                        GUIToReturn = CType(DisplayedMap.FindNode(nd), IEntityGUI)
                        GUIToReturn.RefreshPropertiesFromEntity()
                    End If
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Binds the tab view to the SubMaps document. Users cannot create, close or rename tabs, so
    ''' pages are managed only from code. The right mouse button cancels diagram actions, which
    ''' leaves right-drag free for panning and the context menu. The zoom control, overview and
    ''' ruler all follow the same view.
    ''' </summary>
    Private Sub InitializeDiagramProperties()

        With TabbedDiagramView1
            .Behavior = Behavior.Modify
            .DelKeyAction = DelKeyAction.DeleteSelectedItems
            .RightButtonActions = MouseButtonActions.Cancel
            .Document = SubMaps
            .TabAlignment = TabAlignment.Top
            .ShowCreateNewTab = False
            .ShowTabCloseButtons = False
            .ShowTabNavigationButtons = False
            .AllowRenamePages = False
            .MaxTabSize = 300
        End With

        ZoomControl1.Target = TabbedDiagramView1

        With Overview1
            .DiagramView = TabbedDiagramView1
            .FitAll = True
        End With

        With Ruler1
            .Unit = MeasureUnit.Pixel
            .EnableGuides = True
        End With

        IsRulerVisible = True

    End Sub

    ''' <summary>
    ''' Applied to a page before use. The page starts at 1000 by 1000 is wrong; it starts at 1000 by
    ''' 750 pixels and grows in all directions as items approach its edge, while items are kept
    ''' inside the bounds. Nodes align to a 25-pixel grid and to each other within 10 pixels.
    ''' </summary>
    Private Sub SetupPage(pageToSetup As DiagramPage)

        With pageToSetup
            .MeasureUnit = MeasureUnit.Pixel
            .Bounds = New RectangleF(0.0!, 0.0!, 1000.0!, 750.0!)
            .AutoResize = AutoResize.AllDirections
            .ShadowsStyle = ShadowsStyle.None
            .SelectionOnTop = True
            .SelectAfterCreate = True
            .Selection.AllowMultipleSelection = True
            .TextFormat = DiagramUtilities.CenteredStringFormat

            .RestrictItemsToBounds = RestrictToBounds.InsideOnly
            .AdjustmentHandlesSize = 10.0!
            .AutoSnapLinks = True
            ' The SHIFT behaviour described here is carried out in diagram_NodeStartModifying.
            .ToolTip = "Press and hold ALT to pan" & Environment.NewLine & "press and hold CTRL to zoom" & Environment.NewLine & "press and hold SHIFT to move all lower nodes together"

            .ContainerCaptionHeight = 20.0!
            .ContainerCaption = "New group"
            .DefaultShape = Shapes.Rectangle
            ' A theme is created only when the page has none, and the container and label styles
            ' are then registered for ContainerNode and ShapeNode.
            If .Theme Is Nothing Then .Theme = New Theme
            .Theme.RegisterStyle(GetType(ContainerNode), DiagramUtilities.FutureContainerStyle)
            .Theme.RegisterStyle(GetType(ShapeNode), DiagramUtilities.FutureLabelStyle)

            .LinkCrossings = LinkCrossings.Cut
            .CrossingRadius = 10.0!
            .AutoAlignNodes = True
            .AutoAlignDistance = 10.0!
            .AlignToGrid = True
            .GridSizeX = 25
            .GridSizeY = 25

            ' These are the control's own methods, not page members, even though they sit inside
            ' the With block. They run on every page setup.
            UpdateBackColor()
            UpdateBackgroundImage()
            UpdateMapLinkShapes()
        End With

    End Sub

    Public ReadOnly Property EntityRepresented As IEntityWithMapGUI
        Get
            Return m_EntityWithMap
        End Get
    End Property

    ''' <summary>
    ''' Selecting an entity unhighlights the previous pictogram, highlights the new one, switches to
    ''' its page, makes it the active item and scrolls it into view. It then syncs the search combo
    ''' box and the details label. When the value is Nothing, or no pictogram is found for it, the
    ''' active item, the combo box and the details are cleared instead.
    ''' </summary>
    Public Property ActivePrimaryEntityOnMap As IEntityWithPrimaryDiagram
        Get
            Return m_ActivePrimaryEntity
        End Get
        Set(ByVal value As IEntityWithPrimaryDiagram)

            ' Ignored in the designer and before a represented entity exists.
            If DesignMode OrElse EntityRepresented Is Nothing Then Exit Property

            ' The model's active entity is updated before the same-value check, so it is written
            ' even when the GUI selection does not change. A value that is not an EntityInModel
            ' gives Nothing here.
            EntityRepresented.MapModel.ActiveEntityInModel = TryCast(value, EntityInModel)

            If m_ActivePrimaryEntity Is value Then Exit Property

            If m_ActivePrimaryEntity Is Nothing = False Then
                Dim OldNode As PrimaryEntityBasePictogram = TryCast(DisplayedMap.FindNode(m_ActivePrimaryEntity), PrimaryEntityBasePictogram)

                'Legitamely deleteing a GUI pictogram's parent entity represented seems like a proper alternative thing to do The parent entity could set the userinterface of all entities marked as deleted (which do rely upon a parent entity pointer) to Nothing.  
                'Hence we may want to reset things here to avoid and exception due to something that is attached to a model that was deleted, but is allowed since the user interface does allow say,
                'a user to directly deleted a child entity.
                If OldNode Is Nothing = False Then OldNode.IsHighlighted = False

            End If

            m_ActivePrimaryEntity = value
            Dim NewNode As PrimaryEntityBasePictogram = TryCast(DisplayedMap.FindNode(m_ActivePrimaryEntity), PrimaryEntityBasePictogram)

            Dim ActivePagePictogram As DiagramItem = NewNode

            If m_ActivePrimaryEntity Is Nothing = False AndAlso NewNode Is Nothing = False Then

                NewNode.IsHighlighted = True

                If ActivePagePictogram IsNot Nothing Then

                    ' If the pictogram sits on a page other than the displayed one, that page is
                    ' shown first, so the active item and the scroll apply to the right page.
                    Dim ParentMapPageOfNewPictogram As DiagramPage = TryCast(ActivePagePictogram.Parent, DiagramPage) 'Change page as necessary
                    If ParentMapPageOfNewPictogram IsNot Nothing Then
                        If DisplayedMap IsNot ParentMapPageOfNewPictogram Then DisplayedMap = ParentMapPageOfNewPictogram
                        If DisplayedMap.ActiveItem IsNot ActivePagePictogram Then
                            DisplayedMap.ActiveItem = ActivePagePictogram
                            TabbedDiagramView1.BringIntoView(ActivePagePictogram)
                        End If

                    End If

                End If

                ' Assigned only when it differs from the current selection, which avoids setting
                ' the combo box to the value it already holds.
                If SearchEntityComboBox.SelectedItem Is m_ActivePrimaryEntity = False Then SearchEntityComboBox.SelectedItem = m_ActivePrimaryEntity

                UpdateDetailsText(TryCast(m_ActivePrimaryEntity, IEntityWithGUI))

            Else
                'If conditions above are not met, then deselect item.
                DisplayedMap.ActiveItem = Nothing
                SearchEntityComboBox.SelectedIndex = -1
                UpdateDetailsText(Nothing)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Shows the entity's name, a blank line and then its DetailsTextForGUI, or "Nothing Selected"
    ''' when the entity is Nothing.
    ''' </summary>
    Private Sub UpdateDetailsText(selectedEntity As IEntityWithGUI)

        If selectedEntity Is Nothing Then
            DetailsLabel.Text = "Nothing Selected"

        Else
            Dim DataOnlyPortion As String = selectedEntity.DetailsTextForGUI
            DetailsLabel.Text = selectedEntity.Name + Environment.NewLine + Environment.NewLine + DataOnlyPortion

        End If

    End Sub

    ''' <summary>
    ''' The getter is the tab view's current page. The setter does nothing when the page is already
    ''' current and accepts only pages held in SubMaps; any other page raises ApplicationException
    ''' naming the page title.
    ''' </summary>
    Property DisplayedMap As MindFusion.Diagramming.DiagramPage
        Get
            Return TabbedDiagramView1.CurrentPage
        End Get
        Set(ByVal value As MindFusion.Diagramming.DiagramPage)

            If value Is TabbedDiagramView1.CurrentPage Then Exit Property '//Page is already active

            If SubMaps.Pages.Contains(value) Then
                TabbedDiagramView1.CurrentPage = value
            Else
                Throw New ApplicationException($"'{value.Title}' is an unrecognized diagram page,")
            End If

        End Set
    End Property

#Region "Diagrams Controls - Events"

    ''' <summary>
    ''' The '+' and '-' keys zoom the view one step. Other keys are ignored. As in every handler
    ''' here, exceptions are reported through Utilities.ErrorsFromGUI instead of being rethrown.
    ''' </summary>
    Private Sub Map_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Try
            Select Case e.KeyChar
                Case CChar("+")
                    TabbedDiagramView1.ZoomIn()
                Case CChar("-")
                    TabbedDiagramView1.ZoomOut()
                Case Else
            End Select
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub MapContextMenuStrip_Opening(sender As Object, e As CancelEventArgs) Handles MapContextMenuStrip.Opening

        Try
            ' A right-drag that has become a pan stops the menu from opening. The code below still
            ' runs and sets the item states.
            If m_IsPanning Then e.Cancel = True

            If m_EntityWithMap.DiagramMapType = DiagramMapTypes.Reservoirs Then
                EditMapEntityToolStripMenuItem.Visible = False
            Else
                EditMapEntityToolStripMenuItem.Visible = True
                EditMapEntityToolStripMenuItem.Text = $"Edit '{m_EntityWithMap.Name}'"
            End If

            Select Case EntityRepresented.DiagramMapType
                Case DiagramMapTypes.Reservoirs
                    PasteToolStripMenuItem.Visible = True
                    ToolStripSeparator2.Visible = True

                    ' Paste is enabled only when the first clipboard entity's runtime type is
                    ' exactly Reservoir.
                    If FUTUREApplication.Instance.EntitiesInClipboard.Count > 0 AndAlso FUTUREApplication.Instance.EntitiesInClipboard(0).GetType Is GetType(Reservoir) Then
                        PasteToolStripMenuItem.Enabled = True
                    Else
                        PasteToolStripMenuItem.Enabled = False
                    End If

                    AddNewReservoirToolStripMenuItem.Visible = True
                    AddNewInterTankFlowToolStripMenuItem.Visible = True


                Case DiagramMapTypes.ProductionNetwork, DiagramMapTypes.GasInjectionNetwork, DiagramMapTypes.WaterInjectionNetwork
                    PasteToolStripMenuItem.Visible = False
                    ToolStripSeparator2.Visible = False
                    AddNewReservoirToolStripMenuItem.Visible = False
                    AddNewInterTankFlowToolStripMenuItem.Visible = False

                Case Else
                    ' Raised for any map type not listed above. The surrounding Catch reports it,
                    ' so the menu items keep whatever state they had before.
                    Throw New NotImplementedException("Unrecognized map type")

            End Select

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub EditMapEntityToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditMapEntityToolStripMenuItem.Click
        Try
            ShowEditEntityRepresented()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the editor only for an EntityInModel. A represented entity whose exact type is
    ''' ReservoirsContainer is skipped, so it has nothing to edit.
    ''' </summary>
    Private Sub ShowEditEntityRepresented()
        Try

            Dim EntityBasis As EntityInModel = TryCast(EntityRepresented, EntityInModel)

            If EntityBasis Is Nothing Then Exit Sub
            If EntityBasis.GetType Is GetType(ReservoirsContainer) Then Exit Sub

            frmMainV2.Instance.GUIEditSpecificEntity(EntityBasis, False)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#Region "Add new reservoir/tank on map"

    Private Sub AddNewReservoirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewReservoirToolStripMenuItem.Click
        Try
            ' The new entity is created under m_parentModel through the main form. The map is not
            ' touched directly here.
            frmMainV2.Instance.GUIAddNewEntity(GetType(Reservoir), m_parentModel, True)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub AddNewInterTankFlowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewInterTankFlowToolStripMenuItem.Click
        Try
            frmMainV2.Instance.GUIAddNewEntity(GetType(InterTankFlow), m_parentModel, True)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region 'Add new reservoir/tank on map

#Region "Zoom Options"

    Private Sub ZoomInToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomInToolStripMenuItem.Click
        Try
            TabbedDiagramView1.ZoomIn()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub ZoomOutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomOutToolStripMenuItem.Click
        Try
            TabbedDiagramView1.ZoomOut()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub ZoomToFitWindowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomToFitWindowToolStripMenuItem.Click
        Try
            ZoomToFit(False)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' On a page that auto-resizes, the bounds are first fitted to the items with a margin of 20,
    ''' so the fit uses the item extent rather than stale bounds. After fitting, the zoom is capped
    ''' at 100 unless a larger value is allowed. For example, a fit that computes 250 becomes 100.
    ''' </summary>
    Sub ZoomToFit(IsBiggerThan100Allowed As Boolean)
        If DisplayedMap.AutoResize <> AutoResize.None Then DisplayedMap.ResizeToFitItems(20, True)

        TabbedDiagramView1.ZoomToFit()
        If IsBiggerThan100Allowed = False AndAlso TabbedDiagramView1.ZoomFactor > 100 Then TabbedDiagramView1.ZoomFactor = 100 '//Don't zoom anything larger than 100
    End Sub

    Private Sub ZoomTo100ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomTo100ToolStripMenuItem.Click
        Try
            TabbedDiagramView1.ZoomFactor = 100
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

#End Region 'Zoom Options

    Private Sub DiagramView1_MouseDown(sender As Object, e As MouseEventArgs) Handles TabbedDiagramView1.MouseDown
        Try
            ' Records where the drag started for MouseMove and MouseUp, and clears any earlier pan
            ' flag.
            m_MouseDownPt = e.Location
            m_IsPanning = False
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub DiagramView1_MouseMove(sender As Object, e As MouseEventArgs) Handles TabbedDiagramView1.MouseMove
        Try
            If m_IsPanning Then Exit Sub

            ' A right-button drag counts as a pan once it moves more than 5 pixels on either axis.
            ' For example, a press at (100,100) and a move to (103,107) gives a Y distance of 7,
            ' so the pan flag is set. The flag stays set until the next MouseDown.
            If e.Button = MouseButtons.Right Then 'Right button is pressed
                Dim MoveXDistance As Integer = Math.Abs(e.X - m_MouseDownPt.X)
                Dim MoveYDistance As Integer = Math.Abs(e.Y - m_MouseDownPt.Y)
                If MoveXDistance > 5 OrElse MoveYDistance > 5 Then m_IsPanning = True
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub DiagramView1_MouseUp(sender As Object, e As MouseEventArgs) Handles TabbedDiagramView1.MouseUp
        Try

            If e.Button <> MouseButtons.Left Then Exit Sub
            ' Only a left-button release with Ctrl held is a zoom-to-area gesture. All other
            ' releases are left to the diagram.
            If My.Computer.Keyboard.CtrlKeyDown = False Then Exit Sub 'Not doing our custom zoom to area command

            Dim MoveXDirectionTotal As Integer = e.X - m_MouseDownPt.X
            Dim MoveYDirectionTotal As Integer = e.Y - m_MouseDownPt.Y

            ' The drag direction picks the action. Up-left, with both deltas below -5, fits the
            ' whole page capped at 100. Down-right, with both above 5, zooms to the dragged
            ' rectangle. For example, a press at (200,150) and a release at (260,230) gives deltas
            ' of 60 and 80, so the view zooms. A release at (190,160) gives -10 and 10, so nothing
            ' happens.
            If MoveXDirectionTotal < -5 AndAlso MoveYDirectionTotal < -5 Then
                TabbedDiagramView1.ZoomToFit()
                If (TabbedDiagramView1.ZoomFactor > 100) Then TabbedDiagramView1.ZoomFactor = 100

            ElseIf MoveXDirectionTotal > 5 AndAlso MoveYDirectionTotal > 5 Then
                Dim RectStartPt, RectEndPt As PointF

                ' The corners are converted to document coordinates because ZoomToRect works in
                ' page units, not screen pixels.
                RectStartPt = TabbedDiagramView1.ClientToDoc(m_MouseDownPt)
                RectEndPt = TabbedDiagramView1.ClientToDoc(New Point(e.X, e.Y))

                Dim ZoomRect As New RectangleF
                ZoomRect.Location = RectStartPt
                ZoomRect.Height = RectEndPt.Y - RectStartPt.Y
                ZoomRect.Width = RectEndPt.X - RectStartPt.X
                TabbedDiagramView1.ZoomToRect(ZoomRect)

                ' Clears whatever the Ctrl-drag selected so that only the zoom remains.
                DisplayedMap.Selection.Clear()
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Zooms around the cursor. It notes the document point under the cursor, changes the zoom, and
    ''' then scrolls by how far that point moved, so the point stays under the cursor. One wheel
    ''' notch with a Delta of 120 changes ZoomFactor by 5.
    ''' </summary>
    Private Sub diagramView1_MouseWheel(sender As Object, e As MouseEventArgs) Handles TabbedDiagramView1.MouseWheel
        Try

            Dim ctrlPos As Point = TabbedDiagramView1.PointToClient(Cursor.Position)
            Dim docPos As PointF = TabbedDiagramView1.ClientToDoc(ctrlPos)

            TabbedDiagramView1.ZoomFactor += e.Delta / 24.0!

            Dim newDocPos As PointF = TabbedDiagramView1.ClientToDoc(TabbedDiagramView1.PointToClient(Cursor.Position))
            Dim offX As Single = docPos.X - newDocPos.X
            Dim offY As Single = docPos.Y - newDocPos.Y
            TabbedDiagramView1.ScrollTo(TabbedDiagramView1.ScrollX + offX, TabbedDiagramView1.ScrollY + offY)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Recursively adds each origin of an incoming link, and then that origin's own feeders, to the
    ''' selection. This selects the whole chain that feeds into topNode.
    ''' </summary>
    Private Sub AddSubNodesToSelection(topNode As DiagramNode)
        For Each EnteringLink As DiagramLink In topNode.IncomingLinks
            If EnteringLink.Origin Is Nothing = False Then
                DisplayedMap.Selection.AddItem(EnteringLink.Origin)
                AddSubNodesToSelection(EnteringLink.Origin)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Holding Shift inverts the user's DragAlsoLowerNodes setting.
    ''' </summary>
    Private Sub diagram_NodeStartModifying(sender As Object, e As NodeValidationEventArgs) Handles SubMaps.NodeStartModifying
        Try

            'Below determines if dragging all the lower nodes is to be done... 
            'Tunr this on if the user has not indicated in their settings to always drag all lower nodes along a node with it. OTherwise, invert the results if the shift key is pressed 
            If My.Computer.Keyboard.ShiftKeyDown = True Then
                m_DragAlsoLowerNodes = Not frmMainV2.Instance.MyFutureUserSettings.DragAlsoLowerNodes
            Else
                m_DragAlsoLowerNodes = frmMainV2.Instance.MyFutureUserSettings.DragAlsoLowerNodes
            End If

            ' For a NodePictogram it selects the node's feeder chain, makes the node active, keeps
            ' it in m_selectedNodeToDrag and cancels this single-node modification.
            If m_DragAlsoLowerNodes AndAlso TypeOf e.Node Is NodePictogram Then
                m_selectedNodeToDrag = CType(e.Node, NodePictogram)
                AddSubNodesToSelection(m_selectedNodeToDrag)
                DisplayedMap.ActiveItem = m_selectedNodeToDrag
                e.Cancel = True
            Else
                Dim BaseEntity As IEntityGUI = TryCast(e.Node, IEntityGUI)
                ' Any other entity pictogram gets an undo point for its entity before the change
                ' starts.
                If BaseEntity Is Nothing = False Then m_parentModel.CreateUserEditUndoPoint(CType(BaseEntity.EntityRepresented, EntityInModel))

            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


#End Region 'Diagrams Controls - Events

    ''' <summary>
    ''' Collects the entities behind the selected nodes. When IsNonPrimaryEntityIncluded is False,
    ''' only PrimaryEntityBasePictogram nodes are kept.
    ''' </summary>
    Function GetSelectedEntitiesInModel(Optional IsNonPrimaryEntityIncluded As Boolean = True) As List(Of EntityInModel)

        Dim SelectedEntitiesOnMap As New List(Of EntityInModel)

        For Each nd As DiagramNode In DisplayedMap.Selection.Nodes
            Dim pict As IEntityGUI = TryCast(nd, IEntityGUI)
            If pict Is Nothing = False Then
                If IsNonPrimaryEntityIncluded OrElse TypeOf pict Is PrimaryEntityBasePictogram Then SelectedEntitiesOnMap.Add(CType(pict.EntityRepresented, EntityInModel))
            End If
        Next

        ' Selection.Nodes holds no links, so an active InterTankFlow link is added separately and
        ' only if it is not already in the list.
        If TypeOf DisplayedMap.ActiveItem Is InterTankFlowDiagram Then
            Dim LinkGUI As InterTankFlowDiagram = CType(DisplayedMap.ActiveItem, InterTankFlowDiagram)
            Dim LinkRepresentedByGUI As EntityInModel = TryCast(LinkGUI.EntityRepresented, EntityInModel)
            If LinkRepresentedByGUI IsNot Nothing AndAlso SelectedEntitiesOnMap.Contains(LinkRepresentedByGUI) = False Then SelectedEntitiesOnMap.Add(LinkRepresentedByGUI)
        End If

        Return SelectedEntitiesOnMap

    End Function


End Class
