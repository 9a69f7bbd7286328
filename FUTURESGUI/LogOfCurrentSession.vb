' Loads log entries from a database into a DataTable, wraps it in one DataView, and binds that
' view to both a standard DataGridView and a Syncfusion grid. ReadLog picks one of two sources:
' entries for the active model's opened run and its child runs, or every session entry from the
' undo database. Both sources share the six-column schema built by GetSessionLogTableSchema. A
' run-name filter and a text filter are kept in two fields and merged into a single RowFilter on
' the shared view. The view is set only by ReadLog, so the filter handlers depend on ReadLog
' having loaded a table first.
Imports System.Drawing.Text
Imports FUTURES.Core
Imports Syncfusion.Data.Extensions
Imports Syncfusion.WinForms.DataGrid.Enums

''' <summary>
''' Form for opening and viewing the application session or current model's Log tables
''' </summary>
''' <remarks></remarks>
Friend Class LogOfCurrentSession
    Inherits FutureBaseModalForm

    ''' <summary>
    ''' Holds the table loaded by the latest ReadLog call, and is replaced on each call.
    ''' </summary>
    Dim xDataTable As DataTable
    ''' <summary>
    ''' Shared by both grids, so one RowFilter narrows both. It stays unset when ReadLog exits
    ''' early.
    ''' </summary>
    Private dv As DataView

    ''' <summary>
    ''' Each of these holds a RowFilter fragment, and an empty value means that filter is off;
    ''' CombinedFilterString joins them.
    ''' </summary>
    Private runFilter As String
    Private textFilter As String

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.LogDataGridView.DoubleBuffered(True)

        Syncfusion.Windows.Forms.SkinManager.SetVisualStyle(sfDataGrid1, "Office2019Colorful")
        ' Because the menu items are created here, assigning them to these handler-bearing fields
        ' is what connects their clicks to OnCopyClicked.
        sfDataGrid1.RecordContextMenu = New ContextMenuStrip
        newCopyToolStripMenuItem = sfDataGrid1.RecordContextMenu.Items.Add("Copy")
        newCopyWithHeadersToolStripMenuItem = sfDataGrid1.RecordContextMenu.Items.Add("Copy with headers")

    End Sub

    Friend Sub ReadLog(ByVal OnlyForCurrentCalculation As Boolean)
        ' read data from database to a table

        Dim sSQLStatement As String
        ' Chooses between the current model's run log and the whole session log.
        If OnlyForCurrentCalculation Then
            Me.Text = "Log of calculation of current profiles"
            Dim currentModel As Model = frmMainV2.Instance.GetActiveModel
            Dim currentDBRun As DatabaseRun = Nothing
            If currentModel IsNot Nothing Then
                currentDBRun = currentModel.DatabaseRunOpenedFrom
            End If

            ' If there is no active model, or the model was not opened from a database run, a
            ' message is shown and the grids are left unbound.
            If currentDBRun IsNot Nothing Then
                xDataTable = ReadLogToDataTable(currentDBRun)
            Else
                EvvezoTaskDialog.EvvezoMsgBox("No log entries found - run 'Save with Calculations' and try again.", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Exit Sub
            End If

        Else
            Me.Text = "Log of current session"
            'Create the SQL statement to send to the database:
            sSQLStatement = "SELECT LogEntries.DateTimeOfEntry, LogEntries.EntryType AS Level, Runs.RunName AS RunName, LogEntries.TimeStepStart, LogEntries.EntityName, LogEntries.TextOfEntry" _
            & " FROM LogEntries" _
            & " LEFT JOIN Runs ON LogEntries.Run = Runs.Run" _
            & " ORDER BY DateTimeOfEntry DESC"

            'Open the data table from the database:
            xDataTable = FUTUREApplication.Instance.DBForUndoChanges.OpenDataTable(sSQLStatement, GetSessionLogTableSchema)

        End If

        ' Binding both grids to this one view means every filter change applies to both grids.
        Me.dv = New DataView(xDataTable) ' sorted using schema table
        Me.LogDataGridView.DataSource = Me.dv

        ' For example, a stored format of "dd/MM/yyyy" shows entry times as "dd/MM/yyyy
        ' HH:mm:ss.ff", while time steps show the date only. The column names come from the
        ' schema.
        Me.LogDataGridView.Columns("DateTimeOfEntry").DefaultCellStyle.Format = FUTUREApplication.Instance.StoredDateFormat & " HH:mm:ss.ff"
        Me.LogDataGridView.Columns("TimeStepStart").DefaultCellStyle.Format = FUTUREApplication.Instance.StoredDateFormat

        sfDataGrid1.DataSource = dv
        Me.sfDataGrid1.Columns("DateTimeOfEntry").Format = FUTUREApplication.Instance.StoredDateFormat & " HH:mm:ss.ff"
        Me.sfDataGrid1.Columns("TimeStepStart").Format = FUTUREApplication.Instance.StoredDateFormat

    End Sub

    ''' <summary>
    ''' Returns entries for the given run and for runs whose ParentRun is that run, grouped by run
    ''' name with newest entries first. The INNER JOIN drops entries that have no matching run,
    ''' unlike the session query's LEFT JOIN. A null run gives an empty table with the schema.
    ''' </summary>
    Friend Shared Function ReadLogToDataTable(dbRun As DatabaseRun) As DataTable
        If dbRun IsNot Nothing Then
            ' Doubles quotes so the ID stays inside its SQL literal, for example a'b becomes a''b.
            Dim runId As String = Convert.ToString(dbRun.ID).Replace("'", "''")
            Dim sSQLStatement As String = "SELECT LogEntries.DateTimeOfEntry, LogEntries.EntryType AS Level, Runs.RunName AS RunName, LogEntries.TimeStepStart, LogEntries.EntityName, " _
                & "  LogEntries.TextOfEntry FROM LogEntries INNER JOIN Runs ON LogEntries.Run = Runs.Run" _
                & String.Format(" WHERE (Runs.Run = '{0}' OR Runs.ParentRun = '{1}')", runId, runId) _
                & " ORDER BY RunName ASC, DateTimeOfEntry DESC"

            'Open the data table from the database:
            Return dbRun.Database.OpenDataTable(sSQLStatement, GetSessionLogTableSchema)
        Else
            Return GetSessionLogTableSchema()
        End If
    End Function
    ''' <summary>
    ''' Builds the six columns that are passed as the schema to OpenDataTable, so the query's
    ''' aliases must match these names. Only the two date columns are typed DateTime, and the rest
    ''' keep DataColumn's default String type.
    ''' </summary>
    Private Shared Function GetSessionLogTableSchema() As DataTable
        Dim resultTable As New DataTable
        Dim dcThisColumn As DataColumn

        For iColumnIndex As Integer = 0 To 5

            dcThisColumn = New DataColumn
            Select Case iColumnIndex
                Case 0
                    dcThisColumn.ColumnName = "DateTimeOfEntry"
                    dcThisColumn.DataType = GetType(System.DateTime)
                Case 1
                    dcThisColumn.ColumnName = "Level"
                Case 2
                    dcThisColumn.ColumnName = "RunName"
                Case 3
                    dcThisColumn.ColumnName = "TimeStepStart"
                    dcThisColumn.DataType = GetType(System.DateTime)
                Case 4
                    dcThisColumn.ColumnName = "EntityName"
                Case 5
                    dcThisColumn.ColumnName = "TextOfEntry"
            End Select
            resultTable.Columns.Add(dcThisColumn)

        Next
        ' This sort applies to the table's own DefaultView, which is a different object from the
        ' DataView built in ReadLog.
        resultTable.DefaultView.Sort = "DateTimeOfEntry DESC"
        Return resultTable
    End Function

    ''' <summary>
    ''' Sizes columns to their content, then lets TextOfEntry fill the remaining width without
    ''' shrinking below its content width. Errors are ignored here, for example when no columns were
    ''' bound.
    ''' </summary>
    Private Sub LogOfCurrentSession_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            Me.LogDataGridView.AutoResizeColumns()
            With Me.LogDataGridView.Columns("TextOfEntry")
                .MinimumWidth = .Width
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        Catch
        End Try
    End Sub

    Private Sub ExitButton_Click(eventSender As Object, eventArgs As EventArgs) Handles ExitButton.Click
        Try
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    'Copies a selected cell (or row of cells) from the DataGridView so they can be pasted into other programs (e.g. Excel)
    Private Sub CopyToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CopyWithHeadersToolStripMenuItem.Click, CopyToolStripMenuItem.Click
        Try
            ' The sender tells which of the two menu items raised the shared handler.
            If sender Is CopyToolStripMenuItem Then 'Don't copy with headers
                Me.LogDataGridView.CopySelectedCellsToClipboard(False)
            Else 'Copy with headers
                Me.LogDataGridView.CopySelectedCellsToClipboard(True)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' For example, "[RunName] = 'A'" plus a text filter gives "[RunName] = 'A' AND (...)". The
    ''' parentheses keep the text filter's ORs from binding looser than the AND.
    ''' </summary>
    Private ReadOnly Property CombinedFilterString As String
        Get
            If Len(runFilter) > 0 Then
                If Len(textFilter) > 0 Then
                    Return runFilter & " AND (" & textFilter & ")"
                Else
                    Return runFilter
                End If
            Else
                Return textFilter
            End If
        End Get
    End Property

    ''' <summary>
    ''' Toggles filtering to the run of the DataGridView's current row. Without a current row,
    ''' nothing changes.
    ''' </summary>
    Private Sub ByCurrentRunIDToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ByCurrentRunIDToolStripMenuItem.Click
        Try
            If Me.LogDataGridView.CurrentRow Is Nothing Then Exit Sub
            ByCurrentRunIDToolStripMenuItem.Checked = Not ByCurrentRunIDToolStripMenuItem.Checked
            If ByCurrentRunIDToolStripMenuItem.Checked = True Then
                ' Doubling quotes keeps a run name that contains an apostrophe valid inside the
                ' filter literal.
                runFilter = "[RunName] = '" & Replace(CStr(Me.LogDataGridView.CurrentRow.Cells("RunName").Value), "'", "''") & "'"
            Else
                runFilter = String.Empty
            End If

            dv.RowFilter = CombinedFilterString
        Catch
            ' Any failure in building or applying the filter clears every filter and both
            ' checkmarks.
            ResetFilters()
        End Try
    End Sub
    Private Sub ToolStripTextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox1.KeyDown
        Try
            ' The text filter is applied only on Enter, and a blank box turns it off.
            If e.KeyCode = Keys.Enter Then
                If String.IsNullOrWhiteSpace(ToolStripTextBox1.Text) Then
                    textFilter = String.Empty
                    TextToolStripMenuItem.Checked = False
                Else
                    Dim searchText As String = Replace(ToolStripTextBox1.Text, "'", "''")
                    ' Matches the text as a substring of the entry text, the level or the entity
                    ' name.
                    textFilter = "([TextOfEntry] LIKE '%" & searchText & "%') OR ([Level] LIKE '%" & searchText & "%') OR ([EntityName] LIKE '%" & searchText & "%')"
                    TextToolStripMenuItem.Checked = True
                End If
                dv.RowFilter = CombinedFilterString
            End If
        Catch
            ResetFilters()
        End Try

    End Sub

    Private Sub ClearFiltersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearFiltersToolStripMenuItem.Click
        Try
            Me.ResetFilters()
        Catch
            'nothing - probably grid is empty.
        End Try
    End Sub
    ''' <summary>
    ''' Empties both fragments so the view shows all rows again, then unchecks both filter menu
    ''' items.
    ''' </summary>
    Private Sub ResetFilters()
        runFilter = String.Empty
        textFilter = String.Empty
        dv.RowFilter = CombinedFilterString
        ByCurrentRunIDToolStripMenuItem.Checked = False
        TextToolStripMenuItem.Checked = False
    End Sub

    ''' <summary>
    ''' Sets the Syncfusion grid's copy option before every copy, because both menu items share that
    ''' setting.
    ''' </summary>
    Private Sub OnCopyClicked(sender As Object, e As EventArgs) Handles newCopyToolStripMenuItem.Click, newCopyWithHeadersToolStripMenuItem.Click
        Try
            If sender Is newCopyToolStripMenuItem Then
                sfDataGrid1.CopyOption = CopyOptions.CopyData
            Else
                sfDataGrid1.CopyOption = CopyOptions.CopyData Or CopyOptions.IncludeHeaders
            End If
            sfDataGrid1.ClipboardController.Copy()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
