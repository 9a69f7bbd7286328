' Handles user interaction on an entity map diagram and keeps the diagram and the model in step.
' Drawing-mode buttons set the diagram view's behaviour. Nodes the user draws are swapped for
' model entities created through the main form. Container membership changes are written back to
' the entities. Highlighting fades each primary pictogram's alpha according to the chosen rule and
' the active entity. Bulk rotate, shape and fill edits, and overlap removal, record an undo point
' before changing anything and then push the new values to the model entities.
Imports FUTURES.Core

Imports MindFusion.Diagramming
Imports MindFusion.Diagramming.WinForms

Partial Public Class EntityMapGUI
    Inherits UserControl

    ''' <summary>
    ''' Maps the checked drawing-mode button to a diagram behaviour: SelectOption gives DoNothing,
    ''' DrawGroupOption gives DrawContainers and DrawLabelOption gives LinkShapes.
    ''' </summary>
    Private Sub DrawOptions_CheckedChanged(sender As Object, e As EventArgs) Handles DrawGroupOption.CheckedChanged,
        DrawLabelOption.CheckedChanged, SelectOption.CheckedChanged
        Try
            If DesignMode Then
                Exit Sub
            End If

            Dim xSelectedRadioButton As RadioButton = DirectCast(sender, RadioButton)

            ' A change of selection raises CheckedChanged on both the old and the new button. If
            ' the unchecked one were handled and its event fired last, its behaviour would
            ' override the one just chosen.
            If Not xSelectedRadioButton.Checked Then
                ' Exit for all cases except those where a radio-button is checked
                Exit Sub
            End If


            ' Buttons are matched by Name. Renaming a button in the designer keeps this working
            ' only because the Case values read the same properties.
            Select Case xSelectedRadioButton.Name
                Case SelectOption.Name
                    Me.TabbedDiagramView1.Behavior = Behavior.DoNothing

                Case DrawGroupOption.Name
                    Me.TabbedDiagramView1.Behavior = Behavior.DrawContainers

                Case DrawLabelOption.Name
                    Me.TabbedDiagramView1.Behavior = Behavior.LinkShapes

            End Select

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The node the diagram creates while the user draws is only a placeholder. Its bounds are
    ''' kept, the node is hidden and removed, and the main form adds a real model entity of the
    ''' matching type at those bounds.
    ''' </summary>
    Private Sub NetworkSubMaps_NodeCreated(sender As Object, e As NodeEventArgs) Handles SubMaps.NodeCreated
        Try
            Dim xCreatedNode As DiagramNode = e.Node
            If xCreatedNode Is Nothing Then
                Exit Sub
            End If

            ' Captured before the node is removed so the new entity appears exactly where the user
            ' drew.
            Dim xRectangleOfCreatedNode As RectangleF = xCreatedNode.Bounds

            'Hide the just created diagram which was created using the default node shape
            xCreatedNode.Visible = False
            DisplayedMap.Nodes.Remove(xCreatedNode)

            Dim xType As Type = xCreatedNode.GetType

            ' Exact type comparison: a ShapeNode becomes a MapLabel and a ContainerNode a
            ' MapContainerLabel. A subclass of either, or any other node type, is removed with no
            ' replacement.
            If xType Is GetType(ShapeNode) Then
                frmMainV2.Instance.GUIAddNewMapEntity(GetType(MapLabel), EntityRepresented, xRectangleOfCreatedNode)
            ElseIf xType Is GetType(ContainerNode) Then
                frmMainV2.Instance.GUIAddNewMapEntity(GetType(MapContainerLabel), EntityRepresented, xRectangleOfCreatedNode)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The branch-display and trace-path items and their two separators are shown or hidden as a
    ''' group, so no separator is left dangling.
    ''' </summary>
    Private Sub UpdateVisibilityForMenuItemsSpecificForNetworks(isVisible As Boolean)
        DisplayBranchSeparatelyToolStripMenuItem.Visible = isVisible
        BranchAndNodeToolStripSeparator.Visible = isVisible
        TraceNodePathToolStripMenuItem.Visible = isVisible
        BranchAndNodeToolStripSeparator2.Visible = isVisible
    End Sub

    ''' <summary>
    ''' On focus, the main form's pop-up items are configured for this map's type. Reservoir maps
    ''' hide the network-only items, and every other map type is treated as a network. Exceptions
    ''' here are swallowed without being reported.
    ''' </summary>
    Private Sub EntityMapGUI_Enter(sender As Object, e As EventArgs) Handles Me.Enter
        Try
            If DesignMode Then
                Exit Sub
            End If
            If EntityRepresented.DiagramMapType = DiagramMapTypes.Reservoirs Then
                frmMainV2.Instance.SetPopUpItemsVisibility(True, False, True, True, True, False, True, True, False, False, True)

                UpdateVisibilityForMenuItemsSpecificForNetworks(isVisible:=False)

            Else 'for networks
                frmMainV2.Instance.SetPopUpItemsVisibility(True, True, True, True, True, True, False, True, True, True, True)

                UpdateVisibilityForMenuItemsSpecificForNetworks(isVisible:=True)
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub EntityMapGUI_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        Try
            If DesignMode Then Exit Sub

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Paste is delegated to the main form, which owns the clipboard handling for the selected
    ''' target.
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        Try
            frmMainV2.Instance.PasteToSelected(sender, e)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to the main form's paste-without-child-nodes handler, passing the same sender and
    ''' arguments through.
    ''' </summary>
    Private Sub PasteWithoutSubentitiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteWithoutSubentitiesToolStripMenuItem.Click
        Try
            frmMainV2.Instance.PasteWithoutChildNodesToolStripMenuItem_Click(sender, e)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' When a pictogram is dropped into a container pictogram, its entity is re-parented to the
    ''' container's label in the model. The container's current bounds and rotation are then written
    ''' back, so the model picks up any change the addition made to the container.
    ''' </summary>
    Private Sub SubMaps_ContainerChildAdded(sender As Object, e As ContainerChildEventArgs) Handles SubMaps.ContainerChildAdded
        Try
            Dim xMapOfContainer As MapContainerPictogram = TryCast(e.Container, MapContainerPictogram)
            Dim xIEntityGUIOfNewChild As IEntityGUI = TryCast(e.Node, IEntityGUI)
            If xMapOfContainer IsNot Nothing AndAlso xIEntityGUIOfNewChild IsNot Nothing Then
                Dim xMapLabelOfContainer As MapContainerLabel = xMapOfContainer.MapContainerLabelRepresented
                Dim xEntityWithGUISubentitiesOfContainer As IEntityWithGUI = xIEntityGUIOfNewChild.EntityRepresented

                ' Skips the update when the entity already belongs to this container, which avoids
                ' redundant model writes and container bound updates.
                If xEntityWithGUISubentitiesOfContainer.ParentContainer IsNot xMapLabelOfContainer Then
                    xEntityWithGUISubentitiesOfContainer.updateContainerFromGUI(xMapLabelOfContainer)
                    xMapOfContainer.EntityRepresented.updateBoundsFromGUI(xMapOfContainer.Bounds, xMapOfContainer.RotationAngle)
                End If

            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' When a child leaves a container, its parent is cleared only if it still points to this
    ''' container's label. A child whose parent already refers to another container keeps that
    ''' parent.
    ''' </summary>
    Private Sub SubMaps_ContainerChildRemoved(sender As Object, e As ContainerChildEventArgs) Handles SubMaps.ContainerChildRemoved
        Try
            Dim xMapOfContainer As MapContainerPictogram = TryCast(e.Container, MapContainerPictogram)
            Dim xIEntityGUIOfExtractedChild As IEntityGUI = TryCast(e.Node, IEntityGUI)
            If xMapOfContainer IsNot Nothing AndAlso xIEntityGUIOfExtractedChild IsNot Nothing Then
                Dim xMapLabelOfContainer As MapContainerLabel = xMapOfContainer.MapContainerLabelRepresented
                Dim xEntityWithGUISubentitiesOfContainer As IEntityWithGUI = xIEntityGUIOfExtractedChild.EntityRepresented

                If xEntityWithGUISubentitiesOfContainer.ParentContainer Is xMapLabelOfContainer Then

                    xEntityWithGUISubentitiesOfContainer.updateContainerFromGUI(Nothing)

                End If
            End If
        Catch ex As Exception
            ' Errors here are reported with the flag set to False, unlike the add handler.
            Utilities.ErrorsFromGUI(False, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selection changes must refresh the fading because the highlight-selection mode depends on
    ''' which pictograms are selected.
    ''' </summary>
    Private Sub SubMaps_SelectionChanged(sender As Object, e As EventArgs) Handles SubMaps.SelectionChanged
        Try

            UpdateHighlight()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex)
        End Try
    End Sub

    ''' <summary>
    ''' When the lock box is unchecked, every primary pictogram starts at the faded alpha and is
    ''' raised to 255 (opaque) if it matches the active rule. NoHighlight makes all of them opaque.
    ''' If no option is checked, all are faded. With the lock checked, current alphas stay as they
    ''' are, and non-primary nodes are never touched.
    ''' </summary>
    Private Sub UpdateHighlight()

        If LockHighlightCheckBox.Checked = False Then

            Dim xHighlightTransparencyAlphaValue As Integer = m_transparencyAlphaValue
            Dim xNoHighlightTransparencyAlphaValue As Integer = 255

            For Each xDiagramNode As DiagramNode In Me.DisplayedMap.Nodes

                Dim xPrimaryEntityPictogram As PrimaryEntityBasePictogram = TryCast(xDiagramNode, PrimaryEntityBasePictogram)

                If xPrimaryEntityPictogram IsNot Nothing Then

                    Dim xTransparencyAlphaValue As Integer = xHighlightTransparencyAlphaValue

                    If NoHighlightOption.Checked Then
                        xTransparencyAlphaValue = xNoHighlightTransparencyAlphaValue

                    ElseIf HighlightSelectionOption.Checked Then
                        If xPrimaryEntityPictogram.Selected Then
                            xTransparencyAlphaValue = xNoHighlightTransparencyAlphaValue
                        End If

                    ElseIf HighlightSameHCFieldOption.Checked Then

                        If IsThisSameHCFieldAsActiveEntity(xPrimaryEntityPictogram) Then
                            xTransparencyAlphaValue = xNoHighlightTransparencyAlphaValue
                        End If

                    ElseIf HighlightPathOption.Checked Then

                        If IsThisNodeOnActiveEntityFlowPath(xPrimaryEntityPictogram,
                                                            checkUpperNodes:=UpperNodesCheckBox.Checked,
                                                            includeStepParents:=IncludeStepParentsCheckBox.Checked,
                                                            checkLowerNodes:=LowerNodesCheckBox.Checked,
                                                            includeStepChildNodes:=IncludeStepChildrenCheckBox.Checked) Then
                            xTransparencyAlphaValue = xNoHighlightTransparencyAlphaValue
                        End If

                    ElseIf HighlightCategorisationOption.Checked Then

                        If IsThisSameCategoryAsActiveEntity(xPrimaryEntityPictogram) Then
                            xTransparencyAlphaValue = xNoHighlightTransparencyAlphaValue
                        End If

                    End If

                    xPrimaryEntityPictogram.TransparencyAlphaValue = xTransparencyAlphaValue
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Compares category objects by reference under the categorisation selected in the list box. If
    ''' both entities have no category there (both Nothing), they still count as matching. The
    ''' result is False when the selection is the placeholder string, or when either entity lacks a
    ''' forecast profile.
    ''' </summary>
    Private Function IsThisSameCategoryAsActiveEntity(xPrimaryEntityPictogram As PrimaryEntityBasePictogram) As Boolean

        If xPrimaryEntityPictogram Is Nothing Then Return False

        Dim xCategorisation As Categorisation = TryCast(CategorisationListBox.SelectedItem, Categorisation)
        If xCategorisation Is Nothing Then
            Return False
        End If

        Dim xActiveVariableEnt As EntityInModelWithForecastProfile = TryCast(ActivePrimaryEntityOnMap, EntityInModelWithForecastProfile)
        Dim xVariableEnt As EntityInModelWithForecastProfile = TryCast(xPrimaryEntityPictogram.EntityRepresented, EntityInModelWithForecastProfile)
        If xActiveVariableEnt Is Nothing OrElse xVariableEnt Is Nothing Then
            Return False
        Else
            If xActiveVariableEnt.GetCategory(xCategorisation) Is xVariableEnt.GetCategory(xCategorisation) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' The active node always matches itself. Otherwise upper nodes are tested first, using all
    ''' ancestors or only direct ones according to the step flag, and lower nodes only if that test
    ''' failed. With both check flags off, only the active node is highlighted.
    ''' </summary>
    Private Function IsThisNodeOnActiveEntityFlowPath(xPrimaryEntityPictogram As PrimaryEntityBasePictogram,
                                                      checkUpperNodes As Boolean,
                                                      includeStepParents As Boolean,
                                                      checkLowerNodes As Boolean,
                                                      includeStepChildNodes As Boolean) As Boolean

        If xPrimaryEntityPictogram Is Nothing Then Return False

        Dim xActiveNode As Node = TryCast(ActivePrimaryEntityOnMap, Node)
        Dim xNode As Node = TryCast(xPrimaryEntityPictogram.EntityRepresented, Node)
        If xActiveNode Is Nothing OrElse xNode Is Nothing Then
            Return False
        Else
            If xActiveNode Is xNode Then
                Return True
            End If

            Dim xResult As Boolean = False

            If checkUpperNodes Then
                If includeStepParents Then
                    xResult = xActiveNode.AllUpperNodes.Contains(xNode)
                Else
                    xResult = xActiveNode.DirectUpperNodes.Contains(xNode)
                End If
            End If

            If xResult = False Then
                If checkLowerNodes Then
                    If includeStepChildNodes Then
                        xResult = xActiveNode.AllLowerNodes.Contains(xNode)
                    Else
                        xResult = xActiveNode.DirectLowerNodes.Contains(xNode)
                    End If
                End If
            End If

            Return xResult

        End If

    End Function

    ''' <summary>
    ''' Reservoirs match when they share the same HCField instance. Two reservoirs whose HCField is
    ''' Nothing also match, and non-reservoir entities never match.
    ''' </summary>
    Private Function IsThisSameHCFieldAsActiveEntity(xPrimaryEntityPictogram As PrimaryEntityBasePictogram) As Boolean

        If xPrimaryEntityPictogram Is Nothing Then Return False

        Dim xActiveReservoir As Reservoir = TryCast(ActivePrimaryEntityOnMap, Reservoir)
        Dim xReservoir As Reservoir = TryCast(xPrimaryEntityPictogram.EntityRepresented, Reservoir)
        If xActiveReservoir Is Nothing OrElse xReservoir Is Nothing Then
            Return False
        Else
            If xActiveReservoir.HCField Is xReservoir.HCField Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Rebuilds the list from the model's categorisations whose AppliesToType is exactly Reservoir,
    ''' for reservoir maps, or Node otherwise. It does nothing while the list is hidden, so the next
    ''' show calls it again.
    ''' </summary>
    Private Sub UpdateCategoriesListBox()

        If CategorisationListBox.Visible = False Then Exit Sub

        With CategorisationListBox

            ' Kept so that, after the rebuild, the previous selection is restored when the same
            ' object is still in the new list.
            Dim xSelectedItem As Object = .SelectedItem

            Dim xApplicableCategories As New List(Of Categorisation)
            Dim xRequiredTypeOfCategorisation As Type
            If EntityRepresented.DiagramMapType = DiagramMapTypes.Reservoirs Then
                xRequiredTypeOfCategorisation = GetType(Reservoir)
            Else
                xRequiredTypeOfCategorisation = GetType(Node)
            End If

            For Each xCategorisation As Categorisation In m_parentModel.Categorisations
                If xCategorisation.AppliesToType Is xRequiredTypeOfCategorisation Then
                    xApplicableCategories.Add(xCategorisation)
                End If
            Next

            ' Clearing the items can raise SelectedIndexChanged, which re-enters the highlight
            ' handler while the list is being rebuilt.
            .Items.Clear()
            If xApplicableCategories.Any Then
                .Enabled = True
                .Items.AddRange(xApplicableCategories.ToArray)
                .ValueMember = NameOf(Categorisation.Name)
                .DisplayMember = NameOf(Categorisation.Name)
                .SelectedItem = xSelectedItem  'retain selection if possible
            Else

                ' With no applicable categorisations the list is disabled and holds only an
                ' explanatory string. Because that string is not a Categorisation, the category
                ' test returns False for every pictogram.
                .Enabled = False
                .Items.Add("No Categorisations apply to " & xRequiredTypeOfCategorisation.ToString)
                .SelectedItem = Nothing

            End If
        End With
    End Sub

    ''' <summary>
    ''' One handler serves every highlight control. The path and categorisation radios first show or
    ''' hide their sub-panels, which must run even when the button is being unchecked so that the
    ''' panel hides.
    ''' </summary>
    Private Sub HighlightOption_CheckedChanged(sender As Object, e As EventArgs) Handles HighlightSelectionOption.CheckedChanged, HighlightSameHCFieldOption.CheckedChanged, HighlightPathOption.CheckedChanged, UpperNodesCheckBox.CheckedChanged, NoHighlightOption.CheckedChanged, IncludeStepParentsCheckBox.CheckedChanged, IncludeStepChildrenCheckBox.CheckedChanged, LowerNodesCheckBox.CheckedChanged, CategorisationListBox.SelectedIndexChanged, HighlightCategorisationOption.CheckedChanged
        Try

            If sender Is HighlightPathOption Then
                FlowPathsGroupBox.Visible = HighlightPathOption.Checked
            End If

            If sender Is HighlightCategorisationOption Then
                CategorisationListBox.Visible = HighlightCategorisationOption.Checked
                If CategorisationListBox.Visible Then
                    UpdateCategoriesListBox()
                End If
            End If

            ' Radio buttons also raise this event when unchecked, so only the checked one
            ' refreshes. Check boxes and list-box selection changes always refresh.
            Dim xRadioButton As RadioButton = TryCast(sender, RadioButton)

            If xRadioButton Is Nothing Then
                UpdateHighlight()
            Else
                If xRadioButton.Checked Then UpdateHighlight()
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try

    End Sub

    Private Sub HighlightLevelTrackBar_ValueChanged(sender As Object, e As EventArgs) Handles HighlightLevelTrackBar.ValueChanged
        Try

            ' Converts the slider percentage to an alpha for faded items. For example, 0 gives 255
            ' (no fading), 40 gives 255 - 102 = 153, and 100 gives 0.
            m_transparencyAlphaValue = CInt(255 - (2.55 * HighlightLevelTrackBar.Value))

            UpdateHighlight()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

