Imports FUTURES.Core

''' <summary>
''' Keeps a grid bound to a set of scenario entities, with single-entry add and remove.
''' </summary>
Public Interface IDataList
    Sub BindToDataGridView(ByVal DGVToBindTo As DataGridView, ByVal scenarioEntities As IEnumerable(Of EntityInScenario))
    Function AddScenarioEntityPM(ByVal entityInScenarioToAdd As EntityInScenario) As Integer
    Sub RemoveScenarioEntityPM(ByVal entityInScenarioToRemove As EntityInScenario)
    Sub UpdateListOfScenarioEntities(ByVal scenarioEntities As IEnumerable(Of EntityInScenario)) 'This aligns the list to the set of scenarios specified by scenarioEntities
End Interface
