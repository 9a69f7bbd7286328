' Handles the context-menu commands and display options for a form that shows wells, nodes and
' modifications in three grids, each paired with a header grid and a collapsible summary and
' approval split panel. Most handlers first get the grid in use through GetActiveDGV and then act
' on its current row, current cell or selected cells. Filter commands set the text and match type
' of a FilterForDgv, and the rows change only when ApplyFilters runs. Assignment submenus are
' rebuilt each time they open, and each item's Click handler finds its target from the item's
' text. Layout and display choices are written back to the main form's user settings, and handlers
' that fire during setup return early while m_initializing is set.
Option Strict On
Imports FUTURES.Core

Imports FUTURES.Core.Extensions
Imports FUTURES.Core.Utilities

Imports System.Windows.Forms.VisualStyles
Imports System.Text
Imports SpreadsheetGear.Drawing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports EvvezoTaskDialog
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing

Partial Class MACTableForm
    Inherits ModelViewControl

#Region "Context Menus"
    ''' <summary>
    ''' The Equals item keeps only rows whose approval status matches the current row's, and the
    ''' Does Not Equal item hides those rows. Both items share this handler and are told apart by
    ''' comparing sender by reference. Matching is on the text of ApprovalStatus.ToString.
    ''' </summary>
    Private Sub FilterApprovalToolStripMenu(sender As Object, e As EventArgs) Handles FilterApprovalEqualsToolStripMenuItem.Click, FilterApprovalDoesNotEqualToolStripMenuItem.Click
        Try
            Dim activeDGV = GetActiveDGV()
            ' The current row's Tag holds its entity. A tag that isn't an EntityInModel, or no
            ' current row at all, raises an exception that the Catch reports.
            Dim currentEntity = DirectCast(activeDGV.CurrentRow.Tag, EntityInModel)
            Dim ApprovalFilter = ApprovalFilterForMainDgv(activeDGV)
            If sender Is FilterApprovalEqualsToolStripMenuItem Then
                ApprovalFilter.TextFilterType = FilterForDgv.TextFilterTypes.tft_Is
            Else
                ApprovalFilter.TextFilterType = FilterForDgv.TextFilterTypes.tft_IsNot
            End If
            ApprovalFilter.SetText(currentEntity.ApprovalStatus.ToString)
            ' The filter settings above change nothing on screen until this call hides or shows
            ' the rows.
            activeDGV.ApplyFilters()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same pattern as the approval filter but works only on the wells grid, matching
    ''' on the text of the current well's CollectiveStatus.
    ''' </summary>
    Private Sub FilterEnabledToolStripMenu(sender As Object, e As EventArgs) Handles FilterEnabledEqualsToolStripMenuItem.Click, FilterEnabledDoesNotEqualToolStripMenuItem.Click
        Try
            ' The enabled filter exists only for wells, so a call from another grid is turned into
            ' an error report rather than a filter on the wrong grid.
            If GetActiveDGV IsNot WellsDGV Then
                Throw New ApplicationException("Filter should be disabled. Please contact support - tel 555-0100 or email support@vendor.example. ")
            End If
            Dim CurrentEntity = DirectCast(WellsDGV.CurrentRow.Tag, Well)
            If sender Is FilterEnabledEqualsToolStripMenuItem Then
                WellEnabledFilter.TextFilterType = FilterForDgv.TextFilterTypes.tft_Is
            Else
                WellEnabledFilter.TextFilterType = FilterForDgv.TextFilterTypes.tft_IsNot
            End If
            WellEnabledFilter.SetText(CurrentEntity.CollectiveStatus.ToString)
            WellsDGV.ApplyFilters()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    Private Sub ReapplyFiltersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReapplyFiltersToolStripMenuItem.Click
        Try
            ' Runs the current filter settings again, so rows are hidden or shown by the values
            ' they hold now.
            GetActiveDGV.ApplyFilters()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    Private Sub ClearFilterOnColumnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearFilterOnColumnToolStripMenuItem.Click
        Try
            ' Finds the filter bound to the current cell's column. A column with no filter gives
            ' Nothing, and then nothing is cleared or reapplied.
            Dim CurrentFilter = EvvezoDataGridView.FilterAndScenarioForThisColumn(GetActiveDGV.CurrentCell.OwningColumn).Filter
            If CurrentFilter IsNot Nothing Then
                CurrentFilter.ClearText()
                GetActiveDGV.ApplyFilters()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Clears only the approval filter, so filters on other columns stay in place.
    ''' </summary>
    Private Sub ClearFilterOnApprovalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearFilterOnApprovalToolStripMenuItem.Click
        Try
            Dim activeDGV = GetActiveDGV()
            Dim CurrentFilter = ApprovalFilterForMainDgv(activeDGV)
            If CurrentFilter IsNot Nothing Then
                CurrentFilter.ClearText()
                activeDGV.ApplyFilters()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    Private Sub ClearFilterOnEnabledToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearFilterOnEnabledToolStripMenuItem.Click
        Try
            ' Always acts on the wells grid, whichever grid is active.
            WellEnabledFilter.ClearText()
            WellsDGV.ApplyFilters()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    Private Sub ClearAllFiltersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearAllFiltersToolStripMenuItem.Click
        Try
            ' Clears every filter's text first and applies once at the end, so the rows are
            ' re-evaluated a single time rather than once per filter.
            For Each filter As FilterForDgv In GetActiveDGV.Filters
                filter.ClearText()
            Next
            GetActiveDGV.ApplyFilters()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the header grid's columns in step with the main grid's column widths. It is skipped
    ''' during initialization, while columns are still being laid out.
    ''' </summary>
    Private Sub dgvMACTable_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles WellsDGV.ColumnWidthChanged, NodesDGV.ColumnWidthChanged, ModificationsDGV.ColumnWidthChanged
        Try
            If m_initializing Then
                Exit Sub
            End If
            Dim dgv As EvvezoDataGridView = CType(sender, EvvezoDataGridView)
            AdjustHeaderColumns(dgv)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the submenu on every opening so it lists the model's current reporting groups, and
    ''' Clear drops the items from the last opening. Each item carries only the group name, which
    ''' ApplyReportingGroup uses to find the group again. With no reporting groups, the submenu is
    ''' empty.
    ''' </summary>
    Private Sub AssignToReportingGroupToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles AssignToReportingGroupToolStripMenuItem.DropDownOpening
        Try
            Dim myToolStripMenuItem As ToolStripMenuItem
            Dim myToolStripDropDownItems As ToolStripItemCollection

            myToolStripDropDownItems = AssignToReportingGroupToolStripMenuItem.DropDownItems
            myToolStripDropDownItems.Clear()
            For Each SFG As ReportingGroup In ParentModel.ReportingGroups
                myToolStripMenuItem = New ToolStripMenuItem
                myToolStripMenuItem.Text = SFG.Name
                AddHandler myToolStripMenuItem.Click, AddressOf ApplyReportingGroup
                myToolStripDropDownItems.Add(myToolStripMenuItem)
            Next
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the group by the clicked item's text and adds each selected row's entity to it with
    ''' the value 1. Nothing happens when the name isn't found or when the modifications grid is
    ''' active.
    ''' </summary>
    Private Sub ApplyReportingGroup(sender As Object, e As EventArgs)
        Try
            If GetActiveDGV() Is ModificationsDGV Then
                Exit Sub
            End If

            Dim myToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            Dim org As ReportingGroup = ParentModel.ReportingGroupFoundFromName(myToolStripMenuItem.Text, False)
            If org IsNot Nothing Then
                ' The edit is opened on the group before the additions and submitted after them,
                ' so the assignment goes to the database as one undo group described by the group
                ' name.
                Dim UE As New UserEdit(org)
                UE.Description = "Wells assigned to Reporting Group '" & org.Name & "'"
                For Each Well In GetSelectedRowEntities()
                    org.AddOrUpdateEntity(Well, 1)
                Next
                UE.SubmitGroupToDBForUndoChanges()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The clicked item's Tag decides the action: a Categorisation clears that categorisation on
    ''' each target entity, and anything else is treated as a Category and set. Targets come from
    ''' SelectedEntitiesInColumn, which is empty when the selection spans more than one column. Then
    ''' nothing changes, but the rows are still refreshed.
    ''' </summary>
    Private Sub ApplyCategory(sender As Object, e As EventArgs)
        Try
            Dim activeDGV = GetActiveDGV()
            If activeDGV Is ModificationsDGV Then
                Exit Sub
            End If
            If activeDGV.GetSelectedVisibleCellCount() = 0 Then
                Exit Sub
            End If
            Dim myToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            ' This is an exact type comparison, so only a tag whose runtime type is Categorisation
            ' itself takes the clearing branch. A Nothing tag raises an exception that the Catch
            ' reports.
            If myToolStripMenuItem.Tag.GetType Is GetType(Categorisation) Then
                Dim category = DirectCast(myToolStripMenuItem.Tag, Categorisation)
                For Each gItem In SelectedEntitiesInColumn
                    ' Every target must be an EntityInModelWithForecastProfile. Otherwise
                    ' DirectCast throws and the loop stops at that entity.
                    DirectCast(gItem, EntityInModelWithForecastProfile).SetCategoryToNothing(category)
                Next
            Else
                Dim category = DirectCast(myToolStripMenuItem.Tag, Category)
                If category IsNot Nothing Then
                    For Each gItem In SelectedEntitiesInColumn
                        DirectCast(gItem, EntityInModelWithForecastProfile).SetCategory(category)
                    Next
                End If
            End If
            ' Redraws the rows so the new categories show in the table.
            RefreshTableRows()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' When project groups are in use, each group gets its own submenu of projects, followed by an
    ''' "Ungrouped Projects" submenu only if such projects exist. Otherwise every project is listed
    ''' flat. The menu is rebuilt on each opening, so it reflects the model's current projects.
    ''' </summary>
    Private Sub AssignToProjectToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles AssignToProjectToolStripMenuItem.DropDownOpening
        Try
            Dim myToolStripMenuItem As ToolStripMenuItem
            Dim myToolStripDropDownItems, mySubToolStripDropDownItems As ToolStripItemCollection

            myToolStripDropDownItems = AssignToProjectToolStripMenuItem.DropDownItems
            myToolStripDropDownItems.Clear()

            If ParentModel.UseProjectGroups Then
                For Each projg As ProjectGroup In ParentModel.ProjectGroups
                    myToolStripMenuItem = New ToolStripMenuItem
                    myToolStripMenuItem.Text = projg.Name
                    myToolStripDropDownItems.Add(myToolStripMenuItem)
                    mySubToolStripDropDownItems = myToolStripMenuItem.DropDownItems
                    For Each proj As Project In projg.Projects
                        AddProjectToDropDownItems(proj, mySubToolStripDropDownItems)
                    Next
                    ' A group with no projects stays listed but is disabled, so it can't be
                    ' opened.
                    If mySubToolStripDropDownItems.Count = 0 Then
                        myToolStripMenuItem.Enabled = False
                    End If
                Next
                Dim UGP = ParentModel.UngroupedProjects
                If UGP.Count > 0 Then
                    myToolStripMenuItem = New ToolStripMenuItem
                    myToolStripMenuItem.Text = "Ungrouped Projects"
                    myToolStripDropDownItems.Add(myToolStripMenuItem)
                    mySubToolStripDropDownItems = myToolStripMenuItem.DropDownItems
                    For Each proj As Project In UGP
                        AddProjectToDropDownItems(proj, mySubToolStripDropDownItems)
                    Next
                End If
            Else
                For Each proj As Project In ParentModel.Projects
                    AddProjectToDropDownItems(proj, myToolStripDropDownItems)
                Next
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The item carries only the project's name. ApplyProject uses that text to look the project up
    ''' again, so the name is the only link between the item and the project.
    ''' </summary>
    Private Sub AddProjectToDropDownItems(ProjToAdd As Project, MyDropDownItems As ToolStripItemCollection)
        Dim myToolStripMenuItem As New ToolStripMenuItem
        myToolStripMenuItem.Text = ProjToAdd.Name
        AddHandler myToolStripMenuItem.Click, AddressOf ApplyProject
        MyDropDownItems.Add(myToolStripMenuItem)
    End Sub
    ''' <summary>
    ''' Unlike the reporting group command, this one is blocked on the nodes grid rather than the
    ''' modifications grid. It needs at least one visible selected cell. An unknown project name
    ''' does nothing.
    ''' </summary>
    Private Sub ApplyProject(sender As Object, e As EventArgs)
        Try
            Dim activeDGV = GetActiveDGV()
            If activeDGV Is NodesDGV Then
                Exit Sub
            End If
            If activeDGV.GetSelectedVisibleCellCount() = 0 Then
                Exit Sub
            End If

            Dim myToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            Dim proj As Project = ParentModel.ProjectFoundFromName(myToolStripMenuItem.Text, False)

            If proj IsNot Nothing Then
                ' A parent edit on the model collects one child edit per entity that actually
                ' changes. Example: three selected wells, two of them already in the project, give
                ' one child edit and one submitted undo group.
                Dim UE As New UserEdit(ParentModel, "Wells etc assigned to Project '" & proj.Name & "'")
                For Each ent In GetSelectedEntities
                    ' Each selected entity must be an ActivityBase, or DirectCast throws and the
                    ' Catch reports it.
                    Dim ModelObject = DirectCast(ent, ActivityBase)
                    If ModelObject.Project IsNot proj Then
                        ' The child edit is created before Project is assigned, so it exists under
                        ' the parent edit when the change is made.
                        Dim ChildEdit As New UserEdit(ModelObject, UE)
                        ModelObject.Project = proj
                    End If
                Next
                ' If every selected entity was already in the project, there are no child edits,
                ' and the empty parent edit is deleted rather than submitted.
                If UE.LowerEdits.Count > 0 Then
                    UE.SubmitGroupToDBForUndoChanges()
                    For Each enin In GetSelectedRowEntities()
                        Dim ModelObject = DirectCast(enin, ActivityBase)
                        ' Only the rows of the selected row entities are refreshed, not the whole
                        ' table.
                        RefreshRowDetails(ModelObject, GetActiveDGV)
                    Next
                Else
                    UE.Delete()
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Gives the distinct entities behind the selected visible cells, but only for a single-column
    ''' selection; otherwise it returns an empty set. Cell tags are used first, and the owning rows'
    ''' tags are used only when no selected cell has one. Example: three selected cells without tags
    ''' in one column give their three row entities, and the HashSet drops any repeats.
    ''' </summary>
    ReadOnly Property SelectedEntitiesInColumn As HashSet(Of EntityInModel)
        Get
            Dim alfp As New HashSet(Of EntityInModel)
            Dim mod1 As EntityInModel
            Dim dgv = GetActiveDGV()
            If dgv.IsSelectionSingleColumn Then
                For Each cell In dgv.SelectedVisibleCells
                    mod1 = DirectCast(cell.Tag, EntityInModel)
                    If mod1 IsNot Nothing Then alfp.Add(mod1)
                Next

                If alfp.Count = 0 Then
                    For Each cell In dgv.SelectedVisibleCells
                        mod1 = DirectCast(cell.OwningRow.Tag, EntityInModel)
                        If mod1 IsNot Nothing Then alfp.Add(mod1)
                    Next
                End If
            End If
            Return alfp
        End Get
    End Property

    Private Sub SaveCurrentSelectionToFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveCurrentSelectionToFileToolStripMenuItem.Click
        Try
            Dim activeDGV As EvvezoDataGridView = GetActiveDGV()

            ' Saving needs cells from one column and more than one selected cell. Otherwise an
            ' information box explains why and nothing is written.
            If activeDGV.IsSelectionSingleColumn = False Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("You can save only a selection from a single column. ", "Selection from multiple columns", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If activeDGV.GetSelectedVisibleCellCount <= 1 Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("First, use left-hand mouse button to select multiple items in a single column.", "No selection currently made", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim MyOpenFile As New SaveFileDialog()
            With MyOpenFile
                .FileName = ""
                .Title = "Save Current Selection of Cells as"
                ' No overwrite confirmation is shown for an existing file name.
                .OverwritePrompt = False
                .InitialDirectory = frmMainV2.Instance.MyFutureUserSettings.SelectionXmlDirectory
                .Filter = "XML files (*.xml)|*.xml*|Text files (*.txt)|*.txt*|All files (*.*)|*.*"
                ' Cancelling or giving an empty name disposes the dialog and ends the command
                ' before anything is saved.
                If .ShowDialog(frmMainV2.Instance) <> DialogResult.OK Or .FileName.Length = 0 Then
                    SetMicePointers(Cursors.Default)
                    .Dispose()
                    Exit Sub
                End If
                Dim pathOfFile As String = My.Computer.FileSystem.GetParentPath(.FileName)
                ' Stores the chosen folder so the next save dialog opens there.
                frmMainV2.Instance.MyFutureUserSettings.SelectionXmlDirectory = pathOfFile
                ' Example: "C:\Sel\wells" becomes "C:\Sel\wells.xml", while "C:\Sel\wells.txt" is
                ' kept. The check covers the whole path, so a dot in a folder name also skips
                ' adding the extension.
                If .FileName.Contains(".") = False Then
                    .FileName = Trim(.FileName) & ".xml"
                End If
            End With
            Dim fname = MyOpenFile.FileName
            MyOpenFile.Dispose()
            MyOpenFile = Nothing

            Dim SSON As New SerializableSelectionOfNames
            ' Origin stores the column's header text, which SelectCellsFromSerializableSelection
            ' later matches to pick the column back out.
            SSON.Origin = activeDGV.Columns(activeDGV.CurrentCell.ColumnIndex).HeaderText
            For Each kk In activeDGV.SelectedVisibleCells
                ' Saves each cell's displayed text rather than its underlying value, since reading
                ' back compares against FormattedValue.
                SSON.Names.Add(kk.FormattedValue.ToString)
            Next
            SSON.WriteToFile(fname)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub ReadSelectionFromFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReadSelectionFromFileToolStripMenuItem.Click
        Try
            Dim activeDGV As EvvezoDataGridView = GetActiveDGV()
            Dim myOpenFile As New FutureOpenFileDialog("SelectionXmlDirectory")
            With myOpenFile.OFD
                .FileName = ""
                .Title = "Select XML File Containing Saved Selection"
                ' The file is loaded and selected only on OK. Cancelling just disposes the dialog.
                If .ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                    Dim selectionToRetrieve As SerializableSelectionOfNames = SerializableSelectionOfNames.GetFromFile(.FileName)
                    SelectCellsFromSerializableSelection(selectionToRetrieve)
                End If
            End With
            myOpenFile.Dispose()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the column whose header text equals Origin, or the current cell's column if none
    ''' does. It then replaces the grid's selection with every row whose displayed text in that
    ''' column is one of the saved names, and warns about saved names that match no row.
    ''' </summary>
    Private Sub SelectCellsFromSerializableSelection(Selection As SerializableSelectionOfNames)
        Dim activeDGV As EvvezoDataGridView = GetActiveDGV()
        Dim SelectionColumnIndex As Integer = -1
        For Each column As DataGridViewColumn In activeDGV.Columns
            If column.HeaderText = Selection.Origin Then
                SelectionColumnIndex = column.Index
                Exit For
            End If
        Next
        If SelectionColumnIndex = -1 Then
            SelectionColumnIndex = activeDGV.CurrentCell.ColumnIndex
        End If
        ' Filters are cleared only when they hide a row holding a saved name. Otherwise the user's
        ' filters are kept and only visible matches are selected.
        If activeDGV.ActiveFilters.Count > 0 Then
            Dim NeedToClearFilter As Boolean
            For RowNo = 0 To activeDGV.Rows.Count - 1
                Dim currCell As DataGridViewCell = activeDGV.Rows(RowNo).Cells(SelectionColumnIndex)
                If currCell.Visible = False Then
                    If Selection.Names.Contains(currCell.FormattedValue.ToString) Then
                        NeedToClearFilter = True
                        Exit For
                    End If
                End If
            Next
            ' Clearing all filters and applying once makes the hidden matching rows visible before
            ' they are selected below.
            If NeedToClearFilter Then
                For Each filter As FilterForDgv In activeDGV.Filters
                    filter.ClearText()
                Next
                activeDGV.ApplyFilters()
            End If
        End If
        Dim SelStringFoundInTable As New HashSet(Of String)
        ' Replaces the previous selection rather than adding to it.
        activeDGV.ClearSelection()
        For RowNo = 0 To activeDGV.Rows.Count - 1
            Dim currCell As DataGridViewCell = activeDGV.Rows(RowNo).Cells(SelectionColumnIndex)
            Dim currString As String = currCell.FormattedValue.ToString
            If Selection.Names.Contains(currString) Then
                currCell.Selected = True
                SelStringFoundInTable.Add(currString)
            End If
        Next
        ' HashSet counts each distinct matched text once. Example: 6 distinct saved names, 4 distinct names
        ' matched in the column, so NotFoundCount = 2.
        Dim NotFoundCount As Integer = Selection.Names.Distinct.Count - SelStringFoundInTable.Count
        If NotFoundCount > 0 Then
            Dim Msg As String
            Dim warnMsg As New StringBuilder
            ' Except returns distinct names, so this list has NotFoundCount entries. They are
            ' sorted to make the warning easier to read.
            Dim NotFound As List(Of String) = Selection.Names.Except(SelStringFoundInTable).OrderBy(Function(n) n).ToList
            ' The wording differs for a single missing name, which is shown alone, and for
            ' several, which are shown as one comma-separated list.
            If NotFoundCount = 1 Then
                Msg = SelStringFoundInTable.Count.ToString & " names successfully found, but one name was not found."
                warnMsg.AppendLine("The following item was not found:")
                warnMsg.AppendLine(NotFound.First)
            Else
                Msg = SelStringFoundInTable.Count.ToString & " names successfully found, but " & NotFoundCount.ToString & " names were not found. "
                warnMsg.AppendLine("The following items were not found:")
                warnMsg.AppendGroupedList(", ", NotFound, 0, 0, "")
            End If
            EvvezoTaskDialog.ShowWarningMessage(frmMainV2.Instance, Msg, "Some names not found", "Read Selection from File", warnMsg.ToString)
        End If
    End Sub

    Private Sub dgvMACTable_Paint(sender As Object, e As PaintEventArgs) Handles WellsDGV.Paint, NodesDGV.Paint, ModificationsDGV.Paint
        Try
            If m_initializing Then
                Exit Sub
            End If
            Dim CurentDGV As EvvezoDataGridView = CType(sender, EvvezoDataGridView)
            ' Copies the main grid's horizontal scroll offset to its header grid on each repaint,
            ' so the header columns scroll with the data.
            GetDGVInfo(CurentDGV).HeaderDGV.HorizontalScrollingOffset = CurentDGV.HorizontalScrollingOffset
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub ViewParentNetworkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewParentNetworkToolStripMenuItem.Click
        Try
            ' Uses the row of the first selected visible cell. Its tag must be a Node, or
            ' DirectCast throws, and the map then shows that node's parent entity.
            Dim nod = DirectCast(GetActiveDGV.SelectedVisibleCells(0).OwningRow.Tag, Node)
            If nod IsNot Nothing Then ParentModelGUI.DisplayMapView(nod.parentEntity)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub


    Private Sub ShowHideSummaryAndApprovalPDetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowHideSummaryAndApprovalPDetailsToolStripMenuItem.Click
        Try
            Dim activeSplitPanel = GetDGVInfo(GetActiveDGV).SplitPanel
            ' Flips the collapsed state of the active grid's summary and approval panel.
            SetSplitPanelCollapsedState(activeSplitPanel, Not activeSplitPanel.IsCollapsed)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A collapsed panel keeps a 1-pixel splitter and an expanded one a 5-pixel splitter. The state
    ''' is saved under the user setting that belongs to the given panel. A panel other than the
    ''' three known ones is resized, but no setting is saved for it.
    ''' </summary>
    Private Sub SetSplitPanelCollapsedState(activeSplitPanel As EvvezoCollapsibleSplitContainer, shouldBeCollapsed As Boolean)
        activeSplitPanel.IsCollapsed = shouldBeCollapsed
        If activeSplitPanel.IsCollapsed Then
            activeSplitPanel.SplitterWidth = 1
        Else
            activeSplitPanel.SplitterWidth = 5
        End If
        If activeSplitPanel Is WellSplitPanel Then
            frmMainV2.Instance.MyFutureUserSettings.HideWellApprovalsBottomPanel = activeSplitPanel.IsCollapsed
        ElseIf activeSplitPanel Is NodesSplitPanel Then
            frmMainV2.Instance.MyFutureUserSettings.HideNodeApprovalsBottomPanel = activeSplitPanel.IsCollapsed
        ElseIf activeSplitPanel Is ModificationsSplitPanel Then
            frmMainV2.Instance.MyFutureUserSettings.HideModificationsApprovalsBottomPanel = activeSplitPanel.IsCollapsed
        End If

    End Sub

    Private Sub CheckHistoricalsButton_Click(sender As Object, e As EventArgs) Handles CheckHistoricalsButton.Click
        Try
            ' The wait cursor covers only the dialog's construction, and the default cursor comes
            ' back before the dialog is shown modally.
            SetMicePointers(Cursors.WaitCursor)
            Dim NewCheckAgainstHistoricals As New CheckAgainstHistoricals
            SetMicePointers(Cursors.Default)
            NewCheckAgainstHistoricals.ShowDialog(frmMainV2.Instance)
            NewCheckAgainstHistoricals.Close()
            NewCheckAgainstHistoricals.Dispose()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Four checkboxes share this handler. It redraws the active grid's rows so the italic and
    ''' strike-out styles update, then saves the checked state under the setting that matches the
    ''' sender. While the modifications grid is active, it neither redraws nor saves.
    ''' </summary>
    Private Sub DisplayOptionCheckBoxCheckedChanged(sender As Object, e As EventArgs) Handles DisplayWellsItalicsCheckBox.CheckedChanged, DisplayWellsStrikeOutCheckBox.CheckedChanged, DisplayNodesStrikeOutCheckBox.CheckedChanged, DisplayNodesItalicsCheckBox.CheckedChanged
        Try
            If m_initializing Then
                Exit Sub
            End If
            If GetActiveDGV Is ModificationsDGV Then
                Exit Sub
            End If
            RefreshTableRows(GetActiveDGV)

            If sender Is DisplayWellsItalicsCheckBox Then
                frmMainV2.Instance.MyFutureUserSettings.ItalicizeInjectionWells = DisplayWellsItalicsCheckBox.Checked
            ElseIf sender Is DisplayWellsStrikeOutCheckBox Then
                frmMainV2.Instance.MyFutureUserSettings.StrikeoutDisabledWells = DisplayWellsStrikeOutCheckBox.Checked
            ElseIf sender Is DisplayNodesItalicsCheckBox Then
                frmMainV2.Instance.MyFutureUserSettings.ItalicizeInjectionNodes = DisplayNodesItalicsCheckBox.Checked
            ElseIf sender Is DisplayNodesStrikeOutCheckBox Then
                frmMainV2.Instance.MyFutureUserSettings.StrikeoutDisabledNodes = DisplayNodesStrikeOutCheckBox.Checked
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the summary table and then the approval table for the given grid. Nothing is updated
    ''' while the form is initializing.
    ''' </summary>
    Private Sub UpdateSummaryAndApprovalTables(mainDGV As EvvezoDataGridView)
        If m_initializing Then
            Return
        End If
        UpdateSummaryTable(mainDGV)
        UpdateApprovalTable(mainDGV)
    End Sub
End Class
