Imports FUTURES.Core

''' <summary>
''' Extension to the standard Microsoft DataGridView with the addition of a 
''' built-in context menu.  This EvvezoDataGridView Control introduces
''' standard copy, paste and fill down functionality to a datagridview control
''' </summary>
''' <remarks></remarks>
Partial Public Class EvvezoDataGridView
    Inherits DataGridView


#Region "New Properties"

    ''' <summary>
    ''' When True, OnCurrentCellDirtyStateChanged ends the edit as soon as a check box cell turns
    ''' dirty, so a single click changes and commits the value.
    ''' </summary>
    Public AutoCommitCheckBoxOnChange As Boolean = True
    Public AutoCommitBrowseDialogOnChange As Boolean = False
    ''' <summary>
    ''' When True, OnEditingControlShowing hooks DropDownClosed on the combo editor, so the chosen
    ''' item is written to the cell and the edit ended when the list closes.
    ''' </summary>
    Public AutoCommitComboBoxOnChange As Boolean = False
    ''' <summary>
    ''' When True, the combo editor opens its drop-down list as soon as it receives focus.
    ''' </summary>
    Public AutoDropDownComboBoxOnBeginEdit As Boolean = False
    ''' <summary>
    ''' When True, OnCellEndEdit refits the edited column, but only for columns whose inherited
    ''' auto-size mode is None.
    ''' </summary>
    Public AutoSizeColumnOnEndEdit As Boolean = False
    ''' <summary>
    ''' When True, a right click on a cell that is not already selected makes it the current cell
    ''' before the context menu appears.
    ''' </summary>
    Public SelectCellOnRightClick As Boolean = True
    ''' <summary>
    ''' Read by the parameterless GetClipboardContent: when True, header text is left out even when
    ''' every cell is selected.
    ''' </summary>
    Public NeverIncludeHeaderText_Evvezo As Boolean = False ' this is only used in my own custom clip board functions
    ''' <summary>
    ''' When True, OnCurrentCellChanged gives the current row a 3-pixel bottom divider and removes
    ''' it from the row that had it before.
    ''' </summary>
    Public ShouldCurrentRowBeUnderlined As Boolean = False
    ''' <summary>
    ''' When True, OnDataError cancels, without any report or error mark, errors on cells whose
    ''' value is the text "#NA".
    ''' </summary>
    Public IgnoreErrorOnInvalidParameter As Boolean = True
    ''' <summary>
    ''' Lets CheckAvailableCells append the rows a paste needs even when AllowUserToAddRows is
    ''' False.
    ''' </summary>
    Public AllowPasteToAddNewRows As Boolean = False
    ''' <summary>
    ''' When True, the shadowed DataSource setter reapplies the previous sort column and direction
    ''' after binding the new source.
    ''' </summary>
    Public PreserveSortOnDataSourceRebind As Boolean = False

#End Region 'New Properties

    Public Sub New()
        InitializeComponent()
    End Sub

    ' A default cell style set without a font (as the designer writes it) takes the grid's font, as .NET gives it;
    ' under Mono it stays without one and the cells cannot be drawn.
    Protected Overrides Sub OnDefaultCellStyleChanged(e As EventArgs)
        ' Runs before the base call, so anything reacting to DefaultCellStyleChanged already finds
        ' a font set.
        If DefaultCellStyle.Font Is Nothing Then DefaultCellStyle.Font = Font
        MyBase.OnDefaultCellStyleChanged(e)
    End Sub

    ''' <summary>
    ''' True only while the grid's ContextMenuStrip is the built-in DGVContextMenuStrip; setting
    ''' False removes the menu only if it is still the built-in one, so a menu assigned by other
    ''' code stays in place.
    ''' </summary>
    Public Property IsBuiltInContextMenuEnabled As Boolean
        Get
            Return ContextMenuStrip Is DGVContextMenuStrip
        End Get
        Set(value As Boolean)
            If value Then
                ContextMenuStrip = DGVContextMenuStrip
            ElseIf ContextMenuStrip Is DGVContextMenuStrip Then
                ContextMenuStrip = Nothing
            End If
        End Set
    End Property