#Region " Methods and properties required for handling the setting of the multi-update property "
    ''' <summary>
    ''' Setting True only records the flag. Setting False, even when it was already False,
    ''' immediately rebuilds or refreshes the map entities. Callers can therefore set True, make
    ''' many changes and set False for a single refresh.
    ''' </summary>
    Friend Property SuspendRefresh As Boolean
        Get
            Return m_SuspendRefresh
        End Get
        Set(value As Boolean)
            m_SuspendRefresh = value
            If m_SuspendRefresh Then Exit Property

            InitializeOrRefreshMapEntities()

        End Set
    End Property

#End Region

#Region "Rotating The Diagram Reference Points"

    ''' <summary>
    ''' One undo point covers the whole selection and is taken before any angle changes. The
    ''' increment is added to each entity's RotationAngle without wrapping, so 270 + 90 is stored as
    ''' 360 here. An empty selection does nothing and shows no message.
    ''' </summary>
    Friend Sub RotateSelectedItems(incrementalRotation_degrees As Single)

        Dim xInModelSelectedEntities As List(Of EntityInModel) = GetSelectedEntitiesInModel(True)
        If xInModelSelectedEntities.Count > 0 Then

            m_parentModel.CreateUserEditUndoPoint(xInModelSelectedEntities, EntityRepresented.Name & " - Selection rotated")

            For Each xEntity As EntityInModel In xInModelSelectedEntities
                Dim xIEntityWithGUI As IEntityWithGUI = TryCast(xEntity, IEntityWithGUI)
                If xIEntityWithGUI IsNot Nothing Then
                    xIEntityWithGUI.RotationAngle += incrementalRotation_degrees
                End If
            Next
        End If

    End Sub

