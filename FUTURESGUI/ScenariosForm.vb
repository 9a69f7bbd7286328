' Lets the user edit a model's scenarios in a grid and writes them back to the model only when OK
' is pressed. On load the form builds six columns and fills one row per scenario, tagging each row
' with its scenario object; rows added in the grid get no tag. While the user edits, the
' validation handlers check names and probability cells, and they stay silent during loading while
' m_initialising is set. OK deletes model scenarios whose rows are gone, then creates or updates
' scenarios from the rows in grid order, and then raises the model's events and closes. Cancel
' closes without touching the model.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports FUTURES.Core
Imports EvvezoTaskDialog

Public Class ScenariosForm
    Inherits EditNonEntityInModelForm

#Region "Form Elements, variables, constants and properties"
    ''' <summary>
    ''' Stores the model whose Scenarios collection is read by FillRows and written back by
    ''' btnOK_Click; the window title shows that model's name.
    ''' </summary>
    Public Sub New(ParentRun As Core.Model)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)

        m_Model = ParentRun
        Me.Text = "Add/Edit Scenarios [" & m_Model.Name & "]"
        frmMainV2.Instance.SetHelpTopicID(Me, 1172)
    End Sub

    Private m_Model As Core.Model
    ''' <summary>
    ''' True only while Form_Load creates columns and fills rows, so that CellValidating and
    ''' CellValueChanged ignore the values set by code.
    ''' </summary>
    Private m_initialising As Boolean
#End Region

#Region "Form opening"
    Private Sub Form_Load(sender As System.Object, e As EventArgs) Handles MyBase.Load
        Try
            m_initialising = True
            ' Columns must exist first, because FillRows sets RowCount and writes cells by
            ' position.
            CreateColumns()
            FillRows()
            m_initialising = False
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub FillRows()
        ' Setting RowCount creates every row at once; row i then matches Scenarios(i), so the grid
        ' starts in model order.
        Me.dgvScenarios.RowCount = m_Model.Scenarios.Count
        For i = 0 To m_Model.Scenarios.Count - 1
            Dim xScenario As Core.Scenario = m_Model.Scenarios(i)
            Dim xRow As DataGridViewRow = Me.dgvScenarios.Rows(i)
            TransferScenarioDataToRow(xScenario, xRow)
        Next
    End Sub

    ''' <summary>
    ''' The Tag links a row to its scenario: btnOK_Click updates the tagged scenario or creates one
    ''' when the Tag is Nothing, and ConfirmDelete asks before removing tagged rows. Cell positions
    ''' follow columnIndices.
    ''' </summary>
    Private Sub TransferScenarioDataToRow(ByRef xScenario As Core.Scenario, ByRef xRow As DataGridViewRow)
        xRow.Tag = xScenario

        With xScenario
            xRow.Cells(0).Value = .ScenarioName
            xRow.Cells(1).Value = .IsEditable
            xRow.Cells(5).Value = .Description
            ' Probabilities go into the cells as formatted strings, not numbers; CellValueChanged
            ' turns a cell into a Double only after the user edits it.
            xRow.Cells(2).Value = m_Model.ConvertFromFieldToGuiUnitsString(.ReservesProbability, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
            xRow.Cells(3).Value = m_Model.ConvertFromFieldToGuiUnitsString(.RatesProbability, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
            xRow.Cells(4).Value = m_Model.ConvertFromFieldToGuiUnitsString(.DurationsProbability, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
        End With
    End Sub

#End Region

#Region "Column and row management"
    ''' <summary>
    ''' Each column is added to the grid before it is named and set up, so its index is its position
    ''' in the call order. Every column is made non-sortable, so the row order stays the one the
    ''' user arranges, which btnOK_Click saves as the scenario index.
    ''' </summary>
    Private Sub InitializeDGVColumn(ByRef dgvColumn As DataGridViewColumn, colName As String, headerText As String, isFrozen As Boolean, columnGroup As DataGridViewColumnGroup)
        dgvScenarios.Columns.Add(dgvColumn)
        If columnGroup IsNot Nothing Then columnGroup.AddColumn(dgvColumn)
        With dgvColumn
            .Name = colName
            .HeaderText = headerText
            .Frozen = isFrozen
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End With
    End Sub

    ''' <summary>
    ''' These values must match the order in which CreateColumns adds the columns, and the literal
    ''' cell indices used in TransferScenarioDataToRow and AddNewScenario.
    ''' </summary>
    Private Enum columnIndices
        ScenarioName = 0
        Editable = 1
        ReservesProbability = 2
        RatesProbability = 3
        DurationsProbability = 4
        Description = 5
    End Enum

    Private NameColumn As DataGridViewColumn
    Private EditableColumn As DataGridViewColumn
    Private DescriptionColumn As DataGridViewColumn
    Private ReservesProbabilityColumn As DataGridViewColumn
    Private RatesProbabilityColumn As DataGridViewColumn
    Private DurationsProbabilityColumn As DataGridViewColumn

    ''' <summary>
    ''' The call order fixes the column indices: name, editable, three probabilities, description.
    ''' Only the name column is frozen, so it stays in view during horizontal scrolling.
    ''' </summary>
    Private Sub CreateColumns()

        NameColumn = New DataGridViewTextBoxColumn
        InitializeDGVColumn(NameColumn, "ScenarioName", "Scenario Name", True, Nothing)

        EditableColumn = New DataGridViewCheckBoxColumn
        InitializeDGVColumn(EditableColumn, "Editable", "Editable", False, Nothing)
        EditableColumn.ToolTipText = "If unchecked, the Scenario does not appear in 'Edit' dialogs, but can still be used in Forecasts."

        ReservesProbabilityColumn = New DataGridViewTextBoxColumn
        InitializeDGVColumn(ReservesProbabilityColumn, "ReservesCumProb", "Cumulative Probabilites for Reserves", False, Nothing)
        ReservesProbabilityColumn.ToolTipText = "Cumulative probabilities for the sums of all wells"

        RatesProbabilityColumn = New DataGridViewTextBoxColumn
        InitializeDGVColumn(RatesProbabilityColumn, "RatesCumProb", "Cumulative Probabilites for Rates", False, Nothing)
        RatesProbabilityColumn.ToolTipText = "Cumulative probabilities for the sums of all wells"

        DurationsProbabilityColumn = New DataGridViewTextBoxColumn
        InitializeDGVColumn(DurationsProbabilityColumn, "DurationsCumProb", "Cumulative Probabilites for Durations", False, Nothing)
        DurationsProbabilityColumn.ToolTipText = "Cumulative probabilities for the sums of all wells"

        DescriptionColumn = New DataGridViewTextBoxColumn
        InitializeDGVColumn(DescriptionColumn, "Description", "Description", False, Nothing)
        With DescriptionColumn
            .MinimumWidth = 100
            ' This replaces the AllCells mode set by InitializeDGVColumn, so the description
            ' column takes the remaining width but never drops below 100.
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With

        Me.dgvScenarios.AutoResizeColumns()

    End Sub
