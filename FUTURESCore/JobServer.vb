' Turns this process into a worker that claims and runs jobs from a shared queue database, and
' lets callers read the queue. The single Instance takes its queue database from the core
' settings. Start writes a row for this server into JobServers and resets the task bag and the
' cancellation map. It then sizes the slot semaphore and launches MonitorLoop on the thread pool.
' Each pass of the loop requeues stale jobs, cancels local jobs flagged 'Cancel', claims at most
' one pending job when a slot is free, prunes finished tasks, writes a heartbeat and reports
' status. StopWorker reverses this by cancelling, awaiting the loop and the jobs, and marking the
' server row stopped.
Imports System.Collections.Concurrent
Imports System.Data.Common
Imports System.Linq
Imports System.Threading
Imports FUTURES.Extensions

Public NotInheritable Class JobServer
    Implements IDisposable
    ''' <summary>
    ''' Instance field initialisers run in declaration order, so this GUID must stay declared above
    ''' _myID, which is built from it when the instance is created and rebuilt on each Start.
    ''' </summary>
    Private m_GUID_ForThisStart As Guid = Guid.NewGuid()
    ''' <summary>
    ''' The ID takes the form "&lt;MachineName&gt;-&lt;GUID&gt;", so two servers on one machine, or
    ''' one server across restarts, get distinct JobServers rows and distinct AcceptedByServerID
    ''' values.
    ''' </summary>
    Private _myID As String = $"{Environment.MachineName}-{m_GUID_ForThisStart.ToString()}"
    Public ReadOnly Property myID As String
        Get
            Return _myID
        End Get
    End Property

    ''' <summary>
    ''' Private, so m_instance is the only JobServer. If the settings hold no address, or building
    ''' the database throws, DropBoxDB stays Nothing and Start refuses to run until a database is
    ''' assigned.
    ''' </summary>
    Private Sub New()
        Dim newDBConnection As FUTUREDatabase = Nothing

        If Not String.IsNullOrWhiteSpace(FUTUREApplication.Instance.CoreSettings?.ServerDropboxDBAddress) Then
            Try
                newDBConnection = FUTUREApplication.Instance.FutureDatabaseFromAddress(FUTUREApplication.Instance.CoreSettings.ServerDropboxDBAddress)
            Catch ex As Exception
                'error trying to make the database
            End Try
        End If
        ' Goes through the setter, which ignores Nothing and otherwise writes the same address
        ' back into the settings.
        DropBoxDB = newDBConnection
    End Sub

    Public Shared ReadOnly Property Instance() As JobServer
        Get

            Return m_instance
        End Get
    End Property

    Private Shared ReadOnly JobsTable As String = "Jobs"
    Private Shared ReadOnly JobCommandsTable As String = "JobCommands"
    ''' <summary>
    ''' Created once during type initialisation, so FUTUREApplication.Instance must already be
    ''' usable when JobServer is first touched.
    ''' </summary>
    Private Shared ReadOnly m_instance As New JobServer()

    Public Property DropBoxDB As FUTUREDatabase
        Get
            Return m_dropBoxDB
        End Get
        Set(value As FUTUREDatabase)
            ' A Nothing value is silently ignored, so once set the database cannot be cleared.
            ' Every accepted value also becomes the saved settings address.
            If value IsNot Nothing Then
                m_dropBoxDB = value
                If FUTUREApplication.Instance?.CoreSettings IsNot Nothing Then
                    FUTUREApplication.Instance.CoreSettings.ServerDropboxDBAddress = value.Address
                End If

            End If
        End Set
    End Property

    Private m_dropBoxDB As FUTUREDatabase
    ''' <summary>
    ''' Defaults: a poll every 10 seconds, jobs counted stale after 120 seconds without a heartbeat,
    ''' and 5 concurrent job slots.
    ''' </summary>
    Private m_pollingInterval As TimeSpan = TimeSpan.FromSeconds(10)
    Private m_heartbeatTimeout As TimeSpan = TimeSpan.FromSeconds(120)
    Private m_maxConcurrentJobs As Integer = 5
    Private m_lastJobCheck As Date = Date.MinValue

    Private m_ProgressReporter As IProgress(Of String)
    Private m_cts As CancellationTokenSource
    Private m_MonitorLoopTask As Task
    Private m_semaphore As SemaphoreSlim
    ''' <summary>
    ''' MonitorLoop replaces this bag with a pruned copy instead of removing items, so code holding
    ''' the old reference sees a snapshot.
    ''' </summary>
    Private m_RunningJobs As New ConcurrentBag(Of Task)()
    ''' <summary>
    ''' Maps each job ID running here to that job's own cancellation source. Presence in the map is
    ''' both the duplicate guard in ExecuteJob and the source of the JobID filter used to find
    ''' cancel requests.
    ''' </summary>
    Private m_JobCancelationTokenSourcesDictionary As New ConcurrentDictionary(Of String, CancellationTokenSource)

    Friend ReadOnly Property RunningJobs As ConcurrentBag(Of Task)
        Get
            Return m_RunningJobs
        End Get
    End Property

    Friend ReadOnly Property JobCancelationTokenSourcesDictionary As ConcurrentDictionary(Of String, CancellationTokenSource)
        Get
            Return m_JobCancelationTokenSourcesDictionary
        End Get
    End Property

    Public ReadOnly Property NumRunningJobs As Integer
        Get
            ' The count can include tasks that finished since the last prune, because pruning
            ' happens once per loop pass.
            Return RunningJobs.Count
        End Get
    End Property

    Public ReadOnly Property PollingInterval As TimeSpan
        Get
            Return m_pollingInterval
        End Get
    End Property

    Public Sub SetPollingIntervalSeconds(newValue As Double)
        ' Zero or negative values are ignored and the old interval is kept.
        If newValue > 0 Then
            m_pollingInterval = TimeSpan.FromSeconds(newValue)
        End If
    End Sub

    Public ReadOnly Property HeartbeatTimeout As TimeSpan
        Get
            Return m_heartbeatTimeout
        End Get
    End Property

    Public Sub SetHeartbeatTimeoutSeconds(newValue As Double)
        ' Values above 300 throw, and zero or negative values are ignored. With 60, jobs are
        ' reclaimed after 60 silent seconds and each job heartbeats every 15 seconds (a quarter).
        If newValue > 300 Then
            Throw New FUTUREException("Heartbeat timeout cannot be greater than 300 seconds (5 minutes).")
        End If
        If newValue > 0 Then
            m_heartbeatTimeout = TimeSpan.FromSeconds(newValue)
        End If
    End Sub

    Public Property MaxConcurrentJobs As Integer
        Get
            Return m_maxConcurrentJobs
        End Get
        Set(value As Integer)
            If value > 0 Then
                m_maxConcurrentJobs = value
            End If
        End Set
    End Property

    Public ReadOnly Property IsRunning As Boolean
        Get
            ' Start assigns m_cts before the loop task, so m_cts is set whenever the task is. The
            ' property turns False as soon as cancellation is requested, even before the loop has
            ' actually exited.
            If m_MonitorLoopTask Is Nothing OrElse (m_MonitorLoopTask.IsCompleted OrElse m_cts.IsCancellationRequested) Then Return False
            Return True
        End Get
    End Property

    Public Sub Start()
        ' Order matters here. The server row is inserted before the loop starts so that heartbeat
        ' updates have a row to hit. The semaphore is built from MaxConcurrentJobs at this moment,
        ' so later changes to that property take effect only on the next Start.
        If DropBoxDB Is Nothing Then Throw New FUTUREException("Job queue database is not specified.")

        m_GUID_ForThisStart = Guid.NewGuid()
        _myID = $"{Environment.MachineName}-{m_GUID_ForThisStart.ToString()}"
        InsertJobServerInDatabaseTable()
        m_RunningJobs = New ConcurrentBag(Of Task)()
        JobCancelationTokenSourcesDictionary.Clear()
        m_semaphore = New SemaphoreSlim(MaxConcurrentJobs, MaxConcurrentJobs)
        m_cts = New CancellationTokenSource()
        Dim monitorCT As CancellationToken = m_cts.Token
        ' The token is copied into a local so the loop keeps the token of this start even if m_cts
        ' is later replaced.
        m_MonitorLoopTask = Task.Run(Sub() MonitorLoop(monitorCT), monitorCT)
        m_lastJobCheck = Date.MinValue
        UpdateGUIReporter()
    End Sub

    Private Sub InsertJobServerInDatabaseTable()
        Dim serverInsertSql As New SqlInsertion(DropBoxDB) With {.TableName = "JobServers"}
        serverInsertSql.AddField("ServerID", myID, FutureDataType.ftString)
        serverInsertSql.AddField("ServerName", Environment.MachineName, FutureDataType.ftString)
        serverInsertSql.AddField("ProcessorCount", Environment.ProcessorCount, FutureDataType.ftInteger)
        ' Three divisions by 1024, so a value of 17,179,869,184 is stored as 16.
        serverInsertSql.AddField("Memory_GB", FUTUREApplication.GetMemoryAvailable() / 1024 / 1024 / 1024, FutureDataType.ftdouble)
        serverInsertSql.AddField("Status", "Running", FutureDataType.ftString)
        serverInsertSql.AddField("StartTime", Date.UtcNow, FutureDataType.ftDate)
        ' EndTime stays null until UpdateServerStoppedRow stamps it.
        serverInsertSql.AddField("EndTime", Nothing, FutureDataType.ftDate)
        serverInsertSql.AddField("CumulativeWork_Days", 0R, FutureDataType.ftdouble)
        ' Stored as integer epoch seconds, matching the scale of the LastHeartbeatUTCSeconds
        ' arithmetic in ReclaimStaleJobs.
        serverInsertSql.AddField("LastHeartBeatUTCSeconds", Date.UtcNow.ToEpochSeconds, FutureDataType.ftInteger)
        serverInsertSql.AddField("HasExited", False, FutureDataType.ftBoolean)

        serverInsertSql.SubmitSingleRecordImmediately()
    End Sub

    Private Sub UpdateServerHeartbeat()
        Dim serverUpdateSql As New SqlUpdate(DropBoxDB) With {.TableName = "JobServers"}
        serverUpdateSql.AddField("LastHeartBeatUTCSeconds", Date.UtcNow.ToEpochSeconds, FutureDataType.ftInteger)
        ' Single quotes are doubled so the ID stays a valid SQL string literal.
        serverUpdateSql.WhereClause = $"WHERE ServerID = '{myID.Replace("'", "''")}'"
        serverUpdateSql.ExecuteUpdate()
    End Sub

    ''' <summary>
    ''' Called by StopWorker once the loop and the jobs have finished. It sets HasExited so the row
    ''' reads as ended.
    ''' </summary>
    Private Sub UpdateServerStoppedRow(Optional statusText As String = "Stopped")
        Dim serverUpdateSql As New SqlUpdate(DropBoxDB) With {.TableName = "JobServers"}
        serverUpdateSql.AddField("Status", statusText, FutureDataType.ftString)
        serverUpdateSql.AddField("EndTime", Date.UtcNow, FutureDataType.ftDate)
        serverUpdateSql.AddField("LastHeartBeatUTCSeconds", Date.UtcNow.ToEpochSeconds, FutureDataType.ftInteger)
        serverUpdateSql.AddField("HasExited", True, FutureDataType.ftBoolean)
        serverUpdateSql.WhereClause = $"WHERE ServerID = '{myID.Replace("'", "''")}'"
        serverUpdateSql.ExecuteUpdate()
    End Sub

    Private Sub MonitorLoop(mainCT As CancellationToken)
        ' Each ThrowIfCancellationRequested between steps makes a stop request end the pass early.
        ' The OperationCanceledException is swallowed below, and the While condition then exits.
        While Not mainCT.IsCancellationRequested
            Try
                mainCT.ThrowIfCancellationRequested()
                'Check if the semaphore has availability and poll with the database
                ReclaimStaleJobs() 'clean up any stale jobs
                mainCT.ThrowIfCancellationRequested()
                ' Cancel requests are handled before any pickup, so a freed slot is not refilled
                ' while a cancelled job is still being told to stop.
                ProcessJobCancellations() 'send any messages for cancelled jobs before picking up new jobs
                ' Only this loop takes slots and job tasks only release them, so after
                ' CurrentCount > 0 the Wait returns without blocking unless the token is
                ' cancelled. At most one job is claimed per pass: with a 10-second interval, five
                ' empty slots fill over about 40 to 50 seconds.
                If m_semaphore.CurrentCount > 0 Then
                    mainCT.ThrowIfCancellationRequested()
                    Dim pendingJobID As String = FetchOldestPendingJobID()
                    If Not String.IsNullOrWhiteSpace(pendingJobID) Then
                        m_semaphore.Wait(mainCT)
                        mainCT.ThrowIfCancellationRequested()
                        ' ExecuteJob owns releasing the slot taken by the Wait, on every exit
                        ' path.
                        Dim newTask As Task = Task.Run(Sub() ExecuteJob(pendingJobID, mainCT), mainCT)
                        RunningJobs.Add(newTask)
                    End If
                End If
                ' Keeps only tasks that are not yet complete, so NumRunningJobs and the status
                ' text drop finished jobs.
                Dim newConcurrentBag As New ConcurrentBag(Of Task)()
                For Each runningTask In RunningJobs
                    If runningTask.IsCompleted = False Then
                        newConcurrentBag.Add(runningTask)
                    End If
                Next
                m_RunningJobs = newConcurrentBag

                UpdateServerHeartbeat()
                UpdateGUIReporter()
                ' Thread.Sleep does not observe the token, so a stop can wait up to one
                ' PollingInterval before the loop notices it.
                Thread.Sleep(PollingInterval)
            Catch ex As OperationCanceledException
            Catch ex As Exception
                ' Any other error is logged and the loop carries on after a pause, so one failing
                ' query does not end the server.
                LogEntry.WriteToLog($"Error encountered. {Environment.NewLine}---{Environment.NewLine}{ex.Message}{Environment.NewLine}{Environment.NewLine}---{Environment.NewLine}{ex.StackTrace}", True, Nothing, LogEntryTypes.Information)
                Thread.Sleep(PollingInterval)
            End Try
        End While
    End Sub
    ''' <summary>
    ''' Runs in two phases. If building the DelegatedJob fails there is no job object, so the
    ''' outcome is written directly to the job row and the slot is released. Otherwise the job runs
    ''' on a token linked to both the server stop token and its own source, so either a server stop
    ''' or a per-job cancel ends it.
    ''' </summary>
    Private Sub ExecuteJob(jobID As String, mainCT As CancellationToken)
        Dim job As DelegatedJob
        Try
            ' Blocks this server from running a job ID it already has in flight.
            If Me.JobCancelationTokenSourcesDictionary.ContainsKey(jobID) Then Throw New FUTUREException("Attempted to process duplicate jobID")
            job = New DelegatedJob(jobID, DropBoxDB)
        Catch ex As OperationCanceledException
            m_semaphore.Release()
            ' Status, message and HasExited are written as three separate updates.
            JobRecordSqlUpdaterV2.UpdateSingleField(DropBoxDB, jobID, "Status", "Cancelled")
            JobRecordSqlUpdaterV2.UpdateSingleField(DropBoxDB, jobID, "Message", "Operation cancelled by user")
            JobRecordSqlUpdaterV2.UpdateSingleField(DropBoxDB, jobID, "HasExited", True)
            Exit Sub

        Catch ex As Exception
            m_semaphore.Release()
            JobRecordSqlUpdaterV2.UpdateSingleField(DropBoxDB, jobID, "Status", $"Failed: {ex.Message}")
            JobRecordSqlUpdaterV2.UpdateSingleField(DropBoxDB, jobID, "Message", $"JobID '{jobID}' - {ex.Message}")
            JobRecordSqlUpdaterV2.UpdateSingleField(DropBoxDB, jobID, "HasExited", True)
            LogEntry.WriteToLog($"JobID '{jobID}' - {ex.Message}", False, Nothing, LogEntryTypes.Bug)
            Exit Sub

        End Try

        Dim currentJobCTS As CancellationTokenSource = Nothing
        Dim linkedJobCTS As CancellationTokenSource = Nothing
        Try
            currentJobCTS = New CancellationTokenSource
            ' Cancelling either the server token or currentJobCTS cancels jobCT.
            linkedJobCTS = CancellationTokenSource.CreateLinkedTokenSource(mainCT, currentJobCTS.Token)
            Dim jobCT As CancellationToken = linkedJobCTS.Token

            If Not Me.JobCancelationTokenSourcesDictionary.TryAdd(jobID, currentJobCTS) Then Throw New FUTUREException("Attempted to process duplicate jobID")
            ' The job heartbeats at a quarter of HeartbeatTimeout, so with 120 seconds it reports
            ' every 30 seconds and can miss three beats before ReclaimStaleJobs requeues it.
            job.Execute(TimeSpan.FromSeconds(HeartbeatTimeout.TotalSeconds / 4), jobCT)
        Catch ex As OperationCanceledException
            ' A server stop and a per-job cancel both arrive here and are both recorded as
            ' "Cancelled".
            job.Status = "Cancelled"
            job.SendMessage("Operation cancelled by user")
            job.SendExitedConfirmation()
        Catch ex As Exception
            job.Status = "Failed"
            job.SendMessage($"Error encountered. {Environment.NewLine}---{Environment.NewLine}{ex.Message}{Environment.NewLine}{Environment.NewLine}---{Environment.NewLine}{ex.StackTrace}")
            job.SendExitedConfirmation()
        Finally
            ' Forces a collection after each job: Optimized mode lets the runtime skip it when not
            ' worthwhile, blocking False allows a background collection, and compacting False
            ' leaves the large object heap unchanged.
            GC.Collect(GC.MaxGeneration, GCCollectionMode.Optimized, False, False)
            m_semaphore.Release()
            Dim newDispoableContainer As CancellationTokenSource = Nothing ' holder to accept the removed item - otherwise the TryRemove acts like it is holding an object reference
            ' Removing the entry also takes the job out of the SqlJobIDFilter list, so later
            ' passes stop querying for it. The removed source is the one created for this run, and
            ' it is disposed here.
            If Me.JobCancelationTokenSourcesDictionary.TryRemove(jobID, newDispoableContainer) Then
                newDispoableContainer.Dispose()
            End If
            ' The linked source is disposed separately, because disposing it does not dispose the
            ' sources it links.
            linkedJobCTS?.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Report is called from the monitor thread and from Start or StopWorker. A Progress(Of String)
    ''' created on the UI thread marshals these calls back to that thread.
    ''' </summary>
    Public Property ServerReporter As IProgress(Of String)
        Get
            Return m_ProgressReporter
        End Get
        Set(value As IProgress(Of String))
            m_ProgressReporter = value
        End Set
    End Property
    Private Sub UpdateGUIReporter()
        If ServerReporter IsNot Nothing Then
            Dim newMessage As String

            If Me.IsRunning Then
                ' Example: with two unpruned tasks in the bag, the text reads "Server - 2 active
                ' job(s)".
                If Me.RunningJobs.IsEmpty Then
                    newMessage = $"Server active - no active jobs"
                Else
                    newMessage = $"Server - {Me.RunningJobs.Count} active job(s)"
                End If
            Else
                newMessage = $"Server mode inactive"
            End If
            ServerReporter.Report(newMessage)
        End If

    End Sub

    'sql code to reassign jobs that haven't sent a heartbeat in the heartbeatTimeout duration
    Private Sub ReclaimStaleJobs()
        ' For example, at 1,000,200 with a last heartbeat of 1,000,000 and a 120-second timeout,
        ' 200 > 120, so the job is stale.
        Dim whereClauseCriteria As String = $"({Date.UtcNow.ToEpochSeconds} - LastHeartbeatUTCSeconds) > {HeartbeatTimeout.TotalSeconds}"
        ' Applies to jobs of every server, not only this one. Stale unfinished jobs go back to
        ' Pending with no owner so that any server can claim them, while jobs already flagged
        ' 'Cancel' are left alone.
        Dim sql As String = $"UPDATE {JobsTable} SET Status = 'Pending', AcceptedByServerID = NULL WHERE HasExited <> 1 AND Status <> 'Cancel' AND {whereClauseCriteria};"
        DropBoxDB.Execute(sql, True)
    End Sub

    Private Function GetDBSpecificPendingJobsQuery(rowLimit As Integer) As String
        Dim sql As String
        ' Each provider needs its own row-limit syntax. An unsupported provider throws on every
        ' pickup attempt, which MonitorLoop logs before it retries.
        Select Case DropBoxDB.DatabaseType
            Case DatabaseType.ftMicrosoftJet, DatabaseType.ftMicrosoftSQLServer, DatabaseType.ftSqlServerCompact, DatabaseType.ftVistaDb 'Access, SQL Server
                sql = $"SELECT TOP {rowLimit} JobId FROM {JobsTable} WHERE Status='Pending' ORDER BY SubmittedUTCTime ASC;"
            Case DatabaseType.ftOracle
                sql = $"SELECT JobId FROM {JobsTable} WHERE Status='Pending' ORDER BY SubmittedUTCTime ASC FETCH FIRST {rowLimit} ROWS ONLY"
            Case DatabaseType.ftSQLite
                sql = $"SELECT JobId FROM {JobsTable} WHERE Status='Pending' ORDER BY SubmittedUTCTime ASC LIMIT {rowLimit};"
            Case Else
                Throw New NotSupportedException($"Provider {DropBoxDB.DatabaseType} not supported")
        End Select
        Return sql
    End Function

    Private Function SqlJobIDFilter() As String
        'If there are no jobs on the server, there will be no job IDs
        'Replace the filter with something that is always false
        If Me.JobCancelationTokenSourcesDictionary.IsEmpty Then Return $"1=0"

        ' Lists the IDs of jobs running here with their quotes doubled. Keys a and b'c give JobID
        ' IN ('a','b''c').
        Return $"JobID IN ('{String.Join("','", Me.JobCancelationTokenSourcesDictionary.Keys.Select(Function(k) k.Replace("'", "''")))}')"

    End Function

    Private Function FetchCancelledJobIDs() As List(Of String)
        ' Skips the query entirely when nothing is running here.
        If Me.JobCancelationTokenSourcesDictionary.IsEmpty Then Return New List(Of String)

        Return DropBoxDB.OpenDataTable($"SELECT JobId FROM {JobsTable} WHERE Status='Cancel' AND {SqlJobIDFilter()}", Nothing).GetColumnDataAsList(Of String)(0)
    End Function

    Private Sub ProcessJobCancellations()
        Dim cancellationIDs As List(Of String) = FetchCancelledJobIDs()
        For Each nextID As String In cancellationIDs
            Dim cts As CancellationTokenSource = Nothing
            ' TryGetValue skips IDs whose job finished between the query and this lookup. Cancel
            ' trips the job's linked token, so the job ends through its OperationCanceledException
            ' path.
            If JobCancelationTokenSourcesDictionary.TryGetValue(nextID, cts) Then
                cts.Cancel()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Claims a job in two steps inside one transaction: it selects the oldest Pending ID, then
    ''' updates that row only if it is still Pending. If another server claimed the job in between,
    ''' zero rows change and Nothing is returned, and the caller treats Nothing as "no job".
    ''' </summary>
    Private Function FetchOldestPendingJobID() As String
        m_lastJobCheck = Now
        Dim result As String 'jobID after successfully updated
        Dim oldestJobID As String = String.Empty 'to get the ID of the first pending job

        Using connection As IDbConnection = DropBoxDB.CreateADONETConnection()
            Using transaction As IDbTransaction = connection.BeginTransaction()
                Try
                    'Step 1: Fetch the ID of the oldest pending job
                    Using cmd As IDbCommand = connection.CreateCommand()
                        cmd.Transaction = transaction
                        cmd.CommandText = GetDBSpecificPendingJobsQuery(1)

                        ' ExecuteScalar returns Nothing when the query yields no rows.
                        Dim fetchedValue As Object = cmd.ExecuteScalar()
                        If fetchedValue Is Nothing Then
                            ' If no pending job is found
                            transaction.Rollback()
                            Return Nothing
                        End If
                        ' A DBNull JobId becomes an empty string.
                        oldestJobID = Utilities.RemoveDBNullsFromString(fetchedValue, "")
                    End Using

                    'do a SQL update command to set 1) Status = 'PickedUp', 2) AcceptedUTCTime = current time; 3) AcceptedByServerID = this server
                    'code the where clause such that it exactly matches the ID of the intended job and that it's stauts is still 'Pending' (preventing possible vulnerability from another server accepting the job after this servers fetched it and before it could be updated here)
                    'then fetch the ID for that specific job.
                    Dim updateSql As New SqlUpdate(DropBoxDB) With {.TableName = JobsTable, .WhereClause = $"WHERE JobID = '{oldestJobID.Replace("'", "''")}' AND Status='Pending'"}
                    updateSql.AddField("Status", "PickedUp", FutureDataType.ftString)
                    updateSql.AddField("AcceptedByServerID", myID, FutureDataType.ftString)
                    updateSql.AddField("AcceptedUTCTime", Date.UtcNow, FutureDataType.ftDate)

                    'Step 2: Submit the update command to the database using the same existing (in use) connection
                    'use a using statement to create the command on-demand and dispose of it implicitly

                    'uses the connection that already exists rather than opening a new connection.
                    Using cmd As IDbCommand = updateSql.CreateParameterisedCommandWithSingleRecordValue()

                        ' The parameterised command built by SqlUpdate is attached to this
                        ' connection and transaction, so the update runs inside the same
                        ' transaction as the select.
                        cmd.Connection = connection
                        cmd.Transaction = transaction

                        'ensure that the update actually had an effect
                        ' cmd.ExecuteNonQuery() returns the number of rows affected. A value of 1 means the update was successful. otherwise an issue would be indicated
                        If cmd.ExecuteNonQuery() = 1 Then
                            'If the update is successful, commit the transaction
                            transaction.Commit()
                        Else
                            'If no rows were affected (race condition), rollback the transaction
                            transaction.Rollback()
                            Return Nothing
                        End If

                    End Using

                    result = oldestJobID
                Catch ex As Exception
                    'error encountered - rollback transaction and allow the parent function to clean up (close the connection)
                    transaction.Rollback()
                    ' Rethrown after the rollback so MonitorLoop logs the error and retries on the
                    ' next pass.
                    Throw
                End Try
            End Using
        End Using

        Return result
    End Function

#Region "CleanupAndDispose"


    Public Sub Dispose() Implements IDisposable.Dispose
        ' StopWorker is run on the thread pool and waited on, so its awaits do not need the
        ' caller's synchronization context. Dispose therefore blocks until the loop and all jobs
        ' have ended, and only then disposes the token source and the semaphore.
        If IsRunning Then Task.Run(Function() StopWorker()).Wait()


        If m_cts IsNot Nothing Then m_cts.Dispose()
        If m_semaphore IsNot Nothing Then m_semaphore.Dispose()
    End Sub


#End Region

#Region "GetInformationOnJobQueueContents"
    Public Function GetSummaryOfJobsOnServer() As DataTable
        If DropBoxDB IsNot Nothing Then
            ' Returns every job row regardless of status or server, or an empty table when no
            ' database is set.
            Dim sql As String = $"SELECT JobID, JobName, SubmitterUserName, SubmittedUTCTime, AcceptedByServerID, AcceptedUTCTime, Status, HasExited, LastHeartbeatUTCSeconds FROM {JobsTable}"
            Return DropBoxDB.OpenDataTable(sql, Nothing)
        Else
            Return New DataTable()
        End If
    End Function

    Public Function GetJobCommandsByID(jobID As String) As DataTable
        If DropBoxDB IsNot Nothing Then
            ' Quotes in the ID are doubled. A Nothing ID is interpolated as nothing between the
            ' quotes.
            Dim sql As String = $"SELECT JobID, Sequence, CommandText, Parameter1, Parameter2, Parameter3, Parameter4, Parameter5 FROM {JobCommandsTable} WHERE JobID ='{jobID?.Replace("'", "''")}'"
            Return DropBoxDB.OpenDataTable(sql, Nothing)
        Else
            Return New DataTable()
        End If
    End Function

    Public Function GetJobSubmitterByID(jobID As String) As String
        If DropBoxDB IsNot Nothing Then
            Dim sql As String = $"SELECT SubmitterUserName FROM {JobsTable} WHERE JobID ='{jobID?.Replace("'", "''")}'"
            Dim dataResult As DataTable = DropBoxDB.OpenDataTable(sql, Nothing)
            If dataResult IsNot Nothing AndAlso dataResult.Rows.Count > 0 Then
                ' Reads the first column of the first row only, and a DBNull becomes an empty
                ' string.
                Return Utilities.RemoveDBNullsFromString(dataResult(0)(0), "")
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function
    Public Function GetJobMessageByID(jobID As String) As String
        If DropBoxDB IsNot Nothing Then
            Dim sql As String = $"SELECT Message FROM {JobsTable} WHERE JobID ='{jobID?.Replace("'", "''")}'"
            Dim dataResult As DataTable = DropBoxDB.OpenDataTable(sql, Nothing)
            If dataResult IsNot Nothing AndAlso dataResult.Rows.Count > 0 Then
                ' Same lookup pattern as GetJobSubmitterByID, applied to the Message column.
                Return Utilities.RemoveDBNullsFromString(dataResult(0)(0), "")
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function
    Public Function GetOutputLogByID(jobID As String) As DataTable
        ' Starts with the empty session-log schema. That schema is returned unchanged when there
        ' is no row, the LogFile value is blank, or the JSON fails to parse.
        Dim outputLog As DataTable = Utilities.GetSessionLogTableSchema()
        If DropBoxDB IsNot Nothing Then

            Dim sql As String = $"SELECT LogFile FROM {JobsTable} WHERE JobID ='{jobID?.Replace("'", "''")}'"
            Dim dataResult As DataTable = DropBoxDB.OpenDataTable(sql, Nothing)
            If dataResult IsNot Nothing AndAlso dataResult.Rows.Count > 0 Then
                Dim logJSON As String = Utilities.RemoveDBNullsFromString(dataResult(0)(0), "")
                If Not String.IsNullOrWhiteSpace(logJSON) Then
                    Try
                        outputLog = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataTable)(logJSON)
                    Catch ex As Exception

                    End Try
                End If
            End If

        End If
        Return outputLog
    End Function
