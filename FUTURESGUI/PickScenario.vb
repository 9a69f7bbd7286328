' Shows a modal dialog for choosing scenarios of a model, listing only scenarios marked editable.
' The constructor keeps the model, fills the list with their names and preselects the active
' scenario's name. OK with nothing selected selects every listed item before closing. The checked
' box turns off the user setting SelectScenariosWhenEditingTableOfEntities. The model passed in is
' returned unchanged by MSRun.
Option Strict On

Public Class PickScenario
    Inherits FutureBaseModalForm


    Private m_MSRun As FUTURES.Core.Model

    Public Sub New(MSRun As FUTURES.Core.Model)

        ' This call is required by the designer.
        InitializeComponent()
        ApplyOSFont(Me)
        ' Add any initialization after the InitializeComponent() call.
        m_MSRun = MSRun

        With Me.ScenariosListBox.Items
            .Clear()
            For Each Scenario As Core.Scenario In MSRun.Scenarios
                If Scenario.IsEditable Then
                    .Add(Scenario.ScenarioName)
                End If
            Next
        End With


        ' The active scenario is listed only if it is editable, so this name may match no item in
        ' the list.
        ScenariosListBox.SelectedItem = MSRun.ActiveScenario.Name_ReadOnly

    End Sub

    Public ReadOnly Property MSRun() As FUTURES.Core.Model
        Get
            Return m_MSRun
        End Get
    End Property

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click

        Try

            If Me.ScenariosListBox.SelectedItems.Count = 0 Then
                ' An empty selection counts as choosing all listed scenarios, so OK never closes
                ' with nothing selected.
                For i As Integer = 0 To Me.ScenariosListBox.Items.Count - 1
                    Me.ScenariosListBox.SelectedIndices.Add(i)
                Next
            End If


            If Me.DoNotShowAgainCheckBox.Checked Then

                ' Only ever set to False here; leaving the box unchecked does not turn the setting
                ' back on.
                frmMainV2.Instance.MyFutureUserSettings.SelectScenariosWhenEditingTableOfEntities = False

            End If

            Me.DialogResult = DialogResult.OK
            Me.Close()


        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub SelectAllButton_Click(sender As System.Object, e As System.EventArgs) Handles SelectAllButton.Click

        Try


            For i As Integer = 0 To Me.ScenariosListBox.Items.Count - 1
                Me.ScenariosListBox.SetSelected(i, True)
            Next


        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
