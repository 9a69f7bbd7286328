' Edits one work sequence: header fields, plus a grid with one row per work item.
' ReadFormDataFromEntity_EntitySpecificPortion fills the header, then RefreshTable rebuilds the
' grid from the scenario-side WorkSequenceProperties, putting each WorkItem in its row's clmID
' cell Tag. Every grid handler reads the item back from that Tag, so the row index and the item
' order must stay in step. Edits are written straight to the entities, followed by
' NotifyPropertyChanged and RaiseUserActionCompletionEvents. The guards on m_initialising,
' m_ReadingFormDataFromEntity and IsTableReady stop the form's own filling of controls from being
' written back.
Imports FUTURES.Core
Imports System.ComponentModel


Friend Class EditWorkSequenceForm

    Inherits EditRunEntityForm

    ''' <summary>
    ''' True only while the constructor runs InitializeComponent and font setup, so change handlers
    ''' fired by the designer code return early.
    ''' </summary>
    Private m_initialising As Boolean
    ''' <summary>
    ''' False while RefreshTable writes cell values, so CellValueChanged does not push the values
    ''' being loaded back into the work items.
    ''' </summary>
    Private IsTableReady As Boolean = False
    Private ProjectID As Integer
    Private ProjectStartDate As Date
    Private ProjectMinutesPerDay As Double
    ''' <summary>
    ''' Model costs are multiplied by this for display and typed values are divided by it on write,
    ''' e.g. 2,500,000 shows as 2.5 and typing 2.5 stores 2,500,000.
    ''' </summary>
    Public RunToGuiCostFactor As Double = 0.000001

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        ' Set before InitializeComponent so handlers triggered by control creation see the form as
        ' still initialising.
        m_initialising = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormTools.ApplyOSFontFiltered(Me, NextEntityButton, PreviousEntityButton)
        m_initialising = False
        ' Double buffering reduces flicker when RefreshTable rewrites every row.
        dgvWorkSequenceTable.DoubleBuffered(True)
        ColorColumn.BrowseButtonType = DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseColor

        ' The picker and the start and finish columns share one stored date format, so dates look
        ' the same in the header and the grid.
        StartDateBox.Format = DateTimePickerFormat.Custom
        StartDateBox.CustomFormat = FUTUREApplication.Instance.StoredDateFormat
        clmStart.DefaultCellStyle.Format = FUTUREApplication.Instance.StoredDateFormat
        clmFinish.DefaultCellStyle.Format = FUTUREApplication.Instance.StoredDateFormat
        SetCommonPropertiesControlColor()

        AddHandler seqNameBox.Validating, AddressOf EntityName_Validating

        frmMainV2.Instance.SetHelpTopicID(Me, 1059)
    End Sub

