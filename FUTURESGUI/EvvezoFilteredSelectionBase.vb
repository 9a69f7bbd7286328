Imports FUTURES.Core

Public Class EvvezoFilteredSelectionBase

#Region "Managing of chosen checkboxes"
    ''' <summary>
    ''' Nothing means auto mode, resolved by DisplayChosenSeparately from the table size.
    ''' </summary>
    Private m_DisplayChosenSeparately As Boolean?
    ''' <summary>
    ''' Row count at or above which auto mode shows chosen items in a separate grid.
    ''' </summary>
    Const NUMROWSFORAUTOSWITCHTODUAL = 20
#End Region

#Region "Enhanced data source"
    ''' <summary>
    ''' The table from which names will be read from.
    ''' </summary>
    Private m_mainDT As DataTable

    ''' <summary>
    ''' The column used for browsing/adding/removing names and selecting them. No duplicates allowed.
    ''' </summary>
    Private m_IDColumn As DataColumn

    ''' <summary>
    ''' Boolean column that is added to m_MainDT signalling if the row has been chosen.
    ''' </summary>
    Private m_IsChosenColumn As DataColumn

    ''' <summary>
    ''' String column that concatenates all other columns of the source table and is used for searching the list of items via text strings.
    ''' </summary>
    Private m_FilterSearchColumn As DataColumn
#End Region

#Region "Chosen ordering"
    Private m_UseOrdering As Boolean = False

    ''' <summary>
    ''' Integer column in the table controlling the order in which chosen value are transmitted
    ''' It is only used where m_UseOrdering is true
    ''' </summary>
    Private m_ChosenOrderColumn As DataColumn

    ''' <summary>
    ''' A list containing the rows of m_mainDT in order of selection order.
    ''' It is the same as m_mainDT.select(m_IsChosenColum.ColumnName = "True", mIsChosenColumn.ColumnName & " " & m_ChosenOrderColumn.ColumnName& " Asc"). 
    ''' but doing the sorting on each call is too expensive. Therefore it is created once at each chosen row change:
    ''' </summary>
    ''' <remarks>The reason we use a List(Of DataRow) rather than a collection of DGVRows is that mainDT may not always be bound to a DGV.</remarks>
    Private m_OrderedChosenRows As List(Of DataRow)
#End Region

#Region "Searching and selecting names"
    ''' <summary>
    ''' The terms that will be used for filtering chosenCollection. They must appear jointly in the search column
    ''' </summary>
    Private m_searchTerms As String()

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <remarks>You can search with 'AND' (All terms) or with 'OR' (Any term)</remarks>
    Private m_IsSearchAllTerms As Boolean = False

    Private m_SelectionUpdating As Boolean = False
#End Region

#Region "Notification Events"
    ''' <summary>
    ''' Raised when new items get chosen
    ''' </summary>
    Public Event ChosenItemsChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Raised when a list of items is read using ChooseNamesInList. 
    ''' Differs from ChosenItemsChanged because other modifications of the chosen list do not raise it.
    ''' </summary>
    Public Event ChosenItemsReadFromList(sender As Object, e As EventArgs)
#End Region

#Region "Constructor"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeDGV(AvailableDGV)
        InitializeDGV(ChosenDGV)

        ' Nothing starts the control in auto mode.
        SetDisplayChosenSeparately(Nothing)
    End Sub
    ''' <summary>
    ''' Grids are read-only with programmatic edit mode, so the chosen state changes only through
    ''' the handlers in this class.
    ''' </summary>
    Protected Sub InitializeDGV(ByVal DGVToInitialize As EvvezoDataGridView)
        DGVToInitialize.AutoGenerateColumns = False
        DGVToInitialize.AllowUserToAddRows = False
        DGVToInitialize.AllowUserToDeleteRows = False
        DGVToInitialize.AllowUserToResizeRows = False
        DGVToInitialize.AllowUserToResizeColumns = True
        DGVToInitialize.CellBorderStyle = DataGridViewCellBorderStyle.None
        DGVToInitialize.EditMode = DataGridViewEditMode.EditProgrammatically
        DGVToInitialize.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DGVToInitialize.ReadOnly = True
        DGVToInitialize.RowHeadersVisible = False
        DGVToInitialize.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DGVToInitialize.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DGVToInitialize.MultiSelect = True

        DGVToInitialize.DoubleBuffered(True)
    End Sub
#End Region

