' Edits a spreadsheet calculation: it loads the entity's settings and its input and output lists
' into two grids, and WriteFormDataToEntity turns the grid rows back into entity objects. Radio
' buttons, the check box and the dates text box write to the entity as soon as they change, while
' grid edits are only applied on write. Each grid row's Tag holds the entity it was loaded from.
' Untagged rows become new entities, and entities whose rows are gone get deleted. The
' m_Initialising and m_ReadingFormDataFromEntity flags stop the change handlers from writing back
' while the form is being built or filled.
Imports System.ComponentModel
Imports FUTURES.Core


Friend Class EditSpreadsheetCalculationForm
	Inherits EditRunEntityForm

	''' <summary>
	''' Stays True until InitializeComponent has run, so CheckedChanged events raised while the
	''' designer sets up controls are ignored by the handlers below.
	''' </summary>
	Private m_Initialising As Boolean = True

	Public Sub New()

		' This call is required by the designer.
		InitializeComponent()
        FormTools.ApplyOSFontFiltered(Me, NextEntityButton, PreviousEntityButton)

        ' Add any initialization after the InitializeComponent() call.
		m_Initialising = False

		' Scenario selection and backup restore controls are hidden, and some disabled, for this
		' entity type.
		ScenarioSelection.Enabled = False
		ScenarioSelection.Visible = False
		CopyToAllScenariosButton.Enabled = False
		CopyToAllScenariosButton.Visible = False
		RestoreFromBackUpButton.Visible = False
		RestoreFromBackupCombo.Visible = False

		' Name validation uses the shared EntityName_Validating handler, wired here instead of
		' through a Handles clause.
		AddHandler CalculationNameTextBox.Validating, AddressOf EntityName_Validating

	End Sub

	''' <summary>
	''' Fills the item lists of the three combo columns. A value later placed in a combo cell must
	''' be one of these items, or the DataGridView raises a DataError.
	''' </summary>
	Private Sub SetUpComboBoxes()

		Dim dgvComboBoxColumn As DataGridViewComboBoxColumn

		dgvComboBoxColumn = CType(SdgvWriteInput.Columns("TypeOfInput"), DataGridViewComboBoxColumn)
		dgvComboBoxColumn.Items.Clear()

		' Enum names are used as text so that InputType.ToString in the read step and Enum.Parse
		' in the write step both match these items.
		Dim arrNames As String() = System.Enum.GetNames(GetType(SpreadsheetInputOrExport.InputTypes))

		For i As Integer = 0 To arrNames.GetUpperBound(0)
			dgvComboBoxColumn.Items.Add(arrNames(i))
		Next

		dgvComboBoxColumn = CType(SdgvWriteInput.Columns("Entity"), DataGridViewComboBoxColumn)
		dgvComboBoxColumn.Sorted = True
		dgvComboBoxColumn.Items.Clear()
		' The empty item lets an input have no source entity (an empty SourceEntityName). With
		' Sorted on, it sorts to the top of the list.
		dgvComboBoxColumn.Items.Add("")

		For Each Entity As EntityInModelWithForecastProfile In GuiSpreadsheetCalculation.ParentModel.GetAllEntityInModelWithForecastProfile
			dgvComboBoxColumn.Items.Add(Entity.Name)
		Next
		dgvComboBoxColumn.Sorted = True

		dgvComboBoxColumn = CType(SdgvReadOutput.Columns("TypeOfOutput"), DataGridViewComboBoxColumn)
		dgvComboBoxColumn.Items.Clear()

		arrNames = System.Enum.GetNames(GetType(SpreadsheetOutput.OutputTypes))

		For i As Integer = 0 To arrNames.GetUpperBound(0)
			dgvComboBoxColumn.Items.Add(arrNames(i))
		Next

	End Sub

	''' <summary>
	''' Casts the base form's MyModelEntity; if the entity is not a SpreadsheetCalculation, CType
	''' throws InvalidCastException.
	''' </summary>
	Public ReadOnly Property GuiSpreadsheetCalculation() As SpreadsheetCalculation
		Get
			Return CType(MyModelEntity, SpreadsheetCalculation)
		End Get
	End Property

	Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()

		Dim rowIndex As Integer

		With GuiSpreadsheetCalculation
			CalculationNameTextBox.Text = .Name
			' With no spreadsheet set, the text box and range pickers keep whatever they held
			' before.
			If .DbSpreadsheet IsNot Nothing Then
				DbSpreadsheetTextBox.Text = .DbSpreadsheet.LongName

				' Both range pickers browse the temporary file copy of the stored spreadsheet, not
				' the database record itself.
				RangeOfInput.SetExcelFileAddress(.DbSpreadsheet.LocationOfTemporaryFile)
				RangeOfOutput.SetExcelFileAddress(.DbSpreadsheet.LocationOfTemporaryFile)
			End If

			If .UsesSuccessiveRowsOrColumns Then
				SuccessiveRowsRadioButton.Checked = True
			Else
				OriginalCellsRadioButton.Checked = True
			End If
			If .Uses_A_RowOfDates Then
				DatesInA_RowRadioBox.Checked = True
			Else
				DatesInA_ColumnRadioButton.Checked = True
			End If
			SaveToFileCheckBox.Checked = .SaveAtEndOfCalculationFlag


			' All three date controls start disabled, and only the ones for the stored option are
			' enabled. Case Else covers SpecifiedDates and any other value.
			SpreadsheetDatesTextBox.Enabled = False
			DatesRangeBrowseButton.Enabled = False
			UcDateIntervalStep1.Enabled = False
			Select Case .DatesForWriteRead
				Case SpreadsheetCalculation.DatesForWriteReadOptions.EveryReportStep
					EveryReportStepOption.Checked = True
				Case SpreadsheetCalculation.DatesForWriteReadOptions.FromExcelRange
					DatesFromSpreadsheetOption.Checked = True
					SpreadsheetDatesTextBox.Enabled = True
					SpreadsheetDatesTextBox.Text = .DateRange
					DatesRangeBrowseButton.Enabled = True

				Case Else
					SpecifyDatesOption.Checked = True
                    UcDateIntervalStep1.Enabled = True
            End Select

		End With

        ' rowIndex starts at 0 and follows each added row. After Clear, Rows.Add inserts ahead of
        ' the new-row placeholder, so the first added row is at 0, the second at 1, and so on.
        SdgvWriteInput.Rows.Clear()

        For Each input As SpreadsheetInput In GuiSpreadsheetCalculation.SpreadsheetInputOrExports
			SdgvWriteInput.Rows.Add()
			With SdgvWriteInput.Rows(rowIndex)
				.Cells("NameOfInput").Value = input.Name
				.Cells("RangeOfInput").Value = input.ExcelRange
				.Cells("TypeOfInput").Value = input.InputType.ToString
				.Cells("Entity").Value = input.SourceEntityName
				.Cells("Value").Value = input.ValueForConstant
				.Cells("Remarks").Value = input.Remarks.ToString
				' The Tag marks this row as an existing entity, so the write step updates that
				' entity instead of creating a new one.
				.Tag = input
			End With
			rowIndex += 1
        Next

        ' rowIndex is reset so the output grid starts at row 0 again.
        rowIndex = 0
        SdgvReadOutput.Rows.Clear()
        For Each output As SpreadsheetOutput In GuiSpreadsheetCalculation.SpreadsheetOutputs
            SdgvReadOutput.Rows.Add()
            With SdgvReadOutput.Rows(rowIndex)
                .Cells("NameOfOutput").Value = output.Name
                .Cells("RangeOfOutput").Value = output.ExcelRange
                .Cells("TypeOfOutput").Value = output.OutputType.ToString
                .Cells("RemarksForOutput").Value = output.Remarks.ToString
                .Tag = output
            End With
            rowIndex += 1
        Next

    End Sub

	Friend Overrides Sub WriteFormDataToEntity()

		' Both lists start with every current child. Each tagged row removes its entity from the
		' list, so whatever remains had its row deleted. Example: with three inputs, if one row is
		' deleted and one added, two are removed from the list, one new input is created and the
		' one left over is deleted.
		Dim notFoundSpreadsheetInputOrExports As New List(Of SpreadsheetInputOrExport)
		Dim notFoundSpreadsheetOutputs As New List(Of SpreadsheetOutput)
		notFoundSpreadsheetInputOrExports.AddRange(GuiSpreadsheetCalculation.SpreadsheetInputOrExports)
		notFoundSpreadsheetOutputs.AddRange(GuiSpreadsheetCalculation.SpreadsheetOutputs)

		For Each dataGridRow As DataGridViewRow In SdgvWriteInput.Rows
			Try
				' Skips the placeholder row at the bottom of the grid.
				If dataGridRow.IsNewRow = False Then
					Dim input As SpreadsheetInput
					If dataGridRow.Tag Is Nothing Then
						' A new input gets its name from the constructor, so the name is only set
						' separately, at the Name assignment, for existing rows.
						input = New SpreadsheetInput(GuiSpreadsheetCalculation, dataGridRow.Cells("NameOfInput").EditedFormattedValue)
					Else
						input = CType(dataGridRow.Tag, SpreadsheetInput)
						notFoundSpreadsheetInputOrExports.Remove(input)
					End If
					With dataGridRow
						' Ties this entity's changes into the m_UserEdit group for undo.
						' NewlyCreatedEntityFlag marks entities that were created rather than
						' changed.
						Dim userEdit As New UserEdit(input, m_UserEdit)
						If dataGridRow.Tag Is Nothing Then
							userEdit.NewlyCreatedEntityFlag = True
						Else
							input.Name = dataGridRow.Cells("NameOfInput").EditedFormattedValue
						End If
						input.ExcelRange = .Cells("RangeOfInput").EditedFormattedValue
						' Enum.Parse throws on empty or unknown text. The Catch then reports it
						' and moves to the next row, and fields already set for this row stay set.
						input.InputType = CType([Enum].Parse(GetType(SpreadsheetInputOrExport.InputTypes), .Cells("TypeOfInput").EditedFormattedValue), SpreadsheetInputOrExport.InputTypes)
						input.SourceEntityName = .Cells("Entity").EditedFormattedValue
						' The Value cell is read only for Constant inputs, so other types keep
						' their earlier ValueForConstant.
						If input.InputType = SpreadsheetInputOrExport.InputTypes.Constant Then
							' Non-numeric or empty text stores 0. For example, "abc" gives 0.0 and
							' "2.5" gives 2.5.
							If IsNumeric(.Cells("Value").EditedFormattedValue) Then
								input.ValueForConstant = CDbl(.Cells("Value").EditedFormattedValue)
							Else
								input.ValueForConstant = 0.0#
							End If
						End If
						' Replaces the remarks text in place rather than assigning a new object.
						input.Remarks.Clear().Append(.Cells("Remarks").EditedFormattedValue)
					End With
				End If
			Catch ex As Exception
				' Errors are handled per row, so one bad row does not stop the others from being
				' written.
				ErrorsFromGUI(True, ex, "", Nothing)
			End Try
		Next

		' Deletions go into the same m_UserEdit group as the edits.
		For Each entity As EntityInModel In notFoundSpreadsheetInputOrExports
			entity.Delete(m_UserEdit)
		Next
		notFoundSpreadsheetInputOrExports.Clear()

		For Each dataGridRow As DataGridViewRow In SdgvReadOutput.Rows
			Try
				If dataGridRow.IsNewRow = False Then
					Dim output As SpreadsheetOutput
					If dataGridRow.Tag Is Nothing Then
						output = New SpreadsheetOutput(GuiSpreadsheetCalculation, dataGridRow.Cells("NameOfOutput").EditedFormattedValue)
					Else
						output = CType(dataGridRow.Tag, SpreadsheetOutput)
						notFoundSpreadsheetOutputs.Remove(output)
					End If
					With dataGridRow
						Dim userEdit As New UserEdit(output, m_UserEdit)
						If dataGridRow.Tag Is Nothing Then
							userEdit.NewlyCreatedEntityFlag = True
						Else
							output.Name = dataGridRow.Cells("NameOfOutput").EditedFormattedValue
						End If
						output.ExcelRange = .Cells("RangeOfOutput").EditedFormattedValue
						output.OutputType = CType([Enum].Parse(GetType(SpreadsheetOutput.OutputTypes), .Cells("TypeOfOutput").EditedFormattedValue), SpreadsheetOutput.OutputTypes)
						output.Remarks.Clear().Append(.Cells("RemarksForOutput").EditedFormattedValue)
					End With
				End If
			Catch ex As Exception
				ErrorsFromGUI(True, ex, "", Nothing)
			End Try
		Next

		For Each entity As SpreadsheetOutput In notFoundSpreadsheetOutputs
			entity.Delete(m_UserEdit)
		Next

		' Submitted once after both grids, so the whole write undoes as one group.
		m_UserEdit.SubmitGroupToDbForUndoChanges()

		notFoundSpreadsheetOutputs.Clear()

	End Sub

	''' <summary>
	''' The combo lists need the calculation's ParentModel, so they are filled when the entity is
	''' set.
	''' </summary>
	Friend Overrides Sub SetModelEntity_EntitySpecificPortion()
		SetUpComboBoxes()
	End Sub
    Private Sub ExcelBrowseButton_Click(sender As Object, e As EventArgs) Handles ExcelBrowseButton.Click

		Try
            ' After the dialog, the validating handler is called directly so the chosen
            ' spreadsheet is applied at once. It never reads its arguments, so Nothing is
            ' acceptable.
            ShowOpenRunDialog(DbSpreadsheetTextBox, MyModelEntity.ParentModel.Database.Address, FUTUREDatabase.RecentFolderTypes.OpenTemplate, EvvezoBrowser.TypesToOpen.Spreadsheets, False)
            DbSpreadsheetTextBox_Validating(Nothing, Nothing)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub DbSpreadsheetTextBox_Validating(sender As Object, e As CancelEventArgs) Handles DbSpreadsheetTextBox.Validating

		Try
			If GuiSpreadsheetCalculation.DbSpreadsheet IsNot Nothing Then
				' An unchanged name does nothing. An empty box also leaves the current spreadsheet
				' in place.
				If GuiSpreadsheetCalculation.DbSpreadsheet.LongName = DbSpreadsheetTextBox.Text Then Exit Sub
			End If
			If Len(DbSpreadsheetTextBox.Text) = 0 Then Exit Sub
			Dim dbSpreadsheet As DatabaseSpreadsheet = GuiSpreadsheetCalculation.ParentModel.Database.DatabaseSpreadsheetFromLongName(DbSpreadsheetTextBox.Text)
			If dbSpreadsheet Is Nothing Then
				' The name must match a spreadsheet already stored in the database. The Catch
				' reports this, the entity is left unchanged, and e.Cancel is not set, so focus
				' can still leave the box.
				Throw New ApplicationException("Unable to find spreadsheet '" & DbSpreadsheetTextBox.Text & "'. The spreadsheet needs to have been imported into the FUTURES database")
			Else
				' The spreadsheet is set by ID. DbSpreadsheet is then read back to point both
				' range pickers at its temporary file.
				GuiSpreadsheetCalculation.DbSpreadsheetId = dbSpreadsheet.ID

                RangeOfInput.SetExcelFileAddress(GuiSpreadsheetCalculation.DbSpreadsheet.LocationOfTemporaryFile)
                RangeOfOutput.SetExcelFileAddress(GuiSpreadsheetCalculation.DbSpreadsheet.LocationOfTemporaryFile)

            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

	''' <summary>
	''' One handler serves both buttons. Each switch raises one event for the button being unchecked
	''' and one for the button being checked, and only the checked one is acted on.
	''' </summary>
	Private Sub OriginalCellsRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles OriginalCellsRadioButton.CheckedChanged, SuccessiveRowsRadioButton.CheckedChanged

		Try
			If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
			Dim radioButton As RadioButton = CType(sender, RadioButton)
			If radioButton.Checked = False Then Exit Sub
			If radioButton Is SuccessiveRowsRadioButton Then
				GuiSpreadsheetCalculation.UsesSuccessiveRowsOrColumns = True
			Else
				GuiSpreadsheetCalculation.UsesSuccessiveRowsOrColumns = False
			End If

		Catch ex As Exception
			ErrorsFromGUI(True, ex, "", Nothing)
		End Try

	End Sub

	''' <summary>
	''' Only this button of the pair is handled, because its Checked state alone gives both values.
	''' </summary>
	Private Sub DatesInA_RowRadioBox_CheckedChanged(sender As Object, e As EventArgs) Handles DatesInA_RowRadioBox.CheckedChanged

		Try
			If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

			If DatesInA_RowRadioBox.Checked Then
				GuiSpreadsheetCalculation.Uses_A_RowOfDates = True
			Else
				GuiSpreadsheetCalculation.Uses_A_RowOfDates = False
			End If

		Catch ex As Exception
			ErrorsFromGUI(True, ex, "", Nothing)
		End Try

	End Sub

	Private Sub SaveToFileCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SaveToFileCheckBox.CheckedChanged

		Try
			If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

			GuiSpreadsheetCalculation.SaveAtEndOfCalculationFlag = SaveToFileCheckBox.Checked

		Catch ex As Exception
			ErrorsFromGUI(True, ex, "", Nothing)
		End Try

	End Sub

	''' <summary>
	''' Three options share this handler, and only the newly checked one is acted on. Completion
	''' events are raised after the change, and also after an error through the exception-handling
	''' variant.
	''' </summary>
	Private Sub DateOptions_CheckedChanged(sender As Object, e As EventArgs) Handles EveryReportStepOption.CheckedChanged, SpecifyDatesOption.CheckedChanged, DatesFromSpreadsheetOption.CheckedChanged

		Try
			If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
			Dim radioButton As RadioButton = CType(sender, RadioButton)
			If radioButton.Checked = False Then Exit Sub
			If radioButton Is EveryReportStepOption Then
				GuiSpreadsheetCalculation.DatesForWriteRead = SpreadsheetCalculation.DatesForWriteReadOptions.EveryReportStep
			ElseIf radioButton Is DatesFromSpreadsheetOption Then
				GuiSpreadsheetCalculation.DatesForWriteRead = SpreadsheetCalculation.DatesForWriteReadOptions.FromExcelRange
			Else
				GuiSpreadsheetCalculation.DatesForWriteRead = SpreadsheetCalculation.DatesForWriteReadOptions.SpecifiedDates
			End If
			MyModelEntity.RaiseUserActionCompletionEvents(Me)
		Catch ex As Exception
			ErrorsFromGUI(True, ex, "", Nothing)
			MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
		End Try

	End Sub

	''' <summary>
	''' The text is stored as typed, with no checking of the range here.
	''' </summary>
	Private Sub SpreadsheetDatesTextBox_Validating(sender As Object, e As CancelEventArgs) Handles SpreadsheetDatesTextBox.Validating
		Try
			If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
			GuiSpreadsheetCalculation.DateRange = SpreadsheetDatesTextBox.Text
		Catch ex As Exception
			ErrorsFromGUI(True, ex, "", Nothing)
		End Try
	End Sub

	Private Sub DatesRangeBrowseButton_Click(sender As Object, e As EventArgs) Handles DatesRangeBrowseButton.Click
		Try
			If GuiSpreadsheetCalculation.DbSpreadsheet IsNot Nothing Then
				' After the range dialog, the validating handler is called directly so the text
				' box value is stored in the entity.
				ShowSelectRangeDialog(GuiSpreadsheetCalculation.DbSpreadsheet.LocationOfTemporaryFile, SpreadsheetDatesTextBox.Text)
				SpreadsheetDatesTextBox_Validating(Nothing, Nothing)
			Else
				' Range browsing needs a spreadsheet file, so without one the user is only shown a
				' message.
				EvvezoTaskDialog.EvvezoMessageBox.Show("Please specify a spreadsheet first.", "Browse for Range Failed", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
		Catch ex As Exception
			ErrorsFromGUI(True, ex, "", Nothing)
		End Try
	End Sub

    Private Sub DeleteItemsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteItemsToolStripMenuItem.Click
        Try
            ' Tab index 1 is the input grid, and any other tab acts on the output grid.
            If TabControl1.SelectedIndex = 1 Then
                SdgvWriteInput.DeleteAllSelectedRows()
            Else
                SdgvReadOutput.DeleteAllSelectedRows()
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub AddItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddItemToolStripMenuItem.Click
        Try
            ' Same tab rule as for deletion: index 1 adds to the input grid, any other tab to the
            ' output grid.
            If TabControl1.SelectedIndex = 1 Then
                SdgvWriteInput.AddNewRow(Nothing)
            Else
                SdgvReadOutput.AddNewRow(Nothing)
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

End Class
