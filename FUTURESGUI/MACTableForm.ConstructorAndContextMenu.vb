' Drives the approval manager's menus, cell markers and setup across three grids: wells, nodes and
' modifications. The parameterless constructor creates the three styled fonts, and the hosted
' constructor then applies colours, user settings, grid records, filters and tables. Finally it
' attaches one merged context menu to all three grids. Each time that menu or the filter drop-down
' opens, items are enabled and relabelled from the active grid, the selection's shape and the
' first selected cell's entity. Categorisation submenus are rebuilt on every opening and recorded
' in m_CategorisationMenuItemsToClear, which both the next opening and Dispose clear. CellPainting
' handlers draw the default cell first and then overlay coloured corner markers for node state and
' scenario status.
Imports System.ComponentModel
Imports FUTURES.Core

Partial Friend Class MACTableForm
    Inherits ModelViewControl


#Region " ShowContextMenu "
    ''' <summary>
    ''' Recomputes every item's state on each opening because the same merged menu serves all three
    ''' grids. The first selected visible cell decides the active entity and entity type. Any
    ''' exception goes to ErrorsFromGUI, and items not yet reached keep whatever state an earlier
    ''' opening left.
    ''' </summary>
    Friend Overrides Sub ViewSpecificContextMenu_Opening(ByVal sender As Object, ByVal e As CancelEventArgs)
        Try
            Dim dgv As EvvezoDataGridView = GetActiveDGV()
            Dim isSingleColumn As Boolean = dgv.IsSelectionSingleColumn
            Dim nodeForIntegrityCheck As Node = Nothing
            ' Stays Nothing when no visible cell is selected; the approval-status block tests for
            ' that before reading ApprovalStatus.
            Dim activeEntity As EntityInModel
            Dim dgvInfo As DGVInfo = GetDGVInfo(dgv)
            Dim entityType As System.Type
            Dim categoryFound As Boolean
            Dim selectedApprovalsAreTheSame As Boolean
            Dim showHideString As String
            Dim summaryAndString As String
            If dgv.GetSelectedVisibleCellCount > 0 Then
                activeEntity = dgv.SelectedVisibleCells(0).OwningRow.Tag
                ' A tagged cell outranks its row. For example, a node cell in the wells grid makes
                ' the entity type Node and selects that node for activation, while the row's Well
                ' is ignored.
                If dgv.SelectedVisibleCells(0).Tag IsNot Nothing Then
                    entityType = dgv.SelectedVisibleCells(0).Tag.GetType
                    If TypeOf dgv.SelectedVisibleCells(0).Tag Is Node Then nodeForIntegrityCheck = dgv.SelectedVisibleCells(0).Tag
                Else
                    entityType = activeEntity.GetType
                End If
                ' Falls back to the row's entity only when no tagged node cell was found and the
                ' row itself holds a Node.
                If nodeForIntegrityCheck Is Nothing AndAlso TypeOf activeEntity Is Node Then nodeForIntegrityCheck = CType(activeEntity, Node)
                ' Well is tested first because a Well is also a Node. The active network is
                ' switched before the element is set, so the well or node becomes active on the
                ' network that owns it.
                If TypeOf nodeForIntegrityCheck Is Well Then
                    Dim w As Well = CType(nodeForIntegrityCheck, Well)
                    ParentModel.ActiveNetwork = w.ParentNetwork
                    ParentModel.ActiveNetwork.ActiveWellElement = w
                ElseIf TypeOf nodeForIntegrityCheck Is Node Then
                    Dim n As Node = nodeForIntegrityCheck
                    ParentModel.ActiveNetwork = n.ParentNetwork
                    ParentModel.ActiveNetwork.ActiveNode = n
                End If
                Dim columnIndex As Integer = dgv.SelectedVisibleCells(0).ColumnIndex
            End If

            ' View Parent Network needs exactly one selected row, and only in the wells or nodes
            ' grid.
            If dgv.IsSelectionSingleRow Then
                If dgv Is WellsDGV OrElse dgv Is NodesDGV Then
                    Me.ViewParentNetworkToolStripMenuItem.Enabled = True
                Else
                    Me.ViewParentNetworkToolStripMenuItem.Enabled = False
                End If
            Else
                Me.ViewParentNetworkToolStripMenuItem.Enabled = False
            End If

            ' Assigning to a project needs at least one project and applies only to wells and
            ' modifications. Resetting the text when no projects exist removes an entity name left
            ' over from an earlier opening.
            If ParentModel.Projects.Count > 0 Then
                If dgv Is WellsDGV OrElse dgv Is ModificationsDGV Then
                    Me.AssignToProjectToolStripMenuItem.Enabled = True
                    If dgv.IsSelectionSingleRow Then
                        Me.AssignToProjectToolStripMenuItem.Text = "Assign '" & GetSelectedEntities.First.Name & "' To Project"
                    Else
                        Me.AssignToProjectToolStripMenuItem.Text = "Assign selection To Project"
                    End If
                Else
                    Me.AssignToProjectToolStripMenuItem.Enabled = False
                End If
            Else
                Me.AssignToProjectToolStripMenuItem.Enabled = False
                Me.AssignToProjectToolStripMenuItem.Text = "Assign To Project"
            End If

            ' Mirrors the project logic for the wells and nodes grids. A multi-row selection adds
            ' an "s" to the grid's entity type string, so the nodes grid reads "Assign Nodes To
            ' Reporting Group".
            If ParentModel.ReportingGroups.Count > 0 Then
                If dgv Is WellsDGV OrElse dgv Is NodesDGV Then
                    Me.AssignToReportingGroupToolStripMenuItem.Enabled = True
                    If dgv.IsSelectionSingleRow Then
                        Me.AssignToReportingGroupToolStripMenuItem.Text = "Assign '" & activeEntity.Name & "' To Reporting Group"
                    Else
                        Me.AssignToReportingGroupToolStripMenuItem.Text = "Assign " & dgvInfo.EntityTypeAsString & "s To Reporting Group"
                    End If
                Else
                    Me.AssignToReportingGroupToolStripMenuItem.Enabled = False
                End If
            Else
                Me.AssignToReportingGroupToolStripMenuItem.Enabled = False
                Me.AssignToReportingGroupToolStripMenuItem.Text = "Assign To Reporting Group"
            End If

            ' Defaults before the status check: returning to Working is always offered, and only
            ' the next step up is then enabled. For example, if every selected row is Submitted,
            ' Working stays enabled and Approved is enabled only when the database marks the user
            ' as an Approver.
            SetToWorkingToolStripMenuItem.Enabled = True
            SetToSubmittedToolStripMenuItem.Enabled = False
            SetToApprovedToolStripMenuItem.Enabled = False
            SetToEndorsedToolStripMenuItem.Enabled = False

            ' A mixed selection leaves only the defaults. Because every selected row then shares
            ' one status, the first cell's row entity can stand for all of them.
            selectedApprovalsAreTheSame = AreSelectedApprovalsTheSame()
            If selectedApprovalsAreTheSame And activeEntity IsNot Nothing Then
                Select Case activeEntity.ApprovalStatus

                    Case EntityInModel.ApprovalStates.Working
                        SetToWorkingToolStripMenuItem.Enabled = False
                        SetToSubmittedToolStripMenuItem.Enabled = True

                    Case EntityInModel.ApprovalStates.Submitted
                        SetToApprovedToolStripMenuItem.Enabled = ParentModel.Database.Approver

                    Case EntityInModel.ApprovalStates.Approved
                        SetToEndorsedToolStripMenuItem.Enabled = ParentModel.Database.Endorser


                End Select
            End If

            ' Resets the exclude item on every opening to disabled, unchecked and carrying its
            ' plain label.
            With Me.DisableWellScenarioToolStripMenuItem
                .Enabled = False
                .Checked = False
                .Text = "Exclude From Calculations"
            End With


            ' Old categorisation submenus are removed first so they never pile up. New ones are
            ' built only when the selection lies in one column, since the entity type comes from
            ' that column's cell or row.
            ClearCategorisationMenuItems()
            If isSingleColumn Then
                For Each category As Categorisation In ParentModel.CategorisationsApplyingToType(entityType)
                    categoryFound = True
                    Dim catTsm As New ToolStripMenuItem
                    catTsm.Text = category.Name
                    catTsm.Tag = category
                    ' The blank first entry is tagged with the categorisation itself instead of a
                    ' category. ApplyCategory therefore receives the parent categorisation for
                    ' this choice.
                    Dim noneTsm As New ToolStripMenuItem
                    noneTsm.Text = ""
                    noneTsm.Tag = category
                    AddHandler noneTsm.Click, AddressOf ApplyCategory
                    catTsm.DropDownItems.Add(noneTsm)
                    For Each subCategory As Category In category.Categories
                        Dim categoryTsm As New ToolStripMenuItem
                        categoryTsm.Text = subCategory.Name
                        categoryTsm.Tag = subCategory
                        AddHandler categoryTsm.Click, AddressOf ApplyCategory
                        catTsm.DropDownItems.Add(categoryTsm)
                    Next
                    AssignToCategoryToolStripMenuItem.DropDownItems.Add(catTsm)
                    ' Recording each top-level item lets the next opening and Dispose remove
                    ' exactly the items added here.
                    m_CategorisationMenuItemsToClear.Add(catTsm)
                Next
            End If
            ' categoryFound is set only inside the loop. A multi-column selection, or a type with
            ' no categorisations, therefore disables Assign To Category.
            If categoryFound Then
                AssignToCategoryToolStripMenuItem.Enabled = True
            Else
                AssignToCategoryToolStripMenuItem.Enabled = False
            End If


            ' The label follows the grid's split panel state. For example, the wells grid with its
            ' panel expanded reads "Hide Summary and Approval Details", while a collapsed nodes
            ' panel reads "Show Approval Details".
            If dgvInfo.SplitPanel.IsCollapsed Then
                showHideString = "Show "
            Else
                showHideString = "Hide "
            End If
            If dgv Is WellsDGV Then
                summaryAndString = "Summary and "
            Else
                summaryAndString = ""
            End If
            Me.ShowHideSummaryAndApprovalPDetailsToolStripMenuItem.Text = showHideString & summaryAndString & "Approval Details"

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the distinct entities of the rows behind the selected visible cells, in the order
    ''' the cells are returned. Several cells in one row yield one entry, and rows whose Tag is not
    ''' an EntityInModel are skipped. The function name serves as the result variable.
    ''' </summary>
    Private Function GetSelectedRowEntities() As List(Of EntityInModel)
        Dim activeEntity As EntityInModel
        GetSelectedRowEntities = New List(Of EntityInModel)

        For Each cell As DataGridViewCell In GetActiveDGV.SelectedVisibleCells
            activeEntity = TryCast(cell.OwningRow.Tag, EntityInModel)
            If activeEntity IsNot Nothing AndAlso Not GetSelectedRowEntities.Contains(activeEntity) Then GetSelectedRowEntities.Add(activeEntity)
        Next

    End Function

    ''' <summary>
    ''' An empty selection returns False, so only the default approval items are offered. A single
    ''' entity always returns True. Otherwise the result is True only when every entity matches the
    ''' first entity's status.
    ''' </summary>
    Private Function AreSelectedApprovalsTheSame() As Boolean
        Dim selectedEntities As List(Of EntityInModel) = GetSelectedRowEntities()
        If selectedEntities.Count = 0 Then Return False
        Dim firstState As EntityInModel.ApprovalStates = selectedEntities(0).ApprovalStatus
        For i As Integer = 1 To selectedEntities.Count - 1
            If selectedEntities(i).ApprovalStatus <> firstState Then Return False
        Next
        Return True
    End Function

    Private Sub DisableWellScenarioToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DisableWellScenarioToolStripMenuItem.Click
    End Sub

