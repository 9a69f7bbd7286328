' Records a user's change to a model so that the change can be undone. An edit either snapshots
' one entity's properties, and its scenario entries, into the application's undo database under a
' fresh GUID, or acts as a group that holds sub-edits. Top-level edits register themselves in the
' model's UserEdits list, and sub-edits in their parent's LowerEdits. Undo restores the entity
' from the rows tagged with this GUID, undoes sub-edits from the last added to the first, then
' calls Delete to detach the edit. Callers set NewlyCreatedEntityFlag, ItemDeleted and
' NewObjectName as the change happens, because Undo uses them to decide whether to delete,
' recreate or restore the entity.
Imports System.Collections.Generic
Imports MathNet.Numerics

Imports FUTURES.Core.Utils
Imports FutureUtilities

Public Class UserEdit
    Public ReadOnly Property EntityType As Type
        Get
            Return m_EntityType
        End Get
    End Property
    Private m_ParentEdit As UserEdit
    Public ReadOnly Property ParentEdit As UserEdit
        Get
            Return m_ParentEdit
        End Get
    End Property
    ''' <summary>
    ''' True when the edit has no parent edit. This decides where the constructor registers the edit
    ''' and whether Undo and Delete touch the model's shared state.
    ''' </summary>
    Public ReadOnly Property IsTopLevelEdit As Boolean
        Get
            If Me.ParentEdit Is Nothing Then Return True Else Return False
        End Get
    End Property
    ''' <summary>
    ''' Sub-edits of a group. AddIndividualEdit only adds them to top-level edits, so a group built
    ''' through it is one level deep.
    ''' </summary>
    Public LowerEdits As New List(Of UserEdit) 'when user edit is a group of user edits

    Private m_ParentModel As Model
    Public ReadOnly Property HasIndividualEdit As Boolean
        Get
            Return m_HasIndividualEdit
        End Get
    End Property

    Public ReadOnly Property ParentModel() As Model
        Get
            Return m_ParentModel
        End Get
    End Property

    Private m_GUID As String
    Public ReadOnly Property GUID() As String
        Get
            Return m_GUID
        End Get
    End Property
    Private m_EntityType As Type
    Private m_HasIndividualEdit As Boolean
    ''' <summary>
    ''' Set by callers when the entity was removed. Undo then builds a new entity under
    ''' OldObjectName instead of looking up an existing one.
    ''' </summary>
    Public ItemDeleted As Boolean
    Private m_OldObjectName As String = ""
    Private m_NewObjectName As String = ""
    Private m_NewlyCreatedEntityFlag As Boolean = False
    ''' <summary>
    ''' Undone in list order, after the entity's properties have been restored from the snapshot.
    ''' Delete sets this list to Nothing.
    ''' </summary>
    Friend ScenarioEdits As New List(Of ScenarioEdit)
    Public Description As String = ""
    ''' <summary>
    ''' Captured when the edit is created. ToString shows only its time-of-day part.
    ''' </summary>
    Public TimeAtEndOfEdit As Date = Now
    ''' <summary>
    ''' Depth-first: sub-edits are deleted first, then scenario edits, then the top-level edit
    ''' leaves the model's list. Sub-edits are never in that list. Afterwards LowerEdits and
    ''' ParentModel are Nothing, so a second Delete or Undo on the same instance raises a null
    ''' reference when it dereferences them.
    ''' </summary>
    Public Sub Delete()
        For Each LowerEdit In LowerEdits
            LowerEdit.Delete()
        Next
        LowerEdits.Clear()
        LowerEdits = Nothing

        If Not ScenarioEdits Is Nothing Then
            For Each ScenarioEdit In ScenarioEdits
                ScenarioEdit.Delete()
            Next
            ScenarioEdits = Nothing
        End If
        ' Only top-level edits were added to ParentModel.UserEdits by the constructor, so only
        ' they are removed from it.
        If IsTopLevelEdit Then
            Me.ParentModel.UserEdits.Remove(Me)
        End If
        Me.m_ParentModel = Nothing
    End Sub

    ''' <summary>
    ''' Uses no state of this edit. It asks the application-wide undo database to submit all of its
    ''' SQL insertions, which covers snapshots written by any edit.
    ''' </summary>
    Public Sub SubmitGroupToDbForUndoChanges()
        FUTUREApplication.Instance.DBForUndoChanges.SubmitAllSqlInsertions()
    End Sub

    ''' <summary>
    ''' Shared by all public constructors. The edit is registered with its model or parent before
    ''' the snapshot is written, so it is already listed if writing the snapshot throws.
    ''' </summary>
    Private Sub New(Parent_Model As Model, EntityToBeEdited As EntityInModel, Parent_Edit As UserEdit, Descript As String)
        m_GUID = System.Guid.NewGuid.ToString

        m_ParentModel = Parent_Model
        m_ParentEdit = Parent_Edit
        If Me.IsTopLevelEdit = True Then
            Me.ParentModel.UserEdits.Add(Me)
        Else
            Me.ParentEdit.LowerEdits.Add(Me)
        End If

        ' A Nothing entity makes a pure group edit, with no type, names or snapshot. Undo then
        ' only processes LowerEdits.
        If Not EntityToBeEdited Is Nothing Then
            m_HasIndividualEdit = True
            m_EntityType = EntityToBeEdited.GetType
            m_OldObjectName = EntityToBeEdited.Name
            ' Starts equal to the old name. Callers update it on a rename so that Undo can find
            ' the entity under its current name.
            Me.NewObjectName = Me.OldObjectName
            ' The GUID used here is the key that Undo_IndividualPortion later filters on in each
            ' table's Run column.
            EntityToBeEdited.WritePropertiesToDatabase(FUTUREApplication.Instance.DBForUndoChanges, Me.GUID) 'for the time being, while undo/redo is being developed, store me in the front database
            For Each EntryInScenario In EntityToBeEdited.ScenarioEntities
                ' Each ScenarioEdit receives this edit as its owner. The local variable is not
                ' used afterwards.
                Dim NewScenarioEdit As New ScenarioEdit(EntryInScenario, Me)
            Next
        Else
            m_HasIndividualEdit = False
        End If
        ' The entity constructors always pass a non-empty description. ToString's name-based
        ' wording therefore appears only if Description is later cleared.
        Me.Description = Descript
    End Sub
    ''' <summary>
    ''' Creates a top-level group edit with no entity, to which sub-edits are added through
    ''' AddIndividualEdit.
    ''' </summary>
    Public Sub New(Parent_Model As Model, Descript As String)
        Me.New(Parent_Model, Nothing, Nothing, Descript)
    End Sub
    Public Sub New(EntityToBeEdited As EntityInModel)
        Me.New(EntityToBeEdited.ParentModel, EntityToBeEdited, Nothing, "User edit of " + EntityToBeEdited.Name)
    End Sub
    Public Sub New(EntityToBeEdited As EntityInModel, Parent_Edit As UserEdit)
        Me.New(EntityToBeEdited.ParentModel, EntityToBeEdited, Parent_Edit, "Sub-edit of " + EntityToBeEdited.Name)
    End Sub
    ''' <summary>
    ''' Description wins when it is not empty. Otherwise, for an individual edit with old name W1
    ''' and new name W2, the result is "W1 renamed W2 and edited at " followed by the long-time
    ''' text. An entity-less edit gives "Group edit at ...".
    ''' </summary>
    Public Overrides Function ToString() As String

        Dim edit_name As String
        If Description <> "" Then
            edit_name = Description
        ElseIf HasIndividualEdit = True Then
            If NewlyCreatedEntityFlag = True Then
                edit_name = Me.NewObjectName + " created"
            ElseIf ItemDeleted = True Then
                edit_name = Me.OldObjectName + " deleted"
            Else
                If Me.OldObjectName = Me.NewObjectName Then
                    edit_name = Me.OldObjectName + " edited"
                Else
                    edit_name = Me.OldObjectName + " renamed " + Me.NewObjectName + " and edited"
                End If
            End If
        Else
            edit_name = "Group edit"
        End If
        ' The named format "Long Time" uses the system's long time pattern, so the text depends on
        ' the machine's regional settings.
        Dim add_on As String = Format(TimeAtEndOfEdit, "Long Time")
        Return edit_name + " at " + add_on
    End Function
    Public Sub Undo()
        Try
            ' Sub-edits set this flag again when their Undo runs, but only the top-level edit
            ' clears it. It stays True for the whole tree until the outer undo finishes.
            Me.ParentModel.IsUndoingUserEdits = True
            If Me.HasIndividualEdit = True Then
                Call Undo_IndividualPortion()
            End If
            ' The entity's own snapshot is restored before its sub-edits are undone.
            Call Undo_GroupPortion()
            If Me.IsTopLevelEdit Then
                Me.ParentModel.IsUndoingUserEdits = False
            End If
            ' A completed undo removes the edit, and for a top-level edit its entry in the model
            ' list, so it cannot be undone twice.
            Call Me.Delete()
        Catch e As Exception
            ' Any failure discards the model's entire undo list, not just this edit. When a
            ' sub-edit fails, its own handler wraps the error and each enclosing edit's handler
            ' wraps it again.
            Me.ParentModel.UserEdits.Clear()
            If Me.IsTopLevelEdit Then Me.ParentModel.IsUndoingUserEdits = False
            Throw New System.ApplicationException("An unexpected error has arisen with undoing '" + Me.ToString + "'. NB - The whole 'Undo' list for this Model has just been cleared." _
                                                  + "Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ", e)
        End Try
    End Sub
    ''' <summary>
    ''' Undoes sub-edits in reverse order of addition. With three sub-edits A, B and C, Count is 3,
    ''' so i runs 2, 1, 0 and undoes C, then B, then A.
    ''' </summary>
    Private Sub Undo_GroupPortion()
        Dim UpperBound As Integer
        UpperBound = Me.LowerEdits.Count
        If UpperBound > 0 Then
            For i = UpperBound - 1 To 0 Step -1
                Me.LowerEdits(i).Undo()
            Next
            ' A sub-edit's own Delete does not remove it from this list because it is not
            ' top-level, so the list is emptied here.
            Me.LowerEdits.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Picks the snapshot table and query for the entity's type, then obtains the entity. A deleted
    ''' entity is rebuilt under OldObjectName; an existing one is looked up under NewObjectName.
    ''' </summary>
    Public Sub Undo_IndividualPortion()
        Dim EntityToBeUndone As EntityInModel
        Dim SQL As String
        Dim i As Integer
        Dim RecSet As FutureRecordSet

        If Me.EntityType Is GetType(Well) Then
            SQL = "SELECT * FROM GUIWells WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                ' A rebuilt well is attached to the active network's head node and the active
                ' reservoir. Its saved properties are read afterwards.
                EntityToBeUndone = New Well(Me.ParentModel.ActiveNetwork.HeadNode, Me.ParentModel.ActiveReservoir, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.WellSegmentFoundFromName(Me.NewObjectName, True)
            End If
        ElseIf Me.EntityType Is GetType(Reservoir) Then
            SQL = "SELECT * FROM GUIReservoirs WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New Reservoir(Me.ParentModel, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.ReservoirFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(Node) Then
            SQL = "SELECT * FROM GUIPlatforms WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New Node(Me.ParentModel, Me.OldObjectName, True)
            Else
                EntityToBeUndone = Me.ParentModel.NodeFoundFromName(Me.NewObjectName, False, True)
            End If

        ElseIf Me.EntityType Is GetType(WorkSequence) Then
            SQL = "SELECT * FROM WorkSequences WHERE  Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New WorkSequence(Me.ParentModel, Me.OldObjectName, False)
            Else
                EntityToBeUndone = Me.ParentModel.WorkSequenceFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(PlannedChange) Then
            SQL = "SELECT * FROM GUIPlannedChanges WHERE  Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New PlannedChange(Me.ParentModel, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.PlannedChangeFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(Curb) Then
            SQL = "SELECT * FROM Curbs WHERE  Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New Curb(Me.ParentModel, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.CurbFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(ActivityGroup) Then
            SQL = "SELECT * FROM ActivityGroups WHERE  Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New ActivityGroup(Me.ParentModel, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.ActivityGroupFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(RecurrentPayment) Then
            SQL = "SELECT * FROM RecurrentPayments WHERE  Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New RecurrentPayment(Me.ParentModel, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.RecurrentPaymentFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(Network) Then
            SQL = "SELECT * FROM GUINetworks WHERE  Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                ' A rebuilt network always starts as a production network before its saved
                ' properties are read.
                EntityToBeUndone = New Network(Me.ParentModel, Me.OldObjectName, NetworkTypeList.ftProduction)
            Else
                EntityToBeUndone = Me.ParentModel.NetworkFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(Project) Then
            ' Project and ProjectGroup rows are read in IndexNumber order, so the order of the
            ' restored properties follows the saved index.
            SQL = "SELECT * FROM Projects WHERE  Run = '" + Me.GUID + "' ORDER by IndexNumber"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New Project(Me.ParentModel, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.ProjectFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(ProjectGroup) Then
            SQL = "SELECT * FROM ProjectGroups WHERE  Run = '" + Me.GUID + "' ORDER by IndexNumber"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New ProjectGroup(Me.ParentModel, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.ProjectGroupFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(ReportingGroup) Then
            ' Only the distinct group labels and ids are selected for reporting groups, sorted by
            ' label, rather than whole rows.
            SQL = "SELECT DISTINCT GroupLabel, Id FROM ReportingGroup WHERE  Run = '" + Me.GUID + "' ORDER BY GroupLabel"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New ReportingGroup(Me.ParentModel, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.ReportingGroupFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(HCField) Then
            SQL = "SELECT * FROM GUIHCFields WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New HCField(Me.ParentModel, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.HCFieldFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(SpreadsheetCalculation) Then
            SQL = "SELECT * FROM SpreadsheetCalculations WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New SpreadsheetCalculation(Me.ParentModel, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.SpreadsheetCalculationFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(SpreadsheetInput) Then
            SQL = "SELECT * FROM SpreadsheetInputs WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                ' Rebuilt spreadsheet inputs and outputs are attached to the first spreadsheet
                ' calculation, so at least one must exist. SpreadsheetExport likewise uses the
                ' first forecast definition.
                EntityToBeUndone = New SpreadsheetInput(Me.ParentModel.SpreadsheetCalculations(0), Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.SpreadsheetInputFoundFromName(Me.NewObjectName, True)
            End If
        ElseIf Me.EntityType Is GetType(SpreadsheetOutput) Then
            SQL = "SELECT * FROM SpreadsheetOutputs WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New SpreadsheetOutput(Me.ParentModel.SpreadsheetCalculations(0), Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.SpreadsheetOutputFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(Categorisation) Then
            SQL = "SELECT * FROM Categorisations WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New Categorisation(Me.ParentModel, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.CategorisationFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(SpreadsheetExport) Then
            SQL = "SELECT * FROM SpreadsheetExports WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New SpreadsheetExport(Me.ParentModel.ForecastDefinitions(0), Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.SpreadsheetExportFoundFromName(Me.NewObjectName, True)
            End If


        ElseIf Me.EntityType Is GetType(InterTankFlow) Then
            SQL = "SELECT * FROM InterTankFlows WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New InterTankFlow(Me.ParentModel, Me.OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.InterTankFlowFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(MapLabel) Then
            SQL = "SELECT * FROM GUIMapLabels WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New MapLabel(Me.ParentModel.MyReservoirsContainer, Me.OldObjectName, Nothing)
            Else
                EntityToBeUndone = Me.ParentModel.MapLabelFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(MapContainerLabel) Then
            SQL = "SELECT * FROM GUIMapContainerLabels WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New MapContainerLabel(Me.ParentModel.MyReservoirsContainer, Me.OldObjectName, Nothing)
            Else
                EntityToBeUndone = Me.ParentModel.MapContainerFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(ReservoirsContainer) Then
            SQL = "SELECT * FROM GUIReservoirsContainers WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                ' A rebuilt reservoirs container is created without a name. Its saved properties,
                ' read afterwards, fill it in.
                EntityToBeUndone = New ReservoirsContainer(Me.ParentModel)
            Else
                EntityToBeUndone = Me.ParentModel.ReservoirsContainerFoundFromName(Me.NewObjectName, True)
            End If

        ElseIf Me.EntityType Is GetType(Connector) Then
            SQL = "SELECT * FROM Connectors WHERE Run = '" + Me.GUID + "'"
            If Me.ItemDeleted = True Then
                EntityToBeUndone = New Connector(ParentModel, OldObjectName)
            Else
                EntityToBeUndone = Me.ParentModel.ConnectorFoundFromName(Me.NewObjectName, True)
            End If

        Else
            ' An unsupported type only logs a warning and returns. The calling Undo still undoes
            ' the group portion and deletes the edit.
            LogEntry.WriteToLog("Undo not yet supported for entities of type " + Me.EntityType.ToString + ". ", False, Me.ParentModel, LogEntryTypes.Calculation_Warning)
            Return
        End If

        ' When the edit created the entity, undoing it means deleting that entity. The snapshot
        ' and scenario edits are then skipped.
        If Me.NewlyCreatedEntityFlag = True Then
            Call EntityToBeUndone.Delete(Me)
            Return
        End If

        ' Reads back the rows that the constructor wrote under this edit's GUID and applies them
        ' to the entity.
        RecSet = FUTUREApplication.Instance.DBForUndoChanges.OpenReadOnlyRecordSet(SQL)
        EntityToBeUndone.ReadPropertiesFromRecordSet(RecSet, Me.GUID, FUTUREApplication.Instance.DBForUndoChanges)
        RecSet.Close()

        ' The loop counts from 1, so the index is shifted by one to address the zero-based list.
        For i = 1 To Me.ScenarioEdits.Count
            Me.ScenarioEdits(i - 1).Undo(EntityToBeUndone)
        Next

        ' Raised after the properties and scenario entries are restored, so handlers see the fully
        ' reverted entity.
        EntityToBeUndone.RaiseUserActionCompletionEvents(Me)

    End Sub
    Public Property NewlyCreatedEntityFlag() As Boolean
        Get
            Return m_NewlyCreatedEntityFlag
        End Get
        Set(ByVal value As Boolean)
            m_NewlyCreatedEntityFlag = value
        End Set
    End Property
    Public ReadOnly Property OldObjectName() As String
        Get
            Return m_OldObjectName
        End Get
    End Property
    Public Property NewObjectName() As String
        Get
            Return m_NewObjectName
        End Get
        Set(ByVal value As String)
            m_NewObjectName = value
        End Set
    End Property
    ''' <summary>
    ''' Only a top-level edit accepts a sub-edit; on a sub-edit this call does nothing. The new edit
    ''' adds itself to LowerEdits in its constructor, so the local variable is not needed.
    ''' </summary>
    Public Sub AddIndividualEdit(EntityToBeEdited As EntityInModel)
        If Me.IsTopLevelEdit = True Then
            Dim NewSubEdit As New UserEdit(EntityToBeEdited, Me)
        End If
    End Sub
End Class
