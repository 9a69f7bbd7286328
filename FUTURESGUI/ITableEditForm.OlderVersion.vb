' Contract for a table-editing dialog over model and scenario entities, shown modally through
' ShowDialog with an owner window and released by Dispose.
Imports FUTURES.Core

Public Interface ITableEditForm
    ReadOnly Property EntitiesCollection As List(Of EntityInModel)
    ReadOnly Property ScenarioEntitiesCollection As List(Of EntityInScenario)
    ReadOnly Property DGVEditTable As EvvezoDataGridView
    Function PopulateRows() As Integer
    Function ShowDialog(owner As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult
    Sub AcceptAllChanges()
    Sub UserSelectsScenarios()
    Sub Dispose()
End Interface