#Region "Initialize Source"
    ''' <summary>
    ''' Helper columns added by InitializeSource stay in the old table; only the references are
    ''' dropped.
    ''' </summary>
    Public Sub ClearDataSource()
        m_mainDT = Nothing
        m_IDColumn = Nothing
        m_FilterSearchColumn = Nothing
        m_IsChosenColumn = Nothing
        m_ChosenOrderColumn = Nothing
        m_OrderedChosenRows = Nothing

        AvailableDGV.DataSource = Nothing
        ChosenDGV.DataSource = Nothing
        NoEntitiesFoundLabel.Visible = True

    End Sub
    ''' <summary>
    ''' The caller's table gains IsChosen, Order and FilterSearch columns. keyIDColumn must belong
    ''' to sourceDataTable, or FUTUREException is thrown before anything changes.
    ''' </summary>
    Protected Sub InitializeSource(ByVal sourceDataTable As DataTable, ByVal keyIDColumn As DataColumn, ByVal UseOrdering As Boolean)
        If Not keyIDColumn.Table Is sourceDataTable Then
            Throw New Core.FUTUREException("KeyColumn does not below to sourceDataTable")
        End If

        ' Keeps AvailableDGV_SelectionChanged from rewriting the chosen flags while the grids are
        ' rebound. The current names are taken before the table is replaced and chosen again at
        ' the end. Names missing from the new table are dropped, since the message from
        ' ChooseListedItems is ignored.
        m_SelectionUpdating = True

        'Save the current selection
        Dim CurrentSelection As List(Of String) = GetChosenItemNames.ToList()

        'Source and keys
        m_mainDT = sourceDataTable
        m_IDColumn = keyIDColumn

        'Additional DataColumns
        Dim ColumNames() As String = MainDT.Columns.Cast(Of DataColumn)().Select(Function(x) x.ColumnName).ToArray()
        ' The expression joins every column of the source table with "+", so the search text is
        ' the concatenation of their values. Column names are read before the helper columns are
        ' added, so IsChosen, Order and FilterSearch are not part of it.
        m_FilterSearchColumn = New DataColumn("FilterSearch", GetType(String), String.Join("+", ColumNames.Select(Function(n) "ISNULL(CONVERT([" & n.Replace("\", "\\").Replace("]", "\]") & "], 'System.String'), '')")))
        m_IsChosenColumn = New DataColumn("IsChosen", GetType(Boolean))
        ' Setting this property reapplies the filters at once to whatever view AvailableDGV is
        ' bound to at that moment.
        IsChosenFilter = Core.Utilities.CreateEqualityFilter(IsChosenColumn.ColumnName, New String() {Boolean.FalseString}, False)

        m_ChosenOrderColumn = New DataColumn("Order", GetType(Integer))


        ' The caller's table is modified in place. If it already has a column named IsChosen,
        ' Order or FilterSearch, AddRange throws DuplicateNameException.
        MainDT.Columns.AddRange(New DataColumn() {m_IsChosenColumn, m_ChosenOrderColumn, m_FilterSearchColumn})


        'Populate additonal columns.
        InitializeChosenColumns()

        'Set chosen ordering
        m_UseOrdering = UseOrdering
        ChosenOrderDGVColumn.Visible = m_UseOrdering
        If m_UseOrdering Then
            ' The ordered list exists only when ordering is requested; AddToChosenRows and
            ' RemoveFromChosenRows rely on it.
            m_OrderedChosenRows = New List(Of DataRow)
        Else
            m_OrderedChosenRows = Nothing
        End If

        'Resets datasource for GUI. 
        MapDataTableToDataGridView()
        If m_UseOrdering Then
            ChosenDGV.Sort(ChosenOrderDGVColumn, System.ComponentModel.ListSortDirection.Ascending)
        End If

        'restore the selection
        ChooseListedItems(CurrentSelection)
        m_SelectionUpdating = False

    End Sub
    Protected Overridable Sub MapDataTableToDataGridView()
        If MainDT Is Nothing Then
            Return
        End If

        AvailableDGV.DataSource = Nothing
        ChosenDGV.DataSource = Nothing


        'Map columns to datasource. In this implementation we use a single column for browsing/filtering/choosing names.
        AvailableEntityNameDGVColumn.DataPropertyName = IDColumn.ColumnName
        ChosenEntityNameDGVColumn.DataPropertyName = IDColumn.ColumnName
        ChosenOrderDGVColumn.DataPropertyName = ChosenOrderColumn.ColumnName


        'To display un-chosen rows we use a DataView
        Dim AvailableDV As New System.Data.DataView(MainDT)
        ' This filter is provisional. UpdateColumnDisplayOption below replaces it through
        ' IsChosenFilter, and in single-column mode shows all rows.
        AvailableDV.RowFilter = $"{IsChosenColumn.ColumnName} = 'FALSE'"
        AvailableDGV.DataSource = AvailableDV
        AvailableDGV.AutoResizeRows()

        Dim ChosenDV As New System.Data.DataView(MainDT)
        ChosenDV.RowFilter = $"{IsChosenColumn.ColumnName} = 'TRUE'"
        ChosenDGV.DataSource = ChosenDV
        ChosenDGV.AutoResizeRows()

        If MainDT Is Nothing OrElse MainDT.Rows.Count = 0 Then
            NoEntitiesFoundLabel.Visible = True
        Else
            NoEntitiesFoundLabel.Visible = False
        End If

        UpdateColumnDisplayOption()

    End Sub

    ''' <summary>
    ''' The total number of items in the source table
    ''' </summary>
    Public ReadOnly Property TotalItemCount As Integer
        Get
            If Not MainDT Is Nothing Then
                Return MainDT.Rows.Count
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' The column used for previewing/adding/removing items and selecting them. No duplicates allowed.
    ''' </summary>
    Public ReadOnly Property IDColumn As DataColumn
        Get
            Return m_IDColumn
        End Get
    End Property

    ''' <summary>
    ''' A boolean column that is added to the data of MainDT signaling if a row has been chosen or not.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>For ChosenRows using this column directly is the recommended way of accessing them</remarks>
    Public ReadOnly Property IsChosenColumn As DataColumn
        Get
            Return m_IsChosenColumn
        End Get
    End Property

    ''' <summary>
    ''' An string column that is added to the data of MainDT and contains the actual strings that get searched for display items.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>It can be accessed directly if additional search filters exterior to this module need to be applied on top of the text filter.</remarks>
    Public ReadOnly Property FilterSearchColumn As DataColumn
        Get
            Return m_FilterSearchColumn
        End Get
    End Property

    ''' <summary>
    ''' An integer column that is added to the data of MainDT indicating the order in which rows have been chosen. No order is allowed for non-chosen rows.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>For ChosenRows using this column directly is the recommended way of accessing them</remarks>
    Public ReadOnly Property ChosenOrderColumn As DataColumn
        Get
            Return m_ChosenOrderColumn
        End Get
    End Property


    ''' <summary>
    ''' The table that is the source for the extended table and the IDcolumn
    ''' </summary>
    Public ReadOnly Property MainDT As DataTable
        Get
            Return m_mainDT
        End Get
    End Property

    Public ReadOnly Property UseOrdering As Boolean
        Get
            ' Ordering applies only when chosen items are shown in a separate grid. In
            ' single-column mode the order is still kept but is not shown or reported.
            If DisplayChosenSeparately Then
                Return m_UseOrdering
            Else
                Return False
            End If
        End Get
    End Property

#End Region

#Region "ChosenRows Management"
    ''' <summary>
    ''' Set all helper columns to default values.
    ''' </summary>
    Private Sub InitializeChosenColumns()
        ' New columns start as DBNull, which IsRowChosen cannot convert, so every row must get
        ' False and 0 before any row is chosen.
        For Each r As DataRow In MainDT.Rows
            r(IsChosenColumn) = False
            r(ChosenOrderColumn) = 0
        Next
    End Sub

    ''' <summary>
    ''' Rows added to MainDT after InitializeSource hold DBNull here, and CBool then throws.
    ''' </summary>
    Protected Function IsRowChosen(dataRowToCheck As DataRow) As Boolean
        Return CBool(dataRowToCheck(IsChosenColumn))
    End Function


    ''' <summary>
    ''' Order is 1-based and equals the row's position in the list: choosing A, B, C gives 1, 2, 3.
    ''' </summary>
    Private Sub AddToChosenRows(dataRowToAdd As DataRow)
        dataRowToAdd(IsChosenColumn) = True
        m_OrderedChosenRows.Add(dataRowToAdd)
        dataRowToAdd(ChosenOrderColumn) = m_OrderedChosenRows.Count
    End Sub

    ''' <summary>
    ''' Rows after the removed one move up by one: removing B from A(1), B(2), C(3) leaves A(1),
    ''' C(2). A row not in the list is left untouched, including its IsChosen value.
    ''' </summary>
    Private Sub RemoveFromChosenRows(dataRowToRemove As DataRow)
        Dim removedRowIndex As Integer = m_OrderedChosenRows.IndexOf(dataRowToRemove)
        If removedRowIndex > -1 Then
            dataRowToRemove(IsChosenColumn) = False
            m_OrderedChosenRows.RemoveAt(removedRowIndex)
            dataRowToRemove(ChosenOrderColumn) = 0

            'Recompute ChosenOrderRows for adjacent rows
            For i As Integer = removedRowIndex To m_OrderedChosenRows.Count - 1
                m_OrderedChosenRows(i)(ChosenOrderColumn) = i + 1
            Next
        End If
    End Sub

    Private Function GetDataRow(dgvRow As DataGridViewRow) As DataRow
        Return DirectCast(dgvRow.DataBoundItem, DataRowView).Row
    End Function

    ''' <summary>
    ''' Choosing an already chosen row does nothing, which keeps each row in the ordered list at
    ''' most once.
    ''' </summary>
    Private Sub ChooseDataRow(dataRowToModify As DataRow)
        If Not IsRowChosen(dataRowToModify) Then
            If m_UseOrdering Then
                AddToChosenRows(dataRowToModify)
            Else
                dataRowToModify(m_IsChosenColumn) = True
            End If
        End If
    End Sub

    Private Sub RejectDataRow(ByVal dataRowToModify As DataRow)
        If IsRowChosen(dataRowToModify) Then
            If m_UseOrdering Then
                RemoveFromChosenRows(dataRowToModify)
            Else
                dataRowToModify(m_IsChosenColumn) = False
            End If
        End If
    End Sub

    Private Sub SetIsChosenValueForAllRows(ByVal newValue As Boolean)
        If Not MainDT Is Nothing Then
            Try
                DisableListRefresh()
                If newValue Then
                    For Each r As DataRow In MainDT.Rows
                        ChooseDataRow(r)
                    Next
                Else
                    For Each r As DataRow In MainDT.Rows
                        RejectDataRow(r)
                    Next
                End If
            Catch ex As Exception
                Throw
            Finally
                EnableListRefresh()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The default comparison ignores case, and every row with a matching name is chosen.
    ''' filteredRows is a lazy query, so Any runs it again after choosing; it finds the same rows
    ''' because names are not changed.
    ''' </summary>
    Public Function ChooseRowByKeyName(itemName As String, Optional ByVal comparisonType As StringComparison = StringComparison.OrdinalIgnoreCase) As Boolean
        Dim NameComparer As New Func(Of DataRow, Boolean)(Function(r) itemName.Equals(CType(r(IDColumn), String), comparisonType))
        Dim filteredRows = MainDT.AsEnumerable.Where(NameComparer)

        Try
            DisableListRefresh()
            For Each filteredRow In filteredRows
                ChooseDataRow(filteredRow)
            Next
        Catch ex As Exception
            Throw
        Finally
            EnableListRefresh()
        End Try
        Return filteredRows.Any

    End Function

    ''' <summary>
    ''' Choose items based on a SerializableSelectionOfNames object
    ''' </summary>
    Public Function ChooseListedItems(SelectedNames As Core.SerializableSelectionOfNames) As String
        Return ChooseListedItems(SelectedNames.Names.AsEnumerable)
    End Function

    ''' <summary>
    ''' Replaces the whole chosen set: every row is rejected first, so in ordered mode the new Order
    ''' follows the list order. Returns a message naming the items not found, or an empty string.
    ''' Without a table, ID column or list it only clears the AvailableDGV selection and raises
    ''' ChosenItemsReadFromList, leaving the chosen flags as they are.
    ''' </summary>
    Public Function ChooseListedItems(ItemsToSelect As IEnumerable(Of String)) As String
        Dim UnselectedItems As New List(Of String)

        If MainDT Is Nothing OrElse MainDT.Rows.Count = 0 OrElse IDColumn Is Nothing OrElse IsChosenColumn Is Nothing OrElse ItemsToSelect Is Nothing Then
            AvailableDGV.ClearSelection()
            OnChosenItemsReadFromList()
            Return ""
        End If

        SetIsChosenValueForAllRows(False)

        ' Count and indexing on an IEnumerable can walk the sequence again on each call.
        For i As Integer = 0 To ItemsToSelect.Count - 1
            If Not ChooseRowByKeyName(ItemsToSelect(i)) Then
                UnselectedItems.Add(ItemsToSelect(i))
            End If
        Next

        If DisplayChosenSeparately Then
            AvailableDGV.ClearSelection()
            ChosenDGV.ClearSelection()
        Else
            'select the listed items in the AvailableDGV.
            Dim tmpSelectionUpdating As Boolean = m_SelectionUpdating
            ' In single-column mode the chosen set is read back from the AvailableDGV selection.
            ' This flag stops AvailableDGV_SelectionChanged from rebuilding the chosen set from a
            ' half-built selection while rows are selected one by one. The previous value is
            ' restored rather than cleared because InitializeSource may already hold it.
            m_SelectionUpdating = True

            AvailableDGV.ClearSelection()
            For Each availableRow As DataGridViewRow In AvailableDGV.Rows
                If ItemsToSelect.Contains(CType(availableRow.Cells(AvailableEntityNameDGVColumn.Index).Value, String)) Then
                    availableRow.Selected = True
                End If
            Next

            m_SelectionUpdating = tmpSelectionUpdating
        End If

        OnChosenItemsReadFromList()

        If UnselectedItems.Count > 0 Then
            Return "The following items were not in the list: " & String.Join(", ", UnselectedItems)
        Else
            Return ""
        End If

    End Function
    ''' <summary>
    ''' In ordered mode the internal list itself is returned, so choosing or removing rows while a
    ''' caller enumerates it makes the enumeration throw. Otherwise the query is lazy and reflects
    ''' IsChosen at the time it is enumerated.
    ''' </summary>
    Public Function GetChosenRows() As IEnumerable(Of DataRow)
        If MainDT Is Nothing Then
            Return New List(Of DataRow)
        End If

        If UseOrdering Then
            'We assume m_OrderedChosenRows is always in sync with IsChosenColumn and ChosenOrderColumn
            Return m_OrderedChosenRows
        Else
            Return MainDT.AsEnumerable.Where(Function(r) CBool(r(IsChosenColumn))).AsEnumerable
        End If
    End Function

    ''' <summary>
    ''' A convenience function that retrieves a simple list of names from GetChosenRows.
    ''' If DisplayChosenSeparately is true and no items are chosen, all selected items in AvailableDGV are returned
    ''' </summary>
    ''' <returns>An enumeration of names</returns>
    Public Function GetChosenItemNames() As IEnumerable(Of String)
        ' This is not read-only. In dual mode with nothing chosen, the rows selected in
        ' AvailableDGV become chosen and ChosenItemsChanged is raised through ToggleSelectedRows.
        ' Off the UI thread only the selected names are returned and nothing changes.
        If MainDT Is Nothing Then
            Return New List(Of String)
        End If

        If DisplayChosenSeparately AndAlso GetChosenItemsCount() = 0 Then

            'InvokeRequired is bloody slow and is called way too often. Ideally, we should use a more targeted solution
            If Me.InvokeRequired Then
                Return DirectCast(Me.Invoke(New Func(Of List(Of String))(Function() AvailableDGV.GetRowsWithSelectedCells.Select(Function(r) CStr(r.Cells(AvailableEntityNameDGVColumn.Index).Value)).ToList())), List(Of String))
            End If

            ToggleSelectedRows(AvailableDGV)
        End If
        ' Names are read when the caller enumerates, so callers needing a snapshot call ToList, as
        ' this class does.
        Return GetChosenRows.Select(Function(r) CStr(r(IDColumn)))

    End Function

    Private Sub ToggleIsChosenValue(ByVal DGVRowToToggle As DataGridViewRow)
        Dim dataRowToModify As DataRow = DirectCast(DGVRowToToggle.DataBoundItem, DataRowView).Row


        If IsRowChosen(dataRowToModify) Then
            RejectDataRow(dataRowToModify)
        Else
            ChooseDataRow(dataRowToModify)
        End If
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        Try
            If MainDT Is Nothing Then
                Exit Sub
            End If

            Dim filename As String = FileUtilities.ShowSaveFileDialog("Save to XML File", "", frmMainV2.Instance.MyFutureUserSettings.GetMRU("XMLFiles"), True)
            If Not String.IsNullOrWhiteSpace(filename) Then

                ' Names go into a HashSet, so duplicates are written once. GetChosenItemNames may
                ' first turn the AvailableDGV selection into chosen rows.
                Dim NamesToSave As New Core.SerializableSelectionOfNames() With {.Origin = Me.ParentForm.Text, .Names = New HashSet(Of String)(GetChosenItemNames())}

                NamesToSave.WriteToFile(filename)
                EvvezoTaskDialog.EvvezoMessageBox.Show("Selection successfully saved to " & filename)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ReadSelectionFromFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReadSelectionFromFileToolStripMenuItem.Click
        Try
            If MainDT Is Nothing Then
                Exit Sub
            End If

            Dim NameList As String = FileUtilities.ShowOpenFileDialog("Open XML File", "", frmMainV2.Instance.MyFutureUserSettings.GetMRU("XMLFiles"), True)

            If Not String.IsNullOrWhiteSpace(NameList) Then
                Dim CurrentCursor As Cursor = Cursors.WaitCursor
                SetMicePointers(CurrentCursor)

                Dim notFoundStr As String = ChooseListedItems(Core.SerializableSelectionOfNames.GetFromFile(NameList))
                If Not String.IsNullOrWhiteSpace(notFoundStr) Then
                    EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, notFoundStr, "Some items were not found", "", "")
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' The default cursor is restored in Finally, also after a cancelled dialog or a failed
            ' read.
            Dim CurrentCursor As Cursor = Cursors.Default
            SetMicePointers(CurrentCursor)
        End Try
    End Sub

