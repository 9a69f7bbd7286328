' Contract for a modal table-editing form that holds model and scenario entities in an editable
' grid and supports populating rows, accepting changes, choosing scenarios and disposal.
Option Explicit On
Option Infer Off
Imports FUTURES.Core

Public Interface ITableEditForm

    ReadOnly Property EntitiesCollection() As List(Of EntityInModel)

    ReadOnly Property ScenarioEntitiesCollection() As List(Of EntityInScenario)

    ReadOnly Property DGVEditTable() As EvvezoDataGridView

    Function PopulateRows() As Integer

    Function ShowDialog(ByVal owner As IWin32Window) As DialogResult

    Sub AcceptAllChanges()

    Sub UserSelectsScenarios()

    Sub Dispose()


End Interface
