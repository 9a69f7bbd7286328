' Menu and toolbar handlers of the main form that open import dialogs, the project, scenario and
' forecast editors and the approval reset, and that run the add, edit and select flows for model
' entities. Most handlers open a modal dialog inside Using, so it is disposed when it closes, and
' send any exception to ErrorsFromGUI with the same arguments. Adding goes through GUIAddNewEntity
' or GUIAddNewMapEntity, which create the entity, attach it to whatever is active in the model's
' network, then open the editor through GUIEditSpecificEntity. Editing goes either straight to
' GUIEditEntities for the current selection or through ShowSelectForm, which picks a selection
' dialog by entity type. The window title is built by RefreshFormHeader from the active docked
' control and a lazily cached software name.
Imports FUTURES.Core
Imports FUTURES.Core.FuturesServiceAccess
Imports FUTURES.Core.Import
Imports Syncfusion.Windows.Forms.Tools

Imports FUTURES.Core.Databases


Partial Public Class frmMainV2 : Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

#Region "Responses to ToolStripControls (and corresponding Menu Items"


#Region "Create - not specific to one Entity Type"

    Private Sub CreateFromExcelActivityGroupsToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CreateFromExcelActivityGroupsToolStripMenuItem.Click

        Try

            Using CreateActivityGroupsFromExcelForm As New CreateActivityGroupsFromExcel

                CreateActivityGroupsFromExcelForm.ShowDialog(Me)

            End Using

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub


    Private Sub CreateFromExcelCategoryMembershipToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CreateFromExcelCategoryMembershipToolStripMenuItem.Click

        Try

            Using CreateCategorisationFromExcelForm As New CategoryMembershipFromExcel

                CreateCategorisationFromExcelForm.ShowDialog(Me)

            End Using

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    Private Sub CreateFromExcelCurbsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles CreateFromExcelCurbsToolStripMenuItem.Click

        Try

            ' Unlike the other import dialogs, the curb import form is held in a field across
            ' clicks and is created only when none is held, so a second click reopens the same
            ' instance with whatever it still contains.
            If m_CreateCurbsFromExcelForm Is Nothing Then m_CreateCurbsFromExcelForm = New CreateCurbsFromExcel()

            m_CreateCurbsFromExcelForm.ShowDialog(Me)

            ' Only a Cancel result disposes and clears the held form; any other result keeps the
            ' instance for the next click. This check must follow ShowDialog, because it reads the
            ' result that ShowDialog set.
            If m_CreateCurbsFromExcelForm.DialogResult = Windows.Forms.DialogResult.Cancel Then
                m_CreateCurbsFromExcelForm.Dispose()
                m_CreateCurbsFromExcelForm = Nothing
            End If

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    Private Sub CreateFromExcelPlannedChangesToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CreateFromExcelPlannedChangesToolStripMenuItem.Click

        Try

            Using CreatePlannedChangesFromExcelForm As New CreatePlannedChangesFromExcel

                CreatePlannedChangesFromExcelForm.ShowDialog(Me)

            End Using

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    Private Sub CreateFromExcelOtherEntitiesToolStripMenuItem_Click(sender As Object, e As System.EventArgs) _
        Handles CreateFromExcelReservoirsToolStripMenuItem.Click, CreateFromExcelHCFieldsToolStripMenuItem.Click, CreateFromExcelProjectsToolStripMenuItem.Click, CreateFromExcelNodesToolStripMenuItem.Click

        Try

            Using CreateOtherEntitiesFromExcel1 As New CreateOtherEntitiesFromExcel

                ' Project is the fallback when the sender matches none of the four items. The
                ' chosen text is put into the dialog's type combo before the dialog is shown, so
                ' the Reservoirs item, for example, opens the dialog with Reservoir already
                ' selected.
                Dim entityType = "Project"
                If sender Is CreateFromExcelReservoirsToolStripMenuItem Then
                    entityType = "Reservoir"
                ElseIf sender Is CreateFromExcelHCFieldsToolStripMenuItem Then
                    entityType = "Field"
                ElseIf sender Is CreateFromExcelProjectsToolStripMenuItem Then
                    entityType = "Project"
                ElseIf sender Is CreateFromExcelNodesToolStripMenuItem Then
                    entityType = "Node"
                End If

                CreateOtherEntitiesFromExcel1.EntityTypeComboBox.SelectedItem = entityType

                CreateOtherEntitiesFromExcel1.ShowDialog(Me)

            End Using

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