#End Region

#Region "Filtering/Search and filtering"
    ''' <summary>
    ''' Comma, space and semicolon all separate terms, so a term never contains a space. With
    ''' RemoveEmptyEntries and TrimEntries, "a,, b" gives {"a", "b"}.
    ''' </summary>
    Private Shared wordSeparators As Char() = New Char() {","c, " "c, ";"c}
    Private Sub FilterTextBox_TextChanged(sender As Object, e As EventArgs) Handles FilterTextBox.TextChanged
        ' The AND/OR choice is enabled only with two or more terms. GetUpperBound(0) is the count
        ' minus one, -1 for no terms, so "abc def" gives 1.
        Try
            If MainDT Is Nothing Then
                Exit Sub
            End If

            'FilterTextBox.Text contains space separated search terms defined by the user in the filter GUI
            'Convert searchtext into terms
            m_searchTerms = FilterTextBox.Text.Split(wordSeparators, StringSplitOptions.RemoveEmptyEntries).Select(Function(w) w.Trim).Where(Function(w) w.Length > 0).ToArray

            'Update enabling of search term boolean operators
            SetEnablingOfBooleanSearchOptions(m_searchTerms.GetUpperBound(0) > 0)

            'Update search filter
            UpdateSearchFilter(m_searchTerms, m_IsSearchAllTerms)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SetEnablingOfBooleanSearchOptions(newValue As Boolean)
        AnyTermOptionButton.Enabled = newValue
        AllTermsOptionButton.Enabled = newValue
    End Sub

