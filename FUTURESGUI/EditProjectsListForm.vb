' Edits a model's list of projects and, optionally, its project groups in two grids, and writes
' the result back to the model only when OK is pressed. Loading copies each project and group into
' a row and keeps the model object in that row's Tag. On OK, rows with no Tag become new objects,
' and model objects whose row is gone are deleted. Project rows choose their group from a
' drop-down column whose items are rebuilt from the group grid's names whenever groups are added,
' deleted, moved, renamed or pasted. Each grid has an index column that numbers rows in display
' order, and OK stores each row's position as the object's Index, writing groups before projects
' because projects look up their group by name.
Imports FUTURES.Core

Public Class EditProjectsListForm
    Inherits EditNonEntityInModelForm


    ''' <summary>
    ''' Model being edited. Its projects and groups are only added, renamed, reordered or deleted in
    ''' the OK handler; until then every edit lives in the grids.
    ''' </summary>
    Private m_Run As Core.Model

    Sub New(ParentRun As Core.Model)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.
        m_Run = ParentRun
        ' When the box starts unchecked, stepping through Indeterminate raises CheckedChanged even
        ' if the final state is also unchecked. The handler below therefore always lays out or
        ' hides the group controls to match the model.
        UseProjectGroupsCheckBox.CheckState = CheckState.Indeterminate
        If m_Run.UseProjectGroups Then
            UseProjectGroupsCheckBox.CheckState = CheckState.Checked
        Else
            UseProjectGroupsCheckBox.CheckState = CheckState.Unchecked
        End If
        If m_Run.UseProjectGroupsOverriding Then
            ProjectGroupsOverridingCheckBox.Checked = True
        Else
            ProjectGroupsOverridingCheckBox.Checked = False
        End If

        ' Links this form to the projects help topic.
        frmMainV2.Instance.SetHelpTopicID(Me, Utilities.HelpTopicIDs.Projects)
        ProjectGroupsColumn.DisplayStyle = DataGridViewComboBoxDisplayStyle.[Nothing]
        ProjectColorColumn.BrowseButtonType = DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseColor
        GroupColorColumn.BrowseButtonType = DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseColor
    End Sub

    Private Sub EditProjectsListForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Try
            ' Refreshes the stored well and modification counts on every project and group, so the
            ' count columns filled below are current.
            m_Run.GetAllProjectEtcWellAndModificationCounts()
            ' Typing the index and count columns as Double makes grid sorting numeric, so 10 sorts
            ' after 2 rather than before it.
            Me.ProjectIndexColumn.ValueType = GetType(Double)
            Me.ProjectWellsColumn.ValueType = GetType(Double)
            Me.ProjectModificationsColumn.ValueType = GetType(Double)
            Me.GroupIndexColumn.ValueType = GetType(Double)
            Me.GroupWellsColumn.ValueType = GetType(Double)
            Me.GroupModificationsColumn.ValueType = GetType(Double)
            Dim i As Integer
            ' Groups are loaded before projects because the drop-down items must already contain a
            ' group's name before a project cell can hold that name. A combo box cell whose value
            ' is missing from its items raises a grid data error.
            If m_Run.UseProjectGroups Then
                dgvProjectGroups.RowCount = m_Run.ProjectGroups.Count
                For i = 0 To dgvProjectGroups.RowCount - 1
                    ' The Tag ties the row to its existing group, so OK renames and reorders that
                    ' object instead of creating a new one.
                    dgvProjectGroups.Rows(i).Tag = m_Run.ProjectGroups(i)
                    dgvProjectGroups(GroupColorColumn.Index, i).Value = ColorTranslator.ToHtml(m_Run.ProjectGroups(i).Color)
                    dgvProjectGroups(GroupsColumn.Index, i).Value = m_Run.ProjectGroups(i).Name
                    dgvProjectGroups(GroupWellsColumn.Index, i).Value = m_Run.ProjectGroups(i).WellElementCountWhenLastChecked
                    dgvProjectGroups(GroupModificationsColumn.Index, i).Value = m_Run.ProjectGroups(i).ModificationCountWhenLastChecked
                Next
                ' The index column is numbered from the row order the groups have in the model,
                ' and the grid is then sorted on it, so the display starts in model order.
                ReadGroupsIndexColumnFromRowIndex()
                dgvProjectGroups.Sort(GroupIndexColumn, System.ComponentModel.ListSortDirection.Ascending)
                UpdateProjectGroupDropDown()
            End If

            dgvProjects.RowCount = m_Run.Projects.Count
            Dim proj As Project
            For i = 0 To dgvProjects.RowCount - 1
                proj = m_Run.Projects(i)
                dgvProjects.Rows(i).Tag = proj
                dgvProjects("ProjectsColumn", i).Value = proj.Name
                dgvProjects(ProjectColorColumn.Index, i).Value = ColorTranslator.ToHtml(proj.Color)
                ' Projects with no group leave the cell empty, which matches the blank first item
                ' of the drop-down.
                If proj.ProjectGroup IsNot Nothing Then
                    dgvProjects("ProjectGroupsColumn", i).Value = proj.ProjectGroup.Name
                End If
                dgvProjects(ProjectWellsColumn.Index, i).Value = m_Run.Projects(i).WellElementCountWhenLastChecked
                dgvProjects(ProjectModificationsColumn.Index, i).Value = m_Run.Projects(i).ModificationCountWhenLastChecked
            Next
            ' Numbers the rows 1..N in model order before sorting, as for groups above.
            ReadProjectIndexColumnFromRowIndex()
            dgvProjects.Sort(ProjectIndexColumn, System.ComponentModel.ListSortDirection.Ascending)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Writes each row's display position into the index column, making the visible order the one
    ''' OK will save. When the grid is sorted descending on that column the numbers run backwards so
    ''' they still read as ranks. For example, with 3 rows sorted descending, row 0 gets 3 and row 2
    ''' gets 1; otherwise row 0 gets 1 and row 2 gets 3.
    ''' </summary>
    Private Sub ReadProjectIndexColumnFromRowIndex()
        If dgvProjects.SortedColumn Is ProjectIndexColumn And dgvProjects.SortOrder = SortOrder.Descending Then
            Dim i As Integer = dgvProjects.Rows.Count
            For Each row As DataGridViewRow In dgvProjects.Rows
                row.Cells("ProjectIndexColumn").Value = i - row.Index
            Next
        Else
            For Each row As DataGridViewRow In dgvProjects.Rows
                row.Cells("ProjectIndexColumn").Value = row.Index + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same numbering as for projects, applied to the group grid's index column.
    ''' </summary>
    Private Sub ReadGroupsIndexColumnFromRowIndex()
        If dgvProjectGroups.SortedColumn Is GroupIndexColumn And dgvProjectGroups.SortOrder = SortOrder.Descending Then
            Dim i As Integer = dgvProjectGroups.Rows.Count
            For Each row As DataGridViewRow In dgvProjectGroups.Rows
                row.Cells(GroupIndexColumn.Index).Value = i - row.Index
            Next
        Else
            For Each row As DataGridViewRow In dgvProjectGroups.Rows
                row.Cells(GroupIndexColumn.Index).Value = row.Index + 1
            Next
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
        Try

            Dim projectm As Project
            Dim projectGroupm As ProjectGroup

            ' A deleted project that holds approved entities is refused before any change is
            ' applied: throwing goes to the catch and keeps the dialog open.
            For Each projectm In m_Run.Projects
                If dgvProjects.RowIndexOfEntity(projectm) = -1 AndAlso projectm.ApprovedMeOrDependentOrLowerEntity IsNot Nothing Then
                    Throw New ApplicationException("Project '" & projectm.Name & "' cannot be deleted, because it contains approved Entities, such as '" & projectm.ApprovedMeOrDependentOrLowerEntity.Name & "'")
                End If
            Next

            ' Looks for any deleted project that still holds content, to decide whether the user
            ' must be asked about that content.
            Dim found As Boolean
            For Each projectm In m_Run.Projects
                If dgvProjects.RowIndexOfEntity(projectm) = -1 And projectm.IsEmpty = False Then
                    found = True
                    Exit For
                End If
            Next

            Dim deleteContainedEntities As Boolean

            ' Cancel leaves the dialog open with nothing applied. No leaves the contained entities
            ' in place, and only Yes deletes them along with the project.
            If found Then
                Dim resultYesNoCancel = EvvezoTaskDialog.EvvezoMsgBox("Do you want to delete the Activity Groups, Wells and Modifications belonging to the Projects that are being deleted?", MsgBoxStyle.YesNoCancel, "Evvezo FUTURES")
                If resultYesNoCancel = MsgBoxResult.Cancel Then
                    Exit Sub
                ElseIf resultYesNoCancel = MsgBoxResult.Yes Then
                    deleteContainedEntities = True
                End If
            End If

            ' Set before the model is touched, so the inherited form knows the close comes from a
            ' button.
            IsClosingFromOkOrCancelButton = True

            ' Forecast definitions hold either ungrouped projects or project groups for the
            ' current mode. Switching the mode empties both lists in every forecast so that none
            ' keeps entries from the other mode.
            If m_Run.UseProjectGroups <> UseProjectGroupsCheckBox.Checked Then
                For Each forecast In m_Run.ForecastDefinitions
                    forecast.UngroupedProjects.Clear()
                    forecast.ProjectGroups.Clear()
                Next
                m_Run.UseProjectGroups = UseProjectGroupsCheckBox.Checked
            End If


            m_Run.UseProjectGroupsOverriding = ProjectGroupsOverridingCheckBox.Checked

            If UseProjectGroupsCheckBox.Checked Then

                ' Sorting on the index column puts the rows in the order the user numbered them,
                ' so the row position i below becomes the saved Index.
                dgvProjectGroups.Sort(Me.GroupIndexColumn, System.ComponentModel.ListSortDirection.Ascending)

                Dim j As Integer = m_Run.ProjectGroups.Count
                Dim m As Integer = 0

                ' Runs once per original group with a cursor m that advances only past kept
                ' groups. This relies on Delete removing the group from the collection, which
                ' moves the next group into slot m. For example, with A, B, C and B deleted: A is
                ' kept (m=1), B is deleted at slot 1, then C now sits at slot 1 and is kept.
                For i As Integer = 0 To j - 1

                    projectGroupm = m_Run.ProjectGroups(m)
                    If dgvProjectGroups.RowIndexOfEntity(projectGroupm) = -1 Then
                        projectGroupm.Delete(Nothing)
                    Else
                        m += 1
                    End If
                Next


                For i As Integer = 0 To dgvProjectGroups.RowCount - 1
                    projectGroupm = dgvProjectGroups.Rows(i).Tag

                    ' A row with no Tag was added in this dialog, so a new group is built from its
                    ' name; a tagged row renames its existing group.
                    If projectGroupm Is Nothing Then
                        projectGroupm = New ProjectGroup(m_Run, dgvProjectGroups.Item(GroupsColumn.Index, i).Value.ToString)
                    Else
                        projectGroupm.Name = dgvProjectGroups(GroupsColumn.Index, i).Value.ToString
                    End If
                    ' The colour cell holds an HTML colour string such as the one written by
                    ' ColorTranslator.ToHtml at load.
                    projectGroupm.Color = ColorUtilities.TryGetColor(dgvProjectGroups(GroupColorColumn.Index, i).Value)

                    projectGroupm.Index = i
                Next

            Else
                ' With groups turned off, every group is removed from the model, and each
                ' project's group is cleared further down.
                m_Run.RemoveAllProjectGroups()
            End If

            dgvProjects.Sort(Me.ProjectIndexColumn, System.ComponentModel.ListSortDirection.Ascending)

            Dim p As Integer = m_Run.Projects.Count
            Dim q As Integer = 0

            ' Same cursor scheme as for groups: q advances only when a project is kept, because
            ' deleting shifts the next project into slot q.
            For i As Integer = 0 To p - 1

                projectm = m_Run.Projects(q)
                If dgvProjects.RowIndexOfEntity(projectm) = -1 Then
                    ' Each deleted project gets its own user edit, so the project and any members
                    ' deleted with it are submitted as one undo group.
                    Dim ue = New Core.UserEdit(m_Run, "Deletion of Project '" & projectm.Name & "'")

                    If deleteContainedEntities Then
                        For Each member In projectm.GetDirectMembers
                            member.Delete(ue)
                        Next
                    End If

                    projectm.Delete(ue)
                    ue.SubmitGroupToDbForUndoChanges()
                Else
                    q += 1
                End If
            Next

            ' Runs after all groups exist and carry their new names, so the name lookup below
            ' finds groups that were added or renamed in this dialog.
            For i As Integer = 0 To dgvProjects.RowCount - 1
                projectm = dgvProjects.Rows(i).Tag

                If projectm Is Nothing Then
                    projectm = New Project(m_Run, dgvProjects("ProjectsColumn", i).Value.ToString)
                Else
                    projectm.Name = dgvProjects("ProjectsColumn", i).Value.ToString
                End If
                projectm.Index = i
                If UseProjectGroupsCheckBox.Checked Then
                    ' The cell holds a group name, or the blank drop-down item, which is looked up
                    ' against the model's groups.
                    projectm.ProjectGroup = m_Run.ProjectGroupFoundFromName(dgvProjects("ProjectGroupsColumn", i).Value, False)
                Else
                    projectm.ProjectGroup = Nothing
                End If
                projectm.Color = ColorUtilities.TryGetColor(dgvProjects(ProjectColorColumn.Index, i).Value)

            Next

            Me.DialogResult = Windows.Forms.DialogResult.OK
            ' The model is flagged as unsaved and listeners are told its properties changed before
            ' the dialog closes.
            m_Run.ChangesMadeButNotSaved = True

            m_Run.RaiseModelPropertiesEdited(New Core.FUTURESEventArgs(m_Run))
            m_Run.RaiseUserActionCompletedEvent(Me)

            Me.Close()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        Try
            IsClosingFromOkOrCancelButton = True
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub dgvProjects_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvProjects.CellValidating
        Try
            ' An unchanged value is always accepted and any earlier error mark on the cell is
            ' cleared.
            If e.FormattedValue.ToString = CStr(dgvProjects.Item(e.ColumnIndex, e.RowIndex).Value) Then
                dgvProjects.Item(e.ColumnIndex, e.RowIndex).ErrorText = ""
                Exit Sub
            End If
            Select Case e.ColumnIndex
                Case ProjectsColumn.Index
                    'New project cell entry
                    If IsNameOk(e.FormattedValue.ToString, dgvProjects.Item(e.ColumnIndex, e.RowIndex)) Then
                        dgvProjects.Item(e.ColumnIndex, e.RowIndex).ErrorText = ""
                    Else
                        e.Cancel = True
                    End If

                Case ProjectColorColumn.Index
                    dgvProjects.Item(e.ColumnIndex, e.RowIndex).ErrorText = ""

                Case ProjectGroupsColumn.Index
                    dgvProjects.Item(e.ColumnIndex, e.RowIndex).ErrorText = ""

            End Select
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub dgvProjects_CellPasteValidating(sender As Object, e As CellPasteValidatingEventArgs) Handles dgvProjects.CellPasteValidating
        Try

            Dim cell As DataGridViewCell = CType(sender, EvvezoDataGridView)(e.ColumnIndex, e.RowIndex)
            ' Pasting the value the cell already holds is a no-op and passes.
            If e.ValueForPasting.ToString = CStr(cell.Value) Then
                Exit Sub
            End If

            Select Case e.ColumnIndex
                Case ProjectsColumn.Index
                    'New project cell entry
                    If IsNameOk(e.ValueForPasting.ToString, cell) Then
                        cell.ErrorText = ""
                    Else
                        e.Cancel = True
                        cell.ErrorText = "Pasted value is invalid and has been ignored"
                    End If

                Case ProjectColorColumn.Index
                    ' The second argument is passed as True, as in the other colour checks in this
                    ' form.
                    If ColorUtilities.IsValidHTMLColor(e.ValueForPasting.ToString, True) Then
                        cell.ErrorText = ""
                    Else
                        e.Cancel = True
                        cell.ErrorText = "Pasted value is invalid and has been ignored"
                    End If
                Case ProjectGroupsColumn.Index
                    ' Only names already in the drop-down's items can be pasted, so a project
                    ' cannot end up naming a group that does not exist in the group grid.
                    If ProjectGroupsColumn.Items.Contains(e.ValueForPasting.ToString) Then
                        cell.ErrorText = ""
                    Else
                        e.Cancel = True
                        cell.ErrorText = "Pasted value is invalid and has been ignored"
                    End If
            End Select
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub dgvProjects_SelectionChanged(sender As Object, e As EventArgs) Handles dgvProjects.SelectionChanged


    End Sub

    Private Sub UseStandardProjects()
        Dim str As String = m_Run.Database.Address
        Using frm = New frmStandardProjects(str)

        ' Both grids are checked because either may be overwritten, depending on the option chosen
        ' in the dialog.
        If dgvProjects.RowCount > 0 OrElse dgvProjectGroups.RowCount > 0 Then
            If EvvezoTaskDialog.EvvezoMessageBox.Show("This will overwrite existing Projects or Project Groups. " & _
                                        "Do you wish to continue?", "Projects", MessageBoxButtons.YesNo) = DialogResult.No Then
                Exit Sub
            End If
        End If

        ' Preselects the target that matches the current mode: groups when groups are in use,
        ' projects otherwise.
        If UseProjectGroupsCheckBox.Checked Then
            frm.ApplyToProjectGroupsOption.Checked = True
        Else
            frm.ApplyToProjectsOption.Checked = True
        End If

        frm.ShowDialog(frmMainV2.Instance)

        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            If frm.SelectionListingsListBox.SelectedItem IsNot Nothing Then
                Dim ChosenSet As SetOfProjects = CType(frm.SelectionListingsListBox.SelectedItem, SetOfProjects)
                Dim i As Integer
                If frm.ApplyToProjectsOption.Checked Then
                    ' Replacement rows have no Tag, so on OK every existing project is deleted
                    ' (subject to the approved-entity check) and the chosen names become new
                    ' projects.
                    dgvProjects.Rows.Clear()
                    dgvProjects.RowCount = ChosenSet.Count
                    For i = 0 To ChosenSet.Count - 1
                        dgvProjects("ProjectsColumn", i).Value = ChosenSet.Item(i)
                    Next
                    ReadProjectIndexColumnFromRowIndex()
                Else

                    ' Project group cells are cleared first, because the old group names are about
                    ' to leave the drop-down and a cell still holding one would no longer match
                    ' the items.
                    For i = 0 To dgvProjects.RowCount - 1
                        dgvProjects("ProjectGroupsColumn", i).Value = Nothing
                    Next

                    ' As with projects, the new group rows have no Tag, so OK deletes the existing
                    ' groups and creates new ones from these names.
                    dgvProjectGroups.Rows.Clear()
                    dgvProjectGroups.RowCount = ChosenSet.Count
                    For i = 0 To ChosenSet.Count - 1
                        dgvProjectGroups(GroupsColumn.Index, i).Value = ChosenSet.Item(i)
                    Next
                    ReadGroupsIndexColumnFromRowIndex()
                    UpdateProjectGroupDropDown()

                End If
            End If
        End If
        End Using
    End Sub

    Private Sub UseStandardsButton_Click(sender As Object, e As System.EventArgs) Handles UseStandardsButton.Click
        Try
            UseStandardProjects()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub AddProjectButton_Click(sender As Object, e As System.EventArgs) Handles AddProjectButton.Click
        Try
            AddNewProject()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub AddNewProject()
        ' Holds one value per grid column, filled by column index. Only the index and name are
        ' set; the remaining cells start empty.
        Dim newItemValues(2) As Object
        Dim newName As String = "Project_1"
        ' NameToCheck is passed ByRef with incrementing on, so newName comes back altered to a
        ' name not used by any project or group row.
        IsNameOk(newName, Nothing, True)

        ' The new row is numbered one past the current count, which places it last in index order.
        newItemValues(ProjectIndexColumn.Index) = dgvProjects.Rows.Count + 1
        newItemValues(ProjectsColumn.Index) = newName

        dgvProjects.AddNewRow(newItemValues)

        ' Renumbering is only needed while the grid is sorted on the index column, because then
        ' the added row's display position is what the numbers must follow.
        If dgvProjects.SortedColumn Is ProjectIndexColumn Then
            ReadProjectIndexColumnFromRowIndex()
        End If

    End Sub
    Private Sub DeleteProjectButton_Click(sender As Object, e As System.EventArgs) Handles DeleteProjectButton.Click
        Try
            ' After deleting rows, the remaining rows are renumbered so the index column has no
            ' gaps; deleted projects are only removed from the model on OK.
            dgvProjects.DeleteAllRowsInSelection()
            If dgvProjects.SortedColumn Is ProjectIndexColumn Then
                ReadProjectIndexColumnFromRowIndex()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub MoveUpProjectButton_Click(sender As Object, e As System.EventArgs) Handles MoveProjectUpButton.Click
        Try
            dgvProjects.MoveUpAllRowsInSelection()
            If dgvProjects.SortedColumn Is ProjectIndexColumn Then
                ReadProjectIndexColumnFromRowIndex()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub MoveDownProjectButton_Click(sender As Object, e As System.EventArgs) Handles MoveProjectDownButton.Click
        Try
            dgvProjects.MoveDownAllRowsInSelection()
            If dgvProjects.SortedColumn Is ProjectIndexColumn Then
                ReadProjectIndexColumnFromRowIndex()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub AddProjectGroupButton_Click(sender As Object, e As System.EventArgs) Handles AddProjectGroupButton.Click
        Try
            AddNewProjectGroup()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub AddNewProjectGroup()
        ' One value per group grid column, filled by column index like the project row.
        Dim newItemValues(3) As Object
        Dim newName As String = "ProjectGroup_1"
        IsNameOk(newName, Nothing, True)

        newItemValues(GroupIndexColumn.Index) = dgvProjectGroups.Rows.Count + 1
        newItemValues(GroupsColumn.Index) = newName

        dgvProjectGroups.AddNewRow(newItemValues)

        If dgvProjectGroups.SortedColumn Is GroupIndexColumn Then
            ReadGroupsIndexColumnFromRowIndex()
        End If
        ' The new group name is added to the project drop-down straight away so it can be chosen
        ' in project rows.
        UpdateProjectGroupDropDown()

    End Sub
    Private Sub DeleteProjectGroupButton_Click(sender As Object, e As System.EventArgs) Handles DeleteProjectGroupButton.Click
        Try
            ' Deleting group rows also rebuilds the drop-down, which blanks any project cell that
            ' named a deleted group.
            dgvProjectGroups.DeleteAllRowsInSelection()
            If dgvProjectGroups.SortedColumn Is GroupIndexColumn Then
                ReadGroupsIndexColumnFromRowIndex()
            End If
            UpdateProjectGroupDropDown()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' True while group rows are being moved. This stops CellValidated from rebuilding the
    ''' drop-down for each cell the move touches; the move handlers rebuild it once afterwards.
    ''' </summary>
    Dim m_IsProjectGroupRowMoving As Boolean = False

    Private Sub MoveProjectGroupUpButton_Click(sender As Object, e As System.EventArgs) Handles MoveProjectGroupUpButton.Click
        Try
            m_IsProjectGroupRowMoving = True
            dgvProjectGroups.MoveUpAllRowsInSelection()
            m_IsProjectGroupRowMoving = False
            If dgvProjectGroups.SortedColumn Is GroupIndexColumn Then
                ReadGroupsIndexColumnFromRowIndex()
            End If
            UpdateProjectGroupDropDown()
        Catch ex As Exception
            ' Reset here as well, so a failed move cannot leave drop-down rebuilds switched off.
            m_IsProjectGroupRowMoving = False
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub MoveProjectGroupDownButton_Click(sender As Object, e As System.EventArgs) Handles MoveProjectGroupDownButton.Click
        Try
            m_IsProjectGroupRowMoving = True
            dgvProjectGroups.MoveDownAllRowsInSelection()
            m_IsProjectGroupRowMoving = False
            If dgvProjectGroups.SortedColumn Is GroupIndexColumn Then
                ReadGroupsIndexColumnFromRowIndex()
            End If
            UpdateProjectGroupDropDown()
        Catch ex As Exception
            m_IsProjectGroupRowMoving = False
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub UseProjectGroupsCheckBox_CheckedChanged(sender As Object, e As System.EventArgs) Handles UseProjectGroupsCheckBox.CheckedChanged
        Try
            If UseProjectGroupsCheckBox.Checked Then
                ProjectGroupsOverridingCheckBox.Visible = True
                dgvProjects.Columns("ProjectGroupsColumn").Visible = True
                ' With groups shown, the project grid stops 33 pixels above the group grid. With
                ' groups hidden, it stretches down to where the group grid ends.
                dgvProjects.Height = dgvProjectGroups.Top - 33 - dgvProjects.Top
                dgvProjectGroups.Visible = True
                ProjectGroupsGroupBox.Visible = True
            Else
                ProjectGroupsOverridingCheckBox.Visible = False
                dgvProjects.Columns("ProjectGroupsColumn").Visible = False
                dgvProjects.Height = dgvProjectGroups.Bottom - dgvProjects.Top
                dgvProjectGroups.Visible = False
                ProjectGroupsGroupBox.Visible = False
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the project grid's group drop-down from the group grid's name column and blanks
    ''' project cells whose group name is no longer present. Item 0 is always a blank entry, which
    ''' lets a project have no group.
    ''' </summary>
    Private Sub UpdateProjectGroupDropDown()
        Dim allAvailableGroups As New System.Collections.Specialized.StringCollection
        Dim projectGroups() As String
        ReDim projectGroups(dgvProjectGroups.RowCount - 1)
        For i As Integer = 0 To dgvProjectGroups.RowCount - 1
            ' Assumes every group row has a name value; an empty name cell would throw here and be
            ' reported by the calling handler.
            projectGroups(i) = dgvProjectGroups.Item(GroupsColumn.Index, i).Value.ToString
            allAvailableGroups.Add(projectGroups(i))
        Next

        'Clear values from any projects whose project group is no longer available
        For i As Integer = 0 To dgvProjects.RowCount - 1
            If dgvProjects.Item("ProjectGroupsColumn", i).Value IsNot Nothing AndAlso Not allAvailableGroups.Contains(dgvProjects.Item("ProjectGroupsColumn", i).Value) Then
                dgvProjects.Item("ProjectGroupsColumn", i).Value = Nothing
            End If
        Next

        Dim setDropDown As DataGridViewComboBoxColumn
        Dim dgv As DataGridView
        Dim origCount As Integer

        dgv = Me.dgvProjects
        setDropDown = CType(dgv.Columns("ProjectGroupsColumn"), DataGridViewComboBoxColumn)
        origCount = setDropDown.Items.Count
        ' The column is hidden while its items briefly hold both the old and the new names, and is
        ' shown again once only the new list remains.
        setDropDown.Visible = False
        ' New names are appended after the old ones, then the old names (all but the blank at 0)
        ' are removed from index 1. For example, with old items "", A, B (origCount 3) and new
        ' names A, C, the list becomes "", A, B, A, C, and two removals at index 1 leave "", A, C.
        setDropDown.Items.AddRange(projectGroups)
        ' The first rebuild has no blank item yet, so one is inserted at the front.
        If origCount = 0 Then
            setDropDown.Items.Insert(0, "")
        Else
            For i As Integer = 1 To origCount - 1
                setDropDown.Items.RemoveAt(1)
            Next
        End If
        setDropDown.Visible = True

    End Sub

    ''' <summary>
    ''' Checks a project or group name against every other name in both grids, because projects and
    ''' groups share one name space here. The row being edited is left out so its current name
    ''' cannot clash with itself. Group names count only while groups are turned on. Final validity,
    ''' and optional renaming to a unique name through the ByRef argument, is left to the grid's
    ''' TableNameCheck.
    ''' </summary>
    Private Function IsNameOk(ByRef NameToCheck As String, ByVal CellToCheck As DataGridViewCell, Optional IncrementNameIfNotUnique As Boolean = False) As Boolean
        ' Keeping the cell's current name is always allowed.
        If CellToCheck IsNot Nothing AndAlso NameToCheck = CStr(CellToCheck.Value) Then
            Return True
        End If

        Dim i As Integer
        Dim allNames As New System.Collections.Specialized.StringCollection
        For i = 0 To dgvProjects.RowCount - 1
            ' A row is excluded only if it belongs to the same grid as the cell and is the cell's
            ' own row. With no cell, every row counts.
            If CellToCheck Is Nothing OrElse CellToCheck.DataGridView IsNot dgvProjects OrElse i <> CellToCheck.OwningRow.Index Then
                allNames.Add(dgvProjects.Item(Me.ProjectsColumn.Index, i).Value)
            End If
        Next

        If UseProjectGroupsCheckBox.Checked Then

            For i = 0 To dgvProjectGroups.RowCount - 1
                If CellToCheck Is Nothing OrElse CellToCheck.DataGridView IsNot dgvProjectGroups OrElse i <> CellToCheck.OwningRow.Index Then
                    allNames.Add(dgvProjectGroups.Item(Me.GroupsColumn.Index, i).Value)
                End If
            Next
        End If
        Return dgvProjects.TableNameCheck(NameToCheck, m_Run, GetType(Core.Project), allNames, IncrementNameIfNotUnique)

    End Function

    Private Sub dgvProjectGroups_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvProjectGroups.CellValidating
        Try
            If e.FormattedValue.ToString = CStr(dgvProjectGroups.Item(e.ColumnIndex, e.RowIndex).Value) Then
                dgvProjectGroups.Item(e.ColumnIndex, e.RowIndex).ErrorText = ""
                Exit Sub
            End If
            Select Case e.ColumnIndex
                Case GroupsColumn.Index
                    'New Group cell entry
                    If IsNameOk(e.FormattedValue.ToString, dgvProjectGroups.Item(e.ColumnIndex, e.RowIndex)) Then
                        dgvProjectGroups.Item(e.ColumnIndex, e.RowIndex).ErrorText = ""
                        ' The rename is pushed into the drop-down and the project rows during
                        ' validation, while the cell still holds the old name to match against.
                        ApplyProjectGroupNewName(dgvProjectGroups.Item(e.ColumnIndex, e.RowIndex).Value, e.FormattedValue.ToString)

                    Else
                        e.Cancel = True
                    End If
                Case GroupColorColumn.Index
                    If ColorUtilities.IsValidHTMLColor(e.FormattedValue.ToString, True) Then
                        dgvProjectGroups.Item(e.ColumnIndex, e.RowIndex).ErrorText = ""
                    Else
                        e.Cancel = True
                    End If
            End Select
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ApplyProjectGroupNewName(projGrpOldName As String, projGrpNewName As String)
        Dim setDropDown As DataGridViewComboBoxColumn
        Dim dgv As DataGridView
        dgv = Me.dgvProjects
        setDropDown = CType(dgv.Columns("ProjectGroupsColumn"), DataGridViewComboBoxColumn)
        ' The new name is added to the items before any project cell takes it, since a combo
        ' cell's value must be one of its items. The old name is dropped on the next drop-down
        ' rebuild.
        setDropDown.Items.Add(projGrpNewName)

        'update all project rows with new project group name
        Dim i As Integer
        For i = 0 To dgvProjects.RowCount - 1
            ' Renames by matching the old group name, so every project that chose that group
            ' follows the rename.
            If CStr(dgvProjects("ProjectGroupsColumn", i).Value) = projGrpOldName Then
                dgvProjects("ProjectGroupsColumn", i).Value = projGrpNewName
            End If
        Next

    End Sub

    Private Sub dgvProjectGroups_CellPasteValidating(sender As Object, e As CellPasteValidatingEventArgs) Handles dgvProjectGroups.CellPasteValidating
        Try
            Dim cell As DataGridViewCell = CType(sender, EvvezoDataGridView)(e.ColumnIndex, e.RowIndex)
            If e.ValueForPasting.ToString = CStr(cell.Value) Then
                Exit Sub
            End If

            Select Case e.ColumnIndex
                Case GroupsColumn.Index
                    'New project Group cell entry
                    If IsNameOk(e.ValueForPasting.ToString, cell) Then
                        cell.ErrorText = ""
                        ' cell.Value still holds the old name at this point, so the project rows
                        ' that used it can be found.
                        ApplyProjectGroupNewName(cell.Value, e.ValueForPasting.ToString)

                    Else
                        cell.ErrorText = "Pasted value is invalid and has been ignored"
                        e.Cancel = True
                    End If

                Case GroupColorColumn.Index
                    If ColorUtilities.IsValidHTMLColor(e.ValueForPasting.ToString, True) Then
                        cell.ErrorText = ""
                    Else
                        e.Cancel = True
                        cell.ErrorText = "Pasted value is invalid and has been ignored"
                    End If
            End Select
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub dgvProjectGroups_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgvProjectGroups.CellValidated
        Try
            ' Rebuilds the drop-down after each accepted group cell edit, except while rows are
            ' being moved.
            If m_IsProjectGroupRowMoving = False Then
                UpdateProjectGroupDropDown()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' A paste may change several group names at once, so the drop-down is rebuilt once afterwards.
    ''' </summary>
    Private Sub dgvProjectGroups_CellsPasted(sender As Object, e As CellsPastedEventArgs) Handles dgvProjectGroups.CellsPasted
        Try
            UpdateProjectGroupDropDown()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub AddItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddItemToolStripMenuItem.Click
        Try
            ' The context menu is shared by both grids; SourceControl tells which grid it was
            ' opened on.
            If ContextMenuStrip1.SourceControl Is dgvProjects Then
                AddNewProject()
            ElseIf ContextMenuStrip1.SourceControl Is dgvProjectGroups Then
                AddNewProjectGroup()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DeleteItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteItemsToolStripMenuItem.Click
        Try
            If ContextMenuStrip1.SourceControl Is dgvProjects Then
                dgvProjects.DeleteAllRowsInSelection()
            ElseIf ContextMenuStrip1.SourceControl Is dgvProjectGroups Then
                dgvProjectGroups.DeleteAllRowsInSelection()
                ' Only a group deletion needs the drop-down rebuilt; deleted projects do not
                ' affect it.
                UpdateProjectGroupDropDown()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub dgvProjectGroups_SelectionChanged(sender As Object, e As EventArgs) Handles dgvProjectGroups.SelectionChanged

    End Sub

    ''' <summary>
    ''' Orders work items by start date, with Nothing sorting before any item and two Nothing values
    ''' comparing equal.
    ''' </summary>
    Private Shared Function CompareWorkItemsByStartDate(ByVal x As Core.WorkItem, ByVal y As Core.WorkItem) As Integer
        If x Is Nothing Then
            If y Is Nothing Then
                ' If x is null and y is null, they're equal. 
                Return 0
            Else
                ' If x is null and y is not null,x is less.
                Return -1
            End If
        Else
            ' If x is not null...
            If y Is Nothing Then
                ' ...and y is null, x is greater.
                Return 1
            Else
                ' Compare the workItems by start date

                Dim retval As Integer = x.StartDate.CompareTo(y.StartDate)

                If retval <> 0 Then
                    Return retval
                Else
                    Return x.StartDate.CompareTo(y.StartDate)
                End If
            End If
        End If
    End Function

    Private Sub TestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TestToolStripMenuItem.Click
        Try

            With dgvProjects
                Dim rowIndex As Integer = .CurrentCell.RowIndex
                Dim columnIndex As Integer = .CurrentCell.ColumnIndex

                ' Rows added in this dialog have no Tag yet and so have no project to chart.
                Dim dataPoint As Core.Project = .Rows(rowIndex).Tag
                If dataPoint Is Nothing Then
                    EvvezoTaskDialog.EvvezoMessageBox.Show("No data to show in this project", "View project timeline", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    ' The chart is shown modeless and owned by this form.
                    Dim testForm As New InteractiveProjectChart(frmMainV2.Instance.GetActiveModel(True), dataPoint, "Project " & dataPoint.Name)
                    testForm.Show(Me)
                End If
            End With
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub UpdateProjectIndexButton_Click(sender As System.Object, e As EventArgs) Handles UpdateProjectIndexButton.Click
        Try

            ' Renumbers the index column from the current row order, for instance after sorting on
            ' another column, so that the visible order is the one OK will save.
            ReadProjectIndexColumnFromRowIndex()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub UpdateGroupIndexButton_Click(sender As Object, e As EventArgs) Handles UpdateGroupIndexButton.Click
        Try

            ReadGroupsIndexColumnFromRowIndex()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the sender is not an item of a ContextMenuStrip, or when the source
    ''' control is not a EvvezoDataGridView. The cast then throws and the exception is swallowed.
    ''' Callers skip the action on Nothing.
    ''' </summary>
    Private Function GetSourceDataGridViewOfContextMenuStripItem(senderToolStripMenuItem As Object) As EvvezoDataGridView
        Try

            Return CType(DirectCast(senderToolStripMenuItem, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        Try

            ' Returns Nothing when the menu was not opened on one of the grids, and then the
            ' command does nothing.
            Dim dgv As EvvezoDataGridView = GetSourceDataGridViewOfContextMenuStripItem(sender)

            If dgv IsNot Nothing Then
                dgv.CopySelectedCellsToClipboard(Nothing)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        Try

            Dim dgv As EvvezoDataGridView = GetSourceDataGridViewOfContextMenuStripItem(sender)
            If dgv IsNot Nothing Then
                dgv.PasteFromClipBoard()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub FillDownToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FillDownToolStripMenuItem.Click
        Try

            Dim dgv As EvvezoDataGridView = GetSourceDataGridViewOfContextMenuStripItem(sender)
            If dgv IsNot Nothing Then
                dgv.FillValuesDown()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub EnterValueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnterValueToolStripMenuItem.Click
        Try

            Dim dgv As EvvezoDataGridView = GetSourceDataGridViewOfContextMenuStripItem(sender)
            If dgv IsNot Nothing Then
                dgv.FillMultipleCellsWithValue()

            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Try

            Dim dgv As EvvezoDataGridView = CType((ContextMenuStrip1.SourceControl), EvvezoDataGridView)
            ' Paste is offered only when the clipboard holds text.
            If Clipboard.ContainsText Then
                PasteToolStripMenuItem.Enabled = True
            Else
                PasteToolStripMenuItem.Enabled = False
            End If

            ' Entering one value into many cells is offered only when the selection lies within a
            ' single column.
            If dgv.IsSelectionSingleColumn Then
                EnterValueToolStripMenuItem.Enabled = True
            Else
                EnterValueToolStripMenuItem.Enabled = False
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
