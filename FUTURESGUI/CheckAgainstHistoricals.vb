Imports System.ComponentModel
Imports System.Environment
Imports System.Windows.Forms.DataGridView
Imports System.Windows.Forms.DataGridViewCellStyle
Imports System.Windows.Forms.DataGridViewSelectionMode
Imports FUTURES.Core
Imports FUTURES.GUI.FutureBaseModalForm
Imports System.Windows.Forms.DataGridViewAutoSizeColumnMode
Imports Microsoft.VisualBasic.ApplicationServices

Imports Microsoft.VisualBasic

Public Class CheckAgainstHistoricals

    ''' <summary>
    ''' These column names are shared by both source tables. MergedNames is the join key in each.
    ''' </summary>
    Private Structure ColNames
        Const ModelNames As String = "NamesFromModel"
        Const HistNames As String = "NamesFromHist"
        Const MergedNames As String = "MergedNames"
    End Structure

#Region "Member Variables and Structures"
    Private m_parentModel As Model
    Private m_UserEdit As UserEdit
    ''' <summary>
    ''' Holds the number of user edits when the dialog opened. Edits at this index or above belong
    ''' to this dialog.
    ''' </summary>
    Private m_lastUserEditIndexToUndo As Integer
    Private m_DTMerged As DataTable
    Private m_DTfromModel As DataTable
    Private m_DTfromHistorical As DataTable
    Private m_BSforDataTable As BindingSource
#End Region

#Region "Constructor"

    Sub New()
        InitializeComponent()

        FormTools.ApplyOSFont(Me)

        With Me.sdgvMergedData
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .AllowUserToOrderColumns = False
            .RowHeadersVisible = False
        End With

        m_parentModel = frmMainV2.Instance.GetActiveModel(True)

        If m_parentModel IsNot Nothing Then
            Dim dbHistoricalData As DatabaseRun = m_parentModel.HistoricalSpectre

            m_DTfromHistorical = GetHistoricDataTable(dbHistoricalData)
            m_DTfromModel = GetNamesInModelDataTable()

            'Merge the two data tables
            m_DTMerged = m_DTfromModel
            ' m_DTMerged is the same object as m_DTfromModel, so the merge changes the model table
            ' itself. Rows are joined on the MergedNames primary key. A name found on only one
            ' side keeps a null in the other side's column, and the difference/same filters depend
            ' on those nulls. HistNames is appended as column 2, which gives the 0 = model, 1 =
            ' key, 2 = historical order that the index-based grid handlers assume.
            m_DTMerged.Merge(m_DTfromHistorical, False, MissingSchemaAction.AddWithKey)

            'Bind the merged data table to the datagridview
            m_BSforDataTable = New BindingSource
            m_BSforDataTable.DataSource = m_DTMerged
            sdgvMergedData.DataSource = m_BSforDataTable

            'we need to sort here because new names added (via business plan vw) do not get added in same order as in db
            m_BSforDataTable.Sort = ColNames.MergedNames

            FormatTheDataGridView()

            If dbHistoricalData IsNot Nothing Then
                Me.sdgvMergedData.Columns(ColNames.HistNames).HeaderText = dbHistoricalData.Name & NewLine & "(loaded on " & dbHistoricalData.DateLastModified.ToFUTUREStoredDateFormat & ")"
            Else
                Me.sdgvMergedData.Columns(ColNames.HistNames).HeaderText = "Historical Data Not Found"
            End If

            '#6493 Fix the name of open run in GUI
            Me.sdgvMergedData.Columns(ColNames.ModelNames).HeaderText = m_parentModel.Name

            ' Setting Checked raises CheckedChanged, which needs m_BSforDataTable to be assigned
            ' already.
            Me.ShowAllOption.Checked = True

            'store id of last existing user edit group
            Me.m_lastUserEditIndexToUndo = m_parentModel.UserEdits.Count
        Else
            'Open Run Not Found
            With Me.sdgvMergedData
                ' The columns are named in the same order as the merged table, so
                ' FormatTheDataGridView finds them by name.
                .ColumnCount = 3 'just so we can add formatting and headers
                .Columns(0).Name = ColNames.ModelNames
                .Columns(1).Name = ColNames.MergedNames
                .Columns(2).Name = ColNames.HistNames
                FormatTheDataGridView()
                .Columns(0).HeaderText = "Open Run Not Found"
                .Columns(2).HeaderText = "Historical Data Not Found"
            End With
        End If
    End Sub

#End Region


#Region "Methods"

    ''' <summary>
    ''' Undoes, newest first, every edit at or above the count recorded when the dialog opened. For
    ''' example, with 5 edits at open and 3 made here, indices 7, 6 and 5 are undone. This requires
    ''' m_parentModel to be set.
    ''' </summary>
    Friend Sub UndoAllUserEdits()
        ' Undo the user edits done in this form
        For i As Integer = m_parentModel.UserEdits.Count - 1 To m_lastUserEditIndexToUndo Step -1
            m_parentModel.UserEdits(i).Undo()
        Next
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            If m_parentModel IsNot Nothing Then

                ' Undo the user edits done in this form
                UndoAllUserEdits()

            End If
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try
            If m_parentModel IsNot Nothing Then
                ' Renames are applied to the wells as each cell is edited. OK keeps them and
                ' Cancel undoes them.
                m_parentModel.RaiseUserActionCompletedEvent(Me)
            End If
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Update the cell's ReadOnly property and background color
    ''' </summary>
    Private Sub UpdateCellDisplay(ByVal xCell As DataGridViewCell, ByVal Enabled As Boolean)
        ' A read-only column stays read-only whatever Enabled is. Only the cell colour changes.
        If Not xCell.OwningColumn.ReadOnly Then
            xCell.ReadOnly = Not Enabled
        End If
        If Enabled Then
            xCell.Style.BackColor = Color.FromKnownColor(KnownColor.Window)
        Else
            xCell.Style.BackColor = Color.LightGray
        End If
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            Me.sdgvMergedData.CopySelectedCellsToClipboard(Nothing)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        Try
            Me.sdgvMergedData.PasteFromClipBoard(True)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        On Error Resume Next

        Dim xgrid As EvvezoDataGridView = Me.sdgvMergedData
        CopyToolStripMenuItem.Enabled = True
        Dim xCell As DataGridViewCell
        If xgrid.SelectedCells.Count = 1 Then
            If System.Windows.Forms.Clipboard.ContainsText Then
                xCell = xgrid.SelectedCells(0)
                ' Paste goes only into a non-empty model-name cell, the same rule CellBeginEdit
                ' enforces for typing.
                If Len(xCell.Value.ToString) > 0 AndAlso xCell.OwningColumn.Name = ColNames.ModelNames Then PasteToolStripMenuItem.Enabled = True Else PasteToolStripMenuItem.Enabled = False
            Else
                PasteToolStripMenuItem.Enabled = False
            End If
        Else
            PasteToolStripMenuItem.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Handle the checked changed event for the radio buttons, using a Filter on the BindingSource to filter the DataTable
    ''' </summary>
    Private Sub ShowOption_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ShowAllOption.CheckedChanged, ShowDiffOption.CheckedChanged, ShowSameOption.CheckedChanged
        Try
            If m_BSforDataTable Is Nothing Then Exit Sub
            If ShowDiffOption.Checked Then
                ' After a rename, the old row's model side is set to DBNull, so that row counts as
                ' a difference here.
                m_BSforDataTable.Filter = "([" & ColNames.ModelNames & "] IS NULL) OR ([" & ColNames.HistNames & "] IS NULL)"
            ElseIf ShowSameOption.Checked Then
                m_BSforDataTable.Filter = "([" & ColNames.ModelNames & "] IS NOT NULL) AND ([" & ColNames.HistNames & "] IS NOT NULL)"
            Else
                m_BSforDataTable.RemoveFilter()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