#Region "Multi level headers"

    ''' <summary>
    ''' Column groups drawn as bands across the top of the header row; read by OnPaint,
    ''' OnCellPainting, InvalidateColumnHeaders and the lookup methods, and handed out as the list
    ''' itself through ColumnGroups.
    ''' </summary>
    Private _columnGroups As New List(Of DataGridViewColumnGroup)

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Try
            ' The base paint runs first, so the group bands are drawn on top of the header cells,
            ' whose upper strip OnCellPainting left unpainted.
            MyBase.OnPaint(e)
            ' paints the header group, must be done here not at the 
            '     Cellpaint event as it gets screwed up when scrolling
            For i As Integer = 0 To _columnGroups.Count - 1
                _columnGroups(i).paintGroupHeader(e)
            Next
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' For a header cell of a grouped column only the lower part, 1 - FractionOfHeaderHeight of its
    ''' height, is painted here and the event marked handled, leaving the top strip for the group
    ''' band. Example: a 40-pixel header with a fraction of 0.5 gets its background and caption in
    ''' the 20 pixels starting at Y + 20.
    ''' </summary>
    Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
        Try
            ' RowIndex -1 is the column header row; ColumnIndex -1 would be the top-left corner
            ' cell, which is never grouped.
            If e.RowIndex = -1 And e.ColumnIndex > -1 Then
                Dim grp As DataGridViewColumnGroup = ColumnGroupOfColumnIndex(e.ColumnIndex)
                If Not grp Is Nothing Then
                    Dim r As New Rectangle(e.CellBounds.X, _
                        e.CellBounds.Y + CInt(e.CellBounds.Height * grp.FractionOfHeaderHeight), _
                        e.CellBounds.Width, _
                        CInt(e.CellBounds.Height * (1 - grp.FractionOfHeaderHeight)))
                    e.PaintBackground(r, True)
                    e.PaintContent(r)
                    e.Handled = True
                End If
            End If
            ' The base call still runs, so CellPainting subscribers are raised and see Handled
            ' already True for grouped headers.
            MyBase.OnCellPainting(e)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ' Method that forces part of the control to repaint.  This is to handle 
    '     the scrolling & resizing issue'.
    Public Sub InvalidateColumnHeaders()
        ' Repaints only a strip the height of the column headers across the display area, because
        ' group bands span several columns and would otherwise be left partly stale; with no
        ' groups nothing is invalidated.
        If ColumnGroups.Count = 0 Then Exit Sub
        Dim rtInvalidate As Rectangle = DisplayRectangle
        rtInvalidate.Height = MyBase.ColumnHeadersHeight
        Invalidate(rtInvalidate)
    End Sub

    Protected Overrides Sub OnColumnWidthChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Try
            ' Each of these three overrides runs the base first and then repaints the header
            ' strip, so the group bands follow the new column layout.
            MyBase.OnColumnWidthChanged(e)
            InvalidateColumnHeaders()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnScroll(ByVal e As System.Windows.Forms.ScrollEventArgs)
        Try
            ' Scrolling moves the columns under the bands, so the header strip is redrawn.
            MyBase.OnScroll(e)
            InvalidateColumnHeaders()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        Try
            ' A resize can change the visible columns, so the header strip is redrawn.
            MyBase.OnResize(e)
            InvalidateColumnHeaders()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Function AddColumnGroup(ByVal columnGroupName As String) As DataGridViewColumnGroup
        ' A name already held by a group in ColumnGroups raises ApplicationException; otherwise
        ' the group is created through the parameterless overload and then named.
        If ColumnGroupByName(columnGroupName) Is Nothing Then
            Dim grp As DataGridViewColumnGroup = AddColumnGroup()
            grp.Name = columnGroupName
            Return (grp)
        Else
            Throw New ApplicationException("The name '" & columnGroupName & "' is already in use.")
        End If
    End Function

    Public Function AddColumnGroup() As DataGridViewColumnGroup
        ' Builds the group with this grid as its owner; nothing in this method places it in
        ' ColumnGroups.
        Return New DataGridViewColumnGroup(Me)
    End Function

    Public ReadOnly Property ColumnGroups() As List(Of DataGridViewColumnGroup)
        Get
            Return (_columnGroups)
        End Get
    End Property

    Public Function ColumnGroupByName(ByVal groupName As String) As DataGridViewColumnGroup
        ' Returns the first group whose Name equals groupName by VB's = comparison, or Nothing.
        For Each grp In ColumnGroups
            If grp.Name = groupName Then Return (grp)
        Next
        Return (Nothing)
    End Function

    Private Function ColumnGroupOfColumnIndex( _
        ByVal columnIndex As Integer) As DataGridViewColumnGroup

        ' The first group containing the column wins, so a column listed in two groups takes its
        ' header split from the earlier group.
        For Each grp In _columnGroups
            If (grp.ContainsColumn(Columns(columnIndex))) Then
                Return (grp)
            End If
        Next
        Return (Nothing)
    End Function

#End Region 'Multi level headers


#Region "Invalid Cell Data"

    Protected Overrides Sub OnCellContentClick(e As DataGridViewCellEventArgs)
        Try
            MyBase.OnCellContentClick(e)
            ' CellButtonClick is raised only for clicks on data cells, not headers, of a
            ' DataGridViewButtonColumn, after the base CellContentClick.
            If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
                If TypeOf Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then
                    OnCellButtonClick(e)
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Function GetColumnByDataPropertyName(dataPropertyNameToFind As String) As DataGridViewColumn
        For Col As Integer = 0 To ColumnCount - 1
            ' Ordinal, case-sensitive match; the first matching column is returned, or Nothing.
            ' The DataSource setter uses this to find the previously sorted column after
            ' rebinding.
            If String.Equals(Columns(Col).DataPropertyName, dataPropertyNameToFind, StringComparison.Ordinal) Then
                Return Columns(Col)
            End If
        Next Col
        Return Nothing
    End Function

    Public Function GetColumnByDisplayIndex(ByVal displayIndex As Integer) As DataGridViewColumn
        ' Linear search for the DisplayIndex. Unlike the lookup above it throws
        ' IndexOutOfRangeException when nothing matches, so callers pass display indexes taken
        ' from an existing selection.
        For col As Integer = 0 To ColumnCount - 1
            If (Columns(col).DisplayIndex = displayIndex) Then
                Return Columns(col)
            End If
        Next col
        Throw New IndexOutOfRangeException()
    End Function

    ''' <summary>
    ''' Issue a change when a combobox/dropdown cell value changed
    ''' </summary>
    Protected Overrides Sub OnEditingControlShowing(e As DataGridViewEditingControlShowingEventArgs)
        ' The base runs first, so the editing control is set up before the extra handlers are
        ' attached.
        MyBase.OnEditingControlShowing(e)
        Try
            Dim combo = TryCast(e.Control, DataGridViewComboBoxEditingControl)
            If combo IsNot Nothing Then
                If AutoDropDownComboBoxOnBeginEdit Then
                    ' The same editing control is reused from one edit to the next, so each
                    ' handler is removed before being added again; this keeps exactly one
                    ' subscription however many times editing starts.
                    RemoveHandler combo.Enter, AddressOf ComboBoxEnterEventHandler
                    AddHandler combo.Enter, AddressOf ComboBoxEnterEventHandler
                End If
                If AutoCommitComboBoxOnChange Then
                    RemoveHandler combo.DropDownClosed, AddressOf ComboBoxDropDownClosedEventHandler
                    AddHandler combo.DropDownClosed, AddressOf ComboBoxDropDownClosedEventHandler
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ComboBoxDropDownClosedEventHandler(sender As Object, e As EventArgs)
        Try
            ' Reads CurrentCell rather than the sender, and acts only while that cell is a combo
            ' cell still in edit mode; copying EditedFormattedValue into Value and ending the edit
            ' commits the choice without the user leaving the cell.
            Dim currentCmbo = TryCast(CurrentCell, DataGridViewComboBoxCell)
            If currentCmbo IsNot Nothing AndAlso currentCmbo.IsInEditMode Then
                currentCmbo.Value = currentCmbo.EditedFormattedValue
                EndEdit()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ComboBoxEnterEventHandler(sender As Object, e As EventArgs)
        Try
            ' Opening the list on Enter means the first click on a combo cell already shows the
            ' choices.
            Dim dataGridViewEditingControlCombobox = TryCast(sender, DataGridViewComboBoxEditingControl)
            If dataGridViewEditingControlCombobox IsNot Nothing Then
                dataGridViewEditingControlCombobox.DroppedDown = True
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnCurrentCellDirtyStateChanged( _
        ByVal e As System.EventArgs)
        MyBase.OnCurrentCellDirtyStateChanged(e)

        Try
            ' With no current cell there is nothing to commit.
            If CurrentCell Is Nothing Then Exit Sub
            ' This forces the change to be committed upon the first user-click 
            '     on the checkbox cell.  (Otherwise, a user would need to click 
            '     twice to change the checkbox value.)
            If AutoCommitCheckBoxOnChange AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell Then EndEdit()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnCellEndEdit(e)
        Try
            ' Clears the error text OnDataError may have put on this cell once its edit ends.
            Me(e.ColumnIndex, e.RowIndex).ErrorText = ""
            ' InheritedAutoSizeMode None means neither the column nor the grid sizes it
            ' automatically, so only then is a one-off AutoResizeColumn applied.
            If AutoSizeColumnOnEndEdit AndAlso Columns(e.ColumnIndex).InheritedAutoSizeMode = DataGridViewAutoSizeColumnMode.None Then
                AutoResizeColumn(e.ColumnIndex)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Protected Overrides Sub OnDataError(displayErrorDialogIfNoHandler As Boolean, e As DataGridViewDataErrorEventArgs)
        ' The base is always called with False, so the stock data error dialog never appears; this
        ' override reports through ErrorsFromGUI instead. A FUTUREInvalidDataException is rethrown
        ' as it is, a "#NA" value can be cancelled quietly, and any other error is wrapped in a
        ' FUTUREException naming the value, the cell indexes, the entity when one can be found and
        ' the column header.
        MyBase.OnDataError(False, e)

        Try
            ' IsAssignableFrom also matches subclasses; the throw lands in the Catch below, not in
            ' the caller.
            If GetType(FUTURES.Core.FUTUREInvalidDataException).IsAssignableFrom(e.Exception.GetType) Then
                ' Display a default message
                Throw e.Exception
            End If

            ' Stop the data error dialog box from preventing with the loss of data
            If IgnoreErrorOnInvalidParameter AndAlso
               "#NA".Equals(CStr(Me(e.ColumnIndex, e.RowIndex).Value), StringComparison.Ordinal) Then
                ' Leaving before ErrorText is set means the cell gets no error mark and nothing is
                ' reported.
                e.Cancel = True
                Exit Sub
            End If

            ' Indicate that there is invalid data on the cell
            Me(e.ColumnIndex, e.RowIndex).ErrorText = e.Exception.Message

            ' Example: the value "abc" at row 3, column 5 gives "Invalid entry 'abc' on cell (3,
            ' 5)."; the row index comes first.
            Dim textAddedToError = String.Format("Invalid entry '{0}' on cell ({1}, {2}).",
                                                 CStr(Me(e.ColumnIndex, e.RowIndex).Value),
                                                 e.RowIndex,
                                                 e.ColumnIndex)

            ' add in row information
            Dim row = Rows(e.RowIndex)
            ' A row Tag takes precedence: the data-bound item is only examined when Tag is
            ' Nothing, and a Tag of another type adds no entity line.
            If row.Tag IsNot Nothing Then
                If TypeOf row.Tag Is FUTURES.Core.EntityInScenario Then
                    textAddedToError &= Environment.NewLine &
                            String.Format("Name of entity = '{0}'.", DirectCast(row.Tag, FUTURES.Core.EntityInScenario).ModelEntity.Name)
                End If

                If TypeOf row.Tag Is FUTURES.Core.EntityInModel Then
                    textAddedToError &= Environment.NewLine &
                            String.Format("Name of entity = '{0}'.", DirectCast(row.Tag, FUTURES.Core.EntityInModel).Name)
                End If
            ElseIf row.DataBoundItem IsNot Nothing AndAlso
                    TypeOf row.DataBoundItem Is FUTURES.Core.EntityPresentationModel Then
                textAddedToError &= Environment.NewLine &
                        String.Format("Name of entity = '{0}'.", DirectCast(row.DataBoundItem, FUTURES.Core.EntityPresentationModel).Name)
            End If

            ' add in column information
            Dim column = Columns(e.ColumnIndex)
            textAddedToError &= Environment.NewLine &
                    String.Format("Column = '{0}'.",
                                  column.HeaderText)

            ' The original exception is kept as the inner exception; throwing here sends the
            ' composed message to the Catch and on to ErrorsFromGUI.
            Throw New FUTURES.Core.FUTUREException(textAddedToError, e.Exception)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Aesthetic - sets the current cell to the right-clicked cell when the SelectCellOnRightClick flag is enabled
    ''' </summary>
    Protected Overrides Sub OnCellMouseDown(e As DataGridViewCellMouseEventArgs)
        Try
            MyBase.OnCellMouseDown(e)
            ' The base runs first; the current cell then moves only when the right-clicked cell is
            ' not already selected, so right-clicking inside a multi-cell selection keeps that
            ' selection for the context menu.
            If SelectCellOnRightClick AndAlso e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim clickedCell = Item(e.ColumnIndex, e.RowIndex)
                If clickedCell.Selected = False Then
                    CurrentCell = clickedCell
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region 'Invalid Cell Data


#Region "Alphanumeric Navigation"

    ''' <summary>
    ''' Time of the last key in the type-ahead search; MinValue makes the very first key start a new
    ''' search string.
    ''' </summary>
    Private m_TimeOfPreviousKeyPress As Date = Date.MinValue
    ''' <summary>
    ''' Lower-cased characters typed so far, extended while keys arrive less than two seconds apart.
    ''' </summary>
    Private m_StringToFind As String

    ''' <summary>
    ''' Supports KeyPress data navigation: typing the start of a value selects the first matching row
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub EvvezoDataGridView_KeyPress(ByVal sender As Object,
                                               ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

        ' This section overrides standard keypress events to deal with multiple keypresses
        ' Change in behaviour applied to DGV in general so consistent use of multiple keypresses exists throughout UI
        Try
            ' First we need to check whether one of the columns in the dgv is definitely selected
            Dim CurrentColumnIndex As Integer
            ' The search column is the current cell's column, or the sorted column when there is
            ' no current cell; with neither, nothing happens. Keys typed while a cell is being
            ' edited belong to the editor and are ignored here.
            If Not CurrentCell Is Nothing Then
                If IsCurrentCellInEditMode Then Exit Sub
                ' If CurrentCell included, then our CurrentColumnIndex is fine
                CurrentColumnIndex = CurrentCell.ColumnIndex
            Else
                ' If no CurrentCell, our decision to use sorted column for currentcolumnindex
                If SortedColumn Is Nothing Then
                    ' We don't even have a sortedcolumn, so we exit this sub-routine immediately
                    Exit Sub
                Else
                    ' We use the sortedcolumn instead
                    CurrentColumnIndex = SortedColumn.Index
                End If
            End If

            ' Check box columns hold no text to match against, so typing there does nothing.
            If TypeOf Columns(CurrentColumnIndex) Is DataGridViewCheckBoxColumn Then Exit Sub

            ' Secondly we should return keyvalue pressed to Lower
            Dim KeyPressed As Char = Char.ToLower(e.KeyChar)

            ' Keypresses less than 2 seconds apart extend the string being searched for
            Dim TimeNow As TimeSpan = Now - m_TimeOfPreviousKeyPress

            ' Example: typing "a" then "b" within two seconds searches for "ab"; a pause of two
            ' seconds or more starts over with just the new key.
            If (TimeNow.TotalSeconds < 2) Then
                m_StringToFind &= KeyPressed
            Else
                m_StringToFind = KeyPressed
            End If

            m_TimeOfPreviousKeyPress = Now
            Dim LenOfString As Integer = m_StringToFind.Length

            ' Rows are scanned in index order and the first visible row whose cell text starts
            ' with the search string, compared in lower case, wins; only that cell is selected and
            ' its row scrolled to the top. Cells whose Value is Nothing are skipped.
            For Each TargetRow As DataGridViewRow In Rows
                If TargetRow.Visible Then
                    Dim TempCellValue As Object = TargetRow.Cells(CurrentColumnIndex).Value
                    ' This section added to avoid errors from null cellvalues being checked against the stringtofind
                    If TempCellValue IsNot Nothing Then
                        Dim tempstr As String = TempCellValue.ToString
                        ' The length check keeps Substring from running past the end of values
                        ' shorter than the search string.
                        If tempstr.Length >= LenOfString Then
                            If tempstr.Substring(0, LenOfString).ToLower = m_StringToFind Then
                                ' Code now does a match based on 1 or more chars so sets TargetRowIndex
                                ClearSelection()
                                TargetRow.Cells(CurrentColumnIndex).Selected = True
                                ' CurrentCell is not changed; only the selection and the scroll
                                ' position move.
                                FirstDisplayedScrollingRowIndex = TargetRow.Index
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

#End Region 'Alphanumeric Navigation


#Region "Data Insertion and Deletion"

    ''' <summary>
    ''' Inserts a new row in a DataGridView control
    ''' </summary>
    ''' <param name="values">
    ''' (Optional) Values to insert into the new row's cells</param>
    ''' <returns>The index of the new row</returns>
    ''' <remarks>Inserting a new row in a DataGridView is different depending if there is an AllowUserToAddRows.
    ''' With AllowUserToAddRows: when selecting the last available row, the following logic applies:
    '''     - when a cell is selected, add the new row and select the cell in the new row
    '''     - when no cell is selected, add the new row above the "new row" row</remarks>
    Public Function InsertNewRow(Optional values() As Object = Nothing) As Integer
        'Decide where to insert the new row:
        ' if there is no current cell, insert the new row at the end, before the "User-Add-Row" row
        ' if there is a current cell, insert the new row at the current cell's row
        Dim rowIndex As Integer
        Dim colIndex As Integer
        ' Example: with no current cell and 5 rows the row goes in at index 4, above the last row,
        ' which is the new-row placeholder when AllowUserToAddRows is on; with the current cell on
        ' row 2 the new row takes index 2 and the old row 2 becomes row 3.
        If CurrentCell Is Nothing Then
            If RowCount = 0 Then
                rowIndex = 0
            Else
                rowIndex = RowCount - 1
            End If
            colIndex = 0
        Else
            rowIndex = CurrentCell.RowIndex
            colIndex = CurrentCell.ColumnIndex
        End If
        If values Is Nothing Then
            ' An empty value array inserts a row whose cells take their default values.
            Rows.Insert(rowIndex, New Object() {})
        Else
            Rows.Insert(rowIndex, values)
        End If

        ' The new row becomes current in the same column as before and is selected as a whole row.
        ClearSelection()
        CurrentCell = Item(colIndex, rowIndex)
        Rows(rowIndex).Selected = True
        Return rowIndex
    End Function

    ''' <summary>
    ''' Unlike InsertNewRow, this inserts below the current row, or below the last data row when
    ''' there is no current cell; lastRowIndex leaves out the placeholder row that
    ''' AllowUserToAddRows adds.
    ''' </summary>
    Public Overridable Function AddNewRow(Optional values() As Object = Nothing) As Integer
        Dim rowIndex As Integer
        Dim colIndex As Integer
        Dim lastRowIndex As Integer
        If AllowUserToAddRows Then
            lastRowIndex = RowCount - 2
        Else
            lastRowIndex = RowCount - 1
        End If
        If CurrentCell Is Nothing Then
            rowIndex = lastRowIndex
            colIndex = 0
        Else
            rowIndex = CurrentCell.RowIndex
            colIndex = CurrentCell.ColumnIndex
        End If
        ' if an invalid rowIndex was retrieved, put it at the end
        If rowIndex < 0 OrElse rowIndex > lastRowIndex Then
            rowIndex = lastRowIndex
        End If

        ' insert after the rowIndex
        rowIndex = rowIndex + 1

        ' insert it, and set it as selected
        If values Is Nothing Then
            Rows.Insert(rowIndex, New Object() {})
        Else
            Rows.Insert(rowIndex, values)
        End If
        ClearSelection()
        CurrentCell = Item(colIndex, rowIndex)
        Rows(rowIndex).Selected = True

        Return rowIndex
    End Function

    ''' <summary>
    ''' Deletes whichever rows are fully selected in a datagridview
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overridable Sub DeleteAllSelectedRows()
        ' Delete the selected rows
        If SelectedRows.Count > 0 Then
            ' Whole selected rows are removed, skipping the new-row placeholder, which the grid
            ' does not let be removed; without whole rows, a cell selection lying in a single row
            ' deletes the current row through DeleteCurrentRow.
            For Each row As DataGridViewRow In SelectedRows
                If Not row.IsNewRow Then
                    Rows.Remove(row)
                End If
            Next
        ElseIf IsSelectionSingleRow() Then
            ' if selected cells form a single row, remove that row
            DeleteCurrentRow()
        End If
    End Sub

    Public Sub DeleteAllRowsInSelection()
        ' Delete the selected rows
        Dim rows As List(Of DataGridViewRow) = GetRowsWithSelectedCells()
        For Each row In rows
            Me.Rows.Remove(row)
            row.Dispose() ' extra dispose put in blind in case this makes it faster or fixes issue with extra rows staying in datagrid
        Next
    End Sub

    Public Function GetRowsWithSelectedCells() As List(Of DataGridViewRow)
        Dim result As New List(Of DataGridViewRow)
        ' Distinct owning rows of the selected visible cells, in the order those cells are listed,
        ' without the new-row placeholder; Contains is a linear search, so the cost grows with
        ' cells times rows.
        For Each cell In SelectedVisibleCells
            If result.Contains(cell.OwningRow) = False Then
                If cell.OwningRow.IsNewRow = False Then
                    result.Add(cell.OwningRow)
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Deletes whichever row the current cell falls within
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DeleteCurrentRow()
        If CurrentCell Is Nothing Then Exit Sub ' cannot see how this issue arises, but this addition may avoid an error from happening
        If CurrentRow.IsNewRow Then Exit Sub
        Dim cell As DataGridViewCell = CurrentCell
        Dim rowIndex As Integer = cell.RowIndex
        Dim colIndex As Integer = cell.ColumnIndex
        ' lastRowIndex is taken before removal: when the removed row was the last one the current
        ' cell moves up a row, otherwise the row that slid into rowIndex becomes current, in the
        ' same column.
        Dim lastRowIndex As Integer = RowCount - 1
        If rowIndex < 0 OrElse rowIndex > lastRowIndex Then Exit Sub
        Rows.RemoveAt(rowIndex)
        If rowIndex = lastRowIndex Then
            rowIndex = rowIndex - 1
        End If

        ' rowIndex is -1 only when the removed row was the only row; then nothing is selected.
        If rowIndex >= 0 Then
            ClearSelection()
            CurrentCell = Item(colIndex, rowIndex)
            Rows(rowIndex).Selected = True
        End If
    End Sub

#End Region 'Data Insertion and Deletion


#Region "Moving Rows Around"

    ''' <summary>
    ''' Moves a datagridview row from one place to another
    ''' </summary>
    ''' <param name="rowToMove"></param>
    ''' <param name="destinationIndex"></param>
    ''' <remarks>
    ''' </remarks>
    Friend Sub SetRowIndex(rowToMove As DataGridViewRow, destinationIndex As Integer)
        ' The placeholder row is ignored and destinationIndex is clamped to the current row range
        ' before the ownership check; the row is removed and inserted again, so its Tag and cell
        ' values move with it.
        If rowToMove.IsNewRow Then Exit Sub
        If destinationIndex < 0 Then destinationIndex = 0
        If destinationIndex > (Rows.Count - 1) Then destinationIndex = Rows.Count - 1
        If rowToMove.DataGridView IsNot Me Then
            Throw New FUTUREException("Attempted to move dataGridViewRow that belongs to a different parent.")
        End If
        Rows.Remove(rowToMove)
        Rows.Insert(destinationIndex, rowToMove)
    End Sub

    Friend Sub MoveUpAllRowsInSelection()
        ' Up and down share MoveAllRowsInSelection; only the direction flag differs.
        MoveAllRowsInSelection(False)
    End Sub

    Friend Sub MoveDownAllRowsInSelection()
        MoveAllRowsInSelection(True)
    End Sub

    ''' <summary>
    ''' rowsToMove is keyed by row index, so First and Last are the top and bottom selected rows.
    ''' Moving down is refused when the bottom row is already the last data row, placeholder
    ''' excluded, and moving up when the top row is row 0. Example: RowCount 6 with
    ''' AllowUserToAddRows gives lastRowIndex 4, so a selection reaching row 4 cannot move down.
    ''' </summary>
    Protected Overridable Function IsOkToMoveRows(rowsToMove As SortedList(Of Integer, DataGridViewRow), moveDown As Boolean) As Boolean
        ' exit if there are no rows to move
        If rowsToMove.Any = False Then Return False

        ' if we are trying to move down
        Dim lastRowIndex As Integer
        If Me.AllowUserToAddRows Then
            lastRowIndex = Me.RowCount - 2
        Else
            lastRowIndex = Me.RowCount - 1
        End If
        If moveDown Then
            ' exit if selection is already at the bottom
            If rowsToMove.Last.Key >= lastRowIndex Then Return False
        Else
            ' Else we are trying to move up
            ' exit if selection is already at the top
            If rowsToMove.First.Key = 0 Then Return False
        End If
        Return True
    End Function


    Protected Overridable Sub MoveAllRowsInSelection(MoveDown As Boolean)
        ' The SortedList keeps one entry per row whatever the number of selected cells in it, and
        ' leaves out the placeholder row.
        Dim rowsToMove As New SortedList(Of Integer, DataGridViewRow)
        For Each cell In SelectedVisibleCells
            If rowsToMove.ContainsKey(cell.RowIndex) = False Then
                If Not cell.OwningRow.IsNewRow Then
                    rowsToMove.Add(cell.RowIndex, cell.OwningRow)
                End If
            End If
        Next

        ' Each selected row moves one step, so the block keeps its shape.
        If (IsOkToMoveRows(rowsToMove, MoveDown)) Then

            ' The current cell address is saved before moving and applied one row further in the
            ' move direction afterwards.
            Dim OriginalCellAddress As Point = CurrentCellAddress

            Dim nextIndex As Integer
            Dim intChange As Integer
            Dim SortedDescendingRows As IEnumerable(Of DataGridViewRow)
            ' Moving down handles rows from the bottom up and moving up from the top down, so no
            ' row is moved into a slot that another selected row still holds.
            If MoveDown Then
                SortedDescendingRows = rowsToMove.Values.Reverse
            Else
                SortedDescendingRows = rowsToMove.Values
            End If

            For Each row In SortedDescendingRows
                If MoveDown Then
                    nextIndex = row.Index + 1
                Else
                    nextIndex = row.Index - 1
                End If
                ' row.Index is read before Remove; inserting at that index plus or minus one
                ' places the row just past its unselected neighbour, because only this row has
                ' left the list meanwhile.
                Rows.Remove(row)
                Rows.Insert(nextIndex, row)
            Next

            If MoveDown Then
                intChange = 1
            Else
                intChange = -1
            End If
            CurrentCell = Item(OriginalCellAddress.X, OriginalCellAddress.Y + intChange)

            ClearSelection()
            ' The selection is rebuilt over the moved rows: whole rows in the row-selection modes,
            ' otherwise every cell of each moved row, including cells that were not selected
            ' before the move.
            If SelectionMode = DataGridViewSelectionMode.RowHeaderSelect OrElse SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
                For Each row In SortedDescendingRows
                    row.Selected = True
                Next
            Else
                For Each row In SortedDescendingRows
                    For Each cell As DataGridViewCell In row.Cells
                        cell.Selected = True
                    Next
                Next
            End If

        End If

    End Sub

#End Region 'Moving Rows Around

#Region "Selection Extent"

    Public Function MinColumnOfSelection(useDisplayIndex As Boolean) As Integer
        ' With no visible selected cell this returns Integer.MinValue, which is not a valid index;
        ' otherwise the smallest display or column index, stopping early at 0 since nothing can be
        ' lower.
        If GetSelectedVisibleCellCount() < 1 Then Return Integer.MinValue
        Dim candidateIndex As Integer
        Dim lowestPossibleIndex As Integer = 0
        Dim result As Integer = Integer.MaxValue
        For Each cell In SelectedVisibleCells
            If useDisplayIndex Then
                candidateIndex = cell.OwningColumn.DisplayIndex
            Else
                candidateIndex = cell.ColumnIndex
            End If
            If candidateIndex < result Then result = candidateIndex
            ' cannot get any lower, so stop looking
            If result = lowestPossibleIndex Then Return result
        Next
        Return result
    End Function

    Public Function MaxColumnOfSelection(useDisplayIndex As Boolean) As Integer
        ' Mirror of MinColumnOfSelection: Integer.MaxValue with no selection, otherwise the
        ' largest index, stopping early at ColumnCount - 1, which is also the highest display
        ' index.
        If GetSelectedVisibleCellCount() < 1 Then Return Integer.MaxValue
        Dim candidateIndex As Integer
        Dim highestPossibleIndex As Integer = ColumnCount - 1
        Dim result As Integer = Integer.MinValue
        For Each cell In SelectedVisibleCells
            If useDisplayIndex Then
                candidateIndex = cell.OwningColumn.DisplayIndex
            Else
                candidateIndex = cell.ColumnIndex
            End If
            If candidateIndex > result Then result = candidateIndex
            ' cannot get any higher, so stop looking
            If result = highestPossibleIndex Then Return result
        Next
        Return result
    End Function

    Public Function MinRowOfSelection() As Integer
        ' Integer.MinValue with no selection; otherwise the lowest row index, stopping early at
        ' row 0.
        If GetSelectedVisibleCellCount() < 1 Then Return Integer.MinValue
        Dim lowestPossibleIndex As Integer = 0
        Dim result As Integer = Integer.MaxValue
        For Each cell In SelectedVisibleCells
            If cell.RowIndex < result Then result = cell.RowIndex
            If result = lowestPossibleIndex Then Return result
        Next
        Return result
    End Function

    Public Function MaxRowOfSelection() As Integer
        ' Integer.MaxValue with no selection; otherwise the highest row index, stopping early at
        ' the last row.
        If GetSelectedVisibleCellCount() < 1 Then Return Integer.MaxValue
        Dim highestPossibleIndex As Integer = RowCount - 1
        Dim result As Integer = Integer.MinValue
        For Each cell In SelectedVisibleCells
            If cell.RowIndex > result Then result = cell.RowIndex
            If result = highestPossibleIndex Then Return result
        Next
        Return result
    End Function

    Public Function IsSelectionSingleRow() As Boolean
        ' False when every cell is selected across more than one row or nothing is selected, True
        ' for a single cell.
        If AreAllCellsSelected(False) AndAlso Rows.Count > 1 Then Return False
        Dim selectedCount As Integer = GetSelectedVisibleCellCount()
        If selectedCount < 1 Then Return False
        If selectedCount = 1 Then Return True

        ' quick check of the cells above and below the current cell
        If CurrentCell IsNot Nothing Then
            Dim currentRowIndex As Integer = CurrentCellAddress.Y
            Dim currentColIndex As Integer = CurrentCellAddress.X
            If currentRowIndex > 0 AndAlso Item(currentColIndex, currentRowIndex - 1).Selected Then Return False
            If currentRowIndex < RowCount - 1 AndAlso Item(currentColIndex, currentRowIndex + 1).Selected Then Return False
        End If

        ' The full check compares every selected cell's row with the first cell's row.
        Dim firstRowIndex As Integer = SelectedVisibleCells(0).RowIndex
        For i As Integer = 1 To SelectedVisibleCells.Count - 1
            If SelectedVisibleCells(i).RowIndex <> firstRowIndex Then Return False
        Next
        Return True
    End Function

    Public Function IsSelectionSingleColumn() As Boolean
        ' False when every cell is selected across more than one column or nothing is selected,
        ' True for a single cell.
        If AreAllCellsSelected(False) AndAlso Columns.Count > 1 Then Return False
        Dim selectedCount As Integer = GetSelectedVisibleCellCount()
        If selectedCount < 1 Then Return False
        If selectedCount = 1 Then Return True

        ' quick check of the cells to the left and right of the current cell
        If CurrentCell IsNot Nothing Then
            Dim currentRowIndex As Integer = CurrentCellAddress.Y
            Dim currentColIndex As Integer = CurrentCellAddress.X
            If currentColIndex > 0 AndAlso Item(currentColIndex - 1, currentRowIndex).Selected Then Return False
            If currentColIndex < ColumnCount - 1 AndAlso Item(currentColIndex + 1, currentRowIndex).Selected Then Return False
        End If

        Dim firstColumnIndex As Integer = SelectedVisibleCells(0).ColumnIndex
        ' Comparing the last cell with the first is one more cheap rejection before the loop over
        ' every cell.
        If SelectedVisibleCells(SelectedVisibleCells.Count - 1).ColumnIndex <> firstColumnIndex Then Return False
        For i As Integer = 1 To SelectedVisibleCells.Count - 1
            If SelectedVisibleCells(i).ColumnIndex <> firstColumnIndex Then Return False
        Next
        Return True
    End Function

    Private Function CountVisibleRows(startIndex As Integer, endIndex As Integer) As Integer
        Dim count As Integer = 0
        Dim rowIndex As Integer = startIndex
        ' Counts rows from startIndex through endIndex, hopping with GetNextRow, which returns -1
        ' after the last visible row; startIndex counts even if hidden. Example: rows 2 to 6 with
        ' row 4 hidden give 4.
        Do While rowIndex <> -1 AndAlso rowIndex <= endIndex
            count += 1
            rowIndex = Rows.GetNextRow(rowIndex, DataGridViewElementStates.Visible)
        Loop
        Return count
    End Function

    ''' <summary>The visible columns in display order (Mono's Columns.GetNextColumn with a state filter gives Nothing).</summary>
    Private Function VisibleColumnsInDisplayOrder() As IEnumerable(Of DataGridViewColumn)
        ' Built afresh on every call, so each NextVisibleColumn step costs a pass over all
        ' columns.
        Return Columns.Cast(Of DataGridViewColumn).Where(Function(col) col.Visible).OrderBy(Function(col) col.DisplayIndex)
    End Function

    Private Function NextVisibleColumn(column As DataGridViewColumn) As DataGridViewColumn
        ' The visible column with the smallest DisplayIndex above the given one, or Nothing after
        ' the last visible column.
        Return VisibleColumnsInDisplayOrder.FirstOrDefault(Function(col) col.DisplayIndex > column.DisplayIndex)
    End Function

    Private Function CountVisibleColumns(startColumn As DataGridViewColumn, endColumn As DataGridViewColumn) As Integer
        Dim count As Integer = 0
        Dim column As DataGridViewColumn = startColumn
        ' Counts visible columns in display order from startColumn up to endColumn's display
        ' index; startColumn counts even if hidden, a Nothing startColumn gives 0, and endColumn
        ' must not be Nothing.
        Do While column IsNot Nothing AndAlso column.DisplayIndex <= endColumn.DisplayIndex
            count += 1
            column = NextVisibleColumn(column)
        Loop
        Return count
    End Function

    Public Function IsSelectionRectangularBlock() As Boolean
        ' A selection is a block when its visible cell count equals visible rows times visible
        ' columns inside its bounding box. Example: rows 1-3 and display columns 0-1, all visible,
        ' need 3 x 2 = 6 cells; 5 selected cells fail. Hidden rows and columns inside the box are
        ' not counted, so a filtered grid can still qualify.
        If GetSelectedVisibleCellCount() < 1 Then Return False
        If AreAllCellsSelected(False) Then Return True

        Dim minRow As Integer = MinRowOfSelection()
        Dim maxRow As Integer = MaxRowOfSelection()
        Dim minColumn As Integer = MinColumnOfSelection(True)
        Dim maxColumn As Integer = MaxColumnOfSelection(True)
        Dim visibleRowCount As Integer = CountVisibleRows(minRow, maxRow)
        Dim visibleColumnCount As Integer = CountVisibleColumns(GetColumnByDisplayIndex(minColumn), GetColumnByDisplayIndex(maxColumn))
        If GetSelectedVisibleCellCount() = visibleRowCount * visibleColumnCount Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function VerticalScrollBarWidth(ReturnEvenIfHidden As Boolean) As Integer
        ' Looks for the grid's VScrollBar child control; a hidden one gives 0 unless
        ' ReturnEvenIfHidden, and the first one found decides the result.
        For i As Integer = 0 To Controls.Count - 1
            If TypeOf Controls(i) Is VScrollBar Then
                If Controls(i).Visible OrElse ReturnEvenIfHidden Then
                    Return Controls(i).Width
                End If
                Return 0
            End If
        Next
        Return 0
    End Function

    Public Function HorizontalScrollBarHeight(ReturnEvenIfHidden As Boolean) As Integer
        ' Same search for the HScrollBar child, returning its height.
        For i As Integer = 0 To Controls.Count - 1
            If TypeOf Controls(i) Is HScrollBar Then
                If Controls(i).Visible OrElse ReturnEvenIfHidden Then
                    Return Controls(i).Height
                End If
                Return 0
            End If
        Next
        Return 0
    End Function

#End Region 'Selection Extent

#Region "Clipboard"

    Public Function CopySelectedCellsToClipboard(Optional includeHeaders As Boolean? = Nothing) As Boolean
        Try
            Dim content As DataObject
            ' includeHeaders decides header text when given; Nothing leaves the choice to the
            ' parameterless GetClipboardContent rule.
            If includeHeaders.HasValue Then
                content = GetClipboardContent(includeHeaders.Value)
            Else
                content = GetClipboardContent()
            End If
            Dim allCellsSelected As Boolean = AreAllCellsSelected(True)
            ' The clipboard is cleared first, so a copy with no text leaves it empty while the
            ' method still returns True.
            Clipboard.Clear()
            If content IsNot Nothing AndAlso content.ContainsText() AndAlso content.GetText() <> "" Then
                ' With every cell selected the whole DataObject, with all its formats, is placed;
                ' otherwise only its plain text.
                If allCellsSelected Then
                    Clipboard.SetDataObject(content)
                Else
                    Clipboard.SetText(content.GetText())
                End If
            End If
            Return True
        Catch ex As Exception
            ' Any failure, such as the clipboard being held by another process, is reported
            ' through the False result instead of an exception.
            Return False
        End Try
    End Function

    Public Overloads Function GetClipboardContent(includeHeaders As Boolean) As DataObject
        ' ClipboardCopyMode is set before asking the base for content and stays set afterwards;
        ' EndEdit first commits the value being typed so it is part of the copy.
        If includeHeaders Then
            ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Else
            ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        End If
        EndEdit()
        Return MyBase.GetClipboardContent()
    End Function

    Public Overrides Function GetClipboardContent() As DataObject
        ' Header text is copied only when every cell is selected, unless
        ' NeverIncludeHeaderText_Evvezo is set.
        If AreAllCellsSelected(True) And Not NeverIncludeHeaderText_Evvezo Then
            ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Else
            ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        End If
        EndEdit()
        Return MyBase.GetClipboardContent()
    End Function

    ''' <summary>
    ''' Checks there is room to paste from the top left cell, adding rows if allowed
    ''' </summary>
    ''' <returns>An error message, or an empty string if the paste can go ahead</returns>
    Private Function CheckAvailableCells(ByRef topLeftCell As DataGridViewCell, requiredColumns As Integer, requiredRows As Integer) As String
        ' Counts visible columns from the top-left cell's column to the last visible one; example:
        ' 3 copied columns pasted at the second-to-last visible column find only 2 and fail.
        If CountVisibleColumns(topLeftCell.OwningColumn, VisibleColumnsInDisplayOrder.LastOrDefault) < requiredColumns Then
            Return "There are not enough columns to paste the data."
        End If

        ' Visible rows from the top-left row down to the last visible row, less one when that last
        ' row is the new-row placeholder, which cannot take pasted data.
        Dim availableRows As Integer = CountVisibleRows(topLeftCell.RowIndex, Rows.GetLastRow(DataGridViewElementStates.Visible))
        If Rows(Rows.GetLastRow(DataGridViewElementStates.Visible)).IsNewRow Then
            availableRows = availableRows - 1
        End If
        If availableRows < requiredRows Then
            ' Missing rows are appended with Rows.Add, which puts them above the placeholder; when
            ' the paste starts on the placeholder, the cell at the original index now belongs to a
            ' new ordinary row, so it is fetched again and handed back through ByRef.
            If AllowUserToAddRows OrElse AllowPasteToAddNewRows Then
                Dim topRowIndex As Integer = topLeftCell.RowIndex
                Dim topRow As DataGridViewRow = Rows(topRowIndex)
                Rows.Add(requiredRows - availableRows)
                If topRow.IsNewRow Then
                    topLeftCell = Rows(topRowIndex).Cells(topLeftCell.ColumnIndex)
                    ClearSelection()
                End If
            Else
                Return "There are not enough rows to paste the data."
            End If
        End If
        ' An empty string means the paste may go ahead; callers test it with Len.
        Return ""
    End Function

    Private Function CheckSelectionSize(topLeftCell As DataGridViewCell, requiredColumns As Integer, requiredRows As Integer, numSelectedCells As Integer) As String
        ' Used when several cells are selected and several values copied: measured in visible rows
        ' and columns from its top-left cell, the selection must match the copied block exactly
        ' and be fully selected. Example: a block 2 columns wide and 3 rows tall needs 3 visible
        ' rows by 2 visible columns with all 6 cells selected.
        Dim selectionRowCount As Integer = CountVisibleRows(topLeftCell.RowIndex, MaxRowOfSelection())
        If selectionRowCount <> requiredRows Then
            Return "The paste area and the copy area are not the same size."
        End If
        Dim selectionColumnCount As Integer = CountVisibleColumns(topLeftCell.OwningColumn, GetColumnByDisplayIndex(MaxColumnOfSelection(True)))
        If selectionColumnCount <> requiredColumns Then
            Return "The paste area and the copy area are not the same size."
        ElseIf numSelectedCells <> selectionRowCount * selectionColumnCount Then
            Return "The paste area and the copy area are not the same size."
        End If
        Return ""
    End Function

    Friend Function PasteStringIntoCell(StringToPaste As String, DestinationCell As DataGridViewCell, eCellsPasted As CellsPastedEventArgs) As Boolean
        ' The cell is selected even if the paste is then refused, so the whole target area ends up
        ' highlighted.
        DestinationCell.Selected = True
        If DestinationCell.ReadOnly Then Return False

        Dim beginPasteArgs As New DataGridViewCellCancelEventArgs(DestinationCell.ColumnIndex, DestinationCell.RowIndex)
        ' CellBeginPaste can cancel before the cell is counted in CellsAttempted;
        ' CellPasteValidating can cancel after it is counted, with the text to be pasted
        ' available.
        OnCellBeginPaste(beginPasteArgs)
        If beginPasteArgs.Cancel Then Return False

        eCellsPasted.CellsAttempted.Add(DestinationCell)
        Dim validatingArgs As New CellPasteValidatingEventArgs(DestinationCell, StringToPaste)
        OnCellPasteValidating(validatingArgs)
        ' CancelAll also cancels this cell.
        If validatingArgs.CancelAll Then validatingArgs.Cancel = True
        If validatingArgs.Cancel Then Return False

        ' The string is assigned to Value as it is, followed by CellEndPaste; the True result
        ' tells callers the cell was written.
        DestinationCell.Value = StringToPaste
        OnCellEndPaste(New DataGridViewCellEventArgs(DestinationCell.ColumnIndex, DestinationCell.RowIndex))
        Return True
    End Function

    Public Function PasteFromClipBoard(PasteToEditingControl As Boolean) As Boolean
        Dim result As Boolean = False
        Try
            ' The clipboard text goes into the editor of the selection's top-left cell as if
            ' typed; setting CurrentCell to Nothing and back ends that edit so the text is
            ' committed. Errors on this path are not reported.
            If PasteToEditingControl Then
                Dim topLeftCell As DataGridViewCell = GetTopLeftOfSelection()
                If topLeftCell IsNot Nothing Then
                    CurrentCell = topLeftCell
                    BeginEdit(False)
                    EditingControl.Text = Clipboard.GetText()
                    CurrentCell = Nothing
                    CurrentCell = topLeftCell
                    result = True
                End If
            Else
                ' Otherwise the full grid paste runs, and its errors are passed to ErrorsFromGUI.
                result = PasteFromClipBoard()
            End If
        Catch ex As Exception
            If Not PasteToEditingControl Then ErrorsFromGUI(True, ex, "", Nothing)
        End Try
        Return result
    End Function

    Public Function PasteFromClipBoard() As Boolean
        Dim targetRow As DataGridViewRow = Nothing
        Dim targetColumn As DataGridViewColumn = Nothing
        Dim result As Boolean
        Try
            Dim clipboardValues As String(,)
            Dim topLeftCell As DataGridViewCell
            Dim numColumns, numRows, rowOffset, colOffset As Integer
            Dim valueToPaste As String
            Dim targetRowIndex As Integer
            Dim targetCell As DataGridViewCell
            Dim pasteArgs As New CellsPastedEventArgs
            result = False

            ' Pastes clipboard text as a block at the top-left of a block-shaped selection. One
            ' selected cell lets the block spread from it, possibly adding rows; several selected
            ' cells with several copied values need an exact size match; several selected cells
            ' with one copied value repeat it over the selection. Refusals show a dialog and
            ' return False; exceptions reach the caller.
            Dim numSelectedCells As Integer = GetSelectedVisibleCellCount()
            If numSelectedCells < 1 Then Return result
            topLeftCell = GetTopLeftOfSelection()
            If Not IsSelectionRectangularBlock() Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("Paste cannot be used on multiple selections", "Paste Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return result
            End If

            clipboardValues = GetClipboardTextAs2DStringArray()
            ' GetClipboardTextAs2DStringArray is indexed (column, row), so dimension 0 gives the
            ' column count and dimension 1 the row count.
            numColumns = clipboardValues.GetUpperBound(0) + 1
            numRows = clipboardValues.GetUpperBound(1) + 1
            Dim errorMessage As String = ""
            ' A lone selected cell skips the shape checks, and CheckAvailableCells may replace
            ' topLeftCell through its ByRef parameter.
            If numSelectedCells = 1 Then
                errorMessage = CheckAvailableCells(topLeftCell, numColumns, numRows)
            ElseIf numRows * numColumns > 1 Then
                errorMessage = CheckSelectionSize(topLeftCell, numColumns, numRows, numSelectedCells)
            Else
                ' a single copied value is pasted into every selected cell
                Dim singleValue As String = clipboardValues(0, 0)
                Dim selectionRowCount As Integer = CountVisibleRows(topLeftCell.RowIndex, MaxRowOfSelection())
                Dim selectionColumnCount As Integer = CountVisibleColumns(topLeftCell.OwningColumn, GetColumnByDisplayIndex(MaxColumnOfSelection(True)))
                ' Example: one copied value and a selection 3 visible rows by 2 visible columns
                ' build a 2 x 3 array filled with that value, and the counts are read again from
                ' it.
                ReDim clipboardValues(selectionColumnCount - 1, selectionRowCount - 1)
                For col As Integer = 0 To selectionColumnCount - 1
                    For row As Integer = 0 To selectionRowCount - 1
                        clipboardValues(col, row) = singleValue
                    Next
                Next
                numColumns = clipboardValues.GetUpperBound(0) + 1
                numRows = clipboardValues.GetUpperBound(1) + 1
            End If
            If Len(errorMessage) > 0 Then
                EvvezoTaskDialog.EvvezoMessageBox.Show(errorMessage, "Paste Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return result
            End If

            Dim originalAutoSizeMode As DataGridViewAutoSizeColumnsMode = AutoSizeColumnsMode
            ' Automatic column sizing is turned off while cells are written, so columns are not
            ' remeasured after each value, and put back after the loop.
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            ' Rows and columns step to the next visible one each time, so hidden rows and columns
            ' are skipped rather than filled; targetRow and targetColumn carry over between
            ' iterations for that purpose.
            For rowOffset = 0 To numRows - 1
                If rowOffset > 0 Then
                    targetRowIndex = Rows.GetNextRow(targetRow.Index, DataGridViewElementStates.Visible)
                Else
                    targetRowIndex = topLeftCell.RowIndex
                End If
                targetRow = Rows(targetRowIndex)
                For colOffset = 0 To numColumns - 1
                    If colOffset > 0 Then
                        targetColumn = NextVisibleColumn(targetColumn)
                    Else
                        targetColumn = topLeftCell.OwningColumn
                    End If
                    targetCell = targetRow.Cells(targetColumn.Index)
                    valueToPaste = clipboardValues(colOffset, rowOffset)
                    ' The result is ignored here; refused cells keep their old values and the
                    ' paste carries on.
                    PasteStringIntoCell(valueToPaste, targetCell, pasteArgs)
                Next
            Next
            AutoSizeColumnsMode = originalAutoSizeMode
            EndEdit()
            result = True
            ' CellsPasted is raised once, after EndEdit, listing every cell that reached
            ' validation.
            OnCellsPasted(pasteArgs)
        Catch ex As Exception
            result = False
            Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Pastes an array of strings into a row or a column starting at the given cell
    ''' </summary>
    ''' <returns>The first error found, or an empty string</returns>
    Public Function PasteFromStringArray(stringArray As String(), targetTopLeftCell As DataGridViewCell, pasteAsColumn As Boolean) As String
        Dim targetRow As DataGridViewRow = Nothing
        Dim targetColumn As DataGridViewColumn = Nothing
        Dim firstError As String = ""
        Try
            Dim topLeftCell As DataGridViewCell
            Dim numColumns, numRows, rowOffset, colOffset As Integer
            Dim valueToPaste As String
            Dim targetRowIndex As Integer
            Dim targetCell As DataGridViewCell
            Dim pasteArgs As New CellsPastedEventArgs

            topLeftCell = targetTopLeftCell
            ' A column paste is 1 wide and stringArray.Count tall; a row paste is the reverse.
            If pasteAsColumn Then
                numColumns = 1
                numRows = stringArray.Count
            Else
                numColumns = stringArray.Count
                numRows = 1
            End If
            Dim errorMessage As String = ""
            ' Only CheckAvailableCells applies, so the given cell acts like a single selected cell
            ' and rows may be added; the error text goes back to the caller instead of a dialog.
            errorMessage = CheckAvailableCells(topLeftCell, numColumns, numRows)
            If Len(errorMessage) > 0 Then Return errorMessage

            Dim originalAutoSizeMode As DataGridViewAutoSizeColumnsMode = AutoSizeColumnsMode
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            For rowOffset = 0 To numRows - 1
                If rowOffset > 0 Then
                    targetRowIndex = Rows.GetNextRow(targetRow.Index, DataGridViewElementStates.Visible)
                Else
                    targetRowIndex = topLeftCell.RowIndex
                End If
                targetRow = Rows(targetRowIndex)
                For colOffset = 0 To numColumns - 1
                    If colOffset > 0 Then
                        targetColumn = NextVisibleColumn(targetColumn)
                    Else
                        targetColumn = topLeftCell.OwningColumn
                    End If
                    targetCell = targetRow.Cells(targetColumn.Index)
                    If pasteAsColumn Then
                        valueToPaste = stringArray(rowOffset)
                    Else
                        valueToPaste = stringArray(colOffset)
                    End If
                    ' Only the first refused cell is described. The row is named by the text of
                    ' its first two cells; if that fails, for example on a Nothing value or with
                    ' fewer than two columns, the message falls back to the cell's row and column
                    ' indexes.
                    If Not PasteStringIntoCell(valueToPaste, targetCell, pasteArgs) AndAlso firstError = "" Then
                        Try
                            Dim rowDescription As String = "(" & targetRow.Cells(0).Value.ToString() & ", " & targetRow.Cells(1).Value.ToString() & ")"
                            firstError = "'" & valueToPaste & "' cannot be set in Column '" & CStr(targetColumn?.HeaderCell.Value) & "' for Row beginning " & rowDescription
                        Catch innerEx As Exception
                            firstError = "'" & valueToPaste & "' cannot be set in Cell(" & CStr(targetCell.RowIndex) & ", " & CStr(targetCell.ColumnIndex) & ")"
                        End Try
                    End If
                Next
            Next
            AutoSizeColumnsMode = originalAutoSizeMode
            EndEdit()
            OnCellsPasted(pasteArgs)
        Catch ex As Exception
            ' firstError is set, but the exception is rethrown, so callers receive the exception
            ' rather than this text.
            firstError = ex.Message
            Throw
        End Try
        Return firstError
    End Function

    Public Function GetTopLeftOfSelection() As DataGridViewCell
        ' Combines the lowest visible display column and the lowest row among selected cells,
        ' which need not belong to the same selected cell; Nothing when no visible cell is
        ' selected.
        If GetSelectedVisibleCellCount() > 0 Then
            Return Item(MinColumnOfSelection(True), MinRowOfSelection())
        End If
        Return Nothing
    End Function

    Public Sub FillValuesDown()
        Dim topRowIndex, bottomRowIndex, rowIndex, colIndex As Integer
        Dim column As DataGridViewColumn
        Dim leftColumn, rightColumn As Integer
        Dim originalAutoSizeMode As DataGridViewAutoSizeColumnsMode
        Dim copiedValues As String(,)
        Dim pasteArgs As CellsPastedEventArgs

        ' Copies the top row of a block-shaped selection into the rows below it, going through the
        ' clipboard and replacing its contents, and writing each cell with PasteStringIntoCell so
        ' the paste events fire per cell. A one-row selection fills down to the last visible row
        ' of the grid; a taller one fills only to its own bottom row.
        If GetSelectedVisibleCellCount() < 1 Then Exit Sub
        If Not IsSelectionRectangularBlock() Then
            EvvezoTaskDialog.EvvezoMessageBox.Show("ThenThat command cannot be used On multiple selections.", "Fill Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        topRowIndex = MinRowOfSelection()
        leftColumn = MinColumnOfSelection(True)
        rightColumn = MaxColumnOfSelection(True)
        ' A single-row selection has no bottom of its own, so the last visible row of the grid is
        ' used.
        If IsSelectionSingleRow() Then
            ' fill all the way to the bottom
            bottomRowIndex = Rows.GetLastRow(DataGridViewElementStates.Visible)
        Else
            bottomRowIndex = MaxRowOfSelection()
            ' only the top row is copied, so deselect the rest
            Dim cellsToCheck As New List(Of DataGridViewCell)
            ' The cells are copied to a separate list first, because deselecting raises
            ' SelectionChanged, which empties the cached SelectedVisibleCells list in place.
            cellsToCheck.AddRange(SelectedVisibleCells)
            For Each cell In cellsToCheck
                If cell.RowIndex > topRowIndex Then
                    cell.Selected = False
                End If
            Next
        End If

        ' When the top row is already the bottom, nothing lies below it and nothing is filled.
        If topRowIndex <> bottomRowIndex Then
            originalAutoSizeMode = AutoSizeColumnsMode
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            ' After the deselection above only the top row is selected, so the copied text holds
            ' that single row.
            CopySelectedCellsToClipboard()
            copiedValues = GetClipboardTextAs2DStringArray()
            pasteArgs = New CellsPastedEventArgs
            For rowIndex = topRowIndex + 1 To bottomRowIndex
                If Rows(rowIndex).Visible Then
                    For colIndex = leftColumn To rightColumn
                        If Columns(colIndex).Visible Then
                            ' copiedValues is (column, row); row 0 is the only copied row, and the
                            ' column offset is counted from leftColumn. Hidden rows and columns
                            ' are skipped.
                            PasteStringIntoCell(copiedValues(colIndex - leftColumn, 0), Rows(rowIndex).Cells(colIndex), pasteArgs)
                        End If
                    Next
                End If
            Next

            ' reselect the filled block
            ClearSelection()
            ' The filled block is selected again by walking visible columns in display order and
            ' visible rows with GetNextRow.
            column = GetColumnByDisplayIndex(leftColumn)
            Do While column IsNot Nothing AndAlso column.DisplayIndex <= rightColumn
                rowIndex = topRowIndex
                Do While rowIndex <> -1 AndAlso rowIndex <= bottomRowIndex
                    Item(column.Index, rowIndex).Selected = True
                    rowIndex = Rows.GetNextRow(rowIndex, DataGridViewElementStates.Visible)
                Loop
                column = NextVisibleColumn(column)
            Loop
            AutoSizeColumnsMode = originalAutoSizeMode
        End If
    End Sub

    Public Sub FillMultipleCellsWithValue()
        Dim editResult As DialogResult
        Dim valueToApply As String = Nothing
        Dim pasteArgs As CellsPastedEventArgs
        Try
            ' Needs a non-empty single-column selection in a column not marked read-only; the
            ' read-only test uses the current cell's column.
            If GetSelectedVisibleCellCount() < 1 Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("Please Select the cells To edit first.", "Fill Value Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If Not IsSelectionSingleColumn() Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("Multiple edit only applies To cells In the same column.", "Fill Value Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If CurrentCell.OwningColumn.ReadOnly Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("Selected cells are read-only..", "Fill Value Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The form is disposed when the Using block ends, so ValueToApply is read inside it;
            ' any result other than OK leaves the cells untouched.
            Using multipleEditForm As New frmMultipleEdit(CurrentCell.OwningColumn)
                multipleEditForm.ShowDialog(frmMainV2.Instance)
                editResult = multipleEditForm.DialogResult
                If editResult = DialogResult.OK Then
                    valueToApply = multipleEditForm.ValueToApply
                End If
            End Using

            pasteArgs = New CellsPastedEventArgs
            If editResult = DialogResult.OK Then
                ' The value goes to every visible selected cell through PasteStringIntoCell, so
                ' read-only cells and cells refused by paste handlers keep their values.
                For Each cell In SelectedVisibleCells
                    PasteStringIntoCell(valueToApply, cell, pasteArgs)
                Next
                EndEdit()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region 'Clipboard

#Region "Cell Enablement"

    ''' <summary>
    ''' Each disabled row, column or cell maps to the style it had before, or to Nothing when it had
    ''' none of its own, so the Enable methods can put it back; having a key is also what marks an
    ''' item as disabled.
    ''' </summary>
    Public ReadOnly Property DisabledRows As New Dictionary(Of DataGridViewRow, DataGridViewCellStyle)
    Public ReadOnly Property DisabledColumns As New Dictionary(Of DataGridViewColumn, DataGridViewCellStyle)
    Public ReadOnly Property DisabledCells As New Dictionary(Of DataGridViewCell, DataGridViewCellStyle)
    Private _disabledCellStyle As DataGridViewCellStyle
    Public ReadOnly Property disabledCellStyle() As DataGridViewCellStyle
        Get
            ' Created on first use and shared by every row and column disabled without a style of
            ' their own.
            If _disabledCellStyle Is Nothing Then
                _disabledCellStyle = New DataGridViewCellStyle()
                With _disabledCellStyle
                    .BackColor = Color.LightGray
                    .ForeColor = Color.DimGray
                    .SelectionBackColor = Color.Gray
                End With
            End If
            Return _disabledCellStyle
        End Get
    End Property

    Private _SubmittedCellStyle As DataGridViewCellStyle
    Public ReadOnly Property SubmittedCellStyle As DataGridViewCellStyle
        Get
            ' Built on first use; the selection colour is the approval colour passed through
            ' ShadeColor with -0.3, and the Approved and Endorsed styles below follow the same
            ' pattern.
            If _SubmittedCellStyle Is Nothing Then
                _SubmittedCellStyle = New DataGridViewCellStyle
                With _SubmittedCellStyle
                    .BackColor = FUTURES.Core.EntityInModel.ApprovalColors.Submitted
                    .SelectionBackColor = FUTUREApplicationInGui.ShadeColor(FUTURES.Core.EntityInModel.ApprovalColors.Submitted, -0.3F)
                End With
            End If
            Return _SubmittedCellStyle
        End Get
    End Property

    Private _ApprovedCellStyle As DataGridViewCellStyle
    Public ReadOnly Property ApprovedCellStyle As DataGridViewCellStyle
        Get
            If _ApprovedCellStyle Is Nothing Then
                _ApprovedCellStyle = New DataGridViewCellStyle
                With _ApprovedCellStyle
                    .BackColor = FUTURES.Core.EntityInModel.ApprovalColors.Approved
                    .SelectionBackColor = FUTUREApplicationInGui.ShadeColor(FUTURES.Core.EntityInModel.ApprovalColors.Approved, -0.3F)
                End With
            End If
            Return _ApprovedCellStyle
        End Get
    End Property

    Private _EndorsedCellStyle As DataGridViewCellStyle
    Public ReadOnly Property EndorsedCellStyle As DataGridViewCellStyle
        Get
            If _EndorsedCellStyle Is Nothing Then
                _EndorsedCellStyle = New DataGridViewCellStyle
                With _EndorsedCellStyle
                    .BackColor = FUTURES.Core.EntityInModel.ApprovalColors.Endorsed
                    .SelectionBackColor = FUTUREApplicationInGui.ShadeColor(FUTURES.Core.EntityInModel.ApprovalColors.Endorsed, -0.3F)
                End With
            End If
            Return _EndorsedCellStyle
        End Get
    End Property

    Private _DisabledEntityCellStyle As DataGridViewCellStyle
    Public ReadOnly Property DisabledEntityCellStyle As DataGridViewCellStyle
        Get
            ' Used by DisableCell; only the background changes, so the text keeps its usual
            ' colour.
            If _DisabledEntityCellStyle Is Nothing Then
                _DisabledEntityCellStyle = New DataGridViewCellStyle
                With _DisabledEntityCellStyle
                    .BackColor = Color.LightGray
                End With
            End If
            Return _DisabledEntityCellStyle
        End Get
    End Property

    Public Sub DisableCell(cellToDisable As DataGridViewCell)
        ' A cell already listed is left alone, so its saved style is never replaced by the
        ' disabled look. A copy of its own style, or Nothing, is kept, and
        ' DisabledEntityCellStyle's set values are overlaid with ApplyStyle; ReadOnly is not
        ' touched.
        If DisabledCells.ContainsKey(cellToDisable) = False Then
            Dim expectedStyle As DataGridViewCellStyle = Nothing
            If cellToDisable.HasStyle Then expectedStyle = New DataGridViewCellStyle(cellToDisable.Style)
            DisabledCells.Add(cellToDisable, expectedStyle)
            cellToDisable.Style.ApplyStyle(DisabledEntityCellStyle)
        End If
    End Sub

    Public Sub DisableCell(columnIndex As Integer, rowIndex As Integer)
        ' a shortcut to the more precise method above
        DisableCell(Item(columnIndex, rowIndex))
    End Sub


    Public Sub SetCellEnabling(columnIndex As Integer, rowIndex As Integer, IsEnabled As Boolean)
        ' Routes to EnableCell or DisableCell by IsEnabled.
        If IsEnabled Then
            EnableCell(columnIndex, rowIndex)
        Else
            DisableCell(columnIndex, rowIndex)
        End If
    End Sub

    Public Sub DisableRow(rowIndex As Integer, Optional columnIndexToSkip As Integer = -1, Optional cellStyleToApply As DataGridViewCellStyle = Nothing, Optional forceFormattingOnDisabledCells As Boolean = False)
        Dim rowToDisable = Rows(rowIndex)
        ' A row already disabled is left alone, even when a different style is passed. A row with
        ' its own default style keeps a copy for EnableRow and gets the new values overlaid; one
        ' without gets cellStyleToApply assigned directly, so every such row uses the same style
        ' object.
        If DisabledRows.ContainsKey(rowToDisable) = False Then
            If cellStyleToApply Is Nothing Then cellStyleToApply = disabledCellStyle
            If rowToDisable.HasDefaultCellStyle Then
                DisabledRows.Add(rowToDisable, New DataGridViewCellStyle(rowToDisable.DefaultCellStyle))
                rowToDisable.DefaultCellStyle.ApplyStyle(cellStyleToApply)
            Else
                DisabledRows.Add(rowToDisable, Nothing)
                rowToDisable.DefaultCellStyle = cellStyleToApply
            End If
            For i As Integer = 0 To ColumnCount - 1
                ' With forceFormattingOnDisabledCells, cells disabled one by one take the row
                ' style too, since a cell's own style otherwise wins over the row's default style.
                If forceFormattingOnDisabledCells AndAlso DisabledCells.ContainsKey(Item(i, rowIndex)) Then
                    Item(i, rowIndex).Style = cellStyleToApply
                End If
            Next

            rowToDisable.ReadOnly = True
            ' columnIndexToSkip keeps one cell editable and restyles it with its column's
            ' inherited style so it does not look disabled.
            If columnIndexToSkip > -1 And columnIndexToSkip < ColumnCount Then
                Item(columnIndexToSkip, rowIndex).ReadOnly = False
                Item(columnIndexToSkip, rowIndex).Style = Columns(columnIndexToSkip).InheritedStyle
            End If
        End If
    End Sub

    Public Sub DisableColumn(columnIndex As Integer, Optional cellStyleToApply As DataGridViewCellStyle = Nothing)
        Dim columnToDisable = Columns(columnIndex)
        ' Same scheme as DisableRow for a whole column: save or Nothing, overlay or assign, then
        ' mark read-only; an already disabled column is left alone.
        If DisabledColumns.ContainsKey(columnToDisable) = False Then
            If cellStyleToApply Is Nothing Then cellStyleToApply = disabledCellStyle
            If columnToDisable.HasDefaultCellStyle Then
                DisabledColumns.Add(columnToDisable, New DataGridViewCellStyle(columnToDisable.DefaultCellStyle))
                columnToDisable.DefaultCellStyle.ApplyStyle(cellStyleToApply)
            Else
                DisabledColumns.Add(columnToDisable, Nothing)
                columnToDisable.DefaultCellStyle = cellStyleToApply
            End If

            columnToDisable.ReadOnly = True
        End If
    End Sub


    Public Sub EnableCell(cellToEnable As DataGridViewCell)
        Dim expectedStyle As DataGridViewCellStyle = Nothing
        ' Restores the style saved by DisableCell, which is Nothing when the cell had none, and
        ' forgets the cell; a cell never disabled is left as it is.
        If DisabledCells.TryGetValue(cellToEnable, expectedStyle) Then
            cellToEnable.Style = expectedStyle
            DisabledCells.Remove(cellToEnable)
        End If
    End Sub


    Public Sub EnableCell(columnIndex As Integer, Rowindex As Integer)
        ' a shortcut to the more precise method above
        EnableCell(Item(columnIndex, Rowindex))
    End Sub

    Public Sub EnableRow(rowIndex As Integer, Optional columnIndexToSkip As Integer = -1)
        Dim rowToEnable = Rows(rowIndex)
        ' Restores the saved row default style and clears ReadOnly on the row, then sets ReadOnly
        ' again on cells still covered by a disabled column or a cell disabled one by one. The
        ' skipped column's cell loses its own style so it inherits again.
        If DisabledRows.ContainsKey(rowToEnable) Then
            rowToEnable.DefaultCellStyle = DisabledRows(rowToEnable)
            rowToEnable.ReadOnly = False
            For colIndex As Integer = 0 To ColumnCount - 1
                If colIndex = columnIndexToSkip Then
                    Item(columnIndexToSkip, rowIndex).Style = Nothing
                ElseIf DisabledColumns.ContainsKey(Columns(colIndex)) Or DisabledCells.ContainsKey(Item(colIndex, rowIndex)) Then
                    ' a cell or column must have been disabled under this row, so it make sense to reset this one to readonly
                    Item(colIndex, rowIndex).ReadOnly = True
                End If
            Next
            DisabledRows.Remove(rowToEnable)
        End If
    End Sub

    Public Sub EnableColumn(columnIndex As Integer)
        Dim columnToEnable = Columns(columnIndex)
        ' Mirror of EnableRow for a column: restore the style, clear ReadOnly, then set ReadOnly
        ' again on cells whose row or own cell is still disabled.
        If DisabledColumns.ContainsKey(columnToEnable) Then
            columnToEnable.DefaultCellStyle = DisabledColumns(columnToEnable)
            columnToEnable.ReadOnly = False
            For rowIndex As Integer = 0 To RowCount - 1
                If DisabledRows.ContainsKey(Rows(rowIndex)) Or DisabledCells.ContainsKey(Item(columnIndex, rowIndex)) Then
                    ' a cell or row must have been disabled under this column, so it make sense to reset this one to readonly
                    Item(columnIndex, rowIndex).ReadOnly = True
                End If
            Next
            DisabledColumns.Remove(columnToEnable)
        End If
    End Sub

#End Region

#Region "ProcessKey - catch delete, backspace"

    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        Try
            ' Masking with Keys.KeyCode strips the modifier bits, so Shift+Backspace and
            ' Ctrl+Backspace also clear the cell.
            Dim keyCode = keyData And Keys.KeyCode

            ' Outside edit mode Backspace clears the current cell instead of its default handling;
            ' on an exception the key is reported as unhandled.
            If IsCurrentCellInEditMode = False And keyCode = Keys.Back Then
                Return ClearCellContents()
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
            Return False
        End Try
    End Function


    Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
        Try
            ' Delete and Backspace outside edit mode both clear the current cell; the Boolean
            ' tells the grid whether the key was used.
            If IsCurrentCellInEditMode = False And (e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back) Then
                Return ClearCellContents()
            Else
                Return MyBase.ProcessDataGridViewKey(e)
            End If
        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
            Return False
        End Try
    End Function

    Private Function ClearCellContents() As Boolean
        Dim handled = False
        ' only the current cell is cleared; clearing the whole selection would be dangerous
        If CurrentCell IsNot Nothing AndAlso CurrentCell.ReadOnly = False Then
            CurrentCell.Value = String.Empty
            handled = True
        End If
        Return handled
    End Function

#End Region

    Public Sub DoubleBuffered(setting As Boolean)
        ' The protected DoubleBuffered property of the grid is set by reflection on the runtime
        ' type; in a terminal server session it is left unchanged.
        If Not SystemInformation.TerminalServerSession Then
            Me.[GetType]().GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).SetValue(Me, setting, Nothing)
        End If
    End Sub