#End Region

#Region " dgvMACTAble_CellPainting "
    ''' <summary>
    ''' Outlines and fills a 5-pixel square flush with the cell's top-left corner. For bounds Left
    ''' 100 and Top 20, the corners are (100,20), (105,20), (105,25) and (100,25).
    ''' </summary>
    Private Sub DrawTopLeftBlueSquare(ByVal e As DataGridViewCellPaintingEventArgs)

        Dim squareSide As Integer = 5
        Dim polygonPoints() As Point = {New Point(e.CellBounds.Left, e.CellBounds.Top),
                                        New Point(e.CellBounds.Left + squareSide, e.CellBounds.Top),
                                        New Point(e.CellBounds.Left + squareSide, e.CellBounds.Top + squareSide),
                                        New Point(e.CellBounds.Left, e.CellBounds.Top + squareSide)}
        e.Graphics.DrawPolygon(Pens.Blue, polygonPoints)
        e.Graphics.FillPolygon(Brushes.Blue, polygonPoints)

    End Sub

    ''' <summary>
    ''' Sits 2 pixels in from the cell's right edge, likely to clear the grid line. For Right 200,
    ''' rightHand is 198, so the square spans x 193 to 198 and y Top to Top+5.
    ''' </summary>
    Private Sub DrawTopRightRedSquare(ByVal e As DataGridViewCellPaintingEventArgs)

        Dim squareSide As Integer = 5
        Dim rightHand As Integer = e.CellBounds.Right - 2
        Dim polygonPoints() As Point = {New Point(rightHand - squareSide, e.CellBounds.Top),
                                        New Point(rightHand, e.CellBounds.Top),
                                        New Point(rightHand, e.CellBounds.Top + squareSide),
                                        New Point(rightHand - squareSide, e.CellBounds.Top + squareSide)}
        e.Graphics.DrawPolygon(Pens.Red, polygonPoints)
        e.Graphics.FillPolygon(Brushes.Red, polygonPoints)

    End Sub

    ''' <summary>
    ''' Draws a right triangle with 10-pixel legs whose right angle is at the top-right corner. For
    ''' Right 200 and Top 20, the points are (190,20), (200,20) and (200,30).
    ''' </summary>
    Private Sub DrawTopRightRedTriangle(ByVal e As DataGridViewCellPaintingEventArgs)

        Dim squareSide As Integer = 10
        Dim polygonPoints() As Point = {New Point(e.CellBounds.Right - squareSide, e.CellBounds.Top),
                                        New Point(e.CellBounds.Right, e.CellBounds.Top),
                                        New Point(e.CellBounds.Right, e.CellBounds.Top + squareSide)}
        e.Graphics.DrawPolygon(Pens.Red, polygonPoints)
        e.Graphics.FillPolygon(Brushes.Red, polygonPoints)

    End Sub

    ''' <summary>
    ''' Skips work while refresh is suspended or the model is closing. It also skips header cells,
    ''' whose row or column index is -1.
    ''' </summary>
    Private Sub dgvMACTAble_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles WellsDGV.CellPainting

        Try
            If SuspendRefresh OrElse ParentModel.IsClosing Then Exit Sub
            If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Exit Sub

            ' For node and well columns the cell's Tag is the Node being marked. The default cell
            ' is painted first so the markers land on top, and Handled stops the grid from
            ' painting over them.
            If e.ColumnIndex = m_W_NodeClm.Index Or e.ColumnIndex = m_WellClm.Index Then
                Dim nodeForPainting As Node = Me.WellsDGV(e.ColumnIndex, e.RowIndex).Tag
                e.Paint(e.ClipBounds, e.PaintParts)
                ' Blue top-left means the node has planned changes or curbs. On the right, an
                ' error triangle wins over the bottleneck square, so a node never shows both.
                If nodeForPainting.PlannedChanges.Count > 0 Or nodeForPainting.Curbs.Count > 0 Then
                    DrawTopLeftBlueSquare(e)
                End If
                If nodeForPainting.CollectiveStatus = CollectiveNodeStates.cns_Error Then
                    DrawTopRightRedTriangle(e)

                ElseIf nodeForPainting.ConstraintsEffect = Node.ConstraintsEffects.ActualBottleneck Then
                    DrawTopRightRedSquare(e)
                End If
                e.Handled = True
            End If

            ' Scenario columns run from the first oil-remaining column up to, but not including,
            ' the remarks column. A scenario entry whose status value is at or below Approved gets
            ' the red triangle.
            If e.ColumnIndex >= m_OilRemainingClms(0).Index And e.ColumnIndex < m_W_RemarksClm.Index Then
                Dim WellInSc As WellProperties
                WellInSc = GetWellInScenario(e.ColumnIndex, e.RowIndex)
                If Not WellInSc Is Nothing Then
                    If WellInSc.Status <= EntityInModel.ApprovalStates.Approved Then
                        e.Paint(e.ClipBounds, e.PaintParts)
                        DrawTopRightRedTriangle(e)
                        e.Handled = True
                    End If
                End If
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same marker rules as the wells grid across the parent, step-parent and node
    ''' columns. An untagged cell keeps default painting without markers.
    ''' </summary>
    Private Sub dgvNodesTable_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles NodesDGV.CellPainting
        Try
            If SuspendRefresh OrElse ParentModel.IsClosing Then Exit Sub
            If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Exit Sub
            If e.ColumnIndex = m_N_ParentNodeClm.Index OrElse e.ColumnIndex = m_N_StepParentClm.Index OrElse e.ColumnIndex = m_N_NodeClm.Index Then
                Dim nodeForPainting As Node = Me.NodesDGV(e.ColumnIndex, e.RowIndex).Tag
                If nodeForPainting IsNot Nothing Then
                    e.Paint(e.ClipBounds, e.PaintParts)
                    If nodeForPainting.PlannedChanges.Count > 0 Or nodeForPainting.Curbs.Count > 0 Then
                        DrawTopLeftBlueSquare(e)
                    End If
                    If nodeForPainting.CollectiveStatus = CollectiveNodeStates.cns_Error Then
                        DrawTopRightRedTriangle(e)

                    ElseIf nodeForPainting.ConstraintsEffect = Node.ConstraintsEffects.ActualBottleneck Then
                        DrawTopRightRedSquare(e)
                    End If
                    e.Handled = True
                End If
            End If

            ' Here the scenario columns run from the first enabled-wells column up to, but not
            ' including, the remarks column.
            If e.ColumnIndex >= m_N_EnabledWellsClms(0).Index And e.ColumnIndex < m_N_RemarksClm.Index Then
                Dim nodeInSc As NodeProperties
                nodeInSc = GetNodeInScenario(e.ColumnIndex, e.RowIndex)
                If Not nodeInSc Is Nothing Then
                    If nodeInSc.Status <= EntityInModel.ApprovalStates.Approved Then
                        e.Paint(e.ClipBounds, e.PaintParts)
                        DrawTopRightRedTriangle(e)
                        e.Handled = True
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