#End Region

#Region "Toolstrip buttons"

    Public Sub ClearChosenRows()
        SetIsChosenValueForAllRows(False)
        ClearSelection()
    End Sub

    Public Sub ClearSelection()
        AvailableDGV.ClearSelection()
        ChosenDGV.ClearSelection()
    End Sub

    Private Sub RemoveSelectedButton_Click(sender As Object, e As EventArgs) Handles RemoveSelectedButton.Click
        Try
            Dim CurrentCursor As Cursor = Cursors.WaitCursor
            SetMicePointers(CurrentCursor)

            ToggleSelectedRows(ChosenDGV)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Dim CurrentCursor As Cursor = Cursors.Default
            SetMicePointers(CurrentCursor)
        End Try
    End Sub

    Private Sub ClearFilterButton_Click(sender As Object, e As EventArgs) Handles ClearFilterButton.Click
        Try
            'Clear search box
            FilterTextBox.Text = ""

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#Region "GUI Interaction"
    ''' <summary>
    ''' Both AvailableEntityDGV and ChosenEntityDGV get routed here to toggle the selection state of the rows.
    ''' The corresponding rows of both DGVs refer to the same bound row under the hood.
    ''' </summary>
    Private Sub DGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles AvailableDGV.CellDoubleClick, ChosenDGV.CellDoubleClick, AvailableDGV.CellButtonClick, ChosenDGV.CellButtonClick
        Try
            Dim sourceDGV As DataGridView = TryCast(sender, DataGridView)
            ' RowIndex -1 is the header row, so header clicks are ignored.
            If Not sourceDGV Is Nothing AndAlso e.RowIndex > -1 Then
                ToggleIsChosenValue(sourceDGV.Rows(e.RowIndex))
                OnChosenItemsChanged()
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Try
            Dim contextMenu As ContextMenuStrip = DirectCast(sender, ContextMenuStrip)

            MoveItemsUpToolStripMenuItem.Visible = False
            MoveItemsDownToolStripMenuItem.Visible = False
            ToolStripSeparator1.Visible = False

            If contextMenu.SourceControl Is AvailableDGV Then
                ' The shared menu is set up for the grid it opened over. Choosing from the menu is
                ' offered only in dual mode, where AvailableDGV holds unchosen rows.
                ChooseSelectedRowsToolStripMenuItem.Enabled = DisplayChosenSeparately AndAlso AvailableDGV.SelectedRows.Count > 0
                RemoveSelectedItemsToolStripMenuItem.Enabled = False

            ElseIf contextMenu.SourceControl Is ChosenDGV Then
                ChooseSelectedRowsToolStripMenuItem.Enabled = False
                RemoveSelectedItemsToolStripMenuItem.Enabled = ChosenDGV.SelectedRows.Count > 0

                If UseOrdering Then
                    MoveItemsUpToolStripMenuItem.Visible = True
                    MoveItemsDownToolStripMenuItem.Visible = True
                    ToolStripSeparator1.Visible = True
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub ChooseRemoveRowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChooseSelectedRowsToolStripMenuItem.Click, RemoveSelectedItemsToolStripMenuItem.Click
        Try
            ' SourceControl tells which grid the menu was opened on, since both grids share
            ' ContextMenuStrip1.
            Dim sourceDGV As EvvezoDataGridView = TryCast(ContextMenuStrip1.SourceControl, EvvezoDataGridView)
            If Not sourceDGV Is Nothing Then
                Dim CurrentCursor As Cursor = Cursors.WaitCursor
                SetMicePointers(CurrentCursor)

                ToggleSelectedRows(sourceDGV)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Dim CurrentCursor As Cursor = Cursors.Default
            SetMicePointers(CurrentCursor)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Toggle values for selected rows in a DGV
    ''' </summary>
    ''' <param name="sourceDGV"></param>
    ''' <remarks></remarks>
    Private Sub ToggleSelectedRows(ByVal sourceDGV As EvvezoDataGridView)
        '1] For efficiency and the sake of event management, we turn off auto refresh of list while we toggle individual values.
        Try
            DisableListRefresh()
            '2] Convert selected rows to a list of rows
            For Each sourceDGVRow As DataGridViewRow In sourceDGV.SelectedRows.Cast(Of DataGridViewRow)().OrderBy(Function(r) r.Index)
                ' Rows are handled in grid order, so in ordered mode newly chosen rows get Order
                ' values in the order they are displayed.
                ToggleIsChosenValue(sourceDGVRow)
            Next

        Catch ex As Exception
            Throw
        Finally
            EnableListRefresh()
        End Try

        'toggleisChosen updates list refresh. This fires events thatn set the selection of the DGV.
        'We want to retain the selection of the current DGV. Otherwise the clicked row will end up selected in AvailableDGV.
        OnChosenItemsChanged()

    End Sub

    Friend Function GetChosenItemsCount() As Integer
        If MainDT Is Nothing Then
            Return 0
        End If

        ' Counts rows whose IsChosen equals True; Compute gives 0 when none match. IsChosenColumn
        ' must be set whenever MainDT is.
        Return CInt(MainDT.Compute($"COUNT([{IsChosenColumn.ColumnName}])", $"[{IsChosenColumn.ColumnName}] = '{Boolean.TrueString}'"))

    End Function
    Private Sub UpdateChosenItemsCountLabel()
        ChosenCountLabel.Text = $"{GetChosenItemsCount()} items chosen"
    End Sub
#End Region

#Region "Manage Ordered Rows"
    Private Sub MoveItemsUpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveItemsUpToolStripMenuItem.Click, MoveItemsDownToolStripMenuItem.Click
        Try
            If Not UseOrdering Then
                Exit Sub
            End If
            ' One handler serves both menu items; the sender decides the direction.
            If sender Is MoveItemsDownToolStripMenuItem Then
                MoveChosenRowsInSelection(True)
            Else
                MoveChosenRowsInSelection(False)
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Order is always the 1-based list position. Example: with A(1), B(2), C(3), moving C up gives
    ''' rowIndex 2 and shift -1. The row now at index 2 (B) gets 3 and the row now at index 1 (C)
    ''' gets 2. Returns False when the row is already at the end it is moving towards, or is not in
    ''' the list.
    ''' </summary>
    Private Function MoveChosenRow(dataRowToMove As DataRow, moveDown As Boolean) As Boolean
        Dim shift As Integer
        Dim arrayEnd As Integer

        If moveDown Then
            shift = 1
            arrayEnd = m_OrderedChosenRows.Count - 1
        Else
            shift = -1
            arrayEnd = 0
        End If

        Dim rowIndex As Integer = m_OrderedChosenRows.IndexOf(dataRowToMove)

        If rowIndex = arrayEnd OrElse rowIndex = -1 Then
            'Row is already at the end of array or doesn't exist.
            Return False
        End If

        ' The renumbering below touches only positions rowIndex and rowIndex + shift, so this call
        ' must change nothing else in the list.
        m_OrderedChosenRows.Move(dataRowToMove, rowIndex + shift)

        'Update ChosenOrder Column
        m_OrderedChosenRows(rowIndex)(ChosenOrderColumn) = rowIndex + 1
        m_OrderedChosenRows(rowIndex + shift)(ChosenOrderColumn) = rowIndex + shift + 1
        Return True

    End Function

    ''' <summary>
    ''' Keys are 1-based Order values. With 5 chosen rows, moving {4, 5} down is refused because 5
    ''' is already last. Moving {1, 3} up is refused because 1 is first, even though 3 alone could
    ''' move.
    ''' </summary>
    Private Function IsOkToMoveChosenRows(rowsToMove As SortedList(Of Integer, DataRow), moveDown As Boolean) As Boolean
        If Not rowsToMove.Any Then
            Return False
        End If

        If moveDown Then
            If rowsToMove.Last.Key >= m_OrderedChosenRows.Count Then
                Return False
            End If
        Else
            If rowsToMove.First.Key <= 1 Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Selected rows are keyed by their Order value, which must be unique among chosen rows; a
    ''' repeated Order makes SortedList.Add throw. The whole selection moves only if every selected
    ''' row can move one step.
    ''' </summary>
    Private Sub MoveChosenRowsInSelection(MoveDown As Boolean)
        Dim selectedRows As New SortedList(Of Integer, DataRow)

        For Each r As DataGridViewRow In ChosenDGV.SelectedRows.Cast(Of DataGridViewRow)
            Dim rr = DirectCast(r.DataBoundItem, DataRowView).Row
            selectedRows.Add(CInt(rr(ChosenOrderColumn)), rr)
        Next

        If IsOkToMoveChosenRows(selectedRows, MoveDown) Then
            Dim reord As IEnumerable(Of DataRow)
            ' Moving down goes from the highest Order to the lowest so a contiguous block shifts
            ' as one. With rows 2 and 3 selected, 3 moves to 4 first, then 2 moves to 3. Handling
            ' 2 first would swap it with 3, and moving 3 afterwards would swap them back, leaving
            ' the order as it was.
            If MoveDown Then
                reord = selectedRows.Values.Reverse
            Else
                reord = selectedRows.Values
            End If

            For Each r In reord
                MoveChosenRow(r, MoveDown)
            Next
        End If

        'Restore selection
        ChosenDGV.ClearSelection()
        ' Moving rows changes their Order and so their position in the sorted ChosenDGV. The
        ' selection is rebuilt from the DataRows so the same items stay selected after the move.
        For Each r In selectedRows.Values
            Dim dgvRow As DataGridViewRow = FindDGVRow(ChosenDGV, r)
            If Not dgvRow Is Nothing Then
                dgvRow.Selected = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' This is a linear search by DataRow identity. It returns Nothing when the row is not in the
    ''' grid, for example when it is filtered out.
    ''' </summary>
    Friend Function FindDGVRow(DGVToSearch As DataGridView, ByVal dataRowToFind As DataRow) As DataGridViewRow
        Dim FoundRow As DataGridViewRow = Nothing
        For Each r As DataGridViewRow In DGVToSearch.Rows
            If DirectCast(r.DataBoundItem, DataRowView).Row Is dataRowToFind Then
                FoundRow = r
                Exit For
            End If
        Next

        Return FoundRow
    End Function

#End Region

#Region "List filtering and searching GUI"
    Private Sub FilterOptionButton_CheckedChanged(sender As Object, e As EventArgs) Handles AllTermsOptionButton.CheckedChanged, AnyTermOptionButton.CheckedChanged

        Try
            If MainDT Is Nothing Then
                Exit Sub
            End If

            Dim s As RadioButton = DirectCast(sender, RadioButton)
            ' Both buttons raise CheckedChanged on a switch; only the newly checked one passes
            ' this test, so the filter is rebuilt once.
            If Not s Is Nothing AndAlso s.Checked Then
                'Update search filter if 'All Terms' were chosen. Default is 'Any Term'
                m_IsSearchAllTerms = s Is AllTermsOptionButton
                UpdateSearchFilter(m_searchTerms, m_IsSearchAllTerms)
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the grids' Enabled flag changes; bound views keep updating. Calls do not nest: any
    ''' EnableListRefresh re-enables both grids, even inside an outer bulk change.
    ''' </summary>
    Protected Sub DisableListRefresh()
        AvailableDGV.Enabled = False
        ChosenDGV.Enabled = False
    End Sub
    Protected Sub EnableListRefresh()
        AvailableDGV.Enabled = True
        ChosenDGV.Enabled = True
    End Sub

#End Region

#Region "Filtering is applied to AvailableDGV.dataview.RowFilter and is summarized by IsChosenFilter, SearchFilter and AdditionalFilter"
    ''' <summary>
    ''' Filter restricting the displayed rows by their chosen state.
    ''' </summary>
    Private m_IsChosenFilter As String
    ''' <summary>
    ''' Each setter of the three filters calls ApplyFilters, so every assignment rewrites the
    ''' RowFilter.
    ''' </summary>
    Private Property IsChosenFilter As String
        Get
            Return m_IsChosenFilter
        End Get
        Set(value As String)
            m_IsChosenFilter = value
            ApplyFilters()
        End Set
    End Property

    ''' <summary>
    ''' Filter updated in response to user text input.
    ''' </summary>
    Private m_searchFilter As String
    Private Property SearchFilter As String
        Get
            Return m_searchFilter
        End Get
        Set(value As String)
            m_searchFilter = value
            ApplyFilters()
        End Set
    End Property


    ''' <summary>
    ''' Additional filter which can be implemented
    ''' </summary>
    ''' <remarks>In FilteredSelection just leave it null but implemnt onMe in children classes.
    ''' In any case just leave it equal to null since it is replaced by
    ''' additionalDateRangeFilter in DateFilteredSelection</remarks>
    Private m_additionalFilter As String
    Protected Property AdditionalFilter As String
        Get
            Return m_additionalFilter
        End Get
        Set(value As String)
            m_additionalFilter = value
            ApplyFilters()
        End Set
    End Property

    ''' <summary>
    ''' Recompute searchFilter and update colum header and selected button update
    ''' </summary>
    ''' <param name="searchTerms"></param>
    ''' <param name="searchAllTerms"></param>
    ''' <remarks>Called by FilterTextBox_TextChanged(). It doesn't rest
    ''' </remarks>
    Private Sub UpdateSearchFilter(searchTerms As IEnumerable(Of String), searchAllTerms As Boolean)
        If Not searchTerms Is Nothing AndAlso searchTerms.Any Then
            SearchFilter = Core.Utilities.CreateContainsFilter(FilterSearchColumn.ColumnName, searchTerms, searchAllTerms)
            AddFilterIndicator(AvailableEntityNameDGVColumn)

        Else
            SearchFilter = Nothing
            RemoveFilterIndicator(AvailableEntityNameDGVColumn)
        End If
    End Sub


    ''' <summary>
    ''' The result has the form IsChosenFilter AND (SearchFilter) AND (AdditionalFilter), with empty
    ''' parts left out. IsChosenFilter must be non-empty whenever either other part is set, or the
    ''' string would begin with AND.
    ''' </summary>
    Private Sub ApplyFilters()
        'It may not be bound anymore to AvailableDGV but to chosenDGV now.
        'In that case simply ignore everything. 
        Dim AvailableDV As DataView = DirectCast(AvailableDGV.DataSource, DataView)
        ' Does nothing until AvailableDGV is bound to a DataView.
        If Not AvailableDV Is Nothing Then
            'Filter is applied only to non-chosen members. CHosen memeber minimum5 observations constraint will be applied on MainDT only on the chosen ones.
            Dim combinedFilter As New Text.StringBuilder()
            combinedFilter.Append(IsChosenFilter)

            If Not String.IsNullOrWhiteSpace(SearchFilter) Then
                combinedFilter.Append($" AND ({SearchFilter})")
            End If

            If Not String.IsNullOrWhiteSpace(AdditionalFilter) Then
                combinedFilter.Append($" AND ({AdditionalFilter})")
            End If

            AvailableDV.RowFilter = combinedFilter.ToString
        End If
    End Sub

    Protected Sub AddFilterIndicator(dgvColumnToModify As DataGridViewColumn)
        ' The glyph is appended only once, so repeated calls leave a single marker.
        If Not dgvColumnToModify.HeaderText.Contains(EvvezoDataGridView.FilteredGlyph) Then
            dgvColumnToModify.HeaderText &= EvvezoDataGridView.FilteredGlyph
        End If
    End Sub

    Protected Sub RemoveFilterIndicator(dgvColumnToModify As DataGridViewColumn)
        dgvColumnToModify.HeaderText = dgvColumnToModify.HeaderText.Replace(EvvezoDataGridView.FilteredGlyph, "")
    End Sub

    Private Sub AddSelectedButton_Click(sender As Object, e As EventArgs) Handles AddSelectedButton.Click

        Try
            ToggleSelectedRows(AvailableDGV)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

#Region "Managing of ChosenDGV in relation to AvailableDGV"

    ''' <summary>
    '''  Should we display the chosen items in a separate column or in the same column as the availableItems, and just change the color of the chosen ones?
    ''' </summary>
    ''' <remarks>
    ''' If DisplayChosenSeparately is null the system decide automatically based on the number of items chosen, with a separate column required at or above AUTOSWITCHTODUALCOLUMN items
    ''' </remarks>
    Public ReadOnly Property DisplayChosenSeparately As Boolean
        Get
            ' Auto mode goes by the number of rows in the table, not the number chosen. 19 rows
            ' show one grid; 20 or more show two. With no table it is one grid.
            If m_DisplayChosenSeparately Is Nothing Then
                If m_mainDT Is Nothing OrElse m_mainDT.Rows.Count < NUMROWSFORAUTOSWITCHTODUAL Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return CBool(m_DisplayChosenSeparately)
            End If
        End Get
    End Property

    Public Sub SetDisplayChosenSeparately(ByVal newValue As Boolean?)
        m_DisplayChosenSeparately = newValue
        UpdateColumnDisplayOption()
    End Sub


    Private Sub UpdateColumnDisplayOption()
        ' Names are captured and chosen again after the switch, so the chosen set survives the
        ' change of mode and is shown the new way.
        Dim CurrentSelection As List(Of String) = GetChosenItemNames.ToList()
        If DisplayChosenSeparately Then

            EvvezoCollapsibleSplitContainer1.Panel2Collapsed = False
            If Not ChosenOrderColumn Is Nothing Then
                ChosenOrderDGVColumn.Visible = UseOrdering
            End If

            'Panel1 displays the Search/Fruncator for the availableDGV
            Panel1.Visible = True

            SelectButtonDGVColumn.Visible = True

            If Not IsChosenColumn Is Nothing Then
                IsChosenFilter = Core.Utilities.CreateEqualityFilter(IsChosenColumn.ColumnName, New String() {Boolean.FalseString}, False)
            End If
        Else
            ' In single-column mode IsChosenFilter becomes "TRUE", so no row is hidden for being
            ' chosen. Chosen rows show as selected rows in AvailableDGV instead.
            EvvezoCollapsibleSplitContainer1.Panel2Collapsed = True

            'Panel1 displays the Search/Fruncator for the availableDGV
            Panel1.Visible = False

            SelectButtonDGVColumn.Visible = False

            'Let all rows satisfy IsChosen=true
            IsChosenFilter = "TRUE"
        End If

        ChooseListedItems(CurrentSelection)
    End Sub

    Private Sub DualColumnOptions_CheckedChanged(sender As Object, e As EventArgs) Handles SingleColumnOption.CheckedChanged, DualColumnOption.CheckedChanged, AutoDualColumnOption.CheckedChanged
        Try
            'toggle between showing chosen names on a separate column or not
            Dim CurrentOption As RadioButton = DirectCast(sender, RadioButton)

            If CurrentOption.Checked Then
                If CurrentOption Is AutoDualColumnOption Then
                    SetDisplayChosenSeparately(Nothing)
                ElseIf CurrentOption Is DualColumnOption Then
                    SetDisplayChosenSeparately(True)
                ElseIf CurrentOption Is SingleColumnOption Then
                    SetDisplayChosenSeparately(False)
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

#Region "Event responses and firing"
    Private Sub AvailableDGV_SelectionChanged(sender As Object, e As EventArgs) Handles AvailableDGV.SelectionChanged
        Try
            ' In single-column mode the grid selection is the chosen set, so everything is
            ' rejected and then each selected row is chosen. When ordering was requested the
            ' rows get their order in selection order.
            If m_SelectionUpdating OrElse MainDT Is Nothing OrElse DisplayChosenSeparately Then
                Exit Sub
            End If
            ' Set while rebuilding, so selection changes made during the rebuild are ignored.
            m_SelectionUpdating = True

            'only when DisplayChosenSeparately is false we want the chosenItem to be the one selected in the AvaiableDGV. Otherwise all the selected rows in AvailableDGV are chosen rows.

            SetIsChosenValueForAllRows(False)

            For Each selectedRow As DataGridViewRow In AvailableDGV.SelectedRows
                ChooseDataRow(GetDataRow(selectedRow))
            Next

            m_SelectionUpdating = False
            OnChosenItemsChanged()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Fired for both internal an external changes to the list of chosen items.
    ''' </summary>
    Protected Overridable Sub OnChosenItemsChanged()
        UpdateChosenItemsCountLabel()
        RaiseEvent ChosenItemsChanged(Me, New EventArgs())
    End Sub

    Protected Overridable Sub OnChosenItemsReadFromList()
        UpdateChosenItemsCountLabel()
        RaiseEvent ChosenItemsReadFromList(Me, New EventArgs())
    End Sub

#End Region

End Class
