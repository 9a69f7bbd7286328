''' <summary>
''' Edits an activity group through two entities: model-level settings (name, project, overriding
''' project group, cash flow, currency) on MyActivityGroup, and scenario-level dates and cost on
''' MyActivityGroupProperties for the active scenario, plus a grid of member activities.
''' ReadFormDataFromEntity_EntitySpecificPortion fills every control from both entities. Each
''' Validating, SelectedIndexChanged, CellValueChanged or button handler then writes one change back
''' and calls RaiseUserActionCompletionEvents. Several handlers return early while m_initialising or
''' the base class's m_ReadingFormDataFromEntity is set, so controls filled by code do not write
''' back. Any exception in a handler is reported through Utilities.ErrorsFromGUI, and the
''' exception-handling variant of the completion events is raised instead.
''' </summary>
Friend Class EditActivityGroupForm
    Inherits EditRunEntityForm

    ''' <summary>
    ''' True until the constructor has finished InitializeComponent; the combo box and grid handlers
    ''' test it so that events raised during designer setup never reach the entities.
    ''' </summary>
    Private m_initialising As Boolean = True

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        FormTools.ApplyOSFontFiltered(Me, NextEntityButton, PreviousEntityButton)

        ' Cleared only after InitializeComponent and font setup, so change events raised by the
        ' designer code are still ignored.
        m_initialising = False

        ' Gives the base form a reference to this form's remarks box; the base class reaches it
        ' only through this field.
        m_RemarksTextBox_EditRunEntityFormPointerToDerivedFormObject = RemarksTextBox

        ' Pickers and both grid date columns use the application's stored date-and-time format, so
        ' they match the strings ToFUTUREStoredDateAndTimeFormat writes into the grid.
        StartDatePicker.CustomFormat = FUTURES.Core.FUTUREApplication.Instance.StoredDateAndTimeFormat
        EndDatePicker.CustomFormat = FUTURES.Core.FUTUREApplication.Instance.StoredDateAndTimeFormat

        StartDateColumn.DefaultCellStyle.Format = FUTURES.Core.FUTUREApplication.Instance.StoredDateAndTimeFormat
        CompletionDateColumn.DefaultCellStyle.Format = FUTURES.Core.FUTUREApplication.Instance.StoredDateAndTimeFormat

        ' Common handler for all form controls to check for an entity name conflict after each change
        AddHandler NameOfChangeBox.Validating, AddressOf EntityName_Validating

    End Sub

    ''' <summary>
    ''' Casts the base class's scenario entity; CType throws InvalidCastException if the form is
    ''' bound to anything other than ActivityGroupProperties.
    ''' </summary>
    Public ReadOnly Property MyActivityGroupProperties As FUTURES.Core.ActivityGroupProperties
        Get
            Return CType(MyScenarioEntity, FUTURES.Core.ActivityGroupProperties)
        End Get
    End Property

    ''' <summary>
    ''' Casts the base class's model entity; CType throws InvalidCastException if that entity is not
    ''' an ActivityGroup.
    ''' </summary>
    Public ReadOnly Property MyActivityGroup As FUTURES.Core.ActivityGroup
        Get
            Return CType(MyModelEntity, FUTURES.Core.ActivityGroup)
        End Get
    End Property

    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()
        ' The three project-group overriding controls are shown or hidden together, driven only by
        ' the parent model's flag.
        If MyModelEntity.ParentModel.ShowProjectGroupOverridingControlsToUser Then
            ProjectGroupLabel.Visible = True
            ProjectGroupOverridingComboBox.Visible = True
            ProjectGroupInfoLabel.Visible = True
        Else
            ProjectGroupLabel.Visible = False
            ProjectGroupOverridingComboBox.Visible = False
            ProjectGroupInfoLabel.Visible = False
        End If
        ' The lists must hold their items before ReadFormDataFromEntity_EntitySpecificPortion
        ' selects entries by name.
        SetUpComboBoxes()

        ' These are the controls whose values are written to the model entity rather than to the
        ' scenario properties.
        NameOfChangeBox.BackColor = commonPropertiesColor
        CashFlowComboBox.BackColor = commonPropertiesColor
        currencyComboBox.BackColor = commonPropertiesColor

        ProjectsComboBox.BackColor = commonPropertiesColor
        ProjectGroupOverridingComboBox.BackColor = commonPropertiesColor
    End Sub

    Private Sub RemoveTabPageIfNecessary(ByVal TabPageToRemove As TabPage)
        If TabControl1.TabPages.Contains(TabPageToRemove) Then TabControl1.TabPages.Remove(TabPageToRemove)
    End Sub
    Private Sub InsertTabPageIfNecessary(ByVal TabPageToInsert As TabPage, ByVal Index As Integer)
        If Not TabControl1.TabPages.Contains(TabPageToInsert) Then
            ' Reading Handle forces the native tab control to exist; TabPages.Insert can fail to
            ' place the page at Index before the handle has been created.
            Dim tabControlHandle As IntPtr = TabControl1.Handle
            TabControl1.TabPages.Insert(Index, TabPageToInsert)
        End If
    End Sub

    Private Sub SetUpComboBoxes()
        Dim MyModel As FUTURES.Core.Model = MyModelEntity.ParentModel
        ' Each list is cleared before refilling from the model, so repeated calls do not duplicate
        ' entries.
        currencyComboBox.Items.Clear()
        For Each _CurrencyUnit As String In MyModel.Currencies

            currencyComboBox.Items.Add(_CurrencyUnit)

        Next
        CashFlowComboBox.Items.Clear()
        For Each CashFlow As String In MyModel.CashFlows

            CashFlowComboBox.Items.Add(CashFlow)

        Next

        Utilities.FillProjectComboBox(ProjectsComboBox, ProjectLabel, MyModel)
        Utilities.FillProjectGroupComboBox(ProjectGroupOverridingComboBox, ProjectGroupLabel, MyModel)

        ' The two link columns offer only these strings, which must be names of LinkageToGroup
        ' values: CellValueChanged turns them back with Enum.Parse, and the grid is filled from
        ' StartLinkage.ToString and CompletionLinkage.ToString.
        With CType(ActivitiesDataGridView.Columns(StartLinkColumn.Index), DataGridViewComboBoxColumn)

            .Items.Clear()
            .Items.AddRange({"ToGroupStart", "ToGroupEnd"})

        End With

        With CType(ActivitiesDataGridView.Columns(CompletionLinkColumn.Index), DataGridViewComboBoxColumn)

            .Items.Clear()
            .Items.AddRange({"ToGroupStart", "ToGroupEnd"})

        End With

    End Sub

    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()

        'Read Activity Group form properties from Model entity:
        Dim _ActivityGroup As FUTURES.Core.ActivityGroup = MyActivityGroup
        Dim _ActivityGroupProperties As FUTURES.Core.ActivityGroupProperties = MyActivityGroupProperties

        NameOfChangeBox.Text = _ActivityGroup.Name
        ' A missing project is shown as the empty entry, matching ProjectsComboBox_Validating,
        ' which turns "" back into Nothing.
        If _ActivityGroup.Project Is Nothing Then
            ProjectsComboBox.SelectedItem = ""
        Else
            ProjectsComboBox.SelectedItem = _ActivityGroup.Project.Name
        End If

        If _ActivityGroup.ProjectGroupOverriding Is Nothing Then
            ProjectGroupOverridingComboBox.SelectedItem = ""
        Else
            ProjectGroupOverridingComboBox.SelectedItem = _ActivityGroup.ProjectGroupOverriding.Name
        End If

        CashFlowComboBox.Text = _ActivityGroup.CashFlowName
        currencyComboBox.Text = _ActivityGroup.CurrencyUnit

        'Read Activity Group Properties form properties from Scenario entity:
        StartDatePicker.Value = _ActivityGroupProperties.ImplementationDate
        EndDatePicker.Value = _ActivityGroupProperties.TerminationDate
        ' Cost is held in base units but shown in millions: a cost of 2,500,000 displays as "2.5";
        ' CostTextBox_Validating multiplies by 10^6 on the way back.
        CostTextBox.Text = (_ActivityGroupProperties.Cost * (10 ^ -6)).ToString
        ' When the group's implementation comes from a work sequence, date and cost are governed
        ' there, so the box is disabled and titled with that sequence's name.
        If _ActivityGroupProperties.ImplementationWork Is Nothing Then
            DateCostGroupBox.Text = "Date and Cost"
            DateCostGroupBox.Enabled = True
        Else
            DateCostGroupBox.Text = "Date and Cost set in " & _ActivityGroupProperties.ImplementationWork.ParentSequenceProperties.WorkSequence.Name
            DateCostGroupBox.Enabled = False
        End If

        ' Names of the activities that can still be assigned to an activity group
        Dim possibleActivities As ObjectModel.ReadOnlyCollection(Of Core.Activity) = ParentModel.GetActivitiesAssignableToAnActivityGroup
        ' With no assignable activities, Count - 1 is -1 and VB creates an empty array, so every
        ' row simply lists only its own activity.
        Dim items(possibleActivities.Count - 1) As Object
        For n As Integer = 0 To possibleActivities.Count - 1
            items(n) = possibleActivities(n).Name
        Next

        'Read the group's activities into the grid
        ActivitiesDataGridView.RowCount = MyActivityGroup.Activities.Count
        Dim row As Integer = 0

        For Each Activity As FUTURES.Core.Activity In MyActivityGroup.Activities
            Dim _ActivityProperties As FUTURES.Core.ActivityProperties = CType(Activity.ScenarioEntity(ActiveScenario), FUTURES.Core.ActivityProperties)
            Dim dataGridViewRow As DataGridViewRow = Me.ActivitiesDataGridView.Rows(row)
            dataGridViewRow.Tag = _ActivityProperties

            ' The cell's value is cleared before its items are replaced so the old value is never
            ' checked against a list that no longer holds it; the row's own name is added because
            ' the assignable names are those not yet placed in a group.
            With CType(dataGridViewRow.Cells(ActivityColumn.Index), DataGridViewComboBoxCell)

                'assign activity to the activity group
                .Value = Nothing
                .Sorted = True
                .Items.Clear()
                .Items.AddRange(items)
                .Items.Add(Activity.Name)
                .Value = Activity.Name

            End With
            ' Note: only curbs have the StartLink information
            If Activity.GetType Is GetType(FUTURES.Core.Curb) Then
                With dataGridViewRow.Cells(StartLinkColumn.Index)
                    .Value = _ActivityProperties.StartLinkage.ToString
                    .ReadOnly = False
                End With
                With dataGridViewRow.Cells(StartLagColumn.Index)
                    .Value = _ActivityProperties.StartLag
                    .ReadOnly = False
                End With
                dataGridViewRow.Cells(StartDateColumn.Index).Value = Core.Extensions.ToFUTUREStoredDateAndTimeFormat(_ActivityProperties.ImplementationDate)
            Else
                With dataGridViewRow.Cells(StartLinkColumn.Index)
                    .Value = Nothing
                    .ReadOnly = True

                End With
                With dataGridViewRow.Cells(StartLagColumn.Index)
                    .Value = Nothing
                    .ReadOnly = True
                End With
                dataGridViewRow.Cells(StartDateColumn.Index).Value = Nothing
            End If

            ' Completion link, lag and date are filled for every row, whatever the activity type.
            dataGridViewRow.Cells(CompletionLinkColumn.Index).Value = _ActivityProperties.CompletionLinkage.ToString
            dataGridViewRow.Cells(CompletionLagColumn.Index).Value = _ActivityProperties.CompletionLag
            dataGridViewRow.Cells(CompletionDateColumn.Index).Value = Core.Extensions.ToFUTUREStoredDateAndTimeFormat(_ActivityProperties.TerminationDate)
            row = row + 1
        Next

        'Set Form Controls' enabled status
        UpdateFormEnabledControls()

    End Sub

    Private Sub UpdateFormEnabledControls()

        'Set form controls' status to reflect approval/lock status:
        If MyModelEntity.ApprovalStatus = Core.EntityInModel.ApprovalStates.Working Then
            NameOfChangeBox.BackColor = commonPropertiesColor
            For Each TabPage As TabPage In TabControl1.TabPages
                TabPage.Enabled = True
            Next
        Else
            NameOfChangeBox.BackColor = MyModelEntity.ApprovalColor
            For Each TabPage As TabPage In TabControl1.TabPages
                TabPage.Enabled = False
            Next
        End If

    End Sub


    ''' <summary>
    ''' One handler serves both pickers and writes only the date belonging to the picker that raised
    ''' the event.
    ''' </summary>
    Private Sub DateTime_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _
        StartDatePicker.Validating, EndDatePicker.Validating
        Try
            'Write Activity Group Properties form properties to Scenario object:
            With MyActivityGroupProperties
                If sender Is StartDatePicker Then
                    .ImplementationDate = StartDatePicker.Value
                ElseIf sender Is EndDatePicker Then
                    .TerminationDate = EndDatePicker.Value
                End If
            End With

            'Raise event to recalculate dependent properties, update graphs, and propage changes to linked entities
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub ProjectsComboBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ProjectsComboBox.Validating
        Try

            'Write Activity Group form properties to Model entity:
            With MyActivityGroup
                ' The blank entry clears the project; any other name is looked up in the parent
                ' model.
                If ProjectsComboBox.SelectedItem.ToString = "" Then
                    .Project = Nothing
                Else
                    .Project = .ParentModel.ProjectFoundFromName(ProjectsComboBox.SelectedItem.ToString, True)
                End If
            End With

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub ProjectGroupOverridingComboBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ProjectGroupOverridingComboBox.Validating
        Try
            'Write Activity Group form properties to Model entity:
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            With MyActivityGroup
                ' Uses the box's Text rather than its SelectedItem, and a False second argument
                ' where the project lookup passes True.
                .ProjectGroupOverriding = .ParentModel.ProjectGroupFoundFromName(ProjectGroupOverridingComboBox.Text, False)
            End With

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub CostTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CostTextBox.Validating
        Try
            'Write Activity Group Properties form properties to Scenario object:
            If IsNumeric(CostTextBox.Text) Then MyActivityGroupProperties.Cost = CType(CostTextBox.Text, Double) * 10 ^ 6

            'Raise event to recalculate dependent properties, update graphs, and propage changes to linked entities
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub currencyComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles currencyComboBox.SelectedIndexChanged

        Try
            'Write Activity Group form properties to Model entity:
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            MyActivityGroup.CurrencyUnit = currencyComboBox.Text
            MyModelEntity.RaiseUserActionCompletionEvents(Me)


        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub
    Private Sub CashFlowComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CashFlowComboBox.SelectedIndexChanged

        Try
            'Write Activity Group form properties to Model entity:
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            MyActivityGroup.CashFlowName = CashFlowComboBox.Text
            MyModelEntity.RaiseUserActionCompletionEvents(Me)


        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub ActivitiesDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ActivitiesDataGridView.CellValueChanged

        Try
            ' A negative row index is ignored.
            If e.RowIndex < 0 Then Exit Sub
            ' Rows are filled by code during reading, and each filled cell raises this event; the
            ' guard keeps those writes from reaching the entities.
            If m_ReadingFormDataFromEntity Or m_initialising Then Exit Sub
            Dim _ActivityProperties As Core.ActivityProperties = CType(ActivitiesDataGridView.Rows(e.RowIndex).Tag, Core.ActivityProperties)
            Dim DataGridViewCellValue As Object = ActivitiesDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value

            Dim newActivityProperties As Core.ActivityProperties
            Select Case e.ColumnIndex
                Case ActivityColumn.Index
                    Dim newActivity As Core.Activity
                    ' A changed activity name swaps members: the old activity leaves the group,
                    ' the chosen one joins it, and the old activity's group-related settings are
                    ' copied to the new one's properties.
                    If _ActivityProperties.Name <> DataGridViewCellValue.ToString Then
                        newActivity = Me.ParentModel.ActivityFoundFromName(DataGridViewCellValue.ToString, True)
                        newActivityProperties = CType(newActivity.ScenarioEntity(ActiveScenario), Core.ActivityProperties)
                        _ActivityProperties.Activity.ActivityGroup = Nothing
                        newActivity.ActivityGroup = MyActivityGroup
                        _ActivityProperties.CopyActivityGroupRelatedSettingsTo(newActivityProperties)
                    End If
                Case StartLinkColumn.Index

                    ' Enum.Parse throws on text that names no LinkageToGroup value; the Catch
                    ' below reports it.
                    _ActivityProperties.StartLinkage = CType([Enum].Parse(GetType(Core.ActivityProperties.LinkageToGroup), DataGridViewCellValue.ToString), Core.ActivityProperties.LinkageToGroup)
                Case StartLagColumn.Index

                    ' A non-numeric lag is ignored and the stored lag is kept.
                    If IsNumeric(DataGridViewCellValue) Then _ActivityProperties.StartLag = CType(DataGridViewCellValue, Double)
                Case CompletionLinkColumn.Index

                    _ActivityProperties.CompletionLinkage = CType([Enum].Parse(GetType(Core.ActivityProperties.LinkageToGroup), DataGridViewCellValue.ToString), Core.ActivityProperties.LinkageToGroup)
                Case CompletionLagColumn.Index

                    If IsNumeric(DataGridViewCellValue) Then _ActivityProperties.CompletionLag = CType(DataGridViewCellValue, Double)
            End Select

            MyModelEntity.RaiseUserActionCompletionEvents(Me)


        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    ' Adds a new activity etc to the activity group
    Private Sub addItemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addItemButton.Click

        Try
            ' Adds the first assignable activity; the user can then pick a different one in that
            ' row's activity column.
            Dim possibleActivities As ObjectModel.ReadOnlyCollection(Of Core.Activity) = ParentModel.GetActivitiesAssignableToAnActivityGroup
            Dim numAlloweable As Integer = possibleActivities.Count
            ' With nothing assignable the user is told why and nothing changes; no completion
            ' events are raised.
            If numAlloweable = 0 Then
                EvvezoTaskDialog.EvvezoMsgBox("All Wells, Curbs or PlannedChanges are already either assigned to Activity Groups or in production. ", MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
                Exit Sub
            End If
            Dim activity As Core.Activity = possibleActivities.First
            activity.ActivityGroup = Me.MyActivityGroup
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub deleteItemButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles deleteItemButton.Click

        Try
            ' Uses the row holding the current cell; its Tag gives the activity, which is only
            ' detached from the group and stays in the model.
            Dim _ActivityProperties As Core.ActivityProperties = CType(ActivitiesDataGridView.CurrentCell.OwningRow.Tag, Core.ActivityProperties)
            _ActivityProperties.Activity.ActivityGroup = Nothing
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

End Class
