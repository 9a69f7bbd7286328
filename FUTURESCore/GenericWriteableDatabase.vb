' Queues database writes (batches of commands, SQL Server bulk-copy tables and Oracle array
' commands) and either runs them at once or hands them to a bounded set of background tasks that
' drain a shared concurrent queue; a second queue does the same for chunked deletes, with at most
' one active delete per table. Writes enter through SubmitToBackgroundWritingQueueIfPossible,
' which splits command lists into transactions and passes each QueuedTransaction to immediate
' execution or to the queue. EnsureBackgroundWritingWorkers then starts workers up to
' NumberOfBackgroundThreadsToBeUsed, using a compare-and-swap counter. Each worker keeps one
' connection and retries a failed transaction command by command on a fresh connection. Callers
' that need the data written must wait with one of the Ensure...Completed or Pause... methods,
' which poll the counters and queues until idle or until a multiple of the standard time-out
' passes.
Imports System.Collections.Concurrent
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Reflection
Imports Microsoft.Data.SqlClient
Imports Devart.Data.SQLite
Imports Devart.Data.Oracle

Public MustInherit Class GenericWriteableDatabase
    Inherits GenericDatabase
    ''' <summary>
    ''' Set by Dispose; once true, UpdateBackgroundProgressBar returns at once, so workers still
    ''' running no longer write to the status bar.
    ''' </summary>
    Private m_TerminateBackgroundSubmissionThreadFlag As Boolean
    ''' <summary>
    ''' Starts at MinValue so the first memory check always queries available memory instead of
    ''' falling inside the 5-second back-off.
    ''' </summary>
    Private m_TimeMemoryLastFoundToBeUnavailable As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Estimate filled in by UpdateBackgroundProgressBar from elapsed time and fraction done; it
    ''' keeps its last value once the queue reports Ready.
    ''' </summary>
    Private m_TimeRemainingOnBackgroundQueue As TimeSpan
    ''' <summary>
    ''' Set when a transaction is enqueued while no writer task is running, so it marks the start of
    ''' the current block of writing used for the remaining-time estimate.
    ''' </summary>
    Private m_TimeOfCurrentStart As DateTime
    ''' <summary>
    ''' Milliseconds slept per polling loop in
    ''' PauseUntilBackgroundTransactionsExecutedOrOptionallyMemoryBecamesAvailable, and also the
    ''' minimum wait before that method writes a log line.
    ''' </summary>
    Public Const DURATION_OF_PAUSE_FOR_EXECUTEAFTER As Integer = 1000
    ''' <summary>
    ''' Shared by every QueuedTransaction of this database, so the critical final-failure message is
    ''' raised at most once per database object.
    ''' </summary>
    Friend FinalFailureWarningAlreadyShown As Boolean = False
    Public Sub New(DatabaseAddress As String)
        MyBase.New(DatabaseAddress)
    End Sub

    Public ReadOnly Property TimeRemainingOnBackgroundQueue As TimeSpan
        Get
            Return m_TimeRemainingOnBackgroundQueue
        End Get
    End Property

    ''' <summary>
    ''' Upper bound on concurrent worker tasks for both the write queue and the delete queue; both
    ''' Ensure...Workers methods read it on every call.
    ''' </summary>
    Friend ReadOnly Property NumberOfBackgroundThreadsToBeUsed As Integer
        Get
            Select Case DatabaseType
                Case DatabaseType.ftOracle, DatabaseType.ftSqlServerCompact
                    Return 1 'Short profiling exercise seen this as more efficient that 5
                Case DatabaseType.ftSQLite
                    Return 1
                Case Else
                    ' A ServerName containing ".database.windows.net" gets 10 workers and a local
                    ' SQL Server gets 5; a missing Ftrl_Content falls through to 5.
                    If Ftrl_Content IsNot Nothing AndAlso Ftrl_Content.ServerName.Contains(".database.windows.net") Then
                        Return 10 'Underlying SQL is cloud-based so extra async benefit in early stage of querying
                    Else
                        Return 5 'Short profiling exercise seen this as an appropriate setting
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Called by each writer task after every dequeued transaction, so it can run on several
    ''' threads at the same time.
    ''' </summary>
    Private Sub UpdateBackgroundProgressBar()
        If m_TerminateBackgroundSubmissionThreadFlag Then Return
        ' The database used for undo changes writes without touching the status bar.
        If Me Is FUTUREApplication.Instance.DBForUndoChanges Then Return

        Dim New_BackgroundProgressBarValue As Double
        ' Total enqueued since the last worker reset the counter; zero means there is nothing to
        ' measure, and the bar shows full.
        Dim TotalCount As Double = m_TotalTransactionCountInCurrentBlockOfWriting

        If TotalCount > 0 Then
            Dim countLeft As Integer = m_QueueOfTransactionsForBackgroundWriting.Count
            ' Fraction done = 1 - left/total; for example, 30 enqueued with 12 still queued gives
            ' 0.6. Items already dequeued but still executing count as done.
            New_BackgroundProgressBarValue = 1 - (countLeft / TotalCount)
        Else
            New_BackgroundProgressBarValue = 1
        End If

        Dim Message As String
        ' The tolerance absorbs floating-point noise so a finished block shows exactly 100% and
        ' Ready.
        If New_BackgroundProgressBarValue >= 0.99999 Then
            New_BackgroundProgressBarValue = 1
            Message = "Ready"
        ElseIf New_BackgroundProgressBarValue > 0 Then
            ' Projects remaining time from elapsed time by the ratio of work left to work done:
            ' after 20 s at 0.6 done, 20 * (1/0.6 - 1) ≈ 13 s.
            Dim secsRemaining As Integer = CInt((Now - m_TimeOfCurrentStart).TotalSeconds * (1 / New_BackgroundProgressBarValue - 1))

            m_TimeRemainingOnBackgroundQueue = TimeSpan.FromSeconds(secsRemaining)

            ' Under two minutes the message shows seconds; otherwise it shows whole minutes,
            ' truncated, so 250 s shows "Approx 4 mins".
            If secsRemaining < 120 Then
                Message = secsRemaining.ToString & " secs remaining for background write to database " & Address
            Else
                Message = "Approx " & CStr(Int(secsRemaining / 60)) & " mins remaining for background write to database " & Address
            End If
        Else
            Message = "Starting background write to database " & Address
        End If

        ' The percentage is the fraction scaled to 0–100 and rounded by CInt.
        FUTUREApplication.ChangeStatusMessage(Message, CInt(New_BackgroundProgressBarValue * 100))
    End Sub

    ''' <summary>
    ''' Gate for background queueing, because queued commands hold their data in memory until a
    ''' worker executes them.
    ''' </summary>
    Private ReadOnly Property IsMemoryAvailableForQueuedCommands As Boolean
        Get
            ' After a low-memory reading, reports unavailable for 5 seconds without asking again,
            ' so polling loops do not query memory on every pass.
            If (Now - m_TimeMemoryLastFoundToBeUnavailable).TotalSeconds < 5 Then
                Return False
            End If

            Dim AvailableMemory As ULong = FUTUREApplication.GetMemoryAvailable
            ' The threshold is 300,000,000 bytes; anything at or below it records the time and
            ' reports unavailable.
            If AvailableMemory > 300000000L Then Return True

            m_TimeMemoryLastFoundToBeUnavailable = Now
            Return False
        End Get

    End Property

    ''' <summary>
    ''' Size at which SubmitToBackgroundWritingQueueIfPossible cuts a command list into separate
    ''' transactions; database types not listed use 100.
    ''' </summary>
    Friend ReadOnly Property OptimalNumberOfCommandsPerTransaction As Integer
        Get
            Select Case DatabaseType
                Case DatabaseType.ftMicrosoftSQLServer, DatabaseType.ftOracle
                    Return 1000  'Short profiling exercise seen this as optimum
                Case DatabaseType.ftSqlServerCompact
                    Return 1000  'Short profiling exercise seen this as optimum
                Case DatabaseType.ftSQLite
                    Return 10000
                Case Else
                    Return 100
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Maps each source column to the destination column of the same name, so the target table must
    ''' have columns named as in the DataTable; column order does not matter.
    ''' </summary>
    Friend Shared Sub SetupColumnMapping(FromDataTable As DataTable, ToSqlBulkCopy As SqlBulkCopy)
        For Each col As DataColumn In FromDataTable.Columns
            Dim ColName As String = col.ColumnName
            Dim Map As New SqlBulkCopyColumnMapping(ColName, ColName)
            ToSqlBulkCopy.ColumnMappings.Add(Map)
        Next
    End Sub

    ''' <summary>
    ''' Writes a whole DataTable to the table named by its TableName, either now in one transaction
    ''' or by queueing it as one QueuedTransaction.
    ''' </summary>
    Friend Sub WriteDataTable(DataTableToWrite As DataTable, InBackground As Boolean)
        If DatabaseType = DatabaseType.ftMicrosoftSQLServer Then
            If InBackground Then
                ' The queued path hands over the table without clearing it; the worker disposes it
                ' after its commit.
                SubmitToBackgroundWritingQueueIfPossible(Nothing, DataTableToWrite, Nothing, Nothing)
                Return
            End If

            'Bulk insert is implemented only for SqlServer (MS doesn't offer a similar method for other
            'database types, so could revert to writing via a series of inserts).
            Using MyADONETConnection As SqlConnection = CType(CreateADONETConnection(), SqlConnection)
                ' Open is called only when needed, since the connection returned may already be
                ' open.
                If MyADONETConnection.State <> ConnectionState.Open Then MyADONETConnection.Open()
                Using MyTransaction As SqlTransaction = MyADONETConnection.BeginTransaction
                    Try
                        ' The whole copy runs inside the transaction, so a failure part-way leaves
                        ' none of the rows written.
                        Using BulkCopy As SqlBulkCopy = New SqlBulkCopy(MyADONETConnection, SqlBulkCopyOptions.Default, MyTransaction)  'Options could be relevant as OR of the following:  KeepNulls Or KeepIdentity Or CheckConstraints Or TableLock.
                            BulkCopy.DestinationTableName = DataTableToWrite.TableName
                            SetupColumnMapping(DataTableToWrite, BulkCopy)
                            BulkCopy.WriteToServer(DataTableToWrite)
                        End Using
                        MyTransaction.Commit()
                    Catch ex As Exception
                        ' Rollback and then rethrow leave the table unchanged and pass the
                        ' original exception to the caller.
                        MyTransaction.Rollback()
                        Throw
                    End Try
                End Using
            End Using

            ' Rows are cleared only after a successful commit, so the caller can reuse the same
            ' DataTable for the next batch.
            DataTableToWrite.Clear()
        Else
            Throw New NotImplementedException("Unexpected error. Please contact Evvezo - tel +00 00 0000 0000 or email support@evvezo.example. ")
        End If
    End Sub

    ''' <summary>
    ''' Oracle counterpart of WriteDataTable: ArrayCommand carries array-bound parameters, and
    ''' ArrayRecordCount says how many rows ExecuteArray inserts.
    ''' </summary>
    Friend Sub WriteOracleArrayCommand(ArrayCommand As OracleCommand, ArrayRecordCount As Integer, InBackground As Boolean)
        If DatabaseType = DatabaseType.ftOracle Then
            If InBackground Then
                SubmitToBackgroundWritingQueueIfPossible(Nothing, Nothing, ArrayCommand, ArrayRecordCount)
                Return
            End If

            'Bulk insert is implemented only for Oracle
            Using MyADONETConnection As OracleConnection = CType(CreateADONETConnection(), OracleConnection)
                Using MyTransaction As OracleTransaction = MyADONETConnection.BeginTransaction
                    Try
                        ' Connection and transaction are attached here, so the caller can build
                        ' the command without either.
                        ArrayCommand.Connection = MyADONETConnection
                        ArrayCommand.Transaction = MyTransaction
                        ArrayCommand.ExecuteArray(ArrayRecordCount)
                        MyTransaction.Commit()
                    Catch ex As Exception
                        MyTransaction.Rollback()
                        Throw
                    End Try
                End Using
            End Using
        Else
            Throw New NotImplementedException("Unexpected error. Please contact Evvezo - tel +00 00 0000 0000 or email support@evvezo.example. ")
        End If
    End Sub

    ''' <summary>
    ''' Single entry point for queued writes; any mix of the three payloads may be given, and each
    ''' non-empty one becomes its own QueuedTransaction. Whether to use the background queue is
    ''' decided once for the whole call.
    ''' </summary>
    Friend Sub SubmitToBackgroundWritingQueueIfPossible(BatchOfCommands As List(Of IDbCommand), DataTableForBulkInsert As DataTable, ArrayCommand As OracleCommand, ArrayRecordCount As Integer)
        If IsDisposed Then Throw New ApplicationException("Unexpected error. Database " & Me.Address & " has already been disposed. Please contact Evvezo - tel +00 00 0000 0000 or email support@evvezo.example. ")

        Dim MyQueueTrans As QueuedTransaction
        Dim UseBackground As Boolean = True

        If BackgroundSqlThreadsToBeUsed Then
            ' When memory is low, first waits for the queue to drain or for memory to free up; if
            ' memory is still short, everything in this call runs on the calling thread instead.
            If Not (Me.IsMemoryAvailableForQueuedCommands) Then
                Me.PauseUntilBackgroundTransactionsExecutedOrOptionallyMemoryBecamesAvailable("Insufficient memory available for background commands", True)
                If Not (Me.IsMemoryAvailableForQueuedCommands) Then
                    UseBackground = False
                End If
            End If
        Else
            UseBackground = False
        End If

        If BatchOfCommands IsNot Nothing AndAlso BatchOfCommands.Count > 0 Then
            Dim CommandsForTrans As List(Of IDbCommand) = New List(Of IDbCommand)
            Dim NumberOfCommandsInThisTransaction As Integer
            ' One-based index, so CommandIndex = Count marks the final command.
            For CommandIndex As Integer = 1 To BatchOfCommands.Count
                Dim MyCommand As IDbCommand = BatchOfCommands(CommandIndex - 1)
                ' A null entry throws at this point, after earlier full chunks of the same list
                ' have already been submitted.
                If MyCommand Is Nothing Then Throw New ApplicationException("Unexpected error. Missing database command in batch for database " & Me.Address & ". Please contact Evvezo - tel +00 00 0000 0000 or email support@evvezo.example. ")

                NumberOfCommandsInThisTransaction += 1
                CommandsForTrans.Add(MyCommand)

                ' Cuts a transaction at each full chunk and at the end: with chunk size 1000 and
                ' 2500 commands this gives transactions of 1000, 1000 and 500.
                If NumberOfCommandsInThisTransaction = Me.OptimalNumberOfCommandsPerTransaction Or CommandIndex = BatchOfCommands.Count Then
                    MyQueueTrans = New QueuedTransaction(CommandsForTrans, Me)
                    SubmitQueuedTransactionToWritingQueue(MyQueueTrans, UseBackground)

                    ' A new list is created rather than cleared, because the QueuedTransaction
                    ' just submitted keeps a reference to the old one.
                    If CommandIndex < BatchOfCommands.Count Then
                        NumberOfCommandsInThisTransaction = 0
                        CommandsForTrans = New List(Of IDbCommand)
                    End If
                End If
            Next
            ' Empties the caller's list so the same commands cannot be submitted twice; each
            ' QueuedTransaction holds its own list.
            BatchOfCommands.Clear()
        End If

        If DataTableForBulkInsert IsNot Nothing AndAlso DataTableForBulkInsert.Rows.Count > 0 Then
            MyQueueTrans = New QueuedTransaction(DataTableForBulkInsert, Me)
            SubmitQueuedTransactionToWritingQueue(MyQueueTrans, UseBackground)
        End If

        ' A zero record count queues nothing, even when a command is given.
        If ArrayCommand IsNot Nothing And ArrayRecordCount > 0 Then
            MyQueueTrans = New QueuedTransaction(ArrayCommand, ArrayRecordCount, Me)
            SubmitQueuedTransactionToWritingQueue(MyQueueTrans, UseBackground)
        End If
    End Sub

    ''' <summary>
    ''' Either executes the transaction now on a new connection, or enqueues it and makes sure
    ''' enough workers are running.
    ''' </summary>
    Private Sub SubmitQueuedTransactionToWritingQueue(MyQueueTrans As QueuedTransaction, UseBackground As Boolean)
        If Not (UseBackground) Then
            Using conn As IDbConnection = CreateADONETConnection()
                ' Execute catches its own errors and rolls back, so success is read from Completed
                ' rather than from an exception.
                MyQueueTrans.Execute(conn) 'Executes immediately
            End Using
            If Not (MyQueueTrans.Completed) Then
                LogEntry.WriteToLog("Warning - Database '" & Me.Address & "' - Failure (and roll-back) of first immediate submission of queue item #" & MyQueueTrans.SubmissionIndex.ToString, False, Nothing, LogEntryTypes.Calculation_Warning)
                Using RetryConn As IDbConnection = CreateADONETConnection()
                    ' The retry gives each command its own transaction on a new connection, so one
                    ' bad command cannot block the rest; this path always ends with the item
                    ' marked Completed.
                    MyQueueTrans.ExecuteCommandsInIndividualTransactions(RetryConn)
                End Using
            End If
            Return
        End If

        m_QueueOfTransactionsForBackgroundWriting.Enqueue(MyQueueTrans)

        ' Adds to the progress-bar denominator, which the last finishing worker resets to zero.
        Interlocked.Increment(m_TotalTransactionCountInCurrentBlockOfWriting)

        ' The start time is reset only when no worker is running, so an ongoing block keeps its
        ' original start for the estimate.
        If Volatile.Read(m_NumberOfBackgroundWritingTasksRunning) = 0 Then
            m_TimeOfCurrentStart = Now
        End If

        EnsureBackgroundWritingWorkers()
    End Sub

    ''' <summary>
    ''' Starts worker tasks until the queue is empty or the worker count reaches the maximum; any
    ''' thread can call it, because a slot is claimed only through compare-and-swap.
    ''' </summary>
    Private Sub EnsureBackgroundWritingWorkers()
        Dim maxWorkers As Integer = NumberOfBackgroundThreadsToBeUsed

        While True
            If m_QueueOfTransactionsForBackgroundWriting.IsEmpty Then Exit While

            Dim running As Integer = Volatile.Read(m_NumberOfBackgroundWritingTasksRunning)
            If running >= maxWorkers Then Exit While

            ' Claims a slot only if no other thread changed the count since it was read; after a
            ' lost race the loop reads the count again rather than going over the maximum.
            If Interlocked.CompareExchange(m_NumberOfBackgroundWritingTasksRunning, running + 1, running) = running Then
                ' The count goes up before the task starts and down in the task's Finally, so the
                ' counter covers each worker's whole life.
                Task.Run(AddressOf ProcessBackgroundWritingQueue)
            End If

            If Volatile.Read(m_NumberOfBackgroundWritingTasksRunning) >= maxWorkers Then Exit While
            If m_QueueOfTransactionsForBackgroundWriting.IsEmpty Then Exit While
        End While
    End Sub


    Public Event GuiNeedsUpdating(sender As Object, e As FUTURESEventArgs)

    ''' <summary>
    ''' Wraps Trigger in event args and raises GuiNeedsUpdating with this database as sender, on the
    ''' calling thread.
    ''' </summary>
    Public Sub RaiseGuiNeedsUpdatingEvent(Trigger As Object)
        Dim MyFUTURESEventArgs As New FUTURESEventArgs
        With MyFUTURESEventArgs
            .Trigger = Trigger
        End With
        RaiseEvent GuiNeedsUpdating(Me, MyFUTURESEventArgs)
    End Sub

    ''' <summary>
    ''' Worker body: drains the shared queue on one connection until TryDequeue finds it empty.
    ''' Several workers run this at once, each taking different items.
    ''' </summary>
    Private Sub ProcessBackgroundWritingQueue()
        Dim conn As IDbConnection = Nothing
        Try
            conn = CreateADONETConnection()
            Dim MyQueueTrans As QueuedTransaction = Nothing

            While m_QueueOfTransactionsForBackgroundWriting.TryDequeue(MyQueueTrans)
                Try
                    ' The first attempt runs the whole item in one transaction.
                    MyQueueTrans.Execute(conn)
                    If Not (MyQueueTrans.Completed) Then
                        LogEntry.WriteToLog("Warning - Database '" & Me.Address & "' - Failure (and roll-back) of first submission of background queue item #" & MyQueueTrans.SubmissionIndex.ToString, False, Nothing, LogEntryTypes.Calculation_Warning)
                        ' After a failed transaction the connection is discarded and replaced,
                        ' because its state after the rollback is unknown.
                        Me.ReplaceConnection(conn)
                        conn = Me.CreateADONETConnection
                        MyQueueTrans.ExecuteCommandsInIndividualTransactions(conn)
                    End If
                Catch ex As Exception
                    ' An exception from one item is reported and the loop moves on, so one bad
                    ' item does not stop the worker.
                    Utilities.ErrorsFromCoreApp(True, ex, Me.Address & " - final failure (with no further resubmission) of background queue item #" & MyQueueTrans.SubmissionIndex, Nothing)
                End Try

                UpdateBackgroundProgressBar()
            End While

            ' The worker that sees itself as the only one left resets the block total, so progress
            ' for the next block starts from zero.
            If Volatile.Read(m_NumberOfBackgroundWritingTasksRunning) = 1 Then
                m_TotalTransactionCountInCurrentBlockOfWriting = 0
            End If

        Catch ex As Exception
            ' Errors outside the per-item handler, such as failing to create the connection, end
            ' this worker; the Finally still releases its slot.
            LogEntry.WriteToLog("ERROR in background writing thread for database " & Me.Address & ". Error message = " & ex.Message, False, Nothing, LogEntryTypes.Calculation_Error)
        Finally
            If conn IsNot Nothing Then
                Try
                    conn.Close()
                    conn.Dispose()
                Catch

                End Try
            End If

            ' Releases the slot claimed in EnsureBackgroundWritingWorkers; this must run even
            ' after errors, or IsProcessingBackgroundWritingQueue would stay true.
            Interlocked.Decrement(m_NumberOfBackgroundWritingTasksRunning)

            ' Picks up items enqueued after this worker's last TryDequeue; while it still counted
            ' as running, EnsureBackgroundWritingWorkers may have seen no free slot and started
            ' nothing.
            If Not (m_QueueOfTransactionsForBackgroundWriting.IsEmpty) Then
                EnsureBackgroundWritingWorkers()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' False sends writes down the immediate path: after a batch failure, for Jet databases, with
    ''' no application instance, or when batch writing is turned off for all databases.
    ''' </summary>
    Public ReadOnly Property BackgroundSqlThreadsToBeUsed As Boolean
        Get
            If BatchSqlFailed Or DatabaseType = DatabaseType.ftMicrosoftJet Then Return False
            If FUTUREApplication.Instance Is Nothing OrElse FUTUREApplication.Instance.DisableBatchWritingToAllDatabases Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' True for Oracle and SQL Server, the two types that WriteOracleArrayCommand and
    ''' WriteDataTable accept.
    ''' </summary>
    Public ReadOnly Property ArrayInsertsCanBeUsed As Boolean
        Get
            If DatabaseType = DatabaseType.ftOracle Or DatabaseType = DatabaseType.ftMicrosoftSQLServer Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    ''' <summary>
    ''' One unit of queued work (a command list, a DataTable for bulk copy or an Oracle array
    ''' command), executed against connections from the parent database.
    ''' </summary>
    Friend Class QueuedTransaction
        Private m_Commands As List(Of IDbCommand)
        Friend OracleArraysCommand As OracleCommand
        Private m_OracleArrayRecordCount As Integer
        Friend DataTableForBulkInsert As DataTable
        Private m_ParentDatabase As GenericWriteableDatabase
        ''' <summary>
        ''' Shown in log and error messages to identify the item.
        ''' </summary>
        Friend SubmissionIndex As Integer
        Friend SubsequentQueuedTransaction As QueuedTransaction
        ''' <summary>
        ''' Set after the commit in Execute, or at the end of
        ''' ExecuteCommandsInIndividualTransactions whether or not individual parts failed.
        ''' </summary>
        Private m_Completed As Boolean = False

        Friend Sub New(CommandsToExecute As List(Of IDbCommand), Parent_Database As GenericWriteableDatabase)
            m_Commands = CommandsToExecute
            m_ParentDatabase = Parent_Database
        End Sub

        Friend Sub New(DataTableForInsert As DataTable, Parent_Database As GenericWriteableDatabase)
            DataTableForBulkInsert = DataTableForInsert
            m_ParentDatabase = Parent_Database
        End Sub

        Friend Sub New(Oracle_Arrays_Command As OracleCommand, Array_Record_Count As Integer, Parent_Database As GenericWriteableDatabase)
            OracleArraysCommand = Oracle_Arrays_Command
            m_OracleArrayRecordCount = Array_Record_Count
            m_ParentDatabase = Parent_Database
        End Sub

        Friend ReadOnly Property Commands As List(Of IDbCommand)
            Get
                Return m_Commands
            End Get
        End Property

        Friend ReadOnly Property Completed As Boolean
            Get
                Return m_Completed
            End Get
        End Property

        ''' <summary>
        ''' Builds a short description for error messages: the first 100 characters of the SQL and
        ''' up to six parameter values.
        ''' </summary>
        Private Function GetShortContents(OfCommand As IDbCommand) As String
            If OfCommand Is Nothing Then Return "Missing database command. "
            Dim MySB As New System.Text.StringBuilder

            Dim Count As Integer = Math.Min(OfCommand.CommandText.Length, 100)
            MySB.Append("Command text = '" & OfCommand.CommandText.Substring(0, Count) & "'.... ")

            If OfCommand.Parameters IsNot Nothing AndAlso OfCommand.Parameters.Count > 0 Then
                MySB.Append("Parameter values = (")
                ' Math.Min caps the output at six parameters, so 10 parameters show indices 0–5
                ' followed by "...".
                For ParameterIndex As Integer = 0 To Math.Min(OfCommand.Parameters.Count, 6) - 1
                    Dim MyParm As Common.DbParameter = CType(OfCommand.Parameters(ParameterIndex), Common.DbParameter)
                    MySB.Append(Convert.ToString(MyParm.Value) & ", ")
                Next
                MySB.Append("...)")
            End If

            Return MySB.ToString
        End Function
        ''' <summary>
        ''' Runs everything in this item inside one transaction on conn; every error is caught and
        ''' rolled back, so callers test Completed instead of catching.
        ''' </summary>
        Friend Sub Execute(conn As IDbConnection)
            Dim MyTransaction As IDbTransaction = Nothing
            Try
                MyTransaction = conn.BeginTransaction

                If Commands IsNot Nothing Then
                    For Each MyCommand As IDbCommand In Commands
                        MyCommand.Connection = conn
                        MyCommand.Transaction = MyTransaction
                        MyCommand.ExecuteNonQuery()
                    Next
                End If

                If DataTableForBulkInsert IsNot Nothing Then
                    ' Bulk copy needs the SQL Server types, so this branch works only when conn is
                    ' a SqlConnection.
                    Dim MyTransaction2 As SqlTransaction = CType(MyTransaction, SqlTransaction)
                    Dim MyADONETConnection2 As SqlConnection = CType(conn, SqlConnection)
                    Using BulkCopy As SqlBulkCopy = New SqlBulkCopy(MyADONETConnection2, SqlBulkCopyOptions.Default, MyTransaction2)  'Options could be relevant as OR of the following:  KeepNulls Or KeepIdentity Or CheckConstraints Or TableLock.
                        BulkCopy.DestinationTableName = DataTableForBulkInsert.TableName
                        SetupColumnMapping(DataTableForBulkInsert, BulkCopy)
                        BulkCopy.WriteToServer(DataTableForBulkInsert)
                    End Using
                End If

                If OracleArraysCommand IsNot Nothing Then
                    OracleArraysCommand.Connection = CType(conn, OracleConnection)
                    OracleArraysCommand.Transaction = CType(MyTransaction, OracleTransaction)
                    OracleArraysCommand.ExecuteArray(m_OracleArrayRecordCount)
                End If

                ' Completed is set right after Commit, so the Catch below never tries to roll back
                ' a committed transaction if cleanup then throws.
                MyTransaction.Commit()
                m_Completed = True
                MyTransaction.Dispose()

                ' Commands and payloads are disposed only after success; after a failure they stay
                ' intact for ExecuteCommandsInIndividualTransactions to retry.
                If Commands IsNot Nothing Then
                    For Each MyCommand As IDbCommand In Commands
                        MyCommand.Dispose()
                    Next
                    Commands.Clear()
                End If

                If DataTableForBulkInsert IsNot Nothing Then
                    DataTableForBulkInsert.Dispose()
                    DataTableForBulkInsert = Nothing
                End If

                If OracleArraysCommand IsNot Nothing Then
                    OracleArraysCommand.Dispose()
                    OracleArraysCommand = Nothing
                End If

            Catch ex As Exception
                ' A failure leaves m_Completed False, which tells the callers to start the
                ' per-command retry.
                If m_Completed = False And MyTransaction IsNot Nothing Then
                    Try
                        MyTransaction.Rollback()
                        MyTransaction.Dispose()
                    Catch ex3 As Exception

                    End Try
                End If

            End Try
        End Sub
        ''' <summary>
        ''' Fallback after Execute failed: each command gets its own transaction, so good commands
        ''' commit and bad ones are reported and skipped.
        ''' </summary>
        Friend Sub ExecuteCommandsInIndividualTransactions(conn As IDbConnection)
            Dim MyTransaction As IDbTransaction
            Dim Failure As Boolean = False

            If Commands IsNot Nothing Then
                For Each MyCommand As IDbCommand In Commands
                    If MyCommand IsNot Nothing Then
                        Try
                            ' A new transaction for every command means a failure rolls back only
                            ' that one command.
                            MyTransaction = conn.BeginTransaction
                            MyCommand.Connection = conn
                            MyCommand.Transaction = MyTransaction
                            MyCommand.ExecuteNonQuery()
                            MyTransaction.Commit()
                            MyTransaction.Dispose()
                        Catch ex As Exception
                            Failure = True
                            If MyTransaction IsNot Nothing Then
                                Try
                                    MyTransaction.Rollback()
                                    MyTransaction.Dispose()
                                Catch ex2 As Exception

                                End Try
                            End If
                            ' Each failed command is reported with its SQL and first parameter
                            ' values, and the loop carries on.
                            Utilities.ErrorsFromCoreApp(False, ex, "Terminal failure writing to database. " & GetShortContents(MyCommand), Nothing)
                        End Try
                        ' Disposed whether it succeeded or failed; the list is cleared afterwards,
                        ' so the item is never retried again.
                        MyCommand.Dispose()
                    End If
                Next
                Commands.Clear()
            End If

            If DataTableForBulkInsert IsNot Nothing Then
                ' Uses the parent database's type to refuse bulk copy on anything other than SQL
                ' Server.
                If m_ParentDatabase.DatabaseType <> DatabaseType.ftMicrosoftSQLServer Then
                    Throw New NotImplementedException("Datatable bulk insert is implemented only for Sqlserver. Please contact Evvezo - tel +00 00 0000 0000 or email support@evvezo.example. ")
                End If

                Dim MyADONETConnection2 As SqlConnection = CType(conn, SqlConnection)

                Try
                    ' No outer transaction here, and BatchSize 1 sends one row per batch, so rows
                    ' written before an error stay written.
                    Using BulkCopy As SqlBulkCopy = New SqlBulkCopy(MyADONETConnection2)
                        BulkCopy.DestinationTableName = DataTableForBulkInsert.TableName
                        SetupColumnMapping(DataTableForBulkInsert, BulkCopy)
                        BulkCopy.BatchSize = 1
                        BulkCopy.WriteToServer(DataTableForBulkInsert)
                    End Using
                Catch ex As Exception
                    Failure = True
                    Utilities.ErrorsFromCoreApp(False, ex, "Terminal failure using SqlBulkCopy to write to database. ", Nothing)
                End Try
            End If

            ' The Oracle array command has no finer split, so it is retried once as a whole in its
            ' own transaction.
            If OracleArraysCommand IsNot Nothing Then
                Try
                    MyTransaction = conn.BeginTransaction
                    OracleArraysCommand.Connection = CType(conn, OracleConnection)
                    OracleArraysCommand.Transaction = CType(MyTransaction, OracleTransaction)
                    OracleArraysCommand.ExecuteArray(m_OracleArrayRecordCount)
                    MyTransaction.Commit()
                    MyTransaction.Dispose()
                Catch ex As Exception
                    Failure = True
                    If MyTransaction IsNot Nothing Then
                        Try
                            MyTransaction.Rollback()
                            MyTransaction.Dispose()
                        Catch ex2 As Exception

                        End Try
                    End If
                    Utilities.ErrorsFromCoreApp(False, ex, "Terminal failure writing to database. " & GetShortContents(OracleArraysCommand), Nothing)
                End Try
            End If


            ' Payloads are disposed after the retry whether or not it succeeded.
            If DataTableForBulkInsert IsNot Nothing Then
                DataTableForBulkInsert.Dispose()
                DataTableForBulkInsert = Nothing
            End If

            If OracleArraysCommand IsNot Nothing Then
                OracleArraysCommand.Dispose()
                OracleArraysCommand = Nothing
            End If

            ' Marked complete even when some parts failed, since no further retry follows.
            m_Completed = True

            ' Raises the user-facing message only on the first final failure for this database,
            ' and only when the server component is not running.
            If Failure = True AndAlso (Not m_ParentDatabase.FinalFailureWarningAlreadyShown And (Not FUTUREApplication.Server.IsRunning)) Then
                m_ParentDatabase.FinalFailureWarningAlreadyShown = True
                FUTUREApplication.RaiseMessage("Final failure of database commands - see session log for details.", FTR_MessageIcon.Critical)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Describes one queued delete and is returned to the caller, who can poll IsCompleted to learn
    ''' when it has run.
    ''' </summary>
    Public Class InfoForDeleteInChunks
        Friend TableName As String
        Friend WhereClause As String
        ''' <summary>
        ''' Chunk size for SQL Server and Oracle deletes; SubmitBackgroundDelete raises values below
        ''' 1 to 1.
        ''' </summary>
        Friend N_RowsInChunk As Integer
        ''' <summary>
        ''' Set by the delete worker only after DeleteInChunksWithRetry returns normally.
        ''' </summary>
        Friend IsCompleted As Boolean = False
    End Class

    Private m_QueueOfInfoForBackgroundDeletion As New ConcurrentQueue(Of InfoForDeleteInChunks)
    ''' <summary>
    ''' Sum of rows deleted by all delete workers since the last report; the final worker reads and
    ''' resets it.
    ''' </summary>
    Private m_RecordsDeletedInCurrentBatch As Integer = 0
    Private m_NumberOfBackgroundDeleteTasksRunning As Integer = 0
    ''' <summary>
    ''' Names of tables with a delete in progress, compared case-insensitively, so two workers never
    ''' delete from the same table at once.
    ''' </summary>
    Private ReadOnly m_TablesWithActiveDelete As New ConcurrentDictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Private m_QueueOfTransactionsForBackgroundWriting As New ConcurrentQueue(Of QueuedTransaction)
    ''' <summary>
    ''' Counts transactions enqueued in the current block; UpdateBackgroundProgressBar uses it as
    ''' the total.
    ''' </summary>
    Private m_TotalTransactionCountInCurrentBlockOfWriting As Integer = 0
    Private m_NumberOfBackgroundWritingTasksRunning As Integer = 0
    ''' <summary>
    ''' True while anything is queued or any worker is still running, which covers items already
    ''' dequeued but not finished.
    ''' </summary>
    Friend ReadOnly Property IsProcessingBackgroundWritingQueue As Boolean
        Get
            If m_NumberOfBackgroundWritingTasksRunning > 0 Or Not m_QueueOfTransactionsForBackgroundWriting.IsEmpty Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Friend ReadOnly Property IsProcessingBackgroundDeletionQueue As Boolean
        Get
            If m_NumberOfBackgroundDeleteTasksRunning > 0 Or Not m_QueueOfInfoForBackgroundDeletion.IsEmpty Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Waits until the caller's list of deletes is done by dropping completed entries from its end;
    ''' returns when the list is empty, and throws on cancellation or after ten times the standard
    ''' database time-out.
    ''' </summary>
    Public Sub EnsureListOfBackgroundDeletesCompleted(ListOfDeletes As List(Of InfoForDeleteInChunks), ct As CancellationToken)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim timeoutMs As Double = 10 * FUTUREApplication.Instance.CoreSettings.StandardDatabaseTimeOut
        Dim initialTotal As Integer = Math.Max(1, m_QueueOfInfoForBackgroundDeletion.Count + Volatile.Read(m_NumberOfBackgroundDeleteTasksRunning))
        Do
            If ct.IsCancellationRequested Then ct.ThrowIfCancellationRequested()

            ' Scans backwards and stops at the first incomplete entry, so only a completed tail is
            ' removed; with [done, pending, done] only the last entry goes on this pass.
            For off As Integer = ListOfDeletes.Count - 1 To 0 Step -1
                If ListOfDeletes(off).IsCompleted Then
                    ListOfDeletes.RemoveAt(off)
                Else
                    Exit For
                End If
            Next

            ' An empty list returns at once, before any sleep.
            If ListOfDeletes.Count = 0 Then Return
            Thread.Sleep(500)
        Loop While sw.Elapsed.TotalMilliseconds < timeoutMs
        Throw New FUTUREException($"Timeout exceeded for completion of list of background deletions for database '{Me.Address}'")
    End Sub

    ''' <summary>
    ''' Blocks until the delete queue is empty and no delete worker is running, reporting progress
    ''' every half second; throws on cancellation or after ten times the standard time-out.
    ''' </summary>
    Public Sub EnsureBackgroundDeleteCompleted(progress As IProgress(Of (Percent As Integer, Message As String)), ct As CancellationToken)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim timeoutMs As Double = 10 * FUTUREApplication.Instance.CoreSettings.StandardDatabaseTimeOut

        ' Math.Max keeps the divisor at least 1, so the percentage below never divides by zero.
        Dim initialTotal As Integer = Math.Max(1, m_QueueOfInfoForBackgroundDeletion.Count + Volatile.Read(m_NumberOfBackgroundDeleteTasksRunning))

        While IsProcessingBackgroundDeletionQueue
            If ct.IsCancellationRequested Then ct.ThrowIfCancellationRequested()

            If sw.Elapsed.TotalMilliseconds > timeoutMs Then
                Throw New FUTUREException($"Timeout exceeded for completion of background deletion for database '{Me.Address}'")
            End If


            Dim queued As Integer = m_QueueOfInfoForBackgroundDeletion.Count
            Dim running As Integer = Volatile.Read(m_NumberOfBackgroundDeleteTasksRunning)
            Dim total As Integer = queued + running

            ' If more work arrived since the start, the baseline grows, so the percentage never
            ' goes negative.
            If total > initialTotal Then initialTotal = total
            ' Percentage of work cleared from the peak: a peak of 8 with 2 left gives 100*6\8 =
            ' 75, clamped to 0–100.
            Dim pct As Integer = CInt(Math.Max(0L, Math.Min(100L, 100L * (initialTotal - total) \ initialTotal)))

            If progress IsNot Nothing Then
                progress.Report((pct, $"{queued} delete operations queued, {running} worker(s)..."))
            End If

            Thread.Sleep(500)
        End While
    End Sub

    ''' <summary>
    ''' Write-queue counterpart of EnsureBackgroundDeleteCompleted, with the same polling, progress
    ''' and time-out rules.
    ''' </summary>
    Public Sub EnsureBackgroundWriteCompleted(progress As IProgress(Of (Percent As Integer, Message As String)), ct As CancellationToken)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim timeoutMs As Double = 10 * FUTUREApplication.Instance.CoreSettings.StandardDatabaseTimeOut

        Dim initialTotal As Integer = Math.Max(1, m_QueueOfTransactionsForBackgroundWriting.Count + Volatile.Read(m_NumberOfBackgroundWritingTasksRunning))

        While IsProcessingBackgroundWritingQueue
            If ct.IsCancellationRequested Then ct.ThrowIfCancellationRequested()

            If sw.Elapsed.TotalMilliseconds > timeoutMs Then
                Throw New FUTUREException($"Timeout exceeded for completion of background write for database '{Me.Address}'")
            End If


            Dim queued As Integer = m_QueueOfTransactionsForBackgroundWriting.Count
            Dim running As Integer = Volatile.Read(m_NumberOfBackgroundWritingTasksRunning)
            Dim total As Integer = queued + running

            If total > initialTotal Then initialTotal = total
            Dim pct As Integer = CInt(Math.Max(0L, Math.Min(100L, 100L * (initialTotal - total) \ initialTotal)))

            If progress IsNot Nothing Then
                progress.Report((pct, $"{queued} transactions queued, {running} worker(s)..."))
            End If

            Thread.Sleep(500)
        End While
    End Sub

    ''' <summary>
    ''' Delete worker: drains the delete queue on one connection, and only one delete per table may
    ''' be active across all workers.
    ''' </summary>
    Private Sub ProcessBackgroundDeletionQueue()
        Dim conn As IDbConnection = Nothing
        Dim TimeStart As Date = Date.UtcNow

        Try
            conn = Me.CreateADONETConnection()

            Dim DQ As InfoForDeleteInChunks = Nothing
            Dim consecutiveMisses As Integer = 0

            While m_QueueOfInfoForBackgroundDeletion.TryDequeue(DQ)
                ' When another worker holds the table, the item goes to the back of the queue and
                ' this worker moves on to the next one.
                If Not (TryBeginDeleteOnTable(DQ.TableName)) Then
                    m_QueueOfInfoForBackgroundDeletion.Enqueue(DQ)
                    consecutiveMisses += 1
                    ' After more than 100 busy tables in a row (about 5 s of 50 ms waits) the
                    ' worker stops; its Finally starts workers again if items remain.
                    If consecutiveMisses > 100 Then Exit While
                    Thread.Sleep(50)
                    Continue While
                End If

                consecutiveMisses = 0
                Dim recordsDeletedThisTime As Integer = 0
                Try
                    ' The connection is passed ByRef so that a replacement made during a retry is
                    ' kept for later items.
                    recordsDeletedThisTime = Me.DeleteInChunksWithRetry(DQ, conn)
                    Interlocked.Add(m_RecordsDeletedInCurrentBatch, recordsDeletedThisTime)
                    DQ.IsCompleted = True
                Finally
                    ' Released in Finally, so a failed delete does not leave the table locked for
                    ' other workers.
                    EndDeleteOnTable(DQ.TableName)
                End Try

            End While

            ' Only the last running worker logs the total, and Exchange resets it in the same
            ' step, so each row is counted once.
            If Volatile.Read(m_NumberOfBackgroundDeleteTasksRunning) = 1 Then
                Dim RecordCount As Integer = Interlocked.Exchange(m_RecordsDeletedInCurrentBatch, 0)
                If FUTUREApplication.Instance IsNot Nothing AndAlso FUTUREApplication.Instance.WriteFullDebugInfo Then
                    LogEntry.WriteToLog(RecordCount.ToString & " records deleted in " & FUTUREApplication.Instance.LongFormatTimeSpan(Date.UtcNow - TimeStart) & " in database " & Me.Address, False, Nothing, LogEntryTypes.Information)
                End If
            End If
        Catch ex As Exception
            LogEntry.WriteToLog("ERROR in background delete thread for database " & Me.Address & ". Error message = " & ex.Message, False, Nothing, LogEntryTypes.Calculation_Error)
        Finally
            If conn IsNot Nothing Then
                Try
                    conn.Close()
                    conn.Dispose()
                Catch

                End Try
            End If

            ' Releases this worker's slot, then starts workers again if items are still queued, as
            ' the writer does.
            Interlocked.Decrement(m_NumberOfBackgroundDeleteTasksRunning)
            If Not (m_QueueOfInfoForBackgroundDeletion.IsEmpty) Then
                EnsureBackgroundDeletionWorkers()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs the delete once; on any exception it logs a warning, replaces the connection and tries
    ''' once more, and a second failure propagates to the worker.
    ''' </summary>
    Private Function DeleteInChunksWithRetry(DeleteInfo As InfoForDeleteInChunks, ByRef ConnectionToUse As IDbConnection) As Integer
        Try
            Return DeleteInChunks(DeleteInfo, ConnectionToUse)
        Catch ex As Exception
            LogEntry.WriteToLog("Warning - Database '" & Me.Address & "' - Failure of first background delete on '" & DeleteInfo.TableName & "'. " & ex.Message, False, Nothing, LogEntryTypes.Calculation_Warning)
            ' The caller's connection variable is updated through ByRef, so later deletes use the
            ' new connection.
            Me.ReplaceConnection(ConnectionToUse)
            ConnectionToUse = Me.CreateADONETConnection
            Return DeleteInChunks(DeleteInfo, ConnectionToUse)
        End Try
    End Function

    ''' <summary>
    ''' Closes and then disposes, swallowing errors from each step separately so a failed Close
    ''' still lets Dispose run.
    ''' </summary>
    Private Sub ReplaceConnection(conn As IDbConnection)
        If conn IsNot Nothing Then
            Try
                conn.Close()
            Catch
            End Try

            Try
                conn.Dispose()
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' TryAdd on the concurrent dictionary works as an atomic per-table lock: only one caller gets
    ''' True until EndDeleteOnTable removes the name.
    ''' </summary>
    Private Function TryBeginDeleteOnTable(tableName As String) As Boolean
        Return m_TablesWithActiveDelete.TryAdd(tableName, Nothing)
    End Function

    Private Sub EndDeleteOnTable(tableName As String)
        Dim ignored As Object = Nothing
        m_TablesWithActiveDelete.TryRemove(tableName, ignored)
    End Sub

    ''' <summary>
    ''' Uses the same compare-and-swap scheme as EnsureBackgroundWritingWorkers, with its own
    ''' counter and the same maximum.
    ''' </summary>
    Private Sub EnsureBackgroundDeletionWorkers()
        Dim maxWorkers As Integer = NumberOfBackgroundThreadsToBeUsed

        While True
            If m_QueueOfInfoForBackgroundDeletion.IsEmpty Then Exit While

            Dim running As Integer = Volatile.Read(m_NumberOfBackgroundDeleteTasksRunning)
            If running >= maxWorkers Then Exit While

            If Interlocked.CompareExchange(m_NumberOfBackgroundDeleteTasksRunning, running + 1, running) = running Then
                Task.Run(AddressOf ProcessBackgroundDeletionQueue)
            End If

            If Volatile.Read(m_NumberOfBackgroundDeleteTasksRunning) >= maxWorkers Then Exit While
            If m_QueueOfInfoForBackgroundDeletion.IsEmpty Then Exit While
        End While
    End Sub

    ''' <summary>
    ''' Validates and queues a delete, starts workers, and returns the descriptor so the caller can
    ''' watch IsCompleted.
    ''' </summary>
    Friend Function SubmitBackgroundDelete(TableName As String, WhereClause As String, N_RowsInChunk As Integer) As InfoForDeleteInChunks
        If IsDisposed Then Throw New ApplicationException("Unexpected error. Database " & Me.Address & " has already been disposed. Please contact Evvezo - tel +00 00 0000 0000 or email support@evvezo.example. ")
        If String.IsNullOrWhiteSpace(TableName) Then Throw New ApplicationException("Background delete requires a table name. Please contact Evvezo - tel +00 00 0000 0000 or email support@evvezo.example. ")

        Dim MyDBInfo As New InfoForDeleteInChunks
        MyDBInfo.TableName = TableName.Trim
        MyDBInfo.WhereClause = NormalizeDeleteWhereClause(WhereClause)
        MyDBInfo.N_RowsInChunk = If(N_RowsInChunk < 1, 1, N_RowsInChunk)

        m_QueueOfInfoForBackgroundDeletion.Enqueue(MyDBInfo)
        EnsureBackgroundDeletionWorkers()

        Return MyDBInfo
    End Function

    ''' <summary>
    ''' Returns "" for blank input; otherwise returns the trimmed clause, which must begin with
    ''' WHERE in any case because DeleteInChunks appends it right after the table name.
    ''' </summary>
    Private Shared Function NormalizeDeleteWhereClause(WhereClause As String) As String
        If String.IsNullOrWhiteSpace(WhereClause) Then Return ""

        Dim trimmed As String = WhereClause.Trim
        If Not (trimmed.StartsWith("WHERE", StringComparison.OrdinalIgnoreCase)) Then
            Throw New ApplicationException("Background delete WhereClause must be empty or start with WHERE. Please contact Evvezo - tel +00 00 0000 0000 or email support@evvezo.example. ")
        End If

        Return trimmed
    End Function

    ''' <summary>
    ''' Deletes in repeated statements of at most N_RowsInChunk rows on SQL Server and Oracle, and
    ''' in one statement on other types, returning the total rows reported.
    ''' </summary>
    Friend Function DeleteInChunks(DeleteInfo As InfoForDeleteInChunks, ConnectionToUse As IDbConnection) As Integer
        Dim DeleteSql As String
        Dim ExecuteLoop As Boolean = True
        Dim WhereClauseToUse As String = If(DeleteInfo.WhereClause, "")

        Select Case DatabaseType
            Case DatabaseType.ftMicrosoftSQLServer
                ' A chunk of 500, table T and clause "WHERE x=1" give "DELETE TOP(500) FROM T
                ' WHERE x=1".
                Dim TopClause As String = "DELETE TOP(" & DeleteInfo.N_RowsInChunk.ToString & ") FROM " & DeleteInfo.TableName
                DeleteSql = TopClause & " " & WhereClauseToUse
            Case DatabaseType.ftOracle
                If WhereClauseToUse.Length = 0 Then
                    ' Oracle limits the chunk with ROWNUM; with no clause a WHERE is added,
                    ' otherwise the limit is ANDed onto the caller's clause.
                    DeleteSql = "DELETE FROM " & DeleteInfo.TableName & " WHERE ROWNUM <= " & DeleteInfo.N_RowsInChunk.ToString
                Else
                    DeleteSql = "DELETE FROM " & DeleteInfo.TableName & " " & WhereClauseToUse & " AND ROWNUM <= " & DeleteInfo.N_RowsInChunk.ToString
                End If
            Case Else
                ' Other types use no chunk syntax here, so a single unbounded delete runs once.
                ExecuteLoop = False
                DeleteSql = "DELETE FROM " & DeleteInfo.TableName & " " & WhereClauseToUse
        End Select

        Dim RecordsDeletedThisTime As Integer
        Dim TotalRecordsDeleted As Integer

        Do
            RecordsDeletedThisTime = Execute(DeleteSql, ConnectionToUse, False)
            ' The failure value becomes an exception, so DeleteInChunksWithRetry can replace the
            ' connection and retry.
            If RecordsDeletedThisTime = RETVALFORCOMMANDFAILURE Then
                Throw New ApplicationException("DELETE chunk failed for table '" & DeleteInfo.TableName & "' in database '" & Address & "'.")
            End If

            ' Negative counts other than the failure value are treated as zero rows.
            If RecordsDeletedThisTime < 0 Then RecordsDeletedThisTime = 0

            ' The loop repeats while a full chunk was deleted: 500, 500 and then 120 stops after
            ' the third statement, and an exact multiple ends with one extra statement that
            ' deletes nothing.
            TotalRecordsDeleted += RecordsDeletedThisTime
        Loop While RecordsDeletedThisTime = DeleteInfo.N_RowsInChunk And ExecuteLoop

        Return TotalRecordsDeleted
    End Function
    ''' <summary>
    ''' Runs one SQL statement now and returns its affected-row count, or queues it for a background
    ''' writer and returns -1.
    ''' </summary>
    Public Overloads Function Execute(SqlString As String, Optional Immediately As Boolean = True) As Integer
        Dim retval As Integer

        ' When background threads are not in use, the statement runs at once even if Immediately
        ' is False.
        If Immediately Or Not Me.BackgroundSqlThreadsToBeUsed Then
            Using MyADONETConnection As IDbConnection = CreateADONETConnection()
                retval = Me.Execute(SqlString, MyADONETConnection, True)
            End Using
        Else
            Dim MyCommand As IDbCommand = CreateIDbCommand()
            MyCommand.CommandText = SqlString

            ' create a list of commands for the queue
            Dim ListOfCommands As List(Of IDbCommand) = New List(Of IDbCommand)
            ListOfCommands.Add(MyCommand)

            ' add the list of commands to the queue
            Me.SubmitToBackgroundWritingQueueIfPossible(ListOfCommands, Nothing, Nothing, Nothing)

            retval = -1    'Return -1 to indicate that command may have been successful but that RecordsAffected is not known
        End If
        Return retval
    End Function
    ''' <summary>
    ''' Sets the termination flag before base disposal, so workers still running stop updating the
    ''' status bar; queued items are not waited for here.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If Not m_IsDisposed Then
            m_TerminateBackgroundSubmissionThreadFlag = True
        End If
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' Turns a value into SQL literal text, or "" for Nothing, DBNull, NaN and infinities.
    ''' </summary>
    Public Function FormatValueForSQL(ValueToBeFormatted As Object, dataType As FutureDataType) As String
        If IsDBNull(ValueToBeFormatted) = True Or IsNothing(ValueToBeFormatted) = True Then
            Return ""
        End If

        Select Case dataType
            Case FutureDataType.ftDate
                Return FormatDateForSQL(CDate(ValueToBeFormatted))
            Case FutureDataType.ftdouble
                Dim num As Double = CDbl(ValueToBeFormatted)
                Return If(Double.IsNaN(num) = True Or Double.IsInfinity(num) = True, "", num.ToString(System.Globalization.CultureInfo.InvariantCulture.NumberFormat))
            Case FutureDataType.ftBoolean
                ' Booleans become -1 or 0.
                Return If(CBool(ValueToBeFormatted), "-1", "0")
            Case FutureDataType.ftInteger
                Return CInt(ValueToBeFormatted).ToString(System.Globalization.CultureInfo.InvariantCulture.NumberFormat)
            Case FutureDataType.ftBinaryLargeObject
                ' Binary Large Objects (BLOBS) need to be handled seperately to all
                ' the other types. For all other types we put the data in the SQL
                ' in order that the database insert everything in one go, but
                ' BLOBs should not be inserted in this way so we return a null 
                ' string and use parameters instead.
                Select Case DatabaseType
                    Case DatabaseType.ftOracle
                        Throw New ApplicationException("Saving binary data to Oracle databases temporarily (April 2010) not working. Save to other type of database or contact Evvezo")

                    Case Else
                        ' Byte arrays become a hex literal; {1, 171} gives "0x01AB".
                        Return "0x" & BitConverter.ToString(CType(ValueToBeFormatted, Byte())).Replace("-", String.Empty)

                End Select
            Case Else
                ' Text is wrapped in single quotes with inner quotes doubled, so O'Neil becomes
                ' 'O''Neil'; a value whose ToString is empty returns "".
                Return If(ValueToBeFormatted.ToString = "", "", "'" & Replace(CStr(ValueToBeFormatted).ToString(System.Globalization.CultureInfo.InvariantCulture), "'", "''") & "'")   'Doubles up apostrophes which is normal format for SQL, 'escaping' them if used as delimiters within text.
        End Select
    End Function
    ''' <summary>
    ''' Blocks until every queued and running background write has finished.
    ''' </summary>
    Public Sub PauseUntilBackgroundTransactionsExecuted(MessageForLog As String)
        PauseUntilBackgroundTransactionsExecutedOrOptionallyMemoryBecamesAvailable(MessageForLog, False)
    End Sub
    ''' <summary>
    ''' Polls once per DURATION_OF_PAUSE_FOR_EXECUTEAFTER ms; does nothing when background threads
    ''' are not in use, and throws after 100 times the standard database time-out.
    ''' </summary>
    Friend Sub PauseUntilBackgroundTransactionsExecutedOrOptionallyMemoryBecamesAvailable(MessageForLog As String, ContinueOnceMemoryAvailable As Boolean)
        If Not BackgroundSqlThreadsToBeUsed Then Exit Sub

        Dim TimeStart As DateTime = Now
        ' This waits until the queue is empty and no worker is still executing a dequeued
        ' item. With ContinueOnceMemoryAvailable it also stops once memory is
        ' available again.
        While IsProcessingBackgroundWritingQueue AndAlso (Not ContinueOnceMemoryAvailable OrElse Not IsMemoryAvailableForQueuedCommands())
            If (Now - TimeStart).TotalMilliseconds > 100 * FUTUREApplication.Instance.CoreSettings.StandardDatabaseTimeOut Then
                Throw New ApplicationException("Time-out exceeded for background SQL execution for database " & Me.Address & Chr(13) & Chr(13) & "If you are in the middle of a 'Quick Save As..', this may have failed. It is recommended you try again after increasing the database command time-out limit (Main Menu > Tools > Options")
            End If

            Thread.Sleep(DURATION_OF_PAUSE_FOR_EXECUTEAFTER)
        End While

        Dim TimeSpan = Now - TimeStart
        ' Logs only waits longer than one poll interval, and only when a message was given.
        If TimeSpan.TotalMilliseconds > DURATION_OF_PAUSE_FOR_EXECUTEAFTER And MessageForLog <> "" Then
            LogEntry.WriteToLog(MessageForLog & " - waited " & (Now() - TimeStart).TotalSeconds.ToString & " secs for completion of background write to database " & Address, False, Nothing, LogEntryTypes.Information)
        End If
    End Sub
End Class
