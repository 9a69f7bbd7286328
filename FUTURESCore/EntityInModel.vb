Imports System.ComponentModel
Imports System.Runtime.CompilerServices

''' <summary>
''' Base of every entity held in a model (networks, nodes, wells, reservoirs, activities ...). It
''' is registered by name in the model and in its model collection, holds one EntityInScenario
''' per scenario when it has scenario properties, an Id, remarks and an approval status.
''' </summary>
Public MustInherit Class EntityInModel
    Inherits Entity
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Approval levels in increasing order. The status is read from the Submitted, Approved and
    ''' Endorsed by/date pairs, and NotSet is below every level an entity can have.
    ''' </summary>
    Public Enum ApprovalStates
        NotSet = -1
        Working
        Submitted
        Approved
        Endorsed
    End Enum

    ''' <summary>
    ''' Background colours used for the approval levels in tables.
    ''' </summary>
    Public NotInheritable Class ApprovalColors
        Public Shared ReadOnly Working As Color = Color.White
        Public Shared ReadOnly Submitted As Color = Color.LightYellow
        Public Shared ReadOnly Approved As Color = Color.PaleGreen
        Public Shared ReadOnly Endorsed As Color = Color.LightSkyBlue
    End Class

    Private m_ParentModel As Model
    Private m_Name As String = ""
    Private m_Id As String = Guid.NewGuid.ToString
    Private m_ScenarioEntities As New List(Of EntityInScenario)
    Private m_Remarks As New System.Text.StringBuilder
    Protected m_UserEditSpecificallyForDeletingThisEntity As UserEdit
    ''' <summary>Set on a temporary entity so that deleting it records nothing for undo.</summary>
    Public OmitUndoWhenDeleting As Boolean
    Public SubmittedBy As String = "", ApprovedBy As String = "", EndorsedBy As String = ""
    Public SubmittedDate, ApprovedDate, EndorsedDate As Date

    Public Event UserActionCompleting(sender As Object, e As FUTURESEventArgs)
    Public Event UserActionCompleted(sender As Object, e As FUTURESEventArgs)
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' An example instance: it belongs to no model and is used for table names and schemas.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Adds the entity to its model (a clashing name gets a copy suffix), then sets it up and
    ''' gives it an entity in every scenario.
    ''' </summary>
    Public Sub New(Parent_Model As Model, EntityName As String)
        MyBase.New()
        m_IsExampleInstance = False
        m_ParentModel = Parent_Model
        Parent_Model.NameCheck(EntityName, Nothing, True)
        m_Name = EntityName
        Parent_Model.Entities.Add(Me)
        Parent_Model.EntitiesByLowerCaseIds(m_Id.ToLower) = Me
        CollectionOfParentModel?.Add(Me)
        Setup()
        AddScenarioEntitiesForAllScenarios()
    End Sub

    ''' <summary>
    ''' The model list holding entities of this type; Nothing for entities kept elsewhere.
    ''' </summary>
    Friend MustOverride ReadOnly Property CollectionOfParentModel As IList

    Public Overrides ReadOnly Property ParentModel As Model
        Get
            Return m_ParentModel
        End Get
    End Property

    Public Overrides Property Name As String
        Get
            Return m_Name
        End Get
        Set(value As String)
            If value = m_Name Then Return
            If m_ParentModel IsNot Nothing AndAlso Not m_IsDeleted Then
                m_ParentModel.NameCheck(value, Me, False)
                m_ParentModel.Entities.UpdateKeyPriorToNameChange(Me, value)
            End If
            m_Name = value
            NotifyPropertyChanged(NameOf(Name))
        End Set
    End Property

    Public Property Id As String
        Get
            Return m_Id
        End Get
        Set(value As String)
            If m_ParentModel IsNot Nothing AndAlso Not m_IsDeleted Then
                m_ParentModel.EntitiesByLowerCaseIds.Remove(m_Id.ToLower)
                m_ParentModel.EntitiesByLowerCaseIds(value.ToLower) = Me
            End If
            m_Id = value
        End Set
    End Property

    Public Property Remarks As System.Text.StringBuilder
        Get
            Return m_Remarks
        End Get
        Set(value As System.Text.StringBuilder)
            m_Remarks = If(value, New System.Text.StringBuilder)
        End Set
    End Property

    ''' <summary>
    ''' The remarks on one line, line breaks shown as " | ".
    ''' </summary>
    Public ReadOnly Property RemarksAsSingleLineString As String
        Get
            Return m_Remarks.ToString.Replace(vbCrLf, " | ").Replace(vbLf, " | ")
        End Get
    End Property
    Public Sub SetRemarksFromSingleLineString(value As String)
        m_Remarks = New System.Text.StringBuilder(If(value, "").Replace(" | ", vbCrLf))
    End Sub

    Public ReadOnly Property ScenarioEntities As List(Of EntityInScenario)
        Get
            Return m_ScenarioEntities
        End Get
    End Property

    ''' <summary>
    ''' This entity's properties in the given scenario, made (with their defaults) if the entity
    ''' has scenario properties but none there yet.
    ''' </summary>
    Default Public ReadOnly Property ScenarioEntity(InScenario As Scenario) As EntityInScenario
        Get
            For Each ScEntity In m_ScenarioEntities
                If ScEntity.ParentScenario Is InScenario Then Return ScEntity
            Next
            If Not HasScenarioProperties OrElse InScenario Is Nothing Then Return Nothing
            Dim NewScEntity As EntityInScenario = AddNewScenarioEntity(InScenario)
            NewScEntity?.New_SetupProperties()
            Return NewScEntity
        End Get
    End Property

    Public ReadOnly Property EntityInActiveScenario As EntityInScenario
        Get
            Return ScenarioEntity(ParentModel.ActiveScenario)
        End Get
    End Property

    ''' <summary>This entity's properties in each editable scenario, in the model's order of scenarios.</summary>
    Public Function GetEditableScenarioEntities() As List(Of EntityInScenario)
        Return ParentModel.GetEditableScenarios.ConvertAll(Function(S) ScenarioEntity(S))
    End Function

    Public Overridable ReadOnly Property HasScenarioProperties As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Creates this entity's properties in a new scenario; Nothing for entities without them.
    ''' </summary>
    Friend Overridable Function AddNewScenarioEntity(ParentScenario As Scenario) As EntityInScenario
        Return Nothing
    End Function

    Protected Overridable Sub AddScenarioEntitiesForAllScenarios()
        If Not HasScenarioProperties Then Return
        For Each Sc In ParentModel.Scenarios
            AddNewScenarioEntity(Sc)
        Next
    End Sub

    ''' <summary>
    ''' Gives the scenario entities their default values, once the entity is fully built.
    ''' </summary>
    Protected Sub SetUpPropertyValuesForAllScenarios()
        For Each ScEntity In m_ScenarioEntities
            ScEntity.New_SetupProperties()
        Next
    End Sub

    ''' <summary>
    ''' Called once the entity is in its model, before its scenario entities are made.
    ''' </summary>
    Public Overridable Sub Setup()
    End Sub

    Public Overridable ReadOnly Property SubEntities As List(Of EntityInModel)
        Get
            Return New List(Of EntityInModel)
        End Get
    End Property

    Public Overridable ReadOnly Property SubProfilesInFirstGeneration As List(Of EntityInModelWithForecastProfile)
        Get
            Return New List(Of EntityInModelWithForecastProfile)
        End Get
    End Property

    ''' <summary>
    ''' In a forecast run, the same entity in the model the forecast was made from.
    ''' </summary>
    Friend ReadOnly Property MeInParentModel_ForEntityInForecastRun As EntityInModel
        Get
            If m_MeInParentModel Is Nothing AndAlso ParentModel.MeAsForecastRun IsNot Nothing Then
                m_MeInParentModel = ParentModel.MeAsForecastRun.ParentModel.EntityFoundFromNameAndType(Name, Me.GetType, False)
            End If
            Return m_MeInParentModel
        End Get
    End Property
    Private m_MeInParentModel As EntityInModel
    ''' <summary>
    ''' In a forecast run, the properties of the same entity in the model's scenario that the forecast uses.
    ''' </summary>
    Friend ReadOnly Property PropertiesInScenarioInModel As EntityInScenario
        Get
            Return MeInParentModel_ForEntityInForecastRun(ParentModel.MeAsForecastRun.ForecastDefinition.ScenarioRun)
        End Get
    End Property

    Public ReadOnly Property AsWellSegment As Well
        Get
            Return TryCast(Me, Well)
        End Get
    End Property
    Public ReadOnly Property AsNode As Node
        Get
            Return TryCast(Me, Node)
        End Get
    End Property
    Public ReadOnly Property AsReservoir As Reservoir
        Get
            Return TryCast(Me, Reservoir)
        End Get
    End Property
    Public ReadOnly Property AsHCField As HCField
        Get
            Return TryCast(Me, HCField)
        End Get
    End Property
    Public ReadOnly Property AsProject As Project
        Get
            Return TryCast(Me, Project)
        End Get
    End Property
    Public ReadOnly Property AsProjectGroup As ProjectGroup
        Get
            Return TryCast(Me, ProjectGroup)
        End Get
    End Property
    Public ReadOnly Property AsReportingGroup As ReportingGroup
        Get
            Return TryCast(Me, ReportingGroup)
        End Get
    End Property
    Public ReadOnly Property AsNetwork As Network
        Get
            Return TryCast(Me, Network)
        End Get
    End Property
    Public ReadOnly Property AsPlannedChange As PlannedChange
        Get
            Return TryCast(Me, PlannedChange)
        End Get
    End Property
    Public ReadOnly Property AsCurb As Curb
        Get
            Return TryCast(Me, Curb)
        End Get
    End Property
    Public ReadOnly Property AsRecurrentPayment As RecurrentPayment
        Get
            Return TryCast(Me, RecurrentPayment)
        End Get
    End Property
    Public ReadOnly Property AsConnector As Connector
        Get
            Return TryCast(Me, Connector)
        End Get
    End Property

    ''' <summary>
    ''' Writes the entity under its model's run and its properties in each scenario under that
    ''' scenario's run; returns the number of writes that failed (each is reported).
    ''' </summary>
    Friend Function WritePropertiesAndScenarioPropertiesToDatabase() As Integer
        Dim Errors As Integer
        Try
            WritePropertiesToDatabase(ParentModel.Database, ParentModel.ID)
        Catch ex As Exception
            Errors += 1
            Utilities.ErrorsFromCoreApp(False, ex, "Error when saving '" & Name & "'.", Me)
        End Try
        For Each ScEntity In m_ScenarioEntities
            Try
                ScEntity.WritePropertiesToDatabase(ParentModel.Database, ScEntity.ParentScenario.ID)
            Catch ex As Exception
                Errors += 1
                Utilities.ErrorsFromCoreApp(False, ex, "Error when saving '" & Name & "' in scenario '" & ScEntity.ParentScenario.ScenarioName & "'.", Me)
            End Try
        Next
        Return Errors
    End Function

    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet)
        ReadPropertiesFromRecordSet(RS, ParentModel.ID, ParentModel.Database)
    End Sub

    ''' <summary>
    ''' Reads the entity's properties back from a back-up of its model, VersionNumber indexing
    ''' DatabaseRun.GetPreviousVersions; its scenario properties come from the back-up's scenario
    ''' of the same name. Returns what was done, for the user.
    ''' </summary>
    Public Function RestorePropertiesFromPreviousVersion(VersionNumber As Integer) As String
        Dim Versions As List(Of DatabaseRun) = ParentModel.DatabaseRunOpenedFrom.GetPreviousVersions
        If VersionNumber >= Versions.Count Then Return "There is no earlier version of the model to restore '" & Name & "' from."
        Dim DBrun As DatabaseRun = Versions(VersionNumber)
        If Not RestorePropertiesFromDatabaseRun(DBrun) Then Return "'" & Name & "' is not in the version saved on " & DBrun.DateLastModified.ToFUTUREStoredDateAndTimeFormat & "."
        For Each SubRun In DBrun.GetSubRuns
            For Each ScEntity In m_ScenarioEntities
                If SubRun.RunType = DatabaseRun.RunTypes.Scenario AndAlso SubRun.ScenarioName = ScEntity.ParentScenario.ScenarioName Then ScEntity.RestorePropertiesFromDatabaseRun(SubRun)
            Next
        Next
        Return "The properties of '" & Name & "' have been restored from the version saved on " & DBrun.DateLastModified.ToFUTUREStoredDateAndTimeFormat & "."
    End Function