#End Region

#Region "Helpers"

    ''' <summary>
    ''' With no historical data, this still returns the two-column schema. The merge then adds the
    ''' HistNames column, and every model name shows as a difference.
    ''' </summary>
    Private Function GetHistoricDataTable(ByVal dbHistoricalData As DatabaseRun) As DataTable
        'Get the well names from the historical data base
        Dim DTHistoric As New DataTable
        With DTHistoric.Columns
            .Add(ColNames.MergedNames, GetType(System.String))
            .Add(ColNames.HistNames, GetType(System.String)) 'this column will be displayed in the datagridview
        End With
        ' The primary key lets Merge join rows and lets Rows.Find look up names.
        DTHistoric.PrimaryKey = {DTHistoric.Columns(ColNames.MergedNames)} 'set the primary key to wells

        Dim WellNamesFromHisorical As IEnumerable(Of KeyValuePair(Of String, String))
        If dbHistoricalData IsNot Nothing Then
            WellNamesFromHisorical = dbHistoricalData.EntitiesWithProfiles 'these are well names of different case keeping only the first found
            'Add the wells from the historical database
            For Each well As KeyValuePair(Of String, String) In WellNamesFromHisorical
                ' A repeated key here would throw, because MergedNames is the primary key.
                DTHistoric.Rows.Add(well.Key, well.Key)
            Next
        End If

        Return DTHistoric
    End Function

    Private Function GetNamesInModelDataTable() As DataTable
        'Get names from the model
        Dim DTModelNames As New DataTable
        With DTModelNames.Columns
            .Add(ColNames.ModelNames, GetType(System.String)) 'this column will be displayed in the datagridview
            .Add(ColNames.MergedNames, GetType(System.String))
        End With
        DTModelNames.PrimaryKey = {DTModelNames.Columns(ColNames.MergedNames)} 'set the primary key to wells

        Dim modelWellName As String

        For Each modelWell As Well In m_parentModel.WellElements()
            modelWellName = modelWell.Name

            ' MergedNames is the primary key, so two wells whose names differ only by case make
            ' Rows.Add throw a ConstraintException. DataTable comparisons are case-insensitive by
            ' default.
            DTModelNames.Rows.Add(modelWellName, modelWellName)
        Next

        Return DTModelNames
    End Function

