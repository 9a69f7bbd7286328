Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Threading
Imports D = System.Data
Imports System.Collections.Generic
Imports System.Collections.Concurrent
Imports System.Timers
Imports System.Globalization

Partial Public Class FUTUREDatabase
    Inherits GenericWriteableDatabase
    Public Const DaysToKeepUnreferencedBackUps As Double = 180
    Public Const DaysToKeepUnfrozenFlowPressureData As Double = 400
    Public Const DaysBeforeMaintenanceRequired As Double = 30

    Private m_HeadFolder As DatabaseFolder


    ''' <summary> The next few properties hold columns (or elements of columns in the case of Obligatory Pressure Points, payment terms, embed limits
    ''' and field infrastructure limits that can vary with time) of the current line from the FUTURE database's main table of runs
    ''' </summary>
    Private m_DefaultFolderId As String = ""
    Private m_DateHistoricalProductionLastUpdated As Date
    Private m_TimeOfCheckOfDateHistoricalProductionLastUpdated As Date


    ''' <summary>
    ''' If true then a recursive call of UpdateFolders and runs within folders was made. This should never happen.
    ''' </summary>
    Private m_UpdateOfFoldersAlreadyInProgress As Boolean = False

    Private m_PriorDbFormat As Integer
    Private m_DateOfLastMaintenance As Date
    Private m_LicenseCode As Integer
    Public AlwaysUseAdminPrivilegesToForceDeletionOfWriteProtectedRuns As Boolean = False

    ''' <summary>Indicates if current user is allowed to read this database. NB At the moment the security on reading a database is 
    ''' done at file system level (because we want to avoid making any user with read access to a non-public database an administrator).
    ''' The relevant file-system access is checked for when connecting the database
    ''' </summary>
    Private m_AllowRead As Boolean = False
    Private m_Administrator As Boolean = False
    Private m_Approver As Boolean = False
    Private m_Endorser As Boolean = False


    ''' <summary>
    ''' Privilege to change list of wells
    ''' </summary>
    Private m_SubmitWellsPrivs As Boolean = False

    ''' <summary>
    ''' Privilege to change list of nodes
    ''' </summary>
    Private m_SubmitNodesPrivs As Boolean = False

    ''' <summary>
    ''' Privilege to change list of all other modifications in database
    ''' </summary>
    Private m_SubmitModificationsPrivs As Boolean = False


    ''' <summary>
    ''' Privilege to recalculate runs
    ''' </summary>
    Private m_CalculatePrivs As Boolean = False


    Private m_MaxPreviousVersionsToStore As Integer
    Private m_BackupFolderID As String = ""
    Private m_IsUpToDateInFormat As Boolean
    Friend ProblemsEncounteredInUpdatingFormat As Boolean = False
    Private m_Folders As ConcurrentDictionary(Of String, DatabaseFolder)

    ''' <summary>
    ''' These start empty, so the properties below return empty sets rather than Nothing before
    ''' the first refresh. Each refresh replaces them with new dictionaries rather than filling
    ''' them.
    ''' </summary>
    Private m_DatabaseRuns As New ConcurrentDictionary(Of String, DatabaseRun)
    Private m_DatabasePipelines As New ConcurrentDictionary(Of String, DatabasePipeline)
    Private m_DatabaseSpreadsheets As New ConcurrentDictionary(Of String, DatabaseSpreadsheet)
    Private m_DatabaseImages As New ConcurrentDictionary(Of String, DatabaseImage)
    Private m_DatabaseAutoImports As New ConcurrentDictionary(Of String, DatabaseAutoImport)


    Private m_IsFirstTimeDuplicatesEncountered As Boolean = True
    Private m_TimeOfLastFoldersRefresh As Date = Date.MinValue
    Private m_TimeOfLastRequirementForFoldersRefresh As Date = Date.MinValue

    ''' <summary>
    ''' Serialises ReadItems between the caller's thread and the background thread.
    ''' </summary>
    Private m_LockOnFoldersUpdate As New Object
    Private m_ThreadForReadItem_Async As Thread

    Private m_PreventUnlistedUsers As Boolean

    Friend RunsMainTable As DatabaseTableSpecification

    Friend PipelinesMainTable As DatabaseTableSpecification
    Friend SpreadsheetsMainTable As DatabaseTableSpecification
    Friend ImagesMainTable As DatabaseTableSpecification
    Friend AutoImportsMainTable As DatabaseTableSpecification
    Friend FolderMainTable As DatabaseTableSpecification

    Friend TableSpecifications As New List(Of DatabaseTableSpecification)

    Private m_SqlInsertionsForProperties As New Dictionary(Of Type, SqlInsertion)
    Friend SqlInsertionForWellMembership As SqlInsertion
    Friend SqlInsertionForMembershipOfCategory As SqlInsertion
    Friend SqlInsertionForMembershipOfForecast As SqlInsertion
    Friend SqlInsertionForAdjustableTables As SqlInsertion
    Friend SqlInsertionForWorkItems As SqlInsertion

    Friend SqlInsertionForFlowRatePaymentTerms As SqlInsertion
    Friend SqlInsertionsForSubordinateProperties As New List(Of SqlInsertion)
    Private m_RecentFolderIDs As Specialized.StringCollection

    ''' <summary>
    ''' For example, 10,000 records are estimated at 4.7 MB.
    ''' </summary>
    Friend ReadOnly Property SizePerCumulativesAndPresuresRecord_MB As Double
        Get
            'in Mb. Average face size in Mb for NODE table in nts database. Record saved in DatabaseNonVolatileProperties table
            'Currently in practise used only for pressure/rate data saved in the Database_CanBePurged_Members table (used to store historical pressure/rate data
            '  & other important meta-data for runs read from Excel).  Because these tables  are processed faster than ordinary database properties
            '  they can be stored in greater volumes and so take more space in the database.
            Return 0.00047
        End Get
    End Property

    Friend ReadOnly Property PreventUnlistedUsers As Boolean
        Get
            Return m_PreventUnlistedUsers
        End Get
    End Property

    Protected Overrides Function CreateADONETConnectionWithFtrl() As IDbConnection
        Dim con As IDbConnection
        con = MyBase.CreateADONETConnectionWithFtrl()
        ' PreventUnlistedUsers is refreshed on each new connection that has Ftrl content.
        ' Otherwise the previous value, False initially, stays.
        If Not Ftrl_Content Is Nothing Then
            m_PreventUnlistedUsers = Ftrl_Content.PreventUnlistedUsers
        End If
        Return con
    End Function

    Default Friend ReadOnly Property SqlInsertionForWritingProperties(ForEntity As Entity) As SqlInsertion
        Get
            ' Keyed by the entity's runtime type. A subclass with no entry of its own throws
            ' KeyNotFoundException rather than using its base type's insertion.
            Return m_SqlInsertionsForProperties(ForEntity.GetType)
        End Get
    End Property

    ''' <summary>
    ''' Only the first matching row is read, and it returns False with statusInfo Nothing when
    ''' no row matches. Null text columns become "", a null heartbeat 0, a null HasExited False
    ''' and a null completion time Nothing. It throws for a null, empty or whitespace ID.
    ''' </summary>
    Public Function TryGetJobQueueEntryStatus(jobID As String, ByRef statusInfo As JobQueueEntryStatus) As Boolean
        If String.IsNullOrWhiteSpace(jobID) Then Throw New ArgumentException("The value cannot be empty.", NameOf(jobID))
        ' Doubling single quotes keeps the ID inside the SQL string literal, e.g. a'b becomes
        ' 'a''b'.
        Dim escapedJobID As String = jobID.Replace("'", "''")
        Dim sql As String = String.Format("SELECT JobID, JobName, Status, AcceptedByServerID, LastHeartBeatUTCSeconds, HasExited, CompletedUTCTime FROM Jobs WHERE JobID = '{0}'", escapedJobID)
        Using table As DataTable = MyBase.OpenDataTable(sql, Nothing)
            If table Is Nothing OrElse table.Rows.Count = 0 Then
                statusInfo = Nothing
                Return False
            End If
            Dim row As DataRow = table.Rows(0)
            statusInfo = New JobQueueEntryStatus With {
                .JobID = Utilities.RemoveDBNullsFromString(row("JobID"), ""),
                .JobName = Utilities.RemoveDBNullsFromString(row("JobName"), ""),
                .Status = Utilities.RemoveDBNullsFromString(row("Status"), ""),
                .AcceptedByServerID = Utilities.RemoveDBNullsFromString(row("AcceptedByServerID"), ""),
                .LastHeartBeatUTCSeconds = If(IsDBNull(row("LastHeartBeatUTCSeconds")), 0, Convert.ToInt32(row("LastHeartBeatUTCSeconds"), CultureInfo.InvariantCulture)),
                .HasExited = Not IsDBNull(row("HasExited")) AndAlso Convert.ToBoolean(row("HasExited"), CultureInfo.InvariantCulture)
            }
            If IsDBNull(row("CompletedUTCTime")) Then
                statusInfo.CompletedUTCTime = Nothing
            Else
                statusInfo.CompletedUTCTime = Convert.ToDateTime(row("CompletedUTCTime"), CultureInfo.InvariantCulture)
            End If
            Return True
        End Using
    End Function

    ''' <summary>
    ''' A server counts as live only if it is Running, has not exited, has no EndTime and its
    ''' last heartbeat is at most 300 seconds old. For example, at now = 1,000,000 a heartbeat
    ''' of 999,750 (250 s old) is kept and one of 999,650 (350 s old) is not.
    ''' </summary>
    Public Function GetActiveJobServers() As List(Of ActiveJobServerInfo)
        Dim heartBeatTimeoutSeconds As Integer = 300
        ' The current time comes from this machine's clock and is written into the SQL as a
        ' number, so clock differences between this machine and the servers shift the window.
        Dim nowUtcSeconds As Long = DateTime.UtcNow.ToEpochSeconds()
        Dim runningStatus As String = FormatValueForSQL("Running", FutureDataType.ftString)
        Dim notExited As String = FormatValueForSQL(False, FutureDataType.ftBoolean)
        Dim sql As String = "SELECT ServerID, ServerName, ProcessorCount, Memory_GB, Status, StartTime, EndTime, CumulativeWork_Days, LastHeartBeatUTCSeconds, HasExited FROM JobServers " &
            String.Format("WHERE Status = {0} ", runningStatus) &
            String.Format("AND HasExited = {0} ", notExited) &
            "AND EndTime IS NULL " &
            String.Format("AND ({0} - LastHeartBeatUTCSeconds) <= {1}", nowUtcSeconds, heartBeatTimeoutSeconds)
        Dim servers As New List(Of ActiveJobServerInfo)
        Using table As DataTable = MyBase.OpenDataTable(sql, Nothing)
            For Each row As DataRow In table.Rows
                Dim info As New ActiveJobServerInfo()
                info.ServerID = Utilities.RemoveDBNullsFromString(row("ServerID"), "")
                info.ServerName = Utilities.RemoveDBNullsFromString(row("ServerName"), "")
                info.Status = Utilities.RemoveDBNullsFromString(row("Status"), "")
                info.ProcessorCount = If(IsDBNull(row("ProcessorCount")), 0, Convert.ToInt32(row("ProcessorCount"), CultureInfo.InvariantCulture))
                info.Memory_GB = If(IsDBNull(row("Memory_GB")), 0.0, Convert.ToDouble(row("Memory_GB"), CultureInfo.InvariantCulture))
                info.CumulativeWork_Days = If(IsDBNull(row("CumulativeWork_Days")), 0.0, Convert.ToDouble(row("CumulativeWork_Days"), CultureInfo.InvariantCulture))
                info.LastHeartBeatUTCSeconds = If(IsDBNull(row("LastHeartBeatUTCSeconds")), 0, Convert.ToInt32(row("LastHeartBeatUTCSeconds"), CultureInfo.InvariantCulture))
                info.HasExited = Not IsDBNull(row("HasExited")) AndAlso Convert.ToBoolean(row("HasExited"), CultureInfo.InvariantCulture)
                If IsDBNull(row("StartTime")) Then
                    info.StartTime = Nothing
                Else
                    info.StartTime = Convert.ToDateTime(row("StartTime"), CultureInfo.InvariantCulture)
                End If
                If IsDBNull(row("EndTime")) Then
                    info.EndTime = Nothing
                Else
                    info.EndTime = Convert.ToDateTime(row("EndTime"), CultureInfo.InvariantCulture)
                End If
                servers.Add(info)
            Next
        End Using
        Return servers
    End Function

    ''' <summary>
    ''' Every per-type group is submitted first, then the subordinate groups in list order.
    ''' </summary>
    Friend Sub SubmitAllSqlInsertions()
        Dim entry As KeyValuePair(Of Type, SqlInsertion)
        For Each entry In m_SqlInsertionsForProperties
            entry.Value.SubmitGroup()
        Next
        For Each insertion As SqlInsertion In SqlInsertionsForSubordinateProperties
            insertion.SubmitGroup()
        Next
    End Sub

    ''' <summary>
    ''' For example, 1,000 wells are estimated at 1 MB.
    ''' </summary>
    Friend ReadOnly Property SizePerWell_MB As Double
        Get
            'in Mb
            Return 0.001
        End Get
    End Property

    Friend ReadOnly Property TimeOfLastFoldersAndRunsRefresh As Date
        Get
            Return m_TimeOfLastFoldersRefresh
        End Get
    End Property

    Friend ReadOnly Property TimeOfLastRequirementForFoldersAndRunsRefresh As Date
        Get
            Return m_TimeOfLastRequirementForFoldersRefresh
        End Get
    End Property

    Friend Shared ReadOnly Property FoldersRefreshInterval As TimeSpan
        Get
            ' The setting is in milliseconds and is read on each access, so a change applies
            ' to the next check; e.g. 60000 gives a one-minute interval.
            Return TimeSpan.FromMilliseconds(FUTUREApplication.Instance.CoreSettings.DatabaseFolderRefreshInterval)
        End Get
    End Property

    Public Sub New(DatabaseAddress As String)
        MyBase.New(DatabaseAddress)
    End Sub


    ''' <summary>
    ''' Version number of database prior to most recent automatic update. If database has always been in 
    ''' current software format then zero.
    ''' </summary>
    Public ReadOnly Property PriorDbFormat() As Integer
        Get
            Return m_PriorDbFormat
        End Get
    End Property

    ''' <summary>
    ''' Date of the most recent major maintenance routine that for example manages previous versions, file attachments 
    ''' and archived files that are no longer used and backs-up database. It is executed if database is opened more than
    ''' 30 days after last maintenance. 
    ''' </summary>
    Public ReadOnly Property DateOfLastMaintenance() As Date
        Get
            Return m_DateOfLastMaintenance
        End Get
    End Property

    ''' <summary>
    ''' Code identifying licence for FUTURES software associated with this database 
    ''' </summary>
    Public ReadOnly Property LicenseCode() As Integer
        Get
            Return m_LicenseCode
        End Get
    End Property

    ''' <summary>
    ''' Flag indicating if database is up to date in format and if all rows of Properties 50 (Input string data)  are of the 
    ''' format defined in DatabaseInputStringsDescriptions.txt. 
    ''' </summary>
    Public ReadOnly Property IsUpToDateInFormat() As Boolean
        Get
            Return m_IsUpToDateInFormat
        End Get

    End Property

    Public Property RecentFolderID(recentFolderType As RecentFolderTypes) As String
        Get
            Dim folderID As String
            ' The collection is indexed by the enum's integer value, so it must hold an entry
            ' for every RecentFolderTypes value. Len treats Nothing as empty, so a Nothing
            ' entry falls back as well.
            folderID = m_RecentFolderIDs(CInt(recentFolderType))
            If Len(folderID) = 0 Then
                ' Open kinds fall back to the OpenRun folder, save kinds to SaveRun, and
                ' SaveRun to OpenRun. Everything else, OpenRun included, reads the stored
                ' OpenRoot entry directly, which ends the recursion. For example, an empty
                ' SaveSpectre with empty SaveRun and OpenRun yields the OpenRoot entry.
                Select Case recentFolderType
                    Case RecentFolderTypes.OpenSpectre,
                          RecentFolderTypes.OpenPlot,
                          RecentFolderTypes.OpenTemplate,
                          RecentFolderTypes.LoadHistoricalSpectre,
                          RecentFolderTypes.OpenPipeline,
                          RecentFolderTypes.OpenImage
                        folderID = RecentFolderID(RecentFolderTypes.OpenRun)
                    Case RecentFolderTypes.SaveSpectre,
                          RecentFolderTypes.ExportForVOLTS,
                          RecentFolderTypes.ExportToExcel,
                          RecentFolderTypes.SaveTemplate,
                          RecentFolderTypes.ExportForPHDWin,
                          RecentFolderTypes.SavePipeline,
                          RecentFolderTypes.SaveImage
                        folderID = RecentFolderID(RecentFolderTypes.SaveRun)
                    Case RecentFolderTypes.SaveRun
                        folderID = RecentFolderID(RecentFolderTypes.OpenRun)
                    Case Else
                        folderID = m_RecentFolderIDs(CInt(RecentFolderTypes.OpenRun))
                End Select
            End If
            Return folderID
        End Get
        Set(value As String)
            ' Only the stored entry changes, and setting "" makes the getter fall back again.
            m_RecentFolderIDs(CInt(recentFolderType)) = value
        End Set

    End Property


    Public Sub CheckIfFoldersAndRunsNeedRefreshing(RefreshAsynchronously As Boolean)

        ' A requirement newer than the last refresh means the tree is known to be stale. It is
        ' therefore read synchronously even when asynchronous refresh is asked for.
        If m_TimeOfLastFoldersRefresh < m_TimeOfLastRequirementForFoldersRefresh Then
            'Folders need refreshing instantly, regardless of definitions of RefreshAsynchronously, 
            'since no point proceeding until folders refresh (which can take several seconds)
            ReadItems()
        Else
            ' On a new instance both times are Date.MinValue, so the test above is false and
            ' this difference exceeds any interval. The first call therefore always triggers a
            ' read.
            If Now() - m_TimeOfLastFoldersRefresh > FoldersRefreshInterval Then
                'Folders refresh instantly if RefreshAsynchronously is not true
                If RefreshAsynchronously Then
                    ReadItems_Async()
                Else
                    ReadItems()
                End If
            End If
        End If
    End Sub

    Public ReadOnly Property Folders As ConcurrentDictionary(Of String, DatabaseFolder)
        Get
            Return m_Folders
        End Get
    End Property

    Friend ReadOnly Property DatabaseImages As ConcurrentDictionary(Of String, DatabaseImage)
        Get
            Return m_DatabaseImages
        End Get
    End Property

    Friend ReadOnly Property DatabaseAutoImports As ConcurrentDictionary(Of String, DatabaseAutoImport)
        Get
            Return m_DatabaseAutoImports
        End Get
    End Property

    Friend ReadOnly Property DatabaseSpreadsheets As ConcurrentDictionary(Of String, DatabaseSpreadsheet)
        Get
            Return m_DatabaseSpreadsheets
        End Get
    End Property

    Friend ReadOnly Property DatabasePipelines As ConcurrentDictionary(Of String, DatabasePipeline)
        Get
            Return m_DatabasePipelines
        End Get
    End Property

    Friend ReadOnly Property DatabaseRuns As ConcurrentDictionary(Of String, DatabaseRun)
        Get
            Return m_DatabaseRuns
        End Get
    End Property

    Private Sub ReadItems_Async()

        If BackgroundSqlThreadsToBeUsed Then
            ' At most one background read runs at a time. While one is alive, further requests
            ' are dropped, since that thread will produce the refresh. IsBackground lets the
            ' process exit without waiting for it.
            If m_ThreadForReadItem_Async Is Nothing OrElse Not m_ThreadForReadItem_Async.IsAlive Then
                m_ThreadForReadItem_Async = New Thread(AddressOf ReadItems)
                m_ThreadForReadItem_Async.Name = "Background read of Runs, Folders, Spreadsheets etc for database " & Me.Address
                m_ThreadForReadItem_Async.IsBackground = True

                m_ThreadForReadItem_Async.Start()
            End If


        Else
            ' Without background SQL threads the read runs on the caller's thread, so this
            ' call can block for the whole refresh.
            ReadItems()
        End If
    End Sub
    ''' <summary>
    '''  Returns the database folder with the specified ID
    ''' </summary>
    ''' <param name="Id">The ID of the required folder</param>
    ''' <param name="DefaultIfNotFound">The folder to return if the required folder is not found</param>
    Private Shared Function FolderFromId(FromDictionaryOfFolders As Dictionary(Of String, DatabaseFolder), Id As String, DefaultIfNotFound As DatabaseFolder) As DatabaseFolder
        Dim folder As DatabaseFolder

        ' An empty or missing ID returns Nothing even when a default is given. The default is
        ' used only for an ID that is not in the dictionary.
        If Id Is Nothing Or Id = "" Then
            Return Nothing
        End If
        FromDictionaryOfFolders.TryGetValue(Id, folder)
        If folder Is Nothing Then
            folder = DefaultIfNotFound
        End If
        Return folder

    End Function

    Friend ReadOnly Property UpdateOfFoldersAlreadyInProgress As Boolean
        Get
            Return m_UpdateOfFoldersAlreadyInProgress
        End Get
    End Property


    Private Sub ReadItems()
        SyncLock (m_LockOnFoldersUpdate)
            Try

                ' Another thread may have finished a refresh while this one waited on the
                ' lock. If that refresh is newer than the last requirement and within the
                ' interval, reading again would add nothing. The in-progress flag is not yet
                ' set here, so exiting needs no cleanup.
                If (m_TimeOfLastFoldersRefresh > m_TimeOfLastRequirementForFoldersRefresh) And
                    (Now() - m_TimeOfLastFoldersRefresh < FoldersRefreshInterval) Then
                    'Exit of sub if it has only very recently been run  It would be possible to run it from more than one thread and in this
                    'circumstance the other thread would have priority and refresh the folders
                    Exit Sub
                End If
                ' SyncLock is re-entrant on the same thread, so a call back into ReadItems
                ' from code run during a refresh would pass the lock. This flag is what
                ' detects that case. The exception is caught by the Catch below and reported
                ' rather than propagated.
                If m_UpdateOfFoldersAlreadyInProgress Then
                    Throw New ApplicationException("Error in FUTURES (recursive call of UpdateRunsandFolders). Please contact support - tel +00 00 0000 0000 or email support@vendor.example. ")
                End If

                m_UpdateOfFoldersAlreadyInProgress = True
                Dim timeOfThisStartOfRefresh As Date
                Dim dict As ConcurrentDictionary(Of String, DatabaseFolder)
                Dim dictDbRuns As ConcurrentDictionary(Of String, DatabaseRun)
                Dim dictDbPipelines As ConcurrentDictionary(Of String, DatabasePipeline)
                Dim dictDbSpreadsheets As ConcurrentDictionary(Of String, DatabaseSpreadsheet)
                Dim dictDbImages As ConcurrentDictionary(Of String, DatabaseImage)
                Dim dictDbAutoImports As ConcurrentDictionary(Of String, DatabaseAutoImport)

                Dim folder As DatabaseFolder
                Dim neweardb As FutureRecordSet
                Dim headFolder As DatabaseFolder

