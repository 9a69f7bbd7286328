Imports FUTURES.Core

''' <summary>
''' Compares two open models entity by entity, by type and name, and lists the entities that only
''' one of them holds.
''' </summary>
Public Class CompareModelsForm
    Inherits FutureBaseModalForm

    ''' <summary>
    ''' DropDownList allows only listed models to be chosen, so SelectedItem is either a Model or
    ''' Nothing.
    ''' </summary>
    Private ReadOnly ModelAComboBox As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 220}
    Private ReadOnly ModelBComboBox As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 220}
    Private WithEvents CompareButton As New Button With {.Text = "Compare"}
    Private ReadOnly ResultsDGV As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private ReadOnly SummaryLabel As New Label With {.Dock = DockStyle.Bottom, .Height = 24}

    Public Sub New()
        Text = "Compare Models"
        ClientSize = New Size(680, 480)
        ' The model list is read once, when the form is built, so models opened later do not
        ' appear in either list.
        Dim models = FUTUREApplication.Instance.Models.ToArray
        ModelAComboBox.Items.AddRange(models)
        ModelBComboBox.Items.AddRange(models)
        ' With a single open model, the second list stays unselected and Compare shows the
        ' selection message.
        If models.Length > 0 Then ModelAComboBox.SelectedIndex = 0
        If models.Length > 1 Then ModelBComboBox.SelectedIndex = 1
        For Each header In {"Type", "Name", "In first model", "In second model"}
            ResultsDGV.Columns.Add(header, header)
        Next
        Dim top As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        top.Controls.AddRange({New Label With {.Text = "Compare", .AutoSize = True, .Anchor = AnchorStyles.Left}, ModelAComboBox,
                               New Label With {.Text = "with", .AutoSize = True, .Anchor = AnchorStyles.Left}, ModelBComboBox, CompareButton})
        ' The grid is added first so it is docked last and fills only the space left by the top
        ' panel and the summary label.
        Controls.AddRange({ResultsDGV, SummaryLabel, top})
    End Sub

    Private Sub CompareButton_Click(sender As Object, e As EventArgs) Handles CompareButton.Click
        Try
            Dim a = TryCast(ModelAComboBox.SelectedItem, Model), b = TryCast(ModelBComboBox.SelectedItem, Model)
            ' Is compares references, so picking the same model in both lists is rejected.
            If a Is Nothing OrElse b Is Nothing OrElse a Is b Then
                EvvezoTaskDialog.ShowInformationMessage(Me, "Please select two different open models.", "", Text)
                Exit Sub
            End If
            Dim keysA = EntityKeys(a), keysB = EntityKeys(b)
            ResultsDGV.Rows.Clear()
            ResultsDGV.Columns(2).HeaderText = a.Name
            ResultsDGV.Columns(3).HeaderText = b.Name
            ' Keys are sorted by type name first, then by entity name.
            For Each key In keysA.Union(keysB).OrderBy(Function(k) k)
                ' The <> acts as exclusive-or, so a row is added only for a key held by exactly
                ' one model.
                If keysA.Contains(key) <> keysB.Contains(key) Then
                    ResultsDGV.Rows.Add(key.Item1, key.Item2, If(keysA.Contains(key), "Yes", "No"), If(keysB.Contains(key), "Yes", "No"))
                End If
            Next
            ' With no placeholder row, Rows.Count equals the one-sided keys. For example, A {Well
            ' P1, Well P2} and B {Well P2, Well P3} give 1 in both and 2 in only one.
            SummaryLabel.Text = $"{keysA.Intersect(keysB).Count} entities are in both models; {ResultsDGV.Rows.Count} are in only one of them."
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary> Type and name of each entity of the model. </summary>
    Private Shared Function EntityKeys(m As Model) As HashSet(Of Tuple(Of String, String))
        ' Tuples compare by value, so entities sharing a type and name collapse into one key.
        Return New HashSet(Of Tuple(Of String, String))(m.GetAllModelEntitiesThatUseScenarioProperties.Select(Function(x) Tuple.Create(x.GetType.Name, x.Name)))
    End Function

End Class