#End Region

#Region "Data Validation"
    ''' <summary>
    ''' Runs on the typed text before it is committed; setting e.Cancel keeps the cell in edit mode
    ''' until the value passes or the edit is abandoned.
    ''' </summary>
    Private Sub dgv_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvScenarios.CellValidating
        Try
            If Me.m_initialising Then Exit Sub
            Dim dgv As EvvezoDataGridView = Me.dgvScenarios
            Select Case e.ColumnIndex
                Case columnIndices.ScenarioName
                    ' Passing the cell lets IsNameOk accept the row's own current name and leave
                    ' that row out of the duplicate check.
                    If Not IsNameOk(e.FormattedValue.ToString(), dgv(e.ColumnIndex, e.RowIndex)) Then
                        e.Cancel = True
                    End If
                Case columnIndices.ReservesProbability, columnIndices.RatesProbability, columnIndices.DurationsProbability
                    ' A blank value is accepted. Any other value must be a number, read as the
                    ' save reads it, so "0.25x" is refused. The range 0 to 1 is inclusive at both ends.
                    If Not String.IsNullOrWhiteSpace(CStr(e.FormattedValue)) Then
                        ' Non-numeric text maps to -1, which fails the range test, so it gets the
                        ' same message as a value such as "1.5" that is above 1.
                        Dim db As Double = If(IsNumeric(e.FormattedValue), Core.Utilities.ftCDbl(e.FormattedValue), -1)
                        If (db > 1) Or (db < 0) Then
                            EvvezoMessageBox.Show("Please enter a value less than or equal to 1, or press <Esc> to cancel.", "Edit Forecasts", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            e.Cancel = True
                        End If
                    End If
                Case Else
            End Select
        Catch ex As Exception
            ' Cancelling on any error keeps a value that could not be checked from being
            ' committed.
            e.Cancel = True
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after a probability is committed and replaces the text with a Double parsed by ftCDbl.
    ''' </summary>
    Private Sub dgv_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvScenarios.CellValueChanged
        Try
            If Me.m_initialising Then Exit Sub
            Dim dgv As EvvezoDataGridView = CType(sender, EvvezoDataGridView)
            Select Case e.ColumnIndex
                Case columnIndices.ReservesProbability, columnIndices.RatesProbability, columnIndices.DurationsProbability
                    ' Blank cells stay as text. The Double test also ends the second call that the
                    ' assignment below triggers, so the event does not loop.
                    If String.IsNullOrWhiteSpace(CStr(dgv(e.ColumnIndex, e.RowIndex).Value)) OrElse TypeOf dgv(e.ColumnIndex, e.RowIndex).Value Is Double Then
                        Exit Sub ' a Double is already parsed (Mono raises this event even for an unchanged value)
                    Else
                        dgv(e.ColumnIndex, e.RowIndex).Value = Core.Utilities.ftCDbl(dgv(e.ColumnIndex, e.RowIndex).Value)
                    End If
                Case Else
            End Select
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the names of every other row, or of all rows when CellToCheck is Nothing, and
    ''' passes them to TableNameCheck along with the model and the Scenario type. NameToCheck is
    ''' ByRef, and AddNewScenario uses its value after the call, when increment is requested.
    ''' </summary>
    Private Function IsNameOk(ByRef NameToCheck As String, CellToCheck As DataGridViewCell, Optional IncrementNameIfNotUnique As Boolean = False) As Boolean
        ' A name equal to the value already stored in the cell is accepted without any uniqueness
        ' check, so confirming an unchanged cell always passes.
        If CellToCheck IsNot Nothing AndAlso NameToCheck = CStr(CellToCheck.Value) Then
            IsNameOk = True
        Else
            Dim checkRow As Integer
            Dim NameCollection As New Specialized.StringCollection
            For checkRow = 0 To dgvScenarios.RowCount - 1
                If CellToCheck Is Nothing OrElse (checkRow <> CellToCheck.OwningRow.Index) Then
                    NameCollection.Add(CStr(dgvScenarios.Item(columnIndices.ScenarioName, checkRow).Value))
                End If
            Next
            IsNameOk = dgvScenarios.TableNameCheck(NameToCheck, m_Model, GetType(Scenario), NameCollection,
                                               IncrementNameIfNotUnique)
        End If
    End Function
#End Region

#Region "Close Form Buttons"
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            IsClosingFromOkOrCancelButton = True
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when any row's Editable cell is checked; a cell whose value is Nothing counts
    ''' as unchecked under CBool.
    ''' </summary>
    Private Function EditableScenarioExists() As Boolean
        For irow As Integer = 0 To dgvScenarios.RowCount - 1
            If CBool(dgvScenarios(columnIndices.Editable, irow).Value) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Runs in a fixed order: two guard checks, deletion of scenarios whose rows are gone, an
    ''' add-or-update pass over the rows, and then the model events. An exception at any step skips
    ''' Close, so the form stays open with the user's edits.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim xScenario As Core.Scenario
        Dim xRow As DataGridViewRow
        Dim xCreatedScenario As Core.Scenario = Nothing

        Try

            IsClosingFromOkOrCancelButton = True

            ' Exceptions thrown here are reported by the Catch block below, before the model has
            ' been changed.
            If dgvScenarios.Rows.Count = 0 Then Throw New ApplicationException("It is necessary to have at least one Scenario defined.")

            If Not EditableScenarioExists() Then Throw New ApplicationException("It is necessary to have at least one editable Scenario.")

            ' first remove all Scenarios not present in the Datagridview
            For iScenario As Integer = m_Model.Scenarios.Count - 1 To 0 Step -1
                ' Walks backwards so that, if Delete removes the item from Scenarios, the indices
                ' still to be visited do not shift.
                xScenario = m_Model.Scenarios.Item(iScenario)
                ' -1 means no row is tagged with this scenario, because the user deleted its row.
                If dgvScenarios.RowIndexOfEntity(xScenario) = -1 Then
                    xScenario.Delete()
                End If
            Next

            ' second pass to add or update the Scenarios from the Datagridview rows
            For Each xRow In dgvScenarios.Rows
                ' A row with no Tag was added in this session, so a new model scenario is created
                ' for it.
                xScenario = CType(xRow.Tag, Core.Scenario)
                xCreatedScenario = Nothing
                Dim newName = CStr(xRow.Cells(columnIndices.ScenarioName).Value)
                If xScenario Is Nothing Then
                    xScenario = m_Model.AddNewScenario(newName)
                    xCreatedScenario = xScenario
                End If
                ' The row index becomes the scenario's index, so rows moved up or down are saved
                ' in their new order.
                xScenario.SetIndex(xRow.Index)
                With xScenario
                    .ScenarioName = newName
                    .IsEditable = CBool(xRow.Cells(columnIndices.Editable).Value)
                    ' A cell holding a Double is turned back into text by CStr and parsed again; a
                    ' blank cell is passed as an empty or Nothing string.
                    .ReservesProbability = m_Model.ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(columnIndices.ReservesProbability).Value),
                            PhysicalQuantityList.ftOther)
                    .RatesProbability = m_Model.ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(columnIndices.RatesProbability).Value),
                            PhysicalQuantityList.ftOther)
                    .DurationsProbability = m_Model.ConvertFromGuiStringToFieldUnits(CStr(xRow.Cells(columnIndices.DurationsProbability).Value),
                            PhysicalQuantityList.ftOther)
                    .Description = CStr(xRow.Cells(columnIndices.Description).Value)
                    .AutoFitAllDeclineIfNecessary()
                End With
            Next

            ' Reached only when every row has been processed without an exception.
            m_Model.ChangesMadeButNotSaved = True
            m_Model.RaiseScenariosEdited(New Core.FUTURESEventArgs)
            m_Model.RaiseUserActionCompletedEvent(Me)

            Me.Close()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            Try
                ' xCreatedScenario is reset for each row, so only a scenario created for the row
                ' that failed is removed. Errors from that removal are ignored, so the error shown
                ' is the first one.
                If xCreatedScenario IsNot Nothing Then xCreatedScenario.Delete()
            Catch
            End Try
        End Try

    End Sub