ReadAgain:
                ' Each pass starts from new dictionaries, so a repeat does not duplicate items
                ' from the previous pass.
                timeOfThisStartOfRefresh = Now()
                dict = New ConcurrentDictionary(Of String, DatabaseFolder)
                dictDbRuns = New ConcurrentDictionary(Of String, DatabaseRun)
                dictDbPipelines = New ConcurrentDictionary(Of String, DatabasePipeline)
                dictDbSpreadsheets = New ConcurrentDictionary(Of String, DatabaseSpreadsheet)
                dictDbImages = New ConcurrentDictionary(Of String, DatabaseImage)
                dictDbAutoImports = New ConcurrentDictionary(Of String, DatabaseAutoImport)

                headFolder = Nothing
                neweardb = OpenReadOnlyRecordSet("SELECT * FROM FutureFolders ORDER BY FolderName")
                While Not neweardb.EOF
                    folder = New DatabaseFolder(Me)
                    folder.ReadPropertiesFromRecordSet(neweardb)
                    ' A folder whose parent ID is "-1" is the head. If several rows have it,
                    ' the last one read in FolderName order wins and also becomes the default
                    ' folder.
                    If folder.ParentFolderID = "-1" Then
                        headFolder = folder
                        m_DefaultFolderId = folder.ID
                    End If

                    ' For a repeated folder ID the first row read stays in the dictionary and
                    ' later ones are only logged. The flag passed to the log is True only for
                    ' the first duplicate this object meets.
                    If Not dict.TryAdd(folder.ID, folder) Then
                        LogEntry.WriteToLog("Duplicate database entries for folder '" & folder.Name & "'. Please contact support - tel +00 00 0000 0000 or email support@vendor.example. ",
                        m_IsFirstTimeDuplicatesEncountered, Nothing, LogEntryTypes.Bug)
                        m_IsFirstTimeDuplicatesEncountered = False
                    End If
                    neweardb.MoveNext()

                End While
                neweardb.Close()
                ' Items with an unknown parent are hung on the head folder below, so without
                ' one the tree cannot be built.
                If headFolder Is Nothing Then
                    Throw New ApplicationException("Missing Head Folder in database '" & Address & "'. Please contact support - tel +00 00 0000 0000 or email support@vendor.example. ")
                End If

                Dim parentFolder As DatabaseFolder
                ' The head folder is skipped so it is not added as its own child. Folders
                ' whose parent ID is not found are placed under the head folder.
                For Each folder In dict.Values
                    If folder Is headFolder Then
                        'continue to next loop
                    Else
                        If dict.TryGetValue(folder.ParentFolderID, parentFolder) Then
                            parentFolder.Folders.Add(folder)
                        Else
                            headFolder.Folders.Add(folder)
                        End If

                    End If

                Next


                Dim FF As DatabaseFolder
                neweardb = OpenReadOnlyRecordSet("SELECT * FROM Runs ORDER BY FolderID")
                FF = headFolder
                While Not neweardb.EOF
                    Dim dbr As DatabaseRun
                    dbr = New DatabaseRun(Me)
                    dbr.ReadPropertiesFromRecordSet(neweardb)
                    dictDbRuns.TryAdd(dbr.ID, dbr)


                    ' FF holds the folder of the previous run, and the query is ordered by
                    ' FolderID, so consecutive runs usually share it and skip the lookup. A
                    ' failed TryGetValue sets FF to Nothing, so the reassignment to headFolder
                    ' must come before the Add. A run whose ID is already in dictDbRuns is
                    ' kept out of the dictionary but still added to its folder.
                    If dbr.ParentFolderID = FF.ID OrElse dict.TryGetValue(dbr.ParentFolderID, FF) Then
                        'Do nothing
                    Else
                        'Run does not belong to any folder - put in head folder
                        FF = headFolder
                    End If
                    FF.DbRuns.Add(dbr)

                    neweardb.MoveNext()

                End While
                neweardb.Close()

                ' This instance only supplies the field list and table name for the query; a
                ' new one is created for each row.
                Dim dbPL As New DatabasePipeline(Me)

                neweardb = OpenReadOnlyRecordSet("SELECT " & dbPL.SqlFieldsForReadPropertiesFromDatabase & " FROM " & dbPL.MainTableSpecification.Name & " ORDER BY FolderID")
                FF = headFolder
                While Not neweardb.EOF
                    dbPL = New DatabasePipeline(Me)
                    dbPL.ReadPropertiesFromRecordSet(neweardb)
                    dictDbPipelines.TryAdd(dbPL.ID, dbPL)


                    ' Same cached-folder pattern as for runs. After a failed lookup FF is
                    ' Nothing until it is reset to headFolder.
                    If dbPL.ParentFolderID = FF.ID OrElse dict.TryGetValue(dbPL.ParentFolderID, FF) Then
                        'Do nothing
                    Else
                        'Pipeline does not belong to any folder - put in head folder
                        FF = headFolder
                    End If
                    FF.DbPipelines.Add(dbPL)

                    neweardb.MoveNext()

                End While
                neweardb.Close()
                Dim dbSS As New DatabaseSpreadsheet(Me)
                neweardb = OpenReadOnlyRecordSet("SELECT " & dbSS.SqlFieldsForReadPropertiesFromDatabase &
                                        " FROM " & dbSS.MainTableSpecification.Name & " ORDER BY FolderID")
                FF = headFolder
                While Not neweardb.EOF
                    dbSS = New DatabaseSpreadsheet(Me)
                    dbSS.ReadPropertiesFromRecordSet(neweardb)
                    dictDbSpreadsheets.TryAdd(dbSS.ID, dbSS)


                    If dbSS.ParentFolderID = FF.ID OrElse dict.TryGetValue(dbSS.ParentFolderID, FF) Then
                        'Do nothing
                    Else
                        'Spreadsheet does not belong to any folder - put in head folder
                        FF = headFolder
                    End If
                    FF.DbSpreadsheets.Add(dbSS)

                    neweardb.MoveNext()

                End While
                neweardb.Close()
                Dim dbIMG As New DatabaseImage(Me)
                neweardb = OpenReadOnlyRecordSet("SELECT " & dbIMG.SqlFieldsForReadPropertiesFromDatabase &
                                        " FROM " & dbIMG.MainTableSpecification.Name & " ORDER BY FolderID")
                FF = headFolder
                While Not neweardb.EOF
                    dbIMG = New DatabaseImage(Me)
                    dbIMG.ReadPropertiesFromRecordSet(neweardb)
                    dictDbImages.TryAdd(dbIMG.ID, dbIMG)


                    If dbIMG.ParentFolderID = FF.ID OrElse dict.TryGetValue(dbIMG.ParentFolderID, FF) Then
                        'Do nothing
                    Else
                        'Image does not belong to any folder - put in head folder
                        FF = headFolder
                    End If
                    FF.DbImages.Add(dbIMG)

                    neweardb.MoveNext()

                End While
                neweardb.Close()
                Dim dbAI As New DatabaseAutoImport(Me)
                neweardb = OpenReadOnlyRecordSet("SELECT " & dbAI.SqlFieldsForReadPropertiesFromDatabase &
                                        " FROM " & dbAI.MainTableSpecification.Name & " ORDER BY FolderID")
                FF = headFolder
                While Not neweardb.EOF
                    dbAI = New DatabaseAutoImport(Me)
                    dbAI.ReadPropertiesFromRecordSet(neweardb)
                    dictDbAutoImports.TryAdd(dbAI.ID, dbAI)


                    If dbAI.ParentFolderID = FF.ID OrElse dict.TryGetValue(dbAI.ParentFolderID, FF) Then
                        'Do nothing
                    Else
                        'Auto import does not belong to any folder - put in head folder
                        FF = headFolder
                    End If
                    FF.DbAutoImports.Add(dbAI)

                    neweardb.MoveNext()

                End While
                neweardb.Close()


                ' Sorting is done once after all five loops, since they all add to the same
                ' folder lists.
                Dim database_folder As DatabaseFolder
                For Each database_folder In dict.Values
                    database_folder.SortAllContentsAlphabetically()
                Next database_folder


                ' The start time was taken before any query, so a refresh requirement recorded
                ' while the read ran is newer than it. That forces a full re-read into fresh
                ' dictionaries. Sizes are read only on the final pass.
                If timeOfThisStartOfRefresh < m_TimeOfLastRequirementForFoldersRefresh Then
                    'A request was made for the database tree to be updated after the start of this update, so need to repeat (to include any changes made since the start of this update)
                    GoTo ReadAgain
                Else
                    headFolder.ReadSizeOfThisAndLowerFolders()
                End If

                ' Stamped when the read ends, not when it starts, and copied to every folder
                ' so they all share one refresh time.
                m_TimeOfLastFoldersRefresh = Now()
                Dim databaseFolder As DatabaseFolder
                For Each databaseFolder In dict.Values
                    databaseFolder.TimeOfLastRefresh = m_TimeOfLastFoldersRefresh
                Next databaseFolder

                ' The swap happens only after every table has been read, so an exception
                ' earlier leaves the previous dictionaries in place. The old runs dictionary
                ' is emptied first, so anyone still holding that reference sees no runs rather
                ' than stale ones.
                SyncLock m_DatabaseRuns
                    m_DatabaseRuns.Clear()
                End SyncLock
                m_Folders = dict
                m_HeadFolder = headFolder

                m_DatabaseRuns = dictDbRuns
                m_DatabasePipelines = dictDbPipelines
                m_DatabaseSpreadsheets = dictDbSpreadsheets
                m_DatabaseImages = dictDbImages
                m_DatabaseAutoImports = dictDbAutoImports
                m_UpdateOfFoldersAlreadyInProgress = False
            Catch ex As Exception
                m_UpdateOfFoldersAlreadyInProgress = False
                Utilities.ErrorsFromCoreApp(True, ex, "", Nothing)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns spreadsheet with specified ID. 
    ''' </summary>
    ''' <param name="ID">ID of spreadsheet. If this is the Zero GUID, "", then returns nothing (for example for a spreadsheet that has yet to be saved)</param>
    ''' <returns>RunSpreadsheet with specified ID or Nothing if is not present in database</returns>
    ''' <remarks>RunSpreadsheets in database are obtained via a folder, but sometimes need to be accessed directly, for example
    ''' when a run's spreadsheet ID property is known and the spreadsheet is required, for instance to obtain properties of the spreadsheet 
    ''' </remarks>
    Public Function DatabaseSpreadsheetFromId(ID As String) As DatabaseSpreadsheet


        ' Reads straight from the database rather than from DatabaseSpreadsheets, so a
        ' spreadsheet saved since the last tree refresh is still found.
        If ID Is Nothing Or ID = "" Then Return Nothing

        Dim dbSS As New DatabaseSpreadsheet(Me)
        dbSS.ReadPropertiesFromDatabase(ID)
        If dbSS.IsMissingFromDatabase Then
            Return Nothing
        Else

            Return dbSS
        End If
    End Function

End Class