#End Region

#Region "Bulk Shape update"

    ''' <summary>
    ''' The undo point is taken before the change and includes every selected entity. Entities
    ''' without a primary diagram are recorded but left unchanged.
    ''' </summary>
    Friend Sub ApplyShapeToSelectedItems(newShapeID As String)

        Dim xInModelSelectedEntities As List(Of EntityInModel) = GetSelectedEntitiesInModel(False)
        If xInModelSelectedEntities.Count > 0 Then

            m_parentModel.CreateUserEditUndoPoint(xInModelSelectedEntities, EntityRepresented.Name & " - selection Shape modified")

            For Each xEntity As EntityInModel In xInModelSelectedEntities
                Dim xIEntityWithDiagram As IEntityWithPrimaryDiagram = TryCast(xEntity, IEntityWithPrimaryDiagram)
                If xIEntityWithDiagram IsNot Nothing Then
                    xIEntityWithDiagram.PictogramProps.ShapeID = newShapeID
                End If
            Next
        Else
            ' Unlike rotation, an empty selection here tells the user nothing was changed.
            EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, "No diagram items selected.")
        End If

    End Sub

#End Region

#Region "Bulk Fill Color update"

    ''' <summary>
    ''' Same pattern as the shape update: undo point first, then FillColor is set on each selected
    ''' entity that has a primary diagram.
    ''' </summary>
    Friend Sub ApplyFillColorToSelectedItems(newColor As Color)

        Dim xInModelSelectedEntities As List(Of EntityInModel) = GetSelectedEntitiesInModel(False)
        If xInModelSelectedEntities.Count > 0 Then

            m_parentModel.CreateUserEditUndoPoint(xInModelSelectedEntities, EntityRepresented.Name & " - selection Fill Color modified")

            For Each xEntity As EntityInModel In xInModelSelectedEntities
                Dim xIEntityWithDiagram As IEntityWithPrimaryDiagram = TryCast(xEntity, IEntityWithPrimaryDiagram)
                If xIEntityWithDiagram IsNot Nothing Then
                    xIEntityWithDiagram.PictogramProps.FillColor = newColor
                End If
            Next
        Else
            EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, "No diagram items selected.")
        End If

    End Sub