#End Region

#Region "Row add/insert/delete"
    Private Sub addItemButton_Click(sender As Object, e As EventArgs) Handles addItemButton.Click
        Try
            AddNewScenario()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The default name counts model scenarios, not grid rows: a model with 3 scenarios gives
    ''' "Scenario_4". IsNameOk, called with no cell, checks that name against all rows with
    ''' increment requested. The new row gets no Tag here, so btnOK_Click later treats it as new.
    ''' </summary>
    Private Function AddNewScenario() As Integer
        Dim newScenarioName = "Scenario_" & CStr((Me.m_Model.Scenarios.Count + 1))
        IsNameOk(newScenarioName, Nothing, True)
        Dim newCells(5) As Object
        newCells(0) = newScenarioName
        newCells(1) = True
        newCells(2) = ""
        newCells(3) = ""
        newCells(4) = ""
        ' Uses the long date format of the current culture.
        newCells(5) = "Scenario added at " & Now.ToLongDateString
        Return dgvScenarios.AddNewRow(newCells)
    End Function

    Private Sub deleteItemButton_Click(sender As Object, e As EventArgs) Handles deleteItemButton.Click
        Try
            ' Only rows are removed here; the model scenarios are deleted only when OK is pressed.
            If Me.ConfirmDelete Then
                dgvScenarios.DeleteAllSelectedRows()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

#Region "Moving Items Up and down the list (properties and method)"


    Private Sub moveUpButton_Click(sender As Object, e As EventArgs) Handles moveUpButton.Click
        Try
            dgvScenarios.MoveUpAllRowsInSelection()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub moveDownButton_Click(sender As Object, e As EventArgs) Handles moveDownButton.Click
        Try
            dgvScenarios.MoveDownAllRowsInSelection()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

#Region "Selection Changed Events"
    ''' <summary>
    ''' Enables the buttons from the current cell's row. For example, row 0 of 3 disables Up and
    ''' enables Down, and a one-row grid disables both.
    ''' </summary>
    Private Sub dgvScenarios_SelectionChanged(sender As Object, e As EventArgs) Handles dgvScenarios.SelectionChanged
        ' Like it says on the box.
        Try
            If Me.dgvScenarios.CurrentCell Is Nothing Then
                deleteItemButton.Enabled = False
                moveDownButton.Enabled = False
                moveUpButton.Enabled = False
            Else
                Dim itemIndex = dgvScenarios.CurrentCell.RowIndex
                Dim i As DataGridViewRow = dgvScenarios.Rows(itemIndex)
                deleteItemButton.Enabled = True
                If itemIndex = 0 Then
                    moveUpButton.Enabled = False
                Else
                    moveUpButton.Enabled = True
                End If
                If itemIndex = dgvScenarios.RowCount - 1 Then
                    moveDownButton.Enabled = False
                Else
                    moveDownButton.Enabled = True
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
#End Region

#Region "Context Menu for Datagridview"
    Private Sub AddNewItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewItemToolStripMenuItem.Click
        Try
            AddNewScenario()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DeleteItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteItemToolStripMenuItem.Click
        Try
            If Me.ConfirmDelete Then
                Me.dgvScenarios.DeleteAllSelectedRows()
            End If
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

    ''' <summary>
    ''' Writes Value to each selected visible cell in a column that is not read-only. The menu items
    ''' that call this are enabled only when the selection is the Editable column, so the value
    ''' written is a Boolean. EndEdit commits the change.
    ''' </summary>
    Private Sub CheckUncheckAll(Value As Boolean)
        'Loop through cells, checking if within the selected columns and visible at the present scrollbar location.
        For Each xCell As DataGridViewCell In dgvScenarios.SelectedVisibleCells
            If Not xCell.OwningColumn.ReadOnly Then xCell.Value = Value
        Next xCell
        dgvScenarios.EndEdit()

    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStrip1.Opening
        Try
            AddNewItemToolStripMenuItem.Enabled = True
            If dgvScenarios.CurrentCell Is Nothing Then
                DeleteItemToolStripMenuItem.Enabled = False
            Else
                DeleteItemToolStripMenuItem.Enabled = True
            End If

            ' Column 1 is the Editable check box column, the only column where setting True or
            ' False makes sense.
            If dgvScenarios.IsSelectionSingleColumn() AndAlso dgvScenarios.MinColumnOfSelection(False) = 1 Then
                CheckSelectedToolStripMenuItem.Enabled = True
                UncheckSelectedToolStripMenuItem.Enabled = True
            Else
                CheckSelectedToolStripMenuItem.Enabled = False
                UncheckSelectedToolStripMenuItem.Enabled = False
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Sets a large header height and then lets the grid shrink it to fit the long header texts of
    ''' the probability columns.
    ''' </summary>
    Private Sub ScenariosForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            With Me.dgvScenarios
                .ColumnHeadersHeight = 200
                .AutoResizeColumnHeadersHeight()
            End With
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True without asking when no saved scenario is affected. Otherwise it shows a
    ''' question whose default button is No and returns True only when the user answers Yes.
    ''' </summary>
    Private Function ConfirmDelete() As Boolean
        Dim anySavedScenario As Boolean = False

        ' Only ask if deleting an exist Scenarios - this method returns true if it is the only  action needed
        If Me.dgvScenarios.SelectedRows.Count > 0 Then
            ' With whole rows selected, one tagged row is enough to ask. Without whole rows, a
            ' selection inside one row is checked through that row's Tag.
            For Each xRow As DataGridViewRow In dgvScenarios.SelectedRows
                If xRow.Tag IsNot Nothing Then
                    anySavedScenario = True
                    Exit For
                End If
            Next
        ElseIf dgvScenarios.IsSelectionSingleRow() AndAlso dgvScenarios.Rows(dgvScenarios.CurrentCell.RowIndex).Tag IsNot Nothing Then
            anySavedScenario = True
        End If

        If anySavedScenario Then
            If EvvezoMessageBox.Show(
                "Are you sure you want to delete the scenario? Doing so will delete the scenario-specific settings for wells, reservoirs, nodes etc.",
                "Deleting scenario", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

End Class