#Region "Formatting just below current row"

    Protected Overrides Sub OnCurrentCellChanged(e As EventArgs)
        MyBase.OnCurrentCellChanged(e)
        Try
            ' The base runs first so CurrentCellChanged subscribers are raised before the divider
            ' moves; errors here are ignored.
            If ShouldCurrentRowBeUnderlined Then
                ApplyThickerBottomDividerToCurrentRow()
            End If
        Catch ex As Exception
            ' do not display any exceptions as these are not fatal
        End Try
    End Sub

    ''' <summary>
    ''' Index of the row now carrying the thicker divider, or -1, so the next change can set that
    ''' row's divider back to 0.
    ''' </summary>
    Dim m_accentedRowIndex As Integer = -1

    Private Sub ApplyThickerBottomDividerToCurrentRow()
        ' remove the divider from the previously accented rowIndex (if there was one)
        If m_accentedRowIndex <> -1 Then
            Rows(m_accentedRowIndex).DividerHeight = 0
        End If

        ' add the divider to the current row
        m_accentedRowIndex = CurrentCellAddress.Y
        If m_accentedRowIndex <> -1 Then
            Rows(m_accentedRowIndex).DividerHeight = 3
        End If
    End Sub

#End Region 'Formatting just below current row

#Region "Sort"

    ''' <summary>
    ''' Shadows applies only to calls made through a EvvezoDataGridView reference. Calls through a
    ''' DataGridView reference skip the sort handling.
    ''' </summary>
    Public Shadows Property DataSource As Object
        Get
            Return MyBase.DataSource
        End Get
        Set(value As Object)
            If PreserveSortOnDataSourceRebind Then

                ' The sort column's DataPropertyName and direction are taken before rebinding,
                ' since binding a new source can rebuild the columns and drop the sort. Afterwards
                ' the column is found again by DataPropertyName, not by index or object, and any
                ' order other than Descending becomes Ascending.
                Dim SortedColumnDataPropertyName As String = MyBase.SortedColumn?.DataPropertyName
                Dim sortDirection As System.ComponentModel.ListSortDirection = If(MyBase.SortOrder = Global.System.Windows.Forms.SortOrder.Descending,
                                                            System.ComponentModel.ListSortDirection.Descending, System.ComponentModel.ListSortDirection.Ascending)

                MyBase.DataSource = value


                Dim columnToSort = GetColumnByDataPropertyName(SortedColumnDataPropertyName)
                If columnToSort IsNot Nothing Then
                    Sort(columnToSort, sortDirection)
                End If

            Else
                MyBase.DataSource = value

            End If

        End Set

    End Property

