Option Explicit On
Option Infer Off
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Text
Imports FUTURES.Core

''' <summary>Base class for forms that edit various entities in a <see cref="EntityInModel">Model</see></summary>
Friend Class EditRunEntityForm
    Inherits FormWithScenarioSelection

    Private m_NewEntityFlag As Boolean = False 'The EditRunEntityForm (or derived class) should set this to true if the entity is new and hasn't been saved yet
    ''' <summary>Should be set to true when the EditRunEntityForm (or a derived class)
    ''' is being used to edit a new entity that hasn't yet been saved to the model or the database.
    ''' Causes the Delete button to be greyed out.</summary>
    Public Property NewEntityFlag() As Boolean
        Get
            Return m_NewEntityFlag
        End Get
        Set(ByVal value As Boolean)
            m_NewEntityFlag = value
            ' A new, unsaved entity cannot be deleted, so Delete is disabled while the flag is
            ' True.
            Me.DeleteButton.Enabled = Not value
        End Set
    End Property

    Private m_IsClosed As Boolean = False 'Used to indicate to other forms that this EditRunEntityForm (or derived class) has been closed (useful because the calling form is generally listening out for the ParentModel.OnUserActionCompleted event)
    Public ReadOnly Property IsClosed() As Boolean
        Get
            Return m_IsClosed
        End Get
    End Property

    Protected m_UserEdit As UserEdit 'Holds the details of the user edit to allow it to be undone if necessary
    Private m_Initialising As Boolean = False 'This variable is used to prevent event handlers from doing anything while the form is initialising
    Private m_UnitsLabel As UnitsLabel 'This holds the strings that will be used to indicate the type of units for different types of data. The exact strings depend on whether metric or imperial units are being used
    Protected commonPropertiesColor As Color = SystemColors.Info
    Protected m_ReadingFormDataFromEntity As Boolean = False 'Used by derived classes to disable event handlers from executing while ReadFormDataFromEntity is executing

    '*******************************************************************
    '* Remarks textbox of the derived form, whose text is written back
    '* to the Remarks of the entity when it is validated.
    '*******************************************************************
    Protected WithEvents m_RemarksTextBox_EditRunEntityFormPointerToDerivedFormObject As TextBox
    Protected Overridable Sub RemarksTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles m_RemarksTextBox_EditRunEntityFormPointerToDerivedFormObject.Validating
        Try
            ' Remarks are written on every validation, not only on OK.
            Me.MyModelEntity.Remarks = New StringBuilder(Me.m_RemarksTextBox_EditRunEntityFormPointerToDerivedFormObject.Text)
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Protected Overridable Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            If Me.MyModelEntity IsNot Nothing Then
                Me.CommitGUIEntityChanges()
            End If
            ' OK, Delete and Cancel set the DialogResult in their handlers, not as the buttons' own: under Mono that
            ' closes the form before the handler runs, so a failed commit would close it too. A failure here leaves
            ' the form open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private m_CancelOrCancelComboClicked As Boolean
    Private Sub Cancel_Buttons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            m_CancelOrCancelComboClicked = True
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    '******************************************************************************
    '* Undoes the latest user edit on the Entity associated with this dialog
    '******************************************************************************
    Friend Sub UndoCurrentUserEdit()
        Me.UpdateUserEdit()
        ' Undoes the newest entry in the run's UserEdits list, whichever item it belongs to. The
        ' list must not be empty, because index Count - 1 is read.
        With Me.MyModelEntity.ParentModel.UserEdits
            .Item(.Count - 1).Undo()
        End With
    End Sub

    Private lastUserEditIndexToUndo As Integer 'Index of first UserEdit to Undo when 'Me.UndoAllUserEdits()' is called
    Friend Sub UndoAllUserEdits()
        Me.UpdateUserEdit()
        ' Undoes from newest to oldest, down to and including lastUserEditIndexToUndo. Example:
        ' Count 7 and index 4 undo entries 6, 5, then 4. When the index is at least Count, nothing
        ' is undone.
        For index As Integer = Me.MyModelEntity.ParentModel.UserEdits.Count - 1 To Me.lastUserEditIndexToUndo Step -1
            Me.MyModelEntity.ParentModel.UserEdits(index).Undo()
        Next
    End Sub

    Private Sub EditRunEntityForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
                ' Any close not started by OK or Delete is turned into OK here. Only the last
                ' Cancel combo entry sets Cancel again below, so callers see Cancel only for that
                ' choice.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                'Did user manually Cancel?
                If m_CancelOrCancelComboClicked Then
                    'Yes: User manually Cancelled
                    Select Case CancelCombo.SelectedIndex
                        ' Cases are tested in order, so the last entry wins even when it is also
                        ' index 2. With four entries, index 3 lands here and index 2 falls to Case
                        ' 2. With three entries (one item at start), index 2 lands here: all edits
                        ' are undone and the result is Cancel.
                        Case Me.CancelCombo.Items.Count - 1 'Last Entry in the combo
                            'Undo all user edits, reset default layouts and exit
                            Me.UndoAllUserEdits()
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Case 2 'Undo all edits and exit
                            Me.UndoAllUserEdits()
                        ' This is reached by the plain Cancel button when the combo was never
                        ' used, since SelectedIndex is then -1, and by combo entry 0.
                        Case Else
                            'Undo edits done on Current Entity Only
                            Me.UndoCurrentUserEdit()
                    End Select
                Else
                    'The user is only asked whether to save the changes while the current Entity is still open,
                    'i.e. not yet marked for review or accepted.
                    'NOTE that, in the case where the user selects to Undo all or current edits (which is carried out above) the
                    'code wouldn't get this far.
                    If Me.MyModelEntity.ApprovalStatus = FUTURES.Core.EntityInModel.ApprovalStates.Working Then
                        ' Moving focus away raises Validating on the control that had it, so a
                        ' value still pending there is written to the entity before the save
                        ' prompt.
                        For Each formControl As Control In Me.Controls
                            If Not formControl.Focused Then
                                formControl.Focus()
                                Exit For
                            End If
                        Next
                        'Prompt user to decide whether to save changes or not
                        Dim userResponse As EvvezoTaskDialog.TaskDialogResult = EvvezoTaskDialog.ShowConfirmEditDialog(Me, "Do you want to save the current edits on " & Me.MyModelEntity.Name & "?")
                        Select Case userResponse
                            Case EvvezoTaskDialog.TaskDialogResult.DoNotSave 'User does not want to save changes
                                ' Setting the cancel flag makes the next CommitGUIEntityChanges
                                ' skip writing the form back over the undone values. That method
                                ' clears the flag again.
                                Me.m_CancelOrCancelComboClicked = True
                                Me.UndoCurrentUserEdit()
                            Case EvvezoTaskDialog.TaskDialogResult.Cancel 'User does not want to lose the changes they've made but doesn't want to accept either
                                ' Cancelling the close keeps the form open with the edits unsaved
                                ' and not undone.
                                e.Cancel = True
                            Case Else
                                'Return from sub without doing anything
                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub EditRunEntityForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try

            m_IsClosed = True

        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        'Ask user if they really want to delete the current entity
        Try
            Dim deleteIcon As MessageBoxIcon
            If TypeOf Me.MyModelEntity Is Categorisation Then
                deleteIcon = MessageBoxIcon.Error
            Else
                deleteIcon = MessageBoxIcon.Warning
            End If
            If EvvezoTaskDialog.EvvezoMessageBox.Show("Do you wish to delete '" & Me.MyModelEntity.Name & "'?", "Confirm Delete", MessageBoxButtons.YesNo, deleteIcon, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            Dim currentEntity As EntityInModel
            Dim indexOfEntity As Integer
            Utilities.SetMicePointers(Cursors.WaitCursor)

            currentEntity = Me.MyModelEntity
            indexOfEntity = Me.GUIEntities.IndexOf(currentEntity)
            Dim entityParentModel As Model = currentEntity.ParentModel
            currentEntity.Delete(Nothing)
            ' With a single item the result is OK and the form closes after the delete.
            ' Otherwise another item is shown and the form stays open. Either way the form no
            ' longer shows the deleted item when the completed event makes it reread its item.
            If Me.GUIEntities.Count > 1 Then
                'Remove the deleted entity from the list and show another one
                Me.GUIEntities.Remove(currentEntity)
                ' The next item moves into the deleted slot, and the list wraps to the start after
                ' the last one. Example: with 3 items, deleting index 2 leaves 2 items, and 2 >= 2
                ' gives index 0.
                If indexOfEntity >= Me.GUIEntities.Count Then
                    indexOfEntity = 0
                End If
                ' SetModelEntity first commits the current entity. CommitGUIEntityChanges returns
                ' early for a deleted entity.
                Me.SetModelEntity(Me.GUIEntities(indexOfEntity))
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
            entityParentModel.RaiseUserActionCompletedEvent(Me)

            currentEntity = Nothing
            Utilities.SetMicePointers(Cursors.Default)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Protected Sub CopyToAllScenariosButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToAllScenariosButton.Click
        Try
            If Me.m_Initialising Then
                Exit Sub
            End If

            If Me.EditingMultiScenarioRun = False Then
                Exit Sub
            End If

            ' The form values are written first, so the current scenario entity holds what is on
            ' screen before it is copied.
            Me.WriteFormDataToEntity()
            'Copy the settings to all Scenario Entities excluding the current entity
            For Each copyToEntity As Core.Entity In MyModelEntity.GetEditableScenarioEntities()
                ' The source entity is skipped, so only the other editable scenarios receive the
                ' settings.
                If copyToEntity IsNot Me.MyScenarioEntity Then
                    Me.MyScenarioEntity.CopySettingsTo(copyToEntity)
                End If
            Next
            Dim completionText As String
            If ParentModel.CountOfEditableScenarios = ParentModel.Scenarios.Count Then
                completionText = "Successfully copied entries to all Scenarios."
            Else
                completionText = "Successfully copied entries to all Scenarios that are active for editing."
            End If
            'Inform user of the settings that have been copied
            EvvezoTaskDialog.EvvezoMessageBox.Show(completionText, "Copy Completed", MessageBoxButtons.OK)
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub PreviousEntityButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviousEntityButton.Click
        Try
            Me.SetToPreviousGUIEntity()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub NextEntityButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextEntityButton.Click
        Try
            Me.SetToNextGUIEntity()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub NavigationContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NavigationContextMenu.Opening
        Try
            'Rebuild the menu with one item per GUI entity
            Me.NavigationContextMenu.Items.Clear()
            For Each eim As EntityInModel In Me.GUIEntities
                ' Each menu item is matched back to its entity by its text, through
                ' FindGUIEntityByName.
                Dim CurrentMenuItem As ToolStripMenuItem = New ToolStripMenuItem(text:=eim.Name, image:=Nothing, onClick:=AddressOf NavigateToSpecifiedGUIEntity)
                Me.NavigationContextMenu.Items.Add(CurrentMenuItem)
                If eim Is Me.MyModelEntity Then
                    'We'll make the current menu item have a check mark then
                    CurrentMenuItem.Checked = True
                End If
            Next
            Me.NavigationContextMenu.Show()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub NavigateToSpecifiedGUIEntity(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim CurrentMenuItem As ToolStripMenuItem = sender
            Me.SetModelEntity(Me.FindGUIEntityByName(CurrentMenuItem.Text))
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private m_PreviousVersionNumberToBeRestored As Integer
    Public ReadOnly Property PreviousVersionNumberToBeRestored() As Integer
        Get
            Return m_PreviousVersionNumberToBeRestored
        End Get
    End Property

    Protected Overrides Sub ActOnGuiNeedsUpdating(ByVal sender As Object, ByVal e As System.EventArgs)
        'Refresh the form from the entity while the form is still open
        Try
            ' Refreshes only while the form is open. Once DialogResult is set the form is closing,
            ' and rereading would overwrite the values being committed.
            If Not (Me.IsDisposed) And Me.DialogResult = Windows.Forms.DialogResult.None Then
                Me.ReadFormDataFromEntity()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Friend Function GetEntityNameOrDefault(ByVal entityValue As EntityInModel, Optional ByVal defaultText As String = "") As String
        If entityValue IsNot Nothing Then
            Return entityValue.Name
        Else
            Return defaultText
        End If
    End Function

    Friend Function ConvertFromFieldToGuiUnitsString(ByVal Value As Double, ByVal PhyQuantity As PhysicalQuantityList, Optional ByVal MetricMultiplier As Double = 1, Optional ByVal FieldMultiplier As Double = 1) As String
        ' "G12" formats with up to 12 significant digits.
        Return Me.ParentModel.ConvertFromFieldToGuiUnitsString(Value, PhyQuantity, MetricMultiplier, FieldMultiplier, "G12", 0)
    End Function

    Friend Function ConvertFromFieldToGuiUnitsDbl(ByVal Value As Double, ByVal PhyQuantity As PhysicalQuantityList, Optional ByVal MetricMultiplier As Double = 1, Optional ByVal FieldMultiplier As Double = 1) As Double
        Return Me.ParentModel.ConvertFromFieldToGuiUnitsDbl(Value, PhyQuantity, MetricMultiplier, FieldMultiplier)
    End Function

    ''' <summary>
    ''' The multipliers are passed ByRef, so any value the model assigns to them reaches the caller.
    ''' </summary>
    Friend Function ConvertFromGuiStringToFieldUnits(ByVal Value As String, ByVal PhyQuantity As PhysicalQuantityList, Optional ByRef MetricMultiplier As Double = 1, Optional ByRef FieldMultiplier As Double = 1) As Double
        Return Me.ParentModel.ConvertFromGuiStringToFieldUnits(Value, PhyQuantity, MetricMultiplier, FieldMultiplier)
    End Function

    Protected Sub New()
        Me.InitializeComponent()
        ' The arrow buttons are listed apart from the form; they use the designer's Arial font for
        ' the ► and ◄ glyphs.
        FormTools.ApplyOSFontFiltered(Me, New Control() {Me.NextEntityButton, Me.PreviousEntityButton})
    End Sub

    Private m_GUIEntities As List(Of FUTURES.Core.EntityInModel)
    ''' <summary>Collection of GuiEntities that should be available for editing in this dialog.
    ''' Set by the code that spawned this dialog. They can be accessed by the Next and Previous Buttons in this form
    ''' or by the context menu of those buttons.</summary>
    Public ReadOnly Property GUIEntities() As List(Of FUTURES.Core.EntityInModel)
        Get
            ' Created on first use, so the property never returns Nothing.
            If m_GUIEntities Is Nothing Then m_GUIEntities = New List(Of FUTURES.Core.EntityInModel)
            Return m_GUIEntities
        End Get
    End Property
    ''' <summary>Count of GuiEntities at the outset of the editing session. Used to decide which
    ''' options are offered in the Cancel combo.</summary>
    Private m_CountOfGuiEntitiesAtStartOfEdits As Integer
    ''' <summary>see <see cref="m_CountOfGuiEntitiesAtStartOfEdits"/></summary>
    Friend Sub TakeNoteOfCountOfGuiEntitiesAtStartOfEdits()
        ' Read by CancelCombo_DropDown to choose between three and four Cancel entries.
        m_CountOfGuiEntitiesAtStartOfEdits = Me.GUIEntities.Count
    End Sub

    Friend Overrides Sub SetModelEntity(ByVal NewGuiEntity As Core.EntityInModel)
        Try
            ' Blocks CopyToAllScenariosButton_Click while the new item is being set up. It is
            ' cleared on both the normal and the Nothing exits.
            Me.m_Initialising = True

            'Commit any changes that are being made to the current form
            'before the new entity is assigned. This is important moving
            'from one GuiEntity object to another because each GuiEntity has its own UserEdit object
            If Me.MyModelEntity IsNot Nothing Then
                Me.CommitGUIEntityChanges()
            End If

            MyBase.SetModelEntity(NewGuiEntity)
            ' Clearing the source makes the back-up drop-down reload the versions for the new item
            ' the next time it opens.
            Me.RestoreFromBackupCombo.DataSource = Nothing
            If NewGuiEntity Is Nothing Then
                Me.m_Initialising = False
                Exit Sub
            End If

            Me.m_UnitsLabel = New UnitsLabel(False)
            Me.m_UnitsLabel.IsMetric = MyBase.UseMetricUnits
            Me.m_UnitsLabel.IsCalendarDayInCharts = MyBase.ParentModel.UseProdPerCalDayInDeclineChart

            'Create an UserEdit object to hold the details of the edit being made to the entity.
            'This will be used if the edit is cancelled by the user so that the edit can be undone.
            Me.m_UserEdit = New UserEdit(NewGuiEntity)
            Me.m_UserEdit.NewlyCreatedEntityFlag = Me.NewEntityFlag
            Me.m_UserEdit.SubmitGroupToDbForUndoChanges()
            'Used to record version number of record that will be restored from DB when Previous Version button is clicked
            Me.m_PreviousVersionNumberToBeRestored = 0
            Dim CountOfEditableScenarios As Integer = Me.ParentModel.CountOfEditableScenarios
            ' Copying needs at least one other editable scenario, so a single editable scenario
            ' leaves the button disabled.
            If Me.EditingMultiScenarioRun And CountOfEditableScenarios > 1 Then
                Me.CopyToAllScenariosButton.Enabled = True
                If CountOfEditableScenarios = Me.ParentModel.Scenarios.Count Then
                    Me.CopyToAllScenariosButton.Text = "Copy to all scenarios"
                Else
                    Me.CopyToAllScenariosButton.Text = "Copy to active scenarios"
                End If
            Else
                Me.CopyToAllScenariosButton.Enabled = False
            End If

            ' The derived setup runs before the form is read, so ReadFormDataFromEntity sees
            ' controls prepared for this item.
            Me.SetModelEntity_EntitySpecificPortion()
            Me.ReadFormDataFromEntity()

            'Force the ChangesMadeButNotSaved flag to be set True when initial values are set when creating a new entity
            Me.MyModelEntity.ParentModel.ChangesMadeButNotSaved = True
            Me.m_Initialising = False
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.Close()
        End Try
    End Sub

    Protected Overrides Sub ParentModel_ActiveScenarioChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Me.IsDisposed Then
                Exit Sub
            End If
            MyBase.ParentModel_ActiveScenarioChanged(sender, e)
            ' Rereads the form so it shows the entity of the newly active scenario.
            Me.ReadFormDataFromEntity()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Try
                Me.ShutdownAfterException()
            Catch
                'Do not allow error on ShutDown procedure to distract attention
            End Try
        End Try
    End Sub

    Protected Overrides Sub ParentModel_ActiveScenarioChanging(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            'The form may still be attached to this event when its run is closing
            If Me.ParentModel Is Nothing Then
                Exit Sub
            End If
            If Me.ParentModel.IsClosing Then
                Exit Sub
            End If
            ' Saves the form into the entity of the scenario being left, before the active
            ' scenario changes.
            Me.WriteFormDataToEntity()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            ' A visible form cancels the switch so the user can correct the value. A hidden or
            ' disposed form is shut down instead.
            If Me.Visible = False Or Me.IsDisposed Then
                Try
                    Me.ShutdownAfterException()
                Catch
                    'Do not allow error on ShutDown procedure to distract attention
                End Try
            Else
                e.Cancel = True
            End If
        End Try
    End Sub

    Friend Sub CommitGUIEntityChanges()
        ' Items marked for review or accepted are never written back from the form.
        If Me.MyModelEntity.ApprovalStatus > FUTURES.Core.EntityInModel.ApprovalStates.Working Then
            'Yes - form now has an existing parent entity marked as review or accepted
            Exit Sub
        End If

        'If the user has selected Cancel then
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Or m_CancelOrCancelComboClicked Then
            ' The flag is consumed here so that later commits, for example after moving to another
            ' item, write normally.
            m_CancelOrCancelComboClicked = False
            Exit Sub
        End If

        'WriteFormDataToEntity should not work on a deleted entity, so bail out
        If Me.MyModelEntity.IsDeleted Then
            Exit Sub
        End If

        'Write the data entered into the form back to the MyModelEntity
        Me.WriteFormDataToEntity()

        'Update the UserEdit which records the name of the entity that has been edited and the time it was changed
        Me.UpdateUserEdit()

        Me.MyModelEntity.NotifyPropertyChanged("CommitGUIEntityChanges")

        Me.MyModelEntity.ParentModel.ChangesMadeButNotSaved = True
        ' Only a non-modal form raises the completed event here.
        If Me.Modal = False Then
            Me.MyModelEntity.ParentModel.RaiseUserActionCompletedEvent(Me)
        End If
    End Sub

    Protected Sub UpdateUserEdit()
        'Assign properties of the UserEdit object that were unknown when it was created
        Me.m_UserEdit.NewObjectName = Me.MyModelEntity.Name
        Me.m_UserEdit.TimeAtEndOfEdit = Now
    End Sub

    Friend Overridable Sub WriteFormDataToEntity()

    End Sub

    Friend Sub ReadFormDataFromEntity()
        ' Derived handlers check this flag to ignore change events raised while the controls are
        ' filled.
        Me.m_ReadingFormDataFromEntity = True 'Used to disable event handling in the EditRunEntityForm when populating the form with data
        Me.ReadFormDataFromEntity_EntitySpecificPortion()

        If Me.m_RemarksTextBox_EditRunEntityFormPointerToDerivedFormObject IsNot Nothing Then
            Me.m_RemarksTextBox_EditRunEntityFormPointerToDerivedFormObject.Text = Me.MyModelEntity.Remarks.ToString
        End If

        'Enable Next and Previous buttons only if they correspond to valid entitites
        Dim indexOfCurrentGuiEntity As Integer = Me.GUIEntities.IndexOf(Me.MyModelEntity)
        ' Example: with 1 item, index 0 disables both arrows. When the item is not in the list,
        ' IndexOf gives -1 and Previous stays enabled.
        If indexOfCurrentGuiEntity = 0 Then
            Me.PreviousEntityButton.Enabled = False
        Else
            Me.PreviousEntityButton.Enabled = True
        End If

        If indexOfCurrentGuiEntity = Me.GUIEntities.Count - 1 Then
            Me.NextEntityButton.Enabled = False
        Else
            Me.NextEntityButton.Enabled = True
        End If
        Me.UpdateFormTextProperty()

        Me.m_ReadingFormDataFromEntity = False 'Normal event handling should now be restored for the EditRunEntityForm

        'End the wait cursor now that the form is fully populated
        Utilities.SetMicePointers(Cursors.Default)
    End Sub

    ''' <summary>This should NEVER be called, it should always be overriden by a derived class</summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> Protected Overridable Sub ReadFormDataFromEntity_EntitySpecificPortion()
        ' Derived forms must override this; the base version always raises error 7000.
        Err.Raise(7000, "", "Should always be overriden. Contact Evvezo")
    End Sub
    ''' <summary>This should NEVER be called, it should always be overriden by a derived class</summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> Friend Overridable Sub SetModelEntity_EntitySpecificPortion()
        ' Derived forms must override this; the base version always raises error 7000.
        Err.Raise(7000, "", "Should always be overriden. Contact Evvezo")
    End Sub

    Public Property UnitsLabel() As UnitsLabel
        Get
            Return Me.m_UnitsLabel
        End Get
        Set(ByVal value As UnitsLabel)
            Me.m_UnitsLabel = value
        End Set
    End Property

    Protected Sub SetToNextGUIEntity()
        If Me.MyModelEntity IsNot Nothing Then
            Dim indexOfCurrentEntity As Integer = Me.GUIEntities.IndexOf(Me.MyModelEntity)
            If indexOfCurrentEntity < Me.GUIEntities.Count - 1 Then
                Me.SetModelEntity(Me.GUIEntities(indexOfCurrentEntity + 1))
            End If
        Else
            ' With no current item this moves to the first one, so the list must not be empty
            ' here.
            Me.SetModelEntity(Me.GUIEntities(0))
        End If
    End Sub

    Protected Sub SetToPreviousGUIEntity()
        If Me.MyModelEntity IsNot Nothing Then
            Dim indexOfCurrentEntity As Integer = Me.GUIEntities.IndexOf(Me.MyModelEntity)
            If indexOfCurrentEntity > 0 Then
                Me.SetModelEntity(Me.GUIEntities(indexOfCurrentEntity - 1))
            End If
        Else
            ' With no current item this moves to the first one, so the list must not be empty
            ' here.
            Me.SetModelEntity(Me.GUIEntities(0))
        End If
    End Sub

    Private Function FindGUIEntityByName(ByVal nameToSearchFor As String) As FUTURES.Core.EntityInModel
        For Each entityInList As FUTURES.Core.EntityInModel In Me.GUIEntities
            ' Returns the first item with a matching name, so among duplicate names the menu
            ' always reaches the first one. When no name matches, Nothing is returned.
            If entityInList.Name = nameToSearchFor Then
                Return entityInList
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>Records the number of user edits made so far, so that UndoAllUserEdits only undoes
    ''' the edits made after this call.</summary>
    Public Sub ResetUserUndo()
        ' Sets the undo floor to the current count, so UndoAllUserEdits only reaches edits added
        ' after this call. Without this call the floor stays 0 and every edit in the run is
        ' undone.
        If Me.GUIEntities.Count > 0 Then
            Me.lastUserEditIndexToUndo = GUIEntities(0).ParentModel.UserEdits.Count
        End If
    End Sub

    Friend Overrides Sub UpdateFormTextProperty()
        MyBase.UpdateFormTextProperty()
        'Also want to give derived forms the chance to add more to the Text property
        'Approval status labels are included in the Form.Text
        Dim entityType As Type = Me.MyModelEntity.GetType
        ' Example: for an entity of type T the title becomes "Edit T Properties - " followed by
        ' the base title, with "  (status)" appended past Open.
        Me.Text = "Edit " & entityType.Name & " Properties - " & Me.Text
        If Me.MyModelEntity.ApprovalStatus > EntityInModel.ApprovalStates.Working Then
            Me.Text = Me.Text & "  (" & Me.MyModelEntity.ApprovalStatus.ToString & ")"
        End If

    End Sub

    Protected Sub EntityName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        'Attached to the Entity's Name TextBox in a derived form
        Try
            Dim entityNameTextBox As TextBox = CType(sender, TextBox)
            ' Text that differs only by leading or trailing spaces counts as unchanged. When the
            ' name does change, the untrimmed text is stored.
            If Trim(entityNameTextBox.Text) = Me.MyModelEntity.Name Then
                'If Name is unaltered, exit
                Exit Sub
            End If
            Me.MyModelEntity.Name = entityNameTextBox.Text
            Me.UpdateFormTextProperty()
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub EditRunEntityForm_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        Try
            ' Only a single notch of exactly 120 moves between items. Larger or finer deltas, such
            ' as 240 or 60, are ignored.
            If e.Delta = 120 Then
                'Forward spin
                Me.SetToNextGUIEntity()
            ElseIf e.Delta = -120 Then
                'Backward spin
                Me.SetToPreviousGUIEntity()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub RestoreFromBackUpButton_Click(sender As Object, e As EventArgs) Handles RestoreFromBackUpButton.Click
        Try
            'Restore the entity attributes from the DB record with version number equal to value stored in Me.PreviousVersionNumberToBeRestored
            Me.RestoreFromPreviousVersionNumber()
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try


    End Sub

    Private Sub RestoreFromPreviousVersionNumber()
        'Restore the values stored in the old version of the record.
        'The version number is incremented so that subsequent clicks restore older versions
        Dim restoreMessageBoxText As String = Me.MyModelEntity.RestorePropertiesFromPreviousVersion(Me.PreviousVersionNumberToBeRestored)
        EvvezoTaskDialog.ShowInformationMessage(Me, restoreMessageBoxText, "", "", "")
        ' The first click restores version 0, and each further click passes the next number.
        Me.m_PreviousVersionNumberToBeRestored += 1

    End Sub

#Region "Code relating to buttons on the form"

    Private Sub CancelCombo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelCombo.DropDown
        Try
            'Set the entries for Cancel Combo 
            If Me.MyModelEntity IsNot Nothing Then
                Me.CancelCombo.Items.Clear()
                Me.CancelCombo.Items.Add("Undo current edits on " & Me.MyModelEntity.Name & " and exit")
                Me.CancelCombo.Items.Add("Undo current edits on " & Me.MyModelEntity.Name & " without exiting")
                ' Offers four entries when several items were open at the start, otherwise three.
                ' FormClosing treats the last entry as 'reset and exit' in both cases.
                If m_CountOfGuiEntitiesAtStartOfEdits > 1 Then
                    'Offer the 'Undo all edits and exit' option when editing can have multiple GuiEntities
                    Me.CancelCombo.Items.Add("Undo all edits and exit")
                    Me.CancelCombo.Items.Add("Undo all edits, reset default layouts and exit")
                Else
                    Me.CancelCombo.Items.Add("Undo current edits, reset default layouts and exit")
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CancelCombo_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelCombo.SelectionChangeCommitted
        Try
            Select Case Me.CancelCombo.SelectedIndex
                Case 1  'Undo edits on Current item without exiting
                    'Undo edits done on Current item - but DON'T EXIT
                    Me.UndoCurrentUserEdit()
                    'Set the entity again so the form is populated with the restored data
                    'The cancel flag stops the commit in SetModelEntity writing the form back over the restored data
                    m_CancelOrCancelComboClicked = True
                    Me.SetModelEntity(Me.MyModelEntity)
                    m_CancelOrCancelComboClicked = False
                ' Index 3 exists only with four entries. With three, index 2 is the reset entry,
                ' and FormClosing handles it.
                Case 0, 2, 3
                    'Setting DialogResult.Cancel and closing the form; the undo itself is done in FormClosing
                    m_CancelOrCancelComboClicked = True
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Close()
            End Select

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private ReadOnly Property BackupComboBoxDesignFont() As Font
        Get
            Return m_BackupComboBoxDropDownFont_Collapsed
        End Get
    End Property

    Private m_BackupComboBoxDropDownFont_Collapsed As Font
    Private Sub RestoreFromBackupCombo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles RestoreFromBackupCombo.DropDown
        Try
            With Me.RestoreFromBackupCombo
                'Change the backup font only when drop down list opens
                If Me.BackupComboBoxDesignFont Is Nothing Then
                    m_BackupComboBoxDropDownFont_Collapsed = .Font
                End If
                ' The combo is designed with a large font; the list opens in the message box font
                ' so that entries stay readable.
                .Font = System.Drawing.SystemFonts.MessageBoxFont
                ' Versions are loaded only when the list is empty and the run was opened from a
                ' database. They are loaded once per item, since SetModelEntity clears the source.
                If .DataSource Is Nothing And Me.MyModelEntity.ParentModel.DatabaseRunOpenedFrom(False) IsNot Nothing Then
                    .DataSource = Me.MyModelEntity.ParentModel.DatabaseRunOpenedFrom(False).GetPreviousVersions()
                    .DisplayMember = "DateLastModified"
                End If
            End With
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub RestoreFromBackupCombo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles RestoreFromBackupCombo.DropDownClosed
        Try
            Me.RestoreFromBackupCombo.Font = m_BackupComboBoxDropDownFont_Collapsed
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub RestoreFromBackupCombo_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreFromBackupCombo.SelectionChangeCommitted
        Try
            With Me.RestoreFromBackupCombo
                ' Guards against no selection and against an index beyond the loaded list.
                If .SelectedIndex >= 0 And .DataSource IsNot Nothing AndAlso .SelectedIndex < CType(.DataSource, IList).Count Then
                    ' The list position is used directly as the version number to restore.
                    Me.m_PreviousVersionNumberToBeRestored = Me.RestoreFromBackupCombo.SelectedIndex
                    Me.RestoreFromPreviousVersionNumber()
                End If
            End With
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub EditRunEntityForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            'This is the earliest opportunity to change the cursor to the default pointer because the form was
            'made visible when we were still in the load event
            'so the user could see the waiting cursor set.
            Utilities.SetMicePointers(Cursors.Default)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

End Class
