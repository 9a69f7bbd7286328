' Holds one alternative set of per-entity settings inside a Model, which this scenario joins on
' creation and leaves on Delete. On creation it adds itself to the model's scenario list and
' creates one scenario-side entity for each model entity that uses scenario properties.
' OpenAndReadDbRun fills those entities from the database. It reads the run row first, then the
' rows for each entity type, matches each row to an entity by name, and returns a count of every
' mismatch and failed row. Model-wide settings such as database, dates, permissions and currencies
' are not stored here; they are read through ParentModel on each access. The three probabilities
' are clamped to the range 0 to 1, and changing the rates or reserves probability flags every
' well's decline fit for refitting, which AutoFitAllDeclineIfNecessary later carries out.
Imports FUTURES.Core.EvvezoValex
Imports Devart.Data.Oracle

Public Class Scenario
    Inherits Run

    Friend Sub New(ByVal Parent_Model As Model)
        MyBase.New()
        ' A new scenario gets a GUID as its name. It is written straight to the field, skipping
        ' the blank, duplicate and forecast-name checks in the ScenarioName setter; those checks
        ' could not run yet anyway, because ParentModel is still unset at this point.
        m_ScenarioName = Guid.NewGuid.ToString()

        m_ParentModel = Parent_Model
        ' attach to Parent_model...
        m_ParentModel.Scenarios.Add(Me)

        ' create a new entity in scenario for every entity already in model and set it with default values
        ' NB THE PREVIOUS LINE MUST HAPPEN FIRST AS IT IS THROUGH SCENARIOs COLELCTION IN model THAT PROPERTIES (ETC) GET LINKED INTO OWNER 
        Dim NewEntList As List(Of EntityInScenario) = New List(Of EntityInScenario)
        ' One scenario entity is created per model entity, so afterwards every model entity can be
        ' indexed by this scenario, which the lookups below rely on.
        For Each EnMod As EntityInModel In m_ParentModel.GetAllModelEntitiesThatUseScenarioProperties
            Dim NewEnSc As EntityInScenario = EnMod.AddNewScenarioEntity(Me)
            NewEntList.Add(NewEnSc)
        Next
        'New properties need to be initialised afterwards as it may require other scenario data to be in place
        For Each EnSc As EntityInScenario In NewEntList
            EnSc.New_SetupProperties()
        Next
        NewEntList.Clear()

        ' The edited event is raised only after every new entity has been set up, so listeners see
        ' a complete scenario.
        m_ParentModel.RaiseScenariosEdited(New FUTURESEventArgs(Me))
    End Sub
