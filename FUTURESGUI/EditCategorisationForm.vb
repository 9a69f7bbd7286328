' Edits one Categorisation, which has a name, an Id, an approval-manager flag, the entity type its
' categories apply to, and its list of categories shown one per grid row.
' ReadFormDataFromEntity_EntitySpecificPortion fills the controls and rows from the model.
' WriteFormDataToEntity copies them back. Each grid row's Tag links it to its Category, so saving
' can rename existing categories, create new ones for untagged rows and delete the ones no longer
' matched by any row. A context menu deletes the selected grid rows.
Imports FUTURES.Core

Friend Class EditCategorisationForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' The OS font is applied to the form's controls except the two entity navigation buttons.
        FormTools.ApplyOSFontFiltered(Me, NextEntityButton, PreviousEntityButton)

        ' Scenario selection and copy-to-all-scenarios are both hidden and disabled, so neither
        ' can be used on this form.
        ScenarioSelection.Enabled = False
        ScenarioSelection.Visible = False
        CopyToAllScenariosButton.Enabled = False
        CopyToAllScenariosButton.Visible = False

        ' we don't need this button for this particular form, but as add menu items
        ' to other forms like this, it is useful to have the template
        RestoreFromBackUpButton.Visible = False
        RestoreFromBackupCombo.Visible = False

        categoriesDGV.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Add any initialization after the InitializeComponent() call.
    End Sub


    ''' <summary>
    ''' Only the first cell gets a value, the category name. The row's Tag keeps the Category
    ''' itself, which WriteFormDataToEntity uses to match the row back to its model object.
    ''' </summary>
    Private Sub AddCategoryToDGV(ByVal categoryToAdd As Category)

        Dim newRow(categoriesDGV.ColumnCount) As Object

        newRow(0) = categoryToAdd.Name


        Dim rowIndex As Integer = categoriesDGV.Rows.Add(newRow)
        categoriesDGV.Rows(rowIndex).Tag = categoryToAdd

    End Sub

    ''' <summary>
    ''' Returns Nothing when the row's Tag is empty or is not an EntityInModel.
    ''' </summary>
    Private Function GetRowEntity(ByVal dgv As EvvezoDataGridView, ByVal rowIndex As Integer) As EntityInModel
        Return TryCast(dgv.Rows(rowIndex).Tag, EntityInModel)
    End Function

    Public ReadOnly Property ModelCategorisation As Categorisation
        Get
            Return CType(MyModelEntity, Categorisation)
        End Get
    End Property

    ' Assign data to the Me.MyModelRun
    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()

    End Sub

    ''' <summary>
    ''' The grid is cleared before it is refilled, so reloading never duplicates rows.
    ''' </summary>
    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()

        Dim myCategorisation As Categorisation = ModelCategorisation

        groupNameBox.Text = myCategorisation.Name
        IdTextBox.Text = myCategorisation.Id

        ' Any type not matched by a case throws, so the form will not load a categorisation whose
        ' type has no radio button.
        SetMembershipRadioButtons(myCategorisation.AppliesToType)

        ColumnInApprovalManagerCheckBox.Checked = myCategorisation.IsInApprovalManager

        UpdateDGVcolumns()

        'populate the categorisations on the left datagridview; add data to the datagridview
        categoriesDGV.Rows.Clear()
        For Each category As Category In ModelCategorisation.Categories
            AddCategoryToDGV(category)
        Next

        myCategorisation = Nothing

    End Sub

    Private Sub SetMembershipRadioButtons(ByVal typeToSet As System.Type)

        Select Case typeToSet
            Case GetType(Well)
                WellMembershipRadioButton.Checked = True
            Case GetType(Reservoir)
                ReservoirMembershipRadioButton.Checked = True
            Case GetType(HCField)
                FieldMembershipRadioButton.Checked = True
            Case GetType(Node)
                NodeMembershipRadioButton.Checked = True
            Case GetType(Well)
                WellMembershipRadioButton.Checked = True
            Case Else
                Throw New ApplicationException("Unexpected type of Categorisation membership. Please contact Support - tel 555 0100 or email support@vendor.example. ")
        End Select


    End Sub

    ''' <summary>
    ''' The buttons are checked in order: Reservoir, Well, Field, then Node. If none is checked, an
    ''' exception is thrown rather than a default being returned.
    ''' </summary>
    Private Function GetMembershipTypeFromRadioButtons() As Type

        If ReservoirMembershipRadioButton.Checked Then
            Return GetType(Reservoir)
        ElseIf WellMembershipRadioButton.Checked Then
            Return GetType(Well)
        ElseIf FieldMembershipRadioButton.Checked Then
            Return GetType(HCField)
        ElseIf NodeMembershipRadioButton.Checked Then
            Return GetType(Node)
        Else
            Throw New NotImplementedException("Unrecognized membership type. Please contact Support - tel 555 0100 or email support@vendor.example. ")
        End If

    End Function

    Private Sub UpdateDGVcolumns()
        ' The grid has a single column, which holds the category name.
        categoriesDGV.ColumnCount = 1
    End Sub

    ' Assign data to the Categorisation
    Friend Overrides Sub WriteFormDataToEntity()
        Dim myCategorisation As Categorisation
        myCategorisation = ModelCategorisation

        myCategorisation.Name = groupNameBox.Text
        myCategorisation.Id = IdTextBox.Text
        myCategorisation.IsInApprovalManager = ColumnInApprovalManagerCheckBox.Checked
        myCategorisation.AppliesToType = GetMembershipTypeFromRadioButtons()

        ' The list is copied, so removing matched categories does not change the categorisation's
        ' own list. Whatever is left after the loop has no row and is deleted.
        Dim existingEntitiesToDelete As List(Of Category) = myCategorisation.Categories.GetRange(0, myCategorisation.Categories.Count)

        ' now read existing categories for editing, adding new ones as appropriate
        Dim newCategorisationName As String
        For Each row As DataGridViewRow In categoriesDGV.Rows
            If row.IsNewRow Then
                Continue For
            End If

            newCategorisationName = row.Cells(0).Value
            ' An untagged row with a name becomes a new Category. Its Tag is set so that a later
            ' save renames it instead of creating it again. Untagged rows with blank names are
            ' ignored.
            If row.Tag Is Nothing AndAlso Not String.IsNullOrWhiteSpace(newCategorisationName) Then
                Dim newCategory As Category = New Category(ModelCategorisation, newCategorisationName)

                row.Tag = newCategory
            ElseIf Not String.IsNullOrWhiteSpace(newCategorisationName) Then
                Dim currentEntity As Category = CType(row.Tag, Category)
                currentEntity.Name = newCategorisationName
                existingEntitiesToDelete.Remove(currentEntity)
            End If
        Next

        ' and delete any which the user has removed
        For Each entityToDelete In existingEntitiesToDelete
            entityToDelete.Delete(Nothing)
        Next

        ' end with these 2 standard lines
        myCategorisation = Nothing
        ' The completion event is raised only after every field and category change above has been
        ' written.
        ParentModel.RaiseUserActionCompletedEvent(Me)

    End Sub

    Private Sub DeleteRowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteRowToolStripMenuItem.Click
        Const SUB_NAME As String = "DeleteRowToolStripMenuItem_Click()"
        Try

            ' SourceControl is the control the context menu was opened on. If that is not one of
            ' these grids, nothing is deleted.
            Dim dgv = TryCast(ContextMenuStrip1.SourceControl, EvvezoDataGridView)
            If dgv Is Nothing Then Return
            dgv.DeleteAllSelectedRows()

        Catch ex As Exception
            ' Exceptions are passed to ErrorsFromGUI instead of escaping the click handler.
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
End Class