#Region "Deletion"
    ''' <summary>
    ''' Removes the entity, its scenario entities and what hangs on it from the model. With a
    ''' parent edit (and outside undo) the deletion is recorded so that it can be undone.
    ''' </summary>
    Public Sub Delete(Optional ParentEdit As UserEdit = Nothing)
        If m_IsDeleted Then Return
        m_IsBeingDeleted = True
        If ParentEdit IsNot Nothing AndAlso Not OmitUndoWhenDeleting AndAlso Not ParentModel.IsUndoingUserEdits Then
            m_UserEditSpecificallyForDeletingThisEntity = New UserEdit(Me, ParentEdit)
            m_UserEditSpecificallyForDeletingThisEntity.ItemDeleted = True
        End If
        Delete_EntitySpecific()
        For Each ScEntity In m_ScenarioEntities.ToArray
            ScEntity.Delete()
        Next
        m_ScenarioEntities.Clear()
        CollectionOfParentModel?.Remove(Me)
        If ParentModel.Entities.Contains(Me) Then ParentModel.Entities.Remove(Me)
        ParentModel.EntitiesByLowerCaseIds.Remove(m_Id.ToLower)
        m_IsDeleted = True
        m_IsBeingDeleted = False
        m_UserEditSpecificallyForDeletingThisEntity = Nothing
    End Sub

    Private m_IsBeingDeleted As Boolean
    ''' <summary>True while Delete runs, until the entity is marked deleted.</summary>
    Public ReadOnly Property IsBeingDeleted As Boolean
        Get
            Return m_IsBeingDeleted
        End Get
    End Property

    ''' <summary>
    ''' What a type must undo when deleted, before it leaves the model's collections.
    ''' </summary>
    Protected Overridable Sub Delete_EntitySpecific()
    End Sub
