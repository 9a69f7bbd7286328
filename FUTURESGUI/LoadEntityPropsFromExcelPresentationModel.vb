' Backs an import wizard. It reads a block of cells from an Excel workbook, or rows from an SQL
' query, into a preview table. The user then maps each source column to an entity property and
' writes the values into model entities, for one scenario, for all editable scenarios, or for the
' scenarios named in the data. Changing the file path, range or header flag re-reads the preview
' and rebuilds the column mappings, and changing the entity type or unit system rebuilds the list
' of offered properties. An import runs PreProcess, MainProcess and PostProcess in that order, and
' the three steps share the import table, the scenario entities, the undo group and the grid edit
' form. Settings round-trip through an XML proxy, and RunInAutoMode chains the three steps.
Imports System.ComponentModel
Imports FUTURES.Core

Public Class LoadEntityPropsFromExcelPresentationModel
    Implements ComponentModel.INotifyPropertyChanged, IPropertiesToXML, IDisposable

    ''' <summary>
    ''' Besides an Excel path, this holds the database address when SourceSQL is set, because
    ''' ReadPropertiesFromProxy passes it to ReadDatabaseDataIntoDataTable.
    ''' </summary>
    Private m_SourceExcelFilePath As String
    Private m_sourceExcelRange As String
    Private m_sourceSQL As String
    Private m_HasDataHeaders As Boolean
    ''' <summary>
    ''' The preview table has one column per source column, and that column order fixes the order of
    ''' ColumnMappingsList. It is replaced on every UpdatePreviewData, copied into
    ''' dataTableForImport by the pre-processing steps, and disposed in Dispose.
    ''' </summary>
    Private m_DTPreview As New DataTable
    Private m_SelectedEntityType As Type
    Private m_IsMetric As Boolean
    Private m_SelectedScenario As Scenario
    ''' <summary>
    ''' Only the three IsApplied setters and ReadPropertiesFromProxy change this value, so exactly
    ''' one of the three options is active at any time.
    ''' </summary>
    Private m_scenarioOption As ScenarioOptions = ScenarioOptions.ApplyToSingleScenario ' Helps track what option was selected: (all, Single or InData)
    Private ReadOnly m_DestinationModel As Model
    ''' <summary>
    ''' Kept in step with m_IsMetric by the IsMetric setter.
    ''' </summary>
    Private ReadOnly m_UnitLabel As New UnitsLabel(False)
    Private ReadOnly m_EntityTypes As New BindingList(Of Type)
    Private ReadOnly m_ScenariosList As BindingList(Of Scenario)
    ''' <summary>
    ''' The entries offered for mapping. After CreateEntityPropertiesList runs, the list starts with
    ''' the Ignore entry, a separator and Entity Name, followed by the type-specific entries.
    ''' </summary>
    Private ReadOnly m_AvailableEntityProperties As New BindingList(Of EntityPropertyInformation)
    ''' <summary>
    ''' Holds one ColumnMapping per preview column, in column order. Index i always refers to
    ''' preview column i, and ResetColumnMappings and ApplyPropNameListToColumnMappingsList both
    ''' rely on that positional match.
    ''' </summary>
    Private ReadOnly m_ColumnMappingsList As New BindingList(Of ColumnMapping)

    Public Property MessageBoxCaption As String

    ''' <summary>
    ''' This single instance is compared by reference (Is) in the validity checks and in
    ''' SetColumnMappingsToIgnore. Its DisplayName is rewritten whenever the entity type changes, so
    ''' choosing Well shows "Well Name".
    ''' </summary>
    Public ReadOnly EntityNamePropInfo As New EntityPropertyInformation("Name", "Entity Name", "")
    ''' <summary>
    ''' Offered in the property list only while scenarios come from the data. The IsApplied setters
    ''' insert or remove this same instance.
    ''' </summary>
    Public ReadOnly ScenarioNamePropInfo As New EntityPropertyInformation("ScenarioName", "Scenario Name", "")

    Public Property DataPreviewBindingSource As New BindingSource
    ''' <summary>
    ''' When True, RunInAutoMode returns at once. The proxy constructor also stops applying the
    ''' remaining saved settings when this flag is set.
    ''' </summary>
    Public Property SkipProcessing As Boolean = False

    ''' <summary>
    ''' The order matters. EntityTypes must be filled before SelectedEntityType is set, because its
    ''' setter throws for types missing from the list. Setting the type builds the property list and
    ''' mappings, and IsMetric then rebuilds them again. First throws if the model returns no
    ''' editable scenarios.
    ''' </summary>
    Public Sub New(destinationModel As Model)
        m_DestinationModel = destinationModel
        CreateEntityTypesList()
        SelectedEntityType = EntityTypes.First
        If m_DestinationModel.Units = "Metric" Then
            IsMetric = True
        Else
            IsMetric = False
        End If
        m_ScenariosList = New BindingList(Of Scenario)(m_DestinationModel.GetEditableScenarios)
        ' The option already defaults to a single scenario, but calling the setter still removes
        ' any Scenario Name entry and raises the change notice.
        IsAppliedToSingleScenario = True
        SelectedScenario = m_ScenariosList.First

    End Sub
    ''' <summary>
    ''' Creates an instance using a proxy filled from XML
    ''' </summary>
    ''' <param name="destinationModel"></param>
    ''' <param name="XMLProxy"></param>
    ''' <remarks></remarks>
    Public Sub New(destinationModel As Model, XMLProxy As SerializableProxyForLoadEntityPropertiesPM)
        ' The full default initialization runs first, so the proxy values overwrite the defaults.
        ' A proxy with SkipProcessing leaves the instance at those defaults.
        Me.New(destinationModel)
        If XMLProxy.SkipProcessing Then
            SkipProcessing = True
            Exit Sub
        End If
        ReadPropertiesFromProxy(XMLProxy, False)
    End Sub

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' When a property setter calls this without an argument, CallerMemberName supplies the
    ''' setter's property name. Some setters pass an explicit name, such as
    ''' "SelectedEntityTypeIndex", so that controls bound to the index property refresh.
    ''' </summary>
    Public Overridable Sub NotifyPropertyChanged(<Runtime.CompilerServices.CallerMemberName> Optional propertyName As String = "")
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Public Property SourceExcelFilePath As String
        Set(Value As String)
            m_SourceExcelFilePath = Value
            ' The preview and mappings are rebuilt before the notice is raised, so listeners read
            ' the new columns.
            UpdatePreviewData()
            NotifyPropertyChanged()
        End Set
        Get
            ' Assigning to the property name sets the getter's implicit return value, which is the
            ' field.
            SourceExcelFilePath = m_SourceExcelFilePath
        End Get
    End Property

    Public Property SourceExcelRange As String
        Set(Value As String)
            m_sourceExcelRange = Value
            UpdatePreviewData()
            NotifyPropertyChanged()
        End Set
        Get
            Return m_sourceExcelRange
        End Get
    End Property

    ''' <summary>
    ''' This is only used for storing SQL text in XML. Actual reading of SQL as data is done not via the EditForm but directly from SQL.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SourceSQL As String
        Set(Value As String)
            ' No preview refresh and no change notice. SQL data is loaded only in
            ' ReadPropertiesFromProxy.
            m_sourceSQL = Value
        End Set
        Get
            Return m_sourceSQL
        End Get
    End Property

    ''' <summary>
    ''' True if the first row of the selected range contains the names of properties to be imported.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SourceHasDataHeaders As Boolean
        Set(Value As Boolean)
            m_HasDataHeaders = Value
            UpdatePreviewData()
            NotifyPropertyChanged()
        End Set
        Get
            Return m_HasDataHeaders
        End Get
    End Property

    ''' <summary>
    ''' An out-of-range index makes the BindingList indexer throw before the type setter runs.
    ''' </summary>
    Public Property SelectedEntityTypeIndex As Integer
        Set(Value As Integer)
            SelectedEntityType = EntityTypes(Value)
        End Set
        Get
            Return EntityTypes.IndexOf(SelectedEntityType)
        End Get
    End Property

    Public Property SelectedEntityType As Type
        Set(Value As Type)
            ' Leaving early when the same type is set again keeps the current column assignments
            ' from being rebuilt.
            If m_SelectedEntityType Is Value Then Exit Property
            If EntityTypes.Contains(Value) Then
                m_SelectedEntityType = Value
                EntityNamePropInfo.DisplayName = m_SelectedEntityType.Name + " Name"
                ' A full reset rebuilds the offered properties for the new type. Because no
                ' earlier assignments are kept, every column is matched again by its header text.
                ResetColumnMappings(True)

                NotifyPropertyChanged("SelectedEntityTypeIndex")
            Else
                ' Any type outside EntityTypes is rejected here, which also guards
                ' ReadPropertiesFromProxy.
                Throw New NotImplementedException("The specified Type is not yet implemented.")
            End If
        End Set
        Get
            Return m_SelectedEntityType
        End Get
    End Property

    Public ReadOnly Property ScenarioOption As ScenarioOptions
        Get
            Return m_scenarioOption
        End Get

    End Property

    ''' <summary>
    ''' The three IsApplied properties act as radio buttons over the shared m_scenarioOption.
    ''' Setting one to True turns the others off, and setting one to False does nothing.
    ''' </summary>
    Public Property IsAppliedToSingleScenario As Boolean
        Set(value As Boolean)
            If Value Then
                ' Set the option
                m_scenarioOption = ScenarioOptions.ApplyToSingleScenario
                ' Any column mapped to Scenario Name is reset to Ignore first, so no mapping
                ' points at an entry that is no longer offered.
                RemoveScenarioNamesFromPropertiesList()
                NotifyPropertyChanged()
            End If
        End Set
        Get
            If m_scenarioOption = ScenarioOptions.ApplyToSingleScenario Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Property IsAppliedToAllScenarios As Boolean
        Set(value As Boolean)
            If Value Then
                ' Set the option
                m_scenarioOption = ScenarioOptions.ApplyToAllScenarios
                RemoveScenarioNamesFromPropertiesList()
                NotifyPropertyChanged()
            End If
        End Set
        Get
            If m_scenarioOption = ScenarioOptions.ApplyToAllScenarios Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Property IsAppliedToScenariosInData As Boolean
        Set(value As Boolean)
            If Value Then
                ' Set the option
                m_scenarioOption = ScenarioOptions.ApplyToScenariosInData
                ' Adds Scenario Name to the offered list, where PerformDataValidityChecks later
                ' requires one column to be mapped to it.
                AddScenarioNamesToPropertiesList()
                NotifyPropertyChanged()
            End If
        End Set
        Get
            If m_scenarioOption = ScenarioOptions.ApplyToScenariosInData Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private Sub AddScenarioNamesToPropertiesList()
        ' Index 2 puts the entry after the Ignore entry and the first separator, ahead of Entity
        ' Name. The Any guard skips an empty list, and the Contains check prevents a second copy.
        If EntityPropertiesList.Any AndAlso Not EntityPropertiesList.Contains(ScenarioNamePropInfo) Then
            EntityPropertiesList.Insert(2, ScenarioNamePropInfo)
            EntityPropertiesList.ResetBindings()
        End If
    End Sub

    Private Sub RemoveScenarioNamesFromPropertiesList()
        ' First remove scenario name from Column mapping
        SetColumnMappingsToIgnore(ScenarioNamePropInfo)

        ' Remove returns False when the entry is absent, so the bindings are reset only after a
        ' real change.
        If EntityPropertiesList.Remove(ScenarioNamePropInfo) Then
            EntityPropertiesList.ResetBindings()
        End If
    End Sub

    Private Sub SetColumnMappingsToIgnore(propertyInfoToReset As EntityPropertyInformation)
        For Each columnMap In ColumnMappingsList
            ' A reference comparison, so only mappings that hold this exact instance are reset.
            If columnMap.PropertyInfo Is propertyInfoToReset Then
                columnMap.PropertyInfo = EntityPropertyInformation.IgnoredPropInfo
            End If
        Next
    End Sub

    Public Property SelectedScenarioIndex As Integer
        Set(Value As Integer)
            ' An out-of-range index throws from the list. Membership is not checked by the setter
            ' below.
            SelectedScenario = ScenariosList.Item(Value)
        End Set
        Get
            Return ScenariosList.IndexOf(SelectedScenario)
        End Get
    End Property

    Public Property SelectedScenario As Scenario
        Set(value As Scenario)
            ' Any value is accepted, including Nothing. PerformDataValidityChecks rejects a
            ' missing scenario when the single-scenario option is active.
            m_SelectedScenario = value
            NotifyPropertyChanged("SelectedScenarioIndex")
        End Set
        Get
            Return m_SelectedScenario
        End Get
    End Property

    Public Property IsMetric As Boolean
        Set(value As Boolean)
            m_IsMetric = value
            m_UnitLabel.IsMetric = value
            ' A full mapping reset, as with a change of entity type, discards the current column
            ' assignments.
            ResetColumnMappings(True)
            NotifyPropertyChanged()
        End Set
        Get
            Return m_IsMetric
        End Get
    End Property

    Public ReadOnly Property EntityTypes As BindingList(Of Type)
        Get
            Return m_EntityTypes
        End Get
    End Property

    Public ReadOnly Property ScenariosList As BindingList(Of Scenario)
        Get
            Return m_ScenariosList
        End Get
    End Property

    Public ReadOnly Property EntityPropertiesList As BindingList(Of EntityPropertyInformation)
        Get
            Return m_AvailableEntityProperties
        End Get
    End Property

    Public ReadOnly Property ColumnMappingsList As BindingList(Of ColumnMapping)
        Get
            Return m_ColumnMappingsList
        End Get
    End Property

    Public Sub BrowseForExcelFile()
        Try
            ' The MRU list from the user settings is passed to the dialog. A blank result, for
            ' example from cancelling, leaves the path unchanged. Otherwise setting the path
            ' reloads the preview.
            Dim testString = FileUtilities.ShowOpenFileDialog("Open Excel File", Me.SourceExcelFilePath, frmMainV2.Instance.MyFutureUserSettings.GetMRU("ExcelImportFiles"), True)
            If Not String.IsNullOrWhiteSpace(testString) Then
                SourceExcelFilePath = testString
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Sub BrowseForExcelRange()
        Try
            ' Failures are shown through ErrorsFromGUI rather than thrown to the caller.
            ExcelUtilities.ShowSelectRangeDialog(m_SourceExcelFilePath, SourceExcelRange)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears module level variables when exception is encountered or when ok button of TableEditForm is pressed.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearModuleLevelVariables(IsUndoRequired As Boolean)
        If IsUndoRequired AndAlso groupEditForEntitiesCreated IsNot Nothing Then
            groupEditForEntitiesCreated.Undo()
            groupEditForEntitiesCreated = Nothing
        End If

        If dataTableForImport IsNot Nothing Then
            dataTableForImport.Dispose()
            dataTableForImport = Nothing
        End If

        If entitiesInScenario IsNot Nothing Then
            entitiesInScenario.Clear()
            entitiesInScenario = Nothing
        End If
        If xTableEditForm IsNot Nothing Then
            xTableEditForm.Dispose()
            xTableEditForm = Nothing
        End If
    End Sub

    Private Function ReadDatabaseDataIntoDataTable(databaseAddress As String, SQLString As String) As DataTable
        ' A blank SQL string is rejected before any connection is tried, and an address that
        ' yields no database raises a FUTUREException.
        If String.IsNullOrWhiteSpace(SQLString) Then Throw New FUTUREException("SQL String Is Not specified")
        Dim tempDB = FUTUREApplication.Instance.GenericDatabaseFromAddress(databaseAddress)
        If tempDB Is Nothing Then
            Throw New FUTUREException(String.Format("Error encountered connecting To database '{0}'", databaseAddress))
        Else
            Return tempDB.OpenDataTable(SQLString, Nothing)
        End If
    End Function

    ''' <summary>
    ''' These four fields carry state from PreProcess through MainProcess to PostProcess, and
    ''' ClearModuleLevelVariables releases them.
    ''' </summary>
    Private dataTableForImport As DataTable
    Private groupEditForEntitiesCreated As UserEdit
    Private entitiesInScenario As List(Of EntityInScenario)
    Private xTableEditForm As ITableEditForm

    ''' <summary>
    ''' First "replicates" data so that total number of rows is compatible with 
    ''' Total number of scenarios to insert the data into. Then creates a 
    ''' userEdit for the entities created, fills in the parent properties of
    ''' the entities and also gets a list of the entities inScenario
    ''' </summary>
    ''' <param name="showOnGUI"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PrepareTableAndScenarioEntities(Optional showOnGUI As Boolean = True) As Boolean
        Dim newCursor As Cursor
        Try
            newCursor = Cursors.WaitCursor
            Utilities.SetMicePointers(newCursor)
            ' Copy from the data table downloaded by the wizard and insert the necessary rows
            If m_DTPreview.Rows.Count = 0 OrElse Not SelectedEntityType Is GetType(WorkSequence) Then
                dataTableForImport = m_DTPreview.Copy
            Else
                ' We need to re-read the header row. Because the header row might have been changes causing the datatable to be changed. 
                dataTableForImport = ReadDataIntoDatatable(SourceExcelFilePath, SourceExcelRange, SourceHasDataHeaders, False)
            End If
            ' Validation runs before any column is renamed. The renaming step needs each mapping's
            ' SourceColumnName to still match the table's original column names.
            PerformDataValidityChecks(dataTableForImport)
            ApplyPropertyNamesToDataTableAndRemoveIgnoredColumns(dataTableForImport)

            ' only for scenario entities
            ' Create a new user edit for the entities created.
            groupEditForEntitiesCreated = New UserEdit(m_DestinationModel, String.Concat("Create ", SelectedEntityType.Name, "(s) from Excel file"))
            entitiesInScenario = GetListOfEntitiesInScenario(dataTableForImport, groupEditForEntitiesCreated, showOnGUI)
            ' With no lower edits nothing was created, so the empty group is deleted and never
            ' submitted.
            If groupEditForEntitiesCreated.LowerEdits.Count > 0 Then
                groupEditForEntitiesCreated.SubmitGroupToDbForUndoChanges()
            Else
                groupEditForEntitiesCreated.Delete()
                groupEditForEntitiesCreated = Nothing
            End If

            ' Columns are reordered to follow EntityPropertiesList, so the paste order matches the
            ' order in which properties are offered.
            SortColumnOrderForImport()

            If SelectedEntityType Is GetType(WorkSequence) Then
                ' This is dirty. Convert ole date to datatime date
                If dataTableForImport.Columns.Contains("StartDate") Then dataTableForImport.ConvertColumnOADateToDate("StartDate")
                If dataTableForImport.Columns.Contains("TerminationDate") Then dataTableForImport.ConvertColumnOADateToDate("TerminationDate")
            ElseIf SelectedEntityType IsNot GetType(ActivityGroup) Then
                ' For grid-pasted types the name columns are dropped because rows are matched to
                ' entities by position in entitiesInScenario. ActivityGroup keeps them because
                ' ImportActivityGroups selects rows by name.
                dataTableForImport.Columns.Remove(EntityNamePropInfo.PropertyName)
                If ScenarioOption = ScenarioOptions.ApplyToScenariosInData Then
                    dataTableForImport.Columns.Remove(ScenarioNamePropInfo.PropertyName)
                End If

                ' This form is filled by PasteData and shown or accepted in PostProcess.
                xTableEditForm = GetTableEditForm(SelectedEntityType)
            End If
            PrepareTableAndScenarioEntities = True
        Catch ex As Exception
            ' Any failure undoes the created entities and releases the shared state. Throw
            ' rethrows the original exception with its stack, so the False assignment after it
            ' runs only on the GUI path.
            ClearModuleLevelVariables(True)
            If showOnGUI Then
                Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Else
                Throw
            End If
            PrepareTableAndScenarioEntities = False
        Finally
            newCursor = Cursors.Default
            Utilities.SetMicePointers(newCursor)
        End Try
    End Function

    ''' <summary>
    ''' Projects skip validation and entity lookup here. PreProcessNonScenarioEntities only copies
    ''' the preview, and ImportProjectsAndProjectGroups does the mapping and creation later.
    ''' </summary>
    Public Function PreProcess(Optional showOnGUI As Boolean = True) As Boolean
        If SelectedEntityType Is GetType(Project) Then
            PreProcess = PreProcessNonScenarioEntities(showOnGUI)
        Else
            PreProcess = PrepareTableAndScenarioEntities(showOnGUI)
        End If
    End Function

    ''' <summary>
    ''' Dispatches by entity type. The PasteData branch depends on the xTableEditForm that
    ''' PrepareTableAndScenarioEntities created.
    ''' </summary>
    Public Function MainProcess(Optional showOnGUI As Boolean = True) As Boolean
        If SelectedEntityType Is GetType(WorkSequence) Then
            MainProcess = ImportWorkSequences(showOnGUI)
        ElseIf SelectedEntityType Is GetType(ActivityGroup) Then
            MainProcess = ImportActivityGroups(showOnGUI)
        ElseIf SelectedEntityType Is GetType(Project) Then
            MainProcess = ImportProjectsAndProjectGroups(showOnGUI)
        Else
            ' Mainly scenario entity
            MainProcess = PasteData(showOnGUI)
        End If
    End Function

    ''' <summary>
    ''' For each scenarioActivityGroup, uses Linq to filter out the rows from dataTableForImport.
    ''' If they exist, then a data table is created for each of these adds the activities.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ImportActivityGroups(Optional showOnGUI As Boolean = True) As Boolean
        Try
            ' entitiesInScenario holds ActivityGroupProperties here, because the list was built
            ' with SelectedEntityType set to ActivityGroup.
            For Each scenarioEntity In entitiesInScenario
                Dim scenarioActivityGroup As ActivityGroupProperties = CType(scenarioEntity, ActivityGroupProperties)
                Dim entityName As String = scenarioActivityGroup.Name
                Dim aRow As IEnumerable(Of DataRow)
                If IsAppliedToScenariosInData Then
                    Dim scenarioName As String = scenarioActivityGroup.ParentScenario.ScenarioName
                    ' Field(Of String) returns Nothing for DBNull cells, so rows with a blank name
                    ' never match a named group.
                    aRow = From r As DataRow In dataTableForImport
                           Where r.Field(Of String)(EntityNamePropInfo.PropertyName) = entityName _
                           And r.Field(Of String)(ScenarioNamePropInfo.PropertyName) = scenarioName
                Else
                    aRow = From r As DataRow In dataTableForImport
                           Where r.Field(Of String)(EntityNamePropInfo.PropertyName) = entityName
                End If

                Dim tableForActivitiesOfAnActivityGroup = aRow.CopyToDataTable
                If tableForActivitiesOfAnActivityGroup IsNot Nothing AndAlso _
                        tableForActivitiesOfAnActivityGroup.Rows.Count > 0 _
                    AndAlso Not ImportActivitiesToSingleActivityGroup(scenarioActivityGroup, tableForActivitiesOfAnActivityGroup) Then
                    ClearModuleLevelVariables(True)
                    Return False
                End If
            Next

            Return True
        Catch ex As Exception
            ClearModuleLevelVariables(True)
            If showOnGUI Then
                Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Else
                Throw
            End If
            Return False
        End Try
    End Function

    Private Function ImportActivitiesToSingleActivityGroup(scenarioActivityGroup As ActivityGroupProperties, activitiesForImport As DataTable) As Boolean
        For Each aRow As DataRow In activitiesForImport.Rows
            Dim activityName As String = Core.Utilities.RemoveDBNullsFromString(aRow.Item("ActivityName"), "")
            ' Activities are looked up by name in the parent model. The second argument is passed
            ' as False.
            Dim activity As Activity = scenarioActivityGroup.ParentModel.ActivityFoundFromName(activityName, False)

            If activity Is Nothing Then
                ' A prompt result of 0 aborts the whole import. Any other result skips just this
                ' row.
                If EvvezoTaskDialog.ShowWarningWithPrompt(frmMainV2.Instance, "Activity '" & activityName & "' was not found. Do you want to continue?", "", "", "") = 0 Then
                    Return False
                Else
                    Continue For
                End If
            End If

            ' Parent is assigned to activity
            activity.ActivityGroup = scenarioActivityGroup.ActivityGroup
            Dim scenarioActivity = CType(activity.ScenarioEntity(scenarioActivityGroup.ParentScenario), ActivityProperties)

            ' Columns are matched by name, and any column not listed below is ignored. Each value
            ' is read from the current row.
            For Each aColumn As DataColumn In activitiesForImport.Columns
                Dim columnName As String = aColumn.ColumnName

                ' Note : To avoid and evaluate t0 True for DBNull(s), <null handler(Of T)> is used to evaluate ActivityName check
                If columnName = "StartDateLinkage" Then
                    Dim newSDL As ActivityProperties.LinkageToGroup
                    ' The parse ignores case. A blank or unknown value falls back to linking to
                    ' the group start, and the end linkage below falls back to the group end.
                    If [Enum].TryParse(Core.Utilities.RemoveDBNullsFromString(aRow.Item("StartDateLinkage"), ""), True, newSDL) Then
                        scenarioActivity.StartLinkage = newSDL
                    Else
                        scenarioActivity.StartLinkage = ActivityProperties.LinkageToGroup.ToGroupStart ' linkage to start
                    End If
                ElseIf columnName = "StartDateLag" Then
                    ' A DBNull lag becomes 0.0.
                    scenarioActivity.StartLag = Core.Utilities.RemoveDBNulls(aRow.Item("StartDateLag"), 0.0)
                ElseIf columnName = "EndDateLinkage" Then
                    Dim newEDL As ActivityProperties.LinkageToGroup
                    If [Enum].TryParse(Core.Utilities.RemoveDBNullsFromString(aRow.Item("EndDateLinkage"), ""), True, newEDL) Then
                        scenarioActivity.CompletionLinkage = newEDL
                    Else
                        scenarioActivity.CompletionLinkage = ActivityProperties.LinkageToGroup.ToGroupEnd ' linkage to end
                    End If
                ElseIf columnName = "EndDateLag" Then
                    scenarioActivity.CompletionLag = Core.Utilities.RemoveDBNulls(aRow.Item("EndDateLag"), 0.0)
                End If

            Next
        Next

        Return True
    End Function

    Private Function ImportWorkSequences(Optional showOnGUI As Boolean = True) As Boolean
        Try
            For Each scenarioEntity In entitiesInScenario
                ' entitiesInScenario holds WorkSequenceProperties here. Because a WorkSequence is
                ' listed once, its rows are all the work items of that sequence.
                Dim scenarioWorkSequence As WorkSequenceProperties = CType(scenarioEntity, WorkSequenceProperties)
                Dim entityName As String = scenarioWorkSequence.Name
                Dim aRow As IEnumerable(Of DataRow)
                If IsAppliedToScenariosInData Then
                    Dim scenarioName As String = scenarioWorkSequence.ParentScenario.ScenarioName
                    aRow = From r As DataRow In dataTableForImport
                           Where r.Field(Of String)(EntityNamePropInfo.PropertyName) = entityName _
                           And r.Field(Of String)(ScenarioNamePropInfo.PropertyName) = scenarioName
                Else
                    aRow = From r As DataRow In dataTableForImport
                           Where r.Field(Of String)(EntityNamePropInfo.PropertyName) = entityName
                End If

                Dim tempTable As DataTable
                If dataTableForImport.Columns.Contains("StartDate") Then
                    ' Ordering by StartDate, or else by TerminationDate, makes the first row the
                    ' earliest and creates the items in date order. Both columns were converted
                    ' from OLE numbers in PrepareTableAndScenarioEntities.
                    tempTable = (From rows In aRow Order By rows("StartDate")).CopyToDataTable
                ElseIf dataTableForImport.Columns.Contains("TerminationDate") Then
                    tempTable = (From rows In aRow Order By rows("TerminationDate")).CopyToDataTable
                Else
                    tempTable = aRow.CopyToDataTable
                End If

                If tempTable IsNot Nothing AndAlso tempTable.Rows.Count > 0 Then
                    ' Also assign the scenarioWorkSequence a start date if available
                    If tempTable.Columns.Contains("StartDate") Then
                        ' The first row's start date becomes the sequence start, and a DBNull cell
                        ' keeps the current start.
                        scenarioWorkSequence.StartDate = Core.Utilities.RemoveDBNullsFromDate(tempTable.Rows(0).Item("StartDate"), scenarioWorkSequence.StartDate)
                    ElseIf tempTable.Columns.Contains("TerminationDate") Then
                        Dim importedDate = Core.Utilities.RemoveDBNullsFromDate(tempTable.Rows(0).Item("TerminationDate"), scenarioWorkSequence.StartDate)
                        ' With only completion dates, the sequence start can move earlier, to the
                        ' first completion date, but never later.
                        If importedDate < scenarioWorkSequence.StartDate Then scenarioWorkSequence.StartDate = importedDate
                    End If

                    ' Remove start date and/or duration from the import table.
                    If tempTable.Columns.Contains("TerminationDate") Then
                        tempTable.TryRemoveColumn("StartDate")
                        tempTable.TryRemoveColumn("Duration")
                    ElseIf tempTable.Columns.Contains("Duration") Then
                        ' That means - tempTable does not contains TerminationDate, but it must contain startDate
                        ' Remove start date from the table, since start date is already set
                        tempTable.TryRemoveColumn("StartDate")
                    End If
                    ImportWorkItemsToSingleWorkSequence(scenarioWorkSequence, tempTable)
                End If
            Next

            Return True
        Catch ex As Exception
            ClearModuleLevelVariables(True)
            If showOnGUI Then
                Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Else
                Throw
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' There are three cases. An unused activity gets a new item linked to it. An activity already
    ''' in this sequence is moved and reused. An activity in another sequence is refused with a
    ''' message and returns Nothing, and the caller skips that row.
    ''' </summary>
    Private Function AddWorkItem(parentSequence As WorkSequenceProperties, workItemName As String) As WorkItem
        Dim BaseProp = parentSequence.ParentScenario.ActivityBasePropertiesFoundFromName(workItemName)
        If BaseProp IsNot Nothing Then
            If BaseProp.ImplementationWork Is Nothing Then
                Dim newWorkItem As New WorkItem(parentSequence, workItemName)
                newWorkItem.ActivityBaseProps = BaseProp
                Return newWorkItem
            ElseIf BaseProp.ImplementationWork.ParentSequenceProperties Is parentSequence Then
                ' The ActivityBasePropertiesForThisName is already in the same work sequence.
                ' We actually cannot simply add an activity to the same work sequence twice.
                ' Hence simply move it into its desired position
                BaseProp.ImplementationWork.Move(parentSequence.Count - 1 - BaseProp.ImplementationWork.CurrentPlaceInSequence)
                Return BaseProp.ImplementationWork
            Else
                ' We cannot add the activity, since it is already in another work sequence.
                EvvezoTaskDialog.EvvezoMsgBox("The Activity '" & BaseProp.ActivityBase.Name & "' cannot be added, since it is already in the work sequence '" & BaseProp.ImplementationWork.ParentSequenceProperties.WorkSequence.Name & "'", MsgBoxStyle.Exclamation, "Problem - unable to add activity")
                Return Nothing
            End If
        Else
            ' A name that matches no activity still creates an item. A blank name gets a new GUID
            ' string as its name.
            If String.IsNullOrWhiteSpace(workItemName) Then workItemName = Guid.NewGuid.ToString
            Return New WorkItem(parentSequence, workItemName)
        End If
    End Function

    ''' <summary>
    ''' Imports the desired workitems into the desired worksequence. Also adds workitems.
    ''' </summary>
    ''' <param name="scenarioWorkSequence"></param>
    ''' <param name="workItemsForImport"></param>
    ''' <remarks></remarks>
    Private Sub ImportWorkItemsToSingleWorkSequence(scenarioWorkSequence As WorkSequenceProperties, workItemsForImport As DataTable)
        ' Existing items are cleared, so after this the sheet rows alone define the sequence, in
        ' row order.
        scenarioWorkSequence.ClearWorkItems()
        Dim newWorkItem, previousWorkitem As WorkItem
        previousWorkitem = Nothing

        ' Tracks the start of the next item. It begins at the sequence start and after each row
        ' becomes the previous item's FinishDate.
        Dim sequenceStartDate As Date = scenarioWorkSequence.StartDate

        For Each aRow As DataRow In workItemsForImport.Rows

            newWorkItem = AddWorkItem(scenarioWorkSequence, Core.Utilities.RemoveDBNullsFromString(aRow.Item("WorkItemName"), ""))
            If newWorkItem Is Nothing Then Continue For

            ' Note : To avoid and evaluate t0 True for DBNull(s), <null handler(Of T)> is used to evaluate ActivityName check
            For Each aColumn As DataColumn In workItemsForImport.Columns
                Dim columnName As String = aColumn.ColumnName
                If columnName = "FixedCost" Then
                    Dim factor As Double = 0.000001
                    ' Dividing by 0.000001 multiplies by one million, matching the "MM" unit
                    ' offered for this property. A cell of 2.5 gives 2,500,000.
                    newWorkItem.FixedCostElement = Core.Utilities.RemoveDBNulls(aRow.Item("FixedCost"), 0.0) / factor
                ElseIf columnName = "Color" Then
                    newWorkItem.ItemColor = Core.Utilities.RemoveDBNullsFromHTMLColorString(aRow.Item("Color"), Color.Empty)
                ElseIf columnName = "Remarks" Then
                    newWorkItem.Remarks = Core.Utilities.RemoveDBNullsFromString(aRow.Item("Remarks"), "")
                ElseIf columnName = "TerminationDate" Then
                    ' Always give priority to dates, if it is there
                    Dim terminationDate As Date = Core.Utilities.RemoveDBNullsFromDate(aRow.Item("TerminationDate"), sequenceStartDate)
                    ' The duration runs from the running start to the row's completion date. A
                    ' running start on day 0 and a completion on day 10 give a duration of 10.
                    newWorkItem.Duration = (terminationDate - sequenceStartDate).TotalDays
                ElseIf columnName = "Duration" Then
                    newWorkItem.Duration = Core.Utilities.RemoveDBNulls(aRow.Item("Duration"), 0.0)
                ElseIf columnName = "StartDate" Then
                    ' The row's start date closes the previous item. Its duration becomes this
                    ' start minus its own start, while the new item holds 0 until the next row
                    ' arrives, so the last item keeps 0.
                    newWorkItem.Duration = 0.0
                    If previousWorkitem IsNot Nothing Then
                        ' This computes the duration of the previous workitem from start date
                        Dim finishDate As Date = Core.Utilities.RemoveDBNullsFromDate(aRow.Item("StartDate"), sequenceStartDate)
                        previousWorkitem.Duration = (finishDate - previousWorkitem.StartDate).TotalDays
                    End If
                Else
                    ' No action is needed for this column
                End If

            Next
            ' A skipped row leaves previousWorkitem and the running start unchanged.
            previousWorkitem = newWorkItem
            sequenceStartDate = previousWorkitem.FinishDate
        Next

    End Sub

    Public Function PasteData(ShowOnGUI As Boolean) As Boolean
        Try
            ' First replicate rows to paste 
            If ScenarioOption = ScenarioOptions.ApplyToAllScenarios Then
                ' For all scenarios, entitiesInScenario repeats the entity list once per editable
                ' scenario, so the table is repeated the same number of times to keep row i
                ' aligned with entity i. Three rows and two scenarios give six rows.
                dataTableForImport = CreateTableWithReplicatedRows(dataTableForImport, m_DestinationModel.CountOfEditableScenarios)
            End If

            With xTableEditForm
                ' The grid is filled from exactly the prepared entities before pasting, so grid
                ' row order matches the import table's row order.
                .ScenarioEntitiesCollection.Clear()
                .ScenarioEntitiesCollection.AddRange(entitiesInScenario)
                .PopulateRows()

                ' Now paste. (Iterate the earlier populated entities for pasting) 
                If .ScenarioEntitiesCollection.Count > 0 Then
                    ' Each import column is pasted from row 0 of the grid column with the same
                    ' name. This works because the property names were taken from the grid's
                    ' column Name in CreateEntityPropertiesList.
                    For columnIndex = 0 To dataTableForImport.Columns.Count - 1
                        Dim columnName As String = dataTableForImport.Columns(columnIndex).ColumnName
                        Dim columnData() As String = dataTableForImport.GetColumnDataAsArrayOfString(columnName)
                        Dim startCell = .DGVEditTable.Item(columnName, 0)
                        ' A non-blank result reports the invalid values that the paste ignored.
                        ' The message goes to the user or, without a GUI, to the model's log.
                        Dim ErrorString As String = .DGVEditTable.PasteFromStringArray(columnData, startCell, True)
                        If Not String.IsNullOrWhiteSpace(ErrorString) Then
                            ' First convert the columnName to DisplayName
                            Dim displayName = GetPropertyDisplayName(columnName)

                            Dim msgText As String = "Some data For '" & displayName & "' were invalid and were ignored, e.g. " & ErrorString
                            If ShowOnGUI Then
                                EvvezoTaskDialog.EvvezoMessageBox.Show(msgText, MessageBoxCaption)
                            Else
                                Dim aMessage As New LogEntry With {.AboutRun = m_DestinationModel, .TextOfEntry = msgText}
                                aMessage.WriteAndClear()
                            End If
                        End If
                    Next
                End If
            End With
            Return True
        Catch ex As Exception
            ClearModuleLevelVariables(True)
            If ShowOnGUI Then
                Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Else
                Throw
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Must be the last step of the import processing
    ''' </summary>
    ''' <param name="showOnGUI"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PostProcess(Optional showOnGUI As Boolean = True) As Boolean
        Dim IsUndoRequired As Boolean
        Dim newCursor As Cursor
        Try
            If SelectedEntityType Is GetType(WorkSequence) Then
                IsUndoRequired = False
                If showOnGUI Then EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, "Work sequences successfully updated.", "", "", "")
            ElseIf SelectedEntityType Is GetType(ActivityGroup) Then
                IsUndoRequired = False
                If showOnGUI Then EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, "Activity Groups successfully updated.", "", "", "")
            ElseIf SelectedEntityType Is GetType(Project) Then
                IsUndoRequired = False
                If showOnGUI Then EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, "Projects and Project Groups successfully updated.", "", "", "")
            Else
                If showOnGUI Then
                    If xTableEditForm.ShowDialog(frmMainV2.Instance) = DialogResult.Cancel Then
                        IsUndoRequired = True
                    Else
                        IsUndoRequired = False
                    End If
                Else
                    xTableEditForm.AcceptAllChanges()
                    IsUndoRequired = False
                End If
            End If

            newCursor = Cursors.WaitCursor
            Utilities.SetMicePointers(newCursor)
            ClearModuleLevelVariables(IsUndoRequired)
            PostProcess = Not IsUndoRequired
        Catch ex As Exception
            ClearModuleLevelVariables(True)
            If showOnGUI Then
                Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Else
                Throw
            End If
            PostProcess = False
        Finally
            newCursor = Cursors.Default
            Utilities.SetMicePointers(newCursor)
        End Try
    End Function

    ''' <summary>
    ''' Moves the table columns into the order of EntityPropertiesList. Entries without a matching
    ''' column, such as Ignore and separators, give -1 and are skipped. With properties Name,
    ''' WorkItemName, FixedCost and columns FixedCost, Name, the result is Name at 0 and FixedCost
    ''' at 1.
    ''' </summary>
    Private Sub SortColumnOrderForImport()
        Dim colIndex As Integer
        Dim i = 0
        For Each propName As String In From propInfos In EntityPropertiesList Select propInfos.PropertyName
            colIndex = dataTableForImport.Columns.IndexOf(propName)
            If colIndex > -1 Then
                dataTableForImport.Columns(colIndex).SetOrdinal(i)
                i += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates a new datatable having duplicate rows as compared to sourcedt. The total number of duplicate is TotalCopiesNeeded
    ''' </summary>
    ''' <param name="sourceDT"></param>
    ''' <param name="TotalCopiesNeeded"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateTableWithReplicatedRows(sourceDT As DataTable, TotalCopiesNeeded As Integer) As DataTable
        ' A count below 1 returns Nothing, and a count of 1 returns a plain copy. Three rows A, B,
        ' C with a count of 2 give A, B, C, A, B, C.
        If TotalCopiesNeeded < 1 Then Return Nothing
        Dim returnDT = sourceDT.Copy
        For i = 1 To TotalCopiesNeeded - 1
            For Each aRow As DataRow In sourceDT.Rows
                returnDT.Rows.Add(aRow.ItemArray)
            Next
        Next
        Return returnDT
    End Function

    ''' <summary>
    ''' Returns the display name of the first mapping with this property name, or the name itself
    ''' when no mapping matches.
    ''' </summary>
    Private Function GetPropertyDisplayName(propertyName As String) As String
        For Each CM In ColumnMappingsList
            If CM.PropertyInfo.PropertyName = propertyName Then Return CM.PropertyInfo.DisplayName
        Next
        Return propertyName
    End Function

    ''' <summary>
    ''' Returns a list of Entities in the scenario using the passed data table. If the entities do not exist, then they are created 
    ''' </summary>
    ''' <param name="sourceDataTable"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetListOfEntitiesInScenario(sourceDataTable As DataTable, groupEdit As UserEdit, Optional showOnGUI As Boolean = True) As List(Of EntityInScenario)

        ' One name per row, in row order. The scenario-name list read below comes from the same
        ' table, so both lists have one entry per row.
        Dim entityNameList As List(Of String) = sourceDataTable.GetColumnDataAsList(Of String)(EntityNamePropInfo.PropertyName)
        Dim EntitiesInScenarioList As List(Of EntityInScenario)
        Dim AllEntitiesList As List(Of EntityInModel)

        Select Case ScenarioOption
            Case ScenarioOptions.ApplyToSingleScenario
                Dim resultTuple = GetEntitiesInScenario(entityNameList, SelectedScenario, groupEdit)
                EntitiesInScenarioList = resultTuple.Item1
                AllEntitiesList = resultTuple.Item2
            Case ScenarioOptions.ApplyToAllScenarios
                EntitiesInScenarioList = New List(Of EntityInScenario)
                AllEntitiesList = New List(Of EntityInModel)
                For Each destScenario In m_DestinationModel.GetEditableScenarios
                    Dim resultTuple = GetEntitiesInScenario(entityNameList, destScenario, groupEdit)
                    EntitiesInScenarioList.AddRange(resultTuple.Item1)
                    AllEntitiesList.AddRange(resultTuple.Item2)
                Next
            Case ScenarioOptions.ApplyToScenariosInData
                Dim scenarioNameList As List(Of String) = sourceDataTable.GetColumnDataAsList(Of String)(ScenarioNamePropInfo.PropertyName)
                ' Counting before the lookup lets the caller report how many scenarios the data
                ' created.
                Dim cnt = m_DestinationModel.Scenarios.Count
                Dim resultTuple = GetEntitiesInScenario(entityNameList, scenarioNameList, groupEdit)
                EntitiesInScenarioList = resultTuple.Item1
                AllEntitiesList = resultTuple.Item2
                ' Directly want to tell user, how many scenarios were created due to import
                If showOnGUI AndAlso m_DestinationModel.Scenarios.Count <> cnt Then
                    EvvezoTaskDialog.EvvezoMessageBox.Show("Number of new scenarios created: " & (m_DestinationModel.Scenarios.Count - cnt).ToString, MessageBoxCaption)
                End If
        End Select

        ' Assign parent for nodes that are newly created via import
        If SelectedEntityType Is GetType(Node) Then
            ' AllEntitiesList holds only entities just created as SelectedEntityType, so each one
            ' here is a Node, and it is attached under its network's head node.
            For Each newNode As Node In AllEntitiesList
                newNode.ParentNode = newNode.ParentNetwork.HeadNode
            Next
        End If

        ' Allow the user to add parents later on.
        If AllEntitiesList.Count > 0 AndAlso showOnGUI Then
            ' The created entities are listed in the detail text of the information dialog.
            Dim EntityListStringBuilder As New Text.StringBuilder("New entities created: " & Environment.NewLine)
            EntityListStringBuilder.AppendGroupedList(", ", AllEntitiesList, 0, 0, "")
            EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, "Number of new entities created: " & AllEntitiesList.Count.ToString, "", "", EntityListStringBuilder.ToString)
        End If

        ' Only the scenario entities are returned. The created-entity list serves the Node
        ' parenting and the report above.
        GetListOfEntitiesInScenario = EntitiesInScenarioList

    End Function

    ''' <summary>
    ''' Completely removes from dataTableForImport those columns that are marked as (Ignore) by the user.
    ''' Remaining columns in the dataTableForImport are assigned their actual property names.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyPropertyNamesToDataTableAndRemoveIgnoredColumns(dtToModify As DataTable)
        ' Every SourceColumnName must name a column in dtToModify. Ignored columns are removed,
        ' and the rest are renamed to their property names, which later steps use to find values.
        For Each columnMapP As ColumnMapping In m_ColumnMappingsList
            If columnMapP.PropertyInfo Is EntityPropertyInformation.IgnoredPropInfo Then
                dtToModify.Columns.Remove(columnMapP.SourceColumnName)
            Else
                dtToModify.Columns(columnMapP.SourceColumnName).ColumnName = columnMapP.PropertyInfo.PropertyName
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rules used in these checks are dependents on SelectedEntityType and other gui settings
    ''' </summary>
    ''' <param name="dtForImport"></param>
    ''' <remarks></remarks>
    Private Sub PerformDataValidityChecks(dtForImport As DataTable)

        'dtForImport is present only so that it can be used in future extensions of this method.
        If IsMappingAssignmentDuplicated() Then Throw New FUTUREInvalidDataException("Some data columns were assigned to the same property.")

        ' A reference comparison against the shared Entity Name instance.
        If Not ColumnMappingsList.Any(Function(x) x.PropertyInfo Is EntityNamePropInfo) Then
            Throw New FUTUREInvalidDataException("One of the columns must be assigned to Entity Name.")
        End If

        ' Only for scenario entities
        If IsAppliedToSingleScenario Then
            If SelectedScenario Is Nothing Then Throw New FUTUREInvalidDataException("Destination Scenario has Not been selected")
        ElseIf IsAppliedToScenariosInData Then
            If Not ColumnMappingsList.Any(Function(x) x.PropertyInfo Is ScenarioNamePropInfo) Then
                Throw New FUTUREInvalidDataException("One of the columns must be assigned to Scenario Name.")
            End If
        End If

        ' Check for specific entity types
        If SelectedEntityType Is GetType(WorkSequence) Then
            ' Matched by property-name string, because these entries are new instances created on
            ' each rebuild of the list.
            If Not ColumnMappingsList.Any(Function(x) x.PropertyInfo.PropertyName = "WorkItemName") Then
                Throw New FUTUREInvalidDataException("One of the columns must be assigned to WorkItem Name.")
            End If
        ElseIf SelectedEntityType Is GetType(ActivityGroup) Then
            If Not ColumnMappingsList.Any(Function(x) x.PropertyInfo.PropertyName = "ActivityName") Then
                Throw New FUTUREInvalidDataException("One of the columns must be assigned to Activity Name.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The name lists run in parallel, with entry i of each list taken from row i of the import
    ''' table.
    ''' </summary>
    Private Function GetEntitiesInScenario(entityNames As List(Of String), scenarioNames As List(Of String), groupEdit As UserEdit) As (List(Of EntityInScenario), List(Of EntityInModel))
        Dim EntitiesInScenarioList As New List(Of EntityInScenario) ' Used to paste data 
        Dim AllEntitiesList As New List(Of EntityInModel) ' Used to prompt what entities were created via import
        Dim destScenario As Scenario
        Dim entTuple As (entityInModel As EntityInModel, IsCreated As Boolean)
        Dim scenarioProp As EntityInScenario

        For i As Integer = 0 To entityNames.Count - 1

            ' Creations are recorded in groupEdit, so an undo of the group removes them.
            entTuple = m_DestinationModel.FindOrCreateEntityInModel(entityNames(i), SelectedEntityType, groupEdit)
            If entTuple.IsCreated Then AllEntitiesList.Add(entTuple.entityInModel)
            ' A scenario name that is not in the model creates a new scenario. The number created
            ' is reported by the caller.
            destScenario = m_DestinationModel.FindOrCreateScenario(scenarioNames(i))

            scenarioProp = entTuple.entityInModel.ScenarioEntity(destScenario)
            ' The same entity in the same scenario twice is an error, except for WorkSequence,
            ' where repeated rows are the work items of one sequence and the entity is listed
            ' once.
            If EntitiesInScenarioList.Contains(scenarioProp) Then
                ' Since WorkSequence can co-exists, even if they are bearing the same name, this case does not warrant any exeption handling
                If SelectedEntityType IsNot GetType(WorkSequence) Then
                    Throw New FUTUREInvalidDataException("Duplicate entry found for '" & entityNames(i) & "' in scenario '" & scenarioNames(i) & "'.")
                End If
            Else
                EntitiesInScenarioList.Add(scenarioProp)
            End If
        Next

        Return (EntitiesInScenarioList, AllEntitiesList)
    End Function

    ''' <summary>
    ''' Same as the overload above, but every row targets the single given scenario.
    ''' </summary>
    Private Function GetEntitiesInScenario(entityNames As List(Of String), destinationScenario As Scenario, groupEdit As UserEdit) As (List(Of EntityInScenario), List(Of EntityInModel))

        Dim EntitiesInScenarioList As New List(Of EntityInScenario) ' Used to paste data 
        Dim AllEntitiesList As New List(Of EntityInModel)
        Dim entTuple As (entityInModel As EntityInModel, IsCreated As Boolean)
        Dim scenarioProp As EntityInScenario

        For i As Integer = 0 To entityNames.Count - 1
            entTuple = m_DestinationModel.FindOrCreateEntityInModel(entityNames(i), SelectedEntityType, groupEdit)
            If entTuple.IsCreated Then AllEntitiesList.Add(entTuple.entityInModel)

            scenarioProp = entTuple.entityInModel.ScenarioEntity(destinationScenario)
            If EntitiesInScenarioList.Contains(scenarioProp) Then
                ' Since WorkSequence can co-exists, even if they are bearing the same name, this case does not warrant exception handling
                ' Though soon we may have to allow duplicate worksequences when being imported via excel file into the same parent scenario
                If SelectedEntityType IsNot GetType(WorkSequence) Then
                    Throw New FUTUREInvalidDataException("Duplicate entry found for '" & entityNames(i) & "'.")
                End If
            Else
                EntitiesInScenarioList.Add(scenarioProp)
            End If
        Next

        Return (EntitiesInScenarioList, AllEntitiesList)
    End Function

    ''' <summary>
    ''' Groups the mappings by their assigned property. Ignore is exempt because any number of
    ''' columns may be ignored. Two columns mapped to Entity Name return True.
    ''' </summary>
    Function IsMappingAssignmentDuplicated() As Boolean
        Dim duplicateProps = ColumnMappingsList.GroupBy(Function(x) x.PropertyInfo)

        For Each group In duplicateProps
            If group.Key IsNot EntityPropertyInformation.IgnoredPropInfo AndAlso group.Count > 1 Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' A blank path or range gives an empty preview and therefore no mappings. A read failure is
    ''' reported and also leaves an empty preview. The preview is read as formatted text, and
    ''' ResetColumnMappings(False) keeps earlier assignments by position.
    ''' </summary>
    Private Sub UpdatePreviewData()
        Dim newCursor As Cursor
        Try
            newCursor = Cursors.WaitCursor
            Utilities.SetMicePointers(newCursor)
            If String.IsNullOrWhiteSpace(SourceExcelFilePath) OrElse String.IsNullOrWhiteSpace(SourceExcelRange) Then
                m_DTPreview = New DataTable
            Else
                Try
                    m_DTPreview = ReadDataIntoDatatable(SourceExcelFilePath, SourceExcelRange, SourceHasDataHeaders, True)
                Catch ex As Exception

                    Utilities.ErrorsFromGUI(True, New FUTUREInvalidDataException("Errors encountered reading data - " & ex.Message), "", Nothing)
                    m_DTPreview = New DataTable
                End Try
            End If
            DataPreviewBindingSource.DataSource = m_DTPreview
            DataPreviewBindingSource.ResetBindings(True)
            ResetColumnMappings(False)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            newCursor = Cursors.Default
            Utilities.SetMicePointers(newCursor)
        End Try
    End Sub

    ''' <summary>
    ''' This also tries to preserve the bindings that are already existing
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetColumnMappings(IsEntityPropertiesListResetNeeded As Boolean)
        Dim columnName As String

        ' Preserve current assignments from the column mapping list
        Dim InitializedEntity As EntityPropertyInformation
        Dim array1() As EntityPropertyInformation = Nothing

        ' This is needed to identify the presence of any assignment
        Dim IsAnyAssignmentAvailable As Boolean

        If IsEntityPropertiesListResetNeeded = False Then
            ReDim array1(ColumnMappingsList.Count - 1)

            IsAnyAssignmentAvailable = False
            For index = 0 To ColumnMappingsList.Count - 1
                array1(index) = ColumnMappingsList.Item(index).PropertyInfo
                If array1(index) IsNot EntityPropertyInformation.IgnoredPropInfo Then
                    IsAnyAssignmentAvailable = True
                End If
            Next
        End If

        ColumnMappingsList.Clear()
        If IsEntityPropertiesListResetNeeded Then CreateEntityPropertiesList()

        For i As Integer = 0 To m_DTPreview.Columns.Count - 1
            columnName = m_DTPreview.Columns(i).ColumnName

            ' A new mapping is created for each preview column, given the owning list and the
            ' column name.
            ColumnMappingsList.Add(New ColumnMapping(ColumnMappingsList, columnName))

            ' IsEntityPropertiesListResetNeeded check ensures this is not faulty
            ' If IsAnyAssignmentAvailable = True then It ensures that old assignments are preserved.
            If IsAnyAssignmentAvailable AndAlso i < array1.Length Then
                ColumnMappingsList(i).PropertyInfo = array1(i)
            Else
                InitializedEntity = FindEntityPropertyFromName(ColumnMappingsList(i).SourceColumnName)
                If InitializedEntity IsNot Nothing Then ColumnMappingsList(i).PropertyInfo = InitializedEntity
            End If
        Next
        ColumnMappingsList.ResetBindings()
    End Sub

    ''' <summary>
    ''' Display names are tried first, then property names, both ignoring case. A header "fixed
    ''' cost" matches the display name "Fixed Cost", and "FixedCost" matches the property name.
    ''' Returns Nothing when neither matches.
    ''' </summary>
    Private Function FindEntityPropertyFromName(nameToFind As String) As EntityPropertyInformation

        Dim Selection As EntityPropertyInformation = EntityPropertiesList.ToList.Find(Function(EPI) String.Equals(EPI.DisplayName, nameToFind, StringComparison.OrdinalIgnoreCase))
        If Selection Is Nothing Then
            Selection = EntityPropertiesList.ToList.Find(Function(EPI) String.Equals(EPI.PropertyName, nameToFind, StringComparison.OrdinalIgnoreCase))
        End If
        FindEntityPropertyFromName = Selection
    End Function

    ''' <summary>
    ''' Formulas are always read as computed values. Without formatted text, dates stay as OLE
    ''' numbers, and the header flag takes column names from the first row.
    ''' </summary>
    Private Function ReadDataIntoDatatable(excelFilePath As String, excelRange As String, hasDataHeaders As Boolean, IsReadAsFormattedText As Boolean) As DataTable
        Dim options = Syncfusion.XlsIO.ExcelExportDataTableOptions.ComputedFormulaValues
        If Not IsReadAsFormattedText Then options = options Or Syncfusion.XlsIO.ExcelExportDataTableOptions.PreserveOleDate
        If hasDataHeaders Then options = options Or Syncfusion.XlsIO.ExcelExportDataTableOptions.ColumnNames

        ReadDataIntoDatatable = ExcelUtilities.GetDataTableFromXLSIORange(excelFilePath, excelRange, options)
    End Function

    ''' <summary>
    ''' The list order defines SelectedEntityTypeIndex, and its first entry becomes the default type
    ''' in the constructor.
    ''' </summary>
    Private Sub CreateEntityTypesList()
        With m_EntityTypes
            .Add(GetType(ActivityGroup))
            .Add(GetType(Curb))
            .Add(GetType(HCField))
            .Add(GetType(InterTankFlow))
            .Add(GetType(Network))
            .Add(GetType(Node))
            .Add(GetType(PlannedChange))
            .Add(GetType(Project))
            .Add(GetType(Reservoir))
            .Add(GetType(Well))
            .Add(GetType(WorkSequence))
        End With
    End Sub

    ''' <summary>
    ''' returns a Table Edit Form for the passed strig entity type
    ''' </summary>
    ''' <param name="entityType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTableEditForm(entityType As Type) As ITableEditForm
        ' ActivityGroup, Project and WorkSequence have no grid form and fall through to the
        ' exception. The callers only use this method for other types.
        Select Case entityType
            Case GetType(PlannedChange)
                Return New TableEditPlannedChangeForm(m_DestinationModel)
            Case GetType(Curb)
                Return New TableEditCurbForm(m_DestinationModel)
            Case GetType(Reservoir)
                Return New TableEditReservoirForm(m_DestinationModel)
            Case GetType(InterTankFlow)
                Return New TableEditInterTankFlowForm(m_DestinationModel)
            Case GetType(Network)
                Return New TableEditNetworkForm(m_DestinationModel)
            Case GetType(Node)
                Return New TableEditNodeForm(m_DestinationModel)
            Case GetType(Well)
                Return New TableEditWellSegmentForm(m_DestinationModel)
            Case GetType(HCField)
                Return New TableEditHCFieldForm(m_DestinationModel)
        End Select
        Throw New NotImplementedException("Load properties for selected entity type is not yet implemented.")
    End Function

    ''' <summary>
    ''' Rebuilds the offered properties from scratch. For grid types, each column group of a
    ''' temporary edit form adds a separator and one entry per column. The header's first line gives
    ''' the display name and its second line the unit, so "Rate" over "(units)" gives Rate and
    ''' units.
    ''' </summary>
    Private Sub CreateEntityPropertiesList()
        With m_AvailableEntityProperties
            .Clear()
            .Add(EntityPropertyInformation.IgnoredPropInfo)
            AddSeparatorLine()
            .Add(EntityNamePropInfo)
            ' Scenario Name is offered only when scenarios come from the data.
            If IsAppliedToScenariosInData Then .Add(ScenarioNamePropInfo)
        End With

        If SelectedEntityType Is GetType(WorkSequence) Then
            AddWorkSequenceSpecificPropertiesList()
        ElseIf SelectedEntityType Is GetType(ActivityGroup) Then
            AddActivityGroupSpecificPropertiesList()
        ElseIf SelectedEntityType Is GetType(Project) Then
            AddProjectSpecificPropertiesList()
        Else
            ' Create a Transient EditForm, which will only be used to find the next required properties
            Dim transientEditForm As ITableEditForm = GetTableEditForm(SelectedEntityType)
            With transientEditForm.DGVEditTable
                For Each columnGroup As DataGridViewColumnGroup In .ColumnGroups
                    AddSeparatorLine()
                    For propertyIndex As Integer = 0 To columnGroup.ColumnCount - 1
                        With columnGroup.ColumnItem(propertyIndex)
                            Dim columnName As String = .Name
                            Dim parts = Split(.HeaderText, Environment.NewLine)
                            Dim displayName As String = parts(0) 'parts is a zero based array, so 0 and 1 are the first two items
                            Dim displayUnit As String = ""
                            If parts.Length > 1 Then displayUnit = RemoveParentheses(parts(1))
                            m_AvailableEntityProperties.Add(New EntityPropertyInformation(columnName, displayName, displayUnit))
                        End With
                    Next
                Next
            End With
            ' The temporary form is disposed once its columns have been read.
            transientEditForm.Dispose()
        End If
        EntityPropertiesList.ResetBindings()
    End Sub

    Private Sub AddProjectSpecificPropertiesList()
        EntityPropertiesList.Add(New EntityPropertyInformation("ProjectGroup", "Project Group", ""))
    End Sub

    Private Sub AddWorkSequenceSpecificPropertiesList()
        With m_AvailableEntityProperties
            AddSeparatorLine()

            .Add(New EntityPropertyInformation("WorkItemName", "WorkItem Name", ""))
            .Add(New EntityPropertyInformation("FixedCost", "Fixed Cost", "MM"))

            AddSeparatorLine()
            .Add(New EntityPropertyInformation("StartDate", "Start Date", ""))
            .Add(New EntityPropertyInformation("TerminationDate", "Completion Date", ""))
            .Add(New EntityPropertyInformation("Duration", "Duration", ""))

            AddSeparatorLine()
            .Add(New EntityPropertyInformation("Color", "Color", ""))
            .Add(New EntityPropertyInformation("Remarks", "Remarks", ""))
        End With
    End Sub

    Private Sub AddActivityGroupSpecificPropertiesList()

        With m_AvailableEntityProperties
            AddSeparatorLine()
            .Add(New EntityPropertyInformation("ActivityName", "Activity", ""))

            AddSeparatorLine()
            .Add(New EntityPropertyInformation("StartDateLinkage", "Start Date Linkage", ""))
            .Add(New EntityPropertyInformation("StartDateLag", "Start Date Lag", ""))

            AddSeparatorLine()
            .Add(New EntityPropertyInformation("EndDateLinkage", "Completion Date Linkage", ""))
            .Add(New EntityPropertyInformation("EndDateLag", "Completion Date Lag", ""))
        End With
    End Sub

    ''' <summary>
    ''' A blank input is returned as it is. Otherwise every parenthesis is removed, so "(MM)"
    ''' becomes "MM".
    ''' </summary>
    Private Function RemoveParentheses(originalText As String) As String
        If String.IsNullOrWhiteSpace(originalText) Then Return originalText
        Return originalText.Replace("(", "").Replace(")", "")
    End Function

    Private Sub AddSeparatorLine()
        ' The same shared separator instance is added each time.
        EntityPropertiesList.Add(EntityPropertyInformation.SeparatorPropInfo)
    End Sub

    ''' <summary>
    ''' Serializes this instance of LoadEntityPropertiesPM into the specified xml file
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <remarks></remarks>
    Public Sub WritePropertiesToXML(filename As String) Implements IPropertiesToXML.WritePropertiesToXML
        ' The proxy is built from the current state of this instance and then written to the file.
        XMLUtilities.SerializeToXMLFile(New SerializableProxyForLoadEntityPropertiesPM(Me), filename, "")
    End Sub

    ''' <summary>
    ''' Reads the properties to be set in this instance of LoadEntityPropertiesPM from an XML file
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <remarks></remarks>
    Public Sub ReadPropertiesFromXML(filename As String) Implements IPropertiesToXML.ReadPropertiesFromXML
        Dim XMLProxy As SerializableProxyForLoadEntityPropertiesPM = XMLUtilities.DeserializeFromXMLFile(Of SerializableProxyForLoadEntityPropertiesPM)(filename)
        ' Problems found while applying the file are shown to the user.
        ReadPropertiesFromProxy(XMLProxy, True)
    End Sub

    ''' <summary>
    ''' Settings are applied in dependency order. The type comes first, because it rebuilds the
    ''' properties, then the scenario option, then the source, which reloads the preview, and
    ''' finally the saved mapping names, applied by position. Problems are collected and shown
    ''' together when showOnGUI is set.
    ''' </summary>
    Private Sub ReadPropertiesFromProxy(proxyToApply As SerializableProxyForLoadEntityPropertiesPM, showOnGUI As Boolean)
        Dim messageString As New Text.StringBuilder()

        With proxyToApply
            ' This code tries to find a proper type from the given actual Type name in an XML file.
            ' It can automatically adjust itself to any alias namespace that might be loaded in the current application
            Dim temp As Type = GetType(EntityInModel)
            Dim Assembly As Reflection.Assembly = temp.Assembly
            Dim [nameSpace] As String = temp.Namespace
            ' This local variable shadows the property, hence Me. below. The lookup ignores case.
            ' If it fails, the name is retried inside the namespace of EntityInModel, so
            ' "FUTURE.Well" or "Well" becomes that namespace followed by ".Well".
            Dim SelectedEntityType As Type = Assembly.GetType(.SelectedEntityTypeName, False, True)
            If SelectedEntityType Is Nothing Then
                If .SelectedEntityTypeName.StartsWith("FUTURE.", StringComparison.OrdinalIgnoreCase) Then
                    .SelectedEntityTypeName = [nameSpace] & "." & .SelectedEntityTypeName.Substring("FUTURE.".Length)
                Else
                    .SelectedEntityTypeName = [nameSpace] & "." & .SelectedEntityTypeName
                End If
                SelectedEntityType = Assembly.GetType(.SelectedEntityTypeName, False, True)
            End If

            If SelectedEntityType IsNot Nothing AndAlso EntityTypes.Contains(SelectedEntityType) Then
                Me.SelectedEntityType = SelectedEntityType
            Else
                messageString.AppendLine("'" & .SelectedEntityTypeName & "' is not a valid Entity type.")
            End If

            ' The parse writes straight to the field, skipping the setters. On failure the field
            ' receives the enum's zero value.
            If [Enum].TryParse(Of ScenarioOptions)(.ScenarioOptionString, True, Me.m_scenarioOption) Then
            Else
                messageString.AppendLine("'" & .ScenarioOptionString & "' is not a valid scenario option.")
            End If

            ' The matching setter is called again so that the Scenario Name entry is added or
            ' removed. For a single scenario, the scenario is restored by name without raising a
            ' change notice.
            Select Case ScenarioOption
                Case ScenarioOptions.ApplyToScenariosInData
                    IsAppliedToScenariosInData = True
                Case ScenarioOptions.ApplyToAllScenarios
                    IsAppliedToAllScenarios = True
                Case ScenarioOptions.ApplyToSingleScenario
                    IsAppliedToSingleScenario = True
                    Dim tempScenario As Scenario = m_DestinationModel.ScenarioFoundFromName(.SelectedScenarioName)
                    If tempScenario Is Nothing Then
                        messageString.AppendLine("'" & .SelectedScenarioName & "' is not a valid scenario.")
                    Else
                        Me.m_SelectedScenario = tempScenario
                    End If
            End Select

            ' Setting the path reloads the preview before the range is known. With SQL, the path
            ' holds the database address.
            SourceExcelFilePath = .SourceExcelFile
            SourceHasDataHeaders = .SourceHasDataHeaders
            SourceSQL = .SourceSQL
            ' If SQL string has already been set, the fill the table on the basis of the string
            If Not String.IsNullOrWhiteSpace(SourceSQL) Then
                ' The preview comes from the query, and SourceExcelRange is left untouched.
                m_DTPreview = ReadDatabaseDataIntoDataTable(SourceExcelFilePath, SourceSQL)
                ' We need to reset column mappings, otherwise the number of columns shown will be incorrect.
                ResetColumnMappings(False)
            Else
                ' The range setter reloads the preview again, now with both path and range set.
                SourceExcelRange = .SourceExcelRange

            End If

            ' now we can apply things to column mapping
            Dim nameListError As String = ApplyPropNameListToColumnMappingsList(.MappedPropertyNames)
            If Not String.IsNullOrWhiteSpace(nameListError) Then
                messageString.AppendLine(nameListError)
            End If
            SkipProcessing = .SkipProcessing
        End With

        If showOnGUI AndAlso messageString.Length > 0 Then
            EvvezoTaskDialog.EvvezoMessageBox.Show(messageString.ToString, MessageBoxCaption)
        End If
    End Sub

    ''' <summary>
    ''' Applies saved names by position. With five names and three columns, only the first three are
    ''' used. With two names and four columns, the last two columns keep their current mapping. A
    ''' name that matches no offered property sets Ignore and adds a line to the returned text.
    ''' </summary>
    Private Function ApplyPropNameListToColumnMappingsList(namesList As List(Of String)) As String
        Dim textAboutNameList As New Text.StringBuilder()
        Dim MaxIndexForProcessing As Integer

        Dim createdCount As Integer = namesList.Count()
        If createdCount = ColumnMappingsList.Count Then
            MaxIndexForProcessing = namesList.Count() - 1
        ElseIf createdCount > ColumnMappingsList.Count() Then
            MaxIndexForProcessing = ColumnMappingsList.Count() - 1
            textAboutNameList.AppendLine("The listed columns in the XML template exceeds the available columns from excel. The excess was discarded.")
        Else
            MaxIndexForProcessing = namesList.Count() - 1
            textAboutNameList.AppendLine("The listed columns in the XML template is less than available columns from excel. The remaining columns were set to <Ignore>.")
        End If

        For index = 0 To MaxIndexForProcessing
            Dim tempProperty As EntityPropertyInformation = FindEntityPropertyFromName(namesList(index))

            If tempProperty Is Nothing Then
                Me.ColumnMappingsList(index).PropertyInfo = EntityPropertyInformation.IgnoredPropInfo
                textAboutNameList.AppendLine("'" & namesList(index) & "' is not a valid entity property.")
            Else
                Me.ColumnMappingsList(index).PropertyInfo = tempProperty
            End If
        Next

        Return textAboutNameList.ToString
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the preview table is released here. The import state is released by
        ' ClearModuleLevelVariables.
        m_DTPreview?.Dispose()
    End Sub
    Private Function PreProcessNonScenarioEntities(Optional showOnGUI As Boolean = True) As Boolean
        ' Projects need no validation, entity lookup or grid form beforehand, so only the preview
        ' is copied.
        dataTableForImport = m_DTPreview.Copy
        PreProcessNonScenarioEntities = True
    End Function

    Private Function ImportProjectsAndProjectGroups(Optional showOnGUI As Boolean = True) As Boolean
        Try
            ' Columns are renamed first so that "Name" and "ProjectGroup" can be found. Either
            ' column may be absent, in which case TryGetColumn gives Nothing and that part is
            ' skipped.
            ApplyPropertyNamesToDataTableAndRemoveIgnoredColumns(dataTableForImport)
            groupEditForEntitiesCreated = New UserEdit(m_DestinationModel, String.Format("Create {0} from Excel file", SelectedEntityType.Name))
            Dim projectNameColumn = dataTableForImport.TryGetColumn("Name")
            Dim projectGroupColumn = dataTableForImport.TryGetColumn("ProjectGroup")
            Dim aProjectName, aProjectGroupName As String
            Dim aProject As Project
            Dim aProjectGroup As ProjectGroup
            For Each aRow As DataRow In dataTableForImport.Rows
                If projectNameColumn IsNot Nothing Then
                    aProjectName = Core.Utilities.RemoveDBNullsFromString(aRow(projectNameColumn), "")
                    If Not String.IsNullOrWhiteSpace(aProjectName) Then
                        ' Item1 of the find-or-create result is the entity, which is recorded in
                        ' the group edit when it is created.
                        aProject = CType(m_DestinationModel.FindOrCreateEntityInModel(aProjectName, GetType(Project), groupEditForEntitiesCreated).Item1, Project)
                    Else
                        aProject = Nothing
                    End If
                End If
                If projectGroupColumn IsNot Nothing Then
                    aProjectGroupName = Core.Utilities.RemoveDBNullsFromString(aRow(projectGroupColumn), "")
                    If Not String.IsNullOrWhiteSpace(aProjectGroupName) Then
                        aProjectGroup = CType(m_DestinationModel.FindOrCreateEntityInModel(aProjectGroupName, GetType(ProjectGroup), groupEditForEntitiesCreated).Item1, ProjectGroup)
                    Else
                        ' A blank group name clears the project's group.
                        aProjectGroup = Nothing
                    End If
                    ' A project is assigned only when this row named one, since a blank name sets
                    ' aProject to Nothing.
                    If aProject IsNot Nothing Then
                        aProject.ProjectGroup = aProjectGroup
                    End If
                End If
            Next

            ' As in PrepareTableAndScenarioEntities, an empty group is deleted rather than
            ' submitted.
            If groupEditForEntitiesCreated.LowerEdits.Count > 0 Then
                groupEditForEntitiesCreated.SubmitGroupToDbForUndoChanges()
            Else
                groupEditForEntitiesCreated.Delete()
                groupEditForEntitiesCreated = Nothing
            End If
            Return True
        Catch ex As Exception
            ClearModuleLevelVariables(True)
            If showOnGUI Then
                Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Else
                Throw
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the LoadEntityPropertiesPM in 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RunInAutoMode(showOnGUI As Boolean)
        ' Runs the three steps without the wizard. WorkSequence is rejected up front. A False
        ' result from any step becomes a FUTUREException; with showOnGUI True the step has already
        ' shown its own error first.
        If SkipProcessing Then Exit Sub
        If SelectedEntityType Is GetType(WorkSequence) Then
            Throw New FUTUREException("AutoImport is not supported for WorkSequence")
        End If

        If Not PreProcess(showOnGUI) Then
            Throw New FUTUREException("Errors encountered in pre-processing AutoImport")
        End If
        If Not MainProcess(showOnGUI) Then
            Throw New FUTUREException("Errors encountered in processing AutoImport")
        End If
        If Not PostProcess(showOnGUI) Then
            Throw New FUTUREException("Errors encountered in post-processing AutoImport")
        End If
    End Sub
End Class
