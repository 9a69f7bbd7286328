''' <summary>
''' Records one undoable change to an entity within a scenario. The constructor takes a snapshot of
''' the entity's properties in the undo database under a fresh GUID and registers the edit with its
''' parent UserEdit. Undo later reads that snapshot back, keyed by the same GUID, into the matching
''' scenario entity of the model entity restored by the undo.
''' </summary>
Friend Class ScenarioEdit

#Region "Declarations"

    Private m_ParentUserEdit As UserEdit
    Private m_ParentScenario As Scenario
    Private m_GUID As String

#End Region

#Region "Constructors"

    Friend Sub New(ScenarioEntityToBeEdited As EntityInScenario, Parent_UserEdit As UserEdit)
        m_ParentScenario = ScenarioEntityToBeEdited.ParentScenario
        m_ParentUserEdit = Parent_UserEdit
        ' The GUID tags this edit's snapshot rows, so snapshots from several edits of the same
        ' table stay distinct.
        m_GUID = System.Guid.NewGuid().ToString()
        m_ParentUserEdit.ScenarioEdits.Add(Me)
        ' The snapshot is written before any change is made to the entity, so it holds the values
        ' that Undo restores.
        ScenarioEntityToBeEdited.WritePropertiesToDatabase(FUTUREApplication.Instance.DBForUndoChanges, m_GUID)
    End Sub

#End Region

#Region "Data Access"

    Friend ReadOnly Property ParentUserEdit As UserEdit
        Get
            Return m_ParentUserEdit
        End Get
    End Property

    Friend ReadOnly Property ParentScenario As Scenario
        Get
            Return m_ParentScenario
        End Get
    End Property

#End Region

#Region "Delete/Undo"

    ''' <summary>
    ''' Only clears the two references; the snapshot rows in the undo database are left in place.
    ''' </summary>
    Friend Sub Delete()
        m_ParentUserEdit = Nothing
        m_ParentScenario = Nothing
    End Sub

    Friend Sub Undo(MsEntityAfterUndo As EntityInModel)
        ' If the scenario is no longer in the model, Undo does nothing.
        If MsEntityAfterUndo.ParentModel.Scenarios.Contains(ParentScenario) Then
            Dim entityInScenario As EntityInScenario = MsEntityAfterUndo(ParentScenario)
            ' Selects only the rows whose Run column equals this edit's GUID, matching what the
            ' constructor wrote.
            Dim sqlString As String = "SELECT * FROM " & entityInScenario.DatabaseTableName() & " WHERE Run = '" & m_GUID & "'"
            Dim recordSet As FutureRecordSet = FUTUREApplication.Instance.DBForUndoChanges.OpenReadOnlyRecordSet(sqlString)
            entityInScenario.ReadPropertiesFromRecordSet(recordSet, m_GUID, FUTUREApplication.Instance.DBForUndoChanges)
            recordSet.Close()
        End If
    End Sub

#End Region

End Class
