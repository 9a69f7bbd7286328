' Lets the user add, delete, reorder, enable and edit the model's difference forecasts in a grid;
' each forecast pairs a Head forecast name with a Base forecast name chosen from the model's
' forecast definitions. On load, CreateColumns builds the columns and fills the combo lists, then
' FillRows writes one row per existing forecast and stores that forecast object in the row's Tag.
' Edits stay in the grid until OK: rows whose forecast is gone cause that forecast to be deleted,
' then every row updates its tagged forecast or creates a new one when it has no Tag. Cancel only
' closes and writes nothing to the model. m_initialising keeps name validation quiet while the
' load fills the grid.
Imports FUTURES.Core
Imports System.Collections.Specialized

Public Class DifferenceForecastsForm

    Inherits EditNonEntityInModelForm

    Private Const thickDivider As Integer = 2
    Dim m_Model As Model
    ''' <summary>
    ''' True only while the Load handler builds and fills the grid, so CellValidating skips name
    ''' checks on the values written there.
    ''' </summary>
    Dim m_initialising As Boolean
    Dim NameColumn As DataGridViewTextBoxColumn
    Dim EnabledColumn As DataGridViewCheckBoxColumn
    Dim HeadForecastColumn, BaseForecastColumn As DataGridViewComboBoxColumn
    Dim DescriptionColumn As DataGridViewTextBoxColumn

    Public Sub New(ParentRun As Model)
        ' This call is required by the designer.
        InitializeComponent()
        ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.
        m_Model = ParentRun
        Me.Text = "Add/Edit Difference Forecasts [" & m_Model.Name & "]"
    End Sub

    Private Sub RunSetUpForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            m_initialising = True
            CreateColumns()
            FillRows()
            m_initialising = False
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub FillRows()
        ' Sizing the grid first makes Rows(index) exist for every forecast before the loop writes
        ' into it.
        dgvForecasts.RowCount = m_Model.DifferenceForecasts.Count

        Dim f As DifferenceForecast
        For index = 0 To m_Model.DifferenceForecasts.Count - 1
            f = m_Model.DifferenceForecasts(index)
            With dgvForecasts.Rows(index)
                ' The Tag links the row back to its forecast; btnOK_Click uses it to tell edited
                ' forecasts from new rows, which have no Tag.
                .Tag = f
                ' Cells(0) and Cells(1) are the Name and Enabled columns, because CreateColumns
                ' adds those two first.
                .Cells(0).Value = f.Name
                .Cells(1).Value = f.Enabled
                ' Combo cells only display values in their Items list, so this relies on
                ' CreateColumns having already added every forecast definition name.
                .Cells("HeadForecast").Value = f.MinuendForecastName
                .Cells("BaseForecast").Value = f.SubtrahendForecastName
                .Cells("Description").Value = f.Remarks.ToString
            End With
        Next

    End Sub

    Private Sub CreateColumns()
        Dim uels = m_Model.UngroupedProjects

        With Me.dgvForecasts

            ' Name
            NameColumn = New DataGridViewTextBoxColumn
            .Columns.Add(NameColumn)
            With NameColumn
                .HeaderText = "Difference Forecasts"
                .Name = "DifferenceForecasts"
                ' Name, Enabled, Head and Base are frozen, so they stay in view when the grid
                ' scrolls sideways past Description.
                .Frozen = True
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            End With

            EnabledColumn = New DataGridViewCheckBoxColumn()
            .Columns.Add(EnabledColumn)
            With EnabledColumn
                .HeaderText = "Enabled"
                .Name = "Enabled"
                .Frozen = True
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                .ToolTipText = "If unticked, no calculations are carried out"
            End With

            ' Difference Forecast Head Forecast
            HeadForecastColumn = New DataGridViewComboBoxColumn
            .Columns.Add(HeadForecastColumn)
            With HeadForecastColumn
                .HeaderText = "Head Forecast"
                .Name = "HeadForecast"
                .Frozen = True
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                .ToolTipText = "The Forecast from which the other (Base) Forecast will be subtracted"
            End With

            ' Difference Forecast Base Forecast
            BaseForecastColumn = New DataGridViewComboBoxColumn
            .Columns.Add(BaseForecastColumn)
            With BaseForecastColumn
                .HeaderText = "Base Forecast"
                .Name = "BaseForecast"
                .Frozen = True
                ' The wider divider after the last frozen column marks the edge between the fixed
                ' columns and the scrolling Description column.
                .DividerWidth = thickDivider
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                .ToolTipText = "The Forecast that will be subtracted from the other (Head) Forecast"
            End With

            ' Difference Forecast Description
            DescriptionColumn = New DataGridViewTextBoxColumn
            .Columns.Add(DescriptionColumn)
            With DescriptionColumn
                .HeaderText = "Description"
                .Name = "Description"
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .MinimumWidth = 100
                ' Fill lets Description take the remaining width, but never less than the
                ' 100-pixel minimum.
                .AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
            End With

            ' Fill the combo box lists for both Head and Base Forecast columns
            For Each forecastDefinition In m_Model.ForecastDefinitions
                HeadForecastColumn.Items.Add(forecastDefinition.Name)
                BaseForecastColumn.Items.Add(forecastDefinition.Name)
            Next

            .AutoResizeColumns()
        End With
    End Sub

    Private Sub dgvRunSetup_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvForecasts.CellValidating
        Try
            ' During loading the names come from the model and are not checked again.
            If m_initialising Then Exit Sub

            ' An extra check on the actual name cell?
            With dgvForecasts
                ' Only the name column is validated; the other columns hold combo choices, check
                ' boxes or free text.
                If e.ColumnIndex = 0 Then
                    Dim NewName = e.FormattedValue.ToString
                    ' Setting Cancel leaves the cell in edit mode, so the user must enter an
                    ' acceptable name before leaving it.
                    If Not IsNameOk(NewName, .Item(e.ColumnIndex, e.RowIndex), False) Then
                        ' Name is not ok so gets reset or canceled
                        e.Cancel = True
                    End If
                End If
            End With

        Catch ex As Exception
            ' An exception during the check also blocks leaving the cell instead of accepting an
            ' unchecked name.
            e.Cancel = True
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' NameToCheck is ByRef because AddNewForecast reads NewName back after the call and ignores
    ''' the Boolean result. CellToCheck is Nothing when a new name is being made, and then every
    ''' row's name is compared.
    ''' </summary>
    Private Function IsNameOk(ByRef NameToCheck As String, ByVal CellToCheck As DataGridViewCell, Optional IncrementNameIfNotUnique As Boolean = False) As Boolean

        ' Has the name actually changed?
        If CellToCheck IsNot Nothing AndAlso NameToCheck = CStr(CellToCheck.Value) Then Return True

        Dim NameListToCheckAgainst As New StringCollection
        For rowIndex As Integer = 0 To dgvForecasts.RowCount - 1
            ' The edited row is left out. With rows "A", "B", "C" and row 1 renamed to "C", the
            ' list is "A" and "C", so the new name clashes.
            If CellToCheck Is Nothing OrElse rowIndex <> CellToCheck.OwningRow.Index Then ' dont do the single cell we're changing
                NameListToCheckAgainst.Add(CStr(dgvForecasts.Item(0, rowIndex).Value))
            End If
        Next
        Return dgvForecasts.TableNameCheck(NameToCheck, m_Model, GetType(DifferenceForecast), NameListToCheckAgainst, IncrementNameIfNotUnique)

    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            IsClosingFromOkOrCancelButton = True
            Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            Dim DiffF As DifferenceForecast
            Dim forecast As DifferenceForecast
            IsClosingFromOkOrCancelButton = True
            ' delete any forecasts that were removed from table
            For index = m_Model.DifferenceForecasts.Count - 1 To 0 Step -1
                forecast = m_Model.DifferenceForecasts(index)
                ' A forecast counts as removed when no grid row still refers to it.
                If dgvForecasts.RowIndexOfEntity(forecast) = -1 Then
                    forecast.Delete(Nothing)
                End If
            Next

            For Each row As DataGridViewRow In dgvForecasts.Rows
                DiffF = CType(row.Tag, DifferenceForecast)
                ' A row without a Tag came from AddNewForecast, so a new forecast is built from
                ' its name.
                If DiffF Is Nothing Then
                    DiffF = New DifferenceForecast(m_Model, CType(row.Cells("DifferenceForecasts").Value, String))
                    ' IndexOf is set from the row position in both branches, so the up/down moves
                    ' in the grid become the forecasts' order.
                    DiffF.IndexOf = row.Index
                Else
                    DiffF.IndexOf = row.Index
                    DiffF.Name = row.Cells("DifferenceForecasts").Value.ToString
                End If
                DiffF.MinuendForecastName = CType(row.Cells("HeadForecast").Value, String)
                DiffF.SubtrahendForecastName = CType(row.Cells("BaseForecast").Value, String)
                DiffF.Enabled = CType(row.Cells("Enabled").Value, Boolean)
                ' Remarks is cleared before the append so the text replaces the old description
                ' instead of adding to it.
                DiffF.Remarks.Clear()
                DiffF.Remarks.Append(CStr(row.Cells("Description").Value))
            Next


            ' This flag is set on every OK, even when nothing in the grid changed.
            m_Model.ChangesMadeButNotSaved = True

            Close()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub addItemButton_Click(sender As Object, e As EventArgs) Handles addItemButton.Click
        Try
            AddNewForecast()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub AddNewForecast()
        ' This is only a starting name; IsNameOk is asked to increment it until it no longer
        ' clashes with a row or existing name.
        Dim NewName As String = "Difference_1"
        IsNameOk(NewName, Nothing, True)

        Dim RowValues(3) As Object
        RowValues(0) = NewName
        RowValues(1) = True
        ' A new forecast starts with the last definition as Head and the first as Base. With a
        ' single definition, both columns start with the same name.
        RowValues(2) = m_Model.ForecastDefinitions.Last.Name
        RowValues(3) = m_Model.ForecastDefinitions.First.Name

        ' The row is added without a Tag, which makes btnOK_Click create a forecast for it.
        dgvForecasts.AddNewRow(RowValues)
    End Sub

    Private Sub deleteItemButton_Click(sender As Object, e As EventArgs) Handles deleteItemButton.Click
        Try
            dgvForecasts.DeleteCurrentRow()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub moveUpButton_Click(sender As Object, e As EventArgs) Handles moveUpButton.Click
        Try
            dgvForecasts.MoveUpAllRowsInSelection()
            ' Moving rows changes the current row's position, so the Up and Down buttons must be
            ' re-evaluated.
            UpdateEnabling()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub moveDownButton_Click(sender As Object, e As EventArgs) Handles moveDownButton.Click
        Try
            dgvForecasts.MoveDownAllRowsInSelection()
            UpdateEnabling()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub dgvRunSetup_SelectionChanged(sender As Object, e As EventArgs) Handles dgvForecasts.SelectionChanged
        Try
            UpdateEnabling()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Up is enabled unless the current row is first, Down unless it is last. With three rows and
    ''' row 2 current, Up is enabled and Down disabled. With no current cell, all three buttons are
    ''' disabled.
    ''' </summary>
    Private Sub UpdateEnabling()
        With dgvForecasts
            If .CurrentCell Is Nothing Then
                deleteItemButton.Enabled = False
                moveDownButton.Enabled = False
                moveUpButton.Enabled = False
            Else
                deleteItemButton.Enabled = True

                If .CurrentCell.RowIndex > 0 Then
                    moveUpButton.Enabled = True
                Else
                    moveUpButton.Enabled = False
                End If

                If .CurrentCell.RowIndex < (.RowCount - 1) Then
                    moveDownButton.Enabled = True
                Else
                    moveDownButton.Enabled = False
                End If
            End If
        End With
    End Sub

    Private Sub AddNewForecastToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewForecastToolStripMenuItem.Click
        Try
            AddNewForecast()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DeleteForecastToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteForecastToolStripMenuItem.Click
        Try
            dgvForecasts.DeleteCurrentRow()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CheckSelectedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckSelectedToolStripMenuItem.Click
        Try
            CheckUncheckAll(True)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub UncheckSelectedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UncheckSelectedToolStripMenuItem.Click
        Try
            CheckUncheckAll(False)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CheckUncheckAll(Value As Boolean)
        ' The menu items that call this are enabled only when the selection lies within the
        ' Enabled column, so only check box cells should be set here.
        For Each cell As DataGridViewCell In dgvForecasts.SelectedVisibleCells
            ' Cells in read-only columns, such as those set by DisableColumn, keep their value.
            If Not cell.OwningColumn.ReadOnly Then
                cell.Value = Value
            End If
        Next
        ' EndEdit commits a cell still in edit mode, so its value matches the others.
        dgvForecasts.EndEdit()
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Try
            AddNewForecastToolStripMenuItem.Enabled = True
            If dgvForecasts.CurrentCell Is Nothing Then
                DeleteForecastToolStripMenuItem.Enabled = False
            Else
                DeleteForecastToolStripMenuItem.Enabled = True
            End If

            ' Check and uncheck are offered only when every selected column is the Enabled column.
            ' If the selection spans Enabled and HeadForecast, the maximum column is past Enabled
            ' and both items are disabled.
            If dgvForecasts.MinColumnOfSelection(True) < EnabledColumn.Index OrElse dgvForecasts.MaxColumnOfSelection(True) > EnabledColumn.Index Then
                ' non-project column selected
                CheckSelectedToolStripMenuItem.Enabled = False
                UncheckSelectedToolStripMenuItem.Enabled = False
            Else
                CheckSelectedToolStripMenuItem.Enabled = True
                UncheckSelectedToolStripMenuItem.Enabled = True
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Disable all cells in selected column to prevent changing entry and set tooltip message
    ''' </summary>
    Private Sub DisableColumn(ColumnToDisable As DataGridViewColumn)
        ' Read-only makes CheckUncheckAll skip this column, and the colours and tooltip show the
        ' user it cannot be edited.
        ColumnToDisable.ReadOnly = True
        ' further formatting to indicate disabled
        With ColumnToDisable
            .HeaderCell.Style.ForeColor = SystemColors.GrayText
            .DefaultCellStyle.BackColor = SystemColors.ControlLight
            .ToolTipText = "Project is empty"
            .CellTemplate.ToolTipText = "Project is empty"
            If TypeOf ColumnToDisable Is DataGridViewCheckBoxColumn Then
                Dim checkBoxColumn As DataGridViewCheckBoxColumn = CType(ColumnToDisable, DataGridViewCheckBoxColumn)
            End If
        End With
    End Sub


End Class