#End Region

#Region "Pop-up Menu Item Handling"

    ''' <summary>
    ''' RotateRight turns the selection 90 degrees clockwise, and any other sender turns it 90
    ''' degrees the other way.
    ''' </summary>
    Private Sub RotateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RotateRightToolStripMenuItem.Click, RotateLeftToolStripMenuItem.Click

        Try
            If sender Is RotateRightToolStripMenuItem Then
                RotateSelectedItems(90)
            Else
                RotateSelectedItems(-90)
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub ItemShapeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ItemShapeToolStripMenuItem.Click
        Try

            GUIUpdateSelectedItemsShape()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub FillColorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FillColorToolStripMenuItem.Click
        Try
            GUIUpdateSelectedItemsFillColor()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog is pre-coloured with the first selected entity's effective fill colour so the
    ''' shape previews look familiar. The chosen shape is applied only on OK, and the Using block
    ''' disposes the dialog either way.
    ''' </summary>
    Public Sub GUIUpdateSelectedItemsShape()

        Dim xIEntityWithDiagram As IEntityWithPrimaryDiagram = TryCast(GetSelectedEntitiesInModel(False).FirstOrDefault, IEntityWithPrimaryDiagram)

        Using xShapeDialog As New ShapeDialog

            If xIEntityWithDiagram IsNot Nothing Then xShapeDialog.ShapeColor = xIEntityWithDiagram.PictogramProps.GetEffectiveFillColor

            If xShapeDialog.ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                ApplyShapeToSelectedItems(xShapeDialog.SelectedShapeID)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The first selected entity's effective colour seeds the dialog. Unlike the shape dialog, it
    ''' is owned by this control rather than the main form.
    ''' </summary>
    Public Sub GUIUpdateSelectedItemsFillColor()
        Dim xIEntityWithDiagram As IEntityWithPrimaryDiagram = TryCast(GetSelectedEntitiesInModel(False).FirstOrDefault, IEntityWithPrimaryDiagram)

        Using xColorDialog As New EvvezoExtendedColorDialog
            If xIEntityWithDiagram IsNot Nothing Then xColorDialog.SelectedColor = xIEntityWithDiagram.PictogramProps.GetEffectiveFillColor
            If xColorDialog.ShowDialog(Me) = DialogResult.OK Then
                ApplyFillColorToSelectedItems(xColorDialog.SelectedColor)
            End If
        End Using

    End Sub

#End Region

#Region "Ruler Handling"

    ''' <summary>
    ''' The ruler is attached to the diagram view only while it is visible and detached when hidden,
    ''' so a hidden ruler stays disconnected from the view.
    ''' </summary>
    Public Property IsRulerVisible As Boolean
        Get
            Return Ruler1.Visible
        End Get
        Set(value As Boolean)
            If value Then
                Ruler1.DiagramView = TabbedDiagramView1
                Ruler1.Visible = True
            Else
                Ruler1.DiagramView = Nothing
                Ruler1.Visible = False
            End If
        End Set
    End Property

#End Region

#Region "Spacing of Nodes As Used By AutoLayout "

    ''' <summary>
    ''' Only stores the flag. RemoveAllOverlaps forces it on temporarily and restores the caller's
    ''' value afterwards.
    ''' </summary>
    Public Property IsNodeOverlapRestricted As Boolean
        Get
            Return m_IsNodeOverlapRestricted
        End Get
        Set(value As Boolean)
            m_IsNodeOverlapRestricted = value
        End Set
    End Property

    ''' <summary>
    ''' The gap, in diagram units, that overlap removal requires around each node. It is used both
    ''' to detect overlaps and to place pushed nodes.
    ''' </summary>
    Public Property MinimumNodeSpacing As Single
        Get
            Return m_MinNodeSpacing
        End Get
        Set(value As Single)
            m_MinNodeSpacing = value
        End Set
    End Property

    ''' <summary>
    ''' Filters the displayed nodes down to primary entity pictograms, skipping labels, containers
    ''' and other diagram items.
    ''' </summary>
    Private Function GetListOfPrimaryNodes() As List(Of PrimaryEntityBasePictogram)

        Dim xResult As New List(Of PrimaryEntityBasePictogram)

        For Each xPictogram As DiagramNode In Me.DisplayedMap.Nodes
            Dim xPrimaryEntityPictogram As PrimaryEntityBasePictogram = TryCast(xPictogram, PrimaryEntityBasePictogram)
            If xPrimaryEntityPictogram IsNot Nothing Then
                xResult.Add(xPrimaryEntityPictogram)
            End If
        Next

        Return xResult
    End Function

    ''' <summary>
    ''' A single undo point covering every primary entity is created before any node moves. Each
    ''' per-node pass then runs without its own undo, and the restriction flag is restored at the
    ''' end.
    ''' </summary>
    Friend Sub RemoveAllOverlaps()
        Dim xInitialNodeOverlapResStatus As Boolean = IsNodeOverlapRestricted

        IsNodeOverlapRestricted = True

        Dim xPrimaryNodes As List(Of PrimaryEntityBasePictogram) = GetListOfPrimaryNodes()

        m_parentModel.CreateUserEditUndoPoint((From xPictogram In xPrimaryNodes Select CType(xPictogram.PrimaryEntityRepresented, EntityInModel)), EntityRepresented.Name & " - Overlapping diagrams removed")

        For Each xPictogram As PrimaryEntityBasePictogram In xPrimaryNodes
            RemoveOverlaps(xPictogram, False)
        Next

        IsNodeOverlapRestricted = xInitialNodeOverlapResStatus

    End Sub

    ''' <summary>
    ''' Breadth-first push-out starting from the reference node. Each dequeued node moves every node
    ''' overlapping it (within the minimum spacing) clear of it along the dominant axis of their
    ''' centre offset. Each moved node is then queued so it pushes its own neighbours in turn.
    ''' </summary>
    Private Sub RemoveOverlaps(referenceNode As DiagramNode, Optional IsUndoRequired As Boolean = True)

        ' The background image is never used as a reference, so it cannot push nodes away.
        If referenceNode Is BackgroundImageNode Then Exit Sub

        Dim xMinSpace As Single = MinimumNodeSpacing
        Dim movedNodes As New List(Of DiagramNode)
        Dim pendingNodes As New Queue(Of DiagramNode)
        pendingNodes.Enqueue(referenceNode)

        ' A node can be queued and moved more than once if it overlaps several others. The loop
        ' ends only once FindOverlaps returns nothing for each queued node.
        While pendingNodes.Count > 0
            Dim node As DiagramNode = pendingNodes.Dequeue()
            Dim center As PointF = node.GetCenter()
            Dim overlapped As List(Of DiagramNode) = FindOverlaps(node, xMinSpace)
            movedNodes.AddRange(overlapped)

            For Each overlap As DiagramNode In overlapped
                Dim overlapcenter As PointF = overlap.GetCenter()
                Dim bounds As RectangleF = overlap.Bounds
                Dim deltaX As Single = overlapcenter.X - center.X
                Dim deltaY As Single = overlapcenter.Y - center.Y

                ' Example with the node spanning X 0 to 100 and spacing 10: an overlap whose
                ' centre is 30 right and 5 down moves horizontally, and its left edge becomes 100
                ' + 10 = 110.
                If Math.Abs(deltaX) > Math.Abs(deltaY) Then
                    If deltaX < 0 Then
                        bounds.X = node.Bounds.Left - bounds.Width - xMinSpace
                    Else
                        bounds.X = node.Bounds.Right + xMinSpace
                    End If
                Else
                    ' Equal offsets on both axes, including identical centres, fall through to
                    ' vertical movement. A zero deltaY places the overlap below the node.
                    If deltaY < 0 Then
                        bounds.Y = node.Bounds.Top - bounds.Height - xMinSpace
                    Else
                        bounds.Y = node.Bounds.Bottom + xMinSpace
                    End If
                End If

                overlap.Bounds = bounds
                pendingNodes.Enqueue(overlap)
            Next
        End While

        If movedNodes.Any Then
            ' Duplicates come from nodes moved several times. They are removed so each entity gets
            ' one undo entry and one location update.
            movedNodes = movedNodes.Distinct.ToList
            ' The diagram has already moved, but the entities still hold their old locations until
            ' SendNewLocationToEntityWithGUI runs below. The undo point therefore records the
            ' pre-move positions.
            If IsUndoRequired Then
                Dim xIEntityGUI1 As IEntityGUI = TryCast(referenceNode, IEntityGUI)
                m_parentModel.CreateUserEditUndoPoint((From xPictogram In movedNodes Select CType(xPictogram.Tag, EntityInModel)),
                                                      If(xIEntityGUI1 IsNot Nothing, xIEntityGUI1.EntityRepresented.Name & " - Overlapping diagrams moved", "Overlapping diagrams moved"))
            End If
            ' Pushes each moved node's final bounds back to its entity, making the model match the
            ' diagram.
            For Each xNode As DiagramNode In movedNodes
                SendNewLocationToEntityWithGUI(xNode)
            Next
        End If

    End Sub

#End Region

End Class