#End Region

#Region "DataGridView"

    Private Sub FormatTheDataGridView()

        'Create a cell style for hiding the sort glyph
        Dim StyleHideSortGlyph As DataGridViewCellStyle = New DataGridViewCellStyle(Me.sdgvMergedData.DefaultCellStyle)
        ' Text colour equals background colour, including when selected, so the key column's
        ' values stay invisible while the column keeps the sort.
        StyleHideSortGlyph.ForeColor = StyleHideSortGlyph.BackColor
        StyleHideSortGlyph.SelectionForeColor = StyleHideSortGlyph.SelectionBackColor

        With Me.sdgvMergedData.Columns

            'Hide the MergetNames column
            With .Item(ColNames.MergedNames)
                .DefaultCellStyle = StyleHideSortGlyph
                .ReadOnly = True
                .HeaderText = ""
                .Width = 30
                .Resizable = DataGridViewTriState.False
            End With

            'make the Historical Data read only
            With .Item(ColNames.HistNames)
                .ReadOnly = True
                .AutoSizeMode = Fill
            End With

            .Item(ColNames.ModelNames).AutoSizeMode = Fill
        End With
    End Sub

    Private Sub sdgvMergedData_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sdgvMergedData.SelectionChanged
        Try
            ' Column 1 is the hidden key column. Selecting a cell there selects the whole row
            ' instead.
            If Me.sdgvMergedData.SelectedCells.Count = 1 AndAlso Me.sdgvMergedData.SelectedCells(0).ColumnIndex = 1 Then
                Me.sdgvMergedData.Rows(Me.sdgvMergedData.SelectedCells(0).RowIndex).Selected = True
            End If
        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty model cell means the name exists only in the historical data, so there is no model
    ''' well to rename.
    ''' </summary>
    Private Sub sdgvMergedData_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles sdgvMergedData.CellBeginEdit
        Try
            'Don't allow empty cells in the first column, the only one that is editable
            If e.ColumnIndex = 0 _
                AndAlso String.IsNullOrEmpty(sdgvMergedData.Item(e.ColumnIndex, e.RowIndex).Value.ToString) Then
                e.Cancel = True
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Renames the model well, then moves the model name between rows. For example, renaming W1 to
    ''' W2 when the historical data holds both leaves the W1 row with only its historical name, and
    ''' the W2 row becomes a match.
    ''' </summary>
    Private Sub sdgvMergedData_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles sdgvMergedData.CellEndEdit
        Try
            'get the new name
            Dim newName As String = sdgvMergedData.Item(e.ColumnIndex, e.RowIndex).Value.ToString
            'Meant to save the old name with user edit
            Dim mergedName As String = sdgvMergedData.Item(ColNames.MergedNames, e.RowIndex).Value.ToString
            'record the edit with user edit object
            If frmMainV2.Instance.GetActiveModel(True) IsNot Nothing Then
                Dim well As Well = frmMainV2.Instance.GetActiveModel(True).WellSegmentFoundFromName(mergedName, True)
                m_UserEdit = New UserEdit(well)

                'the following makes this user edit change appear changing an existing element- it seems to be enough to reset the NewlyCreatedEntity flag
                m_UserEdit.NewlyCreatedEntityFlag = False 'This forces the name change to be reported without the undone name being removed

                ' The undo group is submitted before the name is changed, so it captures the old
                ' name. Swapping these two steps would record the new name as the state to
                ' restore.
                m_UserEdit.SubmitGroupToDbForUndoChanges()
                well.Name = newName

                'the following gets set before other values, so we set it to last name (i.e. the new one) again so the undone edit has it's end name
                m_UserEdit.NewObjectName = newName 'newName is the same as mergedName if no change was applied in the datagridview
                m_UserEdit.TimeAtEndOfEdit = Now()
            End If

            ' The old key row is deleted if nothing historical matches it. Otherwise only its
            ' model side is cleared, so the historical name stays listed as a difference.
            Dim dataRowMergedName As DataRow = Me.m_DTMerged.Rows.Find(mergedName)

            If String.IsNullOrEmpty(dataRowMergedName.Item(ColNames.HistNames).ToString) Then
                dataRowMergedName.Delete()
            Else
                dataRowMergedName.Item(ColNames.ModelNames) = DBNull.Value
            End If

            Dim DataRowNewName As DataRow = Me.m_DTMerged.Rows.Find(newName)
            If DataRowNewName Is Nothing Then
                DataRowNewName = m_DTMerged.NewRow()
                DataRowNewName.Item(ColNames.MergedNames) = newName
                DataRowNewName.Item(ColNames.ModelNames) = newName
                m_DTMerged.Rows.Add(DataRowNewName)
            Else
                DataRowNewName.Item(ColNames.ModelNames) = newName
            End If

            ' This commits deleted and added rows, so later Find calls and the BindingSource sort
            ' and filter see the final table.
            m_DTMerged.AcceptChanges()

            Me.m_BSforDataTable.ResetBindings(False)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub sdgvMergedData_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles sdgvMergedData.CellValidating
        Try

            ' Only column 0, the model names, is checked. The other columns are read-only.
            If e.ColumnIndex > 0 Then 'not allowed to edit column 1
                Exit Sub
            End If

            'No change in value so exit
            Dim originalName As String = sdgvMergedData.Item(e.ColumnIndex, e.RowIndex).Value.ToString
            Dim newName As String = e.FormattedValue.ToString
            ' An empty original value skips the no-change test, so the new name still goes through
            ' NameCheck.
            If String.IsNullOrEmpty(originalName) Then
                ' Must have not be initially null, user has just added a name to an empty cell
            ElseIf String.Compare(originalName, newName) = 0 Then
                ' No change in value so exit
                Exit Sub
            End If

            If frmMainV2.Instance.GetActiveModel(True) IsNot Nothing Then

                Try ' function NameCheck will throw an exception if name is invalid or reserved. Catch so that cell won't become invalid (red)
                    frmMainV2.Instance.GetActiveModel(True).NameCheck(newName, Nothing, False)
                Catch ex As Exception
                    ' For these two error numbers, the message is shown and e.Cancel keeps the
                    ' editor open until the user enters a name that passes. Any other error is
                    ' rethrown to the outer handler.
                    If Err.Number = 7000 OrElse Err.Number = 7020 Then
                        EvvezoTaskDialog.EvvezoMessageBox.Show(Err.Description, "FUTURES Name Check", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        e.Cancel = True
                    Else
                        Throw
                    End If
                End Try
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

End Class
