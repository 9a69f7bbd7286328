''' <summary>
''' Represents one row of the Runs table: a Model, a Scenario, a Forecast or one of three spectre
''' kinds, each tied to rows in other run-keyed tables. ReadPropertiesFromRecordSet fills the
''' fields, and derived data such as entity lists, categorisations and production profiles is loaded
''' on first use and then cached. Forecast and Scenario runs pass many lookups (permissions, frozen
''' state, categorisations, well membership) up to their ParentRun, and operations such as rename,
''' copy, paste, delete, freeze and backup recurse through GetSubRuns. Background writes are tracked
''' by the DatePropsWriteComplete and DateProfilesWriteComplete columns: they hold a placeholder
''' date while a write is in progress, and callers poll PropertiesWriteCompleted or
''' ProfilesWriteCompleted before reading.
''' </summary>
Public Class DatabaseRun
    Inherits DatabaseItem
    Implements IProductionProfileSource


    ''' <summary>
    ''' Drops this run from the database-wide run dictionary by ID. The removed value is discarded,
    ''' and a run that is already absent is simply not removed.
    ''' </summary>
    Protected Overrides Sub RemoveFromParentDatabaseDictionary()
        Dim tempDatabaseRun As DatabaseRun
        Database.DatabaseRuns.TryRemove(Me.ID, tempDatabaseRun)
    End Sub

    ''' <summary>
    ''' A backup copy returns itself without a lookup. Otherwise the parent folder's run list is
    ''' refreshed and the run now holding this Name is returned, which can be a different object
    ''' from Me. If no run with the name exists any more, for example after a rename elsewhere, Me
    ''' is returned.
    ''' </summary>
    Public Overrides Function GetCurrentDbItemWithMyLongName() As DatabaseItem
        If IsBackupCopy Then Return Me
        ParentFolder.RefreshDbRuns()
        Dim ItemNow As DatabaseRun = ParentFolder.DatabaseRunFromName(Name)
        If ItemNow Is Nothing Then Return Me
        Return ItemNow
    End Function

    ''' <summary>
    ''' Format number from the DBformat column. It is compared with the Database.r… constants to
    ''' choose which tables and query shapes apply, for example in GetSubRuns, WellMembership,
    ''' EntitiesWithProfiles and DeleteFlowPressureData.
    ''' </summary>
    Private m_DBformat As Integer
    Public ReadOnly Property DBformat As Integer
        Get
            Return m_DBformat
        End Get
    End Property

    ''' <summary>
    ''' Parsed from the RunType text in ReadPropertiesFromRecordSet. Model is the container;
    ''' Scenario and Forecast are reached through ParentRun; the spectre kinds stand alone. Unknown
    ''' stays only until properties are read or are reset for a run not in the database.
    ''' </summary>
    Public Enum RunTypes
        Unknown
        Model
        Scenario
        Forecast
        Spectre
        HistoricalSpectre
        WellTestSpectre
    End Enum

    Private m_RunType As RunTypes = RunTypes.Unknown

    ''' <summary>
    ''' The ID comes from the ParentRun column. m_ParentRun caches the resolved object, and
    ''' m_ParentRunAlreadySearchedFor stops the lookup from being repeated when the ID resolves to
    ''' nothing, so an unknown parent costs only one query.
    ''' </summary>
    Private m_ParentRunID As String
    Private m_ParentRun As DatabaseRun
    Private m_ParentRunAlreadySearchedFor As Boolean

    Private m_ScenarioName As String = ""
    Private m_CaseName As String = ""
    Private m_ImpactsReported As Boolean = False

    Private m_ParentScenarioID As String
    ''' <summary>
    ''' Map from entity name to entity type text, filled once by EntitiesWithProfiles and then
    ''' reused for the life of the object, including when the result was empty.
    ''' </summary>
    Private m_EntitiesWithProfiles As SortedDictionary(Of String, String)
    Private m_EntitiesWithPayments As List(Of String)
    Private m_EntitiesWithFPR As List(Of String)
    Private m_HistoricalSpectreID As String
    Private m_WellTestSpectreID As String

    ''' <summary>
    ''' Profiles keyed by trimmed entity name. The dictionary is also the SyncLock object in
    ''' GetProductionProfile, so reads and inserts from different threads are serialised on it.
    ''' </summary>
    Private m_CacheOfProductionProfiles As New Dictionary(Of String, DatabaseProductionProfile)

    ''' <summary>
    ''' A value at or before the placeholder date means the write is still in progress. The
    ''' completion checks compare against a threshold one day later, so any real timestamp counts as
    ''' complete.
    ''' </summary>
    Private m_DatePropsWriteComplete As Date
    Private m_DateProfilesWriteComplete As Date

    ''' <summary>
    ''' Lock state read from the Runs row. Locked treats a lock as held only while the user name is
    ''' non-blank and the lock time is within LockDurationInDays.
    ''' </summary>
    Private m_IsBackupCopy As Boolean
    Private m_Frozen As Boolean
    Private m_ConfirmedFrozen As Boolean
    Private m_NameOfUserLockingRun As String
    Private m_DateTimeRunLocked As Date
    Private m_IDofSessionLockingRun As String

    Public DateOfApproval As Date
    Public DateOfConfirmation As Date
    Private m_DescriptionOfApproval As String
    Private m_ApprovedAndFrozenBy As String
    Private m_ConfirmedBy As String
    Private m_Source As String

    ''' <summary>
    ''' Category name to parent categorisation name, loaded only for Model runs. Forecast and
    ''' Scenario runs reach their Model's copy through FindCategorisationName.
    ''' </summary>
    Private m_CategorisationLookup As Dictionary(Of String, String)
    Private m_UseCompressedProfiles As Boolean
    Private m_Categorisations As List(Of String)
    ''' <summary>
    ''' Multiplier read from UdfFieldToMetricFactor. When the column is null it defaults to 1, which
    ''' leaves values unchanged.
    ''' </summary>
    Private m_UdfFieldToMetricFactor As Double = 1
    Private m_UdfType As UdfTypes = UdfTypes.Other
    Private m_UdfName As String

    ''' <summary>
    ''' Replaced on read by the reciprocal of KscfGasPerBoe, whose null default of 10 gives the same
    ''' 0.1 as this initial value.
    ''' </summary>
    Private m_BoePerKscfProdGas As Double = 0.1

    ''' <summary>
    ''' Built on first access. For a Model it loads every category of this run. For any other type
    ''' it stays an empty dictionary that is still cached, so the query is never retried. A Name
    ''' occurring twice for the run would make Add throw.
    ''' </summary>
    Private ReadOnly Property CategorisationLookup As Dictionary(Of String, String)
        Get
            If m_CategorisationLookup Is Nothing Then
                m_CategorisationLookup = New Dictionary(Of String, String)
                If RunType = RunTypes.Model Then
                    Dim sql As String = $"SELECT Name, ParentCategorisationName FROM Categories WHERE Run = '{ID}'"
                    Dim table As DataTable = Database.OpenDataTable(sql)
                    For Each row As DataRow In table.Rows
                        m_CategorisationLookup.Add(CStr(row("Name")), CStr(row("ParentCategorisationName")))
                    Next
                End If
            End If
            Return m_CategorisationLookup
        End Get
    End Property

    ''' <summary>
    ''' A run with a resolved ParentRun always returns the parent's list, so Forecasts and Scenarios
    ''' share their Model's categorisations. Otherwise the list is loaded once, in alphabetical
    ''' order by the SQL, and is empty for non-Model runs.
    ''' </summary>
    Public ReadOnly Property Categorisations As List(Of String)
        Get
            If ParentRun IsNot Nothing Then Return ParentRun.Categorisations
            If m_Categorisations Is Nothing Then
                m_Categorisations = New List(Of String)
                If RunType = RunTypes.Model Then
                    Dim sql As String = $"SELECT Name FROM Categorisations WHERE Run = '{ID}' ORDER BY NAME"
                    Dim table As DataTable = Database.OpenDataTable(sql)
                    For Each row As DataRow In table.Rows
                        m_Categorisations.Add(CStr(row("Name")))
                    Next
                    table.Dispose()
                End If
            End If
            Return m_Categorisations
        End Get
    End Property

    Public Overloads ReadOnly Property UdfFieldToMetricFactor As Double
        Get
            Return m_UdfFieldToMetricFactor
        End Get
    End Property

    Public Overloads ReadOnly Property UdfName As String
        Get
            Return m_UdfName
        End Get
    End Property

    Public Overloads ReadOnly Property UdfType As UdfTypes
        Get
            Return m_UdfType
        End Get
    End Property

    Public ReadOnly Property BoePerKscfProdGas As Double
        Get
            Return m_BoePerKscfProdGas
        End Get
    End Property

    Public ReadOnly Property ImpactsReported As Boolean
        Get
            Return m_ImpactsReported
        End Get
    End Property

    ''' <summary>
    ''' IsMetric is set from the RunUnits column; only the exact text "Metric" makes it true.
    ''' </summary>
    Private m_unitslabel As UnitsLabel = New UnitsLabel(False)

    'All units are expressed in database in terms of MBD io MMCD

    Friend NumberOfWells As Integer
    ''' <summary>
    ''' These counts, like NumberOfWells above, are copied from the Runs row. They are -999 when the
    ''' column is null, so -999 means not recorded rather than zero.
    ''' </summary>
    Friend NumberOfReservoirs As Integer
    Friend NumberOfNodes As Integer
    Friend NumberOfChanges As Integer
    Friend NumberOfCurbs As Integer
    Friend NumberOfProjects As Integer

    ''' <summary>
    ''' Forwards to the ParentRun when there is one, so only a Model, or a run whose parent can't be
    ''' found, consults its own lookup. Returns Nothing for a category name that isn't in the
    ''' lookup.
    ''' </summary>
    Friend Function FindCategorisationName(ForCategoryName As String) As String
        If ParentRun IsNot Nothing Then Return ParentRun.FindCategorisationName(ForCategoryName)
        Dim CategorisationName As String = Nothing
        CategorisationLookup.TryGetValue(ForCategoryName, CategorisationName)
        Return CategorisationName
    End Function

    ''' <summary>
    ''' Chooses between the ProfileArrays table (true) and the CumulativesandPressures table
    ''' (false). It is read from the Runs row, or set directly before WriteSpectrePropertiesToDB
    ''' when creating a spectre.
    ''' </summary>
    Public Property UseCompressedProfiles As Boolean
        Get
            Return m_UseCompressedProfiles
        End Get
        Set
            m_UseCompressedProfiles = value
        End Set
    End Property
    ''' <summary>
    ''' Table name used by callers building profile queries. It must match where the profiles were
    ''' written, or entity queries find nothing.
    ''' </summary>
    Public ReadOnly Property NameOfTableContainingProfiles() As String
        Get
            If UseCompressedProfiles Then Return "ProfileArrays" Else Return "CumulativesandPressures"
        End Get
    End Property

    ''' <summary>
    ''' Keeps the parent folder's in-memory run list in step when this run leaves or joins the
    ''' folder.
    ''' </summary>
    Protected Overrides Sub RemoveFromParentFolderCollection()
        ParentFolder.DbRuns.Remove(Me)
    End Sub
    Protected Overrides Sub AddToParentFolderCollection()
        ParentFolder.DbRuns.Add(Me)
    End Sub
    ''' <summary>
    ''' The base class is pointed at the Runs table, with "Run" as the ID column and "Author" as the
    ''' owner column; the generic item operations rely on these names.
    ''' </summary>
    Overrides ReadOnly Property MainTableSpecification As FUTUREDatabase.DatabaseTableSpecification
        Get
            Return Database.RunsMainTable
        End Get
    End Property
    Overrides ReadOnly Property NameOfIdField As String
        Get
            Return "Run"
        End Get
    End Property
    Overrides ReadOnly Property NameOfOwnerField As String
        Get
            Return "Author"
        End Get
    End Property

    ''' <summary>
    ''' Both dates start at the placeholder date until they are read from the database or set
    ''' explicitly.
    ''' </summary>
    Private m_EndDate As Date = #1/1/1900#

    Private m_StartDate As Date = #1/1/1900#

    Public ReadOnly Property EndDate As Date
        Get
            Return m_EndDate
        End Get
    End Property

    Public ReadOnly Property StartDate As Date
        Get
            Return m_StartDate
        End Get
    End Property

    ''' <summary>
    ''' Changes the in-memory value only; it reaches the database only through
    ''' WriteSpectrePropertiesToDB, which writes StartDate and EndDate.
    ''' </summary>
    Public Sub SetStartDate(DateToSet As Date)
        m_StartDate = DateToSet
    End Sub

    Public Sub SetEndDate(DateToSet As Date)
        m_EndDate = DateToSet
    End Sub

    Public ReadOnly Property Source As String
        Get
            Return m_Source
        End Get
    End Property

    ''' <summary>
    ''' Returns the cached profile for a trimmed entity name, or builds one. A cached profile that
    ''' has been marked deleted is evicted and rebuilt. A new profile that finds no stored data and
    ''' is not a Node is filled from its member wells: for a group G1 whose WellMembership yields W1
    ''' and W2 with share sets, the profile is populated from those two wells. The profile is cached
    ''' even when it is still empty, so later calls get the same object until it is deleted.
    ''' </summary>
    Public Function GetProductionProfile(EntityName As String) As DatabaseProductionProfile Implements IProductionProfileSource.GetProductionProfile
        EntityName = Trim(EntityName)
        ' The whole lookup-or-build sequence runs under the lock, so two threads asking for the
        ' same name can't both construct and Add it, which would throw on the duplicate key.
        SyncLock m_CacheOfProductionProfiles
            Dim profile As DatabaseProductionProfile = Nothing
            If m_CacheOfProductionProfiles.TryGetValue(EntityName, profile) Then
                If profile.IsDeleted Then
                    m_CacheOfProductionProfiles.Remove(EntityName)
                    profile = Nothing
                End If
            End If
            If profile Is Nothing Then
                profile = New DatabaseProductionProfile(Me, EntityName)
                ' Both sides are evaluated because And does not short-circuit, and NoDataFound is
                ' checked first. Nodes with no data are cached empty without trying well
                ' membership.
                If profile.NoDataFound And profile.EntityType <> "Node" Then
                    ' Spectre and HistoricalSpectre runs leave RatesCalculatedFromCumulatives as
                    ' constructed; all other run types switch it off before aggregating member
                    ' wells.
                    If Not (RunType = RunTypes.HistoricalSpectre Or RunType = RunTypes.Spectre) Then
                        'Could be a node which is a wellMember of a group (but the profile may be stored for the group, not for the well)
                        profile.RatesCalculatedFromCumulatives = False
                    End If
                    Dim wellMembers As List(Of ItemWeightPair(Of String)) = WellMembership(EntityName)
                    ' An empty membership list leaves the profile with no data; it is still added
                    ' to the cache below.
                    If wellMembers.Count > 0 Then profile.PopulateFromListOfEntityNames(wellMembers)
                End If
                m_CacheOfProductionProfiles.Add(EntityName, profile)
            End If
            Return profile
        End SyncLock
    End Function

    ''' <summary>
    ''' Builds a fresh dictionary of every compressed profile of this run, one per ProfileArrays row
    ''' in name order, constructing each profile from the current record. It neither reads nor fills
    ''' m_CacheOfProductionProfiles. Two rows with the same Name for the run would make Add throw.
    ''' </summary>
    Friend Function GetAllDatabaseProductionProfiles() As Dictionary(Of String, DatabaseProductionProfile)
        If Not UseCompressedProfiles Then Throw New NotImplementedException("Code section should not be used for uncompressed profiles. Please contact support - tel 555-0100 or email support@vendor.example. ")
        Dim newDictionary As New Dictionary(Of String, DatabaseProductionProfile)
        Dim sql As String = "SELECT * FROM ProfileArrays WHERE Run = '" & ID & "' ORDER BY Name"
        Dim rs As FutureRecordSet = Database.OpenReadOnlyRecordSet(sql)
        Do While Not rs.EOF
            Dim entityName As String = CStr(rs.Fields("Name").Value)
            Dim profile As New DatabaseProductionProfile(Me, rs)
            newDictionary.Add(entityName, profile)
            rs.MoveNext()
        Loop
        rs.Close()
        Return newDictionary
    End Function

    ''' <summary>
    ''' When the database does not use background SQL threads, the Runs row is treated as already
    ''' written. Otherwise the row count for the ID decides, so the result is true only once a
    ''' background insert has landed.
    ''' </summary>
    Public Shared Function EntryInRunsTableCompleted(InDatabase As FUTUREDatabase, IdOfRun As String) As Boolean
        If InDatabase.BackgroundSqlThreadsToBeUsed = False Then Return True
        Dim sql As String = $"SELECT Count(Run) as CountOfRun FROM Runs WHERE Run = '{IdOfRun}'"
        Dim table As System.Data.DataTable = InDatabase.OpenDataTable(sql)
        Dim countOfRecords As Integer = table.Rows(0).Item(0)
        If countOfRecords > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Scenario runs take their parent Model's answer, so they need a resolvable ParentRun.
    ''' Non-Model types are always complete. A Model first checks its cached date, then rereads the
    ''' whole Runs row and checks again. That reread refreshes every field of this object as a side
    ''' effect.
    ''' </summary>
    Public ReadOnly Property PropertiesWriteCompleted As Boolean
        Get
            If Database.BackgroundSqlThreadsToBeUsed = False Then
                Return True
            ElseIf RunType = RunTypes.Scenario Then
                Return ParentRun.PropertiesWriteCompleted
            ElseIf RunType <> RunTypes.Model Then
                Return True
            ElseIf m_DatePropsWriteComplete > #1/2/1900# Then
                Return True
            Else
                ReadRunProperties()
                If m_DatePropsWriteComplete > #1/2/1900# Then Return True Else Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' A Model is complete only when each of its Forecast sub-runs is complete; a Model with no
    ''' forecasts is complete. Scenarios are always complete. Other runs check the cached date, then
    ''' treat a run last modified over an hour ago as complete: a forecast modified 90 minutes ago
    ''' with the placeholder date returns true without a query. Only after both checks fail is the
    ''' row reread.
    ''' </summary>
    Public ReadOnly Property ProfilesWriteCompleted As Boolean
        Get
            If Database.BackgroundSqlThreadsToBeUsed = False Then
                Return True
            ElseIf RunType = RunTypes.Model Then
                For Each subR As DatabaseRun In GetSubRuns()
                    If subR.RunType = RunTypes.Forecast Then
                        If subR.ProfilesWriteCompleted = False Then Return False
                    End If
                Next
                Return True
            ElseIf RunType = RunTypes.Scenario Then
                Return True
            ElseIf m_DateProfilesWriteComplete > #1/2/1900# Then
                Return True
            ElseIf Now.Subtract(DateLastModified).TotalHours > 1 Then
                Return True
            Else
                ReadRunProperties()
                If m_DateProfilesWriteComplete > #1/2/1900# Then Return True Else Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Scenario runs use their own ID. Forecasts last modified before a fixed cut-off date use the
    ''' parent run's ID, and later ones use ParentScenarioId. All other types return an empty
    ''' string.
    ''' </summary>
    Public ReadOnly Property DataRunID As String
        Get
            Select Case RunType
                Case RunTypes.Scenario
                    Return ID
                Case RunTypes.Forecast
                    If DateLastModified < #2/3/2012# Then
                        Return ParentRunID
                    Else
                        Return ParentScenarioId
                    End If
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Model runs are the top run themselves; Scenario and Forecast runs point to their parent;
    ''' spectres and Unknown runs return an empty string.
    ''' </summary>
    Public ReadOnly Property TopRunID As String
        Get
            Select Case RunType
                Case RunTypes.Model
                    Return ID
                Case RunTypes.Scenario, RunTypes.Forecast
                    Return ParentRunID
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    Public Overloads ReadOnly Property ScenarioName As String
        Get
            Return m_ScenarioName
        End Get
    End Property

    Public Overloads ReadOnly Property CaseName As String Implements IProductionProfileSource.CaseName
        Get
            Return m_CaseName
        End Get
    End Property

    Public ReadOnly Property UnitLabels() As UnitsLabel
        Get
            Return m_unitslabel
        End Get
    End Property

    ''' <summary>
    ''' The setter writes the database first and only then updates memory. It clears both the cached
    ''' parent and the searched flag so that the next ParentRun access resolves the new ID instead
    ''' of returning the old object.
    ''' </summary>
    Public Property ParentRunID As String
        Get
            Return m_ParentRunID
        End Get
        Set(value As String)
            Dim sql As String = "UPDATE Runs SET ParentRun = '" & value & "' WHERE Run = '" & ID & "'"
            Database.Execute(sql)
            m_ParentRunID = value
            m_ParentRun = Nothing
            m_ParentRunAlreadySearchedFor = False
        End Set
    End Property

    Public ReadOnly Property ParentScenarioId As String
        Get
            Return m_ParentScenarioID
        End Get
    End Property

    ''' <summary>
    ''' Setting the rule cascades to every sub-run. Because sub-runs run this same override, the
    ''' change reaches the whole tree returned by GetSubRuns.
    ''' </summary>
    Public Overrides Property ReadPermissionRule As RunPermissionRules
        Get
            Return MyBase.ReadPermissionRule
        End Get
        Set(value As RunPermissionRules)
            MyBase.ReadPermissionRule = value
            For Each subR As DatabaseRun In GetSubRuns()
                subR.ReadPermissionRule = value
            Next
        End Set
    End Property

    Public Overrides Property WritePermissionRule As RunPermissionRules
        Get
            Return MyBase.WritePermissionRule
        End Get
        Set(value As RunPermissionRules)
            MyBase.WritePermissionRule = value
            For Each subR As DatabaseRun In GetSubRuns()
                subR.WritePermissionRule = value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty set while profiles are still being written. Otherwise it lists the distinct
    ''' names in CumulativesandPressures for this run and, for a Model, for its sub-runs too: Model
    ''' M with forecasts F1 and F2 queries Run IN ('M', 'F1', 'F2'). Only the uncompressed table is
    ''' read, whatever UseCompressedProfiles says. Null and empty names are skipped.
    ''' </summary>
    Public Function GetEntitiesWithUncompressedProfiles() As HashSet(Of String)
        Dim entityNames As New HashSet(Of String)
        If Not ProfilesWriteCompleted Then Return entityNames
        Dim SqlPart1 As String = "('" & ID & "'"
        If RunType = RunTypes.Model Then
            For Each subrun As DatabaseRun In GetSubRuns()
                SqlPart1 = SqlPart1 & ", '" & subrun.ID & "'"
            Next
        End If
        SqlPart1 = SqlPart1 & ")"
        Dim sql As String = "SELECT Distinct Name FROM CumulativesandPressures WHERE Run IN " & SqlPart1 & " ORDER BY Name"
        Dim rs As FutureRecordSet = Database.OpenReadOnlyRecordSet(sql)
        With rs
            If Not .EOF Then .MoveFirst()
            Do While Not .EOF
                Dim EntityName As String = RemoveDBNullsFromString(.Fields("Name").Value)
                If EntityName <> "" Then entityNames.Add(EntityName)
                .MoveNext()
            Loop
        End With
        rs.Close()
        rs = Nothing
        Return entityNames
    End Function

    ''' <summary>
    ''' Returns an empty string for an unknown entity. Its first use triggers the full
    ''' EntitiesWithProfiles load.
    ''' </summary>
    Friend ReadOnly Property EntityTypeFromName(EntityName As String) As String
        Get
            Dim EntityType As String = Nothing
            If EntitiesWithProfiles.TryGetValue(EntityName, EntityType) = False Then Return ""
            Return EntityType
        End Get
    End Property

    ''' <summary>
    ''' Built once and cached, including when empty. Nothing is queried until
    ''' PropertiesWriteCompleted is true, so a run whose properties are still being written falls
    ''' straight through to the in-memory fallback below. The entity name is the key, so a name
    ''' appearing twice in the query result makes Add throw.
    ''' </summary>
    Public ReadOnly Property EntitiesWithProfiles As SortedDictionary(Of String, String)
        Get
            If m_EntitiesWithProfiles Is Nothing Then
                Dim result As New SortedDictionary(Of String, String)
                If PropertiesWriteCompleted Then
                    Dim SqlPart As String = Nothing
                    Dim foundFirstSubrun As Boolean = False
                    Dim IdsSql As String
                    ' For a Model, IdsSql (used against ProfileEntityTypes) is the Model's own ID,
                    ' and SqlPart (used against the profile tables) lists its sub-runs, or the
                    ' Model itself when there are none. For other runs, IdsSql is the parent's ID
                    ' and SqlPart is this run alone.
                    If RunType = RunTypes.Model Then
                        IdsSql = "'" & ID & "'"
                        For Each subrun As DatabaseRun In GetSubRuns()
                            If foundFirstSubrun = False Then
                                SqlPart = "('" & subrun.ID & "'"
                                foundFirstSubrun = True
                            Else
                                SqlPart = SqlPart & ", '" & subrun.ID & "'"
                            End If
                        Next
                        If foundFirstSubrun = False Then SqlPart = "('" & ID & "'"
                    Else
                        IdsSql = "'" & ParentRunID & "'"
                        SqlPart = "('" & ID & "'"
                    End If
                    ' Closes the parenthesised ID list opened by either branch, so SqlPart always
                    ' ends up like ('a', 'b').
                    SqlPart = SqlPart & ")"
                    Dim sql As String
                    ' And binds tighter than Or, so this branch covers spectres and also forecasts
                    ' whose parent can't be resolved. Both get names from their own profile rows
                    ' with an empty type.
                    If IsSpectre Or RunType = RunTypes.Forecast And ParentRun Is Nothing Then
                        'Look only at this run
                        If UseCompressedProfiles Then
                            sql = "SELECT Distinct Name, '' AS Type FROM ProfileArrays WHERE Run IN " & SqlPart
                        Else
                            sql = "SELECT Distinct Name, '' AS Type FROM CumulativesandPressures WHERE Run IN " & SqlPart
                        End If
                    ElseIf DBformat < Database.r565_ProfileEntityTypesStoredCentrally Then
                        Dim CumsAndPressuresTable As String
                        If UseCompressedProfiles Then
                            CumsAndPressuresTable = "(SELECT Distinct Name FROM ProfileArrays WHERE Run IN " & SqlPart & ")"
                        Else
                            CumsAndPressuresTable = "(SELECT Distinct Name FROM CumulativesandPressures WHERE Run IN " & SqlPart & ")"
                        End If
                        Dim EntityTable As String = "(SELECT Entity, Type FROM ProfileEntityTypes WHERE RUN = " & IdsSql & ")"
                        sql = "SELECT Name, Type FROM " & CumsAndPressuresTable & " AS EPVIEW LEFT JOIN " & EntityTable & " AS ETVIEW ON Name = Entity ORDER BY Name"
                    Else
                        ' From this format on, ProfileEntityTypes holds every entity with its
                        ' type, keyed by the Model ID, so the profile tables are not read.
                        sql = "SELECT Entity AS Name, Type FROM ProfileEntityTypes WHERE RUN = " & IdsSql
                    End If
                    Dim rs As FutureRecordSet = Database.OpenReadOnlyRecordSet(sql)
                    With rs
                        If Not .EOF Then .MoveFirst()
                        Do While Not .EOF
                            Dim EntityName As String = RemoveDBNullsFromString(.Fields("Name").Value)
                            Dim EntityType As String = RemoveDBNullsFromString(.Fields("Type").Value)
                            If EntityName <> "" Then result.Add(EntityName, EntityType)
                            .MoveNext()
                        Loop
                    End With
                    rs.Close()
                    rs = Nothing
                End If
                ' When the database gave nothing, the entity list comes from a Model or forecast
                ' held in memory by the application. The CLR type name of each entity becomes its
                ' type text.
                If result.Count = 0 Then
                    Dim mdl As Model = Nothing
                    If RunType = RunTypes.Model Then
                        mdl = FUTUREApplication.Instance.GetModelFromID(ID)
                    ElseIf RunType = RunTypes.Forecast Then
                        mdl = FUTUREApplication.Instance.GetForecastRunFromMemory(ID)
                    End If
                    If mdl IsNot Nothing Then
                        For Each entity As EntityInModel In mdl.GetAllEntityInModelWithProfileIncludingSpreadsheetOutput
                            result.Add(entity.Name, entity.GetType.Name)
                        Next
                    End If
                End If
                m_EntitiesWithProfiles = result
            End If
            Return m_EntitiesWithProfiles
        End Get
    End Property

    ''' <summary>
    ''' Throws whenever profiles are still being written, even if the list was cached earlier. The
    ''' first successful call loads the distinct FlowPressureArrays names for this run and, for a
    ''' Model, its sub-runs, then caches them.
    ''' </summary>
    Public ReadOnly Property EntitiesWithFlowPressureRelations As List(Of String)
        Get
            If ProfilesWriteCompleted = False Then Throw New ApplicationException(Name & " - cannot get EntitiesWithFlowPressureRelations because the writing of the flow-pressure relations to the database Is Not yet completed. Please contact support - tel 555-0100 or email support@vendor.example. ")
            If m_EntitiesWithFPR Is Nothing Then
                Dim result As New List(Of String)
                Dim SqlPart1 As String = "('" & ID & "'"
                If RunType = RunTypes.Model Then
                    For Each subrun As DatabaseRun In GetSubRuns()
                        SqlPart1 = SqlPart1 & ", '" & subrun.ID & "'"
                    Next
                End If
                SqlPart1 = SqlPart1 & ")"
                Dim sql As String = "SELECT Distinct Name FROM FlowPressureArrays WHERE Run IN " & SqlPart1 & " ORDER BY Name"
                Dim rs As FutureRecordSet = Database.OpenReadOnlyRecordSet(sql)
                With rs
                    If Not .EOF Then .MoveFirst()
                    Do While Not .EOF
                        Dim EntityName As String = RemoveDBNullsFromString(.Fields("Name").Value)
                        If EntityName <> "" Then result.Add(EntityName)
                        .MoveNext()
                    Loop
                End With
                rs.Close()
                rs = Nothing
                m_EntitiesWithFPR = result
            End If
            Return m_EntitiesWithFPR
        End Get
    End Property
    ''' <summary>
    ''' Loaded once from PaymentsMade for this run plus whatever GetSubRuns returns. That list is
    ''' empty for non-Model runs outside old-format Scenarios, so in those cases only the run itself
    ''' is queried.
    ''' </summary>
    Public ReadOnly Property EntitiesWithPayments As List(Of String)
        Get
            If m_EntitiesWithPayments Is Nothing Then
                Dim result As New List(Of String)
                Dim SqlPart As String = "('" & ID & "'"
                For Each subrun As DatabaseRun In GetSubRuns()
                    SqlPart = SqlPart & ", '" & subrun.ID & "'"
                Next
                SqlPart = SqlPart & ")"
                Dim sql As String = "SELECT Distinct EntityName FROM PaymentsMade WHERE Run IN " & SqlPart & " ORDER BY EntityName"
                Dim rs As FutureRecordSet = Database.OpenReadOnlyRecordSet(sql)
                With rs
                    If Not .EOF Then .MoveFirst()
                    Do While Not .EOF
                        Dim EntityName As String = RemoveDBNullsFromString(.Fields("EntityName").Value)
                        If EntityName <> "" Then result.Add(EntityName)
                        .MoveNext()
                    Loop
                End With
                rs.Close()
                rs = Nothing
                m_EntitiesWithPayments = result
            End If
            Return m_EntitiesWithPayments
        End Get
    End Property

    ''' <summary>
    ''' Queries the Runs table on every call; nothing is cached. And binds tighter than Or, so
    ''' sub-runs are fetched for Models and for Scenarios in formats before
    ''' r430_IntroducingScenarios. Each child is linked back to Me so its ParentRun needs no lookup.
    ''' Results are ordered by IndexNumber.
    ''' </summary>
    Public Function GetSubRuns() As List(Of DatabaseRun)
        Dim result As New List(Of DatabaseRun)
        If RunType = RunTypes.Model Or RunType = RunTypes.Scenario And DBformat < Database.r430_IntroducingScenarios Then
            'Can have sub-runs in old database formats
            Dim rs As FutureRecordSet = Database.OpenReadOnlyRecordSet("SELECT * FROM Runs WHERE ParentRun = '" & ID & "' ORDER by IndexNumber")
            Do While Not rs.EOF
                Dim newDbRun As DatabaseRun = Database.GetDatabaseRunFromRecordSet(rs)
                result.Add(newDbRun)
                newDbRun.SetParentRun(Me)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Returns the runs that hold profiles. Containers (Model, Scenario, Unknown) give their
    ''' Forecast sub-runs, and profile-bearing types give themselves. For a Scenario in a newer
    ''' format the list is empty, because GetSubRuns returns nothing for it.
    ''' </summary>
    Public Function GetProfileRuns() As List(Of DatabaseRun)
        Dim RunList As New List(Of DatabaseRun)
        Select Case RunType
            Case RunTypes.Model, RunTypes.Scenario, RunTypes.Unknown
                For Each subrun As DatabaseRun In GetSubRuns()
                    If subrun.RunType = RunTypes.Forecast Then RunList.Add(subrun)
                Next
            Case RunTypes.Forecast, RunTypes.Spectre, RunTypes.HistoricalSpectre, RunTypes.WellTestSpectre
                RunList.Add(Me)
        End Select
        Return RunList
    End Function

    ''' <summary>
    ''' The list is walked from the end so that RemoveAt does not shift entries still to be visited.
    ''' </summary>
    Public Function GetProfileRunsWithImpactsReported() As List(Of DatabaseRun)
        Dim RunList As List(Of DatabaseRun) = GetProfileRuns()
        For index = RunList.Count - 1 To 0 Step -1
            If RunList(index).ImpactsReported = False Then
                RunList.RemoveAt(index)
            End If
        Next
        Return RunList
    End Function

    ''' <summary>
    ''' Finds runs that use this one as a table input in GUIWells or GUIReservoirs, or as their
    ''' historical or well-test spectre. The SQLite form leaves out the parentheses around the UNION
    ''' members, which SQLite does not accept on compound selects.
    ''' </summary>
    Protected Overrides ReadOnly Property SqlForInfoOnRunsUsingMeAsInput As String
        Get
            If Database.DatabaseType = DatabaseType.ftSQLite Then
                Return $"SELECT DISTINCT Run FROM GUIWells WHERE TableRun ='{ID}' UNION SELECT DISTINCT Run FROM GUIReservoirs WHERE TableRun ='{ID}' " &
                $" UNION SELECT DISTINCT Run FROM Runs WHERE HistoricalSpectre ='{ID}'OR WellTestSpectre ='{ID}' "
            Else
                Return $"((SELECT DISTINCT Run FROM GUIWells WHERE TableRun ='{ID}') UNION (SELECT DISTINCT Run FROM GUIReservoirs WHERE TableRun ='{ID}')) " &
                $" UNION (SELECT DISTINCT Run FROM Runs WHERE HistoricalSpectre ='{ID}'OR WellTestSpectre ='{ID}') "
            End If
        End Get
    End Property

    ''' <summary>
    ''' Applies the lists to this run and then recursively to each sub-run.
    ''' </summary>
    Public Overrides Sub SpecifyUserPermissionsList(UsersWithWriteReadPermission() As String, UsersWithReadOnlyPermission() As String)
        MyBase.SpecifyUserPermissionsList(UsersWithWriteReadPermission, UsersWithReadOnlyPermission)
        For Each subR As DatabaseRun In GetSubRuns()
            subR.SpecifyUserPermissionsList(UsersWithWriteReadPermission, UsersWithReadOnlyPermission)
        Next
    End Sub

    Public ReadOnly Property ApprovedAndFrozenBy As String
        Get
            Return m_ApprovedAndFrozenBy
        End Get
    End Property

    Public ReadOnly Property ConfirmedBy As String
        Get
            Return m_ConfirmedBy
        End Get
    End Property

    Public ReadOnly Property DescriptionOfApproval As String
        Get
            Return m_DescriptionOfApproval
        End Get
    End Property

    ''' <summary>
    ''' Runs with a resolved parent share the parent's read permission; their own rule is ignored.
    ''' </summary>
    Public Overrides ReadOnly Property ReadPermission As Boolean
        Get
            If ParentRun IsNot Nothing Then Return ParentRun.ReadPermission Else Return MyBase.ReadPermission
        End Get
    End Property

    ''' <summary>
    ''' Frozen is checked first, so a frozen run, or a run whose parent is frozen, is never
    ''' writable, whatever the user's rights.
    ''' </summary>
    Public Overrides ReadOnly Property WritePermission As Boolean
        Get
            If Frozen Then Return False
            If ParentRun IsNot Nothing Then Return ParentRun.WritePermission Else Return MyBase.WritePermission
        End Get
    End Property

    ''' <summary>
    ''' Inherited from the parent when there is one. A stored confirmed flag counts only while the
    ''' run is frozen, so an unfrozen run always reports false.
    ''' </summary>
    Public ReadOnly Property ConfirmedFrozen As Boolean
        Get
            If ParentRun IsNot Nothing Then Return ParentRun.ConfirmedFrozen
            If Me.Frozen Then Return m_ConfirmedFrozen Else Return False
        End Get
    End Property

    ''' <summary>
    ''' Frozen state is held on the top run; children report the parent's flag.
    ''' </summary>
    Public ReadOnly Property Frozen As Boolean
        Get
            If ParentRun IsNot Nothing Then Return ParentRun.Frozen Else Return m_Frozen
        End Get
    End Property

    ''' <summary>
    ''' Only the container types Model and Scenario are excluded; forecasts, every spectre kind and
    ''' Unknown are accepted.
    ''' </summary>
    Friend ReadOnly Property CanBeUsedForProductionTable As Boolean
        Get
            Select Case RunType
                Case RunTypes.Model, RunTypes.Scenario
                    Return False
                Case Else
                    Return True
            End Select
        End Get
    End Property

    Public ReadOnly Property RunType As RunTypes
        Get
            Return m_RunType
        End Get
    End Property

    Public ReadOnly Property NameOfUserLockingRun As String
        Get
            Return m_NameOfUserLockingRun
        End Get
    End Property

    Public ReadOnly Property IDofSessionLockingRun As String
        Get
            Return m_IDofSessionLockingRun
        End Get
    End Property

    Public ReadOnly Property DateTimeRunLocked As Date
        Get
            Return m_DateTimeRunLocked
        End Get
    End Property


    Public Sub New(ParentDatabase As FUTUREDatabase)
        MyBase.New(ParentDatabase)
    End Sub

    Public Sub New(ParentDatabase As FUTUREDatabase, LongName As String)
        MyBase.New(ParentDatabase, LongName)
    End Sub

    Public Overrides ReadOnly Property DatabaseItemType As String
        Get
            Return RunType.ToString
        End Get
    End Property

    ''' <summary>
    ''' Resets every property to the default for a run that has no Runs row: the current user as
    ''' owner, public read and write rules, not frozen, not locked, not a backup, no parent, and the
    ''' placeholder start and end dates.
    ''' </summary>
    Private Sub SetRunPropertiesForRunNotInDatabase()
        m_TimePropertiesReadFromDatabase = Nothing
        Description = ""
        m_Source = ""
        m_StartDate = #1/1/1900#
        m_EndDate = #1/1/1900#
        m_DateLastModified = Nothing
        m_DateProfilesWriteComplete = Nothing
        m_DatePropsWriteComplete = Nothing
        m_RunType = RunTypes.Unknown
        m_Owner = FUTUREApplication.Instance.UserName
        m_NameOfUserLockingRun = ""
        m_DateTimeRunLocked = Nothing
        m_IDofSessionLockingRun = ""
        m_Frozen = False
        m_ReadPermissionRule = RunPermissionRules.ftPublic
        m_WritePermissionRule = RunPermissionRules.ftPublic

        m_ConfirmedFrozen = False
        m_DescriptionOfApproval = ""
        m_ApprovedAndFrozenBy = ""
        m_ConfirmedBy = ""
        DateOfApproval = Nothing
        DateOfConfirmation = Nothing
        m_unitslabel.IsMetric = False
        m_ParentRunID = ""
        m_ParentRun = Nothing
        m_IsBackupCopy = False
    End Sub

    ''' <summary>
    ''' Rereads the whole Runs row and overwrites all fields. It throws if the row no longer exists,
    ''' because ReadPropertiesFromRecordSet rejects an empty record set.
    ''' </summary>
    Public Sub ReadRunProperties()
        Dim sql As String = "SELECT * FROM  Runs WHERE Run = '" & m_ID & "'"
        Dim rs As FutureRecordSet = Database.OpenReadOnlyRecordSet(sql)
        ReadPropertiesFromRecordSet(rs)
        rs.Close()
    End Sub
    ''' <summary>
    ''' Reads the current record into this object and throws if there is none. Nullable columns fall
    ''' back to the defaults given inline, and a few fields are read only in some states: the
    ''' pre-backup name only for backups, and the approval fields only when frozen.
    ''' </summary>
    Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet)
        Dim CurrentUserName As String = FUTUREApplication.Instance.UserName.ToLower
        If RS.EOF Then Throw New ApplicationException("Unable to find run properties in database")
        m_TimePropertiesReadFromDatabase = Now
        m_ID = RemoveDBNullsFromString(RS.Fields("Run").Value)
        m_Name = RemoveDBNullsFromString(RS.Fields("RunName").Value)
        ' The stored size is in megabytes and is converted to bytes: 2.5 MB becomes 2621440 bytes.
        Size_Bytes = 1048576 * RemoveDBNulls(RS.Fields("Size_MB").Value)
        m_ParentFolderID = RemoveDBNullsFromString(RS.Fields("FolderID").Value)
        m_ParentScenarioID = RemoveDBNullsFromString(RS.Fields("ParentScenario").Value)
        m_ScenarioName = RemoveDBNullsFromString(RS.Fields("ScenarioName").Value)
        HistoricalSpectreID = RemoveDBNullsFromString(RS.Fields("HistoricalSpectre").Value)
        WellTestSpectreID = RemoveDBNullsFromString(RS.Fields("WellTestSpectre").Value)
        m_CaseName = RemoveDBNullsFromString(RS.Fields("CaseName").Value)
        m_ImpactsReported = RemoveDBNullsFromBoolean(RS.Fields("ImpactsReported").Value, False)
        Description = RemoveDBNullsFromString(RS.Fields("Description").Value)
        m_Source = RemoveDBNullsFromString(RS.Fields("Source").Value)
        m_StartDate = RemoveDBNullsFromDate(RS.Fields("StartDate").Value, #1/1/1900#)
        m_EndDate = RemoveDBNullsFromDate(RS.Fields("EndDate").Value, #1/1/1900#)
        m_UseCompressedProfiles = RemoveDBNullsFromBoolean(RS.Fields("UseCompressedProfiles").Value, False)
        ' Stored as gas per boe and kept as its reciprocal: 6 gives about 0.1667, and a null gives
        ' 1/10 = 0.1. A stored zero would give infinity, since Double division does not throw.
        m_BoePerKscfProdGas = 1 / RemoveDBNulls(RS.Fields("KscfGasPerBoe").Value, 10)

        m_IsBackupCopy = RemoveDBNullsFromBoolean(RS.Fields("BackupCopy").Value, False)
        If m_IsBackupCopy Then
            m_NamePriorToBackupOrDelete = RemoveDBNullsFromString(RS.Fields("RunNamePriorToBackupOrDelete").Value)
        Else
            m_NamePriorToBackupOrDelete = ""
        End If

        m_DateLastModified = RemoveDBNullsFromDate(RS.Fields("DateOfComputation").Value, #1/1/1900#)
        ' Null completion dates take the last-modified date, so rows without these columns look
        ' complete as long as they carry a real modification date.
        m_DatePropsWriteComplete = RemoveDBNullsFromDate(RS.Fields("DatePropsWriteComplete").Value, m_DateLastModified)
        m_DateProfilesWriteComplete = RemoveDBNullsFromDate(RS.Fields("DateProfilesWriteComplete").Value, m_DateLastModified)

        m_DateCreated = RemoveDBNullsFromDate(RS.Fields("CurrentCopy_DateCreated").Value, #1/1/1900#)
        m_DBformat = RemoveDBNulls(RS.Fields("DBformat").Value)
        ' Spaces are removed and the text upper-cased before matching: "Production Forecast Case"
        ' becomes PRODUCTIONFORECASTCASE and maps to Forecast. A null falls back to the Model
        ' alias. Any other text throws, so no row can leave the type Unknown.
        Dim RunTypeString As String = RemoveDBNullsFromString(RS.Fields("RunType").Value, "Production Forecast Run")
        Select Case RunTypeString.Replace(" ", "").ToUpper
            Case "MODEL", "PRODUCTIONFORECASTRUN", "MULTISCENARIOFORECASTRUN"
                m_RunType = RunTypes.Model
            Case "SCENARIO", "PRODUCTIONFORECASTSCENARIO"
                m_RunType = RunTypes.Scenario
            Case "FORECAST", "PRODUCTIONFORECASTCASE"
                m_RunType = RunTypes.Forecast
            Case "SPECTRE"
                m_RunType = RunTypes.Spectre
            Case "HISTORICALSPECTRE", "HISTORICALRUN"
                m_RunType = RunTypes.HistoricalSpectre
            Case "WELLTESTSPECTRE"
                m_RunType = RunTypes.WellTestSpectre
            Case Else
                Throw New ApplicationException("Database contains an unexpected data type ('" & RunTypeString & "'). Please contact support - tel 555-0100 or email support@vendor.example. ")
        End Select
        m_Owner = RemoveDBNullsFromString(RS.Fields("Author").Value)
        If RemoveDBNullsFromString(RS.Fields("RunUnits").Value) = "Metric" Then
            m_unitslabel.IsMetric = True
        Else
            m_unitslabel.IsMetric = False
        End If
        m_ParentRunID = RemoveDBNullsFromString(RS.Fields("ParentRun").Value)
        NumberOfWells = RemoveDBNullsFromInteger(RS.Fields("NumberOfWells").Value, -999)
        NumberOfReservoirs = RemoveDBNullsFromInteger(RS.Fields("NumberOfReservoirs").Value, -999)
        NumberOfProjects = RemoveDBNullsFromInteger(RS.Fields("NumberOfProjects").Value, -999)
        NumberOfNodes = RemoveDBNullsFromInteger(RS.Fields("NumberOfNodes").Value, -999)
        NumberOfCurbs = RemoveDBNullsFromInteger(RS.Fields("NumberOfCurbs").Value, -999)
        NumberOfChanges = RemoveDBNullsFromInteger(RS.Fields("NumberOfChanges").Value, -999)
        m_UdfFieldToMetricFactor = RemoveDBNulls(RS.Fields("UdfFieldToMetricFactor").Value, 1.0#)
        ' Enum.Parse throws if the stored text is not a UdfTypes member name; a null parses as
        ' "Other".
        m_UdfType = [Enum].Parse(GetType(UdfTypes), RemoveDBNullsFromString(RS.Fields("UdfType").Value, "Other"))
        m_UdfName = RemoveDBNullsFromString(RS.Fields("UdfName").Value, "UserDefinedFluid")

        m_NameOfUserLockingRun = RemoveDBNullsFromString(RS.Fields("NameOfUserLockingRun").Value, "")
        m_DateTimeRunLocked = RemoveDBNullsFromDate(RS.Fields("DateTimeRunLocked").Value, #1/1/1900#)
        m_IDofSessionLockingRun = RemoveDBNullsFromString(RS.Fields("SessionID").Value, "")

        ' Only the exact texts "Private" and "List" are recognised, and anything else is public. A
        ' List rule on either side flags the permission lists for loading.
        Select Case RemoveDBNullsFromString(RS.Fields("WritePermissionRule").Value, "")
            Case "Private"
                m_WritePermissionRule = RunPermissionRules.ftPrivate
            Case "List"
                m_WritePermissionRule = RunPermissionRules.ftList
                m_PermissionListsNeedToBeRead = True
            Case Else
                m_WritePermissionRule = RunPermissionRules.ftPublic
        End Select
        Select Case RemoveDBNullsFromString(RS.Fields("ReadPermissionRule").Value, "")
            Case "Private"
                m_ReadPermissionRule = RunPermissionRules.ftPrivate
            Case "List"
                m_ReadPermissionRule = RunPermissionRules.ftList
                m_PermissionListsNeedToBeRead = True
            Case Else
                m_ReadPermissionRule = RunPermissionRules.ftPublic
        End Select

        ' The approval fields are read only when the frozen flag is set. For an unfrozen run they
        ' keep their previous in-memory values.
        If RemoveDBNullsFromBoolean(RS.Fields("FrozenFlag").Value, False) Then
            m_Frozen = True
            m_ConfirmedFrozen = RemoveDBNullsFromBoolean(RS.Fields("ConfirmedFlag").Value, False)
            m_DescriptionOfApproval = RemoveDBNullsFromString(RS.Fields("DescriptionOfApproval").Value, "")
            m_ApprovedAndFrozenBy = RemoveDBNullsFromString(RS.Fields("ApprovedAndFrozenBy").Value, "")
            m_ConfirmedBy = RemoveDBNullsFromString(RS.Fields("ConfirmedBy").Value, "")
            DateOfApproval = RemoveDBNullsFromDate(RS.Fields("DateOfApproval").Value, #1/1/1900#)
            DateOfConfirmation = RemoveDBNullsFromDate(RS.Fields("DateOfConfirmation").Value, #1/1/1900#)
        Else
            m_Frozen = False
        End If
    End Sub

    ''' <summary>
    ''' The default paste skips Scenario and Forecast runs and copies spectres when the destination
    ''' is another database.
    ''' </summary>
    Public Overrides Function Paste(DestinationFolder As DatabaseFolder) As DatabaseItem
        Return Paste(DestinationFolder, False, True)
    End Function

    ''' <summary>
    ''' Returns Nothing for a Scenario or Forecast unless ApplyEvenToForecastsAndScenarios is set.
    ''' The same flag AlsoCopySpectresIfRequired also decides whether Forecast sub-runs are copied,
    ''' so passing false drops them.
    ''' </summary>
    Public Overloads Function Paste(DestinationFolder As DatabaseFolder, ApplyEvenToForecastsAndScenarios As Boolean, AlsoCopySpectresIfRequired As Boolean) As DatabaseItem
        Dim RunsToHaveLocksRemoved As New List(Of DatabaseRun)
        If (RunType = RunTypes.Scenario Or RunType = RunTypes.Forecast) And ApplyEvenToForecastsAndScenarios = False Then Return Nothing
        ' For a different database, the run is copied first and each sub-run copy is parented to
        ' the new run's ID. On a cut, each original sub-run is deleted after its copy, and then
        ' the run itself. Those deletions go through the usual checks and can throw part-way
        ' through.
        If Database.Address <> DestinationFolder.Database.Address Then
            'Pasting to a different database
            Dim newDBRun As DatabaseRun = CreateCopy(DestinationFolder, AlsoCopySpectresIfRequired, "")
            For Each subRun As DatabaseRun In GetSubRuns()
                If Not AlsoCopySpectresIfRequired And subRun.RunType = RunTypes.Forecast Then Continue For
                Dim newSub As DatabaseRun = subRun.CreateCopy(DestinationFolder, AlsoCopySpectresIfRequired, newDBRun.ID)
                If CutCopyStatus = DatabaseItem.CutCopyStates.ftCut Then
                    subRun.DeleteFromDatabase()
                End If
            Next
            If CutCopyStatus = DatabaseItem.CutCopyStates.ftCut Then
                DeleteFromDatabase()
            End If
            Return newDBRun
        Else
            ' Within one database, a cut moves the run and its sub-runs to the new folder, keeping
            ' IDs and returning Me. A copy calls the single-argument CreateCopy, whose default
            ' passes true for copying spectres.
            If CutCopyStatus = CutCopyStates.ftCut Then
                ChangeParentFolder(DestinationFolder)
                For Each subrun As DatabaseRun In GetSubRuns()
                    subrun.ChangeParentFolder(DestinationFolder)
                Next
                Return Me
            Else
                Dim newDBRun As DatabaseRun = CreateCopy(DestinationFolder)
                For Each subRun As DatabaseRun In GetSubRuns()
                    If Not AlsoCopySpectresIfRequired And subRun.RunType = RunTypes.Forecast Then Continue For
                    Dim newSub As DatabaseRun = subRun.CreateCopy(DestinationFolder, AlsoCopySpectresIfRequired, newDBRun.ID)
                Next
                Return newDBRun
            End If
        End If
    End Function

    ''' <summary>
    ''' Frozen runs can't be renamed, and neither can runs the user may not write. Names containing
    ''' a single quote or a backslash are rejected. The clash check looks only in the parent folder,
    ''' and finding Me there (same name) is allowed. The database is updated before m_Name.
    ''' </summary>
    Public Overrides Sub Rename(NewName As String, CheckForNameClash As Boolean)
        Dim OldName As String = Name
        NewName = Trim(NewName)
        If Frozen Or ConfirmedFrozen Then
            Throw New ApplicationException("The Model is frozen and cannot be renamed unless it is first unfrozen  (Main Ribbon > File > Model Approval).")
        Else
            If WritePermission = False Then Throw New FUTUREException("You do not have write permission for Database Item '" & LongName & "', so you cannot change its name. ")
            If InStr(NewName, "'") > 0 Then
                Err.Raise(7000, " DatabaseRun.Rename", "Name cannot contain a single quote,', since this has a special meaning in SQL")
            End If
            If InStr(NewName, "\") > 0 Then
                Err.Raise(7000, " Run.ShortName", "Name cannot contain a single quote,\, since this is used as a folder separator")
            End If
            If CheckForNameClash Then
                Dim ClashRun As DatabaseRun = ParentFolder.DatabaseRunFromName(NewName)
                If ClashRun IsNot Nothing Then
                    If ClashRun Is Me Then
                        'No change
                    Else
                        Throw New FUTUREException("There already exists a run of that name")
                    End If
                End If
            End If
            Database.Execute("UPDATE Runs SET RunName = '" & NewName & "' WHERE Run = '" & ID & "'")
            m_Name = NewName
            ' Sub-runs are renamed by replacing the old name prefix: with OldName "Base", the
            ' sub-run "Base - F1" becomes "Plan - F1" under NewName "Plan". Each sub-run name must
            ' be at least as long as OldName, or Substring throws. Sub-runs skip the clash check.
            For Each subR As DatabaseRun In GetSubRuns()
                Dim newSubname As String = NewName & subR.Name.Substring(OldName.Length)
                subR.Rename(newSubname, False)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes every profile of this run into a new spectre under a fresh GUID, merging time steps
    ''' shorter than MinimumDaysInTimeStep. It throws if the long name is taken or the run type
    ''' can't be merged. In both cases that happens before anything is written.
    ''' </summary>
    Public Function SaveProfilesAsNewSpectreWithTimeStepsMergedAsRequired(LongNameOfNewSpectre As String, MinimumDaysInTimeStep As Double) As DatabaseRun
        Dim newSpectre As DatabaseRun = Database.DatabaseRunFromLongName(LongNameOfNewSpectre)
        If newSpectre IsNot Nothing Then Throw New ApplicationException("There already exists a run called '" & LongNameOfNewSpectre & "'")
        newSpectre = New DatabaseRun(Database, LongNameOfNewSpectre)
        newSpectre.SetRunTypetoSpectre()
        newSpectre.m_ID = Guid.NewGuid.ToString
        ' Historical spectres stay historical, and Forecast and ordinary Spectre sources produce a
        ' plain Spectre. Well tests, containers and Unknown runs are refused.
        Select Case RunType
            Case RunTypes.WellTestSpectre
                Throw New ApplicationException("Well Tests cannot be merged")
            Case RunTypes.HistoricalSpectre
                newSpectre.m_RunType = RunTypes.HistoricalSpectre
            Case RunTypes.Forecast, RunTypes.Spectre
                newSpectre.m_RunType = RunTypes.Spectre
            Case RunTypes.Model, RunTypes.Unknown, RunTypes.Scenario
                Throw New ApplicationException("Unexpected RunType for timestep merging. Please contact support - tel 555-0100 or email support@vendor.example. ")
        End Select
        newSpectre.m_StartDate = StartDate
        newSpectre.m_EndDate = EndDate
        newSpectre.UseCompressedProfiles = UseCompressedProfiles
        ' The Runs row must exist before CopyPermissionSettings, which checks write permission on
        ' the new spectre, and before any profile is written. That row is written with profiles
        ' marked as in progress.
        newSpectre.WriteSpectrePropertiesToDB(Description & "; timesteps merged", Source & "; timesteps merged")
        Me.CopyPermissionSettings(newSpectre)
        Dim TotalNumberOfRecords As Integer
        ' Each profile is fetched through the cache and written with merging. The returned record
        ' counts are summed, so the new spectre's size can be estimated afterwards.
        For Each kvp As KeyValuePair(Of String, String) In EntitiesWithProfiles
            Dim ProfileToSave As DatabaseProductionProfile = GetProductionProfile(kvp.Key)
            Dim Result As Integer = ProfileToSave.WriteToDatabaseRunWithTimeStepMerging(newSpectre, MinimumDaysInTimeStep)
            TotalNumberOfRecords += Result
        Next
        ' Marks profiles complete, adds the estimated size, and rereads the row so the returned
        ' object reflects the stored state.
        newSpectre.SubmitProfilesWriteCompleteCommand()
        newSpectre.UpdateSizeOfSpectreOrForecastToDB(TotalNumberOfRecords)
        newSpectre.ReadRunProperties()
        Return newSpectre
    End Function

    ''' <summary>
    ''' The default copy allows spectre copying and gives the copy no parent.
    ''' </summary>
    Public Overrides Function CreateCopy(DestinationFolder As DatabaseFolder) As DatabaseItem
        Return CreateCopy(DestinationFolder, True, "")
    End Function

    ''' <summary>
    ''' Copies every run-keyed row of this run into DestinationFolder's database and returns the new
    ''' run. Within one database the copy gets a new GUID; across databases it keeps the same ID, so
    ''' an existing copy there is either kept or replaced. The copy gets a unique name in the
    ''' folder. Across databases, linked spectres, images, spreadsheets, input runs and pipelines
    ''' may be copied too.
    ''' </summary>
    Public Overloads Function CreateCopy(DestinationFolder As DatabaseFolder, AlsoCopySpectresIfRequired As Boolean, IdOfParentRun As String) As DatabaseItem
        Dim PreviousMemberOriginalDatabaseColumns() As Integer
        Dim ArrayOfNewColumnTypes() As FutureDataType
        Dim AlreadyExisted As Boolean = False
        Dim OldDatatable As DataTable
        Dim OldCommand As String

        Dim OldTablename As String
        Dim i As Integer
        Dim j As Integer
        Dim newsqlInsertion As SqlInsertion

        Dim CopyingAcrossDatabases As Boolean
        Dim NewID As String
        Dim ArraysOfSqlCommandsAwaitingWrite As New List(Of IDbCommand)
        ' Threshold for handing queued commands to the background writer in batches.
        Dim NumberOfCommandsToSubmitInEachGroup As Integer = 10000

        If DestinationFolder.WritePermission = False Then Throw New FUTUREException("You do not have write permission for folder '" & DestinationFolder.LongName & "'.")

        ' IDs already handled in the current paste. AlreadyExisted only stops the "not copied"
        ' warning from being logged twice for the same run.
        If FUTUREApplication.Instance.IDsOfItemsAlreadyProcessedInThisPaste.Contains(ID) Then
            AlreadyExisted = True
        Else
            AlreadyExisted = False
            FUTUREApplication.Instance.IDsOfItemsAlreadyProcessedInThisPaste.Add(ID)
        End If

        Dim AlsoCopySpectresIfNeeded As Boolean
        Dim DbTypeOfCopy As DatabaseType
        Dim OwnerForCopy As String
        Dim DateCreatedForCopy As Date
        ' Databases are compared by address. Same address: new GUID and no spectre copying.
        ' Different address: same ID, and spectres are copied only if requested.
        If Database.Address = DestinationFolder.Database.Address Then
            CopyingAcrossDatabases = False
            NewID = Guid.NewGuid.ToString
            AlsoCopySpectresIfNeeded = False
        Else
            CopyingAcrossDatabases = True
            NewID = ID
            If AlsoCopySpectresIfRequired Then
                AlsoCopySpectresIfNeeded = True
            Else
                AlsoCopySpectresIfNeeded = False
            End If
        End If

        DbTypeOfCopy = DestinationFolder.Database.DatabaseType

        If CopyingAcrossDatabases Then
            'Delete any previous versions of the run from the destination db
            Dim ItemFound As DatabaseRun
            ItemFound = DestinationFolder.Database.DatabaseRunFromId(ID)

            If ItemFound IsNot Nothing Then
                ' An existing copy that is as new as this run or newer, or that is frozen, wins.
                ' It is returned unchanged and nothing is written. An older unfrozen copy is
                ' deleted without checks and then overwritten.
                If ItemFound.DateLastModified >= DateLastModified Or ItemFound.Frozen Then
                    If AlreadyExisted = False Then
                        FUTUREApplication.Instance.ErrorEncounteredAndReportedOnlyToLog = True
                        LogEntry.WriteToLog("Warning - The run or input table '" & Name & "' will not be copied  because it already exists in the database, at " & ItemFound.LongName, True, Nothing, LogEntryTypes.Information)
                    End If
                    Return ItemFound
                Else
                    FUTUREApplication.Instance.ErrorEncounteredAndReportedOnlyToLog = True
                    LogEntry.WriteToLog("Warning - The run or input table '" & Name & "' has over-written the older copy that was in the database, at " & ItemFound.LongName, True, Nothing, LogEntryTypes.Information)
                    ItemFound.DeleteFromDatabaseWithoutChecks()
                End If
            End If
        End If

        'Ensure unique name
        Dim CopyName As String = Name
        Dim NextNumber As Integer = 0
        Dim IsDuplicate As Boolean

        ' The folder contents are refreshed first, so items added by other users or sessions take
        ' part in the clash check.
        DestinationFolder.RefreshAllContents()
        Do
            If DestinationFolder.DatabaseItemFromName(CopyName) IsNot Nothing Then
                IsDuplicate = True
                NextNumber += 1
                If NextNumber = 1 Then
                    CopyName = Name & " - Copy"
                Else
                    CopyName = Name & " - Copy(" & NextNumber & ")"
                End If
            Else
                IsDuplicate = False
            End If
        Loop Until IsDuplicate = False

        For Each tableSpecification As FUTUREDatabase.DatabaseTableSpecification In Database.TableSpecifications
            OldTablename = tableSpecification.Name
            Dim copyTable As Boolean
            ' Only tables whose rows belong to runs are copied. Previous-version links are copied
            ' only within one database, since across databases the IDs they point to need not
            ' exist.
            If tableSpecification.EntriesBelongToRuns Then
                'We have to copy across only entries that belong to the run we are copying
                copyTable = True
                'Avoid copying across the Previous Versions table
                If tableSpecification.Name = "PreviousVersionsOfRuns" And Database.Address <> DestinationFolder.Database.Address Then copyTable = False
            Else
                copyTable = False
            End If
            If copyTable Then
                ' Profile rows are read one entity Name at a time, so only one entity's rows are
                ' held in a DataTable at once.
                If tableSpecification.Name = "CumulativesandPressures" Then
                    newsqlInsertion = New SqlInsertion(DestinationFolder.Database)
                    newsqlInsertion.TableName = OldTablename

                    ' Rows with a null in any index column are left out, since they can't be
                    ' inserted under the table's index.
                    OldCommand = "SELECT * FROM " & OldTablename & " WHERE  Run = '" & ID & "'"
                    For Each col As FUTUREDatabase.ColumnSpecification In tableSpecification.Columns
                        If col.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable Then
                            OldCommand = OldCommand & " AND NOT (" & col.Name & " IS NULL)"
                        End If
                    Next
                    Dim PreviousCommand As String = "SELECT DISTINCT Name FROM CumulativesandPressures WHERE Run = '" & ID & "'"
                    Dim PreviousTable As DataTable = Database.OpenDataTable(PreviousCommand)
                    Dim SetupDone As Boolean = False
                    For Each PreviousRow As DataRow In PreviousTable.Rows
                        Dim PreviousID As String = CStr(PreviousRow(0))
                        OldDatatable = Database.OpenDataTable(OldCommand & " AND " & "Name" & " = " & Database.FormatValueForSQL(PreviousID, FutureDataType.ftString))
                        If OldDatatable.Rows.Count > 0 Then
                            Dim NameOfOldColumn As String
                            If SetupDone = False Then
                                ' The column map is built once per table, from the first entity
                                ' that has rows. PreviousMemberOriginalDatabaseColumns(i) gives
                                ' the insertion field index for source column i, or -1 for skipped
                                ' columns: source columns Number, Run, Name, Value map to -1, 0,
                                ' 1, 2. Number is always skipped, as is any column not in the
                                ' specification.
                                ReDim PreviousMemberOriginalDatabaseColumns(OldDatatable.Columns.Count - 1)
                                ReDim ArrayOfNewColumnTypes(OldDatatable.Columns.Count - 1)
                                j = 0
                                For i = 0 To OldDatatable.Columns.Count - 1
                                    PreviousMemberOriginalDatabaseColumns(i) = -1
                                    NameOfOldColumn = OldDatatable.Columns.Item(i).ColumnName
                                    If NameOfOldColumn = "Number" Then
                                        Continue For
                                    End If
                                    Dim colSpec As FUTUREDatabase.ColumnSpecification = tableSpecification.FindColumnFromName(OldDatatable.Columns.Item(i).ColumnName)
                                    If colSpec Is Nothing Then
                                        Continue For
                                    End If
                                    PreviousMemberOriginalDatabaseColumns(i) = j
                                    ArrayOfNewColumnTypes(i) = colSpec.Future_DataType
                                    ' Folder-type columns take the destination folder ID, and
                                    ' within one database the Run column takes NewID. These values
                                    ' are fixed at set-up, and the row loop below never changes
                                    ' them.
                                    If LCase(NameOfOldColumn) = "folderid" Or LCase(NameOfOldColumn) = "parentid" Or LCase(NameOfOldColumn) = "assetparent" Then
                                        newsqlInsertion.AddField(colSpec.Name, DestinationFolder.ID, ArrayOfNewColumnTypes(i))
                                    ElseIf LCase(NameOfOldColumn) = "run" And Not CopyingAcrossDatabases Then
                                        'Changing the Guid here
                                        newsqlInsertion.AddField(colSpec.Name, NewID, ArrayOfNewColumnTypes(i))
                                    Else
                                        newsqlInsertion.AddField(colSpec.Name, OldDatatable.Rows(0).Item(NameOfOldColumn), ArrayOfNewColumnTypes(i))
                                    End If
                                    j += 1
                                Next
                                SetupDone = True
                            End If
                            For Each R As DataRow In OldDatatable.Rows
                                For i = 0 To OldDatatable.Columns.Count - 1
                                    NameOfOldColumn = OldDatatable.Columns.Item(i).ColumnName
                                    ' Each row overwrites only the mapped columns not fixed at
                                    ' set-up. Across databases the Run column is copied as is,
                                    ' because the ID is kept.
                                    If PreviousMemberOriginalDatabaseColumns(i) <> -1 AndAlso (LCase(NameOfOldColumn) <> "folderid" And LCase(NameOfOldColumn) <> "parentid" And LCase(NameOfOldColumn) <> "assetparent") And (LCase(NameOfOldColumn) <> "run" Or CopyingAcrossDatabases) Then
                                        newsqlInsertion.ChangeValue(PreviousMemberOriginalDatabaseColumns(i), R.Item(i))
                                    End If
                                Next
                                ' SQL Server Compact targets get each record submitted
                                ' immediately; other databases collect the records into a group
                                ' submitted per entity.
                                If DestinationFolder.Database.DatabaseType = DatabaseType.ftSqlServerCompact Then
                                    newsqlInsertion.SubmitSingleRecordImmediately()
                                Else
                                    newsqlInsertion.SubmitCurrentValuesToGroup()
                                    If ArraysOfSqlCommandsAwaitingWrite.Count >= NumberOfCommandsToSubmitInEachGroup Then
                                        DestinationFolder.Database.SubmitToBackgroundWritingQueueIfPossible(ArraysOfSqlCommandsAwaitingWrite, Nothing, Nothing, 0)
                                    End If
                                End If
                            Next
                            newsqlInsertion.SubmitGroup()
                        End If
                        OldDatatable.Dispose()
                    Next
                    PreviousTable.Dispose()
                Else
                    ' Other run-keyed tables are read in one query and copied with the same
                    ' column-mapping scheme.
                    newsqlInsertion = New SqlInsertion(DestinationFolder.Database)
                    newsqlInsertion.TableName = OldTablename

                    OldCommand = "SELECT * FROM " & OldTablename & " WHERE  Run = '" & ID & "'"

                    For Each col As FUTUREDatabase.ColumnSpecification In tableSpecification.Columns
                        If col.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable Then
                            OldCommand = OldCommand & " AND NOT (" & col.Name & " IS NULL)"
                        End If
                    Next

                    OldDatatable = Database.OpenDataTable(OldCommand)
                    If OldDatatable.Rows.Count > 0 Then
                        Dim NameOfOldColumn As String
                        ReDim PreviousMemberOriginalDatabaseColumns(OldDatatable.Columns.Count - 1)
                        ReDim ArrayOfNewColumnTypes(OldDatatable.Columns.Count - 1)
                        j = 0
                        For i = 0 To OldDatatable.Columns.Count - 1
                            PreviousMemberOriginalDatabaseColumns(i) = -1
                            NameOfOldColumn = OldDatatable.Columns.Item(i).ColumnName
                            If NameOfOldColumn = "Number" Then
                                Continue For
                            End If
                            Dim colSpec As FUTUREDatabase.ColumnSpecification = tableSpecification.FindColumnFromName(OldDatatable.Columns.Item(i).ColumnName)
                            If colSpec Is Nothing Then
                                Continue For
                            End If
                            PreviousMemberOriginalDatabaseColumns(i) = j
                            ArrayOfNewColumnTypes(i) = colSpec.Future_DataType
                            If LCase(NameOfOldColumn) = "folderid" Or LCase(NameOfOldColumn) = "parentid" Or LCase(NameOfOldColumn) = "assetparent" Then
                                newsqlInsertion.AddField(colSpec.Name, DestinationFolder.ID, ArrayOfNewColumnTypes(i))
                            ElseIf LCase(NameOfOldColumn) = "run" And Not CopyingAcrossDatabases Then
                                'Changing the Guid here
                                newsqlInsertion.AddField(colSpec.Name, NewID, ArrayOfNewColumnTypes(i))
                            Else
                                newsqlInsertion.AddField(colSpec.Name, OldDatatable.Rows(0).Item(NameOfOldColumn), ArrayOfNewColumnTypes(i))
                            End If
                            j = j + 1
                        Next

                        For Each R As DataRow In OldDatatable.Rows
                            For i = 0 To OldDatatable.Columns.Count - 1
                                NameOfOldColumn = OldDatatable.Columns.Item(i).ColumnName
                                If PreviousMemberOriginalDatabaseColumns(i) <> -1 AndAlso (LCase(NameOfOldColumn) <> "folderid" And LCase(NameOfOldColumn) <> "parentid" And LCase(NameOfOldColumn) <> "assetparent") _
                                    And (LCase(NameOfOldColumn) <> "run" Or CopyingAcrossDatabases) Then
                                    newsqlInsertion.ChangeValue(PreviousMemberOriginalDatabaseColumns(i), R.Item(i))
                                End If
                            Next

                            ' The Runs row itself is always submitted immediately. When a parent
                            ' ID is given, an UPDATE through this run's Database then sets
                            ' ParentRun on the row keyed by NewID.
                            If OldTablename = "Runs" Or DestinationFolder.Database.DatabaseType = DatabaseType.ftSqlServerCompact Then
                                newsqlInsertion.SubmitSingleRecordImmediately()
                                If Not String.IsNullOrWhiteSpace(IdOfParentRun) Then
                                    Dim sql As String = $"UPDATE Runs SET ParentRun = '{IdOfParentRun}' WHERE Run = '{NewID}'"
                                    Database.Execute(sql)
                                End If
                            Else
                                newsqlInsertion.SubmitCurrentValuesToGroup()
                                If ArraysOfSqlCommandsAwaitingWrite.Count >= NumberOfCommandsToSubmitInEachGroup Then
                                    DestinationFolder.Database.SubmitToBackgroundWritingQueueIfPossible(ArraysOfSqlCommandsAwaitingWrite, Nothing, Nothing, 0)
                                End If
                            End If
                        Next

                        newsqlInsertion.SubmitGroup()
                    End If
                    OldDatatable.Dispose()
                End If
            End If
        Next
        ' Hands any remaining queued commands to the destination's background writer after all
        ' tables are done.
        DestinationFolder.Database.SubmitToBackgroundWritingQueueIfPossible(ArraysOfSqlCommandsAwaitingWrite, Nothing, Nothing, 0)

        ' A copy across databases keeps the original author and creation date. A copy within one
        ' database belongs to the current user and is dated now.
        If CopyingAcrossDatabases Then
            OwnerForCopy = Owner
            DateCreatedForCopy = DateCreated
        Else
            OwnerForCopy = FUTUREApplication.Instance.UserName
            DateCreatedForCopy = Now
        End If
        ' Finalises the new Runs row: creation date, source database and source name, the unique
        ' name and the author. DatePropsWriteComplete is reset to the placeholder date. A return
        ' of -999 from Execute is treated as failure.
        Dim numRowsAffected As Integer = DestinationFolder.Database.Execute("UPDATE Runs SET CurrentCopy_DateCreated = " & DestinationFolder.Database.FormatDateForSQL(DateCreatedForCopy) & ", CurrentCopy_SourceDB = " & DestinationFolder.Database.FormatValueForSQL(Database.Address, FutureDataType.ftString) & ", CurrentCopy_SourceRunName = " & DestinationFolder.Database.FormatValueForSQL(Name, FutureDataType.ftString) & ", DatePropsWriteComplete = " & DestinationFolder.Database.FormatDateForSQL(#1/1/1900#) & ", RunName = " & DestinationFolder.Database.FormatValueForSQL(CopyName, FutureDataType.ftString) & ", Author = " & DestinationFolder.Database.FormatValueForSQL(OwnerForCopy, FutureDataType.ftString) & " WHERE Run = '" & NewID & "'")
        If numRowsAffected = -999 Then
            Throw New ApplicationException("Failure when updating properties of newly created copy of database run. ")
        End If

        ' Dependent items are copied only across databases when requested. A Model brings its
        ' historical and well-test spectres and its network background images.
        If AlsoCopySpectresIfNeeded Then
            If RunType = RunTypes.Model Then
                If HistoricalSpectre IsNot Nothing Then
                    HistoricalSpectre.CreateCopy(DestinationFolder)
                End If
                If WellTestSpectre IsNot Nothing Then
                    WellTestSpectre.CreateCopy(DestinationFolder)
                End If

                'Copy GUINetwork backgrounds
                OldCommand = "SELECT DISTINCT BackgroundImageGuid From GUINetworks WHERE Run = '" & ID & "'"
                OldDatatable = Database.OpenDataTable(OldCommand)
                For Each row As DataRow In OldDatatable.Rows
                    ' Null image IDs default to the empty GUID and are skipped, as are IDs that no
                    ' longer resolve.
                    Dim ImageId As String = RemoveDBNullsFromString(row.Item("BackgroundImageGuid"), Guid.Empty.ToString)
                    If ImageId <> Guid.Empty.ToString Then
                        Dim bgi As DatabaseImage = Database.DatabaseImageFromId(ImageId)
                        If bgi IsNot Nothing Then
                            bgi.Paste(DestinationFolder)
                        End If
                    End If
                Next
                OldDatatable.Dispose()
            End If

            'Excel based output 
            OldCommand = "SELECT DISTINCT DbSpreadsheetID From SpreadsheetCalculations WHERE Run = '" & ID & "'"
            OldDatatable = Database.OpenDataTable(OldCommand)
            For Each row As DataRow In OldDatatable.Rows
                Dim SpreadsheetId As String = RemoveDBNullsFromString(row.Item("DbSpreadsheetID"), Guid.Empty.ToString)
                If SpreadsheetId <> Guid.Empty.ToString Then
                    Dim ss As DatabaseSpreadsheet = Database.DatabaseSpreadsheetFromId(SpreadsheetId)
                    If ss IsNot Nothing Then
                        ss.Paste(DestinationFolder)
                    End If
                End If
            Next
            OldDatatable.Dispose()

            ' A Scenario also brings the runs it uses as table inputs, each through the default
            ' CreateCopy, and every pipeline referenced by its wells, platforms or planned
            ' changes.
            If RunType = RunTypes.Scenario Then
                For Each inputrun As DatabaseRun In InputRuns
                    inputrun.CreateCopy(DestinationFolder)
                Next

                'Copy Pipelines 
                OldCommand = $"SELECT DISTINCT TubingName AS PipelineID From GUIWells WHERE Run = '{ID}' " &
                    $"UNION SELECT DISTINCT PipelineTableEntity AS PipelineID From GUIPlatforms WHERE Run = '{ID}' " &
                    $"UNION SELECT DISTINCT PipelineTable AS PipelineID From GUIPlannedChanges WHERE Run = '{ID}'"
                OldDatatable = Database.OpenDataTable(OldCommand)
                For Each row As DataRow In OldDatatable.Rows
                    Dim PipelineId As String = RemoveDBNullsFromString(row.Item("PipelineID"))
                    Dim pipe As DatabasePipeline = Database.DatabasePipelineFromId(PipelineId)
                    If pipe IsNot Nothing Then
                        pipe.Paste(DestinationFolder)
                    End If
                Next
                OldDatatable.Dispose()
            End If
        End If


        ' The folder is refreshed so the new row can be found by ID. It throws if the copy can't
        ' be seen.
        DestinationFolder.RefreshDbRuns()
        Dim NewDBRun As DatabaseRun = DestinationFolder.DatabaseItemFromID(NewID)
        If NewDBRun Is Nothing Then
            Throw New ApplicationException("Unable to see the newly created database run.Please contact support - tel 555-0100 or email support@vendor.example. ")
        End If
        ' The lock is cleared without the ownership check. Both write dates are then set to the
        ' placeholder and immediately to now, so the copy ends up reporting properties and
        ' profiles as written.
        NewDBRun.RemoveLock(True)
        NewDBRun.NotifyDatabaseProfilesWriteInProgress()
        NewDBRun.NotifyDatabasePropsWriteInProgress()
        NewDBRun.SubmitPropsWriteCompleteCommand()
        NewDBRun.SubmitProfilesWriteCompleteCommand()
        Return NewDBRun
    End Function

    ''' <summary>
    ''' Only Forecast and Scenario runs have a parent; others always return Nothing. The lookup
    ''' happens at most once until ParentRunID is set again, and a failed lookup is remembered as
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property ParentRun As DatabaseRun
        Get
            If RunType <> RunTypes.Forecast And RunType <> RunTypes.Scenario Then Return Nothing
            If m_ParentRun Is Nothing And m_ParentRunAlreadySearchedFor = False Then GetParentRun()
            Return m_ParentRun
        End Get
    End Property

    Public ReadOnly Property ParentRunName As String
        Get
            If ParentRun Is Nothing Then Return ""
            Return ParentRun.Name
        End Get
    End Property

    ''' <summary>
    ''' Used by GetSubRuns to link a child without a lookup. A non-null m_ParentRun alone already
    ''' prevents GetParentRun from running.
    ''' </summary>
    Friend Sub SetParentRun(Parent_Run As DatabaseRun)
        m_ParentRun = Parent_Run
    End Sub

    ''' <summary>
    ''' Resolves ParentRunID through the database and records that the search was made, whether or
    ''' not a run was found.
    ''' </summary>
    Private Sub GetParentRun()
        m_ParentRun = Database.DatabaseRunFromId(ParentRunID)
        m_ParentRunAlreadySearchedFor = True
    End Sub

    ''' <summary>
    ''' Forecasts and Scenarios with a parent take the parent's answer. Other non-Model runs get an
    ''' empty list. The weights come from per-fluid share columns in newer formats, and every well
    ''' gets the default weight in older ones.
    ''' </summary>
    Public Function WellMembership(NameOfEntityHoldingWellMembers As String) As List(Of ItemWeightPair(Of String))
        If (RunType = RunTypes.Forecast Or RunType = RunTypes.Scenario) AndAlso ParentRun IsNot Nothing Then Return ParentRun.WellMembership(NameOfEntityHoldingWellMembers)
        Dim wellMemberList As New List(Of ItemWeightPair(Of String))
        If RunType <> RunTypes.Model Then Return wellMemberList
        Dim rs As FutureRecordSet
        Dim sql As String
        If DBformat > Database.r520_Flow_Pressure_Tables_combined_with_Cum_Prod_Tables Then
            sql = "SELECT * From WellsFlowingToNodeOrGroup WHERE NodeOrGroup = " & Database.FormatValueForSQL(NameOfEntityHoldingWellMembers, FutureDataType.ftString) & " AND Run = '" & ID & "' "
            rs = Database.OpenReadOnlyRecordSet(sql)
            ' In formats after r520 and up to r563, a node with no rows is returned as its own
            ' single member with unit shares. In later formats an empty result stays empty,
            ' because the loop below does not run.
            If rs.EOF And DBformat <= Database.r563_UsePercentageShares Then
                'Weirdly in old Models a node that has a group on the input side is put into the WellsFlowingtoNode table as flowing into itself!
                Dim shares As New DoubleFluidSet(1)
                Dim itemAndWeight As New ItemWeightPair(Of String)(NameOfEntityHoldingWellMembers, shares)
                wellMemberList.Add(itemAndWeight)
            Else
                Do While rs.EOF = False
                    Dim NewWell As String
                    ' Null shares default to 1, meaning the whole flow. The other fluids copy the
                    ' oil, gas or water share, and the user-defined fluid, voidage and replacement
                    ' use their mean: shares of 0.6, 0.3 and 0.9 give 0.6.
                    Dim ShareOfOil As Double = RemoveDBNulls(rs.Fields("ShareOfOil").Value, 1)
                    Dim ShareOfGas As Double = RemoveDBNulls(rs.Fields("ShareOfGas").Value, 1)
                    Dim ShareOfWater As Double = RemoveDBNulls(rs.Fields("ShareOfWater").Value, 1)
                    Dim udfShare As Double = (ShareOfOil + ShareOfGas + ShareOfWater) / 3
                    Dim shares As New DoubleFluidSet
                    With shares
                        .Oil = ShareOfOil
                        .TotalGas = RemoveDBNulls(rs.Fields("ShareOfTotalGas").Value, 1)
                        .ProducedGas = ShareOfGas
                        .LiftGas = RemoveDBNulls(rs.Fields("ShareOfLiftGas").Value, 1)
                        .InjectionGas = ShareOfGas
                        .Water = ShareOfWater
                        .InjectionWater = ShareOfWater
                        .Condensate = ShareOfOil
                        .SolutionGas = ShareOfGas
                        .Liquid = ShareOfOil
                        .UserDefinedFluid = udfShare
                        .PowerSupplied = ShareOfOil
                        .PowerUsed = ShareOfOil
                        .PowerGenerated = ShareOfOil
                        .GHG = ShareOfGas
                        .LiftGasUsed = .LiftGas
                        .Voidage = udfShare
                        .Replacement = udfShare
                        .Flare = ShareOfGas
                        .FuelGas = ShareOfGas
                        .FuelOil = ShareOfOil
                    End With
                    NewWell = rs.Fields("Well").Value
                    Dim itemAndWeight As New ItemWeightPair(Of String)(NewWell, shares)
                    wellMemberList.Add(itemAndWeight)
                    rs.MoveNext()
                Loop
            End If
            rs.Close()
        Else
            ' Older formats have no shares. They combine wells routed to the node or group with
            ' wells whose reservoir, or own name, equals the entity, so a well asked for by its
            ' own name lists itself.
            Dim entityLiteral As String = Database.FormatValueForSQL(NameOfEntityHoldingWellMembers, FutureDataType.ftString)
            sql = "SELECT DISTINCT Well From WellsFlowingToNodeOrGroup WHERE NodeOrGroup = " & entityLiteral & " AND Run = '" & ID & "'" &
                " UNION SELECT DISTINCT Well From GUIWells WHERE (Reservoir = " & entityLiteral & " OR Well = " & entityLiteral & ") AND Run = '" & ID & "'"
            rs = Database.OpenReadOnlyRecordSet(sql)
            Do While rs.EOF = False
                Dim itemAndWeight As New ItemWeightPair(Of String)(rs.Fields("Well").Value)
                wellMemberList.Add(itemAndWeight)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        Return wellMemberList
    End Function

    ''' <summary>
    ''' Queried on every access. The UNION removes TableRun IDs repeated across the two tables, and
    ''' null or unresolvable IDs are skipped.
    ''' </summary>
    Public ReadOnly Property InputRuns As List(Of DatabaseRun)
        Get
            Dim result As New List(Of DatabaseRun)
            Dim sql As String = "SELECT DISTINCT TableRun From GUIWells WHERE Run = '" & ID & "' UNION SELECT DISTINCT TableRun From GUIReservoirs WHERE Run = '" & ID & "'"
            Dim rs As FutureRecordSet = Database.OpenReadOnlyRecordSet(sql)
            If rs.EOF = False Then
                rs.MoveFirst()
                Do While rs.EOF = False
                    If IsDBNull(rs.Fields("TableRun").Value) = False Then
                        Dim InputRun As DatabaseRun = Database.DatabaseRunFromId(rs.Fields("TableRun").Value)
                        If InputRun IsNot Nothing Then
                            result.Add(InputRun)
                        End If
                    End If
                    rs.MoveNext()
                Loop
            End If
            rs.Close()
            rs = Nothing
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Sets the database-wide flag before deleting and leaves it set afterwards, so later deletions
    ''' through this Database behave the same way.
    ''' </summary>
    Public Overloads Sub DeleteFromDatabase(SetDBFlag_AlwaysUseAdminPrivilegesToForceDeletionOfWriteProtectedRuns As Boolean)
        Database.AlwaysUseAdminPrivilegesToForceDeletionOfWriteProtectedRuns = SetDBFlag_AlwaysUseAdminPrivilegesToForceDeletionOfWriteProtectedRuns
        DeleteFromDatabase()
    End Sub

    ''' <summary>
    ''' Refuses deletion, in this order, when any profile run is used as input elsewhere (listing
    ''' the users it found), when the run is locked, when it is frozen, or when the user lacks write
    ''' permission. The last reason is cleared for an administrator if the force flag is set. Any
    ''' reason is ignored when the application omits checks and the user is an administrator.
    ''' </summary>
    Public Overrides Sub DeleteFromDatabase()
        Dim Reason As String = ""

        Dim ProfileRuns As List(Of DatabaseRun) = GetProfileRuns()
        Dim NumberOfDependants As Integer
        Dim Dependants As New List(Of String)
        For Each pr As DatabaseRun In ProfileRuns
            Dim NumberNow As Integer = pr.NumberOfRunsUsingMeAsInput
            If NumberNow > 0 Then
                NumberOfDependants += NumberNow
                For Each DependantName As String In pr.LongNamesOfSomeRunsUsingMeAsInput
                    Dependants.Add(DependantName)
                Next
            End If
        Next
        If NumberOfDependants > 0 Then
            Reason = " is used as input by " & NumberOfDependants & " Models/Scenarios, including the following, so you cannot delete it until you have deleted them."
            For Each DependantName As String In Dependants
                Reason = Reason & vbLf & DependantName
            Next
        ElseIf Locked Then
            Reason = " is locked by user " & NameOfUserLockingRun & " so you cannot delete it. "
        ElseIf Frozen Then
            Reason = " is frozen, so you cannot delete it, unless you first unfreeze it (needs administrator privileges). "
        ElseIf WritePermission = False Then
            Reason = " - you do not have write permission, so you cannot delete it. "
            If Database.Administrator Then
                If Not Frozen Then
                    'Overwrite the permission
                    If Database.AlwaysUseAdminPrivilegesToForceDeletionOfWriteProtectedRuns Then Reason = ""
                End If
            End If
        End If
        If Reason <> "" And Not (FUTUREApplication.Instance.OmitChecksWhenDeletingDbItems And Database.Administrator) Then
            Reason = "Run " & LongName & Reason
            Throw New ApplicationException(Reason)
        End If

        ' Sub-runs are deleted first, each with its own checks, so one refusal can throw after
        ' earlier siblings are already gone. Then this run's rows in other tables are queued for
        ' deletion, and finally the base deletion runs.
        For Each subR As DatabaseRun In GetSubRuns()
            subR.DeleteFromDatabase()
        Next

        DeleteSubordinateTables()
        MyBase.DeleteFromDatabase()
    End Sub

    ''' <summary>
    ''' Queues a background delete of this run's rows in every run-keyed table except Runs, in
    ''' batches of 200 for tables with BLOBs and 5000 otherwise. Rows may still exist briefly after
    ''' the call returns.
    ''' </summary>
    Friend Sub DeleteSubordinateTables()
        For Each TableSpec As FUTUREDatabase.DatabaseTableSpecification In Database.TableSpecifications
            If TableSpec.EntriesBelongToRuns Then
                If TableSpec.Name <> "Runs" Then
                    Dim batchSize As Integer
                    If TableSpec.ContainsBLOB Then batchSize = 200 Else batchSize = 5000
                    Database.SubmitBackgroundDelete(TableSpec.Name, " WHERE  Run = '" & ID & "'", batchSize)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Skips every check. It removes the base item first, then the sub-runs recursively, then the
    ''' subordinate rows.
    ''' </summary>
    Friend Overrides Sub DeleteFromDatabaseWithoutChecks()
        MyBase.DeleteFromDatabaseWithoutChecks()
        For Each subR As DatabaseRun In GetSubRuns()
            subR.DeleteFromDatabaseWithoutChecks()
        Next
        DeleteSubordinateTables()
    End Sub

    ''' <summary>
    ''' Needs the run to be frozen, not yet confirmed, and the user to be an administrator;
    ''' Err.Raise throws on each failure. Quotes in the description are doubled for the SQL literal,
    ''' and the row is reread so the in-memory state matches.
    ''' </summary>
    Public Sub ConfirmFreezing(Optional DescriptionOfApproval As String = "")
        If Frozen = False Then
            Err.Raise(7000, " DatabaseRun.ConfirmFreezing", "The run '" & LongName & "' in the database '" & Database.Address & "' is not yet frozen")
        End If
        If ConfirmedFrozen = True Then
            Err.Raise(7000, " DatabaseRun.ConfirmFreezing", "The run '" & LongName & "' in the database '" & Database.Address & "' is already confirmed as frozen")
        End If
        If Database.Administrator = False Then
            Err.Raise(7000, " DatabaseRun.ConfirmFreezing", "You do not have administrator privileges for the database '" & Database.Address & "', and so cannot confirm the freezing of the run '" & LongName & "'")
        End If
        Dim sql As String = "UPDATE Runs SET ConfirmedFlag = -1 , ConfirmedBy =" & Database.FormatValueForSQL(FUTUREApplication.Instance.UserName, FutureDataType.ftString) & ", DateOfConfirmation = " & Database.FormatDateForSQL(Today) & ", DescriptionOfApproval = '" & Replace(DescriptionOfApproval, "'", "''") & "' WHERE Run ='" & ID & "'"
        Database.Execute(sql)
        ReadRunProperties()
    End Sub

    ''' <summary>
    ''' Refuses a run that is already frozen, including one whose parent is frozen, and a run
    ''' without write permission. Freezing records the approver and date, clears any earlier
    ''' confirmation, and then rereads the row.
    ''' </summary>
    Public Sub Freeze(Optional DescriptionOfApproval As String = "")
        If Frozen Then
            Err.Raise(7000, " DatabaseRun.Freeze", "The run '" & LongName & "' in the database '" & Database.Address & "' is already frozen")
        End If
        If Not WritePermission Then
            Err.Raise(7000, " DatabaseRun.Freeze", "You do not have write permission for the run '" & LongName & "' in the database '" & Database.Address & "' and so cannot freeze it")
        End If

        Dim sql As String = "UPDATE Runs SET FrozenFlag = -1 , ApprovedAndFrozenBy =" & Database.FormatValueForSQL(FUTUREApplication.Instance.UserName, FutureDataType.ftString) & ", DateOfApproval = " & Database.FormatDateForSQL(Today) & ", ConfirmedFlag = 0 , ConfirmedBy = '', DateOfConfirmation = " & Database.FormatDateForSQL(Today) & ", DescriptionOfApproval = '" & Replace(DescriptionOfApproval, "'", "''") & "' WHERE Run ='" & ID & "'"
        Database.Execute(sql)
        ReadRunProperties()
    End Sub
    ''' <summary>
    ''' Administrator only. It does not require the run to be frozen, and it clears the approver,
    ''' confirmation and description, stamping both dates with today.
    ''' </summary>
    Public Sub Unfreeze(Optional DescriptionOfApproval As String = "")
        If Database.Administrator = False Then
            Err.Raise(7000, " DatabaseRun.Unfreeze", "You do not have administrator privileges for the database '" & Database.Address & "', and so cannot unfreeze the run '" & LongName & "'")
        End If
        Dim sql As String = "UPDATE Runs SET FrozenFlag = 0 , ApprovedAndFrozenBy ='', DateOfApproval = " & Database.FormatDateForSQL(Today) & ", ConfirmedFlag = 0 , ConfirmedBy = '', DateOfConfirmation = " & Database.FormatDateForSQL(Today) & ", DescriptionOfApproval = '" & Replace(DescriptionOfApproval, "'", "''") & "' WHERE Run ='" & Trim(ID) & "'"
        Database.Execute(sql)
        ReadRunProperties()
    End Sub

    ''' <summary>
    ''' Scenarios are never locked. The row is reread first, so the decision uses the current lock
    ''' state in the database. The lock is written only if the run is unfrozen, writable and not
    ''' held, and an expired lock counts as free. A lock held by the same user is left as it is.
    ''' </summary>
    Friend Sub SetLock(SessionRunID As String)
        If RunType = RunTypes.Scenario Then Return
        Dim sql As String
        sql = "UPDATE Runs SET NameOfUserLockingRun = " & Database.FormatValueForSQL(FUTUREApplication.Instance.UserName, FutureDataType.ftString) & ", SessionID = " & Database.FormatValueForSQL(SessionRunID, FutureDataType.ftString) & ", DateTimeRunLocked = " & Database.FormatDateForSQL(Now) & " WHERE Run = '" & ID & "'"
        'Very small risk exists if one person tries to one instance of Future and another instance another. But locks managed at instance level,
        ReadRunProperties()

        If Frozen = False And WritePermission = True And Locked = False Then
            Database.Execute(sql)
            ReadRunProperties()
        End If
        ' The parent folder is told to refresh, so its listing reflects the changed lock.
        ParentFolder.RequireRefreshOfContents()
    End Sub

    ''' <summary>
    ''' Only the lock holder (names compared without case), an administrator, or a caller passing
    ''' PrivilegeNotRequired may clear the lock. The user name and time are nulled; SessionID is not
    ''' touched.
    ''' </summary>
    Public Sub RemoveLock(Optional PrivilegeNotRequired As Boolean = False)
        If NameOfUserLockingRun.ToUpper <> FUTUREApplication.Instance.UserName.ToUpper And Database.Administrator = False And PrivilegeNotRequired = False Then
            Throw New ApplicationException("Insufficient privileges to remove the lock on the run " & Name)
        End If
        Dim sql As String = "UPDATE Runs SET NameOfUserLockingRun = NULL , DateTimeRunLocked = NULL WHERE Run = '" & ID & "'"
        m_DateTimeRunLocked = Nothing
        Database.Execute(sql)
        ReadRunProperties()
        ParentFolder.RequireRefreshOfContents()
    End Sub

    ''' <summary>
    ''' Needs write permission or administrator rights on the target. The rule setters cascade to
    ''' the target's sub-runs. The target's access list is deleted and rebuilt row by row from this
    ''' run's list. The "Dummy" user only initialises the insertion template and is replaced before
    ''' every submit.
    ''' </summary>
    Public Sub CopyPermissionSettings(CopyToRun As DatabaseRun)
        If (Not CopyToRun.WritePermission) And Not CopyToRun.Database.Administrator Then Err.Raise(7000, " DatabaseRun.CopyPermissionSettings", "You do not have write permission for the run '" & CopyToRun.LongName & "'")
        CopyToRun.WritePermissionRule = WritePermissionRule
        CopyToRun.ReadPermissionRule = ReadPermissionRule
        CopyToRun.Database.Execute("DELETE FROM RunAccessLists WHERE Run = '" & CopyToRun.ID & "'")
        Dim sql As String = "SELECT * FROM RunAccessLists WHERE Run = '" & ID & "'"
        Dim rs As FutureRecordSet = Database.OpenReadOnlyRecordSet(sql)
        Dim newsqlInsertion As New SqlInsertion(CopyToRun.Database)
        newsqlInsertion.TableName = "RunAccessLists"
        newsqlInsertion.AddField("Run", CopyToRun.ID, FutureDataType.ftString)
        newsqlInsertion.AddField("FutureUser", "Dummy", FutureDataType.ftString)
        newsqlInsertion.AddField("WritePermission", True, FutureDataType.ftBoolean)
        Do While rs.EOF = False
            newsqlInsertion.ChangeValue("FutureUser", rs.Fields("FutureUser").Value)
            ' A null WritePermission in the source row is copied as false.
            If RemoveDBNullsFromBoolean(rs.Fields("WritePermission").Value, False) Then
                newsqlInsertion.ChangeValue("WritePermission", True)
            Else
                newsqlInsertion.ChangeValue("WritePermission", False)
            End If
            newsqlInsertion.SubmitSingleRecordImmediately()
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' A lock lapses LockDurationInDays after it was taken: with 3 days, a lock taken 4 days ago
    ''' reads as unlocked even though the user name is still stored.
    ''' </summary>
    Public ReadOnly Property Locked As Boolean
        Get
            If String.IsNullOrWhiteSpace(NameOfUserLockingRun) = False And DateTimeRunLocked > Now.Subtract(TimeSpan.FromDays(LockDurationInDays)) Then Return True Else Return False
        End Get
    End Property

    Public Const LockDurationInDays As Double = 3

    ''' <summary>
    ''' A Model is in use if any of its profile runs is, and a Scenario never counts as in use.
    ''' Other runs check themselves.
    ''' </summary>
    Public ReadOnly Property IsUsedAsInputToOtherRuns As Boolean
        Get
            Select Case RunType
                Case RunTypes.Model
                    For Each pr As DatabaseRun In GetProfileRuns()
                        If pr.NumberOfRunsUsingMeAsInput > 0 Then Return True
                    Next
                Case RunTypes.Scenario
                    Return False
                Case Else
                    If NumberOfRunsUsingMeAsInput > 0 Then Return True
            End Select
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Forecasts and every spectre kind are never reported as backups, whatever their stored flag.
    ''' </summary>
    Public ReadOnly Property IsBackupCopy As Boolean
        Get
            If RunType = RunTypes.Forecast Or RunType = RunTypes.Spectre Or RunType = RunTypes.HistoricalSpectre Or RunType = RunTypes.WellTestSpectre Then Return False
            Return m_IsBackupCopy
        End Get
    End Property

    ''' <summary>
    ''' Reads the field directly, so it needs no parent lookup.
    ''' </summary>
    Public ReadOnly Property IsSpectre As Boolean
        Get
            If m_RunType = RunTypes.Spectre Or m_RunType = RunTypes.HistoricalSpectre Or m_RunType = RunTypes.WellTestSpectre Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Deletes this run if it is a Forecast; otherwise it recurses into sub-runs. It returns true
    ''' if any forecast below was deleted. Each deletion runs the normal checks and can throw.
    ''' </summary>
    Public Function DeleteAllForecasts() As Boolean
        Dim ForecastsDeleted As Boolean = False
        If RunType = RunTypes.Forecast Then
            DeleteFromDatabase()
            ForecastsDeleted = True
        Else
            For Each subR As DatabaseRun In GetSubRuns()
                If subR.DeleteAllForecasts() Then ForecastsDeleted = True
            Next
        End If
        Return ForecastsDeleted
    End Function
    ''' <summary>
    ''' A Forecast is deleted outright. Other runs are moved into the current backup subfolder,
    ''' flagged as backups, keep their previous name, and have LongName nulled. A Model is renamed
    ''' with a suffix built from DateLastModified, and its well membership is deleted. Only
    ''' m_IsBackupCopy is updated in memory; other fields stay as they were until ReadRunProperties.
    ''' </summary>
    Public Sub MoveToBackup()
        If RunType = RunTypes.Forecast Then
            DeleteFromDatabase()
        Else
            Dim NewShortName As String
            If RunType = RunTypes.Model Then
                NewShortName = Name & "_Backup_" & DateLastModified.ToFUTUREStoredDateAndTimeFormat
                DeleteWellMembership()
            Else
                NewShortName = Name
            End If
            Dim sql2 As String = "UPDATE Runs SET FolderID = " & Database.GetCurrentBackupSubFolder.ID & ", BackupCopy = -1, RunNamePriorToBackupOrDelete = " & Database.FormatValueForSQL(Name, FutureDataType.ftString) & ", RunName = " & Database.FormatValueForSQL(NewShortName, FutureDataType.ftString) & ", LongName = NULL WHERE Run = '" & ID & "'"
            Database.Execute(sql2)
            m_IsBackupCopy = True
            For Each subR As DatabaseRun In GetSubRuns()
                subR.MoveToBackup()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the first previous version, in IndexNumber order, that is not a backup, or Nothing.
    ''' </summary>
    Public Function GetFirstNonBackupDBRun() As DatabaseRun
        For Each obj As DatabaseRun In GetPreviousVersions()
            If obj.IsBackupCopy = False Then Return obj
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Resolves each previous-version ID in IndexNumber order and skips IDs that no longer match a
    ''' run.
    ''' </summary>
    Public Function GetPreviousVersions() As List(Of DatabaseRun)
        Dim Result As New List(Of DatabaseRun)
        Dim sql As String = "SELECT * FROM PreviousVersionsOfRuns WHERE  Run = '" & ID & "' ORDER by IndexNumber"
        Dim rs As FutureRecordSet = Database.OpenReadOnlyRecordSet(sql)
        If rs.EOF = False Then
            rs.MoveFirst()
            Do While rs.EOF = False
                Dim PreviousMemberID As String = RemoveDBNullsFromString(rs.Fields("PreviousVersion").Value, "")
                Dim dbRun As DatabaseRun = Database.DatabaseRunFromId(PreviousMemberID)
                If dbRun IsNot Nothing Then
                    Result.Add(dbRun)
                End If
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        rs = Nothing
        Return Result
    End Function
    ''' <summary>
    ''' Same rows as GetPreviousVersions but returns the raw IDs without resolving them, skipping
    ''' blank ones.
    ''' </summary>
    Public Function GetPreviousVersionsList() As List(Of String)
        Dim Result As New List(Of String)
        Dim sql As String = "SELECT * FROM PreviousVersionsOfRuns WHERE  Run = '" & ID & "' ORDER by IndexNumber"
        Dim rs As FutureRecordSet = Database.OpenReadOnlyRecordSet(sql)
        If rs.EOF = False Then
            rs.MoveFirst()
            Do While rs.EOF = False
                Dim PreviousMemberID As String = RemoveDBNullsFromString(rs.Fields("PreviousVersion").Value, "")
                If String.IsNullOrWhiteSpace(PreviousMemberID) = False Then Result.Add(PreviousMemberID)
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        rs = Nothing
        Return Result
    End Function

    ''' <summary>
    ''' These setters change only the in-memory type, which WriteSpectrePropertiesToDB then turns
    ''' into RunType text.
    ''' </summary>
    Public Sub SetRunTypetoHistoricalSpectre()
        m_RunType = RunTypes.HistoricalSpectre
    End Sub
    Public Sub SetRunTypetoWellTestSpectre()
        m_RunType = RunTypes.WellTestSpectre
    End Sub
    Public Sub SetRunTypetoSpectre()
        m_RunType = RunTypes.Spectre
    End Sub

    ''' <summary>
    ''' Background deletion in batches of 4000, so rows may remain briefly after return.
    ''' </summary>
    Public Sub DeleteWellMembership()
        Database.SubmitBackgroundDelete("WellsFlowingToNodeOrGroup", " WHERE  Run = '" & ID & "'", 4000)
    End Sub
    ''' <summary>
    ''' Formats after r464_UsingFlowPressureTables keep flow-pressure data in FlowPressureArrays,
    ''' and older formats in FlowPressureData.
    ''' </summary>
    Public Sub DeleteFlowPressureData()
        Dim TableName As String
        If DBformat > Database.r464_UsingFlowPressureTables Then
            TableName = "FlowPressureArrays"
        Else
            TableName = "FlowPressureData"
        End If
        Database.SubmitBackgroundDelete(TableName, " WHERE  Run = '" & ID & "'", 200)
    End Sub
    ''' <summary>
    ''' Deletes synchronously. An empty WhereNameIs means all of the run's profiles. The
    ''' uncompressed table is always cleared, and ProfileArrays too when the run uses compressed
    ''' profiles.
    ''' </summary>
    Public Sub DeleteProfiles(Optional WhereNameIs As String = "")
        Dim sqlCommand As String = "DELETE FROM CumulativesandPressures WHERE Run = '" & ID & "' "
        If WhereNameIs <> "" Then
            sqlCommand = sqlCommand & " AND Name = " & Database.FormatValueForSQL(WhereNameIs, FutureDataType.ftString)
        End If
        Database.Execute(sqlCommand)
        'Also delete the compressed profile if that is where profile was stored
        If UseCompressedProfiles Then
            sqlCommand = "DELETE FROM ProfileArrays WHERE Run = '" & ID & "' "
            If WhereNameIs <> "" Then
                sqlCommand = sqlCommand & " AND Name = " & Database.FormatValueForSQL(WhereNameIs, FutureDataType.ftString)
            End If
            Database.Execute(sqlCommand)
        End If
    End Sub
    ''' <summary>
    ''' Adds an estimated size per written record, with the megabyte estimate rounded to whole bytes
    ''' by CLng. For example, 1000 records at 0.001 MB each add 1000 × 1049 bytes. The stored
    ''' Size_MB is formatted with the invariant culture, so the decimal separator is always a point.
    ''' </summary>
    Public Sub UpdateSizeOfSpectreOrForecastToDB(NumberOfDbRecordsWritten As Integer)
        Size_Bytes += NumberOfDbRecordsWritten * CLng(Database.SizePerCumulativesAndPresuresRecord_MB * 1048576) 'The (Temporary) guess at the records size
        Database.Execute("UPDATE Runs SET Size_MB = " & Size_MB.ToString(Globalization.CultureInfo.InvariantCulture.NumberFormat) & " WHERE Run = '" & ID & "'")
    End Sub

    ''' <summary>
    ''' Allowed only for an unfrozen spectre, for an administrator, when the GUID is non-blank and
    ''' unused and no run uses this one as input. The Runs and CumulativesandPressures rows are
    ''' updated first, then ProfileArrays and RunAccessLists. m_ID changes last, so each statement
    ''' still matches the old ID.
    ''' </summary>
    Public Sub ChangeGuid(NewGuid As String)
        Dim AlreadyusingThisGuid As DatabaseItem = Database.DatabaseItemFromId(NewGuid)
        If String.IsNullOrWhiteSpace(NewGuid) Then Throw New ApplicationException("The new GUID cannot be blank.")
        If AlreadyusingThisGuid IsNot Nothing Then Throw New ApplicationException("This GUID is already used by " & AlreadyusingThisGuid.LongName)
        If Database.Administrator = False Or Frozen Or IsSpectre = False Then Throw New ApplicationException("Changing the GUID can be done only on an unfrozen Spectre, and you need to have Database Administrator privileges")
        If NumberOfRunsUsingMeAsInput > 0 Then
            Dim text As String = LongName & " is used as input by " & NumberOfRunsUsingMeAsInput & " Models/Scenarios, including the following, so you cannot change its GUID"
            For Each entry As String In LongNamesOfSomeRunsUsingMeAsInput
                text = text & vbLf & entry
            Next
            Throw New ApplicationException(text)
        End If
        Database.Execute("UPDATE Runs SET Run = '" & NewGuid & "' WHERE Run = '" & ID & "'")
        Database.Execute("UPDATE CumulativesandPressures SET Run = '" & NewGuid & "' WHERE Run = '" & ID & "'")
        ' Compressed profiles and the access rules are kept under the run's GUID too.
        For Each Table As String In {"ProfileArrays", "RunAccessLists"}
            ' Each table gets its own connection and command, disposed by Using, with both GUIDs
            ' passed as string parameters.
            Using Connection As IDbConnection = Database.CreateADONETConnection(), Command As IDbCommand = Connection.CreateCommand
                Command.CommandText = "UPDATE " & Table & " SET Run = " & Database.FormattedParameterName("NewGuid") & " WHERE Run = " & Database.FormattedParameterName("OldGuid")
                For Each NameAndValue In {("NewGuid", NewGuid), ("OldGuid", ID)}
                    Dim Parameter As IDbDataParameter = Database.CreateIDbDataParameter(FutureDataType.ftString)
                    Parameter.ParameterName = Database.FormattedParameterName(NameAndValue.Item1)
                    Parameter.Value = NameAndValue.Item2
                    Command.Parameters.Add(Parameter)
                Next
                Command.ExecuteNonQuery()
            End Using
        Next
        m_ID = NewGuid
    End Sub

    ''' <summary>
    ''' Replaces the Runs row of this run: any existing row is deleted and a new one inserted
    ''' immediately. Properties are marked complete now, and profiles are marked in progress until
    ''' SubmitProfilesWriteCompleteCommand. An existing creation date is kept. The RunType texts
    ''' written here normalise back to the same type in ReadPropertiesFromRecordSet.
    ''' </summary>
    Public Sub WriteSpectrePropertiesToDB(description As String, source As String)
        'Write "Runs" table
        Dim sqlCommand As String = "DELETE FROM Runs WHERE Run = '" & ID & "'"
        Database.Execute(sqlCommand)

        Dim CurrentSqlInsertion As New SqlInsertion(Database)
        CurrentSqlInsertion.TableName = "Runs"
        With CurrentSqlInsertion
            .AddField("DBformat", FUTUREDatabase.DBformat, FutureDataType.ftInteger)
            .AddField("Run", ID, FutureDataType.ftString)
            .AddField("RunName", Name, FutureDataType.ftString)
            If RunType = RunTypes.HistoricalSpectre Then
                .AddField("RunType", "Historical spectre", FutureDataType.ftString)
            ElseIf RunType = RunTypes.WellTestSpectre Then
                .AddField("RunType", "WellTest Spectre", FutureDataType.ftString)
            Else
                .AddField("RunType", "Spectre", FutureDataType.ftString)
            End If
            .AddField("FolderID", ParentFolderID, FutureDataType.ftdouble)
            Dim RightNow As Date = Now
            Dim NotYetWritten As New Date(1900, 1, 1)

            m_DateLastModified = RightNow
            .AddField("DateofComputation", DateLastModified, FutureDataType.ftDate)

            m_DatePropsWriteComplete = RightNow
            .AddField("DatePropsWriteComplete", RightNow, FutureDataType.ftDate)
            m_DateProfilesWriteComplete = NotYetWritten
            .AddField("DateProfilesWriteComplete", NotYetWritten, FutureDataType.ftDate)

            If m_DateCreated <= NotYetWritten Then
                m_DateCreated = RightNow
            End If
            .AddField("UseCompressedProfiles", UseCompressedProfiles, FutureDataType.ftBoolean)
            .AddField("CurrentCopy_DateCreated", m_DateCreated, FutureDataType.ftDate)
            .AddField("StartDate", StartDate, FutureDataType.ftDate)
            .AddField("EndDate", EndDate, FutureDataType.ftDate)

            Me.Description = description
            .AddField("Description", Me.Description, FutureDataType.ftString)
            .AddField("Source", source, FutureDataType.ftString)

            .AddField("Author", FUTUREApplication.Instance.UserName, FutureDataType.ftString)
        End With
        CurrentSqlInsertion.SubmitSingleRecordImmediately()
    End Sub

    ''' <summary>
    ''' Waits until the Runs row exists, because an UPDATE issued before a background insert lands
    ''' would match no row.
    ''' </summary>
    Friend Sub SubmitPropsWriteCompleteCommand()
        PauseUntilEntryInRunsTableExecuted(Database, ID)
        Dim sql As String = "UPDATE Runs SET DatePropsWriteComplete = " & Database.FormatDateForSQL(Now) & " WHERE Run = '" & ID & "'"
        Database.Execute(sql, False)
    End Sub
    Public Sub SubmitProfilesWriteCompleteCommand()
        SubmitProfilesWriteCompleteCommand(Me.Database, ID)
    End Sub
    ''' <summary>
    ''' Shared form, so a run can be marked complete in a given database by ID alone.
    ''' </summary>
    Friend Shared Sub SubmitProfilesWriteCompleteCommand(ToDatabase As FUTUREDatabase, IdOfRun As String)
        PauseUntilEntryInRunsTableExecuted(ToDatabase, IdOfRun)
        Dim sql As String = "UPDATE Runs SET DateProfilesWriteComplete = " & ToDatabase.FormatDateForSQL(Now) & " WHERE Run = '" & IdOfRun & "'"
        ToDatabase.Execute(sql, False)
    End Sub
    ''' <summary>
    ''' Setting the placeholder date is what makes PropertiesWriteCompleted and
    ''' ProfilesWriteCompleted report a write in progress.
    ''' </summary>
    Friend Sub NotifyDatabasePropsWriteInProgress()
        Dim sql As String = "UPDATE Runs SET DatePropsWriteComplete = " & Database.FormatDateForSQL(#1/1/1900#) & " WHERE Run = '" & ID & "'"
        Database.Execute(sql)
    End Sub
    Friend Sub NotifyDatabaseProfilesWriteInProgress()
        Dim sql As String = "UPDATE Runs SET DateProfilesWriteComplete = " & Database.FormatDateForSQL(#1/1/1900#) & " WHERE Run = '" & ID & "'"
        Database.Execute(sql)
    End Sub
    ''' <summary>
    ''' Polls every 100 ms until the Runs row appears, and throws once StandardDatabaseTimeOut
    ''' milliseconds have passed. When background threads are not used, it returns immediately.
    ''' </summary>
    Friend Shared Sub PauseUntilEntryInRunsTableExecuted(InDatabase As FUTUREDatabase, IdOfRun As String)
        Dim TimeEntered As Date = Now
        Do Until EntryInRunsTableCompleted(InDatabase, IdOfRun)
            If Now.Subtract(TimeEntered).TotalMilliseconds > FUTUREApplication.Instance.CoreSettings.StandardDatabaseTimeOut Then
                Throw New ApplicationException("Time-out exceeded for pause for writing entry in Runs Table for " & IdOfRun)
            End If
            Threading.Thread.Sleep(100)
        Loop
    End Sub
    ''' <summary>
    ''' Returns at once if profiles are already written, without logging. Otherwise it polls every
    ''' 500 ms for up to ten times the standard timeout and logs how long it waited.
    ''' </summary>
    Public Sub PauseUntilProfilesWriteExecuted()
        Dim FirstAttempt As Date = Now()
        If ProfilesWriteCompleted Then Return
        Dim ElapsedTime As TimeSpan
        While ProfilesWriteCompleted = False
            ElapsedTime = Now.Subtract(FirstAttempt)
            If ElapsedTime.TotalMilliseconds > 10 * FUTUREApplication.Instance.CoreSettings.StandardDatabaseTimeOut Then
                Throw New ApplicationException("Time-out exceeded for completion of back-ground profiles write for " & LongName)
            End If
            Threading.Thread.Sleep(500)
        End While
        LogEntry.WriteToLog("Waited " & Now.Subtract(FirstAttempt).TotalSeconds.ToString & " secs for completion of background profiles write for " & LongName, False, Nothing, LogEntryTypes.Information)
    End Sub
    ''' <summary>
    ''' Same wait as PauseUntilProfilesWriteExecuted, but cancellable and timed with a Stopwatch, so
    ''' clock changes do not affect the limit.
    ''' </summary>
    Friend Sub EnsureProfilesWriteCompleted(ct As System.Threading.CancellationToken)
        Dim sw As Stopwatch = Stopwatch.StartNew
        Dim timelimit As Double = 10 * FUTUREApplication.Instance.CoreSettings.StandardDatabaseTimeOut
        Do Until ProfilesWriteCompleted
            ct.ThrowIfCancellationRequested()
            If sw.Elapsed.TotalMilliseconds > timelimit Then
                Throw New FUTUREException($"Timeout exceeded for completion of background profiles write for '{LongName}'")
            End If
            Threading.Thread.Sleep(500)
        Loop
    End Sub
    ''' <summary>
    ''' Runs last modified more than 20 minutes ago are assumed complete and not polled. Otherwise
    ''' it waits, cancellably, up to ten times the standard timeout.
    ''' </summary>
    Friend Sub EnsurePropertiesWriteCompleted(ct As System.Threading.CancellationToken)
        If (Now - DateLastModified).TotalMinutes > 20 Then Exit Sub
        Dim sw As Stopwatch = Stopwatch.StartNew
        Dim timelimit As Double = 10 * FUTUREApplication.Instance.CoreSettings.StandardDatabaseTimeOut
        Do Until PropertiesWriteCompleted
            ct.ThrowIfCancellationRequested()
            If sw.Elapsed.TotalMilliseconds > timelimit Then
                Throw New FUTUREException($"Timeout exceeded for completion of background profiles write for '{LongName}'")
            End If
            Threading.Thread.Sleep(500)
        Loop
    End Sub

    ''' <summary>
    ''' Set from the HistoricalSpectre column on read; the setter changes memory only.
    ''' </summary>
    Public Property HistoricalSpectreID As String
        Get
            Return m_HistoricalSpectreID
        End Get
        Set(value As String)
            m_HistoricalSpectreID = value
        End Set
    End Property

    Public Property WellTestSpectreID As String
        Get
            Return m_WellTestSpectreID
        End Get
        Set(value As String)
            m_WellTestSpectreID = value
        End Set
    End Property

    ''' <summary>
    ''' Resolved from the ID on every access, with no caching. Callers such as CreateCopy check for
    ''' Nothing when the ID finds no run.
    ''' </summary>
    Public ReadOnly Property HistoricalSpectre As DatabaseRun
        Get
            Return Database.DatabaseRunFromId(m_HistoricalSpectreID)
        End Get
    End Property

    Public ReadOnly Property WellTestSpectre As DatabaseRun
        Get
            Return Database.DatabaseRunFromId(m_WellTestSpectreID)
        End Get
    End Property

End Class
