' Keeps a sortable, bindable list of presentation models of type T, one for each EntityInScenario,
' and hands it to a DataGridView as its data source. Each model is built with New T and then
' Initialize, so T needs a parameterless constructor. The list is created on the first bind or
' update and is edited in place after that, so additions, removals and refreshes reach the same
' list the grid shows.
Imports FUTURES.Core

Public Class GenericPMListManager(Of T As {EntityPresentationModel, New})
    Implements IDataList

    Private m_bindSortListOfPM As SortableBindingList(Of T)

    ''' <summary>
    ''' Builds the models in the order of the input sequence; an empty sequence gives an empty list.
    ''' </summary>
    Private Function CreateNewListOfPM(
            scenarioEntities As IEnumerable(Of EntityInScenario)) _
            As SortableBindingList(Of T)

        Dim newPMList As New List(Of T)

        Dim newPM As T
        For Each scenarioEntity In scenarioEntities
            newPM = New T
            newPM.Initialize(scenarioEntity)
            newPMList.Add(newPM)
        Next

        Return New SortableBindingList(Of T)(newPMList)
    End Function

    Public Sub BindToDataGridView(DGVToBindTo As DataGridView, _
                                  scenarioEntities As IEnumerable(Of EntityInScenario)) _
                                  Implements IDataList.BindToDataGridView

        m_bindSortListOfPM = CreateNewListOfPM(scenarioEntities)
        DGVToBindTo.DataSource = m_bindSortListOfPM

    End Sub
    Public Sub UpdateListOfScenarioEntities(scenarioEntities As IEnumerable(Of EntityInScenario)) Implements IDataList.UpdateListOfScenarioEntities
        If m_bindSortListOfPM Is Nothing Then
            m_bindSortListOfPM = CreateNewListOfPM(scenarioEntities)
        Else
            ' Replace the contents of the list the grid is already bound to.
            m_bindSortListOfPM.Clear()
            For Each newPM In CreateNewListOfPM(scenarioEntities)
                m_bindSortListOfPM.Add(newPM)
            Next
        End If
        'Call this to make sure datagridview updated properly
        m_bindSortListOfPM.ResetBindings()
    End Sub

    ''' <summary>
    ''' Needs the list to exist already, from a bind or an update. Returns the index of the appended
    ''' model, e.g. 3 when the list held three items.
    ''' </summary>
    Public Function AddScenarioEntityPM(entityInScenarioToAdd As EntityInScenario) As Integer Implements IDataList.AddScenarioEntityPM
        Dim newPM = New T
        newPM.Initialize(entityInScenarioToAdd)
        m_bindSortListOfPM.Add(newPM)

        Return m_bindSortListOfPM.Count - 1
    End Function
    Public Sub RemoveScenarioEntityPM(entityInScenarioToRemove As EntityInScenario) Implements IDataList.RemoveScenarioEntityPM
        ' Finds the model by its ScenarioEntity property; an entity that is not in the list leaves
        ' the list unchanged.
        Dim i As Integer = m_bindSortListOfPM.Find("ScenarioEntity", entityInScenarioToRemove)
        If i > -1 Then
            m_bindSortListOfPM.RemoveAt(i)
        End If
    End Sub
End Class