#End Region 'Sort

#Region "Column Filter"

    Friend Shared Function FilterAndScenarioForThisColumn(ThisColumn As DataGridViewColumn) As FilterAndScenarioForColumn
        ' The Tag must be Nothing or exactly a FilterAndScenarioForColumn; subclasses fail the
        ' exact type test. When Tag is Nothing a new object is stored in it, so later calls return
        ' the same object.
        If ThisColumn.Tag IsNot Nothing AndAlso ThisColumn.Tag.GetType IsNot GetType(FilterAndScenarioForColumn) Then
            Throw New ApplicationException("Unexpected Column Tag. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
        End If
        Dim result As FilterAndScenarioForColumn
        If ThisColumn.Tag IsNot Nothing Then
            result = DirectCast(ThisColumn.Tag, FilterAndScenarioForColumn)
        Else
            result = New FilterAndScenarioForColumn
            ThisColumn.Tag = result
        End If
        Return result
    End Function

    ''' <summary>
    ''' Filters holds every filter made for this grid and ActiveFilters the ones that currently hide
    ''' rows; ApplyFilters reads both.
    ''' </summary>
    Friend ReadOnly Property Filters As New List(Of FilterForDgv)
    Friend ReadOnly Property ActiveFilters As New List(Of FilterForDgv)

    Friend ReadOnly Property ColumnFilterAndScenarioForCurrentCell As FilterAndScenarioForColumn
        Get
            ' Unlike FilterAndScenarioForThisColumn this never creates an object, returning
            ' Nothing when the Tag holds none; CurrentCell must not be Nothing.
            Dim column = CurrentCell.OwningColumn
            If column IsNot Nothing AndAlso column.Tag IsNot Nothing AndAlso column.Tag.GetType Is GetType(FilterAndScenarioForColumn) Then
                Return DirectCast(column.Tag, FilterAndScenarioForColumn)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private Function IsRowFilteredOut(rowToCheck As DataGridViewRow) As Boolean
        ' A row is hidden as soon as any active filter rejects it, so a row stays visible only
        ' when every active filter accepts it.
        For Each filter As FilterForDgv In ActiveFilters
            If filter.IsRowFilteredOut(rowToCheck) Then
                Return True
            End If
        Next
        Return False
    End Function

    Friend Sub DeleteFilters()
        ' The loop runs over a copy made by GetRange, so Filters may change while each filter is
        ' deleted.
        For Each filter As FilterForDgv In Filters.GetRange(0, Filters.Count)
            filter.Delete()
        Next
    End Sub

    Friend Sub DeleteColumnFilters()
        For Each filter As FilterForDgv In Filters.GetRange(0, Filters.Count)
            ' Exact type test: only FilterForDgvOnColumn itself is deleted, not subclasses or
            ' other filter types.
            If filter.GetType Is GetType(FilterForDgvOnColumn) Then
                filter.Delete()
            End If
        Next
    End Sub


    Friend Sub ApplyFilters()
        Dim OriginalCursor = Cursor
        ' Layout is suspended and the wait cursor shown while every row's Visible is set, then
        ' both are put back.
        SuspendLayout()

        Dim cur = Cursors.WaitCursor
        SetMicePointers(cur)

        ' Includes the new-row placeholder when there is one.
        Dim lastRowIndex As Integer = RowCount - 1
        If ActiveFilters.Count > 0 Then ' hide some rows
            For row As Integer = 0 To lastRowIndex
                If IsRowFilteredOut(Rows(row)) Then
                    Rows(row).Visible = False
                Else
                    Rows(row).Visible = True
                End If
            Next
        Else ' show all rows
            For row As Integer = 0 To lastRowIndex
                Rows(row).Visible = True
            Next
        End If

        ' Every filter, active or not, refreshes its indicator after the rows change.
        For Each filter As FilterForDgv In Filters
            filter.UpdateIndicator()
        Next
        ResumeLayout()
        SetMicePointers(OriginalCursor)
    End Sub

    ''' <summary>
    ''' Cache for SelectedVisibleCells, built on first read and dropped on each selection change, so
    ''' repeated reads within one operation do not rescan SelectedCells.
    ''' </summary>
    Private m_SelectedVisibleCells As List(Of DataGridViewCell)
    Protected Overrides Sub OnSelectionChanged(e As EventArgs)
        Try
            MyBase.OnSelectionChanged(e)
            If m_SelectedVisibleCells IsNot Nothing Then
                ' Clearing before dropping the reference also empties the list for any caller
                ' still holding it from an earlier read.
                m_SelectedVisibleCells.Clear()
                m_SelectedVisibleCells = Nothing
            End If
        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Friend Function GetSelectedVisibleCellCount() As Integer
        ' Counts cells that are both visible and selected through GetCellCount with combined state
        ' flags, without building the list.
        Return GetCellCount(DataGridViewElementStates.Visible Or DataGridViewElementStates.Selected)
    End Function

    Friend ReadOnly Property SelectedVisibleCells() As List(Of DataGridViewCell)
        Get
            If m_SelectedVisibleCells Is Nothing Then
                m_SelectedVisibleCells = New List(Of DataGridViewCell)
                ' When every cell is visible, the count with no state filter equals the visible
                ' count and SelectedCells is copied as it is; otherwise each selected cell's
                ' Visible is checked. Callers get the cached list itself, so one that changes the
                ' selection while looping over it must copy it first.
                If GetCellCount(DataGridViewElementStates.None) = GetCellCount(DataGridViewElementStates.Visible) Then
                    m_SelectedVisibleCells.AddRange(SelectedCells.Cast(Of DataGridViewCell))
                Else
                    For Each cell As DataGridViewCell In SelectedCells
                        If cell.Visible Then
                            m_SelectedVisibleCells.Add(cell)
                        End If
                    Next
                End If
            End If
            Return m_SelectedVisibleCells
        End Get
    End Property

#End Region 'Column Filter


#Region "Events for Data Paste"

    ''' <param name="sender">May not be this datagridview</param>
    Public Event CellBeginPaste(sender As Object, e As DataGridViewCellCancelEventArgs)
    ''' <summary>
    ''' Raised by PasteStringIntoCell for each cell that passed CellBeginPaste; Cancel refuses the
    ''' value for that cell, and CancelAll does the same.
    ''' </summary>
    Public Event CellPasteValidating(sender As Object, e As CellPasteValidatingEventArgs)
    Public Event CellEndPaste(sender As Object, e As DataGridViewCellEventArgs)
    ''' <summary>
    ''' Raised once per paste or fill-with-value-free paste operation by PasteFromClipBoard and
    ''' PasteFromStringArray, after EndEdit, with every cell that reached validation.
    ''' </summary>
    Public Event CellsPasted(sender As Object, e As CellsPastedEventArgs)

#Region "Protected Overriding Methods"
    ''' <summary>
    ''' Each On method raises its event with this grid as sender, so a subclass can override it to
    ''' act before the handlers or in their place.
    ''' </summary>
    Protected Overridable Sub OnCellBeginPaste(e As DataGridViewCellCancelEventArgs)
        ' e.cancel = user specifies
        ' cell specific e.ColumnIndex
        RaiseEvent CellBeginPaste(Me, e)
    End Sub
    Protected Overridable Sub OnCellPasteValidating(e As CellPasteValidatingEventArgs)
        RaiseEvent CellPasteValidating(Me, e)
    End Sub
    Protected Overridable Sub OnCellEndPaste(e As DataGridViewCellEventArgs)
        ' cell specific e.ColumnIndex
        RaiseEvent CellEndPaste(Me, e)
    End Sub
    Protected Overridable Sub OnCellsPasted(e As CellsPastedEventArgs)
        RaiseEvent CellsPasted(Me, e)
    End Sub
#End Region 'Protected Overriding Methods

    ''' <param name="sender">this datagridview</param>
    Public Event CellButtonClick(sender As DataGridView, e As DataGridViewCellEventArgs)
    ''' <summary>
    ''' Called from OnCellContentClick for clicks on button column cells only.
    ''' </summary>
    Protected Overridable Sub OnCellButtonClick(e As DataGridViewCellEventArgs)
        RaiseEvent CellButtonClick(Me, e)
    End Sub

#End Region 'Events for Data Paste

#Region "Events for Context Menus"

    ''' <summary>
    ''' Raised by the context menu handlers below once the matching operation has run.
    ''' </summary>
    Public Event CellsPastedThroughContextMenu(sender As Object)
    Protected Overridable Sub OnCellsPastedThroughContextMenu()
        RaiseEvent CellsPastedThroughContextMenu(Me)
    End Sub

    ''' <summary>
    ''' The copy item raises this event or CellCopyThroughContextMenuUnsuccessful, according to
    ''' CopySelectedCellsToClipboard's result.
    ''' </summary>
    Public Event CellsCopiedThrougContextMenu(sender As Object)
    Protected Overridable Sub OnCellsCopiedThrougContextMenu()
        RaiseEvent CellsCopiedThrougContextMenu(Me)
    End Sub

    Public Event CellCopyThroughContextMenuUnsuccessful(sender As Object)
    Protected Overridable Sub OnCellCopyThroughContextMenuUnsuccessful()
        RaiseEvent CellCopyThroughContextMenuUnsuccessful(Me)
    End Sub

    ''' <summary>
    ''' Raised after FillValuesDown returns, including when it stopped early with a message.
    ''' </summary>
    Public Event CellsFilledDownThroughContextMenu(sender As Object)
    Protected Overridable Sub OnCellsFilledDownThroughContextMenu()
        RaiseEvent CellsFilledDownThroughContextMenu(Me)
    End Sub

    ''' <summary>
    ''' Raised after FillMultipleCellsWithValue returns, whether or not values were written.
    ''' </summary>
    Public Event CellsFilledWithValueThroughContextMenu(sender As Object)
    Protected Overridable Sub OnCellsFilledWithValueThroughContextMenu()
        RaiseEvent CellsFilledWithValueThroughContextMenu(Me)
    End Sub
    ''' <summary>
    ''' Raised before the built-in insert; a handler that sets Handled takes over the insert, and
    ''' RowInsertedThroughContextMenu is then not raised.
    ''' </summary>
    Public Event RowInsertThroughContextMenuClicked(sender As Object, e As System.ComponentModel.HandledEventArgs)
    Protected Overridable Sub OnRowInsertThroughContextMenuClicked(e As System.ComponentModel.HandledEventArgs)
        RaiseEvent RowInsertThroughContextMenuClicked(Me, e)
    End Sub

    Public Event RowInsertedThroughContextMenu(sender As Object, newRowIndex As Integer)
    Protected Overridable Sub OnRowInsertedThroughContextMenu(newRowIndex As Integer)
        RaiseEvent RowInsertedThroughContextMenu(Me, newRowIndex)
    End Sub

    ''' <summary>
    ''' Raised before the built-in delete; setting Handled skips DeleteAllRowsInSelection and
    ''' RowsDeletedThroughContextMenu.
    ''' </summary>
    Public Event RowsDeleteThroughContextMenuClicked(sender As Object, e As System.ComponentModel.HandledEventArgs)
    Protected Overridable Sub OnRowsDeleteThroughContextMenuClicked(e As System.ComponentModel.HandledEventArgs)
        RaiseEvent RowsDeleteThroughContextMenuClicked(Me, e)
    End Sub
    Public Event RowsDeletedThroughContextMenu(sender As Object)
    Protected Overridable Sub OnRowsDeletedThroughContextMenu()
        RaiseEvent RowsDeletedThroughContextMenu(Me)
    End Sub
    ''' <summary>
    ''' Raised from the menu strip's Opening event; a handler can set Cancel to keep the menu closed
    ''' or change its items first.
    ''' </summary>
    Public Event BuiltinContextMenuStripOpening(sender As Object, e As System.ComponentModel.CancelEventArgs)
    Protected Overridable Sub OnBuiltinContextMenuStripOpening(e As System.ComponentModel.CancelEventArgs)
        RaiseEvent BuiltinContextMenuStripOpening(Me, e)
    End Sub

#End Region 'Events for Context Menus

#Region "Context Menu"

    Private Sub DGVContextMenuStrip_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles DGVContextMenuStrip.Opening
        Try
            OnBuiltinContextMenuStripOpening(e)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Friend Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click, CopyWithHeadersToolStripMenuItem.Click
        Try
            ' Both copy items share this handler; the sender decides header inclusion, and plain
            ' Copy passes False rather than Nothing, so it leaves headers out even when every cell
            ' is selected.
            Dim IncludeHeaders As Boolean = sender Is CopyWithHeadersToolStripMenuItem
            If CopySelectedCellsToClipboard(IncludeHeaders) Then
                OnCellsCopiedThrougContextMenu()
            Else
                OnCellCopyThroughContextMenuUnsuccessful()
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Friend Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        Try
            ' CellsPastedThroughContextMenu is raised only when the paste went ahead.
            If PasteFromClipBoard() Then
                OnCellsPastedThroughContextMenu()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Friend Sub FillDownToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FillDownToolStripMenuItem.Click
        Try
            FillValuesDown()
            OnCellsFilledDownThroughContextMenu()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Friend Sub FillMultipleCellsWithValueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FillWithValueToolStripMenuItem.Click
        Try
            FillMultipleCellsWithValue()
            OnCellsFilledWithValueThroughContextMenu()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Friend Overridable Sub InsertRowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertRowToolStripMenuItem.Click
        Try
            Dim event_e As New System.ComponentModel.HandledEventArgs
            OnRowInsertThroughContextMenuClicked(event_e)
            If Not event_e.Handled Then
                ' Inserts at the current row with InsertNewRow, so the new row appears above the
                ' current row rather than below it.
                Dim newRowIndex As Integer = InsertNewRow()
                OnRowInsertedThroughContextMenu(newRowIndex)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Friend Sub DeleteRowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteRowToolStripMenuItem.Click
        Try
            Dim event_e As New System.ComponentModel.HandledEventArgs
            OnRowsDeleteThroughContextMenuClicked(event_e)
            If Not event_e.Handled Then
                ' Deletes every row holding a selected visible cell, not only whole selected rows.
                DeleteAllRowsInSelection()
                OnRowsDeletedThroughContextMenu()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region 'Context Menu


#Region "Import/Export Column Data"

    Public Sub SetColumnDataFromArray(ByVal columnIndex As Integer, ByVal sourceArray As Object())
        ' Writes sourceArray down the column from row 0. With AllowUserToAddRows, RowCount is
        ' raised so the array fits and one empty row stays at the end; without it, extra items are
        ' dropped. Example: 5 values and RowCount 3 give RowCount 6, rows 0-4 filled. RowCount can
        ' only be set on a grid that is not data-bound.
        If sourceArray Is Nothing Then Exit Sub

        Dim lastArrayIndex As Integer = sourceArray.GetUpperBound(0)
        If AllowUserToAddRows Then
            If lastArrayIndex >= RowCount - 1 Then
                ' We need at least one more empty row at the end of the control.
                RowCount = lastArrayIndex + 2
            End If
        ElseIf lastArrayIndex >= RowCount Then
            ' We have more data than we have rows for, so use the available rows only.
            lastArrayIndex = RowCount - 1
        End If
        For i As Integer = 0 To lastArrayIndex
            Item(columnIndex, i).Value = sourceArray(i)
        Next i
    End Sub

    Public Function GetColumnDataAsStringArray(ByVal columnIndex As Integer) As String()
        ' A pending edit is committed first so the value being typed is included.
        If IsCurrentCellDirty Then EndEdit()

        Dim lastRowIndex As Integer
        If AllowUserToAddRows Then
            lastRowIndex = RowCount - 2
        Else
            lastRowIndex = RowCount - 1
        End If
        ' The placeholder row is left out, and an empty grid gives a zero-length array because Dim
        ' result(-1) declares no elements; CStr turns a Nothing value into Nothing. Example:
        ' RowCount 4 with the placeholder gives 3 strings.
        Dim result(lastRowIndex) As String
        For i As Integer = 0 To lastRowIndex
            result(i) = CStr(Item(columnIndex, i).Value)
        Next i
        Return result
    End Function

    Public Function GetColumnDataAsObjectArray(ByVal columnIndex As Integer) As Object()
        If IsCurrentCellDirty Then EndEdit()

        Dim lastRowIndex As Integer
        If AllowUserToAddRows Then
            lastRowIndex = RowCount - 2
        Else
            lastRowIndex = RowCount - 1
        End If
        ' Same row range as GetColumnDataAsStringArray, but the cell values are returned
        ' unconverted.
        Dim result(lastRowIndex) As Object
        For i As Integer = 0 To lastRowIndex
            result(i) = Item(columnIndex, i).Value
        Next i
        Return result
    End Function

#End Region 'Import/Export Column Data

#Region "Column Header Sort State"

    Public Sub SetColumnsSortState( _
ByVal sortMode As DataGridViewColumnSortMode)
        ' Applies one sort mode to every column, for example NotSortable so header clicks no
        ' longer sort.
        For Each column As DataGridViewColumn In Columns
            column.SortMode = sortMode
        Next column
    End Sub

#End Region 'Column Header Sort State

#Region "Table Name Checks and Incrementing"

    ''' <summary>
    ''' Checks the name to see if it is unique (including or excluding the object to edit 
    '''   depending) 
    ''' </summary>
    ''' <param name="NameToCheck">New name being checked</param>
    ''' <param name="ParentRun">Parent run object containing the 
    '''  object to edit on this form</param>
    '''<param name="MoreStringsToCheck">More Strings to check of other tables users are working potentially on</param>
    '''<param name = "DuplicateTypeToCheck"></param>
    '''<param name = "IncrementNameIfNotUnique"></param>
    '''<remarks>This function checks the new name of a table against the parent run,
    ''' if it is editing the table then it checks the name against the parent runs object
    ''' list without including the table being edited.  If it is a new table then it
    ''' checks all table names in the parent run</remarks>
    Public Function TableNameCheck(ByRef NameToCheck As String, _
                    ByVal ParentRun As Model, _
                    Optional ByVal DuplicateTypeToCheck As Type = Nothing, _
                    Optional ByVal MoreStringsToCheck As Specialized.StringCollection = Nothing, _
                    Optional ByVal IncrementNameIfNotUnique As Boolean = False) As Boolean

        ' Returns True when NameToCheck is free. A name is taken when MoreStringsToCheck holds it,
        ' or when ParentRun.NameCheck rejects it with InvalidEntityNameException naming no entity
        ' or one whose exact type is not DuplicateTypeToCheck. With IncrementNameIfNotUnique the
        ' name is changed by NameIncrementedByOne and checked again, recursively until free, and
        ' the final name returns through ByRef; otherwise a message reports the clash and False is
        ' returned.
        Dim TypeOfDuplicationFound As Type = Nothing
        Dim DuplicateFound As Boolean = False

        ' check if name is empty
        If NameToCheck = "" Then
            ' An empty name counts as a duplicate when incrementing, so it is replaced by an
            ' incremented name instead of being refused.
            If IncrementNameIfNotUnique Then
                DuplicateFound = True
            Else
                EvvezoTaskDialog.EvvezoMessageBox.Show("Please enter a valid name", "Run Setup", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If

        'Check if name already exists in list via Strings collection
        If MoreStringsToCheck IsNot Nothing Then
            If MoreStringsToCheck.Contains(NameToCheck) Then
                DuplicateFound = True
                ' Without DuplicateTypeToCheck the message names WorkItem as the type holding the
                ' name.
                TypeOfDuplicationFound = If(DuplicateTypeToCheck, GetType(WorkItem))
            End If
        End If

        'Check if name already exists by trying to add the Name
        If ParentRun IsNot Nothing Then
            Try
                ' A separate variable is passed, so NameToCheck is not changed by whatever
                ' NameCheck does with its argument.
                Dim nameToTest As String = NameToCheck
                ParentRun.NameCheck(nameToTest, Nothing, False)
            Catch ex As InvalidEntityNameException
                If ex.ExistingEntityWithSameName Is Nothing OrElse
                        ex.ExistingEntityWithSameName.GetType IsNot DuplicateTypeToCheck Then
                    DuplicateFound = True
                    If ex.ExistingEntityWithSameName IsNot Nothing Then
                        TypeOfDuplicationFound = ex.ExistingEntityWithSameName.GetType
                    Else
                        TypeOfDuplicationFound = GetType(WorkItem)
                    End If
                End If
            End Try
        End If

        If DuplicateFound Then
            If IncrementNameIfNotUnique Then
                NameToCheck = FUTURES.Core.Utilities.NameIncrementedByOne(NameToCheck)
                ' Each pass tests the newly incremented name against the same sources, so the loop
                ' ends at the first name none of them holds.
                Return TableNameCheck(NameToCheck, ParentRun, DuplicateTypeToCheck, MoreStringsToCheck, True)
            Else
                'Name already exists 
                EvvezoTaskDialog.EvvezoMessageBox.Show("The name '" & NameToCheck & "' is already used by a " & _
                                    TypeOfDuplicationFound.ToString)
                Return False
            End If
        Else
            Return True
        End If

    End Function

#End Region 'Table Name Changes and Incrementing

    Public Function RowIndexOfEntity(ObjectToSearch As Object) As Integer
        ' Index of the first row whose Tag is the very same object, compared by reference, or -1.
        For i As Integer = 0 To RowCount - 1
            If Rows(i).Tag Is ObjectToSearch Then
                Return i
            End If
        Next
        Return -1
    End Function

#Region "Stored Selection"
    ''' <summary>
    ''' Kept by StoreSelection for RestoreSavedSelection; (-1, -1) means no current cell was stored.
    ''' Addresses are plain indexes, so they point at whatever rows and columns hold those positions
    ''' at restore time.
    ''' </summary>
    Private storedCurrentCellAddress As New Point(-1, -1)
    Private storedSelectedCellAddresses As New List(Of Point)
    Private storedSelectedRowIndices As New List(Of Integer)
    Public Shared ReadOnly Property FilteredGlyph As String
        Get
            Return ChrW(&H25C0).ToString
        End Get
    End Property

    Public Sub ClearStoredSelection()
        ' Resets all three stores so a later restore selects nothing and leaves the current cell
        ' alone.
        storedCurrentCellAddress = New Point(-1, -1)
        storedSelectedCellAddresses.Clear()
        storedSelectedRowIndices.Clear()
    End Sub

    ''' <summary>
    ''' The current cell address is stored in both modes. storeAsFullRows saves the rows of every
    ''' selected visible cell, so a partial selection comes back as whole rows; otherwise cell
    ''' addresses are saved along with any whole selected rows.
    ''' </summary>
    Public Sub StoreSelection(storeAsFullRows As Boolean)
        ClearStoredSelection()
        storedCurrentCellAddress = CurrentCellAddress
        If storeAsFullRows Then
            ' we will select each row as rows, not the cells.
            storedSelectedRowIndices.AddRange(GetRowsWithSelectedCells.Select(Function(x) x.Index))
        Else
            storedSelectedCellAddresses.AddRange(SelectedVisibleCells.Select(Function(x) New Point(x.ColumnIndex, x.RowIndex)))
            ' Some full rows may remain selected, in addition to the stored cells
            storedSelectedRowIndices.AddRange(SelectedRows.Cast(Of DataGridViewRow).Select(Function(x) x.Index))
        End If
    End Sub

    Public Sub RestoreSavedSelection(clearStoredValueAfterRestore As Boolean)
        ' Adds the stored rows and cells to whatever is selected now, without clearing first,
        ' skipping addresses outside the current row and column counts, and sets the current cell
        ' last.
        For Each rowIndex As Integer In storedSelectedRowIndices
            If (IsRowIndexValid(rowIndex)) Then
                Rows(rowIndex).Selected = True
            End If
        Next rowIndex

        ' We may need to restore Selections that aren't entire rows along with our currentcell.
        For Each cell As Point In storedSelectedCellAddresses
            ' If it is indeed a valid cell, at the moment it would be because the workitem and outputtable remain intact with category and item the same
            If IsCellAddressValid(cell) Then
                Item(cell.X, cell.Y).Selected = True
            End If
        Next cell

        If IsCellAddressValid(storedCurrentCellAddress) Then
            CurrentCell = Item(storedCurrentCellAddress.X, storedCurrentCellAddress.Y)
        End If
        If clearStoredValueAfterRestore Then ClearStoredSelection()
    End Sub

    Private Function IsRowIndexValid(rowIndex As Integer) As Boolean
        ' True only for 0 <= rowIndex < RowCount, the new-row placeholder included.
        If rowIndex < 0 Then Return False
        If rowIndex < RowCount Then Return True
        Return False
    End Function

    Private Function IsColumnIndexValid(columnIndex As Integer) As Boolean
        ' True only for 0 <= columnIndex < ColumnCount.
        If columnIndex < 0 Then Return False
        If columnIndex < ColumnCount Then Return True
        Return False
    End Function

    Private Function IsCellAddressValid(cellAddress As Point) As Boolean
        ' Point.X is the column and Point.Y the row, as StoreSelection saves them.
        If IsRowIndexValid(cellAddress.Y) Then Return IsColumnIndexValid(cellAddress.X)
        Return False
    End Function
#End Region
End Class
