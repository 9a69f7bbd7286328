' A grid screen by the program's own calls (job 22, pasting entities into a model whose scenarios differ): MapScenarioNames,
' given the source and target models, is shown as ModelMainGUIControl.CheckScenarioMapping shows it; it lists one row per
' target scenario, matched to the source scenario of the same name, else to the source's first.
Imports System.Windows.Forms
Imports FUTURES.GUI

Public Class GridScreenTests

    <Fact>
    Public Sub ScenarioMapListsTheTargetModelsScenarios()
        Dim App = API.GetFUTURESApp("")
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_GridScreen_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            App.CreateFtrsDatabase(FileName)
            Dim Source = API.CreateNewModel("Source", App.FutureDatabaseFromAddress(FileName))
            Dim Target = API.CreateNewModel("Target", App.FutureDatabaseFromAddress(FileName))
            Source.AddNewScenario("High") : Target.AddNewScenario("Low") : Target.AddNewScenario("High")
            Dim First = Source.Scenarios(0).ScenarioName
            Using Map As New MapScenarioNames(Source, Target)
                Map.Show()
                Application.DoEvents()
                Dim Rows = Map.dgvScenarioMatch.Rows.Cast(Of DataGridViewRow)
                Assert.Equal({Target.Scenarios(0).ScenarioName, "Low", "High"}, Rows.Select(Function(r) CStr(r.Cells("TargetModelColumn").Value)))
                Assert.Equal({First, First, "High"}, Rows.Select(Function(r) CStr(r.Cells("SourceModelColumn").Value)))
            End Using
        Finally
            DisposeOfDatabasesOnceWritten(App)
        End Try
    End Sub

End Class
