' Lets the user see and change a model's active scenario, either by picking a name in a combo box
' of editable scenarios or by pressing a button that steps to the next editable scenario.
' Assigning ParentModel rebuilds the controls. Through WithEvents, the model's
' ActiveScenarioChanged event keeps the combo text in step, and ScenariosEdited rebuilds the list,
' so several instances stay consistent. m_initialising is raised while the code itself resets the
' combo box, so that both change handlers ignore those changes.
Option Explicit On

Imports FUTURES.Core
Imports FUTURES.Core.Model
Imports FUTURES.Core.Run

Public Class ScenarioSelectionControl

    'To ensure consistency between multiple instances of this ScenarioSelectionControl control:
    Private WithEvents m_ParentModel As Model
    ''' <summary>
    ''' To avoid param changes from within program code triggering data changed events handlers.
    ''' </summary>
    Dim m_initialising As Boolean


    Public Property ParentModel As Model
        Get
            Return Me.m_ParentModel
        End Get
        Set(value As Model)

            Me.m_ParentModel = value

            'Update the scenarios controls:
            Me.UpdateScenarioControls()
        End Set
    End Property

    Private Sub UpdateScenarioControls()

        ' With no model, or with a model that is closing, both controls are disabled and left with
        ' a single empty entry.
        If Me.ParentModel IsNot Nothing AndAlso Not Me.ParentModel.IsClosing Then
            'Enable the scenarios:
            Me.ScenariosButton.Enabled = True
            Me.ScenariosComboBox.Enabled = True

            'Fill the combo-box:
            Me.ScenariosComboBox.Items.Clear()

            ' Only editable scenarios are listed, while the text below is set from the active
            ' scenario whatever its editability.
            Me.ScenariosComboBox.Items.AddRange(Me.ParentModel.Scenarios.Where(Function(s) s.IsEditable).Select(Function(s) s.ScenarioName).ToArray)
            Me.ScenariosComboBox.Text = If(Me.ParentModel.ActiveScenario Is Nothing, "", Me.ParentModel.ActiveScenario.ScenarioName)
        Else
            Me.ScenariosButton.Enabled = False
            Me.ScenariosComboBox.Enabled = False
            Me.m_initialising = True
            ' Try/Finally clears the flag even if resetting the combo box throws, so the handlers
            ' are not left ignoring user input.
            Try
                Me.ScenariosComboBox.Items.Clear()
                Me.ScenariosComboBox.Items.Add("")
                Me.ScenariosComboBox.Text = ""
            Finally
                Me.m_initialising = False
            End Try
        End If
    End Sub

    Private Sub ScenariosButton_Click(sender As Object, e As System.EventArgs) Handles ScenariosButton.Click
        Try
            If Me.m_initialising Then Exit Sub

            'Switch Scenario:
            If Me.ParentModel IsNot Nothing Then
                Dim oEditableScenarios As List(Of Scenario) = Me.ParentModel.GetEditableScenarios

                With Me.ParentModel
                    ' The button cycles through the editable list. With 3 editable scenarios and
                    ' the active one at index 2, it wraps to index 0; if the active scenario is
                    ' not in the list, IndexOf gives -1, and since -1 < 2 item 0 is chosen. With
                    ' one or none, nothing changes.
                    If oEditableScenarios.Count > 1 Then
                        Dim i As Integer = oEditableScenarios.IndexOf(.ActiveScenario)
                        If i < oEditableScenarios.Count - 1 Then
                            .ActiveScenario = oEditableScenarios.Item(i + 1)
                        Else
                            .ActiveScenario = oEditableScenarios.Item(0)
                        End If
                    End If
                End With
            End If

        Catch ex As Exception
            ' Errors are reported only while the main form instance exists.
            If frmMainV2.Instance IsNot Nothing Then Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub ScenariosComboBox_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles ScenariosComboBox.SelectedValueChanged
        Try
            If Me.m_initialising Then Exit Sub

            'Switch to another senario:
            If Me.ParentModel IsNot Nothing Then
                With Me.ParentModel
                    ' The active scenario is looked up by the name shown in the combo box.
                    .ActiveScenario = .ScenarioFoundFromName(ScenariosComboBox.Text)
                End With
            End If

        Catch ex As Exception
            If frmMainV2.Instance IsNot Nothing Then Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub m_ParentModel_ActiveScenarioChanged(sender As Object, e As System.EventArgs) Handles m_ParentModel.ActiveScenarioChanged
        Try
            ' Nothing is synced when there is no active scenario or the model is closing or
            ' deleted.
            If Me.m_ParentModel.ActiveScenario Is Nothing OrElse Me.m_ParentModel.IsClosing OrElse Me.m_ParentModel.IsDeleted Then Exit Sub

            'Update the AC if needed (to avoid infinite loop):
            If ScenariosComboBox.Text <> Me.m_ParentModel.ActiveScenario.ScenarioName Then
                ' Setting Text raises SelectedValueChanged, which assigns ActiveScenario again by
                ' name; once the text matches, the check above stops further round trips.
                ScenariosComboBox.Text = Me.m_ParentModel.ActiveScenario.ScenarioName
            End If
        Catch ex As Exception
            If frmMainV2.Instance IsNot Nothing Then Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub m_ParentModel_ScenariosEdited(e As FUTURESEventArgs) Handles m_ParentModel.ScenariosEdited
        Try
            ' The scenario list may have changed, so the combo items and enabled state are rebuilt
            ' from the model.
            Me.UpdateScenarioControls()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