#End Region

#Region "Copy and paste"
    ''' <summary>
    ''' Copies the settings, then the properties in each scenario to the other entity's properties in
    ''' the matching scenario: in a forecast run of this model, the one scenario from the scenario the
    ''' forecast uses; in this model, the same scenario; in another model, the scenarios this one is
    ''' mapped to (UseScenarioMappingForGUICopy) or else the scenario of the same name.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)
        Dim Other = TryCast(AnotherEntity, EntityInModel)
        If Other Is Nothing OrElse Not HasScenarioProperties Then Return
        Dim Fc As ForecastRun = Other.ParentModel.MeAsForecastRun
        For Each ScEntity In m_ScenarioEntities.ToArray
            Dim Sc As Scenario = ScEntity.ParentScenario, Targets As IEnumerable(Of Scenario)
            If Fc IsNot Nothing AndAlso Fc.ParentModel Is ParentModel Then
                Targets = If(Sc Is Fc.ForecastDefinition.ScenarioRun, {Other.ParentModel.Scenarios(0)}, {})
            ElseIf Other.ParentModel Is ParentModel Then
                Targets = {Sc}
            ElseIf ParentModel.UseScenarioMappingForGUICopy Then
                Targets = Sc.ScenariosToMapTo.Select(Function(N) Other.ParentModel.ScenarioFoundFromName(N))
            Else
                Targets = {Other.ParentModel.ScenarioFoundFromName(Sc.ScenarioName)}
            End If
            For Each Target In Targets.Where(Function(T) T IsNot Nothing)
                ScEntity.CopySettingsTo(Other(Target))
            Next
        Next
    End Sub

    ''' <summary>Puts this entity in the clipboard, to be moved by the next paste.</summary>
    Public Sub Cut()
        FUTUREApplication.Instance.EntitiesInClipboard.Add(Me)
        FUTUREApplication.Instance.CutCopyStatus = CutCopyStates.ftCut
    End Sub

    ''' <summary>Adds this entity to the clipboard; the caller sets the cut or copy status.</summary>
    Public Sub AddToClipboard()
        FUTUREApplication.Instance.EntitiesInClipboard.Add(Me)
    End Sub

    Public Overridable Function IsValidForPaste(Destination As EntityInModel) As Boolean
        Return False
    End Function

    Public Overridable Sub PasteToModel(Destination As Model, CutOrCopy As CutCopyStates, Parent_Edit As UserEdit, Optional IncludeSubEntities As Boolean = True)
        Throw New ApplicationException("Unable to paste '" & Name & "': a " & Me.GetType.Name & " cannot be pasted into a model.")
    End Sub

    Public Overridable Sub PasteToEntity(Destination As EntityInModel, CutOrCopy As CutCopyStates, Parent_Edit As UserEdit, Optional IncludeSubEntities As Boolean = True)
        PasteToModel(Destination.ParentModel, CutOrCopy, Parent_Edit, IncludeSubEntities)
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Tells listeners that a user action on this entity is over: UserActionCompleting first
    ''' (for work the entity itself must do), then UserActionCompleted.
    ''' </summary>
    Public Overridable Sub RaiseUserActionCompletionEvents(Trigger As Object)
        Dim e As New FUTURESEventArgs(Me) With {.Trigger = Trigger}
        RaiseEvent UserActionCompleting(Trigger, e)
        RaiseEvent UserActionCompleted(Trigger, e)
    End Sub

    Public Sub RaiseUserActionCompletionEvents_WithExceptionHandling(Trigger As Object)
        Try
            RaiseUserActionCompletionEvents(Trigger)
        Catch ex As Exception
            Utilities.ErrorsFromCoreApp(True, ex, "", Nothing)
        End Try
    End Sub

    Public Overridable Sub NotifyPropertyChanged(<CallerMemberName> Optional propertyName As String = "")
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        ' The model passes the change on to its views (maps, tables), as Category and QuickView notify it.
        m_ParentModel?.RaiseEntityChanged(New FUTURESEventArgs(Me, propertyName))
    End Sub
#End Region

#Region "Approvals"
    Public ReadOnly Property ApprovalStatus As ApprovalStates
        Get
            If EndorsedDate <> Nothing Then Return ApprovalStates.Endorsed
            If ApprovedDate <> Nothing Then Return ApprovalStates.Approved
            If SubmittedDate <> Nothing Then Return ApprovalStates.Submitted
            Return ApprovalStates.Working
        End Get
    End Property

    ''' <summary>The colour of the entity's approval level (see ApprovalColors).</summary>
    Public ReadOnly Property ApprovalColor As Color
        Get
            Return {ApprovalColors.Working, ApprovalColors.Submitted, ApprovalColors.Approved, ApprovalColors.Endorsed}(ApprovalStatus)
        End Get
    End Property

    ''' <summary>The approval level, then who reached each level and when, one per line.</summary>
    Public ReadOnly Property ApprovalDetailsText As String
        Get
            Dim Text As String = ApprovalStatus.ToString
            If SubmittedDate <> Nothing Then Text &= vbCrLf & "Submitted by " & SubmittedBy & " on " & SubmittedDate.ToFUTUREStoredDateAndTimeFormat
            If ApprovedDate <> Nothing Then Text &= vbCrLf & "Approved by " & ApprovedBy & " on " & ApprovedDate.ToFUTUREStoredDateAndTimeFormat
            If EndorsedDate <> Nothing Then Text &= vbCrLf & "Endorsed by " & EndorsedBy & " on " & EndorsedDate.ToFUTUREStoredDateAndTimeFormat
            Return Text
        End Get
    End Property

    ''' <summary>
    ''' Moves the entity to a new approval level, stamping the current user and time on it and
    ''' clearing the levels above. Approving and endorsing need the database's Approver and
    ''' Endorser rights. Any level below Submitted returns the entity to Working.
    ''' </summary>
    Public Overridable Sub SetApprovalStatusWithChecks(NewStatus As ApprovalStates)
        Dim Db As FUTUREDatabase = ParentModel.Database
        If NewStatus >= ApprovalStates.Approved AndAlso NewStatus > ApprovalStatus AndAlso (Db Is Nothing OrElse Not Db.Approver) Then
            Throw New ApplicationException("You do not have the rights to approve '" & Name & "'.")
        End If
        If NewStatus = ApprovalStates.Endorsed AndAlso NewStatus > ApprovalStatus AndAlso Not Db.Endorser Then
            Throw New ApplicationException("You do not have the rights to endorse '" & Name & "'.")
        End If
        Dim User As String = FUTUREApplication.Instance.UserName
        If NewStatus < ApprovalStates.Endorsed Then EndorsedBy = "" : EndorsedDate = Nothing
        If NewStatus < ApprovalStates.Approved Then ApprovedBy = "" : ApprovedDate = Nothing
        If NewStatus < ApprovalStates.Submitted Then SubmittedBy = "" : SubmittedDate = Nothing
        If NewStatus >= ApprovalStates.Submitted AndAlso SubmittedDate = Nothing Then SubmittedBy = User : SubmittedDate = Now
        If NewStatus >= ApprovalStates.Approved AndAlso ApprovedDate = Nothing Then ApprovedBy = User : ApprovedDate = Now
        If NewStatus = ApprovalStates.Endorsed AndAlso EndorsedDate = Nothing Then EndorsedBy = User : EndorsedDate = Now
        NotifyPropertyChanged(NameOf(ApprovalStatus))
    End Sub

    ''' <summary>
    ''' The entity (this one or one it depends on) whose approval would be broken by a change; Nothing if none.
    ''' </summary>
    Protected Overridable Function ApprovedMeOrDependentEntity() As EntityInModel
        If ApprovalStatus <> ApprovalStates.Working Then Return Me
        Return Nothing
    End Function

    ''' <summary>
    ''' As ApprovedMeOrDependentEntity, looking also at the entities this one holds (SubEntities).
    ''' </summary>
    Public Function ApprovedMeOrDependentOrLowerEntity() As EntityInModel
        Dim Found As EntityInModel = ApprovedMeOrDependentEntity()
        For Each SubEntity In SubEntities
            If Found IsNot Nothing Then Exit For
            Found = SubEntity.ApprovedMeOrDependentEntity()
        Next
        Return Found
    End Function

    Friend Shared Sub AddApprovalInfoToSqlInsertion(Sql As SqlInsertion)
        Sql.AddField("CompletedBy", Nothing, FutureDataType.ftString)
        Sql.AddField("CompletedDate", Nothing, FutureDataType.ftDate)
        Sql.AddField("ApprovedBy", Nothing, FutureDataType.ftString)
        Sql.AddField("ApprovedDate", Nothing, FutureDataType.ftDate)
        Sql.AddField("EndorsedBy", Nothing, FutureDataType.ftString)
        Sql.AddField("EndorsedDate", Nothing, FutureDataType.ftDate)
    End Sub

    Protected Sub WriteApprovalInfoToSqlInsertion(Sql As SqlInsertion)
        Sql.ChangeValue("CompletedBy", SubmittedBy)
        Sql.ChangeValue("CompletedDate", If(SubmittedDate = Nothing, Nothing, CObj(SubmittedDate)))
        Sql.ChangeValue("ApprovedBy", ApprovedBy)
        Sql.ChangeValue("ApprovedDate", If(ApprovedDate = Nothing, Nothing, CObj(ApprovedDate)))
        Sql.ChangeValue("EndorsedBy", EndorsedBy)
        Sql.ChangeValue("EndorsedDate", If(EndorsedDate = Nothing, Nothing, CObj(EndorsedDate)))
    End Sub

    Protected Sub ReadApprovalInfoFromRecordSet(RS As FutureRecordSet)
        SubmittedBy = Utilities.RemoveDBNullsFromString(RS.Fields("CompletedBy").Value, "")
        SubmittedDate = Utilities.RemoveDBNullsFromDate(RS.Fields("CompletedDate").Value, Nothing)
        ApprovedBy = Utilities.RemoveDBNullsFromString(RS.Fields("ApprovedBy").Value, "")
        ApprovedDate = Utilities.RemoveDBNullsFromDate(RS.Fields("ApprovedDate").Value, Nothing)
        EndorsedBy = Utilities.RemoveDBNullsFromString(RS.Fields("EndorsedBy").Value, "")
        EndorsedDate = Utilities.RemoveDBNullsFromDate(RS.Fields("EndorsedDate").Value, Nothing)
    End Sub
#End Region

    ''' <summary>
    ''' The name of the scenario whose properties this entity uses in the forecast being calculated.
    ''' </summary>
    Public Overridable ReadOnly Property ScenarioNameUsedInForecast As String
        Get
            Return ParentModel.MeAsForecastRun.ForecastDefinition.ScenarioRun.ScenarioName
        End Get
    End Property

End Class
