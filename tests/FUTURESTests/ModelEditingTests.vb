' Editing a model by the Core calls that the GUI's Home-tab handlers make (frmMainV2 GUIAddNewEntity, ScenariosForm,
' Undo, Delete Empty Entities), checked in memory and, where the GUI saves, through the database. Cut, copy and paste
' are tested through the main window's ribbon (FormsTests).
Public Class ModelEditingTests

    ''' <summary>A new model in a new .ftrs database, handed to Test; the database file is deleted afterwards.</summary>
    Private Shared Sub WithModelInTempDatabase(Test As Action(Of Model, String))
        Dim App = API.GetFUTURESApp("")
        ' A fresh GUID in the file name gives each test run its own database, so parallel or
        ' repeated runs never share a file.
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_ModelEditing_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            ' The test gets the file name as well as the model, so that it can close the model and
            ' open the saved run again from the same file.
            Test(API.CreateNewModel("Editing", CreateFtrsDatabase(App, FileName)), FileName)
        Finally
            ' This is in Finally, so the databases are released even when an assertion inside Test
            ' throws.
            DisposeOfDatabasesOnceWritten(App)
        End Try
    End Sub

    ''' <summary>As frmMainV2.GUIAddNewEntity (without its edit form): Model.AddNewEntity, then the parents the GUI sets.</summary>
    Private Shared Function AddNewEntityAsTheGUIDoes(M As Model, EntityType As Type) As EntityInModel
        ' The active node is read before the add, so the parent choice below uses the node that
        ' was active before the new entity existed.
        Dim PreviouslyActiveNode = M.ActiveNetwork.ActiveNode
        Dim NewEntity = M.AddNewEntity(EntityType)
        If EntityType Is GetType(Node) Then
            ' A base-type node, or no active node, falls back to the head node. With only the head
            ' node active, the new node goes under the head node.
            NewEntity.AsNode.ParentNode = If(PreviouslyActiveNode IsNot Nothing AndAlso Not PreviouslyActiveNode.NodeTypeIsBase, PreviouslyActiveNode, M.ActiveNetwork.HeadNode)
        ElseIf EntityType Is GetType(Well) Then
            NewEntity.AsWellSegment.ParentReservoir = M.ActiveReservoir
            NewEntity.AsWellSegment.ParentNode = If(PreviouslyActiveNode IsNot Nothing AndAlso Not PreviouslyActiveNode.NodeTypeIsBase, PreviouslyActiveNode, M.ActiveNetwork.HeadNode)
        ElseIf EntityType Is GetType(PlannedChange) Then
            ' Planned changes and curbs target whatever node or well element is active, not only
            ' nodes.
            NewEntity.AsPlannedChange.EntityForModification = M.ActiveNetwork.ActiveNodeOrWellElement
        ElseIf EntityType Is GetType(RecurrentPayment) Then
            ' Unlike nodes and wells, a recurrent payment takes the active node as it is, with no
            ' head-node fallback.
            NewEntity.AsRecurrentPayment.ParentNode = M.ActiveNetwork.ActiveNode
        ElseIf EntityType Is GetType(Curb) Then
            NewEntity.AsCurb.EntityForModification = M.ActiveNetwork.ActiveNodeOrWellElement
        End If
        Return NewEntity
    End Function

    <Fact>
    Public Sub AddsANewEntityOfEachCommonTypeAndSavesThem()
        WithModelInTempDatabase(
            Sub(M, FileName)
                ' Sixteen types, each added once through the same path the GUI's Add button takes.
                Dim Types = {GetType(Node), GetType(Reservoir), GetType(Well), GetType(Categorisation), GetType(ActivityGroup), GetType(ReportingGroup),
                    GetType(HCField), GetType(InterTankFlow), GetType(RecurrentPayment), GetType(Network), GetType(PlannedChange), GetType(Curb),
                    GetType(WorkSequence), GetType(SpreadsheetCalculation), GetType(Project), GetType(ProjectGroup)}
                Dim Added As New Dictionary(Of Type, String)
                For Each T In Types
                    Dim E = AddNewEntityAsTheGUIDoes(M, T)
                    Assert.IsType(T, E)
                    ' Looking the entity up by its generated name must return the very instance
                    ' just added, which shows it was registered under that name.
                    Assert.Same(E, M.EntityFoundFromNameAndType(E.Name, T, False))
                    ' The names are kept because the instances are gone after M.Delete; the
                    ' reopened model can only be searched by name.
                    Added(T) = E.Name
                Next
                M.SaveRunToFile()
                ' The run's ID is read after the save and is the only handle used to find the run
                ' again in the reopened database.
                Dim RunID = M(False).ID
                M.Delete()
                ' The database is released here, so the reopen below reads what was written to the
                ' file rather than anything still held in memory.
                DisposeOfDatabasesOnceWritten(FUTUREApplication.Instance)
                Dim Opened = API.OpenModel(FUTUREApplication.Instance.FutureDatabaseFromAddress(FileName).DatabaseRunFromId(RunID), False)
                For Each T In Types
                    Assert.NotNull(Opened.EntityFoundFromNameAndType(Added(T), T, False))
                Next
                Opened.Delete()
            End Sub)
    End Sub

    ''' <summary>As ScenariosForm's OK: the deleted row's scenario is deleted, a new row becomes Model.AddNewScenario.</summary>
    <Fact>
    Public Sub AddsAScenarioCopiedFromTheFirstAndDeletesTheFirst()
        WithModelInTempDatabase(
            Sub(M, FileName)
                Dim Base = M.Scenarios.First
                Dim Wll = M.Reservoirs.First.WellSegments.First
                ' The constraint is set on the base scenario before the copy, so 2500 can only
                ' reach the reopened "High" through AddNewScenario copying it.
                DirectCast(Wll(Base), WellProperties).OilConstraint = 2500
                Dim High = M.AddNewScenario("High")
                ' Index 0 puts the new scenario first, ahead of Base, before Base is deleted.
                High.SetIndex(0)
                High.ReservesProbability = 0.1
                Base.Delete()
                ' After Base is deleted, the forecast definition must point at High rather than at
                ' the deleted scenario.
                Assert.Same(High, M.ForecastDefinitions.First.ScenarioRun)
                M.SaveRunToFile()
                Dim RunID = M(False).ID
                M.Delete()
                DisposeOfDatabasesOnceWritten(FUTUREApplication.Instance)
                Dim Opened = API.OpenModel(FUTUREApplication.Instance.FutureDatabaseFromAddress(FileName).DatabaseRunFromId(RunID), False)
                ' Exactly one scenario must survive the save, which confirms that the deletion of
                ' Base was saved too.
                Dim Sc = Assert.Single(Opened.Scenarios)
                Assert.Equal("High", Sc.ScenarioName)
                Assert.Equal(0.1, Sc.ReservesProbability, 6)
                Assert.Equal(2500.0, DirectCast(Opened.Reservoirs.First.WellSegments.First()(Sc), WellProperties).OilConstraint, 6)
                Opened.Delete()
            End Sub)
    End Sub

    ''' <summary>As the edit form (a UserEdit made when it opens) and the ribbon's Undo (the model's last UserEdit undone).</summary>
    <Fact>
    Public Sub UndoRestoresTheEditedWellInEachScenario()
        WithModelInTempDatabase(
            Sub(M, FileName)
                Dim Wll = M.Reservoirs.First.WellSegments.First
                Dim Props = DirectCast(Wll(M.Scenarios.First), WellProperties)
                Props.OilConstraint = 2500
                Wll.CumOilAtPredStart = 100
                ' The UserEdit is built after the first values are set, so 2500 and 100 are the
                ' state that Undo must restore.
                Dim Edit As New UserEdit(Wll)
                Edit.SubmitGroupToDbForUndoChanges()
                ' The snapshot is written by the undo database's background writer while the form is open.
                FUTUREApplication.Instance.DBForUndoChanges.PauseUntilBackgroundTransactionsExecuted("")
                ' These later changes are the ones Undo is expected to discard.
                Props.OilConstraint = 800
                Wll.CumOilAtPredStart = 900
                ' Taking the last UserEdit mirrors what the ribbon's Undo does; undoing it removes
                ' it from M.UserEdits.
                M.UserEdits(M.UserEdits.Count - 1).Undo()
                Assert.Empty(M.UserEdits)
                ' The same well instance is still the only well, so Undo restored it in place
                ' rather than adding a replacement.
                Assert.Same(Wll, Assert.Single(M.Reservoirs.First.WellSegments))
                Assert.Equal(100.0, Wll.CumOilAtPredStart, 6)
                Assert.Equal(2500.0, DirectCast(Wll(M.Scenarios.First), WellProperties).OilConstraint, 6)
            End Sub)
    End Sub

    ''' <summary>
    ''' As "Delete Empty Entities" (answering Yes to each prompt): empty reservoirs, fields, nodes, networks, projects,
    ''' project groups, reporting groups and categorisations are deleted in one UserEdit, and undoing it brings them back.
    ''' </summary>
    <Fact>
    Public Sub DeletesEmptyEntitiesInOneEditThatUndoes()
        WithModelInTempDatabase(
            Sub(M, FileName)
                ' The new model's own reservoir, well and network hold wells, so none of them may
                ' be deleted.
                Dim Kept As EntityInModel() = {M.Reservoirs.First, M.Reservoirs.First.WellSegments.First, M.Networks.First}
                Dim Empty = {GetType(Reservoir), GetType(HCField), GetType(Node), GetType(Network), GetType(Project), GetType(ProjectGroup),
                    GetType(ReportingGroup), GetType(Categorisation)}.Select(Function(T) AddNewEntityAsTheGUIDoes(M, T)).ToList
                Dim DeleteTransaction As New UserEdit(M, "Deleting empty entities")
                ' Each query ends in ToList so that deleting while iterating does not modify the
                ' collection being enumerated.
                For Each R In M.Reservoirs.Where(Function(X) X.WellSegments.Count = 0).ToList : R.Delete(DeleteTransaction) : Next
                For Each F In M.HCFields.Where(Function(X) X.Reservoirs.Count = 0).ToList : F.Delete(DeleteTransaction) : Next
                Dim NodeSet As New HashSet(Of Node)
                ' Passes repeat until one finds no empty node, so nodes emptied by the deletions
                ' of an earlier pass are caught as well.
                Do
                    ' The set is cleared each pass so that nodes deleted in an earlier pass are
                    ' not deleted again.
                    NodeSet.Clear()
                    For Each N In M.Networks : N.HeadNode.GetIsEmptyOfWells(NodeSet, New HashSet(Of Node)) : Next
                    For Each N In NodeSet : N.Delete(DeleteTransaction) : Next
                Loop Until NodeSet.Count = 0
                For Each N In M.Networks.Where(Function(X) X.IsEmpty).ToList : N.Delete(DeleteTransaction) : Next
                For Each P In M.Projects.Where(Function(X) X.IsEmpty).ToList : P.Delete(DeleteTransaction) : Next
                For Each P In M.ProjectGroups.Where(Function(X) X.IsEmpty).ToList : P.Delete(DeleteTransaction) : Next
                For Each G In M.ReportingGroups.Where(Function(X) X.IsEmpty).ToList : G.Delete(DeleteTransaction) : Next
                For Each C In M.Categorisations.Where(Function(X) X.Categories.Count = 0).ToList : C.Delete(DeleteTransaction) : Next
                ' Every delete shares DeleteTransaction, so submitting once makes the whole
                ' cleanup a single undoable step.
                DeleteTransaction.SubmitGroupToDbForUndoChanges()
                Assert.All(Empty, Sub(E) Assert.True(E.IsDeleted, E.Name))
                Assert.All(Kept, Sub(E) Assert.False(E.IsDeleted, E.Name))
                ' One lower edit per added empty entity (eight), which shows that nothing in Kept
                ' produced an edit.
                Assert.Equal(Empty.Count, DeleteTransaction.LowerEdits.Count)

                ' The undo snapshot is written in the background; Undo must wait until it has been
                ' written.
                FUTUREApplication.Instance.DBForUndoChanges.PauseUntilBackgroundTransactionsExecuted("")
                M.UserEdits(M.UserEdits.Count - 1).Undo()
                ' After Undo, each of the eight entities is found again under its old name and
                ' type.
                Assert.All(Empty, Sub(E) Assert.NotNull(M.EntityFoundFromNameAndType(E.Name, E.GetType, False)))
            End Sub)
    End Sub

End Class
