Public Class EditSpreadsheetExportForm

    Private m_Run As Core.Model
    Private m_EntitiesWithProfiles As Generic.List(Of Core.EntityInModelWithForecastProfile)

    Public Sub New(ParentRun As Core.Model)
        Me.InitializeComponent()

        ApplyOSFont(Me)

        With SdgvSpreadsheetExports
            .DoubleBuffered(True)
            .AllowPasteToAddNewRows = True
            .IsBuiltInContextMenuEnabled = True
            .AutoCommitBrowseDialogOnChange = True
            .AutoCommitCheckBoxOnChange = True
            .AutoCommitComboBoxOnChange = True
            .AutoDropDownComboBoxOnBeginEdit = True
        End With

        'set our local value to the parent Run
        m_Run = ParentRun
        ' This list is taken once when the form is built. The entity combo box and the default
        ' entity both come from it.
        m_EntitiesWithProfiles = m_Run.GetAllEntityInModelWithForecastProfile
    End Sub

#Region " Spreadsheet Exports Tab Code "

    Private Sub EditSpreadsheetExportForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            'setup the spreadsheet export table
            SetUpColumns()

            'get the list of combo box items
            SetUpComboBoxes()

            'set the number of spreadsheet exports
            If m_Run.SpreadsheetExports.Count > 0 Then
                ' Adding rows raises RowsAdded, which writes the defaults into each row.
                ' ReadRowDataFromEntity then overwrites them with the stored values.
                SdgvSpreadsheetExports.Rows.Add()
                ' One row plus Count - 1 copies of row 0 gives one row per export. For example, 3
                ' exports gives 1 + 2 rows.
                If m_Run.SpreadsheetExports.Count > 1 Then SdgvSpreadsheetExports.Rows.AddCopies(0, m_Run.SpreadsheetExports.Count - 1)

                'loop through all rows and set values, try to catch all the errors and provide info about the row that fails.
                Dim xEntity As Core.EntityInModel
                For i As Integer = 0 To m_Run.SpreadsheetExports.Count - 1
                    xEntity = m_Run.SpreadsheetExports.Item(i)
                    ' A failing export is reported without stopping the loop, so the other rows
                    ' still load.
                    Try
                        ReadRowDataFromEntity(SdgvSpreadsheetExports.Rows(i), xEntity)
                    Catch ex As Exception
                        ErrorsFromGUI(False, ex, "", Nothing)
                    End Try
                Next
            End If

            'initiate the add/del/mv buttons
            RefreshSSEButtons()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SetUpColumns()
        Dim xCol As DataGridViewColumn = Nothing
        Dim xFileCol As DataGridViewColumn = Nothing

        ' Columns are created in this fixed order. Case 6 must come before 7 and 8 because the
        ' range columns read xFileCol. IsNameOk reads names from column 0, and DefaultValues fills
        ' columns by position.
        For i As Integer = 1 To 8
            Select Case i
                Case 1 'SSE name
                    xCol = New DataGridViewTextBoxColumn
                    With xCol
                        .Name = "SSENameColumn"
                        .HeaderText = "Name"
                    End With
                Case 2 'enabled
                    xCol = New DataGridViewCheckBoxColumn
                    With xCol
                        .Name = "SSEEnabledColumn"
                        .HeaderText = "Enabled"
                    End With
                Case 3 'forecast
                    xCol = New DataGridViewComboBoxColumn
                    With xCol
                        .Name = "SSEForecastColumn"
                        .HeaderText = "Forecast"
                        CType(xCol, DataGridViewComboBoxColumn).DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
                    End With
                Case 4 'entity
                    xCol = New DataGridViewComboBoxColumn
                    With xCol
                        .Name = "SSEEntityColumn"
                        .HeaderText = "Entity"
                        CType(xCol, DataGridViewComboBoxColumn).DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
                    End With
                Case 5 'data type
                    xCol = New DataGridViewComboBoxColumn
                    With xCol
                        .Name = "SSEDataTypeColumn"
                        .HeaderText = "Data Type"
                        CType(xCol, DataGridViewComboBoxColumn).DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
                    End With
                Case 6 'Excel file
                    xCol = New DataGridViewTextBoxBrowseColumn(DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseFile)
                    With xCol
                        .Name = "SSEExcelFileColumn"
                        .HeaderText = "Excel File"
                    End With
                    xFileCol = xCol
                Case 7 'Date Range in the Excel File
                    xCol = New DataGridViewTextBoxBrowseColumn(DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseExcelRange)
                    CType(xCol, DataGridViewTextBoxBrowseColumn).SetColumnWithExcelFileAddresses(xFileCol)
                    With xCol
                        .Name = "SSEDateRangeColumn"
                        .HeaderText = "Date Range"
                    End With
                Case 8 'Data Range in the Excel File
                    xCol = New DataGridViewTextBoxBrowseColumn(DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseExcelRange)
                    CType(xCol, DataGridViewTextBoxBrowseColumn).SetColumnWithExcelFileAddresses(xFileCol)
                    With xCol
                        .Name = "SSEDestinationRangeColumn"
                        .HeaderText = "Destination Range"
                    End With
            End Select
            xCol.Resizable = DataGridViewTriState.True
            xCol.SortMode = DataGridViewColumnSortMode.Automatic
            SdgvSpreadsheetExports.Columns.Add(xCol)
            xCol = Nothing
        Next
    End Sub

    Private Sub SetUpComboBoxes()
        Dim xColComboBox As DataGridViewComboBoxColumn

        'get the list of combo box items that will not change with selections
        xColComboBox = CType(SdgvSpreadsheetExports.Columns("SSEForecastColumn"), DataGridViewComboBoxColumn)
        xColComboBox.Sorted = True
        xColComboBox.Items.Clear()
        For Each aFD As Core.ForecastDefinition In m_Run.ForecastDefinitions
            xColComboBox.Items.Add(aFD.Name)
        Next
        ' Forecast and entity lists are sorted. The data type list is not, so it keeps the order
        ' returned by Enum.GetNames.
        xColComboBox.Sorted = True

        'next are the entities, which are currently the same all the time, but will allow for the inclusion of allocation items when they are ready
        xColComboBox = CType(SdgvSpreadsheetExports.Columns("SSEEntityColumn"), DataGridViewComboBoxColumn)
        xColComboBox.Sorted = True
        xColComboBox.Items.Clear()
        Dim aList As New Generic.List(Of String)
        For Each aEntity As Core.EntityInModel In m_EntitiesWithProfiles
            aList.Add(aEntity.Name)
        Next
        xColComboBox.Items.AddRange(aList.ToArray)

        'next are the datatypes
        xColComboBox = CType(SdgvSpreadsheetExports.Columns("SSEDataTypeColumn"), DataGridViewComboBoxColumn)
        xColComboBox.Items.Clear()

        ' These names are what Enum.Parse reads back in WriteRowDataToEntity, so the cell text
        ' must be an exact member name.
        Dim types As String() = [Enum].GetNames(GetType(Core.SpreadsheetInputOrExport.InputTypes))
        For index = 0 To types.GetUpperBound(0) Step 1
            xColComboBox.Items.Add(types(index))
        Next
    End Sub

    Private Sub ReadRowDataFromEntity(xRow As DataGridViewRow, xEntity As Core.EntityInModel)
        Dim aSSE As Core.SpreadsheetExport = CType(xEntity, Core.SpreadsheetExport)
        ' The Tag links the row to its export. Rows without one are treated as new on OK, and
        ' exports with no tagged row are deleted.
        xRow.Tag = aSSE
        With aSSE
            xRow.Cells("SSENameColumn").Value = xEntity.Name
            xRow.Cells("SSEEnabledColumn").Value = .Enabled
            xRow.Cells("SSEForecastColumn").Value = .ParentForecastName
            xRow.Cells("SSEEntityColumn").Value = .SourceEntityName
            xRow.Cells("SSEDataTypeColumn").Value = .InputType.ToString
            xRow.Cells("SSEExcelFileColumn").Value = .SpreadsheetAddress
            xRow.Cells("SSEDateRangeColumn").Value = .DateRange
            xRow.Cells("SSEDestinationRangeColumn").Value = .ExcelRange
        End With
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            ' This is set before Close so the base form can tell an OK or Cancel close from other
            ' closes.
            Me.IsClosingFromOkOrCancelButton = True
            'get the table edits
            RemoveDeletedEntities()

            For Each xRow As DataGridViewRow In SdgvSpreadsheetExports.Rows
                Me.WriteRowDataToEntity(xRow)
            Next

            'end the form with the OK result
            Me.DialogResult = DialogResult.OK

            With m_Run
                .ChangesMadeButNotSaved = True
                .RaiseUserActionCompletedEvent(Me) 'anything changed in the form causes changed to be true
            End With

            Me.Close()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Exports whose row is gone are deleted here. This has to run before the rows are written,
    ''' because rows without a Tag create new exports in WriteRowDataToEntity, and this pass only
    ''' keeps exports that RowIndexOfEntity finds in the grid.
    ''' </summary>
    Private Sub RemoveDeletedEntities()

        Dim NumInCollection As Integer = m_Run.SpreadsheetExports.Count
        Dim rowAt As Integer = 0
        Dim xEntity As Core.SpreadsheetExport
        ' The count is taken before any delete, and rowAt only moves past kept exports. After a
        ' Delete the next export is read at the same index. Example: with A, B, C and B's row
        ' removed, reads are at 0 (A kept), 1 (B deleted), 1 (C kept).
        For il As Integer = 0 To NumInCollection - 1 Step 1
            xEntity = m_Run.SpreadsheetExports(rowAt)
            If SdgvSpreadsheetExports.RowIndexOfEntity(xEntity) = -1 Then
                'it has been deleted
                xEntity.Delete(Nothing)
            Else
                rowAt += 1
            End If
        Next

    End Sub

    Private Sub WriteRowDataToEntity(xRow As DataGridViewRow)

        Dim xEntity As Core.SpreadsheetExport = CType(xRow.Tag, Core.SpreadsheetExport) 'entities have already been deleted so any in the table are supposed to be there

        If xEntity Is Nothing Then
            'no entity has yet been created for this row

            'get the forecast entity
            Dim xFC As Core.ForecastDefinition = m_Run.ForecastFoundFromName(xRow.Cells("SSEForecastColumn").Value)
            ' If no forecast matches the name, the row is logged and skipped, and no export is
            ' created for it.
            If xFC Is Nothing Then
                Core.LogEntry.WriteToLog("Forecast not Found in edit SpreadsheetExport table.", False, m_Run, Core.LogEntryTypes.Input_Error)
                Exit Sub
            End If

            'a new spreadsheet export entity must be created
            xEntity = New Core.SpreadsheetExport(xFC, xRow.Cells("SSENameColumn").Value)

        Else
            xEntity.Name = xRow.Cells("SSENameColumn").Value

        End If

        If xEntity IsNot Nothing Then
            With xEntity
                .Enabled = xRow.Cells("SSEEnabledColumn").Value
                ' This repeats the forecast lookup for existing exports, so renaming the forecast
                ' cell moves an existing export to the other forecast.
                .ParentForecast = m_Run.ForecastFoundFromName(xRow.Cells("SSEForecastColumn").Value)
                .SourceEntity = m_Run.EntityWithProfileFoundFromName(xRow.Cells("SSEEntityColumn").Value) 'This is why we have aggregate forecast profiles
                ' Enum.Parse is case-sensitive and throws on a blank or unknown name. Blank cells
                ' are not checked in CellValidating. An exception here ends the OK handler in its
                ' catch, after deletions and earlier rows have already been applied.
                .InputType = CType([Enum].Parse(GetType(Core.SpreadsheetInputOrExport.InputTypes), (xRow.Cells("SSEDataTypeColumn").Value)), Core.SpreadsheetInputOrExport.InputTypes)
                .SpreadsheetAddress = xRow.Cells("SSEExcelFileColumn").Value
                .DateRange = xRow.Cells("SSEDateRangeColumn").Value
                .ExcelRange = xRow.Cells("SSEDestinationRangeColumn").Value
            End With
        End If

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Me.IsClosingFromOkOrCancelButton = True
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SdgvSpreadsheetExports_SelectionChanged(sender As Object, e As EventArgs) Handles SdgvSpreadsheetExports.SelectionChanged
        Try
            Me.RefreshSSEButtons()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub RefreshSSEButtons()
        AddSSEButton.Enabled = True
        DeleteSSEButton.Enabled = True
        MoveSSEUpButton.Enabled = True
        MoveSSEDownButton.Enabled = True

        ' With no current cell, Delete is disabled and Add stays enabled.
        If SdgvSpreadsheetExports.CurrentCell Is Nothing Then  'nothing is selected
            DeleteSSEButton.Enabled = False
            MoveSSEUpButton.Enabled = False
            MoveSSEDownButton.Enabled = False
            Exit Sub
        End If

        If SdgvSpreadsheetExports.CurrentCell.RowIndex = 0 Then 'first row is selected
            MoveSSEUpButton.Enabled = False
        End If

        If SdgvSpreadsheetExports.CurrentCell.RowIndex = SdgvSpreadsheetExports.RowCount - 1 Then 'last row is selected
            MoveSSEDownButton.Enabled = False
        End If
    End Sub

    Private Sub AddSSEButton_Click(sender As Object, e As EventArgs) Handles AddSSEButton.Click
        Try
            AddNewSSE()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub AddNewSSE()
        SdgvSpreadsheetExports.AddNewRow(Nothing)
    End Sub

    ''' <summary>
    ''' This is evaluated on every read, so RowsAdded gets a fresh name for each row. Each row's
    ''' name is in the grid before the next is computed, so rows added together get distinct names.
    ''' </summary>
    Private ReadOnly Property DefaultValues As Object()
        Get
            ' There are five values, so SetValues fills only the first five columns in
            ' SetUpColumns order (Name to Data Type). The file and range cells start empty.
            Dim para As Object() = New Object(4) {}
            Dim newName As String = "Export_1"
            ' The name is passed ByRef with incrementing on, so TableNameCheck may replace it with
            ' a unique name. With no cell given, every row's name counts as taken.
            Me.IsNameOk(newName, Nothing, True)
            para(0) = newName
            para(1) = True
            ' Item(0) needs at least one forecast definition and one entity with a profile. On an
            ' empty list this throws, and the RowsAdded handler reports it.
            para(2) = m_Run.ForecastDefinitions.Item(0).Name
            para(3) = m_EntitiesWithProfiles.Item(0).Name
            ' GetName returns Nothing if no InputTypes member has the value 0.
            para(4) = [Enum].GetName(GetType(Core.SpreadsheetInputOrExport.InputTypes), 0)
            Return para
        End Get
    End Property

    Private Sub SdgvSpreadsheetExports_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles SdgvSpreadsheetExports.RowsAdded
        Try
            For i As Integer = 0 To e.RowCount - 1
                SdgvSpreadsheetExports.Rows(e.RowIndex + i).SetValues(DefaultValues)
            Next
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DeleteSSEButton_Click(sender As Object, e As EventArgs) Handles DeleteSSEButton.Click
        Try
            SdgvSpreadsheetExports.DeleteAllRowsInSelection()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub MoveUpSSEButton_Click(sender As Object, e As EventArgs) Handles MoveSSEUpButton.Click
        Try
            SdgvSpreadsheetExports.MoveUpAllRowsInSelection()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub MoveDownSSEButton_Click(sender As Object, e As EventArgs) Handles MoveSSEDownButton.Click
        Try
            SdgvSpreadsheetExports.MoveDownAllRowsInSelection()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#Region " Input and export common forms "

    ''' <summary>
    ''' Tests that a spreadsheet export name can be used (is valid)
    ''' </summary>
    ''' <param name="NameToCheck">The string to test for compliance with model naming rules</param>
    ''' <param name="CellToCheck">The cell to test for the string against. If this <paramref name="NameToCheck">NameToCheck</paramref> is equal to the cell name then the column name will be accepted</param>
    ''' <param name="IncrementNameIfNotUnique">If true the NameToCheck will be incremented if it is not unique. Not incrementing is the default. And can be left off the call.</param>
    ''' <returns>True when accepted. When accepted the column name should be used but the row name will be ignored if they are different.</returns>
    Private Function IsNameOk(ByRef NameToCheck As String, CellToCheck As DataGridViewCell, Optional IncrementNameIfNotUnique As Boolean = False) As Boolean
        ' An unchanged name is accepted without checking. For example, a row named "Export_1"
        ' re-validated as "Export_1" returns True at once.
        If CellToCheck IsNot Nothing AndAlso NameToCheck = CStr(CellToCheck.Value) Then Return True 'We need to do this to avoid check to see if the new name is already in the column

        'determine if any are not unique
        Dim NamesHere As New Specialized.StringCollection
        For i As Integer = 0 To SdgvSpreadsheetExports.RowCount - 1
            ' The checked cell's own row is left out, so its old name does not clash with itself.
            ' Example: rows "A" and "B", with row 1 edited to "A", collects only "A" and gives a
            ' duplicate.
            If CellToCheck Is Nothing OrElse CellToCheck.DataGridView IsNot SdgvSpreadsheetExports OrElse i <> CellToCheck.OwningRow.Index Then
                NamesHere.Add(SdgvSpreadsheetExports.Item(0, i).Value)
            End If
        Next

        ' TableNameCheck gets both the grid names and the model, so a name must pass both the grid
        ' and model rules.
        Return SdgvSpreadsheetExports.TableNameCheck(NameToCheck, m_Run, GetType(Core.SpreadsheetExport), NamesHere, IncrementNameIfNotUnique)
    End Function

    Protected Sub sDGVTable_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles SdgvSpreadsheetExports.CellValidating
        Try
            Dim aSDGV As EvvezoDataGridView
            If sender.GetType Is GetType(EvvezoDataGridView) Then
                aSDGV = CType(sender, EvvezoDataGridView)
                Dim aColumn As DataGridViewColumn = aSDGV.Columns(e.ColumnIndex)
            Else
                Exit Sub
            End If

            'skip if there is nothing to check
            If Trim(CStr(e.FormattedValue)) = "" Then Exit Sub

            If Not IsEntryValid(e.FormattedValue, aSDGV, e.ColumnIndex, e.RowIndex) Then
                e.Cancel = True 'causes cursor to return to the invalid cell and it cannot be exited by tabbing, clicking or pressing ENTER.
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles cell validation of text that will be pasted.
    ''' </summary>
    ''' <param name="sender">The data grid view that the pasting is targeting</param>
    ''' <param name="e">The event args that is passed by event to modify.</param>
    ''' <remarks>If the string cannot be parsed then this event is canceled and will force the passed string to be ignored.</remarks>
    Protected Overridable Sub sDGVTable_CellPasteValidating(sender As Object, e As CellPasteValidatingEventArgs) Handles SdgvSpreadsheetExports.CellPasteValidating
        Dim aSDGV As EvvezoDataGridView
        Dim aCell As DataGridViewCell
        Try
            If sender.GetType Is GetType(EvvezoDataGridView) Then
                aSDGV = CType(sender, EvvezoDataGridView)
                aCell = aSDGV(e.ColumnIndex, e.RowIndex)
            End If

            If Me.IsEntryValid(e.ValueForPasting, aSDGV, e.ColumnIndex, e.RowIndex) Then
                ' Only the error text is reset here, so other rules set on the cell are kept.
                aCell.ErrorText = "" 'not using CLear Error here in this case as may undo other restrictions by having other restrictons on the cell
            Else
                ' Cancelling drops this pasted value only. The cell keeps its previous value and
                ' shows the error text.
                e.Cancel = True
                aCell.ErrorText = "Pasted value is invalid and has been ignored."
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Tests to see if a string passed will be a valid imput for the column specified. It accommodates for a request that it should ONLY test if a name is valid
    ''' </summary>
    ''' <param name="ValueToCheck">The string value to check if it can be entered into the cell.</param>
    ''' <param name="DataGridViewTable">The DataGridView that is being used in the test. This allows for a name (Sender) to be passed as the target.</param>
    ''' <param name="ColumnIndex">The index of the column being checked.</param>
    ''' <param name="RowIndex">The Index of the row being checked.</param>
    ''' <remarks>ColumnIndex and RowIndex are sent as indexes in cases such as checking pasting strings into the sdgv.
    ''' This allows for the rules to be properly considered when pasting for the first cell selected as there will be other cells that follow. For this reason
    ''' there must be a pastecolumn function call when pasting with an offset matrix to allow all the columns and rows to be pasted in correctly.</remarks>
    Friend Function IsEntryValid(ValueToCheck As String, DataGridViewTable As DataGridView, ColumnIndex As Integer, RowIndex As Integer) As Boolean
        Select Case DataGridViewTable.Columns(ColumnIndex).Name
            Case "SSEEnabledColumn"
                ' Only text that Boolean.TryParse accepts is allowed. "True" or "false" pass; "1"
                ' or "yes" are rejected.
                If Not Boolean.TryParse(ValueToCheck, Nothing) Then Return False
            Case "SSENameColumn"
                Return IsNameOk(ValueToCheck, SdgvSpreadsheetExports.Item(ColumnIndex, RowIndex))
            Case "SSEForecastColumn", "SSEEntityColumn", "SSEDataTypeColumn"
                Dim ss As DataGridViewComboBoxCell
                ss = CType(DataGridViewTable(ColumnIndex, RowIndex), DataGridViewComboBoxCell)
                ' Values must equal one of the listed items exactly, so forecasts or entities not
                ' in the lists are rejected.
                If Not ss.Items.Contains(ValueToCheck) Then Return False
            ' File and range text is accepted as typed and is not checked against the workbook.
            Case "SSEExcelFileColumn", "SSEDateRangeColumn", "SSEDestinationRangeColumn" 'all strings so they can all be false (or true when they arrive)
            Case Else
        End Select
        Return True
    End Function

#End Region

#End Region

End Class
