' Contract for a list that binds scenario entities to a grid view and lets callers add, remove or
' replace the whole set of entities.
Option Explicit On
Option Infer Off
Imports Syncfusion.WinForms.DataGrid
Imports Syncfusion.WinForms.DataGrid.Enums
Imports FUTURES.Core

Public Interface IDataList

    Sub BindToDataGridView(ByVal DGVToBindTo As DataGridView, ByVal scenarioEntities As IEnumerable(Of EntityInScenario))

    Function AddScenarioEntityPM(ByVal entityInScenarioToAdd As EntityInScenario) As Integer
    Sub RemoveScenarioEntityPM(ByVal entityInScenarioToRemove As EntityInScenario)

    Sub UpdateListOfScenarioEntities(ByVal scenarioEntities As IEnumerable(Of EntityInScenario))

End Interface