#End Region

    Public ReadOnly Property GUIWorkSequence As WorkSequence
        Get
            ' DirectCast throws InvalidCastException if the model entity is not a WorkSequence;
            ' the name, currency, cash flow and keep-schedule fields live here.
            Return DirectCast(MyModelEntity, WorkSequence)
        End Get
    End Property

    Public ReadOnly Property DataWorkSequence As WorkSequenceProperties
        Get
            ' Scenario-side data: start date, costs per day and the ordered work items shown in
            ' the grid.
            Return DirectCast(MyScenarioEntity, WorkSequenceProperties)
        End Get
    End Property

    ''' <summary>
    ''' The button and the grid's context menu share InsertWorkItemsAtCurrentRow; on failure the
    ''' exception-handling completion event is still raised so listeners end the user action.
    ''' </summary>
    Private Sub addItemButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles addItemButton.Click
        Try
            InsertWorkItemsAtCurrentRow()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    Private Sub RowInsertClicked(ByVal sender As Object, ByVal e As HandledEventArgs) Handles dgvWorkSequenceTable.RowInsertThroughContextMenuClicked
        Try
            InsertWorkItemsAtCurrentRow()
            ' Marked handled only when the insert succeeded, so a failed insert leaves the event
            ' unhandled.
            e.Handled = True
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    ''' <summary>
    ''' Inserts one new WorkItem before each row that has a selected cell, by moving the new item to
    ''' that row's index. If the grid is empty, a row is added first so there is an index to insert
    ''' at.
    ''' </summary>
    Private Sub InsertWorkItemsAtCurrentRow()

        ' Descending order keeps lower targets valid while model indexes shift: with rows 2 and 5
        ' selected, inserting at 5 first leaves index 2 unchanged, whereas inserting at 2 first
        ' would push the old row 5 item to 6.
        Dim RowsToInsertBefore As List(Of DataGridViewRow) = dgvWorkSequenceTable.GetRowsWithSelectedCells.OrderByDescending(Function(x) x.Index).ToList

        If Not RowsToInsertBefore.Any Then

            ' Nothing is in the sequence, so we need to add a new line of data.
            Dim ind1 As Integer = dgvWorkSequenceTable.Rows.Add()

            dgvWorkSequenceTable.Rows(ind1).Selected = True
            RowsToInsertBefore.Add(dgvWorkSequenceTable.Rows(ind1))

        End If

        Dim InsSeq As WorkSequenceProperties = Me.DataWorkSequence
        For Each CurrentRow As DataGridViewRow In RowsToInsertBefore
            ' The default name counts the items already in the sequence, e.g. three items give
            ' "WorkItem 4".
            Dim NewItem As New WorkItem(InsSeq, "WorkItem " & CStr(InsSeq.Count + 1))

            NewItem.MoveTo(CurrentRow.Index, Nothing)
        Next

        ' The selection is saved so ReadFormDataFromEntity can restore it after the completion
        ' events redraw the grid.
        dgvWorkSequenceTable.StoreSelection(True)


        MyModelEntity.NotifyPropertyChanged("InsertWorkItemsAtCurrentRow")
        MyModelEntity.RaiseUserActionCompletionEvents(Me)

    End Sub

    Private Sub deleteItemButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles deleteItemButton.Click
        Try
            DeleteSelectedWorkItems()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    Private Sub RowsDeleteClicked(ByVal sender As Object, ByVal e As HandledEventArgs) Handles dgvWorkSequenceTable.RowsDeleteThroughContextMenuClicked
        Try
            DeleteSelectedWorkItems()
            e.Handled = True
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the work items behind every row with at least one selected cell, provided at least
    ''' one row stays unselected.
    ''' </summary>
    Private Sub DeleteSelectedWorkItems()

        ' Find rows with all or some of a row selected.

        Dim rowsToDelete As List(Of DataGridViewRow) = dgvWorkSequenceTable.GetRowsWithSelectedCells()
        If Not rowsToDelete.Any Then
            Exit Sub
        End If

        ' A sequence must keep at least one item; if every row is selected, nothing is deleted and
        ' a message explains why.
        If rowsToDelete.Count < dgvWorkSequenceTable.RowCount Then
            dgvWorkSequenceTable.StoreSelection(True)

            For Each CurrentRow As DataGridViewRow In rowsToDelete
                ' The WorkItem comes from the clmID Tag set in RefreshTable, not from the row
                ' position.
                Dim WorkItemToDelete As WorkItem = DirectCast(CurrentRow.Cells("clmID").Tag, WorkItem)
                WorkItemToDelete.Delete(False)
            Next

            ' Saved again after deletion, so the restore in ReadFormDataFromEntity works from the
            ' state after the deletion.
            dgvWorkSequenceTable.StoreSelection(True)
            MyModelEntity.NotifyPropertyChanged("DeleteSelectedWorkItems")
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Else
            MsgBox("You cannot have a work sequence with nothing in it. Click on 'Type' if you need to change to another type of work item.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End If

    End Sub

    ''' <summary>
    ''' Marks the controls whose values are stored on the model-side WorkSequence, not on the
    ''' scenario properties.
    ''' </summary>
    Private Sub SetCommonPropertiesControlColor()
        seqNameBox.BackColor = commonPropertiesColor
        CashFlowComboBox.BackColor = CommonPropertiesColor
        CurrencyComboBox.BackColor = CommonPropertiesColor
    End Sub

    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()

    End Sub

    ''' <summary>
    ''' Base OnLoad runs first. Each combo is then cleared before filling, so a second load does not
    ''' add duplicate currencies or cash flows.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Try
            MyBase.OnLoad(e)
            ' use this to read data available after FormLeft

            CurrencyComboBox.Items.Clear()
            For Each Currency As String In Me.MyModelEntity.ParentModel.Currencies
                CurrencyComboBox.Items.Add(Currency)
            Next

            CashFlowComboBox.Items.Clear()
            For Each CashFlow As String In Me.MyModelEntity.ParentModel.CashFlows
                CashFlowComboBox.Items.Add(CashFlow)
            Next

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing needs writing here because every change handler writes its value to the entity as
    ''' soon as it fires.
    ''' </summary>
    Friend Overrides Sub WriteFormDataToEntity()
        'do nothing, since this class does not subclass RunEntityForm
    End Sub
    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()
        ' Pick up the data from the entities and display it.

        With Me.GUIWorkSequence
            ' Setting these controls can fire their change handlers, which return early while
            ' m_ReadingFormDataFromEntity is set.
            Me.CurrencyComboBox.Text = .CurrencyUnit
            Me.CashFlowComboBox.Text = .CashFlowName
            Me.seqNameBox.Text = .Name
            Me.KeepSkedCheckBox.Checked = .KeepScheduleDuringCalculation
        End With

        With Me.DataWorkSequence
            ' The picker's value is shown as is. CostsPerDay is scaled for display, e.g. 500,000
            ' shows as 0.5.
            Me.StartDateBox.Value = .StartDate
            'Note runcoeff -> GUI coeff,  in WriteFormDataToEntity revert
            Me.CostsPerDayTextBox.Text = CStr(.CostsPerDay * RunToGuiCostFactor)
        End With

        ' Now display data in the work items table.
        RefreshTable()

        ' Restores the selection saved by the insert, delete or move that triggered this reload.
        dgvWorkSequenceTable.RestoreSavedSelection(True)

    End Sub

    ''' <summary>
    ''' Rewrites every grid row from the sequence's work items, in sequence order, and shows the
    ''' total cost.
    ''' </summary>
    Private Sub RefreshTable()

        Dim scnr As WorkSequenceProperties = Me.DataWorkSequence
        Dim iwi As WorkItem
        Dim ItemRow As DataGridViewRow

        'Note runcoeff -> GUI coeff,  in WriteFormDataToEntity revert
        Me.CostTextBox.Text = CStr(scnr.GetTotalCost * RunToGuiCostFactor)
        ' Need to put some checks in here to decide what to write if there are two or more scenarios selected.
        Me.IsTableReady = False

        ' Setting RowCount adds or removes rows to match the item count, and rows already present
        ' are reused.
        dgvWorkSequenceTable.RowCount = scnr.WorkItems.Count

        For i = 0 To scnr.WorkItems.Count - 1
            iwi = scnr.WorkItems.Item(i)
            ItemRow = dgvWorkSequenceTable.Rows(i)
            With iwi
                ' Put the data into the cells
                ItemRow.Cells("clmID").Value = .CurrentPlaceInSequence
                ItemRow.Cells("clmID").Tag = iwi
                ItemRow.Cells("clmType").Value = .WorkItemType.ToString
                ' A combo cell's value must be one of its Items, or the grid raises a DataError,
                ' so the name is added before it is assigned.
                With DirectCast(ItemRow.Cells("clmName"), DataGridViewComboBoxCell)
                    .Items.Add(iwi.Name)
                    .Value = iwi.Name
                End With
                ' Note RunCoeff -> GUI Coeff,  revert in valueChanged code
                ItemRow.Cells("clmCost").Value = (iwi.FixedCostElement * RunToGuiCostFactor)
                ItemRow.Cells("clmTotalCost").Value = (.TotalCost * RunToGuiCostFactor)
                ItemRow.Cells("clmDuration").Value = iwi.Duration
                ItemRow.Cells("clmStart").Value = iwi.StartDate
                ItemRow.Cells("clmFinish").Value = iwi.FinishDate
                ' The colour is kept as an HTML colour string for the colour browse column;
                ' CellValueChanged parses it back with TryGetColor.
                ItemRow.Cells("ColorColumn").Value = System.Drawing.ColorTranslator.ToHtml(.ItemColor)
                ItemRow.Cells("clmRemarks").Value = .Remarks
            End With
        Next i
        Me.IsTableReady = True

    End Sub

    ''' <summary>
    ''' One handler serves both buttons; the sender decides the direction.
    ''' </summary>
    Private Sub moveButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles moveDownButton.Click, moveUpButton.Click

        Try
            If eventSender Is Me.moveUpButton Then
                moveRowItems(True)
            Else
                moveRowItems(False)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every row with a selected cell one place up or down in the sequence and keeps those
    ''' rows selected at their new positions.
    ''' </summary>
    Private Sub moveRowItems(ByVal isMoveUp As Boolean)

        ' get a list of rows for which at least one cell is selected

        Dim rowsToMove As List(Of DataGridViewRow)
        Dim movedist As Integer
        If isMoveUp Then
            ' Processing order matters for adjacent selected rows. Moving rows 3 and 4 down, 4
            ' goes to 5 first and then 3 to 4. In ascending order, 3 would swap with 4 and the
            ' same item would then be moved again.
            rowsTomove = dgvWorkSequenceTable.GetRowsWithSelectedCells.OrderBy(Function(x) x.Index).ToList
            movedist = -1
        Else
            rowsToMove = dgvWorkSequenceTable.GetRowsWithSelectedCells.OrderByDescending(Function(x) x.Index).ToList
            movedist = 1
        End If

        If Not rowsToMove.Any Then Exit Sub

        ' After sorting, First is the row nearest the edge in the move direction, so a block
        ' touching the top or bottom is not moved at all.
        If isMoveUp AndAlso rowsToMove.First.Index = 0 Then
            ' first row is selected - cannot move up
            Exit Sub
        End If
        If Not isMoveUp AndAlso rowsToMove.First.Index = dgvWorkSequenceTable.RowCount - 1 Then
            ' last row is selected - cannot move down
            Exit Sub
        End If

        ' Clear the selection
        dgvWorkSequenceTable.ClearSelection()

        Dim Seq As WorkSequenceProperties = Me.DataWorkSequence
        For Each CurrentRow As DataGridViewRow In rowsToMove
            ' Now move those rows
            Seq.Item(CurrentRow.Index).Move(MoveDist)
            ' Keep the row selected
            dgvWorkSequenceTable.Rows(CurrentRow.Index + MoveDist).Selected = True
        Next

        dgvWorkSequenceTable.StoreSelection(True)
        MyModelEntity.NotifyPropertyChanged("moveRowItems")
        MyModelEntity.RaiseUserActionCompletionEvents(Me)

    End Sub

    ''' <summary>
    ''' A new start date is written to the scenario properties and item dates are recalculated from
    ''' it. This handler also fires when ImportExcel sets the picker.
    ''' </summary>
    Private Sub StartDateBox_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles StartDateBox.ValueChanged
        Try

            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            With Me.DataWorkSequence
                .StartDate = StartDateBox.Value
                .CalculateDates()
            End With
            MyModelEntity.NotifyPropertyChanged("StartDateBox_ValueChanged")
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the name editor when a name cell enters edit mode. Items of type Other get a free-text
    ''' box. Other types get a sorted drop-down list of activities eligible for that type, plus the
    ''' item's own activity name, with the current name selected.
    ''' </summary>
    Private Sub dgvWorkSequenceTable_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvWorkSequenceTable.EditingControlShowing
        Try
            If dgvWorkSequenceTable.CurrentCellAddress.X = Me.clmName.Index Then
                ' If the current cell is the name combobox.
                Dim nameCombo As ComboBox = CType(e.Control, ComboBox)
                nameCombo.Items.Clear()

                ' Load the corrects items into it
                Dim wrkItm As WorkItem = DirectCast(dgvWorkSequenceTable("clmID", dgvWorkSequenceTable.CurrentCellAddress.Y).Tag, WorkItem)

                If wrkItm.WorkItemType = WorkItem.WorkItemTypes.Other Then
                    nameCombo.DropDownStyle = ComboBoxStyle.Simple
                    nameCombo.Text = wrkItm.Name
                Else
                    nameCombo.DropDownStyle = ComboBoxStyle.DropDownList
                    ' Sorted is set before the items are added, so the list shows in alphabetical
                    ' order.
                    nameCombo.Sorted = True

                    For Each AbsProps As ActivityBaseProperties In Me.DataWorkSequence.ParentScenario.GetAllActivityBasePropertiesEligibleForWorkSequence(wrkItm.WorkItemType)
                        nameCombo.Items.Add(AbsProps.Name)
                    Next

                    nameCombo.Items.Add(wrkItm.ActivityBaseProps.Name)
                    nameCombo.DroppedDown = True
                    nameCombo.SelectedItem = wrkItm.Name
                End If

            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a cell before its value is committed. An empty name is replaced with a type-specific
    ''' prompt, and any other name is added to the cell's items so the combo cell accepts it. Cost
    ''' and duration must be non-negative numbers.
    ''' </summary>
    Private Sub dgvWorkSequenceTable_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvWorkSequenceTable.CellValidating
        Try
            Dim table As DataGridView = CType(sender, DataGridView)
            Dim NameComboBoxCell As DataGridViewComboBoxCell = CType(table.Item("clmName", e.RowIndex), DataGridViewComboBoxCell)
            Select Case e.ColumnIndex
                Case Me.clmName.Index
                    ' If anything is changed in the name column
                    If CStr(e.FormattedValue) = "" Then
                        Dim newName As String
                        Select Case CStr(table.Item("clmType", e.RowIndex).Value)
                            Case "Well"
                                newName = "<Choose well>"
                            Case "Change"
                                newName = "<Choose change>"
                            Case "Curb"
                                newName = "<Choose Curb>"
                            Case "ActivityGroup"
                                newName = "<Choose Activity Group>"
                            Case Else
                                newName = "<Enter item name>"
                        End Select

                        ' The placeholder is added to the cell's items for the same reason as any
                        ' typed name: a combo cell only accepts values in its list.
                        NameComboBoxCell.Items.Add(newName)
                        NameComboBoxCell.Value = newName
                    Else
                        ' Add the changed name to the item list
                        NameComboBoxCell.Items.Add(e.FormattedValue)
                        NameComboBoxCell.Value = e.FormattedValue

                    End If


                Case Me.clmDuration.Index, Me.clmCost.Index
                    ' If anything is put into the cost or duration column
                    If Not IsNumeric(e.FormattedValue) Then
                        EvvezoTaskDialog.EvvezoMsgBox("Please enter a non-negative number.", MsgBoxStyle.Information, "Evvezo FUTURES")
                        ' Cancelling keeps the cell in edit mode, so the bad value never reaches
                        ' CellValueChanged.
                        e.Cancel = True
                        Exit Sub
                    End If

                    ' IsNumeric has already rejected text such as "abc"; this catches values such
                    ' as "-3", which Val reads as -3.
                    If Val(e.FormattedValue) < 0 Then
                        EvvezoTaskDialog.EvvezoMsgBox("Please enter a non-negative number.", MsgBoxStyle.Information, "Evvezo FUTURES")
                        e.Cancel = True
                        Exit Sub
                    End If
            End Select
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sends each committed cell change to the per-column method that writes it to the row's
    ''' WorkItem, then notifies listeners.
    ''' </summary>
    Private Sub dgvWorkSequenceTable_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvWorkSequenceTable.CellValueChanged
        Try
            ' A row index of -1 is the header row, which has no work item.
            If e.RowIndex < 0 Then Exit Sub
            If Not IsTableReady Then Exit Sub
            If Me.m_ReadingFormDataFromEntity Or m_initialising Then Exit Sub

            Dim ItemToUpdate As WorkItem = DirectCast(dgvWorkSequenceTable("clmID", e.RowIndex).Tag, WorkItem)
            ' The raw cell value is used only for the colour column.
            Dim newStrValue As Object = dgvWorkSequenceTable.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            Select Case e.ColumnIndex
                Case clmType.Index
                    Me.WorkItemTypeChanged(e.RowIndex)
                Case clmName.Index
                    Me.WorkItemNameChanged(e.RowIndex)
                Case clmCost.Index
                    Me.CostChanged(e.RowIndex)
                Case clmDuration.Index
                    Me.DurationChanged(e.RowIndex)
                Case ColorColumn.Index
                    ItemToUpdate.ItemColor = FUTURES.Core.ColorUtilities.TryGetColor(newStrValue?.ToString())
                Case clmRemarks.Index
                    Me.RemarksChanged(e.RowIndex)
            End Select

            MyModelEntity.NotifyPropertyChanged("dgvWorkSequenceTable_CellValueChanged")
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    ''' <summary>
    ''' Parses the clmType text to the enum and, if the type differs, assigns the single eligible
    ''' activity the scenario returns for that type. Enum.Parse throws for unknown text, and the
    ''' caller's handler catches it.
    ''' </summary>
    Private Sub WorkItemTypeChanged(ByVal RowIndex As Integer)
        Dim table As DataGridView = dgvWorkSequenceTable
        Dim NameComboBoxCell As DataGridViewComboBoxCell = CType(table.Item("clmName", RowIndex), DataGridViewComboBoxCell)
        Dim ItemToUpdate As WorkItem = DirectCast(table("clmID", RowIndex).Tag, WorkItem)
        Dim NewType As WorkItem.WorkItemTypes = CType(WorkItem.WorkItemTypes.Parse(GetType(WorkItem.WorkItemTypes), CStr(table.Item("clmType", RowIndex).Value)), WorkItem.WorkItemTypes)
        If NewType = ItemToUpdate.WorkItemType Then
            ' do nothing - the type has not changed
        Else
            ItemToUpdate.ActivityBaseProps = Me.DataWorkSequence.ParentScenario.GetSingleActivityPropertiesEligibleForWorkSequence(NewType)
            If ItemToUpdate.ActivityBaseProps Is Nothing Then
                ' No available activity, so reset the name and duration to defaults
                ItemToUpdate.Name = "WorkItem_1"
                If NewType <> WorkItem.WorkItemTypes.Other Then
                    EvvezoTaskDialog.ShowInformationMessage(Me, "There are no available " & NewType.ToString & "s to assign to this workitem.", "", "", "")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Relinks the item to the activity or curb named in the cell. Links are cleared first, so a
    ''' name that finds nothing leaves the item without one.
    ''' </summary>
    Private Sub WorkItemNameChanged(ByVal RowIndex As Integer)

        Dim table As DataGridView = dgvWorkSequenceTable
        Dim ItemToUpdate As WorkItem = DirectCast(table("clmID", RowIndex).Tag, WorkItem)
        ItemToUpdate.ActivityBaseProps = Nothing
        Select Case CStr(table.Item("clmType", RowIndex).Value)
            Case "Well", "Change", "ActivityGroup"
                ItemToUpdate.ActivityBaseProps = ItemToUpdate.ParentSequenceProperties.ParentScenario.ActivityBasePropertiesFoundFromName(CStr(table.Item("clmName", RowIndex).Value))
            Case "Curb"
                Dim newCurb As CurbProperties = ItemToUpdate.ParentSequenceProperties.ParentScenario.CurbPropsFoundFromName(CStr(table.Item("clmName", RowIndex).Value))
                If newCurb IsNot Nothing Then
                    ' A curb's duration is the span in days between its implementation and
                    ' termination dates, e.g. 30 days apart gives 30.
                    Dim CurbDuration As Double = (newCurb.TerminationDate - newCurb.ImplementationDate).TotalDays
                    ItemToUpdate.ActivityBaseProps = newCurb
                    ItemToUpdate.Duration = CurbDuration
                End If
            ' Items of type Other have no linked activity, so the typed text becomes the item
            ' name.
            Case Else
                ' case of Other
                ItemToUpdate.Name = CStr(table.Item("clmName", RowIndex).Value)

        End Select

    End Sub

    Private Sub DurationChanged(ByVal RowIndex As Integer)
        Dim table As DataGridView = dgvWorkSequenceTable
        Dim ItemToUpdate As WorkItem = DirectCast(table("clmID", RowIndex).Tag, WorkItem)
        ' Val turns the validated cell text into a Double; CellValidating has already rejected
        ' text that is not a number.
        ItemToUpdate.Duration = Val(table.Item("clmDuration", RowIndex).Value)

    End Sub
    Private Sub CostChanged(ByVal RowIndex As Integer)
        Dim table As DataGridView = dgvWorkSequenceTable
        Dim ItemToUpdate As WorkItem = DirectCast(table("clmID", RowIndex).Tag, WorkItem)
        ' Reverses the display scaling, e.g. 2.5 in the cell stores 2,500,000 as the fixed cost.
        ItemToUpdate.FixedCostElement = Val(table.Item("clmCost", RowIndex).Value) / Me.RunToGuiCostFactor
    End Sub
    Private Sub RemarksChanged(ByVal RowIndex As Integer)
        Dim table As DataGridView = dgvWorkSequenceTable
        Dim ItemToUpdate As WorkItem = DirectCast(table("clmID", RowIndex).Tag, WorkItem)
        ItemToUpdate.Remarks = CStr(table.Item("clmRemarks", RowIndex).Value)
    End Sub

    ''' <summary>
    ''' Writes nothing to the entity; it only raises the change and completion notifications once
    ''' the table is ready.
    ''' </summary>
    Private Sub AutoSortCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Not IsTableReady Then Exit Sub
            If m_initialising Or Me.m_ReadingFormDataFromEntity Then Exit Sub

            MyModelEntity.NotifyPropertyChanged("AutoSortCheckBox_CheckedChanged")
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub ImportButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ImportButton.Click
        Try
            ' Without scenario properties there is no sequence to import into.
            If DataWorkSequence Is Nothing Then Exit Sub
            ImportExcel()
            MyModelEntity.NotifyPropertyChanged("ImportButton_Click")
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the import dialog with the current start date as its anchor. If data was loaded, it
    ''' first resets the picker, then copies the rows into the sequence.
    ''' </summary>
    Private Sub ImportExcel()

        Using LoadFromExcelForm As New LoadWorkSequenceFromExcel()

            With LoadFromExcelForm
                .SequenceAnchorDate.Value = StartDateBox.Value
                .ShowDialog(frmMainV2.Instance)
                If .DataLoaded Then
                    If CStr(.ScheduleTypeComboBox.SelectedItem) = "Start Dates" Then
                        ' In Start Dates mode the first imported row's date becomes the sequence
                        ' start; CDate throws if that cell holds no date.
                        StartDateBox.Value = CDate(.ScheduleArray(0, 0))

                    Else
                        ' Setting the picker here fires StartDateBox_ValueChanged, which stores
                        ' the date and recalculates dates before the rows are transferred.
                        StartDateBox.Value = .SequenceAnchorDate.Value
                    End If
                    TransferExcelArrayToSequence(LoadFromExcelForm)
                End If
            End With
        End Using

    End Sub

    ''' <summary>
    ''' Appends one work item per imported row with a non-empty name, deriving durations and
    ''' optional costs according to the chosen schedule type.
    ''' </summary>
    Private Sub TransferExcelArrayToSequence(ByVal LoadFromExcelForm As LoadWorkSequenceFromExcel)

        Dim abProps As ActivityBaseProperties
        Dim ItemName As String
        Dim i As Integer
        Dim iwi As WorkItem
        Dim iDur As Double
        Dim HasCosts As Boolean
        Dim WorkSeq As WorkSequenceProperties = Me.DataWorkSequence
        Dim LastDate As Date
        Dim InputDate As Date

        ' With Delete All, the sequence is emptied and durations chain from the start date.
        ' Otherwise they continue from the last item's finish date, or from the start date if the
        ' sequence is empty.
        If LoadFromExcelForm.optionDeleteAll.Checked Then
            LastDate = StartDateBox.Value
            WorkSeq.ClearWorkItems()
        ElseIf WorkSeq.Count > 0 Then
            LastDate = WorkSeq.Item(WorkSeq.Count - 1).FinishDate
        Else
            LastDate = StartDateBox.Value
        End If

        'special case
        If CStr(LoadFromExcelForm.ScheduleTypeComboBox.SelectedItem) = "Start Dates" Then
            ' This sentinel date marks that no start date has been read yet; the first dated row
            ' replaces it without setting any duration.
            LastDate = #1/1/1900#
        End If

        ' A second column in the item array holds costs; with only a name column, existing costs
        ' are left alone.
        If LoadFromExcelForm.WorkItemArray.GetUpperBound(1) = 1 Then HasCosts = True Else HasCosts = False

        For i = 0 To LoadFromExcelForm.RowCount - 1

            iwi = Nothing

            ItemName = Trim(CStr(LoadFromExcelForm.WorkItemArray(i, 0)))
            ' In VB an empty string equals Nothing, so blank or whitespace-only names are skipped.
            If ItemName = Nothing Then
                Continue For
            End If

            ' Sort out the duration and start date
            iDur = 0
            If CStr(LoadFromExcelForm.ScheduleTypeComboBox.SelectedItem) = "Durations" Then
                If IsDate(LoadFromExcelForm.ScheduleArray(i, 0)) Then
                    ' A date in a durations column aborts the whole import with this message;
                    ' items already added stay in the sequence.
                    Throw New ApplicationException("There is a date in the Excel column specified as containing durations. Re-import And specify the column as 'Start Dates' or 'Finish Dates'")
                Else
                    iDur = CDbl(LoadFromExcelForm.ScheduleArray(i, 0))
                End If
            ElseIf CStr(LoadFromExcelForm.ScheduleTypeComboBox.SelectedItem) = "Finish Dates" Then
                If IsDate(LoadFromExcelForm.ScheduleArray(i, 0)) Then
                    InputDate = CDate(LoadFromExcelForm.ScheduleArray(i, 0))
                    ' The duration is the gap in days between consecutive finish dates, e.g.
                    ' finishes 10 days apart give 10. A row without a date gets 0 and leaves
                    ' LastDate unchanged.
                    iDur = InputDate.ToOADate - LastDate.ToOADate
                    LastDate = InputDate
                Else
                    iDur = 0
                End If
            Else
                'case of start dates
                If IsDate(LoadFromExcelForm.ScheduleArray(i, 0)) Then
                    If LastDate = #1/1/1900# Then
                        LastDate = CDate(LoadFromExcelForm.ScheduleArray(i, 0))
                    Else
                        InputDate = CDate(LoadFromExcelForm.ScheduleArray(i, 0))
                        ' The gap between this start date and the previous one is given to the
                        ' sequence's active item before this row's item is created. The row's own
                        ' item then gets iDur, which is 0.
                        WorkSeq.ActiveItem.Duration = InputDate.ToOADate - LastDate.ToOADate
                        LastDate = InputDate
                    End If
                End If
            End If

            ' Now get the activity props from the name.
            abProps = WorkSeq.ParentScenario.ActivityBasePropertiesFoundFromName(ItemName)

            If abProps IsNot Nothing Then
                ' An activity not yet in any sequence gets a new item linked to it.
                If abProps.ImplementationWork Is Nothing Then
                    iwi = New WorkItem(WorkSeq, ItemName)
                    iwi.ActivityBaseProps = abProps

                ElseIf abProps.ImplementationWork.ParentSequenceProperties Is WorkSeq Then
                    ' An activity already in this sequence is moved to the end instead of
                    ' duplicated, e.g. place 2 of 6 items moves by 3 to index 5.
                    abProps.ImplementationWork.Move((WorkSeq.Count - 1) - abProps.ImplementationWork.CurrentPlaceInSequence)
                    iwi = abProps.ImplementationWork

                Else
                    ' An activity already in another sequence is reported and skipped, so no item
                    ' is made for that row.
                    EvvezoTaskDialog.EvvezoMsgBox("The Activity '" & abProps.ActivityBase.Name & "' cannot be added, since it is " &
                                    "already in the work sequence '" & abProps.ImplementationWork.ParentSequenceProperties.WorkSequence.Name & "'",
                                    MsgBoxStyle.Exclamation, "Problem - unable to add activity")
                End If

            Else
                ' Names that match no activity become plain items.
                iwi = New WorkItem(WorkSeq, ItemName)
            End If

            If iwi IsNot Nothing Then
                iwi.Duration = iDur

                If HasCosts Then
                    If IsNumeric(LoadFromExcelForm.WorkItemArray(i, 1)) Then
                        ' Imported costs are in display units and are divided by the factor;
                        ' non-numeric cost cells store 0.
                        iwi.FixedCostElement = CDbl(LoadFromExcelForm.WorkItemArray(i, 1)) / Me.RunToGuiCostFactor
                    Else
                        iwi.FixedCostElement = 0
                    End If
                End If
            End If

        Next

        If CStr(LoadFromExcelForm.ScheduleTypeComboBox.SelectedItem) = "Start Dates" Then
            ' In Start Dates mode the active item's duration runs from the last start date read to
            ' the anchor date.
            WorkSeq.ActiveItem.Duration = LoadFromExcelForm.SequenceAnchorDate.Value.ToOADate - LastDate.ToOADate
        End If

    End Sub

    Private Sub KeepSkedCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles KeepSkedCheckBox.CheckedChanged
        Try
            ' Skipped while the form fills its controls, so loading does not write the value back.
            If Me.m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Me.GUIWorkSequence.KeepScheduleDuringCalculation = Me.KeepSkedCheckBox.Checked
            MyModelEntity.NotifyPropertyChanged("KeepSkedCheckBox_CheckedChanged")
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub currencyComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CurrencyComboBox.SelectedIndexChanged
        Try
            If Me.m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            ' Currency and cash flow are written to the model-side WorkSequence. These two
            ' handlers notify the property change but raise no completion events.
            Me.GUIWorkSequence.CurrencyUnit = CurrencyComboBox.Text
            MyModelEntity.NotifyPropertyChanged("currencyComboBox_SelectedIndexChanged")

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub CashFlowComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CashFlowComboBox.SelectedIndexChanged
        Try
            If Me.m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            Me.GUIWorkSequence.CashFlowName = CashFlowComboBox.Text
            MyModelEntity.NotifyPropertyChanged("CashFlowComboBox_SelectedIndexChanged")

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the box is left. Numeric text is unscaled, e.g. 0.5 stores 500,000, and anything
    ''' non-numeric stores 0 rather than cancelling.
    ''' </summary>
    Private Sub CostsPerDayTextBox_Validating(sender As Object, e As CancelEventArgs) Handles CostsPerDayTextBox.Validating
        Try
            If Me.m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            If IsNumeric(Me.CostsPerDayTextBox.Text) Then
                Me.DataWorkSequence.CostsPerDay = CDbl(Me.CostsPerDayTextBox.Text) / RunToGuiCostFactor
            Else
                Me.DataWorkSequence.CostsPerDay = 0
            End If
            MyModelEntity.NotifyPropertyChanged("CostsPerDayTextBox_Validating")
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

End Class
