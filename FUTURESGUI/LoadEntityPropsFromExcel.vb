''' <summary>
''' Runs a dialog that loads entity property values from a range in an Excel workbook into the
''' active model. The constructor builds a presentation model from the active model and hands it to
''' the base dialog as dialogModel. It then configures both grids and binds every control to that
''' presentation model. The browse buttons and the base dialog's PreProcess, MainProcess and
''' PostProcess steps all forward to the same object. The form itself holds no loading state.
''' </summary>
Public Class LoadEntityPropsFromExcel
    Inherits DialogWithTemplate
    ''' <summary>
    ''' Created once in the constructor; every binding, button action and processing step goes
    ''' through this instance.
    ''' </summary>
    Private WithEvents PMLoadEntityProps As LoadEntityPropsFromExcelPresentationModel

#Region "Initialize"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' With no active model the constructor throws, so the dialog cannot be built. This check
        ' has to come before anything uses PMLoadEntityProps.
        If frmMainV2.Instance.GetActiveModel(True) IsNot Nothing Then
            PMLoadEntityProps = New LoadEntityPropsFromExcelPresentationModel(frmMainV2.Instance.GetActiveModel(True))
        Else
            Throw New System.NotImplementedException("Entity properties cannot be loaded if there is no active FUTURES Model.")
        End If
        ' Reuses the form's caption, so message boxes raised by the presentation model carry the
        ' dialog's title.
        PMLoadEntityProps.MessageBoxCaption = Text
        Me.dialogModel = PMLoadEntityProps

        ' DropDownList stops users typing free text, so the SelectedIndex bindings below only
        ' receive positions of listed items.
        ApplyToEntityComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        ScenariosComboBox.DropDownStyle = ComboBoxStyle.DropDownList

        With columnMappingDGV
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            ' EditOnEnter opens the "Assign To" combo box editor as soon as a cell gets focus,
            ' instead of needing an extra click or keypress.
            .EditMode = DataGridViewEditMode.EditOnEnter
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        End With
        ' The columns are built here, before InitializeBindings sets the DataSource, so bound
        ' fields land in these columns by DataPropertyName.
        CreateColumnsForColumnMappingDGV()
        ' Sets the sort mode of all columns to NotSortable.
        columnMappingDGV.SetColumnsSortState(DataGridViewColumnSortMode.NotSortable)

        With previewDGV
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
        End With

        InitializeBindings()

    End Sub
    Private Sub InitializeBindings()
        With Me

            ' OnValidation pushes the path and range to the model only when the text box is
            ' validated, not on every keystroke. The check box and combo boxes use
            ' OnPropertyChanged and update at once.
            .FileNameTextBox.DataBindings.Add("Text", PMLoadEntityProps, "sourceExcelFilePath", False, DataSourceUpdateMode.OnValidation)
            .RangeTextBox.DataBindings.Add("Text", PMLoadEntityProps, "sourceExcelRange", False, DataSourceUpdateMode.OnValidation)
            .HasDataHeadersCheckBox.DataBindings.Add("Checked", PMLoadEntityProps, "sourceHasDataHeaders", False, DataSourceUpdateMode.OnPropertyChanged)
            With .ApplyToEntityComboBox
                .DataSource = PMLoadEntityProps.EntityTypes
                .DisplayMember = "Name"
                ' DataSource is set before this binding, so the bound index refers to a position
                ' in EntityTypes.
                .DataBindings.Add("SelectedIndex", PMLoadEntityProps, "SelectedEntityTypeIndex", False, DataSourceUpdateMode.OnPropertyChanged)
                .ResizeDropDownWidthToFitItems()
            End With

            ' Each radio button binds to its own Boolean with formatting on, and a null source
            ' value shows as unchecked.
            .ApplyToScenariosInDataOption.DataBindings.Add("Checked", PMLoadEntityProps, "IsAppliedToScenariosInData", True, DataSourceUpdateMode.OnPropertyChanged, False)
            .ApplyToAllScenariosOption.DataBindings.Add("Checked", PMLoadEntityProps, "IsAppliedToAllScenarios", True, DataSourceUpdateMode.OnPropertyChanged, False)
            .ApplyToSingleScenarioOption.DataBindings.Add("Checked", PMLoadEntityProps, "IsAppliedToSingleScenario", True, DataSourceUpdateMode.OnPropertyChanged, False)
            With .ScenariosComboBox
                .DataSource = PMLoadEntityProps.ScenariosList
                .DisplayMember = "ScenarioName"
                .DataBindings.Add("SelectedIndex", PMLoadEntityProps, "SelectedScenarioIndex", False, DataSourceUpdateMode.OnPropertyChanged)
                ' Binds to the same flag as the single-scenario option, so the scenario list is
                ' enabled only while that option is checked.
                .DataBindings.Add("Enabled", PMLoadEntityProps, "IsAppliedToSingleScenario", False, DataSourceUpdateMode.OnPropertyChanged)
                .ResizeDropDownWidthToFitItems()
            End With

            .columnMappingDGV.DataSource = PMLoadEntityProps.ColumnMappingsList
            .previewDGV.DataSource = PMLoadEntityProps.DataPreviewBindingSource

        End With
    End Sub
    ''' <summary>
    ''' Adds columns and format settings to the ColumnMappingDGV in the UI
    ''' </summary>
    Private Sub CreateColumnsForColumnMappingDGV()
        ' Holds the three columns in display order so one AddRange call adds them together.
        Dim columns(2) As DataGridViewColumn, currentColumn As DataGridViewTextBoxColumn, currentComboBoxColumn As DataGridViewComboBoxColumn
        ' Clearing first means a repeat call will not duplicate columns.
        columnMappingDGV.Columns.Clear()

        'Column header labels
        currentColumn = New DataGridViewTextBoxColumn
        With currentColumn
            .ReadOnly = True
            .DataPropertyName = "SourceColumnName"
            .Name = "SourceColumnName"
            .HeaderText = "Column Name"
        End With
        columns(0) = currentColumn

        'Mapped entity property cell values
        currentComboBoxColumn = New DataGridViewComboBoxColumn
        With currentComboBoxColumn
            .DataSource = PMLoadEntityProps.EntityPropertiesList
            .DisplayMember = "DisplayName"
            ' Each cell stores the PropertyInfo object while the user sees its DisplayName. A
            ' row's PropertyInfo must match an item in EntityPropertiesList for the cell to
            ' display it.
            .ValueMember = "PropertyInfo"
            .DataPropertyName = "PropertyInfo"
            .Name = "EntityProperty"
            .HeaderText = "Assign To"
        End With
        columns(1) = currentComboBoxColumn

        'Expected wrkbk units cell values
        currentColumn = New DataGridViewTextBoxColumn
        With currentColumn
            .ReadOnly = True
            .DataPropertyName = "ExpectedUnits"
            .Name = "ExpectedUnits"
            .HeaderText = "Expected Units"
        End With
        columns(2) = currentColumn

        columnMappingDGV.Columns.AddRange(columns)
    End Sub
    ''' <summary>
    ''' Every rebind of the preview can reset the column sort modes, so NotSortable is reapplied
    ''' after each binding completes. The cast requires the sender to be an EvvezoDataGridView.
    ''' </summary>
    Private Sub PreviewDGV_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles previewDGV.DataBindingComplete
        Try
            'Headers reset sort state of columns.
            CType(sender, EvvezoDataGridView).SetColumnsSortState(DataGridViewColumnSortMode.NotSortable)

        Catch ex As Exception
            ' Reports the error through the GUI error handler instead of letting it escape the
            ' event handler.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub
#End Region
#Region "User Actions"
    Private Sub BrowseButton_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click
        Try
            ' The presentation model handles choosing the file and storing the result; the button
            ' only triggers it.
            PMLoadEntityProps.BrowseForExcelFile()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub
    Private Sub SelectRangeButton_Click(sender As Object, e As EventArgs) Handles SelectRangeButton.Click
        Try
            PMLoadEntityProps.BrowseForExcelRange()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub
#End Region
#Region "Commit changes to model"
    ''' <summary>
    ''' Passes the base dialog's step straight to the presentation model with True and returns its
    ''' Boolean result unchanged. MainProcess and PostProcess below follow the same pattern.
    ''' </summary>
    Protected Overrides Function PreProcess() As Boolean
        Return PMLoadEntityProps.PreProcess(True)
    End Function
    Protected Overrides Function MainProcess() As Boolean
        Return PMLoadEntityProps.MainProcess(True)
    End Function
    Protected Overrides Function PostProcess() As Boolean
        Return PMLoadEntityProps.PostProcess(True)
    End Function
#End Region
End Class
