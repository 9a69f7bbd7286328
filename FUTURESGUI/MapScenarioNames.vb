''' <summary>
''' Lists one row per target scenario. The user picks a source scenario for each row, and OK stores
''' each target name in the chosen source scenario's ScenariosToMapTo.
''' </summary>
Public Class MapScenarioNames
    Private m_SourceModel As Core.Model
    Private m_TargetModel As Core.Model

    Public Sub New()
        InitializeComponent()
        ApplyOSFont(Me)
    End Sub

    Public Sub New(ByVal source_Model As Core.Model, ByVal target_Model As Core.Model)
        InitializeComponent()
        ApplyOSFont(Me)
        m_SourceModel = source_Model
        m_TargetModel = target_Model

        dgvScenarioMatch.Columns("SourceModelColumn").HeaderText = "Source:" & Environment.NewLine & source_Model.Name
        dgvScenarioMatch.Columns("TargetModelColumn").HeaderText = "Target:" & Environment.NewLine & target_Model.Name

        ' Rows and combo items must exist before SetInitialMatch assigns values, so that each
        ' value is one of the combo's items. The items go first: under Mono, adding them to rows with no value throws.
        FillSourceComboBoxColumn()
        FillTargetColumn()
        SetInitialMatch()

    End Sub

    Public ReadOnly Property SourceModel As Core.Model
        Get
            Return m_SourceModel
        End Get
    End Property

    Public ReadOnly Property TargetModel As Core.Model
        Get
            Return m_TargetModel
        End Get
    End Property

    Private Sub FillTargetColumn()

        'Just list all the target scenarios
        dgvScenarioMatch.RowCount = TargetModel.Scenarios.Count
        For row = 0 To TargetModel.Scenarios.Count - 1
            dgvScenarioMatch.Item("TargetModelColumn", row).Value = TargetModel.Scenarios(row).ScenarioName
        Next

    End Sub

    Private Sub FillSourceComboBoxColumn()

        'Add all the scenarios to the list from which the user will select a match
        SourceModelColumn.Items.Clear()
        For Each s As Core.Scenario In SourceModel.Scenarios
            SourceModelColumn.Items.Add(s.ScenarioName)
        Next

    End Sub

    Private Sub SetInitialMatch()

        With dgvScenarioMatch

            For row = 0 To .RowCount - 1

                'If the same name exists in both -> Match it
                If SourceModel.ScenarioFoundFromName(TargetModel.Scenarios(row).ScenarioName) IsNot Nothing Then
                    .Item("SourceModelColumn", row).Value = TargetModel.Scenarios(row).ScenarioName
                End If

                'If we already have a saved match (even if the name are different)
                For Each sourceScenario In SourceModel.Scenarios
                    If sourceScenario.ScenariosToMapTo.Contains(TargetModel.Scenarios(row).ScenarioName) Then
                        .Item("SourceModelColumn", row).Value = sourceScenario.ScenarioName
                        Exit For
                    End If
                Next

                'If no match -> Set to first scenario name in source 
                If String.IsNullOrWhiteSpace(.Item("SourceModelColumn", row).Value) Then
                    ' Requires the source model to have at least one scenario.
                    .Item("SourceModelColumn", row).Value = SourceModel.Scenarios(0).ScenarioName 'First scenario 
                End If

            Next
        End With

    End Sub

#Region " Form validations "

    Private Sub dgvScenarioMatch_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvScenarioMatch.EditingControlShowing

        Try
            ' DropDownList blocks typed text, so a cell can only hold a listed source name.
            CType(e.Control, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Try

            StoreScenarioMapping()
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Friend Sub StoreScenarioMapping()

        ' Erase everything
        For Each s In SourceModel.Scenarios
            ' All mappings are cleared first, so a source scenario no longer chosen in any row
            ' keeps no old targets.
            s.ScenariosToMapTo.Clear()
        Next

        ' Then save the new settings
        For row = 0 To dgvScenarioMatch.RowCount - 1
            Dim sourceScenarioName As String = CStr(dgvScenarioMatch.Item("SourceModelColumn", row).Value)
            Dim s As Core.Scenario = SourceModel.ScenarioFoundFromName(sourceScenarioName)
            ' Rows whose selection matches no source scenario are skipped, and that target stays
            ' unmapped.
            If s IsNot Nothing Then
                s.ScenariosToMapTo.Add(CStr(dgvScenarioMatch.Item("TargetModelColumn", row).Value))
            End If
        Next

        ' Set even when no row produced a mapping.
        SourceModel.UseScenarioMappingForGUICopy = True

    End Sub

#End Region

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
