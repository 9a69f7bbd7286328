' Handles the map control's diagram events and its QuickView toolbar, turning user gestures on the
' MindFusion diagram into changes on the model entities the pictograms represent. Moves, resizes
' and bounds changes are pushed from diagram nodes to their entities, cascading through containers
' to the nodes lying inside them. Relinking a link's end either reassigns a node's parent or
' step-parent or changes an inter-tank flow's source or end reservoir, and this runs only once per
' drag through the flag set by LinkStartModifying and cleared by LinkModified. Clicks,
' double-clicks and deletions resolve a clicked caption to its owning pictogram before acting on
' the entity. QuickView buttons are created, wired, stored and removed in matching pairs so that
' their event handlers stay in step.
Imports FUTURES.Core
Imports MindFusion.Diagramming
Imports MindFusion.Diagramming.WinForms

Partial Public Class EntityMapGUI
    Inherits System.Windows.Forms.UserControl

#Region "Member variables & Constructor"

#End Region

#Region "Diagram events"

    ''' <summary>
    ''' Records an undo point for the currently selected model entities on every selection change.
    ''' When lower nodes are to be dragged along with a chosen node, the selection is then collapsed
    ''' so that only that node is active.
    ''' </summary>
    Private Sub Diagram1_SelectionModified(ByVal sender As Object, ByVal e As SelectionEventArgs) Handles SubMaps.SelectionModified
        Try
            m_parentModel.CreateUserEditUndoPoint(GetSelectedEntitiesInModel(True), EntityRepresented.Name & " - selection modified")

            If m_DragAlsoLowerNodes AndAlso (m_selectedNodeToDrag IsNot Nothing) Then
                With DisplayedMap
                    .Selection.Clear()
                    .ActiveItem = m_selectedNodeToDrag
                End With
            End If

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Any double-click on the diagram opens the editor for the entity this map represents;
    ''' NodeDoubleClicked and LinkDoubleClicked handle the specific item that was hit.
    ''' </summary>
    Private Sub Diagram1_DoubleClicked(ByVal sender As Object, ByVal e As DiagramEventArgs) Handles SubMaps.DoubleClicked
        Try
            ShowEditEntityRepresented()

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Overlaps are removed before the location is sent, so the entity receives the node's final,
    ''' adjusted bounds rather than the bounds the user dropped it at.
    ''' </summary>
    Private Sub Diagram1_NodeModified(ByVal sender As Object, ByVal e As NodeEventArgs) Handles SubMaps.NodeModified
        Try
            If IsNodeOverlapRestricted Then
                RemoveOverlaps(e.Node, True)
            End If

            SendNewLocationToEntityWithGUI(e.Node)

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The null-conditional check skips the update when there is no represented entity or when it
    ''' has no map model, so the map's bounds are only stored on a real model.
    ''' </summary>
    Private Sub Diagram1_BoundsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SubMaps.BoundsChanged
        Try
            If EntityRepresented?.MapModel IsNot Nothing Then
                EntityRepresented.MapModel.UpdateMapBounds(DisplayedMap.Bounds)
            End If

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies a node's bounds and rotation back to the model. Entity pictograms update their own
    ''' entity, and the background image updates the map model. Containers then recurse over every
    ''' node lying inside them, so moving a container also stores the new positions of its contents.
    ''' A node inside a nested container is reached once through the outer container and again
    ''' through the inner one, so it can be sent more than once.
    ''' </summary>
    Private Sub SendNewLocationToEntityWithGUI(ByVal xNode As DiagramNode)
        Dim xEntityGUI As IEntityGUI = TryCast(xNode, IEntityGUI)
        If xEntityGUI IsNot Nothing Then
            xEntityGUI.EntityRepresented.updateBoundsFromGUI(xNode.Bounds, xNode.RotationAngle)
        ElseIf xNode Is BackgroundImageNode Then
            EntityRepresented.MapModel.UpdateBackgroundImageBounds(xNode.Bounds, xNode.RotationAngle)
        End If

        Dim containerPictogram As MapContainerPictogram = TryCast(xEntityGUI, MapContainerPictogram)
        If containerPictogram IsNot Nothing Then
            For Each nextChild As DiagramNode In GetContainerChildren(containerPictogram)
                SendNewLocationToEntityWithGUI(nextChild)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Children are found by geometry, not by grouping: a node counts only when its bounds lie
    ''' wholly inside the container's bounds. For example, with a container at (0,0,100,100), a node
    ''' at (90,90,20,20) overhangs the edge and is excluded. Primary-entity pictograms and the
    ''' container itself are always left out. The query is lazy, so it reads the diagram's nodes at
    ''' the moment it is enumerated.
    ''' </summary>
    Private Function GetContainerChildren(ByVal parentContainer As MapContainerPictogram) As IEnumerable(Of DiagramNode)
        Return From nextNode As DiagramNode In DisplayedMap.Nodes Where (nextNode IsNot parentContainer) AndAlso (Not TypeOf nextNode Is PrimaryEntityBasePictogram) AndAlso parentContainer.Bounds.Contains(nextNode.Bounds)
    End Function

    ''' <summary>
    ''' Only links that represent an entity go through confirmation; other links are deleted by the
    ''' diagram without any prompt.
    ''' </summary>
    Private Sub SubMaps_LinkDeleting(ByVal sender As Object, ByVal e As LinkValidationEventArgs) Handles SubMaps.LinkDeleting
        Try
            Dim deletedEntityGUI As IEntityGUI = TryCast(e.Link, IEntityGUI)
            If deletedEntityGUI IsNot Nothing Then
                If Not DeleteGUIandEntity(deletedEntityGUI) Then
                    e.Cancel = True 'we cannot always stop the item being deleted on the map (especially if several pipe segments exist between 2 points) 
                    ' this line just ensures that if this event is called then we always try and prevent the item deletion
                End If
            End If

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the diagram may go on removing the item. The steps run in a fixed order:
    ''' the user confirms (No is the default button), the GUI item then vetoes through AllowDelete
    ''' with an optional message, and only then is the model entity deleted. A represented entity
    ''' that is not an EntityInModel returns True without deleting anything in the model. Any
    ''' failure during deletion is reported and returns False, so the caller cancels the diagram
    ''' deletion.
    ''' </summary>
    Private Function DeleteGUIandEntity(ByVal entityGUIforDeletion As IEntityGUI) As Boolean
        Dim errorMessage As String
        If EvvezoTaskDialog.EvvezoMessageBox.Show("Do you wish to delete '" & entityGUIforDeletion.EntityRepresented.Name & "'?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Return False
        End If

        ' errorMessage comes back ByRef; when it is empty or Nothing, Len gives 0 and the refusal
        ' is silent.
        If Not entityGUIforDeletion.AllowDelete(errorMessage) Then
            If Len(errorMessage) > 0 Then EvvezoTaskDialog.EvvezoMessageBox.Show(errorMessage, "Deletion Failed")
            Return False
        End If

        Dim entityForDeletion As EntityInModel = TryCast(entityGUIforDeletion.EntityRepresented, EntityInModel)
        If entityForDeletion Is Nothing Then Return True
        Try
            Dim c As Cursor = Cursors.WaitCursor
            SetMicePointers(c)
            entityForDeletion.Delete(Nothing)

            ' Listeners hear that the user action has completed only after the model deletion has
            ' succeeded.
            m_parentModel.RaiseUserActionCompletedEvent(Me)

            Return True

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            Return False
        Finally
            ' The Finally block restores the default cursor whether the deletion succeeds or
            ' throws.
            Dim c As Cursor = Cursors.Default
            SetMicePointers(c)
        End Try
    End Function

    ''' <summary>
    ''' A node is a modification label only when its Tag is exactly a String equal to
    ''' "ModificationLabel". The match is case-sensitive, and a Tag of any other type never matches.
    ''' </summary>
    Private Function IsModificationLabel(ByVal xNode As DiagramNode) As Boolean

        If xNode.Tag IsNot Nothing AndAlso xNode.Tag.GetType Is GetType(String) AndAlso xNode.Tag.ToString = "ModificationLabel" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Uses the same exact String-Tag test as IsModificationLabel, with the marker "Caption".
    ''' </summary>
    Private Function IsCaptionLabel(ByVal xNode As DiagramNode) As Boolean
        If xNode.Tag IsNot Nothing AndAlso xNode.Tag.GetType Is GetType(String) AndAlso xNode.Tag.ToString = "Caption" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The link's Tag is read as lines split on Environment.NewLine: the first line must be the
    ''' marker and the second is the connector name. For example, the Tag "Production-Injection
    ''' Link" &amp; NewLine &amp; "C1" looks up the connector named "C1". If there is no Tag, the
    ''' Tag is not a String, the marker differs or no connector is found, the ByRef output is set to
    ''' Nothing and False is returned.
    ''' </summary>
    Private Function TryGetConnectorFromLink(ByVal xLink As DiagramLink, ByRef connectorRepresented As Connector) As Boolean
        If xLink.Tag?.GetType Is GetType(String) Then
            Dim tagDetails As String() = CStr(xLink.Tag).Split({Environment.NewLine}, StringSplitOptions.None)
            If tagDetails(0) = "Production-Injection Link" Then
                connectorRepresented = m_parentModel.ConnectorFoundFromName(tagDetails(1), False)
                If connectorRepresented IsNot Nothing Then Return True
            End If
        End If

        connectorRepresented = Nothing
        Return False
    End Function

    ''' <summary>
    ''' Checks run in priority order: entity pictograms (or the pictogram owning a clicked caption)
    ''' open their editor, then modification labels open the planned change or curb selection, then
    ''' off-page connectors jump to their paired node.
    ''' </summary>
    Private Sub NetworkSubMaps_NodeDoubleClicked(ByVal sender As Object, ByVal e As NodeEventArgs) Handles SubMaps.NodeDoubleClicked
        Try
            ' check for a caption being clicked first to resolve the painful bug that dated back many years!
            Dim entityGUI As IEntityGUI
            If IsCaptionLabel(e.Node) Then
                ' A caption is a separate node, so its group's main item is used to find the
                ' pictogram that owns it.
                entityGUI = TryCast(e.Node.MasterGroup.MainItem, IEntityGUI)
            Else
                entityGUI = TryCast(e.Node, IEntityGUI)
            End If

            If entityGUI IsNot Nothing Then
                Dim entityForEdit As EntityInModel = TryCast(entityGUI.EntityRepresented, EntityInModel)
                If entityForEdit IsNot Nothing Then frmMainV2.Instance.GUIEditSpecificEntity(entityForEdit, False)

            ElseIf IsModificationLabel(e.Node) Then
                ' A modification label belongs to a node pictogram through its master group;
                ' labels on anything other than a NodePictogram are ignored.
                Dim selectedNode As NodePictogram = TryCast(e.Node.MasterGroup.MainItem, NodePictogram)
                If selectedNode IsNot Nothing Then
                    ShowSelectModification(selectedNode.NodeRepresented)
                End If

            ElseIf e.Node.GetType Is GetType(OffPageNodeConnector) Then
                ' if the node is an OffPageNodeConnector then we need to move to the paired node in its normal map
                Dim connectorNode As OffPageNodeConnector = TryCast(e.Node, OffPageNodeConnector)
                If connectorNode IsNot Nothing AndAlso connectorNode.PairedNode IsNot Nothing Then
                    ' The tab page is switched before BringIntoView so that the paired node is
                    ' scrolled into view on the page that actually holds it.
                    TabbedDiagramView1.CurrentPage = DirectCast(connectorNode.PairedNode.Parent, DiagramPage)
                    TabbedDiagramView1.BringIntoView(connectorNode.PairedNode)
                End If

            End If

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Links that represent an entity open its editor. Otherwise the link is tried as a
    ''' Production-Injection link, whose Tag names a Connector to edit instead.
    ''' </summary>
    Private Sub NetworkSubMaps_LinkDoubleClicked(ByVal sender As Object, ByVal e As LinkEventArgs) Handles SubMaps.LinkDoubleClicked
        Try
            Dim entityGUI As IEntityGUI = TryCast(e.Link, IEntityGUI)
            If entityGUI IsNot Nothing Then
                Dim entityForEdit As EntityInModel = TryCast(entityGUI.EntityRepresented, EntityInModel)
                If entityForEdit IsNot Nothing Then frmMainV2.Instance.GUIEditSpecificEntity(entityForEdit, False)
            Else
                ' check if link is a Production-Injector Link
                Dim connectorRepresented As Connector = Nothing
                If TryGetConnectorFromLink(e.Link, connectorRepresented) Then
                    frmMainV2.Instance.GUIEditSpecificEntity(connectorRepresented, False)
                End If
            End If

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The node becomes the active entity before the select form opens. Planned changes take
    ''' priority over curbs, and when the node has neither, only the active entity changes.
    ''' </summary>
    Private Sub ShowSelectModification(ByVal selectedNode As Node)
        ActivePrimaryEntityOnMap = selectedNode
        If selectedNode.PlannedChanges.Count > 0 Then
            frmMainV2.Instance.ShowSelectForm(GetType(PlannedChange), False, Nothing)
        ElseIf selectedNode.Curbs.Count > 0 Then
            frmMainV2.Instance.ShowSelectForm(GetType(Curb), False, Nothing)
        End If

    End Sub

    Private Sub SubMaps_LinkStartModifying(ByVal sender As Object, ByVal e As LinkValidationEventArgs) Handles SubMaps.LinkStartModifying
        ' used to ensure Link code is not run as the link is constructed 
        ' because if that happens, the out-of-sequence construction events between the nodes and the model disturbs
        ' the construction process and a Node object is assigned to the wrong Master pipe.
        Try
            m_IsLinkBeingModified = True

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The flag is consumed here: it is cleared before any work is done, so each LinkStartModifying
    ''' allows exactly one pass, and later LinkModified events without a new start return at once.
    ''' </summary>
    Private Sub NetworkSubMaps_LinkModified(ByVal sender As Object, ByVal e As LinkEventArgs) Handles SubMaps.LinkModified
        ' IMPORTANT, I beleive that this NOT just called for links but for any item but is called last AFTER any other Node modified events etc.
        'We need to be careful about when and where we respond to this event, as it is called more often than you might want!
        Try
            If m_IsLinkBeingModified Then
                m_IsLinkBeingModified = False
            Else
                Exit Sub
            End If

            ' The type test is exact, so classes derived from InterTankFlowDiagram are not treated
            ' as reservoir links.
            If e.Link.GetType Is GetType(InterTankFlowDiagram) Then
                ' Adjustment handle 0 is the link's origin end. Dragging that end passes True and
                ' changes the source reservoir, while any other handle changes the end reservoir.
                UpdateLinkBetweenReservoirs(e.Link, e.AdjustmentHandle = 0) ' the boolean is false if the new reservoir is made the end reservoir
            End If

            ' A parentage update is attempted only when both ends of the link are node pictograms.
            Dim linkParent As NodePictogram = TryCast(e.Link.Origin, NodePictogram)
            Dim newLinkDestination As NodePictogram = TryCast(e.Link.Destination, NodePictogram)
            If linkParent IsNot Nothing AndAlso newLinkDestination IsNot Nothing Then
                UpdateLinkBetweenFUTURENode(e.Link, linkParent, newLinkDestination)
            End If

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Assigns the new destination as the parent or step-parent, depending on which of the origin's
    ''' two parent lines was dragged. When the new target is already the other parent, the two are
    ''' swapped instead, so the node never ends up with the same node in both roles. The UserEdit is
    ''' created and submitted before the change so that it can be undone.
    ''' </summary>
    Private Sub UpdateLinkBetweenFUTURENode(ByVal linkToUpdate As DiagramLink, ByVal linkOrigin As NodePictogram, ByVal newDestination As NodePictogram)
        Dim ue As UserEdit
        Try
            ' must check is the link to a child node is the ParentNode or StepParentNode link
            ue = New UserEdit(linkOrigin.NodeRepresented)
            ue.Description = "Changing Node parentage for " & linkOrigin.NodeRepresented.Name
            ue.SubmitGroupToDbForUndoChanges()
            If linkToUpdate Is linkOrigin.LineToParent Then
                If newDestination.NodeRepresented IsNot linkOrigin.NodeRepresented.StepParentNode Then
                    linkOrigin.NodeRepresented.ParentNode = newDestination.NodeRepresented ' this might throw an error
                Else
                    linkOrigin.NodeRepresented.SwopParentAndStepParent()
                End If
            ElseIf linkToUpdate Is linkOrigin.LineToStepParent Then
                If newDestination.NodeRepresented IsNot linkOrigin.NodeRepresented.ParentNode Then
                    linkOrigin.NodeRepresented.StepParentNode = newDestination.NodeRepresented ' this might throw an error
                Else
                    linkOrigin.NodeRepresented.SwopParentAndStepParent()
                End If
            End If
        Catch ex As InvalidParentNodeException
            ' A rejected parent leaves no undo point behind for a change that never happened.
            ' Failure to delete the UserEdit is ignored so that the message box is still shown.
            Try
                If ue IsNot Nothing Then ue.Delete()
            Catch exIgnore As Exception
                ' if for some reason, we cannot delete the UserEdit, then just let the event finish naturally!
            End Try

            EvvezoTaskDialog.EvvezoMessageBox.Show(ex.Message, "Invalid Parent Node")
        Catch ex As Exception
            ' Other exceptions go up to NetworkSubMaps_LinkModified, which reports them.
            Throw
        Finally
            ' The refresh always runs, so the pictogram and its lines show whatever parentage the
            ' model now holds, whether or not the change was accepted.
            linkOrigin.RefreshPropertiesFromEntity()
        End Try
    End Sub

    ''' <summary>
    ''' This mirrors UpdateLinkBetweenFUTURENode for reservoirs. The dragged end's reservoir is
    ''' assigned as the source or end, or the two are swapped when it is already the opposite end.
    ''' Despite its name, sourceReservoirPictogram holds the destination pictogram in the Else
    ''' branch.
    ''' </summary>
    Private Sub UpdateLinkBetweenReservoirs(ByVal linkToUpdate As DiagramLink, ByVal sourceModified As Boolean)
        Dim xTankFlowDiagram As InterTankFlowDiagram
        Try
            'NOTE that this sub routine should ONLY be run once without throwing an error!
            xTankFlowDiagram = TryCast(linkToUpdate, InterTankFlowDiagram)
            If xTankFlowDiagram Is Nothing Then Exit Sub

            Dim sourceReservoirPictogram As ReservoirPictogram
            If sourceModified Then
                ' we are changing the source reservoir
                sourceReservoirPictogram = TryCast(linkToUpdate.Origin, ReservoirPictogram)
                If sourceReservoirPictogram IsNot Nothing Then
                    If sourceReservoirPictogram.ReservoirRepresented IsNot xTankFlowDiagram.InterTankFlowRepresented.EndReservoir Then
                        xTankFlowDiagram.InterTankFlowRepresented.SourceReservoir = sourceReservoirPictogram.ReservoirRepresented
                    Else
                        xTankFlowDiagram.InterTankFlowRepresented.SwopSourceAndEndReservoirs()
                    End If
                End If
            Else
                sourceReservoirPictogram = TryCast(linkToUpdate.Destination, ReservoirPictogram)
                If sourceReservoirPictogram IsNot Nothing Then
                    If sourceReservoirPictogram.ReservoirRepresented IsNot xTankFlowDiagram.InterTankFlowRepresented.SourceReservoir Then
                        xTankFlowDiagram.InterTankFlowRepresented.EndReservoir = sourceReservoirPictogram.ReservoirRepresented
                    Else
                        xTankFlowDiagram.InterTankFlowRepresented.SwopSourceAndEndReservoirs()
                    End If
                End If
            End If

        Catch ex As Exception
            ' On failure the pictogram is redrawn from the model before the exception is rethrown
            ' to the caller's handler.
            If xTankFlowDiagram IsNot Nothing Then xTankFlowDiagram.RefreshPropertiesFromEntity()
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves both activation and click, and it resolves captions to their owning
    ''' pictogram in the same way as the double-click handler.
    ''' </summary>
    Private Sub NetworkSubMaps_NodeActivatedOrClicked(ByVal sender As Object, ByVal e As NodeEventArgs) Handles SubMaps.NodeActivated, SubMaps.NodeClicked
        Try
            ' check for a caption being clicked first to resolve the painful bug that dated back many years!
            Dim entityGUIClicked As IEntityGUI
            If IsCaptionLabel(e.Node) Then
                entityGUIClicked = TryCast(e.Node.MasterGroup.MainItem, IEntityGUI)
            Else
                entityGUIClicked = TryCast(e.Node, IEntityGUI)
            End If
            If entityGUIClicked IsNot Nothing Then
                NodeOrLinkClicked(entityGUIClicked, e.MouseButton)
            End If

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Serves both LinkActivated and LinkClicked, and ignores links that do not represent an
    ''' entity.
    ''' </summary>
    Private Sub NetworkSubMaps_LinkActivated(ByVal sender As Object, ByVal e As LinkEventArgs) Handles SubMaps.LinkActivated, SubMaps.LinkClicked
        Try
            Dim entityGUIClicked As IEntityGUI = TryCast(e.Link, IEntityGUI)
            If entityGUIClicked IsNot Nothing Then
                NodeOrLinkClicked(entityGUIClicked, e.MouseButton)
            End If

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' A primary entity becomes the active entity, and the property is assigned only when it
    ''' actually changes. Other entities update the details text instead. A right-click while the
    ''' map is not panning first makes the clicked item the only selection, unless it is already
    ''' selected, in which case the existing multi-selection is kept. The parent's merged context
    ''' menu is then shown at the cursor.
    ''' </summary>
    Private Sub NodeOrLinkClicked(ByVal entityGUIClicked As IEntityGUI, ByVal mouseBtn As MouseButton)
        Dim clickedEntity As EntityInModel = TryCast(entityGUIClicked.EntityRepresented, EntityInModel)
        If clickedEntity IsNot Nothing Then

            Dim primaryEntityClicked As IEntityWithPrimaryDiagram = TryCast(clickedEntity, IEntityWithPrimaryDiagram)
            If primaryEntityClicked IsNot Nothing Then
                If ActivePrimaryEntityOnMap IsNot primaryEntityClicked Then
                    ActivePrimaryEntityOnMap = primaryEntityClicked
                End If
            Else
                UpdateDetailsText(TryCast(clickedEntity, IEntityWithGUI))
            End If

            ' This is to enable a context  menu to show when an item on the displayed submap is right clicked
            If mouseBtn = MouseButton.Right AndAlso Not m_IsPanning Then
                ' Select the clicked item if an unselected item is clicked
                Dim ditem As DiagramItem = TryCast(entityGUIClicked, DiagramItem)
                If ditem IsNot Nothing AndAlso Not ditem.Selected Then
                    DisplayedMap.Selection.Clear()
                    DisplayedMap.Selection.AddItem(ditem)
                End If

                ' Then display the context menu for the node
                If clickedEntity.GetType IsNot GetType(MapLabel) AndAlso clickedEntity.GetType IsNot GetType(MapContainerLabel) Then
                    Dim myGUI As ModelViewControl
                    myGUI = TryCast(Me.Parent, ModelViewControl)
                    If myGUI IsNot Nothing Then myGUI.MergedContextMenu.Show(Cursor.Position)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' The active entity is cleared only when the deselected pictogram is the one currently active,
    ''' so deselecting some other item leaves it alone.
    ''' </summary>
    Private Sub SubMaps_NodeDeselected(ByVal sender As Object, ByVal e As NodeEventArgs) Handles SubMaps.NodeDeselected
        Try
            Dim deselectedPrimaryEntity As PrimaryEntityBasePictogram = TryCast(e.Node, PrimaryEntityBasePictogram)
            If deselectedPrimaryEntity IsNot Nothing Then
                If deselectedPrimaryEntity.EntityRepresented Is ActivePrimaryEntityOnMap Then
                    ActivePrimaryEntityOnMap = Nothing
                End If
            End If

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Both fold and unfold events push the container's current Folded state to its label entity,
    ''' so the model keeps the state shown on the map.
    ''' </summary>
    Private Sub SubMaps_ContainerFoldChanged(ByVal sender As Object, ByVal e As NodeEventArgs) Handles SubMaps.ContainerFolded, SubMaps.ContainerUnfolded
        Try
            Dim triggerContainer As MapContainerPictogram = TryCast(e.Node, MapContainerPictogram)
            If triggerContainer IsNot Nothing Then
                If triggerContainer.Folded Then
                    triggerContainer.Folded = True
                End If
                triggerContainer.MapContainerLabelRepresented.UpdateFoldedFromGUI(triggerContainer.Folded)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
#End Region


    ''' <summary>
    ''' Removing and then re-adding keeps at most one entry per entity in the search combo.
    ''' </summary>
    Private Sub AddOrUpdateEntityToSearchList(ByVal entityToAddorUpdate As IEntityWithPrimaryDiagram)
        Dim theList As ComboBox.ObjectCollection = SearchEntityComboBox.Items
        If theList.Contains(entityToAddorUpdate) Then
            theList.Remove(entityToAddorUpdate)
        End If
        theList.Add(entityToAddorUpdate)
    End Sub

    Private Sub RemoveEntityFromSearchList(entityToRemove As IEntityWithPrimaryDiagram)
        Dim theList As ComboBox.ObjectCollection = SearchEntityComboBox.Items
        If theList.Contains(entityToRemove) Then
            theList.Remove(entityToRemove)
        End If
    End Sub

    Private Sub SearchEntityComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SearchEntityComboBox.SelectedIndexChanged
        Try
            ' SelectedIndex is -1 when the combo is cleared or its text matches no item, and then
            ' there is nothing to activate.
            If SearchEntityComboBox.SelectedIndex = -1 Then Exit Sub
            Dim xPrimaryEntity As IEntityWithPrimaryDiagram = TryCast(SearchEntityComboBox.SelectedItem, IEntityWithPrimaryDiagram)
            If xPrimaryEntity IsNot Nothing Then
                ActivePrimaryEntityOnMap = xPrimaryEntity
            End If

        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the combo without a model entity selected clears any partial text typed into it.
    ''' </summary>
    Private Sub SearchEntityComboBox_Leave(sender As Object, e As EventArgs) Handles SearchEntityComboBox.Leave
        Try
            If Not TypeOf SearchEntityComboBox.SelectedItem Is EntityInModel Then
                SearchEntityComboBox.Text = ""
            End If
        Catch error_t As Exception
            ErrorsFromGUI(False, error_t, "", Nothing)
        End Try
    End Sub

#Region "Handling QuickViews"

    ''' <summary>
    ''' Starts a new QuickView from the current viewport.
    ''' </summary>
    Private Sub AddViewToolStripButton_Click(sender As Object, e As EventArgs) Handles AddViewToolStripButton.Click
        Try
            AddNewQVButton()
        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Wires the button's six events. RemoveQVButton detaches the same six, so the two lists must
    ''' be changed together. An example of the insert position: a QuickView with Index 0 lands at
    ''' strip position 2.
    ''' </summary>
    Private Sub AddNewQVButton(ByVal newQuickView As QuickView)
        Dim newQuickViewButton As New QuickViewGUIButton(newQuickView)

        AddHandler newQuickViewButton.ButtonClick, AddressOf QVSplitButton_ButtonClick
        AddHandler newQuickViewButton.ReplaceViewMenuItemClicked, AddressOf ReplaceViewMenuItem_Click
        AddHandler newQuickViewButton.RenameViewMenuItemClicked, AddressOf RenameViewMenuItem_Click
        AddHandler newQuickViewButton.DeleteViewMenuItemClicked, AddressOf DeleteViewMenuItem_Click
        AddHandler newQuickViewButton.MoveUpMenuItemClicked, AddressOf MoveUpQVMenuItem_Click
        AddHandler newQuickViewButton.MoveDownMenuItemClicked, AddressOf MoveDownQVMenuItem_Click

        QuickViewToolStrip.Items.Insert(newQuickView.Index + 2, newQuickViewButton) ' We add 2 to the index because the first two toolbuttons are used for other options (eg Add, help etc)
    End Sub

    ''' <summary>
    ''' The QuickView is created with a default name, and if the user cancels the name prompt it is
    ''' deleted again. No button is added by this method.
    ''' </summary>
    Private Sub AddNewQVButton()
        Dim newQuickView As New QuickView(EntityRepresented, "New QuickView")
        If Not StoreCurrentView(newQuickView) Then newQuickView.Delete()

    End Sub

    ''' <summary>
    ''' A button is matched by reference between its Tag and the QuickView. Nothing is returned when
    ''' no strip item matches.
    ''' </summary>
    Private Function FindQVButton(ByVal QVToFind As QuickView) As QuickViewGUIButton
        For Each nextItem As ToolStripItem In QuickViewToolStrip.Items
            If nextItem.Tag Is QVToFind Then Return CType(nextItem, QuickViewGUIButton)
            FindQVButton = Nothing
        Next
    End Function

    ''' <summary>
    ''' Clears the button's stored QuickView, detaches the six handlers added in AddNewQVButton, and
    ''' then removes and disposes the button. A QuickView with no button does nothing.
    ''' </summary>
    Private Sub RemoveQVButton(ByVal removedQuickView As QuickView)
        Dim selectedToolstripNewButton As QuickViewGUIButton = FindQVButton(removedQuickView)
        If selectedToolstripNewButton IsNot Nothing Then
            With selectedToolstripNewButton
                .RemoveStoredQV()

                RemoveHandler .ButtonClick, AddressOf QVSplitButton_ButtonClick
                RemoveHandler .ReplaceViewMenuItemClicked, AddressOf ReplaceViewMenuItem_Click
                RemoveHandler .RenameViewMenuItemClicked, AddressOf RenameViewMenuItem_Click
                RemoveHandler .DeleteViewMenuItemClicked, AddressOf DeleteViewMenuItem_Click
                RemoveHandler .MoveUpMenuItemClicked, AddressOf MoveUpQVMenuItem_Click
                RemoveHandler .MoveDownMenuItemClicked, AddressOf MoveDownQVMenuItem_Click

                QuickViewToolStrip.Items.Remove(selectedToolstripNewButton)
                .Dispose()
            End With
        End If
    End Sub

    Private Sub QVSplitButton_ButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim viewButton As QuickViewGUIButton = TryCast(sender, QuickViewGUIButton)
            If viewButton IsNot Nothing Then
                ' Zooms the view to the rectangle stored when the QuickView was saved.
                TabbedDiagramView1.ZoomToRect(viewButton.myQuickView.ViewPort)
            End If
        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)

        End Try
    End Sub

    Private Sub ReplaceViewMenuItem_Click(ByVal QVtoUpdate As QuickView)
        Try
            StoreCurrentView(QVtoUpdate)
        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)

        End Try
    End Sub

    Private Sub RenameViewMenuItem_Click(ByVal QVtoUpdate As QuickView)
        Try
            PromptForQuickViewName(QVtoUpdate)
        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Only the QuickView is deleted here; the button is not removed by this handler.
    ''' </summary>
    Private Sub DeleteViewMenuItem_Click(ByVal QVtoUpdate As QuickView)
        Try
            QVtoUpdate.Delete()
        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' No range check is made here, so an Index of 0 becomes -1 unless QuickView restricts it.
    ''' </summary>
    Private Sub MoveUpQVMenuItem_Click(ByVal QVtoUpdate As QuickView)
        Try
            QVtoUpdate.Index -= 1
        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)

        End Try
    End Sub

    Private Sub MoveDownQVMenuItem_Click(ByVal QVtoUpdate As QuickView)
        Try
            QVtoUpdate.Index += 1
        Catch error_t As Exception
            ErrorsFromGUI(True, error_t, "", Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The viewport is captured only after the name prompt is confirmed, so it stores the view as
    ''' it is when the dialog closes. A cancelled prompt returns False and leaves the stored
    ''' viewport unchanged.
    ''' </summary>
    Private Function StoreCurrentView(ByVal QVtoStoreTo As QuickView) As Boolean
        If PromptForQuickViewName(QVtoStoreTo) Then
            QVtoStoreTo.ViewPort = TabbedDiagramView1.Viewport
            Return True
        End If

        Return False

    End Function
#End Region

End Class