#End Region

#Region " Constructor"
    ''' <summary>
    ''' m_initializing is raised before any controls exist. The three fonts derive from the form's
    ''' font before InitializeComponent and belong to this form, which disposes them in Dispose.
    ''' Adding the two FontStyle flags equals combining them, since they are distinct bits.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_initializing = True

        m_CategorisationMenuItemsToClear = New List(Of ToolStripMenuItem)
        Dim standardFont As Font = Me.Font
        ItalicsFont = New Font(standardFont, FontStyle.Italic)
        StrikeOutFont = New Font(standardFont, FontStyle.Strikeout)
        ItalicStrikeOutFont = New Font(standardFont, FontStyle.Italic + FontStyle.Strikeout)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Context-menu images are skipped when no frmMainV2 instance exists.
        If frmMainV2.Instance IsNot Nothing Then ApplyContextMenuImages()
        ItalicsWellsLabel.Font = ItalicsFont
        StrikeOutWellsLabel.Font = StrikeOutFont
        ItalicsNodesLabel.Font = ItalicsFont
        StrikeOutNodesLabel.Font = StrikeOutFont

    End Sub

    ''' <summary>
    ''' Takes its image from the main form's image store; callers must first confirm
    ''' frmMainV2.Instance is not Nothing.
    ''' </summary>
    Private Sub ApplyContextMenuImages()

        With frmMainV2.Instance
            ReadSettingsFromSavedScenarioToolStripMenuItem.Image = .GetFuturesImage("copyscenarios")
        End With

    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor, so the fonts and designer controls exist before
    ''' colours and settings are applied. The model is read from the host only after
    ''' InitializeViewControl has set m_ParentModelGUI.
    ''' </summary>
    Public Sub New(ByVal hostModelGUI As ModelMainGUIControl)

        Me.New()

        Dim backgroundColor As Color = Color.White
        Me.BackColor = backgroundColor
        Me.WellSplitPanel.Panel1.BackColor = backgroundColor
        Me.WellSplitPanel.Panel2.BackColor = backgroundColor
        dgvWellSummary.BackgroundColor = backgroundColor
        Me.NodesSplitPanel.Panel1.BackColor = backgroundColor
        Me.NodesSplitPanel.Panel2.BackColor = backgroundColor
        Me.ModificationsSplitPanel.Panel1.BackColor = backgroundColor
        Me.ModificationsSplitPanel.Panel2.BackColor = backgroundColor

        Me.InitializeViewControl(hostModelGUI, 1051)
        m_Model = m_ParentModelGUI.ModelRepresented

        ' The flag stays raised while checkboxes and split panels take their saved user settings.
        ' It is lowered only after the filters and grid records exist and before the tables are
        ' built.
        m_initializing = True

        If frmMainV2.Instance.MyFutureUserSettings.ItalicizeInjectionWells Then DisplayWellsItalicsCheckBox.Checked = True
        If frmMainV2.Instance.MyFutureUserSettings.StrikeoutDisabledWells Then DisplayWellsStrikeOutCheckBox.Checked = True
        If frmMainV2.Instance.MyFutureUserSettings.ItalicizeInjectionNodes Then DisplayNodesItalicsCheckBox.Checked = True
        If frmMainV2.Instance.MyFutureUserSettings.StrikeoutDisabledNodes Then DisplayNodesStrikeOutCheckBox.Checked = True
        SetSplitPanelCollapsedState(WellSplitPanel, frmMainV2.Instance.MyFutureUserSettings.HideWellApprovalsBottomPanel)
        SetSplitPanelCollapsedState(NodesSplitPanel, frmMainV2.Instance.MyFutureUserSettings.HideNodeApprovalsBottomPanel)
        SetSplitPanelCollapsedState(ModificationsSplitPanel, frmMainV2.Instance.MyFutureUserSettings.HideModificationsApprovalsBottomPanel)

        ' Double buffering reduces flicker from the custom CellPainting overlays.
        Me.WellsDGV.DoubleBuffered(True)
        NodesDGV.DoubleBuffered(True)
        ModificationsDGV.DoubleBuffered(True)

        ' Filters and grid records must exist before the tables are initialised and before any
        ' menu handler looks up a grid's DGVInfo.
        CreateApprovalFilters()
        Me.InitializeDGVInfo()

        m_initializing = False
        Me.Text = "Approval Manager"
        InitializeApprovalTables()
        InitializeLegendTables()
        UpdateMenuImages()

        ' Because all three grids share one menu, its opening handler must branch on the active
        ' grid.
        WellsDGV.ContextMenuStrip = Me.MergedContextMenu
        NodesDGV.ContextMenuStrip = Me.MergedContextMenu
        ModificationsDGV.ContextMenuStrip = Me.MergedContextMenu

    End Sub

    Private Sub UpdateMenuImages()

        With frmMainV2.Instance
            ViewParentNetworkToolStripMenuItem.Image = .GetFuturesImage("networkproduction")
            ShowHideSummaryAndApprovalPDetailsToolStripMenuItem.Image = .GetFuturesImage("showorhide")
        End With

    End Sub


    ''' <summary>
    ''' Releases the tables, the dynamic menu items, the model reference and the fonts created in
    ''' the constructor. Placing the base Dispose in Finally makes it run even if this cleanup
    ''' throws.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ClearTables()
            Me.ClearCategorisationMenuItems()
            m_Model = Nothing
            ItalicsFont.Dispose()
            StrikeOutFont.Dispose()
            ItalicStrikeOutFont.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region


#Region "Common Graphical Items"
    ''' <summary>
    ''' Builds one record per grid linking it to its header grid, split panel, legend, approvals
    ''' grid and label. The entity type string also feeds the reporting-group menu text.
    ''' </summary>
    Private Sub InitializeDGVInfo()
        WellsDGVInfo = New DGVInfo
        NodesDGVInfo = New DGVInfo
        ModificationsDGVInfo = New DGVInfo

        With WellsDGVInfo
            .HeaderDGV = WellsHeadersDGV
            .EntityTypeAsString = "Well"
            .SplitPanel = WellSplitPanel
            .LegendDGV = Me.dgvLegendForWells
            .ApprovalsDGV = dgvWellApproval
            .ApprovalsLabel = Me.WellApprovalLabel
        End With

        With NodesDGVInfo
            .HeaderDGV = NodesHeadersDGV
            .EntityTypeAsString = "Node"
            .SplitPanel = NodesSplitPanel
            .LegendDGV = Me.dgvLegendForNodes
            .ApprovalsDGV = dgvNodeApproval
            .ApprovalsLabel = Me.NodeApprovalLabel
        End With

        With ModificationsDGVInfo
            .HeaderDGV = ModificationsHeadersDGV
            .EntityTypeAsString = "Modification"
            .SplitPanel = ModificationsSplitPanel
            .LegendDGV = dgvLegendForModifications
            .ApprovalsDGV = dgvModificationApproval
            .ApprovalsLabel = ModificationApprovalLabel
        End With

    End Sub

#End Region

#Region " Filter Menu "

    ''' <summary>
    ''' Value-based filters are offered only for a single-row selection. Column filters also need
    ''' the current column to carry a filter, and their labels use the column's Name, not its header
    ''' text.
    ''' </summary>
    Private Sub FilterByToolStripMenuItem_DropDownOpening(sender As Object, e As System.EventArgs) Handles FilterByToolStripMenuItem.DropDownOpening
        Dim activeColumnFilter As FilterForDgvOnColumn = Nothing
        Try
            Dim activeDGV As EvvezoDataGridView = Me.GetActiveDGV

            If activeDGV.IsSelectionSingleRow Then
                Me.FilterApprovalEqualsToolStripMenuItem.Enabled = True
                Me.FilterApprovalDoesNotEqualToolStripMenuItem.Enabled = True
                If activeDGV.CurrentCell IsNot Nothing Then
                    ' activeColumnFilter stays Nothing without a current cell or a column filter.
                    ' That disables the column filter items and the clear-column item alike.
                    activeColumnFilter = EvvezoDataGridView.FilterAndScenarioForThisColumn(activeDGV.CurrentCell.OwningColumn).Filter
                End If
                If activeColumnFilter IsNot Nothing Then
                    Dim columnHeader As String = activeDGV.CurrentCell.OwningColumn.Name
                    Me.FilterEqualsCurrentCellToolStripMenuItem.Enabled = True
                    Me.FilterDoesNotEqualCurrentCellToolStripMenuItem.Enabled = True
                    Me.FilterContainsToolStripMenuItem.Enabled = True
                    Me.FilterDoesNotContainToolStripMenuItem.Enabled = True
                    Me.FilterEqualsCurrentCellToolStripMenuItem.Text = columnHeader + " Equals Current Cell"
                    Me.FilterDoesNotEqualCurrentCellToolStripMenuItem.Text = columnHeader + " Does Not Equal Current Cell"
                    Me.FilterContainsToolStripMenuItem.Text = columnHeader + " Contains..."
                    Me.FilterDoesNotContainToolStripMenuItem.Text = columnHeader + " Does Not Contain..."
                Else
                    Me.FilterEqualsCurrentCellToolStripMenuItem.Enabled = False
                    Me.FilterDoesNotEqualCurrentCellToolStripMenuItem.Enabled = False
                    Me.FilterContainsToolStripMenuItem.Enabled = False
                    Me.FilterDoesNotContainToolStripMenuItem.Enabled = False
                End If
            Else
                Me.FilterApprovalEqualsToolStripMenuItem.Enabled = False
                Me.FilterApprovalDoesNotEqualToolStripMenuItem.Enabled = False
                Me.FilterEqualsCurrentCellToolStripMenuItem.Enabled = False
                Me.FilterDoesNotEqualCurrentCellToolStripMenuItem.Enabled = False
                Me.FilterContainsToolStripMenuItem.Enabled = False
                Me.FilterDoesNotContainToolStripMenuItem.Enabled = False
            End If

            ' Clear All depends on the grid's whole filter list, independent of the current
            ' column.
            If activeDGV.ActiveFilters.Count > 0 Then
                Me.ClearAllFiltersToolStripMenuItem.Enabled = True
            Else
                Me.ClearAllFiltersToolStripMenuItem.Enabled = False
            End If

            If activeColumnFilter IsNot Nothing AndAlso activeColumnFilter.IsActive Then
                Me.ClearFilterOnColumnToolStripMenuItem.Text = "Clear Filter on Current Column (" + activeColumnFilter.ToString + ")"
                Me.ClearFilterOnColumnToolStripMenuItem.Enabled = True
            Else
                Me.ClearFilterOnColumnToolStripMenuItem.Text = "Clear Filter on Current Column"
                Me.ClearFilterOnColumnToolStripMenuItem.Enabled = False
            End If


            Dim approvalFilter As FilterForDgvOnProperty = Me.ApprovalFilterForMainDgv(activeDGV)
            If approvalFilter.IsActive Then
                Me.ClearFilterOnApprovalToolStripMenuItem.Text = "Clear Filter on Approval Status (" + approvalFilter.ToString + ")"
                Me.ClearFilterOnApprovalToolStripMenuItem.Enabled = True
            Else
                Me.ClearFilterOnApprovalToolStripMenuItem.Text = "Clear Filter on Approval Status"
                Me.ClearFilterOnApprovalToolStripMenuItem.Enabled = False
            End If

            ' The Enabled filter items and their separator are visible only for the wells grid,
            ' where WellEnabledFilter applies.
            If activeDGV Is WellsDGV Then
                Me.FilterEnabledEqualsToolStripMenuItem.Visible = True
                Me.FilterEnabledDoesNotEqualToolStripMenuItem.Visible = True
                Me.ClearFilterOnEnabledToolStripMenuItem.Visible = True
                Me.ClearFilterOnEnabledToolStripMenuItem.Enabled = Me.WellEnabledFilter.IsActive
                Me.FilterEnabledDisabledToolStripSeparator.Visible = True
            Else
                Me.FilterEnabledEqualsToolStripMenuItem.Visible = False
                Me.FilterEnabledDoesNotEqualToolStripMenuItem.Visible = False
                Me.ClearFilterOnEnabledToolStripMenuItem.Visible = False
                Me.FilterEnabledDisabledToolStripSeparator.Visible = False
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Handles both the Equals and Does Not Equal items, telling them apart by sender. It reuses
    ''' the column's one filter object, setting its type and the current cell's value, then
    ''' reapplies every filter on the grid.
    ''' </summary>
    Private Sub FilterCellEqualsToolStripMenu(ByVal sender As Object, ByVal e As EventArgs) Handles FilterEqualsCurrentCellToolStripMenuItem.Click,
        FilterDoesNotEqualCurrentCellToolStripMenuItem.Click
        Try
            Dim activeDGV As EvvezoDataGridView = Me.GetActiveDGV
            If activeDGV Is Nothing OrElse activeDGV.CurrentCell Is Nothing Then Exit Sub
            Dim column As DataGridViewColumn = activeDGV.Columns(activeDGV.CurrentCell.ColumnIndex)
            ' Untagged columns are skipped before any filter lookup.
            If column.Tag Is Nothing Then Exit Sub

            Dim actionFilter As FilterForDgvOnColumn = EvvezoDataGridView.FilterAndScenarioForThisColumn(column).Filter
            If sender Is Me.FilterEqualsCurrentCellToolStripMenuItem Then
                actionFilter.TextFilterType = FilterForDgv.TextFilterTypes.tft_Is
            Else
                actionFilter.TextFilterType = FilterForDgv.TextFilterTypes.tft_IsNot
            End If
            actionFilter.SetText(activeDGV.CurrentCell.Value)
            activeDGV.ApplyFilters()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for the text with an InputBox. A blank or whitespace entry, which includes a cancelled
    ''' box, exits before the filter type is changed, so the existing filter on the column is left
    ''' as it was.
    ''' </summary>
    Private Sub FilterContainsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FilterContainsToolStripMenuItem.Click,
        FilterDoesNotContainToolStripMenuItem.Click
        Try
            Dim activeDGV As EvvezoDataGridView = Me.GetActiveDGV
            Dim column As DataGridViewColumn = activeDGV.Columns(activeDGV.CurrentCell.ColumnIndex)
            If column.Tag Is Nothing Then Exit Sub

            Dim actionFilter As FilterForDgvOnColumn = EvvezoDataGridView.FilterAndScenarioForThisColumn(column).Filter
            Dim filterString As String
            Dim filterType As FilterForDgv.TextFilterTypes
            If sender Is Me.FilterContainsToolStripMenuItem Then
                filterType = FilterForDgv.TextFilterTypes.tft_Contains
                filterString = "Filter - " + column.Name + " contains"
            Else
                filterType = FilterForDgv.TextFilterTypes.tft_ContainsNot
                filterString = "Filter - " + column.Name + " does not contain"
            End If

            Dim filterValue As String = InputBox(filterString)
            If String.IsNullOrWhiteSpace(filterValue) Then Exit Sub
            actionFilter.TextFilterType = filterType
            actionFilter.SetText(filterValue)
            activeDGV.ApplyFilters()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region


End Class