#End Region


    Private Sub WellTestFromDatabaseToolStripButton_Click(sender As Object, e As System.EventArgs) Handles WellTestFromDatabaseToolStripButton.Click

        Try

            Using LoadWellTestDatForm As New LoadWellTestData

                LoadWellTestDatForm.ShowDialog(Me)

            End Using

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub


    Private Sub WelltestFromExcelToolStripButton_Click(sender As Object, e As System.EventArgs) Handles WelltestFromExcelToolStripButton.Click

        Try

            Using LoadWellTestDatForm As New LoadWellTestFromExcelForm(GetActiveModel(True))

                LoadWellTestDatForm.ShowDialog(Me)

            End Using

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    Private Sub CompareNamesInOpenModelsToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles CompareNamesInOpenModelsToolStripButton.Click

        Try

            Using CompareNamesInOpenandExcelForm As New ReconcileWells()

                CompareNamesInOpenandExcelForm.ShowDialog(Me)

            End Using

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    Private Sub AssignToProjectToolStripButton_Click(sender As Object, e As System.EventArgs) Handles AssignToProjectToolStripButton.Click

        Try
            Dim ActiveModel = GetActiveModel(True)

            ' With no active model the handler returns without any message.
            If ActiveModel Is Nothing Then Exit Sub

            ' An empty project list shows an information message instead of the assignment form,
            ' since there would be no project to assign wells or planned changes to.
            If ActiveModel.Projects.Count = 0 Then
                EvvezoTaskDialog.ShowInformationMessage(Me, "No projects found. Edit project list first.", "", "Add Wells and Planned Changes to Projects", "")
            Else
                Using AssignModsToProjects = New AssignWellsAndModsToProjectsForm(ActiveModel)
                    AssignModsToProjects.ShowDialog(Me)

                End Using

            End If

        Catch iorex As IndexOutOfRangeException

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    Private Sub ProjectsToolStripButton_Click(sender As Object, e As System.EventArgs) Handles ProjectsToolStripButton.Click

        Try

            ' The projects, scenarios and forecasts editors each receive the active model through
            ' their constructor.
            Using EditProjectsListForm = New EditProjectsListForm(GetActiveModel(True))
                EditProjectsListForm.ShowDialog(Me)
            End Using

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    Private Sub ScenariosToolStripButton_Click(sender As Object, e As System.EventArgs) Handles ScenariosToolStripButton.Click
        Try

            Using EditScenariosForm = New ScenariosForm(GetActiveModel(True))
                EditScenariosForm.ShowDialog(Me)
            End Using

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub


    Friend Sub RefreshMenuItemsAndToolstrips()
    End Sub

    ''' <summary>
    ''' Built on first read and rebuilt whenever the cached value is empty or whitespace;
    ''' RefreshFormHeader clears it after a licence change, so the next read picks up the new
    ''' licence level.
    ''' </summary>
    Private ReadOnly Property SoftwareName As String
        Get
            If String.IsNullOrWhiteSpace(m_SoftwareName) Then
                UpdateSoftwareName()
            End If

            Return m_SoftwareName
        End Get
    End Property

    ''' <summary>
    ''' Starts from the assembly's product name and appends the licence level in brackets only for
    ''' the Developer and SAW levels. A Developer licence, for example, yields the product name
    ''' followed by " (Developer)". With no application instance, the plain product name is kept.
    ''' </summary>
    Private Sub UpdateSoftwareName()

        m_SoftwareName = My.Application.Info.ProductName
        If FUTUREApplication.Instance IsNot Nothing Then
            If FUTUREApplication.Instance.LicenceLevelHeld = LicenceLevels.Developer _
                            Or FUTUREApplication.Instance.LicenceLevelHeld = LicenceLevels.SAW Then _
                m_SoftwareName &= $" ({FUTUREApplication.Instance.LicenceLevelHeld.ToString})"
        End If

    End Sub

    ''' <summary>
    ''' Sets the window title from the active docked control. When called from a thread other than
    ''' the UI thread, it returns with the title unchanged, because setting Text there would be a
    ''' cross-thread control access; such callers get no update.
    ''' </summary>
    Friend Sub RefreshFormHeader(Optional IsLicenseChanged As Boolean = False)

        If InvokeRequired Then

            'see https://stackoverflow.com/questions/10775367/cross-thread-operation-not-valid-control-textbox1-accessed-from-a-thread-othe
            Exit Sub
        End If


        If IsLicenseChanged Then
            ' Clearing the cache forces SoftwareName to rebuild the name with the current licence
            ' level.
            m_SoftwareName = ""
        End If

        ' The active docked control is read once into a local, so every branch below tests and
        ' uses the same control.
        Dim ActiveControl = ActiveDockedControl

        If ActiveControl Is Nothing Then
            ' With no docked control, the title is just the software name.
            Me.Text = SoftwareName
        Else

            Dim headerText As String = ""
            Dim ModelGUI = TryCast(ActiveControl, ModelMainGUIControl)

            If ModelGUI Is Nothing Then
                ' A docked control that is not a model view contributes its own Text.
                headerText = ActiveControl.Text

            Else

                Dim model = ModelGUI.ModelRepresented

                ' A model opened from a database shows its long name and its database file name. A
                ' long name North with an address ending in north.db, for example, gives "North
                ' (in north.db) - " followed by the software name.
                If model.DatabaseRunOpenedFrom(True) IsNot Nothing Then
                    headerText = model.LongName & " (in " & IO.Path.GetFileName(model.Database.Address) & ")"
                Else
                    headerText = ActiveControl.Text

                End If

            End If

            Me.Text = headerText & " - " & SoftwareName
        End If

    End Sub

    Private Sub ForecastToolStripButton_Click(sender As Object, e As System.EventArgs) Handles ForecastsToolStripButton.Click

        Try

            Using EditForecastsForm = New ForecastsForm(GetActiveModel(True))
                EditForecastsForm.ShowDialog(Me)
            End Using

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Counts wells, nodes, curbs and planned changes in each of the Submitted, Approved and
    ''' Endorsed states, twelve counts in all. If they sum to zero it only reports that. Otherwise
    ''' it asks for confirmation, listing all twelve counts, and on Yes it resets the model.
    ''' </summary>
    Private Sub ResetApprovalsToolStripButton_Click(sender As Object, e As System.EventArgs) Handles ResetApprovalsToolStripButton.Click

        Try
            Dim activeModel = GetActiveModel(True)

            If activeModel Is Nothing Then Exit Sub

            'if there is not approved gear:
            '   - Show a message saying there are no approved things, do not ask again
            'if there is approved shit: 
            '   - Ask to reseet to working
            '       - reset approved shit to working

            Dim NoApprovedWells, NoSubmittedWells, NoEndorsedWells, NoApprovedNodes, NoSubmittedNodes, NoEndorsedNodes, NoApprovedCurbs, NoSubmittedCurbs, NoEndorsedCurbs, NoEndorsedPlannedChanges, NoApprovedPlannedChanges, NoSubmittedPlannedChanges As Integer
            Dim AllApprovals As String = ""

            ' Each count is one query on the active model for one entity type and one state;
            ' Working is not counted because it is the level everything is reset to.
            NoEndorsedWells = activeModel.WellCountByApprovalStatus(EntityInModel.ApprovalStates.Endorsed)
            NoApprovedWells = activeModel.WellCountByApprovalStatus(EntityInModel.ApprovalStates.Approved)
            NoSubmittedWells = activeModel.WellCountByApprovalStatus(EntityInModel.ApprovalStates.Submitted)

            NoEndorsedNodes = activeModel.NodeCountByApprovalStatus(EntityInModel.ApprovalStates.Endorsed)
            NoApprovedNodes = activeModel.NodeCountByApprovalStatus(EntityInModel.ApprovalStates.Approved)
            NoSubmittedNodes = activeModel.NodeCountByApprovalStatus(EntityInModel.ApprovalStates.Submitted)

            NoEndorsedCurbs = activeModel.CurbCountByApprovalStatus(EntityInModel.ApprovalStates.Endorsed)
            NoApprovedCurbs = activeModel.CurbCountByApprovalStatus(EntityInModel.ApprovalStates.Approved)
            NoSubmittedCurbs = activeModel.CurbCountByApprovalStatus(EntityInModel.ApprovalStates.Submitted)

            NoEndorsedPlannedChanges = activeModel.PlannedChangeCountByApprovalStatus(EntityInModel.ApprovalStates.Endorsed)
            NoApprovedPlannedChanges = activeModel.PlannedChangeCountByApprovalStatus(EntityInModel.ApprovalStates.Approved)
            NoSubmittedPlannedChanges = activeModel.PlannedChangeCountByApprovalStatus(EntityInModel.ApprovalStates.Submitted)


            ' Only a total of zero fills the message text. Two submitted wells and nothing else,
            ' for example, give a total of 2, so the text stays empty and the confirmation is
            ' shown, with the zero counts listed as well.
            If NoSubmittedWells + NoApprovedWells + NoEndorsedWells + NoSubmittedNodes + NoApprovedNodes + NoEndorsedNodes + NoSubmittedCurbs + NoApprovedCurbs + NoEndorsedCurbs + NoSubmittedPlannedChanges + NoApprovedPlannedChanges + NoEndorsedPlannedChanges = 0 Then
                AllApprovals = "All Entities are already set to Working level"
            End If


            ' A non-empty string compares greater than the empty string, so this branch means
            ' nothing needs resetting, and no question is asked.
            If AllApprovals > "" Then
                EvvezoTaskDialog.EvvezoMessageBox.Show(AllApprovals, "Reset Approval Level", MessageBoxButtons.OK)
            ElseIf EvvezoTaskDialog.EvvezoMessageBox.Show(
                "Do you wish to reset the following approvals:" & Environment.NewLine &
                Convert.ToChar(9) & NoSubmittedWells.ToString & " Well(s) Submitted" & Environment.NewLine &
                Convert.ToChar(9) & NoApprovedWells.ToString & " Well(s) Approved" & Environment.NewLine &
                Convert.ToChar(9) & NoEndorsedWells.ToString & " Well(s) Endorsed" & Environment.NewLine &
                Convert.ToChar(9) & NoSubmittedNodes.ToString & " Node(s) Submitted" & Environment.NewLine &
                Convert.ToChar(9) & NoApprovedNodes.ToString & " Node(s) Approved" & Environment.NewLine &
                Convert.ToChar(9) & NoEndorsedNodes.ToString & " Node(s) Endorsed" & Environment.NewLine &
                Convert.ToChar(9) & NoSubmittedCurbs.ToString & " Curb(s) Submitted" & Environment.NewLine &
                Convert.ToChar(9) & NoApprovedCurbs.ToString & " Curb(s) Approved" & Environment.NewLine &
                Convert.ToChar(9) & NoEndorsedCurbs.ToString & " Curb(s) Endorsed" & Environment.NewLine &
                Convert.ToChar(9) & NoSubmittedPlannedChanges.ToString & " PlannedChange(s) Submitted" & Environment.NewLine &
                Convert.ToChar(9) & NoApprovedPlannedChanges.ToString & " PlannedChange(s) Approved" & Environment.NewLine &
                Convert.ToChar(9) & NoEndorsedPlannedChanges.ToString & " PlannedChange(s) Endorsed",
                        "Confirm Reset Approved Entities to Working", MessageBoxButtons.YesNo) =
                Windows.Forms.DialogResult.Yes Then

                ' The completed-action event is raised after the reset, so listeners see the model
                ' already at Working.
                activeModel.ResetAllApprovalsToWorking()
                activeModel.RaiseUserActionCompletedEvent(Me)
            End If

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub


#End Region

#Region "Add new Entity from toolstrips"


    ''' <summary>
    ''' All add items share this handler. The entity type comes from the clicked item's text, and an
    ''' item whose text maps to no type does nothing.
    ''' </summary>
    Private Sub AddEntityToolStrip_Click(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
        Handles AddNewNodeToolStripMenuItem.Click, AddNewReservoirToolStripMenuItem.Click,
        AddNewWellElementToolStripMenuItem.Click, AddNewCategorizationToolStripMenuItem.Click,
        AddNewActivityGroupToolStripMenuItem.Click, AddNewReportingGroupToolStripMenuItem.Click,
        AddNewHCFieldToolStripMenuItem.Click, AddNewInterTankFlowToolStripMenuItem.Click,
        AddNewRecurrentPaymentToolStripMenuItem.Click,
        AddNewNetworkToolStripMenuItem.Click, AddNewPlannedChangeToolStripMenuItem.Click, AddNewCurbToolStripMenuItem.Click, AddNewWorkSequenceToolStripMenuItem.Click, AddNewSpreadsheetCalculationToolStripMenuItem.Click, AddNewProductionInjectionLinkToolStripMenuItem.Click

        Try

            Dim EntityType = GetEntityTypeFromToolStripItemText(sender)
            If EntityType Is Nothing Then Exit Sub

            GUIAddNewEntity(EntityType)

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Creates an entity of the given type in the given model, or in the active model when none is
    ''' passed, wires it to the current network context according to its type, and by default opens
    ''' its editor. Returns Nothing when no model is available; otherwise it returns whatever
    ''' AddNewEntity produced.
    ''' </summary>
    Public Function GUIAddNewEntity(ByVal EntityType As Type,
                       Optional xModel As Model = Nothing,
                       Optional showEditForm As Boolean = True) As EntityInModel

        If xModel Is Nothing Then xModel = GetActiveModel(True)
        If xModel Is Nothing Then Return Nothing

        ' The active node is read before AddNewEntity, so the placement below uses the node that
        ' was active when the command began.
        Dim previouslyActiveNode = xModel.ActiveNetwork.ActiveNode
        Dim newEntity As EntityInModel = xModel.AddNewEntity(EntityType)

        If EntityType Is GetType(Node) Then

            Dim activeNetwork As Network = xModel.ActiveNetwork


            ' A new node goes under the active node unless that node is a base type, otherwise
            ' under the network's head node. In a network with no head node, the new node becomes
            ' the head.
            If previouslyActiveNode IsNot Nothing AndAlso Not previouslyActiveNode.NodeTypeIsBase Then
                newEntity.AsNode.ParentNode = previouslyActiveNode
            ElseIf activeNetwork.HeadNode IsNot Nothing Then
                newEntity.AsNode.ParentNode = activeNetwork.HeadNode
            Else
                activeNetwork.SetHeadNode(newEntity.AsNode)
            End If

        ElseIf EntityType Is GetType(Reservoir) Then
            ' If a reservoir editor form exists, it is switched to its first tab before the new
            ' entity is edited; the well editor gets the same treatment below.
            If _EditReservoirForm IsNot Nothing Then _EditReservoirForm.SSTab1.SelectedIndex = 0
        ElseIf EntityType Is GetType(Well) Then
            ' A new well takes the active reservoir and the same parent-node choice as a new node,
            ' but it falls back to the head node without creating one, so its parent node is
            ' Nothing when the network has no head.
            Dim tempReservoir As Reservoir = xModel.ActiveReservoir
            Dim tempNode As Node = If(previouslyActiveNode IsNot Nothing AndAlso
                                      Not previouslyActiveNode.NodeTypeIsBase, previouslyActiveNode, xModel.ActiveNetwork.HeadNode)

            newEntity.AsWellSegment.ParentReservoir = tempReservoir
            newEntity.AsWellSegment.ParentNode = tempNode
            If _EditWellForm IsNot Nothing Then _EditWellForm.SSTab1.SelectedIndex = 0

        ElseIf EntityType Is GetType(PlannedChange) Then

            ' Planned changes and curbs target the active node or well element; recurrent payments
            ' and connectors take only the active node.
            newEntity.AsPlannedChange.EntityForModification = xModel.ActiveNetwork.ActiveNodeOrWellElement

        ElseIf EntityType Is GetType(RecurrentPayment) Then

            newEntity.AsRecurrentPayment.ParentNode = xModel.ActiveNetwork.ActiveNode

        ElseIf EntityType Is GetType(Curb) Then

            newEntity.AsCurb.EntityForModification = xModel.ActiveNetwork.ActiveNodeOrWellElement

        ElseIf EntityType Is GetType(Connector) Then

            newEntity.AsConnector.SetInitialNodes(xModel.ActiveNetwork.ActiveNode)

        End If

        If newEntity IsNot Nothing Then
            ' With showEditForm False, the caller gets the entity without any editor being opened.
            If showEditForm Then

                GUIEditSpecificEntity(newEntity, True)

                'Bug fix #687 - if a new, large network is added, it won't be in view.
                If EntityType Is GetType(Network) Then
                    ' The deletion state is tested after the editor returns, and a network that is
                    ' being deleted or is already deleted is not brought into view.
                    If newEntity IsNot Nothing AndAlso Not newEntity.IsBeingDeleted And Not newEntity.IsDeleted Then
                        BringNetworkToView(newEntity)
                    End If
                End If
            End If
        End If

        Return newEntity

    End Function

    ''' <summary>
    ''' Finds the GUI control for the network's model in ModelAndGUIMap and shows the network's map
    ''' there; a model with no mapped control is left alone.
    ''' </summary>
    Private Sub BringNetworkToView(ByVal xNetwork As Network)

        Dim networkGUI As ModelMainGUIControl = Nothing

        If ModelAndGUIMap.TryGetValue(xNetwork.ParentModel, networkGUI) Then networkGUI.DisplayMapView(xNetwork)

    End Sub

#End Region


#Region "Add new map entity (eg MapLabel) from map context menu"

    ''' <summary>
    ''' Creates a map label or a container label on the given map owner with the requested bounds,
    ''' then opens its editor. A Nothing owner, or any other type, gives Nothing and no editor.
    ''' </summary>
    Friend Function GUIAddNewMapEntity(ByVal EntityType As Type, ByVal xEntityWithMapGUI As IEntityWithMapGUI, ByVal newBounds As System.Drawing.RectangleF) As IEntityWithGUI

        If xEntityWithMapGUI Is Nothing Then Return Nothing

        Dim model As Model = xEntityWithMapGUI.ParentModel
        Dim tempName As String
        Dim newEntity As IEntityWithGUI = Nothing

        Select Case EntityType

            Case GetType(MapLabel)
                ' The default name is the count of existing items of that kind plus one, so three
                ' labels give Label_4. The name is passed to the model's NameCheck before the
                ' label is built.
                tempName = "Label_" & CStr(xEntityWithMapGUI.MapModel.MapLabels.Count + 1)
                model.NameCheck(tempName, Nothing, True)
                newEntity = New MapLabel(xEntityWithMapGUI, tempName, newBounds)

            Case GetType(MapContainerLabel)
                tempName = "Container_" & CStr(xEntityWithMapGUI.MapModel.MapContainerLabels.Count + 1)
                model.NameCheck(tempName, Nothing, True)
                newEntity = New MapContainerLabel(xEntityWithMapGUI, tempName, newBounds)

        End Select

        If newEntity IsNot Nothing Then
            GUIEditSpecificEntity(newEntity, True)
        End If

        ' The result is returned by assigning it to the function name.
        GUIAddNewMapEntity = newEntity

    End Function

#End Region

#Region "Edit selection"

    ''' <summary>
    ''' The table variant of the menu sets IsTablePreferred. The current selection of the active
    ''' model view is passed to GUIEditEntities, and when there is no model view a message is shown
    ''' instead.
    ''' </summary>
    Private Sub EditSelectionToolStripMenuItem_Click(ByVal sender As Object,
                                                     ByVal e As System.EventArgs) _
            Handles EditSelectionToolStripMenuItem.Click, TableEditSelectionToolStripMenuItem.Click

        Try

            Dim IsTablePreferred As Boolean
            If sender Is TableEditSelectionToolStripMenuItem Then
                IsTablePreferred = True
            Else
                IsTablePreferred = False
            End If

            Dim ModelGUI = GetActiveModelGUI(False)

            If ModelGUI IsNot Nothing Then
                GUIEditEntities(ModelGUI.GetSelectedEntities, IsTablePreferred, False)
            Else
                EvvezoTaskDialog.EvvezoMessageBox.Show("There is no active model to edit.", "Edit Entity")
            End If

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try


    End Sub


#End Region

#Region "Edit from toolstrips"

    ''' <summary>
    ''' Edit and table-edit items share this handler. Table preference comes from which drop-down
    ''' owns the item, not from the sender's name, so an item counts as a table edit only while it
    ''' sits under the table-edit drop-down button.
    ''' </summary>
    Private Sub EditEntitiesToolStrip_Click(ByVal sender As Object,
                                            ByVal e As System.EventArgs) _
        Handles EditNodeToolStripMenuItem.Click, EditReservoirToolStripMenuItem.Click,
            EditWellElementToolStripMenuItem.Click, EditCategorizationToolStripMenuItem.Click,
            EditActivityGroupToolStripMenuItem.Click, EditReportingGroupToolStripMenuItem.Click,
            EditHCFieldToolStripMenuItem.Click, EditInterTankFlowToolStripMenuItem.Click,
            EditRecurrentPaymentToolStripMenuItem.Click,
            EditNetworkToolStripMenuItem.Click, EditPlannedChangeToolStripMenuItem.Click,
            EditCurbToolStripMenuItem.Click, EditWorkSequenceToolStripMenuItem.Click,
            EditSpreadsheetCalculationToolStripMenuItem.Click, EditProductionInjectionLinkToolStripMenuItem.Click,
            TableEditWellElementToolStripMenuItem.Click, TableEditNodeToolStripMenuItem.Click,
            TableEditReservoirToolStripMenuItem.Click, TableEditCategorizationToolStripMenuItem.Click,
            TableEditActivityGroupToolStripMenuItem.Click, TableEditReportingGroupToolStripMenuItem.Click,
            TableEditHCFieldToolStripMenuItem.Click, TableEditInterTankFlowToolStripMenuItem.Click,
            TableEditNetworkToolStripMenuItem.Click, TableEditPlannedChangeToolStripMenuItem.Click,
            TableEditCurbToolStripMenuItem.Click, TableEditWorkSequenceToolStripMenuItem.Click,
            TableEditSpreadsheetCalculationToolStripMenuItem.Click, TableEditRecurrentPaymentToolStripMenuItem.Click,
            TableEditProductionInjectionLinkToolStripMenuItem.Click

        Try

            Dim clickedItem = TryCast(sender, ToolStripMenuItem)
            ' A sender that is not a menu item is ignored.
            If clickedItem Is Nothing Then Exit Sub

            Dim IsTablePreferred As Boolean
            If clickedItem.OwnerItem Is TableEditToolStripDropDownButton Then
                IsTablePreferred = True
            Else
                IsTablePreferred = False
            End If

            Dim EntityType = GetEntityTypeFromToolStripItemText(clickedItem)
            ' Item text that maps to no type yields Nothing, and the click is ignored.
            If EntityType Is Nothing Then Exit Sub

            ShowSelectForm(EntityType, IsTablePreferred)


        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Chooses the selection dialog for the entity type, sets the table preference and the entity
    ''' to start from, shows the dialog modally, then disposes it. A type with no matching dialog
    ''' does nothing.
    ''' </summary>
    Public Sub ShowSelectForm(entityType As Type, Optional IsTablePreferred As Boolean = False, Optional CurrentActiveEntity As EntityInModel = Nothing)

        Dim SelectForm As SelectEntityForm

        If entityType Is GetType(Network) Then
            SelectForm = New SelectNetworkForm()
        ElseIf entityType Is GetType(Node) Then
            SelectForm = New SelectNodeForm()
        ElseIf entityType Is GetType(Connector) Then
            SelectForm = New SelectConnectorForm()
        ElseIf entityType Is GetType(Reservoir) Then
            SelectForm = New SelectReservoirForm()

        ElseIf entityType Is GetType(Well) Then
            ' Only the well dialog is given a filter, taken from the form's wellFilterOption
            ' field.
            SelectForm = New SelectWellForm(wellFilterOption)

        ElseIf entityType Is GetType(PlannedChange) Then
            SelectForm = New SelectPlannedChangeForm()

        ElseIf entityType Is GetType(WorkSequence) Then
            SelectForm = New SelectWorkSequenceForm()

        ElseIf entityType Is GetType(ReportingGroup) Then
            SelectForm = New SelectReportingGroupsForm
        ElseIf entityType Is GetType(HCField) Then
            SelectForm = New SelectHCFieldForm
        ElseIf entityType Is GetType(RecurrentPayment) Then
            SelectForm = New SelectRecurrentPaymentForm

        ElseIf entityType Is GetType(SpreadsheetCalculation) Then
            SelectForm = New SelectSpreadsheetCalculationForm


        ElseIf entityType Is GetType(Curb) Then
            SelectForm = New SelectCurbForm

        ElseIf entityType Is GetType(Categorisation) Then
            SelectForm = New SelectCategorisationsForm

        ElseIf entityType Is GetType(InterTankFlow) Then
            SelectForm = New SelectInterTankFlowForm

        ElseIf entityType Is GetType(ActivityGroup) Then
            SelectForm = New SelectActivityGroupForm

        Else
            SelectForm = Nothing

        End If

        If SelectForm IsNot Nothing Then

            SelectForm.EditTableOption.Checked = IsTablePreferred
            SelectForm.CurrentActiveEntity = CurrentActiveEntity
            SelectForm.ShowDialog(Me)
            SelectForm.Dispose()

        End If


    End Sub

    ''' <summary>
    ''' Runs SetUpInstancesOfFormsToForceJITcompilation on a separate, named thread, so the caller
    ''' returns at once.
    ''' </summary>
    Private Sub StartBackgroundThreadForJITcompilation()

        Dim th As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf SetUpInstancesOfFormsToForceJITcompilation))
        th.Name = "Background JIT compilation"
        th.Start()

    End Sub

    ''' <summary>
    ''' Constructs the well, reservoir and node editors, sets their Text and disposes them. Running
    ''' their code once makes the .NET runtime compile it, so a later opening on the UI thread does
    ''' not pay that cost. Any exception is discarded, so this step has no visible effect for the
    ''' user.
    ''' </summary>
    Private Sub SetUpInstancesOfFormsToForceJITcompilation()

        Try

            Dim EditWellForm_OnThread As New EditWellForm
            Dim EditReservoirForm_OnThread As New EditReservoirForm
            Dim EditNodeForm_OnThread As New EditNodeForm

            EditWellForm_OnThread.Text = "Something"
            EditWellForm_OnThread.Dispose()
            EditReservoirForm_OnThread.Text = "Something"
            EditReservoirForm_OnThread.Dispose()
            EditNodeForm_OnThread.Text = "Something"
            EditNodeForm_OnThread.Dispose()


        Catch ex As Exception

        End Try


    End Sub


#End Region


End Class
