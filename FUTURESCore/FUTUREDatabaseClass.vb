' Defines the job-server, job and activity-impact tables, seeds the standard project lists, and
' runs periodic housekeeping for a writeable database. The Update*Table methods each build a table
' specification column by column and then hand it to UpdateDatabase to apply. Maintenance starts
' at CarryOutMaintainenceIfRequired, which checks how long it has been since the last pass and
' passes control to CarryOutMaintainence_Async. That method either starts a background thread or
' runs CarryOutMaintainence inline, which in turn calls the removal steps in a fixed order inside
' a single Try. Backup-folder lookup and creation share the cached m_BackupFolderID and the
' monthly sub-folder name.
Imports System.Collections.Specialized
Imports System.IO

Partial Public Class FUTUREDatabase
    Inherits GenericWriteableDatabase
    ''' <summary>
    ''' Holds one row of the JobServers table; its properties match, by name and type, the columns
    ''' that UpdateJobServersTable declares.
    ''' </summary>
    Public Structure ActiveJobServerInfo
        Public Property ServerID As String
        Public Property ServerName As String
        Public Property ProcessorCount As Integer
        Public Property Memory_GB As Double
        Public Property Status As String
        Public Property StartTime As Date?
        Public Property EndTime As Date?
        Public Property CumulativeWork_Days As Double
        ''' <summary>
        ''' Heartbeat time as a whole number of UTC seconds, stored in the ftInteger column of the
        ''' same name.
        ''' </summary>
        Public Property LastHeartBeatUTCSeconds As Integer
        Public Property HasExited As Boolean
    End Structure

    Partial Public Structure JobQueueEntryStatus

        ''' <summary>
        ''' Carries a subset of the Jobs table columns, the ones needed to report a queued job's
        ''' state and which server accepted it.
        ''' </summary>
        Public Property JobID As String
        Public Property JobName As String
        Public Property Status As String
        Public Property AcceptedByServerID As String

        Public Property LastHeartBeatUTCSeconds As Integer
        Public Property HasExited As Boolean
    End Structure


    ''' <summary>
    ''' Declares the JobServers schema and applies it. Each ColumnSpecification constructor receives
    ''' the table specification, so the local variable is needed only to set index requirements on
    ''' the key column; later assignments simply replace it.
    ''' </summary>
    Private Sub UpdateJobServersTable()

        Dim ColumnSpecification As FUTUREDatabase.ColumnSpecification
        Dim TableSpecification As FUTUREDatabase.DatabaseTableSpecification

        TableSpecification = New FUTUREDatabase.DatabaseTableSpecification(Me, "JobServers", False)
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "ServerID")
        ' ServerID is the only column given an index requirement, so it serves as the table's key.
        ColumnSpecification.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "ServerName")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftInteger, "ProcessorCount")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDouble, "Memory_GB")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "Status")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDate, "StartTime")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDate, "EndTime")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDouble, "CumulativeWork_Days")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftInteger, "LastHeartBeatUTCSeconds")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftBoolean, "HasExited")

        ' Applying the specification comes after every column has been attached, so that it sees
        ' the complete column list.
        TableSpecification.UpdateDatabase()

    End Sub

    ''' <summary>
    ''' Declares the Jobs schema: submission, acceptance, completion and heartbeat fields, plus
    ''' three memo columns for longer text. JobID is the indexed key column.
    ''' </summary>
    Private Sub UpdateJobsTable()
        Dim TableSpecification As FUTUREDatabase.DatabaseTableSpecification

        TableSpecification = New FUTUREDatabase.DatabaseTableSpecification(Me, "Jobs", False)
        Dim ColumnSpecification As FUTUREDatabase.ColumnSpecification
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "JobID")
        ColumnSpecification.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "JobName")

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "SubmitterSessionID")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "SubmitterUserName")
        ' SubmittedUTCTime is the column that RemoveOldServerJobsAndCommands compares with the
        ' 30-day cutoff.
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDate, "SubmittedUTCTime")

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "AcceptedByServerID")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDate, "AcceptedUTCTime")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDate, "EstimatedCompletionUTCTime")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDate, "CompletedUTCTime")

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "Status")

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftInteger, "LastHeartBeatUTCSeconds")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftBoolean, "HasExited")

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftMemo, "Message")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftMemo, "LogFile")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftMemo, "Result")

        TableSpecification.UpdateDatabase()

    End Sub

    ''' <summary>
    ''' Declares JobCommands, whose rows point to a Jobs row through JobID. Sequence and up to five
    ''' string parameters describe each command, and its output goes to a memo column.
    ''' </summary>
    Private Sub UpdateJobCommandsTable()
        Dim TableSpecification As FUTUREDatabase.DatabaseTableSpecification

        TableSpecification = New FUTUREDatabase.DatabaseTableSpecification(Me, "JobCommands", False)
        Dim ColumnSpecification As FUTUREDatabase.ColumnSpecification
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "JobID")
        ' Only JobID gets an index requirement here, so several command rows can share the same
        ' JobID value.
        ColumnSpecification.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftInteger, "Sequence")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "CommandText")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "Parameter1")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "Parameter2")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "Parameter3")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "Parameter4")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "Parameter5")

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "Status")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftMemo, "Output")

        TableSpecification.UpdateDatabase()

    End Sub

    ''' <summary>
    ''' Declares ActivityImpacts with a Run column and per-calendar-day rates for each fluid. Unlike
    ''' the three job tables, the specification is created with True as its third argument.
    ''' </summary>
    Private Sub UpdateActivityImpactsTable()
        Dim TableSpecification As FUTUREDatabase.DatabaseTableSpecification

        TableSpecification = New FUTUREDatabase.DatabaseTableSpecification(Me, "ActivityImpacts", True)
        Dim ColumnSpecification As FUTUREDatabase.ColumnSpecification
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "Run")
        ' Run gets ftClusteredOrSimple, whereas the job tables' key columns use
        ' ftClusteredIndexOrPartOfIndexOrientedTable.
        ColumnSpecification.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "Name")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "ActivityType")

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "NodeOrWellActedOn")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftString, "NodeWhereImpactMeasured")

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDate, "StartDate")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDate, "EndDate")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftBoolean, "IncludedInForecast")

        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDouble, "OilPerCalendarDay")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDouble, "CondensatePerCalendarDay")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDouble, "TotalGasPerCalendarDay")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDouble, "ProducedGasPerCalendarDay")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDouble, "SolutionGasPerCalendarDay")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDouble, "WaterPerCalendarDay")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDouble, "LiftGasPerCalendarDay")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDouble, "InjectionGasPerCalendarDay")
        ColumnSpecification = New FUTUREDatabase.ColumnSpecification(TableSpecification, FutureDataType.ftDouble, "InjectionWaterPerCalendarDay")

        TableSpecification.UpdateDatabase()

    End Sub

    ''' <summary>
    ''' Seeds StandardProjects only when the table has no rows at all. If any standard project name
    ''' already exists, nothing is inserted, so running this again never adds duplicates.
    ''' </summary>
    Public Sub FillWithStandardProjects()
        Dim RecordSet As FutureRecordSet
        Dim QueryText As String
        Dim SqlInsertion As SqlInsertion
        Dim NewSetOfProjectsName As StringCollection
        Dim IndexOfProject As Integer
        Dim NumberOfProjects As Integer
        Dim i As Integer

        NewSetOfProjectsName = New StringCollection()

        QueryText = "SELECT DISTINCT StandardProjectName FROM StandardProjects"
        RecordSet = Me.OpenReadOnlyRecordSet(QueryText)
        ' EOF right after opening means the DISTINCT query found no rows, which is the only case
        ' in which seeding takes place.
        If RecordSet.EOF Then
            StandardProjectGroups.CreateStandardProjects()
            ' Walks the two groups at indexes 0 and 1 of the standard project arrays; a third
            ' group, if one existed, would not be written.
            For i = 0 To 1
                ' GetUpperBound gives the last valid index, so the inner loop is inclusive. For
                ' example, a group of 3 projects gives an upper bound of 2 and writes IndexNumber
                ' values 0, 1 and 2.
                NumberOfProjects = StandardProjectGroups.StdProjectsArray(i).GetUpperBound(0)
                For IndexOfProject = 0 To NumberOfProjects
                    ' A new insertion is built for each project and sent at once, so each row is
                    ' written as soon as its fields are added.
                    SqlInsertion = New SqlInsertion(Me) With {.TableName = "StandardProjects"}
                    SqlInsertion.AddField("StandardProjectName", StandardProjectGroups.StdSetOfProjectsArray(i), FutureDataType.ftString)
                    SqlInsertion.AddField("Project", StandardProjectGroups.StdProjectsArray(i)(IndexOfProject), FutureDataType.ftString)
                    SqlInsertion.AddField("IndexNumber", IndexOfProject, FutureDataType.ftInteger)
                    SqlInsertion.SubmitSingleRecordImmediately()
                Next
            Next
        End If
        ' The record set is closed on both paths, whether or not seeding took place.
        RecordSet.Close()
    End Sub


    Public Property MaxPreviousVersionsToStore As Integer
        Get
            Return 100
        End Get
        Set(NewVal As Integer)
            ' Zero and negative values are rejected with an exception before anything is stored or
            ' written.
            If NewVal > 0 Then
                m_MaxPreviousVersionsToStore = NewVal
                ' The UPDATE statement has no WHERE clause, so it sets NumberOfBackupCopiesToKeep
                ' on every row of DatabaseProperties.
                Execute("UPDATE DatabaseProperties SET NumberOfBackupCopiesToKeep = " & FormatValueForSQL(NewVal, FutureDataType.ftInteger), True)
            Else
                Throw New FUTUREException("Number of backup copies to keep must be greater than zero.")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Entry point for periodic housekeeping. It runs maintenance only when enough days have passed
    ''' since DateOfLastMaintenance.
    ''' </summary>
    Friend Sub CarryOutMaintainenceIfRequired()
        If Me.Address = FUTURES.Core.FUTUREApplication.Instance.DBForUndoChanges_Address Then
            ' avoid circularity as doing maintenance calls AddAdditionalBackupCopyToDatabase which calls CarryOutMaintainenceIfRequired 
            ' This circularity would only be fatal if done repeatedly for each database yet it is annoying so is prevented.
            Exit Sub
        End If

        ' The age is measured in fractional days. For example, with a threshold of 7 and a last
        ' pass 3.5 days ago, 3.5 < 7 and the method exits; at 7.0 days or more, maintenance
        ' starts.
        If (Now - DateOfLastMaintenance).TotalDays < DaysBeforeMaintenanceRequired Then Exit Sub
        CarryOutMaintainence_Async()
    End Sub


    ''' <summary>
    ''' Does the quick work on the caller's thread: it records the maintenance date, repairs the
    ''' folder tree and may warn about file size. It then runs the slower clean-up either on a
    ''' background thread or inline, depending on BackgroundSqlThreadsToBeUsed.
    ''' </summary>
    Public Sub CarryOutMaintainence_Async()

        ' The date is written before any clean-up runs, so it is recorded even if a later step
        ' throws. The exception is caught and reported inside CarryOutMaintainence.
        WriteDateOfLastMaintenance()
        EnsureFolderStructureIsCorrect()
        If DatabaseType = DatabaseType.ftSqlServerCompact Then
            ' Applies only to file-based SQL Server Compact databases, where Address is a file
            ' path. Above 100,000,000 bytes the user gets a message only; no shrink is carried out
            ' here.
            If (New FileInfo(Address)).Length > 100000000 Then
                FUTUREApplication.RaiseMessage("The database '" & Address & "' would benefit from shrinking", FTR_MessageIcon.None)
            End If
        End If

        If BackgroundSqlThreadsToBeUsed Then
            Dim BackGroundThread As New Threading.Thread(New Threading.ThreadStart(AddressOf CarryOutMaintainence))
            BackGroundThread.Name = "Background maintenance for database " & Address
            ' Marking the thread as a background thread means it does not keep the process alive
            ' at exit, so a run may stop part way through.
            BackGroundThread.IsBackground = True
            BackGroundThread.Start()
        Else
            CarryOutMaintainence()
        End If
    End Sub

    ''' <summary>
    ''' Runs the removal steps one after another inside a single Try. If one step throws, the
    ''' remaining steps are skipped for this pass and the error goes to ErrorsFromCoreApp.
    ''' </summary>
    Private Sub CarryOutMaintainence()
        Try
            RemoveUnreferencedBackupRuns()
            RemovedOrphanedData()
            RemoveOldTempStringLists()
            RemoveOldFlowPressureData()
            RemoveOldServerJobsAndCommands()
        Catch ex As Exception
            ErrorsFromCoreApp(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes jobs submitted more than 30 days before the current local time, together with their
    ''' commands, and then any command whose job no longer exists.
    ''' </summary>
    Private Sub RemoveOldServerJobsAndCommands()
        ' Commands are deleted before their jobs because this subquery finds the old jobs through
        ' the Jobs rows; once those rows are gone, the subquery could no longer match them.
        Execute("DELETE FROM JobCommands WHERE JobID IN (SELECT JobID FROM Jobs WHERE SubmittedUTCTime < " & FormatDateForSQL(Now.AddDays(-30)) & ")", False)
        Execute("DELETE FROM Jobs WHERE SubmittedUTCTime < " & FormatDateForSQL(Now.AddDays(-30)), False)
        ' The LEFT JOIN with a Jobs.JobID IS NULL test finds command rows whose JobID has no
        ' matching job, whatever their age.
        Execute("DELETE FROM JobCommands WHERE JobID IN (SELECT JobCommands.JobID FROM (JobCommands LEFT JOIN Jobs ON JobCommands.JobID = Jobs.JobID) WHERE Jobs.JobID IS NULL)", False)
    End Sub

    Friend Sub RemoveOldTempStringLists()

        ' Deletes temporary string lists whose DateCreated is more than one day before now.
        Execute("DELETE FROM TempStringLists WHERE DateCreated < " & FormatDateForSQL(Now.AddDays(-1)), False)

    End Sub

    ''' <summary>
    ''' Fills in Runs.Size_MB where it is NULL, estimating it from row counts times a fixed
    ''' per-record size.
    ''' </summary>
    Private Sub CalculateSizeOfOldRuns()

        Dim sql As String
        Dim DataTable As DataTable
        Dim DataRow As DataRow
        Dim WellCount As Double, SizeOfRun_MB As Double
        Dim RunId As String

        Try
            ' The first pass sizes runs from their CumulativesandPressures row count. For example,
            ' 2,000 rows times SizePerCumulativesAndPresuresRecord_MB gives the stored size.
            sql = "SELECT CP.Run, COUNT(*) FROM CumulativesandPressures CP INNER JOIN Runs on CP.Run = Runs.Run WHERE Runs.Size_MB IS NULL GROUP BY CP.Run"
            DataTable = OpenDataTable(sql, Nothing)
            For Each DataRow In DataTable.Rows
                RunId = DataRow(0)
                WellCount = CDbl(DataRow(1))
                SizeOfRun_MB = WellCount * SizePerCumulativesAndPresuresRecord_MB
                ' Single quotes in the run ID are doubled so the value stays valid inside the SQL
                ' string literal.
                Execute("UPDATE Runs SET Size_MB = " & FormatValueForSQL(SizeOfRun_MB, FutureDataType.ftDouble) & " WHERE Run = '" & Replace(RunId, "'", "''") & "'", True)
            Next
            DataTable.Dispose()

            ' Because the first pass has already set Size_MB for the runs it sized, the IS NULL
            ' filter limits this second pass to runs that are still unsized, and those are
            ' estimated from their GUIWells count.
            sql = "SELECT GUIWells.Run, COUNT(*) FROM GUIWells INNER JOIN Runs on GUIWells.Run = Runs.Run WHERE Runs.Size_MB IS NULL GROUP BY GUIWells.Run"
            DataTable = OpenDataTable(sql, Nothing)
            For Each DataRow In DataTable.Rows
                RunId = DataRow(0)
                WellCount = CDbl(DataRow(1))
                SizeOfRun_MB = WellCount * SizePerWell_MB
                Execute("UPDATE Runs SET Size_MB = " & FormatValueForSQL(SizeOfRun_MB, FutureDataType.ftDouble) & " WHERE Run = '" & Replace(RunId, "'", "''") & "'", True)
            Next
            DataTable.Dispose()
        Catch ex As Exception
            ErrorsFromCoreApp(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Repairs the folder tree in two steps. First it gives blank or NULL folder names a
    ''' placeholder name. Then it moves every folder that is not reachable from HeadFolder directly
    ''' under HeadFolder.
    ''' </summary>
    Friend Sub EnsureFolderStructureIsCorrect()
        Dim OptimizationID As String
        Execute("UPDATE FutureFolders SET FolderName = 'RENAME_FolderNameWasBlank' WHERE FolderName = '' OR (FolderName IS NULL)", True)

        ' Builds a SQL IN list from the IDs as they stand. For example, a head folder 1 with
        ' sub-folders 4 and 7 gives "(1, 4, 7)".
        OptimizationID = "(" & HeadFolder.ID
        For Each DatabaseSubFolder As DatabaseFolder In Me.HeadFolder.GetAllSubFolders
            OptimizationID = OptimizationID & ", " & DatabaseSubFolder.ID
        Next
        OptimizationID = OptimizationID & ")"

        ' Any FutureFolders row whose ID is outside that list is reparented to the head folder, so
        ' detached folders become visible again at the top level.
        Execute("UPDATE FutureFolders SET FolderParent = " & HeadFolder.ID & " WHERE FolderID NOT IN " & OptimizationID, True)
    End Sub

    ''' <summary>
    ''' Collects the Run values that appear in run-owned tables but have no matching row in Runs.
    ''' Each table with EntriesBelongToRuns is checked, except Runs itself.
    ''' </summary>
    Private Function GetRunIdsOfOrphanedData() As HashSet(Of String)

        Dim sql As String
        Dim dt As DataTable
        Dim dr As DataRow
        ' A HashSet keeps each run ID once, even when the same missing run shows up in several
        ' tables.
        Dim RunImPlicatedOfCorruptData As New HashSet(Of String)
        Dim ext As DatabaseTableSpecification

        For Each ext In TableSpecifications
            If ext.EntriesBelongToRuns Then
                If ext.Name <> "Runs" Then
                    sql = "SELECT DISTINCT Sub.Run AS MissingRun " &
                                        " FROM " & ext.Name & " Sub LEFT JOIN Runs ON Sub.Run = Runs.Run" &
                                        " WHERE Runs.Run IS NULL"
                    dt = OpenDataTable(sql, Nothing)
                    For Each dr In dt.Rows
                        RunImPlicatedOfCorruptData.Add(CStr(dr("MissingRun")))
                    Next
                End If
            End If
        Next

        Return RunImPlicatedOfCorruptData
    End Function

    ''' <summary>
    ''' For each orphaned run ID, deletes its rows from the subordinate tables. If the ID turns out
    ''' to exist in Runs after all, it only writes a log entry.
    ''' </summary>
    Private Sub RemovedOrphanedData()

        Dim CorruptId As String
        Dim CorruptRun As DatabaseRun

        For Each CorruptId In GetRunIdsOfOrphanedData()
            CorruptRun = New DatabaseRun(Me)
            CorruptRun.ReadPropertiesFromDatabase(CorruptId)
            ' The run is re-read before anything is deleted, so a run ID that exists in Runs by
            ' the time of this check is only logged, never deleted.
            If CorruptRun.IsMissingFromDatabase Then
                ' The ID is set only on the object, without creating a Runs row, so that the
                ' subordinate deletion that follows can be done for this ID.
                CorruptRun.SetIdInObjectButNotInDatabase(CorruptId)
                CorruptRun.DeleteSubordinateTables()
            Else
                LogEntry.WriteToLog("Warning - Database maintenance encountered problem with Run IDs. Please contact support - tel +44 20 7946 0000 or email support@future-support.example. ", False, Nothing, LogEntryTypes.Bug)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Deletes flow-pressure data from the forecast sub-runs of Model runs computed more than
    ''' DaysToKeepUnfrozenFlowPressureData days ago. Backup copies and frozen runs are left
    ''' untouched.
    ''' </summary>
    Private Sub RemoveOldFlowPressureData()
        Dim sql As String
        Dim RecordSet As FutureRecordSet
        Dim RunId As String
        Dim DatabaseRun As DatabaseRun

        Try
            sql = "SELECT Run FROM Runs" &
                    " WHERE RunType = 'Model' AND DateOfComputation < " & FormatDateForSQL(Now.AddDays(-DaysToKeepUnfrozenFlowPressureData))
            RecordSet = OpenReadOnlyRecordSet(sql)
            If Not RecordSet.EOF Then
                RecordSet.MoveFirst()
                Do While Not RecordSet.EOF
                    RunId = RemoveDBNullsFromString(RecordSet.Fields("Run").Value, "")
                    DatabaseRun = DatabaseRunFromId(RunId)
                    ' VB's Or evaluates both sides, so both IsBackupCopy and Frozen are read for
                    ' every run. If either is True, the run is skipped.
                    If Not (DatabaseRun.IsBackupCopy Or DatabaseRun.Frozen) Then
                        For Each OptimizationRunOrForecast As DatabaseRun In DatabaseRun.GetSubRuns
                            ' Only sub-runs of type Forecast lose their data; other sub-run types
                            ' are left as they are.
                            If OptimizationRunOrForecast.RunType = DatabaseRun.RunTypes.Forecast Then
                                OptimizationRunOrForecast.DeleteFlowPressureData()
                            End If
                        Next
                    End If
                    RecordSet.MoveNext()
                Loop
            End If
            RecordSet.Close()
            RecordSet = Nothing
        Catch ex As Exception
            ErrorsFromCoreApp(False, ex, "Problem with deletion of old flow-pressure data. Please contact support - tel +44 20 7946 0000 or email support@future-support.example. ", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Finds backup-copy runs of the three listed run types that no non-backup run names as its
    ''' PreviousVersion. It deletes those last modified more than DaysToKeepUnreferencedBackUps days
    ''' ago. The SQL text differs by database type.
    ''' </summary>
    Private Sub RemoveUnreferencedBackupRuns()
        Dim sql As String
        Dim RecordSet As FutureRecordSet
        Dim RunId As String
        Dim DatabaseRun As DatabaseRun

        Select Case DatabaseType
            Case Core.DatabaseType.ftMicrosoftSQLServer, DatabaseType.ftSqlServerCompact, DatabaseType.ftVistaDb, DatabaseType.ftSQLite
                ' The derived table holds the previous versions referenced by active runs
                ' (BackupCopy 0 or NULL). After the LEFT JOIN, a NULL PreviousVersion means no
                ' active run refers to this backup.
                sql = "SELECT Runs.Run AS BackupRun, Runs.BackupCopy AS BackupRunIsBackup, Runs.RunName AS BackupRunName, Runs.RunType AS BackupRunType" &
                    " FROM Runs LEFT JOIN (SELECT PreviousVersionsOfRuns.PreviousVersion, PreviousVersionsOfRuns.Run AS ActiveRun " &
                                                 " FROM PreviousVersionsOfRuns INNER JOIN Runs ON Runs.Run = PreviousVersionsOfRuns.Run" &
                                                 " WHERE (Runs.BackupCopy = 0 OR Runs.BackupCopy IS NULL) " &
                                                ") AS PrevVersionsOfActiveRuns ON Runs.Run = PrevVersionsOfActiveRuns.PreviousVersion" &
                    " WHERE (NOT Runs.BackupCopy = 0) AND (PrevVersionsOfActiveRuns.PreviousVersion IS NULL) AND (Runs.RunType = 'MultiScenario Forecast Run' OR Runs.RunType = 'Production Forecast Run' OR Runs.RunType = 'Model') "
            Case Core.DatabaseType.ftOracle
                ' The same query for Oracle: the derived table has no alias, and its
                ' PreviousVersion column is referenced without qualification.
                sql = "SELECT Runs.Run AS BackupRun, Runs.BackupCopy AS BackupRunIsBackup, Runs.RunName AS BackupRunName, Runs.RunType AS BackupRunType" &
                    " FROM Runs LEFT JOIN (SELECT PreviousVersionsOfRuns.PreviousVersion, PreviousVersionsOfRuns.Run AS ActiveRun " &
                                                 " FROM PreviousVersionsOfRuns INNER JOIN Runs ON Runs.Run = PreviousVersionsOfRuns.Run" &
                                                 " WHERE (Runs.BackupCopy = 0 OR Runs.BackupCopy IS NULL) " &
                                                ") ON Runs.Run = PreviousVersion" &
                    " WHERE (NOT Runs.BackupCopy = 0) AND (PreviousVersion IS NULL) AND (Runs.RunType = 'MultiScenario Forecast Run' OR Runs.RunType = 'Production Forecast Run' OR Runs.RunType = 'Model') "
            Case Core.DatabaseType.ftMicrosoftJet
                ' For Jet, the referenced previous versions are read first and written into a
                ' literal NOT IN list, instead of being joined as a subquery.
                sql = "SELECT PreviousVersion, PreviousVersionsOfRuns.Run AS ActiveRun " &
                                                 " FROM PreviousVersionsOfRuns INNER JOIN Runs ON Runs.Run = PreviousVersionsOfRuns.Run" &
                                                 " WHERE (Runs.BackupCopy = 0 OR Runs.BackupCopy IS NULL) "
                RecordSet = OpenReadOnlyRecordSet(sql)
                sql = "SELECT Runs.Run AS BackupRun, Runs.BackupCopy AS BackupRunIsBackup, Runs.RunName AS BackupRunName, Runs.RunType AS BackupRunType" &
                    " FROM Runs" &
                    " WHERE (NOT Runs.BackupCopy = 0) AND (Runs.RunType = 'MultiScenario Forecast Run' OR Runs.RunType = 'Production Forecast Run' OR Runs.RunType = 'Model') "
                ' If no active run refers to any previous version, no NOT IN clause is added, so
                ' every backup run of the listed types becomes a candidate.
                If Not RecordSet.EOF Then
                    RecordSet.MoveFirst()
                    ' Each value has its single quotes doubled. For example, versions A and O'B
                    ' give "AND NOT (Runs.Run IN ('A', 'O''B'))".
                    sql = sql & "AND NOT (Runs.Run IN ('" & Replace(CStr(RecordSet.Fields("PreviousVersion").Value), "'", "''") & "'"
                    RecordSet.MoveNext()
                    Do While Not RecordSet.EOF
                        sql = sql & ", '" & Replace(CStr(RecordSet.Fields("PreviousVersion").Value), "'", "''") & "'"
                        RecordSet.MoveNext()
                    Loop
                    sql = sql & "))"
                End If
                RecordSet.Close()
        End Select
        RecordSet = OpenReadOnlyRecordSet(sql)

        If Not RecordSet.EOF Then
            RecordSet.MoveFirst()
            Do While Not RecordSet.EOF
                RunId = RemoveDBNullsFromString(RecordSet.Fields("BackupRun").Value, "")
                DatabaseRun = DatabaseRunFromId(RunId)
                If DatabaseRun IsNot Nothing Then
                    ' Age is measured from DateLastModified, so a backup that has recently been
                    ' modified is kept even if nothing refers to it.
                    If (Now - DatabaseRun.DateLastModified).TotalDays > DaysToKeepUnreferencedBackUps Then
                        DatabaseRun.DeleteFromDatabase()
                    End If
                End If
                RecordSet.MoveNext()
            Loop
        End If
        RecordSet.Close()
        RecordSet = Nothing
    End Sub

    ''' <summary>
    ''' Case-insensitive lookup through UCase. It returns the first matching specification, or
    ''' Nothing when no name matches.
    ''' </summary>
    Friend Function FindTableFromName(NameOfTable As String) As DatabaseTableSpecification
        For Each DatabaseTableSpecification As DatabaseTableSpecification In TableSpecifications
            If UCase(DatabaseTableSpecification.Name) = UCase(NameOfTable) Then
                Return DatabaseTableSpecification
            End If
        Next
        Return Nothing
    End Function

    Friend ReadOnly Property NameOfBackUpSubFolder() As String
        Get
            ' The name changes with each local calendar month, in the form BACKUP_ followed by the
            ' four-digit year, a hyphen and the two-digit month, so backups are grouped by month.
            Return "BACKUP_" & Now.ToString("yyyy-MM")
        End Get
    End Property

    ''' <summary>
    ''' Returns the sub-folder for the current month under the main backup folder, creating it the
    ''' first time it is needed in a given month.
    ''' </summary>
    Friend Function GetCurrentBackupSubFolder() As DatabaseFolder
        Dim Result As DatabaseFolder, RequiredSubFolderName As String, DatabaseFolder As DatabaseFolder

        RequiredSubFolderName = NameOfBackUpSubFolder
        ' Throws when the main backup folder's ID is not in Folders. Reading BackupFolderID may
        ' itself create that folder first.
        If Not Me.Folders.TryGetValue(BackupFolderID, DatabaseFolder) Then Throw New ApplicationException("Unable to find main backup folder in database '" & Me.Address & "'. Please contact support - tel +44 20 7946 0000 or email support@future-support.example. ")
        Result = DatabaseFolder.SubFolderFromName(RequiredSubFolderName)
        If Result Is Nothing Then
            Result = New DatabaseFolder(DatabaseFolder, RequiredSubFolderName)
        End If
        Return Result
    End Function



    ''' <summary>
    ''' Lazily finds or creates the main backup folder and caches its ID in m_BackupFolderID. Later
    ''' calls return the cached value without touching the database.
    ''' </summary>
    Public ReadOnly Property BackupFolderID As String
        Get
            If String.IsNullOrEmpty(m_BackupFolderID) Then
                ' This method allows for the possibility that the database was created by an older version of FUTURE without the necessary code to create the entry.
                For Each DatabaseFolder As DatabaseFolder In HeadFolder.Folders
                    ' Only the direct children of HeadFolder are checked, and the name has to
                    ' match exactly, including case.
                    If DatabaseFolder.Name = "EVVEZO BACKUP COPIES" Then
                        m_BackupFolderID = DatabaseFolder.ID
                        Exit For
                    End If
                Next
                If String.IsNullOrEmpty(m_BackupFolderID) Then
                    ' When no folder has that name, one is created under HeadFolder and its ID is
                    ' written to every row of DatabaseProperties.
                    Dim NewFolder As New DatabaseFolder(HeadFolder, "EVVEZO BACKUP COPIES")
                    Me.Execute("UPDATE DatabaseProperties SET BackupFolder = " & NewFolder.ID, True)
                    m_BackupFolderID = NewFolder.ID
                End If
            End If
            Return m_BackupFolderID
        End Get
    End Property

    ''' <summary>
    ''' Only stamps the current local time into m_TimeOfLastRequirementForFoldersRefresh; nothing is
    ''' reloaded here.
    ''' </summary>
    Public Sub RequireFoldersAndRunsRefresh()
        m_TimeOfLastRequirementForFoldersRefresh = Now
    End Sub

    Private Sub FUTUREDatabase_Changed(sender As Object, e As FUTURESEventArgs) Handles Me.GuiNeedsUpdating

    End Sub
End Class
