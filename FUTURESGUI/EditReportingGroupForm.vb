' Edits a reporting group. Reading the entity fills five grids (fields, reservoirs, wells, nodes,
' projects) with the group's members and their share of production, and fills each grid's name
' combo column with every eligible entity from the parent model. After that, each user edit is
' written straight to the entity: name and Id validation, radio button and checkbox changes, and
' grid cell changes that call AddOrUpdateEntity or RemoveEntity. Each grid row's Tag holds the
' model entity it stands for. The flags m_Initialising and m_ReadingFormDataFromEntity make the
' change handlers exit while the form fills or toggles controls in code, so only real user actions
' reach the entity.
Imports System.ComponentModel
Imports FUTURES.Core
Imports EvvezoTaskDialog

Partial Friend Class EditReportingGroupForm
    Inherits EditRunEntityForm


    ''' <summary>
    ''' True while the constructor runs and while dgv_CellValueChanged writes a default share in
    ''' code, so every change handler that tests it exits at once.
    ''' </summary>
    Private m_Initialising As Boolean
    ''' <summary>
    ''' Names offered in each grid's name combo. They are cleared and rebuilt each time the form
    ''' reads the entity, so they follow the current model.
    ''' </summary>
    Private m_AvailableReservoirs As List(Of String) = New List(Of String)
    Private m_AvailableNodes As List(Of String) = New List(Of String)
    Private m_AvailableWells As List(Of String) = New List(Of String)
    Private m_AvailableHCFields As List(Of String) = New List(Of String)
    Private m_AvailableProjects As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Sets m_Initialising around InitializeComponent so that events raised while the designer sets
    ''' control state do not write to an entity.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        m_Initialising = True
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ApplyOSFontFiltered(Me, New Control() {NextEntityButton, PreviousEntityButton})
        m_Initialising = False
        ' Scenario selection, copy-to-all-scenarios and restore-from-backup are hidden and
        ' disabled for reporting groups.
        ScenarioSelection.Enabled = False
        ScenarioSelection.Visible = False
        CopyToAllScenariosButton.Enabled = False
        CopyToAllScenariosButton.Visible = False
        RestoreFromBackUpButton.Visible = False
        RestoreFromBackupCombo.Visible = False

        ' Share columns are typed as Double so cells hold numbers. dgv_CellValueChanged still
        ' passes the value through Val before storing it.
        columnHCFieldsShareOfProduction.ValueType = GetType(Double)
        columnReservoirsShareOfProduction.ValueType = GetType(Double)
        columnWellsShareOfProduction.ValueType = GetType(Double)
        columnNodesShareOfProduction.ValueType = GetType(Double)
        columnProjectsShareOfProduction.ValueType = GetType(Double)

        'Set FlatStyle to prevent a line at the right of the box in each DGV when cell is not selected.
        columnHCFieldsName.FlatStyle = FlatStyle.Flat
        ' Each name column needs the same FlatStyle, or its grid shows the stray border line.
        columnReservoirsName.FlatStyle = FlatStyle.Flat
        columnWellsName.FlatStyle = FlatStyle.Flat
        columnNodesName.FlatStyle = FlatStyle.Flat
        columnProjectsName.FlatStyle = FlatStyle.Flat

        frmMainV2.Instance.SetHelpTopicID(Me, 1035)


    End Sub


    ''' <summary>
    ''' Replaces the column's dropdown items with the given names. Sorted makes the list
    ''' alphabetical whatever order the model supplied.
    ''' </summary>
    Private Sub SetupComboCoxColumns(ByVal DGVComboColumn As DataGridViewComboBoxColumn,
                                   ByVal entityList As List(Of String))
        ' Items are cleared first so that repeated reads of the entity do not add the same names
        ' twice.
        With DGVComboColumn
            .Items.Clear()
            .Items.AddRange(entityList.ToArray)
            .Sorted = True
            .DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
        End With
    End Sub


    ''' <summary>
    ''' Column 0 gets the name and column 1 the share. The row's Tag keeps the entity itself, so
    ''' later removal and update work on the object without a second lookup by name.
    ''' </summary>
    Private Sub AddEntityToDGV(ByVal targetDGV As EvvezoDataGridView, ByVal entityToAdd As EntityInModel, ByVal shareOfProduction As Double)
        Dim index As Integer = targetDGV.Rows.Add(entityToAdd.Name, shareOfProduction)
        targetDGV.Rows(index).Tag = entityToAdd
    End Sub


    ''' <summary>
    ''' Resolves the name in column 0 to a model entity, whose type is chosen by which of the five
    ''' grids this is, and stores the result (possibly Nothing) in the row Tag. It returns False
    ''' when the name is blank or no entity matches, and True otherwise.
    ''' </summary>
    Private Function UpdateRowEntity(ByVal dgv As EvvezoDataGridView, ByVal rowIndex As Integer) As Boolean
        'The function returns False if the Entity cannot be found because the name is invalid

        Dim memberName As String = dgv(0, rowIndex).Value
        Dim memberEntity As EntityInModel
        If String.IsNullOrWhiteSpace(memberName) Then
            'Row being edited is empty (e.g. new selection where no name has yet been selected in the combo)
            dgv.Rows(rowIndex).Tag = Nothing
            memberEntity = Nothing
        Else
            Dim typeOfEntity As Type
            Select Case dgv.Name
                Case selectedHCFieldsDGV.Name
                    typeOfEntity = GetType(HCField)
                Case selectedReservoirsDGV.Name
                    typeOfEntity = GetType(Reservoir)
                Case selectedWellsDGV.Name
                    typeOfEntity = GetType(Well)
                Case selectedNodesDGV.Name
                    typeOfEntity = GetType(Node)
                Case selectedProjectsDGV.Name
                    typeOfEntity = GetType(Project)
            End Select
            ' An unmatched name leaves Tag as Nothing, so the row then adds nothing to the group
            ' until a valid name is chosen.
            memberEntity = GUIReportingGroup.ParentModel.EntityFoundFromNameAndType(memberName, typeOfEntity, False)
            dgv.Rows(rowIndex).Tag = memberEntity
        End If
        If memberEntity Is Nothing Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Gives Nothing for a row whose Tag is empty or not an entity, such as a new row or a row with
    ''' an unresolved name. Callers check for this before touching the group.
    ''' </summary>
    Private Function GetRowEntity(ByVal dgv As EvvezoDataGridView, ByVal rowIndex As Integer) As EntityInModel
        Return TryCast(dgv.Rows(rowIndex).Tag, EntityInModel)
    End Function


    ''' <summary>
    ''' The base form holds the entity as MyModelEntity; this cast gives typed access to the
    ''' reporting group members.
    ''' </summary>
    Public ReadOnly Property GUIReportingGroup As ReportingGroup
        Get
            Return CType(MyModelEntity, ReportingGroup)
        End Get
    End Property

    '==========================================
    'OVERRIDEN METHODS
    '==========================================

    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()
        ' No entity-specific code for Reporting Groups

    End Sub

    ''' <summary>
    ''' Copies the group's settings into the controls. Then, for each category, it walks the parent
    ''' model's entities: every name goes into the available list, and a row is added only when the
    ''' group's dictionary holds that entity, using the stored share. Rows therefore appear in model
    ''' order, not in the order members were added.
    ''' </summary>
    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()
        Dim myReportingGroup As ReportingGroup = GUIReportingGroup
        With myReportingGroup
            groupNameBox.Text = .Name
            IdTextBox.Text = .Id

            If .IsGroupOfNodes Then
                GroupOfNodesRadioButton.Checked = True
            Else
                GroupOfWellsRadioButton.Checked = True
            End If

            CurrentYearCheckBox.Checked = .IsOnlyCurrentYearWells

            If .AndOrOptionIsAnd Then
                AndRadioButton.Checked = True
            Else
                OrRadioButton.Checked = True
            End If

            ' Receives the share from each TryGetValue call. Its value matters only when that call
            ' returns True.
            Dim myShare As Double


            'HC Fields DataGridView
            selectedHCFieldsDGV.Rows.Clear()
            ' Grid rows and available names are both cleared so that a second read starts from
            ' empty rather than appending.
            m_AvailableHCFields.Clear()
            For Each hcf As HCField In .ParentModel.HCFields
                m_AvailableHCFields.Add(hcf.Name)
                If .HCFields.TryGetValue(hcf, myShare) Then
                    AddEntityToDGV(selectedHCFieldsDGV, hcf, myShare)
                End If
            Next

            'Reservoirs DataGridView
            selectedReservoirsDGV.Rows.Clear()
            m_AvailableReservoirs.Clear()
            For Each res As Reservoir In .ParentModel.Reservoirs
                m_AvailableReservoirs.Add(res.Name)
                If .Reservoirs.TryGetValue(res, myShare) Then
                    AddEntityToDGV(selectedReservoirsDGV, res, myShare)
                End If
            Next

            'Wells DataGridView
            selectedWellsDGV.Rows.Clear()
            m_AvailableWells.Clear()
            ' Wells are gathered through each reservoir's WellSegments. A well is offered, and
            ' shown as a member, only if some reservoir in the model reaches it.
            For Each res As Reservoir In .ParentModel.Reservoirs
                For Each w As Well In res.WellSegments
                    m_AvailableWells.Add(w.Name)
                    If .Wells.TryGetValue(w, myShare) Then
                        AddEntityToDGV(selectedWellsDGV, w, myShare)
                    End If
                Next
            Next

            'Nodes DataGridView
            selectedNodesDGV.Rows.Clear()
            m_AvailableNodes.Clear()
            For Each tn As Network In .ParentModel.Networks
                For Each nod As Node In tn.Nodes
                    ' A base-type node is neither offered nor shown, even if the group's Nodes
                    ' dictionary contains it.
                    If Not nod.NodeTypeIsBase Then
                        'Exclude Base wells as they must be excluded from nodes in a Reporting Group due to double-counting.
                        m_AvailableNodes.Add(nod.Name)
                        If .Nodes.TryGetValue(nod, myShare) Then
                            AddEntityToDGV(selectedNodesDGV, nod, myShare)
                        End If
                    End If
                Next
            Next

            'Project DataGridView
            selectedProjectsDGV.Rows.Clear()
            m_AvailableProjects.Clear()
            For Each proj As Project In .ParentModel.Projects
                m_AvailableProjects.Add(proj.Name)
                If .Projects.TryGetValue(proj, myShare) Then
                    AddEntityToDGV(selectedProjectsDGV, proj, myShare)
                End If
            Next

        End With

        'Populate the combo columns with list of available entities for the selection in each DataGridView
        SetupComboCoxColumns(columnHCFieldsName, m_AvailableHCFields)
        ' Items are loaded only after the rows, once every available list has been rebuilt, so
        ' each combo holds the full current set of names.
        SetupComboCoxColumns(columnReservoirsName, m_AvailableReservoirs)
        SetupComboCoxColumns(columnWellsName, m_AvailableWells)
        SetupComboCoxColumns(columnNodesName, m_AvailableNodes)
        SetupComboCoxColumns(columnProjectsName, m_AvailableProjects)

        ' Headers and enabled grids must match the IsGroupOfNodes value just read into the radio
        ' buttons.
        SetEnablingAccordingToTypeOfGroup()
    End Sub

    ''' <summary>
    ''' Members are already written as the user edits. For a group of nodes, this drops the field,
    ''' reservoir, well and project lists, whose grids are disabled, so hidden selections do not
    ''' count. Example: a well group with two wells switched to nodes keeps those wells until this
    ''' runs. The entity is then flagged so its historical profile and weighted node list are
    ''' rebuilt.
    ''' </summary>
    Friend Overrides Sub WriteFormDataToEntity()
        With GUIReportingGroup
            If .IsGroupOfNodes Then
                .HCFields.Clear()
                .Reservoirs.Clear()
                .Wells.Clear()
                .Projects.Clear()
            End If
            .RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
        End With
    End Sub

    '==========================================
    'USER INPUT EVENT HANDLERS
    '==========================================

    Private Sub IdTextBox_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles IdTextBox.Validating
        Try
            ' The Id setter may throw. The catch reports the error and still raises completion
            ' events through the exception-handling variant.
            MyModelEntity.Id = IdTextBox.Text
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub groupNameBox_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles groupNameBox.Validating
        Try
            ' The comparison uses trimmed text, so an unchanged name (apart from spaces) skips the
            ' setter and the events. When the name does change, the untrimmed text is assigned.
            If Trim(groupNameBox.Text) = MyModelEntity.Name Then Exit Sub
            MyModelEntity.Name = groupNameBox.Text
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub AndOrRadioButtons_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AndRadioButton.CheckedChanged, OrRadioButton.CheckedChanged
        Try

            ' Exits while the form fills or toggles controls, so setting the radio buttons from
            ' the entity does not write back to it.
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            If AndRadioButton.Checked Then
                GUIReportingGroup.AndOrOptionIsAnd = True
            Else
                GUIReportingGroup.AndOrOptionIsAnd = False
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub CurrentYearCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentYearCheckBox.CheckedChanged
        Try

            ' Without this guard, reading the entity into the checkbox would reassign the same
            ' value and raise completion events.
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            GUIReportingGroup.IsOnlyCurrentYearWells = CurrentYearCheckBox.Checked
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Both radio buttons raise CheckedChanged on one switch. The unchecked one exits, so the group
    ''' type is set once. This handler updates control enabling but raises no completion events.
    ''' </summary>
    Private Sub GroupOfWellsOrNodesRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupOfNodesRadioButton.CheckedChanged, GroupOfWellsRadioButton.CheckedChanged
        Try

            Dim myRadioButton As RadioButton = CType(sender, RadioButton)

            If m_Initialising Or m_ReadingFormDataFromEntity OrElse Not myRadioButton.Checked Then Exit Sub

            If myRadioButton Is GroupOfNodesRadioButton Then
                GUIReportingGroup.IsGroupOfNodes = True
            Else
                GUIReportingGroup.IsGroupOfNodes = False
            End If
            SetEnablingAccordingToTypeOfGroup()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    '==========================================
    'EVENT HANDLERS FOR CONTEXT MENU ACTIONS.
    '==========================================
    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        Try
            ' The grid is found from the context menu's source control. Nothing means the menu was
            ' not opened over a grid, so the action is skipped.
            Dim dgv As EvvezoDataGridView = GetActiveDGV(CType(sender, ToolStripMenuItem))
            If dgv Is Nothing Then Exit Sub
            dgv.PasteFromClipBoard()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub CutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CutToolStripMenuItem.Click
        Try
            Dim dgv As EvvezoDataGridView = GetActiveDGV(CType(sender, ToolStripMenuItem))
            If dgv Is Nothing Then Exit Sub
            ' Cut is copy followed by delete: the cells reach the clipboard before the rows and
            ' their group members are removed.
            dgv.CopySelectedCellsToClipboard()
            RemoveSelectedRowsAndUpdateReportingGroup(dgv)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            Dim dgv As EvvezoDataGridView = GetActiveDGV(CType(sender, ToolStripMenuItem))
            If dgv Is Nothing Then Exit Sub
            dgv.CopySelectedCellsToClipboard()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub DeleteRowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteRowToolStripMenuItem.Click
        Try
            Dim dgv As EvvezoDataGridView = GetActiveDGV(CType(sender, ToolStripMenuItem))
            If dgv Is Nothing Then Exit Sub
            RemoveSelectedRowsAndUpdateReportingGroup(dgv)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the group members behind the selected rows before deleting the rows, because the
    ''' Tags that identify the entities disappear with the rows. Whole-row selections remove each
    ''' row's entity. Otherwise, when the grid is in single-row selection with a current cell, only
    ''' that row's entity is removed.
    ''' </summary>
    Private Sub RemoveSelectedRowsAndUpdateReportingGroup(ByVal dgv As EvvezoDataGridView)
        If dgv.SelectedRows.Count > 0 Then
            ' Rows with no resolved entity are skipped; their grid rows are still deleted below.
            For Each row As DataGridViewRow In dgv.SelectedRows
                Dim targetEntity As EntityInModel = GetRowEntity(dgv, row.Index)
                If Not targetEntity Is Nothing Then GUIReportingGroup.RemoveEntity(targetEntity)
            Next
        ElseIf dgv.IsSelectionSingleRow AndAlso Not dgv.CurrentCell Is Nothing Then
            Dim targetEntity As EntityInModel = GetRowEntity(dgv, dgv.CurrentCell.RowIndex)
            If Not targetEntity Is Nothing Then GUIReportingGroup.RemoveEntity(targetEntity)
        End If
        dgv.DeleteAllSelectedRows()
    End Sub

    '==========================================
    'EVENT HANDLERS FOR CELL EDITING
    '==========================================

    Private Sub dgv_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles _
        selectedWellsDGV.CellValidating, selectedReservoirsDGV.CellValidating, selectedHCFieldsDGV.CellValidating,
        selectedNodesDGV.CellValidating, selectedProjectsDGV.CellValidating
        Try
            ' Skipped while filling, since names and shares read from the entity are already
            ' valid.
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            Dim dgv As EvvezoDataGridView = CType(sender, EvvezoDataGridView)
            'If value is empty, do not warn user (e.g. a row has been added but an entity has not yet been selected )
            If e.RowIndex = dgv.NewRowIndex Then Exit Sub

            Select Case e.ColumnIndex
                Case 0  'Name has been changed
                    ' The current row is excluded so that re-confirming a row's own name is not
                    ' flagged. Cancelling keeps the editor open on the duplicate.
                    If IsNameAlreadyOnTable(e.FormattedValue, dgv, e.RowIndex) Then
                        EvvezoMessageBox.Show("'" & CStr(e.FormattedValue) & "' is already specified in this reporting group." & Environment.NewLine &
                            "Please make a different selection, or press <Esc> to cancel.",
                            "Reporting Group - Add " & dgv.Columns(e.ColumnIndex).HeaderText,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        e.Cancel = True
                    End If
                Case 1 'Share of Production has been changed
                    ' Rejects non-numeric text. If the stored cell value is blank, it first
                    ' becomes 1, so that pressing Esc leaves a usable share. Example: typing "abc"
                    ' into an empty share cell stores 1 and keeps the editor open.
                    If Not IsNumeric(e.FormattedValue) Then
                        'If key pressed is not a number, use existing value from DGV.
                        If String.IsNullOrWhiteSpace(dgv(e.ColumnIndex, e.RowIndex).Value) Then
                            'If the field is empty we need to put an actual value (by default 1)
                            dgv(e.ColumnIndex, e.RowIndex).Value = 1
                        End If
                        EvvezoMessageBox.Show("Please enter a numerical value, or press <Esc> to cancel.",
                            "Reporting Group - Share of Production",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        e.Cancel = True
                    End If
            End Select
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Paste validation marks a bad cell with ErrorText instead of a message box. Cancelling skips
    ''' only that cell, so a multi-cell paste continues with the rest.
    ''' </summary>
    Private Sub dgv_CellPasteValidating(sender As Object, e As CellPasteValidatingEventArgs) Handles selectedWellsDGV.CellPasteValidating,
        selectedReservoirsDGV.CellPasteValidating, selectedHCFieldsDGV.CellPasteValidating, selectedNodesDGV.CellPasteValidating,
        selectedProjectsDGV.CellPasteValidating
        Try
            Dim dgv As EvvezoDataGridView = CType(sender, EvvezoDataGridView)
            ' The new-entry row has no entity yet, so pasted values there are not checked.
            If e.RowIndex = dgv.NewRowIndex Then Exit Sub

            Dim dgvCell As DataGridViewCell = dgv(e.ColumnIndex, e.RowIndex)
            If IsEntryValid(e.ValueForPasting, dgv, e.ColumnIndex, e.RowIndex) Then
                dgvCell.ErrorText = ""
            Else
                e.Cancel = True
                dgvCell.ErrorText = String.Format("Pasted value '{0}' is invalid and has been ignored", CStr(e.ValueForPasting))
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the group in step with a committed cell. A name change removes the row's previous
    ''' entity, resolves the new one, and gives a blank share the default of 1. A share change goes
    ''' straight to the final AddOrUpdateEntity. Example: picking a well in an empty row resolves
    ''' its Tag, sets share 1, and adds the well at 1.
    ''' </summary>
    Private Sub dgv_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _
        selectedWellsDGV.CellValueChanged, selectedReservoirsDGV.CellValueChanged, selectedHCFieldsDGV.CellValueChanged,
        selectedNodesDGV.CellValueChanged, selectedProjectsDGV.CellValueChanged

        Try
            If m_Initialising OrElse m_ReadingFormDataFromEntity Then Exit Sub

            Dim dgv As EvvezoDataGridView = CType(sender, EvvezoDataGridView)
            If e.RowIndex = dgv.NewRowIndex Then Exit Sub

            ' Clears any error left by an earlier rejected paste, since the cell now holds an
            ' accepted value.
            dgv(e.ColumnIndex, e.RowIndex).ErrorText = ""
            Select Case e.ColumnIndex
                Case 0  'Name has been changed
                    ' The old entity must leave the group before the Tag is overwritten; otherwise
                    ' renaming a row would leave both entities as members.
                    Dim entityToRemove As EntityInModel = GetRowEntity(dgv, e.RowIndex)
                    If Not entityToRemove Is Nothing Then GUIReportingGroup.RemoveEntity(entityToRemove)
                    UpdateRowEntity(dgv, e.RowIndex)
                    If dgv(1, e.RowIndex).Value Is Nothing Then
                        ' Setting column 1 raises CellValueChanged again. The flag makes that
                        ' nested call exit, so the entity is added once by the code below.
                        m_Initialising = True 'This prevents cascading change events
                        dgv(1, e.RowIndex).Value = 1
                        m_Initialising = False
                    End If
                Case 1  'Share of Production has been changed

            End Select

            Dim entity As EntityInModel = GetRowEntity(dgv, e.RowIndex)
            ' Val turns the share into a Double; text that does not start with a number gives 0.
            ' Rows with no resolved entity are not added.
            If Not entity Is Nothing Then GUIReportingGroup.AddOrUpdateEntity(entity, Val(dgv(1, e.RowIndex).Value))
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Looks for the name in column 0, skipping the row being edited. It treats the last grid row
    ''' as the new-entry row: with three data rows plus the new row, RowCount is 4 and rows 0 to 2
    ''' are checked. The comparison is exact and case-sensitive.
    ''' </summary>
    Private Function IsNameAlreadyOnTable(ByVal nameToCheck As String, ByVal dgvToCheck As EvvezoDataGridView, ByVal rowIndexToSkip As Integer) As Boolean
        'Verify if an entity name is already entered in this DataGridView table.
        'Avoid throwing an exception when adding an existing entity to the reporting group.
        Dim endCount As Integer = dgvToCheck.RowCount - 2 'Remove 1 for zero indexing, 1 for not checking last to new entry row
        For i As Integer = 0 To endCount
            If i = rowIndexToSkip Then Continue For
            If CStr(dgvToCheck(0, i).Value) = nameToCheck Then Return True 'name is already on table
        Next
        Return False 'name is not on table
    End Function

    ''' <summary>
    ''' Chooses the check by column type. A combo value must be one of the cell's items and not
    ''' already in another row. A text value must be numeric. Any other column type throws, which
    ''' the paste handler reports.
    ''' </summary>
    Private Function IsEntryValid(ByVal ValueToCheck As String,
                                  ByVal DataGridViewTable As EvvezoDataGridView,
                                  ByVal ColumnIndex As Integer,
                                  ByVal RowIndex As Integer) As Boolean
        Select Case DataGridViewTable.Columns(ColumnIndex).GetType
            Case GetType(DataGridViewComboBoxColumn)
                ' Contains needs an exact item match, so pasted names with different case or extra
                ' spaces are rejected.
                If Not CType(DataGridViewTable(ColumnIndex, RowIndex), DataGridViewComboBoxCell).Items.Contains(ValueToCheck) Then
                    Return False
                Else
                    If IsNameAlreadyOnTable(ValueToCheck, DataGridViewTable, RowIndex) Then Return False
                End If
            Case GetType(DataGridViewTextBoxColumn)
                'Only numbers allowed in Share of Production column
                If Not IsNumeric(ValueToCheck) Then Return False
            Case Else
                Throw New NotImplementedException
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Enables or disables the non-node controls and grids and sets matching headers. The reading
    ''' flag is saved and restored rather than cleared, so a call made during ReadFormDataFromEntity
    ''' leaves the form still marked as reading.
    ''' </summary>
    Private Sub SetEnablingAccordingToTypeOfGroup()
        Dim SavedReadingValue As Boolean = m_ReadingFormDataFromEntity
        m_ReadingFormDataFromEntity = True 'Enable or disable respective controls, without triggering cascading validation

        If GUIReportingGroup.IsGroupOfNodes Then
            CurrentYearCheckBox.Enabled = False
            MultipleCategoriesGroupBox.Enabled = False
            selectedHCFieldsDGV.Enabled = False
            selectedProjectsDGV.Enabled = False
            selectedReservoirsDGV.Enabled = False
            selectedWellsDGV.Enabled = False
            ' Node groups sum the chosen nodes directly, which the header warns can double-count.
            columnNodesName.HeaderText = "Nodes (simple sum - double-counting may occur)"
            columnHCFieldsName.HeaderText = "Fields (DISABLED - Change Type of Group to enable)"
            columnReservoirsName.HeaderText = "Reservoirs (DISABLED - Change Type of Group to enable)"
            columnWellsName.HeaderText = "Wells (DISABLED - Change Type of Group to enable)"
            columnProjectsName.HeaderText = "Projects (DISABLED - Change Type of Group to enable)"
        Else
            CurrentYearCheckBox.Enabled = True
            MultipleCategoriesGroupBox.Enabled = True
            selectedHCFieldsDGV.Enabled = True
            selectedProjectsDGV.Enabled = True
            selectedReservoirsDGV.Enabled = True
            selectedWellsDGV.Enabled = True
            columnNodesName.HeaderText = "Nodes (only Child Wells, not GrandChild etc)"
            columnHCFieldsName.HeaderText = "Fields"
            columnReservoirsName.HeaderText = "Reservoirs"
            columnWellsName.HeaderText = "Wells"
            columnProjectsName.HeaderText = "Projects"
        End If

        m_ReadingFormDataFromEntity = SavedReadingValue
    End Sub

    ''' <summary>
    ''' Returns Nothing when the item is missing or its owner is not a context menu; every caller
    ''' then exits without acting.
    ''' </summary>
    Private Function GetActiveDGV(ByVal xToolStripMenuItem As ToolStripMenuItem) As EvvezoDataGridView
        If xToolStripMenuItem Is Nothing Then Return Nothing
        ' All five grids share ContextMenuStrip1. SourceControl tells which grid opened the menu.
        ' The result is Nothing if the menu was not opened from a EvvezoDataGridView.
        Dim owner As ContextMenuStrip = TryCast(xToolStripMenuItem.Owner, ContextMenuStrip)
        If owner Is Nothing Then Return Nothing
        Return TryCast(owner.SourceControl, EvvezoDataGridView)
    End Function


End Class