#Region "Copy, Dispose, Read and write"
    Private m_ParentModel As Model
    ''' <summary>
    ''' Copies in the direction this scenario to the argument, one entity at a time, pairing the two
    ''' scenario-side entities of each model entity.
    ''' </summary>
    Public Sub CopySettingsTo(ByVal AnotherScenarioInSameModel As Scenario)
        ' The parent check compares references, so two different Model objects with equal content
        ' are still rejected.
        If AnotherScenarioInSameModel.ParentModel IsNot ParentModel Then Throw New ApplicationException("Scenario.CopySettingsTo should only be used between two scenarios in the same model. Please contact support - tel 555-0100 or email support@vendor.example. ")
        For Each ModelEl As EntityInModel In ParentModel.GetAllModelEntitiesThatUseScenarioProperties
            Dim ScEl1 As EntityInScenario = ModelEl(Me)
            Dim ScEl2 As EntityInScenario = ModelEl(AnotherScenarioInSameModel)
            ScEl1.CopySettingsTo(ScEl2)
        Next
    End Sub

    ''' <summary>
    ''' Returns 0 when the model's entity count equals the number of database rows; otherwise it
    ''' logs one input error and returns the size of the gap. For example, 7 reservoirs in the model
    ''' and 4 rows gives a "missing for 3" entry and a result of 3, while 4 in the model and 7 rows
    ''' gives "Excess data" and also 3.
    ''' </summary>
    Private Function QcNumberOfEntityScenarioProperties(ByVal EntityTypeName As String, ByVal EntityCountInModel As Integer, ByVal PropertiesCountInDatabase As Integer) As Integer
        If EntityCountInModel = PropertiesCountInDatabase Then
            Return 0
        Else
            Dim LogErr As LogEntry = New LogEntry
            LogErr.AboutRun = ParentModel
            LogErr.EntryType = LogEntryTypes.Input_Error
            If EntityCountInModel > PropertiesCountInDatabase Then
                LogErr.TextOfEntry = "ERROR when reading " & EntityTypeName & "Properties in Scenario '" & Me.ScenarioName & "'. Data is missing for " & (EntityCountInModel - PropertiesCountInDatabase).ToString & " " & EntityTypeName & "s."
            Else
                LogErr.TextOfEntry = "ERROR when reading " & EntityTypeName & "Properties in Scenario '" & Me.ScenarioName & "'. Excess data found for " & (PropertiesCountInDatabase - EntityCountInModel).ToString & " " & EntityTypeName & "s."
            End If
            LogErr.WriteAndClear()
            LogErr = Nothing
            Return Math.Abs(EntityCountInModel - PropertiesCountInDatabase)
        End If
    End Function

    ''' <summary>
    ''' Returns the total error count for the load, which adds up the count mismatch for each entity
    ''' type plus one for every row whose lookup or read threw. Exceptions for single rows are
    ''' reported and then skipped, so one bad row does not stop the rest of the load.
    ''' </summary>
    Public Function OpenAndReadDbRun(DbRunToOpen As DatabaseRun) As Integer
        DatabaseRunOpenedFromID = DbRunToOpen.ID

        ' Doubling every apostrophe keeps an ID that contains one inside the SQL literal; for
        ' example, O'Neil becomes 'O''Neil'.
        Dim SQLstr As String = "SELECT * FROM Runs WHERE  Run = '" & Replace(DbRunToOpen.ID, "'", "''") & "'"
        Dim RS As FutureRecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(SQLstr)
        Try
            ReadPropertiesFromRecordSet(RS)
        Finally
            RS.Close()
        End Try
        RS = Nothing

        ' ID must be set before GetDataTableOfAllAdjustableTables runs further down, because that
        ' query filters on ID.
        ID = DbRunToOpen.ID

        Dim SCResultCount As Integer
        'READ PROPERTIES
        'start with ActivityGroupProperties
        RS = Entity.GetRecordSetOfAllEntitiesOfGivenTypeForRun(DbRunToOpen, GetType(ActivityGroupProperties))
        SCResultCount += QcNumberOfEntityScenarioProperties("ActivityGroup", ParentModel.ActivityGroups.Count, RS.RecordCount)
        If Not RS.EOF Then
            RS.MoveFirst()
            Do While Not RS.EOF
                Try
                    ' If a row's name matches no entity, the lookup returns Nothing and the member
                    ' call on it throws. That is caught below, so an unknown name costs one error
                    ' rather than ending the load.
                    ActivityGroupPropsFoundFromName(RemoveDBNullsFromString(RS.Fields("Name").Value)).ReadPropertiesFromRecordSet(RS)
                Catch ex As Exception
                    SCResultCount += 1
                    ErrorsFromCoreApp(False, ex)
                End Try
                RS.MoveNext()
            Loop
        End If
        RS.Close()
        '
        ' now do ReservoirProperties
        Dim FF_ReservoirProps As List(Of FUTUREDatabase.ColumnSpecification) = DbRunToOpen.Database.FindTableFromName("GUIReservoirs").Columns
        ' Reservoir rows are read with the column list taken from the GUIReservoirs table
        ' specification instead of SELECT *. For columns A, B and C the query becomes "SELECT A,
        ' B, C FROM GUIReservoirs WHERE Run = ...". This needs at least one column, because
        ' element 0 is read unconditionally.
        Dim _SQL_Str As String = "SELECT " & FF_ReservoirProps(0).Name
        For i As Integer = 1 To FF_ReservoirProps.Count - 1
            _SQL_Str &= ", " & FF_ReservoirProps(i).Name
        Next
        FF_ReservoirProps = Nothing
        _SQL_Str &= " FROM GUIReservoirs WHERE  Run = '" & Replace(DbRunToOpen.ID, "'", "''") & "'"

        RS = DbRunToOpen.Database.OpenReadOnlyRecordSet(_SQL_Str)
        SCResultCount += QcNumberOfEntityScenarioProperties("Reservoir", ParentModel.Reservoirs.Count, RS.RecordCount)
        If Not RS.EOF Then
            RS.MoveFirst()
            Do While Not RS.EOF
                Try
                    ReservoirPropsFoundFromName(RemoveDBNullsFromString(RS.Fields("Reservoir").Value)).ReadPropertiesFromRecordSet(RS)
                Catch ex As Exception
                    SCResultCount += 1
                    ErrorsFromCoreApp(False, ex)
                End Try
                RS.MoveNext()
            Loop
        End If
        RS.Close()

        ' network properties are now handled by the Network class
        SCResultCount = SCResultCount + SetUpNetworksFromDbRun(DbRunToOpen)

        ' NODES - now stored against Nodes
        SCResultCount = SCResultCount + SetUpNodesFromDbRun(DbRunToOpen)

        ' The adjustable tables for this run are loaded here and disposed just after the well
        ' rows, so the table is only available while wells are being read.
        GetDataTableOfAllAdjustableTables()

        '
        ' now do WellProps
        _SQL_Str = "SELECT * FROM GUIWells WHERE  Run = '" & Replace(DbRunToOpen.ID, "'", "''") & "'"

        RS = DbRunToOpen.Database.OpenReadOnlyRecordSet(_SQL_Str)
        SCResultCount += QcNumberOfEntityScenarioProperties("WellElement", ParentModel.WellElements.Count, RS.RecordCount)
        If Not RS.EOF Then
            RS.MoveFirst()
            Do While Not RS.EOF
                Try
                    WellPropertiesFoundFromName(RemoveDBNullsFromString(RS.Fields("Well").Value)).ReadPropertiesFromRecordSet(RS)
                Catch ex As Exception
                    SCResultCount += 1
                    ErrorsFromCoreApp(False, ex)
                End Try
                RS.MoveNext()
            Loop
        End If
        RS.Close()

        ' This releases the table loaded above; DataTableOfAllAdjustableTables returns Nothing
        ' again from here on.
        DisposeOfDataTableOfAllAdjustableTables()

        ' now do PlannedChangeProps
        _SQL_Str = "SELECT * FROM GUIPlannedChanges WHERE  Run = '" & Replace(DbRunToOpen.ID, "'", "''") & "'"
        RS = DbRunToOpen.Database.OpenReadOnlyRecordSet(_SQL_Str)
        SCResultCount = SCResultCount + QcNumberOfEntityScenarioProperties("PlannedChange", ParentModel.PlannedChanges.Count, RS.RecordCount)
        If Not RS.EOF Then
            RS.MoveFirst()
            Do While Not RS.EOF
                Try
                    PlannedChangePropsFoundFromName(RemoveDBNullsFromString(RS.Fields("NameOfChange").Value)).ReadPropertiesFromRecordSet(RS)
                Catch ex As Exception
                    SCResultCount += 1
                    ErrorsFromCoreApp(False, ex)
                End Try
                RS.MoveNext()
            Loop
        End If
        RS.Close()
        ' then do CurbProperties
        RS = Entity.GetRecordSetOfAllEntitiesOfGivenTypeForRun(DbRunToOpen, GetType(CurbProperties))
        SCResultCount += QcNumberOfEntityScenarioProperties("Curb", ParentModel.Curbs.Count, RS.RecordCount)
        If Not RS.EOF Then
            RS.MoveFirst()
            Do While Not RS.EOF
                Try
                    CurbPropsFoundFromName(RemoveDBNullsFromString(RS.Fields("Name").Value)).ReadPropertiesFromRecordSet(RS)
                Catch ex As Exception
                    SCResultCount += 1
                    ErrorsFromCoreApp(False, ex)
                End Try
                RS.MoveNext()
            Loop
        End If
        RS.Close()

        ' now do RecurrentPayment
        _SQL_Str = "SELECT * FROM RecurrentPayments WHERE  Run = '" & Replace(DbRunToOpen.ID, "'", "''") & "'"
        RS = DbRunToOpen.Database.OpenReadOnlyRecordSet(_SQL_Str)
        SCResultCount = SCResultCount + QcNumberOfEntityScenarioProperties("RecurrentPayment", ParentModel.RecurrentPayments.Count, RS.RecordCount)
        If Not RS.EOF Then
            RS.MoveFirst()
            Do While Not RS.EOF
                Try
                    ' Here the name goes through CStr instead of RemoveDBNullsFromString. The
                    ' lookup used for curbs, inter-tank flows, connectors and recurrent payments
                    ' has no Nothing check, so an unmatched name throws inside the lookup itself;
                    ' either way the Catch counts it once.
                    RecurrentPaymentPropsFoundFromName(CStr(RS.Fields("PaymentName").Value)).ReadPropertiesFromRecordSet(RS)
                Catch ex As Exception
                    SCResultCount += 1
                    ErrorsFromCoreApp(False, ex)
                End Try
                RS.MoveNext()
            Loop
        End If
        RS.Close()

        _SQL_Str = "SELECT * FROM WorkSequences  WHERE  Run = '" & Replace(DbRunToOpen.ID, "'", "''") & "'"
        RS = DbRunToOpen.Database.OpenReadOnlyRecordSet(_SQL_Str)
        SCResultCount = SCResultCount + QcNumberOfEntityScenarioProperties("WorkSequence", ParentModel.WorkSequences.Count, RS.RecordCount)
        If Not RS.EOF Then
            RS.MoveFirst()
            Do While Not RS.EOF
                Try
                    WorkSequencePropsFoundFromName(CStr(RS.Fields("WorkSequenceName").Value)).ReadPropertiesFromRecordSet(RS)
                Catch ex As Exception
                    SCResultCount += 1
                    ErrorsFromCoreApp(False, ex)
                End Try
                RS.MoveNext()
            Loop
        End If
        RS.Close()
        RS = Nothing

        ' now do InterTankFlowProperties
        RS = Entity.GetRecordSetOfAllEntitiesOfGivenTypeForRun(DbRunToOpen, GetType(InterTankFlowProperties))
        SCResultCount = SCResultCount + QcNumberOfEntityScenarioProperties("InterTankFlow", ParentModel.InterTankFlows.Count, RS.RecordCount)
        If Not RS.EOF Then
            RS.MoveFirst()
            Do While Not RS.EOF
                Try
                    InterTankFlowPropsFoundFromName(RemoveDBNullsFromString(RS.Fields("Name").Value)).ReadPropertiesFromRecordSet(RS)
                Catch ex As Exception
                    SCResultCount += 1
                    ErrorsFromCoreApp(False, ex)
                End Try
                RS.MoveNext()
            Loop
        End If
        RS.Close()
        ' and ConnectorProperties
        RS = Entity.GetRecordSetOfAllEntitiesOfGivenTypeForRun(DbRunToOpen, GetType(ConnectorProperties))
        SCResultCount = SCResultCount + QcNumberOfEntityScenarioProperties("Connector", ParentModel.Connectors.Count, RS.RecordCount)
        If Not RS.EOF Then
            RS.MoveFirst()
            Do While Not RS.EOF
                Try
                    ConnectorPropsFoundFromName(RemoveDBNullsFromString(RS.Fields("Name").Value)).ReadPropertiesFromRecordSet(RS)
                Catch ex As Exception
                    SCResultCount += 1
                    ErrorsFromCoreApp(False, ex)
                End Try
                RS.MoveNext()
            Loop
        End If
        RS.Close()

        ' Networks and nodes were counted through their helper functions, so their errors are part
        ' of this total too.
        Return SCResultCount
    End Function

    ''' <summary>
    ''' Same read-and-count pattern as the entity sections above, but the total is returned for the
    ''' caller to add.
    ''' </summary>
    Private Function SetUpNetworksFromDbRun(DbRun As DatabaseRun) As Integer
        Dim SQLstr As String = "SELECT * FROM GUINetworks WHERE  Run = '" & Replace(DbRun.ID, "'", "''") & "'"
        Dim RS As FutureRecordSet = DbRun.Database.OpenReadOnlyRecordSet(SQLstr)
        Dim ErrCount As Integer
        ErrCount = ErrCount + QcNumberOfEntityScenarioProperties("Network", ParentModel.Networks.Count, RS.RecordCount)
        If Not RS.EOF Then
            RS.MoveFirst()
            Do While Not RS.EOF
                Try
                    NetworkPropsFoundFromName(RS.Fields("Network").Value).ReadPropertiesFromRecordSet(RS)
                Catch ex As Exception
                    ErrCount += 1
                    ErrorsFromCoreApp(False, ex)
                End Try
                RS.MoveNext()
            Loop
        End If
        RS.Close()
        Return ErrCount
    End Function

    Private Function SetUpNodesFromDbRun(DbRunToOpen As DatabaseRun) As Integer
        ' Node rows are read in ConstructionOrder, so rows are applied in that order instead of
        ' the database's default order.
        Dim SQLstr As String = "SELECT * FROM GUIPlatforms WHERE  Run = '" & Replace(DbRunToOpen.ID, "'", "''") & "' ORDER BY ConstructionOrder"

        Dim RS As FutureRecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(SQLstr)
        Dim ErrCount As Integer
        ' Only non-base nodes are compared against the row count.
        ErrCount = ErrCount + QcNumberOfEntityScenarioProperties("Node", ParentModel.NonBaseNodes.Count, RS.RecordCount)
        If Not RS.EOF Then
            RS.MoveFirst()
            Do While Not RS.EOF
                Try
                    ' Looks nodes up on the model directly and then indexes by this scenario,
                    ' instead of using NodePropsFoundFromName.
                    Dim ThisEntity As EntityInModel = ParentModel.NodeFoundFromName(RS.Fields("Node").Value, False)
                    Dim ThisEntityInScenario As EntityInScenario = ThisEntity(Me)
                    ThisEntityInScenario.ReadPropertiesFromRecordSet(RS)
                Catch ex As Exception
                    ErrCount += 1
                    ErrorsFromCoreApp(False, ex)
                End Try
                RS.MoveNext()
            Loop
        End If
        RS.Close()
        Return ErrCount
    End Function
#End Region
    Private m_ScenarioName As String
    ''' <summary>
    ''' Setting the name trims it first, so "  High " is stored as "High". It throws if the name is
    ''' blank, if another scenario in the same model already uses it, or, unless OmitChecks is set,
    ''' if a forecast uses it. A detached scenario skips the uniqueness checks.
    ''' </summary>
    Public Property ScenarioName() As String
        Get
            Return m_ScenarioName
        End Get
        Set(value As String)
            value = Trim(value)
            If value = "" Then Throw New ApplicationException("The scenario name cannot be blank")
            If ParentModel IsNot Nothing Then
                For Each sc As Scenario In ParentModel.Scenarios
                    If (sc IsNot Me) Then
                        If (sc.ScenarioName = value) Then Throw New ApplicationException("The scenario name '" & value & "' is already in use")
                    End If
                Next
                If ParentModel.OmitChecks = False Then
                    For Each _forecast As ForecastDefinition In ParentModel.ForecastDefinitions
                        If _forecast.Name = value Then
                            Throw New ApplicationException("The Scenario name '" & value & "' is already being used by a Forecast")
                        End If
                    Next
                End If
            End If
            m_ScenarioName = value
        End Set
    End Property

    Public Overrides ReadOnly Property RunType() As DatabaseRun.RunTypes
        Get
            Return DatabaseRun.RunTypes.Scenario
        End Get
    End Property

    Public Overrides ReadOnly Property RunTypeAsString() As String
        Get
            Return "Scenario"
        End Get
    End Property
    ''' <summary>
    ''' With a parent model the full name is the model name and the scenario name joined by an
    ''' underscore; for example, model "Field" and scenario "High" give "Field_High".
    ''' </summary>
    Public Overrides ReadOnly Property Name_ReadOnly() As String
        Get
            If ParentModel IsNot Nothing Then
                Return ParentModel.Name & "_" & ScenarioName
            Else
                Return ScenarioName
            End If
        End Get
    End Property
    Public Overrides ReadOnly Property FolderID() As String
        Get
            Return ParentModel.FolderID
        End Get
    End Property

    ''' <summary>
    ''' The getter prefers the parent model's value. The locally set value is returned only when the
    ''' scenario has no parent.
    ''' </summary>
    Public Overrides Property AdjTableLinearInterpolationInLiquid() As Boolean
        Get
            If ParentModel IsNot Nothing Then
                Return ParentModel.AdjTableLinearInterpolationInLiquid
            End If
            Return Me.m_AdjTableLinearInterpolationInLiquid
        End Get
        Set(value As Boolean)
            Me.m_AdjTableLinearInterpolationInLiquid = value
        End Set
    End Property

    ''' <summary>
    ''' Unless the model itself is closing, the last remaining scenario cannot be deleted. During
    ''' model closing every scenario may go, and then ActiveScenario ends up as Nothing.
    ''' </summary>
    Public Overrides Sub Delete()
        If ParentModel.IsClosing = False Then
            If ParentModel.Scenarios.Count = 1 Then
                Throw New FUTUREException("At least one Scenario needs to exist.")
            End If
        End If
        m_IsClosing = True
        ' Removing from the list before choosing a replacement means Scenarios(0) below is always
        ' a different scenario.
        ParentModel.Scenarios.Remove(Me)
        ' execute event code
        ParentModel.RaiseScenariosEdited(New FUTURESEventArgs(Me))

        If ParentModel.ActiveScenario Is Me Then
            If ParentModel.Scenarios.Count > 0 Then
                ParentModel.ActiveScenario = ParentModel.Scenarios(0)
            Else
                ParentModel.ActiveScenario = Nothing
            End If
        End If
        If ParentModel.IsClosing = False Then
            ' we need to do two things here
            ' send a message to the user
            ' set any forecasts that might use this scenario to use a different one
            Dim ListOfForecasts As New List(Of ForecastDefinition)
            For Each fc As ForecastDefinition In ParentModel.ForecastDefinitions
                ' Forecasts that pointed at this scenario are moved to the first remaining
                ' scenario, and the user is told which forecasts were moved.
                If (fc.ScenarioRun Is Me) Then
                    If ParentModel.Scenarios.Count > 0 Then
                        fc.ScenarioRun = ParentModel.Scenarios(0)
                        ListOfForecasts.Add(fc)
                    End If
                End If
            Next
            If ListOfForecasts.Count = 1 Then
                FUTUREApplication.RaiseMessage("Forecast '" & ListOfForecasts(0).Name & "' was reset to scenario '" & ParentModel.Scenarios(0).ScenarioName & "'", FTR_MessageIcon.None)
            ElseIf ListOfForecasts.Count > 1 Then
                Dim message As String = "The following Forecasts were reset to Scenario '" & ParentModel.Scenarios(0).ScenarioName & "'" & Environment.NewLine
                For Each fc As ForecastDefinition In ListOfForecasts
                    message &= Environment.NewLine & fc.Name
                Next
                FUTUREApplication.RaiseMessage(message, FTR_MessageIcon.None)
            End If
        End If
        ' remove it from every collection of scenario entities in a entity in model
        For Each ModelEntity As EntityInModel In ParentModel.GetAllModelEntitiesThatUseScenarioProperties
            For Each ScenarioEntity As EntityInScenario In ModelEntity.ScenarioEntities
                If ScenarioEntity.ParentScenario Is Me Then
                    ScenarioEntity.Delete()
                    ModelEntity.ScenarioEntities.Remove(ScenarioEntity)
                    Exit For
                End If
            Next
        Next
        Dim oldModel As Model = ParentModel
        ' From here on ParentModel is Nothing, so the properties in this class that read through
        ' it (Database, dates, permissions and so on) cannot be used for this scenario any more.
        m_ParentModel = Nothing
        ' execute event code
        If oldModel IsNot Nothing Then
            If Not oldModel.IsClosing Then
                oldModel.RaiseScenariosEdited(New FUTURESEventArgs(oldModel))
            End If
        End If
        MyBase.Delete()
    End Sub

    ''' <summary>
    ''' Missing fields fall back to "Base", editable, and NaN probabilities. The name goes through
    ''' the ScenarioName setter, so a name that duplicates another scenario in the model throws
    ''' here.
    ''' </summary>
    Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet)
        MyBase.ReadPropertiesFromRecordSet(RS)
        Me.ScenarioName = RemoveDBNullsFromString(RS.Fields("ScenarioName").Value, "Base")
        Me.IsEditable = RemoveDBNullsFromBoolean(RS.Fields("ScenarioIsEditable").Value, True)
        ' Setting DurationsProbability does not flag any refit; only the rates and reserves
        ' setters do that.
        Me.DurationsProbability = RemoveDBNulls(RS.Fields("DurationsProbability").Value, Double.NaN)
        Me.RatesProbability = RemoveDBNulls(RS.Fields("RatesProbability").Value, Double.NaN) ' this will automatically call me.SetAllDeclineAutoFitsToNeedRefreshing
        Me.ReservesProbability = RemoveDBNulls(RS.Fields("ReservesProbability").Value, Double.NaN)
    End Sub

    ''' <summary>
    ''' Adds the scenario-specific fields to the shared insertion object, then hands it to the base
    ''' class, which writes the common run fields into the same statement.
    ''' </summary>
    Friend Overrides Sub WritePropertiesToDatabase(ByVal ID As String, Optional ByVal RunNameToBeUsedInDB As String = "", Optional ByVal FolderIDtoUse As String = "", Optional ByVal xINSERTstr As SqlInsertion = Nothing)
        If xINSERTstr Is Nothing Then xINSERTstr = New SqlInsertion(Database)
        xINSERTstr.AddField("ScenarioName", Me.ScenarioName, FutureDataType.ftString)
        xINSERTstr.AddField("ScenarioIsEditable", Me.IsEditable, FutureDataType.ftBoolean)
        xINSERTstr.AddField("ParentRun", Me.ParentModel.ID, FutureDataType.ftString)
        xINSERTstr.AddField("IndexNumber", Me.Index, FutureDataType.ftInteger)
        ' The size estimate is the well count times the per-well size; for example, 200 wells at
        ' 0.05 MB each gives 10.
        xINSERTstr.AddField("Size_MB", Me.ParentModel.WellElements.Count * Me.Database.SizePerWell_MB, FutureDataType.ftdouble)
        xINSERTstr.AddField("DurationsProbability", Me.DurationsProbability, FutureDataType.ftdouble)
        xINSERTstr.AddField("RatesProbability", Me.RatesProbability, FutureDataType.ftdouble)
        xINSERTstr.AddField("ReservesProbability", Me.ReservesProbability, FutureDataType.ftdouble)
        MyBase.WritePropertiesToDatabase(ID, RunNameToBeUsedInDB, FolderIDtoUse, xINSERTstr)
    End Sub

    ''' <summary>
    ''' Returns the lowest lift gas cost among this scenario's reservoir settings, for example 2.0
    ''' from costs 3.5 and 2.0. With no reservoirs it returns Double.MaxValue.
    ''' </summary>
    Public ReadOnly Property LiftGasCostMinimum As Double
        Get
            Dim LowerSoFar As Double = Double.MaxValue
            For Each resv As ReservoirProperties In ParentModel.Reservoirs.Select(Function(r) r(Me))
                Dim thisCost As Double = resv.LiftGasCost
                If LowerSoFar > thisCost Then LowerSoFar = thisCost
            Next
            Return LowerSoFar
        End Get
    End Property

    Public ReadOnly Property IsActiveScenario As Boolean
        Get
            If ParentModel.ActiveScenario Is Me Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property ParentModel() As Model
        Get
            Return m_ParentModel
        End Get
    End Property

    Public Overrides ReadOnly Property DateCreated As Date
        Get
            Return ParentModel.DateCreated
        End Get
    End Property

    ''' <summary>
    ''' Position in the parent model's scenario list, or -1 when the scenario is detached; it is
    ''' also written as IndexNumber.
    ''' </summary>
    Public ReadOnly Property Index() As Integer
        Get
            If ParentModel IsNot Nothing Then
                Return ParentModel.Scenarios.IndexOf(Me)
            End If
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' The range is checked against the count while this scenario is still in the list. It is then
    ''' removed and re-inserted. For example, with three scenarios, moving index 0 to 2 leaves a
    ''' list of two after the removal, so 2 is not less than the count and the scenario is appended
    ''' at the end.
    ''' </summary>
    Public Sub SetIndex(value As Integer)
        If ParentModel IsNot Nothing Then
            If (value < 0) OrElse (value > ParentModel.Scenarios.Count - 1) Then Throw New ApplicationException("Program error. FUTURES is trying to set scenario '" & Name_ReadOnly & " to an index number of " & value)
            If ParentModel.Scenarios.Contains(Me) Then
                ParentModel.Scenarios.Remove(Me)
            Else
                Throw New ApplicationException("Scenario '" & ScenarioName & "' does not belong in run '" & ParentModel.Name & "'.")
            End If
            If value < ParentModel.Scenarios.Count Then
                ParentModel.Scenarios.Insert(value, Me)
            Else
                ParentModel.Scenarios.Add(Me)
            End If
        End If
    End Sub

    Friend SourceScenarioUsedInCurrentCopyToMe As Scenario
    Friend NameOfPreferredSourceScenarioForCopyToMe As String

    ''' <summary>
    ''' Defaults to editable; ReadPropertiesFromRecordSet overwrites it from ScenarioIsEditable.
    ''' </summary>
    Public IsEditable As Boolean = True

    Private m_DataTableOfAllAdjustableTables As System.Data.DataTable
    Private m_LockOnGettingDTofAllProfiles As Object = New Object
    Public ReadOnly Property DataTableOfAllAdjustableTables As System.Data.DataTable
        Get
            Return m_DataTableOfAllAdjustableTables
        End Get
    End Property
    ''' <summary>
    ''' Loads every adjustable-table row of this run, sorted by Name and then X, into one DataTable
    ''' held until DisposeOfDataTableOfAllAdjustableTables is called.
    ''' </summary>
    Friend Sub GetDataTableOfAllAdjustableTables()
        Dim _SQL_str = "SELECT * FROM AdjustableTables WHERE Run = '" & Replace(ID, "'", "''") & "' ORDER BY Name, X"
        m_DataTableOfAllAdjustableTables = Database.OpenDataTable(_SQL_str, Nothing)
    End Sub
    ''' <summary>
    ''' Must follow GetDataTableOfAllAdjustableTables, because it calls Dispose on the held table.
    ''' </summary>
    Friend Sub DisposeOfDataTableOfAllAdjustableTables()
        m_DataTableOfAllAdjustableTables.Dispose()
        m_DataTableOfAllAdjustableTables = Nothing
    End Sub

    ''' <summary>
    ''' This and the overrides below keep no value of their own; each reads the parent model's value
    ''' on every access, so changes to the model show up at once, and each requires ParentModel to
    ''' be set.
    ''' </summary>
    Public Overrides ReadOnly Property Database As FUTUREDatabase
        Get
            Return ParentModel.Database
        End Get
    End Property

    Public Overrides ReadOnly Property ReadPermissionRule As DatabaseItem.RunPermissionRules
        Get
            Return ParentModel.ReadPermissionRule
        End Get
    End Property

    Public Overrides ReadOnly Property WritePermissionRule As DatabaseItem.RunPermissionRules
        Get
            Return ParentModel.WritePermissionRule
        End Get
    End Property

    Public Overrides ReadOnly Property UsersWithReadPermission As System.Collections.Specialized.StringCollection
        Get
            Return ParentModel.UsersWithReadPermission
        End Get
    End Property
    Public Overrides ReadOnly Property UsersWithWritePermission As System.Collections.Specialized.StringCollection
        Get
            Return ParentModel.UsersWithWritePermission
        End Get
    End Property
    Public Overrides ReadOnly Property ShowWellTestsInDeclineCharts As Boolean
        Get
            Return ParentModel.ShowWellTestsInDeclineCharts
        End Get
    End Property
    Public Overrides ReadOnly Property DisableInteractiveDecline_b As Boolean
        Get
            Return ParentModel.DisableInteractiveDecline_b
        End Get
    End Property
    Public Overrides ReadOnly Property UseExactDatesForNewWellsEtc As Boolean
        Get
            Return ParentModel.UseExactDatesForNewWellsEtc
        End Get
    End Property
    Public Overrides ReadOnly Property UseProdPerCalDayInDeclineChart As Boolean
        Get
            Return ParentModel.UseProdPerCalDayInDeclineChart
        End Get
    End Property
    Public Overrides ReadOnly Property TrackOilAndGasComposition As Boolean
        Get
            Return ParentModel.TrackOilAndGasComposition
        End Get
    End Property
    Public Overrides ReadOnly Property StartDate() As Date
        Get
            Return ParentModel.StartDate
        End Get
    End Property
    Public Overrides ReadOnly Property EndDate As Date
        Get
            Return ParentModel.EndDate
        End Get
    End Property
    Public Overrides ReadOnly Property CurrencyString As String
        Get
            Return ParentModel.CurrencyString
        End Get
    End Property
    Public Overrides ReadOnly Property Units As String
        Get
            Return ParentModel.Units
        End Get
    End Property
    Public Overrides ReadOnly Property CashFlows As List(Of String)
        Get
            Return ParentModel.CashFlows
        End Get
    End Property
    Public Overrides ReadOnly Property Currencies As List(Of String)
        Get
            Return ParentModel.Currencies
        End Get
    End Property

    ''' <summary>
    ''' Collects the scenario settings that can still be given work, by item type. A well qualifies
    ''' only if it has no implementation work and no activity group, had no historical production at
    ''' run start, and has a status of 9 or more. Changes and curbs need no work and no group, and
    ''' groups need no work. An item type not listed here yields an empty list.
    ''' </summary>
    Public Function GetAllActivityBasePropertiesEligibleForWorkSequence(ByVal ForItemType As WorkItem.WorkItemTypes) As List(Of ActivityBaseProperties)
        Dim EligibleList As New List(Of ActivityBaseProperties)
        Select Case ForItemType
            Case WorkItem.WorkItemTypes.Well
                For Each ThisReservoir As Reservoir In ParentModel.Reservoirs
                    For Each ThisWell As Well In ThisReservoir.WellSegments
                        Dim ThisWellProps As WellProperties = CType(ThisWell(Me), WellProperties)
                        ' Because And does not short-circuit, all four conditions are evaluated
                        ' for every well.
                        If ThisWellProps.ImplementationWork Is Nothing And ThisWell.ActivityGroup Is Nothing And Not ThisWell.HistoricalProductionExistsAtRunStart And ThisWellProps.Status >= 9 Then
                            EligibleList.Add(ThisWellProps)
                        End If
                    Next
                Next
            Case WorkItem.WorkItemTypes.Change
                For Each ThisChange As PlannedChange In ParentModel.PlannedChanges
                    Dim ThisChangeProps As PlannedChangeProperties = CType(ThisChange(Me), PlannedChangeProperties)
                    If ThisChangeProps.ImplementationWork Is Nothing And ThisChange.ActivityGroup Is Nothing Then
                        EligibleList.Add(ThisChangeProps)
                    End If
                Next
            Case WorkItem.WorkItemTypes.Curb
                For Each ThisCurb As Curb In ParentModel.Curbs
                    Dim ThisCurbProps As CurbProperties = CType(ThisCurb(Me), CurbProperties)
                    If ThisCurbProps.ImplementationWork Is Nothing And ThisCurb.ActivityGroup Is Nothing Then
                        EligibleList.Add(ThisCurbProps)
                    End If
                Next
            Case WorkItem.WorkItemTypes.ActivityGroup
                For Each ThisGroup As ActivityGroup In ParentModel.ActivityGroups
                    Dim ThisGroupProps As ActivityGroupProperties = CType(ThisGroup(Me), ActivityGroupProperties)
                    If ThisGroupProps.ImplementationWork Is Nothing Then
                        EligibleList.Add(ThisGroupProps)
                    End If
                Next
        End Select
        Return EligibleList
    End Function

    ''' <summary>
    ''' Returns the first item, in the model's order, whose IsAssignableToWorkSequence is true, or
    ''' Nothing if none is.
    ''' </summary>
    Public Function GetSingleActivityPropertiesEligibleForWorkSequence(ByVal ForItemType As WorkItem.WorkItemTypes) As ActivityBaseProperties
        Select Case ForItemType
            Case WorkItem.WorkItemTypes.Well
                For Each ThisReservoir As Reservoir In ParentModel.Reservoirs
                    For Each ThisWell As Well In ThisReservoir.WellSegments
                        Dim ThisWellProps As WellProperties = CType(ThisWell(Me), WellProperties)
                        If ThisWellProps.IsAssignableToWorkSequence Then Return ThisWellProps
                    Next
                Next
            Case WorkItem.WorkItemTypes.Change
                For Each ThisChange As PlannedChange In ParentModel.PlannedChanges
                    Dim ThisChangeProps As PlannedChangeProperties = CType(ThisChange(Me), PlannedChangeProperties)
                    If ThisChangeProps.IsAssignableToWorkSequence Then Return ThisChangeProps
                Next
            Case WorkItem.WorkItemTypes.Curb
                For Each ThisCurb As Curb In ParentModel.Curbs
                    Dim ThisCurbProps As CurbProperties = CType(ThisCurb(Me), CurbProperties)
                    If ThisCurbProps.IsAssignableToWorkSequence Then Return ThisCurbProps
                Next
            Case WorkItem.WorkItemTypes.ActivityGroup
                For Each ThisGroup As ActivityGroup In ParentModel.ActivityGroups
                    Dim ThisGroupProps As ActivityGroupProperties = CType(ThisGroup(Me), ActivityGroupProperties)
                    If ThisGroupProps.IsAssignableToWorkSequence Then Return ThisGroupProps
                Next
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' This lookup has no Nothing check, so an unknown node name throws instead of returning
    ''' Nothing.
    ''' </summary>
    Public Function NodePropsFoundFromName(ByVal NameOfNode As String) As NodeProperties
        Return ParentModel.NodeFoundFromName(NameOfNode, False)(Me)
    End Function

    ''' <summary>
    ''' Each of these lookups finds the model entity by name and then indexes it by this scenario to
    ''' reach its scenario-side settings. The ones with a Nothing check return Nothing for an
    ''' unknown name.
    ''' </summary>
    Public Function ActivityBasePropertiesFoundFromName(ByVal NameOfActivity As String) As ActivityBaseProperties
        Dim ThisChg As ActivityBase = ParentModel.ActivityBaseFoundFromName(NameOfActivity)
        If ThisChg Is Nothing Then Return Nothing
        Return CType(ThisChg(Me), ActivityBaseProperties)
    End Function

    Public Function WellPropertiesFoundFromName(ByVal NameOfWellSegment As String) As WellProperties
        Dim ThisSegment As Well = ParentModel.WellSegmentFoundFromName(NameOfWellSegment)
        If ThisSegment Is Nothing Then Return Nothing
        Return CType(ThisSegment(Me), WellProperties)
    End Function

    Public Function ReservoirPropsFoundFromName(ByVal NameOfReservoir As String) As ReservoirProperties
        Dim ThisReservoir As Reservoir = ParentModel.ReservoirFoundFromName(NameOfReservoir)
        If ThisReservoir Is Nothing Then Return Nothing
        Return CType(ThisReservoir(Me), ReservoirProperties)
    End Function

    Public Function ActivityGroupPropsFoundFromName(ByVal NameOfActivityGroup As String) As ActivityGroupProperties
        Dim ThisActivityGroup As ActivityGroup = ParentModel.ActivityGroupFoundFromName(NameOfActivityGroup)
        If ThisActivityGroup Is Nothing Then Return Nothing
        Return CType(ThisActivityGroup(Me), ActivityGroupProperties)
    End Function

    Public Function NetworkPropsFoundFromName(ByVal NameOfNetwork As String) As NetworkProperties
        Dim ThisNetwork As Network = ParentModel.NetworkFoundFromName(NameOfNetwork)
        If ThisNetwork Is Nothing Then Return Nothing
        Return CType(ThisNetwork(Me), NetworkProperties)
    End Function

    Public Function WorkSequencePropsFoundFromName(ByVal NameOfWorkSequence As String) As WorkSequenceProperties
        Dim ThisWorkSequence As WorkSequence = ParentModel.WorkSequenceFoundFromName(NameOfWorkSequence)
        If ThisWorkSequence Is Nothing Then Return Nothing
        Return CType(ThisWorkSequence(Me), WorkSequenceProperties)
    End Function

    Public Function PlannedChangePropsFoundFromName(ByVal NameOfPlannedChange As String) As PlannedChangeProperties
        Dim ThisPlannedChange As PlannedChange = ParentModel.PlannedChangeFoundFromName(NameOfPlannedChange)
        If ThisPlannedChange Is Nothing Then Return Nothing
        Return CType(ThisPlannedChange(Me), PlannedChangeProperties)
    End Function

    ''' <summary>
    ''' Here, and in the next three lookups, an unknown name makes the indexing throw instead of
    ''' returning Nothing.
    ''' </summary>
    Public Function CurbPropsFoundFromName(ByVal NameOfCurb As String) As CurbProperties
        Dim ThisCurb As Curb = ParentModel.CurbFoundFromName(NameOfCurb)
        Return CType(ThisCurb(Me), CurbProperties)
    End Function

    Public Function InterTankFlowPropsFoundFromName(ByVal NameOfFlow As String) As InterTankFlowProperties
        Dim ThisFlow As InterTankFlow = ParentModel.InterTankFlowFoundFromName(NameOfFlow)
        Return CType(ThisFlow(Me), InterTankFlowProperties)
    End Function

    Public Function ConnectorPropsFoundFromName(ByVal NameOfConnector As String) As ConnectorProperties
        Dim ThisConnector As Connector = ParentModel.ConnectorFoundFromName(NameOfConnector)
        Return CType(ThisConnector(Me), ConnectorProperties)
    End Function

    Public Function RecurrentPaymentPropsFoundFromName(ByVal NameOfRecurrentPayment As String) As RecurrentPaymentProperties
        Dim ThisSegment As RecurrentPayment = ParentModel.RecurrentPaymentFoundFromName(NameOfRecurrentPayment)
        Return CType(ThisSegment(Me), RecurrentPaymentProperties)
    End Function
    Public Overridable Function HCFieldPropsFoundFromName(ByVal NameOfHCField As String) As HcFieldProperties
        Return CType(ParentModel.HCFieldFoundFromName(NameOfHCField)(Me), HcFieldProperties)
    End Function

#Region "Assign probability to Rates Durations and Reserves"
    ''' <summary>
    ''' NaN marks a probability that has not been set. The setters clamp values into the range 0 to
    ''' 1, so 1.3 is stored as 1.0 and -0.2 as 0.0, while NaN passes through because both
    ''' comparisons are false for it.
    ''' </summary>
    Private m_DurationsProbability As Double = Double.NaN
    Public Property DurationsProbability As Double
        Get
            Return m_DurationsProbability
        End Get
        Set(value As Double)
            If value < 0.0 Then value = 0.0
            If value > 1.0 Then value = 1.0
            m_DurationsProbability = value
        End Set
    End Property


    Private m_RatesProbability As Double = Double.NaN
    Public Property RatesProbability As Double
        Get
            Return m_RatesProbability
        End Get
        Set(value As Double)
            If value < 0.0 Then value = 0.0
            If value > 1.0 Then value = 1.0
            ' NaN never compares equal, so assigning NaN while the stored value is NaN still
            ' counts as a change and flags the refit.
            If m_RatesProbability <> value Then m_RatesProbability = value : SetAllDeclineAutoFitsToNeedRefreshing() ' we need to fit for Durations as well if Rates probability changes
        End Set
    End Property
    ''' <summary>
    ''' Only flags each well's production model; the fitting itself waits for
    ''' AutoFitAllDeclineIfNecessary.
    ''' </summary>
    Friend Sub SetAllDeclineAutoFitsToNeedRefreshing()
        For Each aw As Well In ParentModel.WellElements
            CType(aw(Me), WellProperties).ProductionModel.AutoFitWouldNeedRefreshing = True
        Next
    End Sub

    ''' <summary>
    ''' Refits only the wells whose production model decides a fit is needed, such as those flagged
    ''' by SetAllDeclineAutoFitsToNeedRefreshing.
    ''' </summary>
    Public Sub AutoFitAllDeclineIfNecessary()
        For Each aw As Well In ParentModel.WellElements
            CType(aw(Me), WellProperties).ProductionModel.AutoFitDeclinesNowIfNecessary()
        Next
    End Sub


    Private m_ReservesProbability As Double = Double.NaN
    Public Property ReservesProbability As Double
        Get
            Return m_ReservesProbability
        End Get
        Set(value As Double)
            If value < 0.0 Then value = 0.0
            If value > 1.0 Then value = 1.0
            If m_ReservesProbability <> value Then m_ReservesProbability = value : SetAllDeclineAutoFitsToNeedRefreshing()
        End Set
    End Property

#End Region

    Private m_ScenariosToMapTo As New List(Of String)
    ''' <summary>
    ''' Returns the internal list itself, so callers add and remove entries on it directly.
    ''' </summary>
    Public ReadOnly Property ScenariosToMapTo As List(Of String)
        Get
            Return m_ScenariosToMapTo
        End Get
    End Property
End Class