#End Region

    Public Async Function StopWorker() As Task
        Try
            ' Cancelling first stops the loop from claiming more jobs and cancels every running
            ' job through its linked token.
            m_cts.Cancel()
            If m_MonitorLoopTask IsNot Nothing Then
                'Wait for the monitor loop to finish
                Await m_MonitorLoopTask
            End If

            'Wait for all running jobs to finish
            Dim jobsArray() As Task = Me.RunningJobs.ToArray()
            Try
                Await Task.WhenAll(jobsArray)
            Catch ex As OperationCanceledException

            Catch ex As AggregateException
                For Each innerEx In ex.Flatten().InnerExceptions
                    ' Cancelled tasks are expected during a stop, so only other failures are
                    ' logged.
                    If Not TypeOf innerEx Is TaskCanceledException Then
                        LogEntry.WriteToLog(innerEx.Message, False, Nothing, LogEntryTypes.Information)
                    End If

                Next
            End Try

            ' Marks this server's row Stopped with an EndTime and HasExited.
            UpdateServerStoppedRow()
            If Not JobCancelationTokenSourcesDictionary.IsEmpty Then
                ' Every job removes its own entry in its Finally block, so anything left here is
                ' logged as a bug and cleared before the next Start.
                LogEntry.WriteToLog($"{JobCancelationTokenSourcesDictionary.Count} jobs were not properly purged", False, Nothing, LogEntryTypes.Bug)
                JobCancelationTokenSourcesDictionary.Clear()
            End If
            UpdateGUIReporter()
        Catch ex As Exception
            ' Any failure during the stop is routed to the application error handler rather than
            ' thrown to the caller.
            Utilities.ErrorsFromCoreApp(False, ex, "", Nothing)
        End Try
    End Function

End Class
