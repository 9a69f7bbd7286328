Imports System.Collections.Concurrent
Imports System.Diagnostics.CodeAnalysis
Imports System.Globalization
Imports System.ComponentModel
Imports System.Threading
Imports System.Xml.Serialization
Imports FUTURES.Core.FUTUREApplication
Imports Newtonsoft.Json
Imports Timer = System.Threading.Timer


Public Class DelegatedJob
   Private m_name As String
   Private m_jobCommands As New List(Of JobCommand)
   Private m_status As String

   ''' <summary>
   ''' ConcurrentStack enumerates newest first, so the Message field built from it lists the latest
   ''' message at the top and the first one at the bottom.
   ''' </summary>
   Private ReadOnly m_messageStack As New ConcurrentStack(Of String)
   Private m_messagePrefix As String
   Private ReadOnly m_msg_separator As String = Environment.NewLine & Environment.NewLine

   Private m_messageUpdateBusy As Boolean = False
   Private ReadOnly m_messageLock As New Object()
   Private m_lastWrittenCount As Integer = 0
   Private m_sqlUpdate As JobRecordSqlUpdaterV2

   Private ReadOnly m_LogFileDataTable As DataTable = Utilities.GetSessionLogTableSchema()
   ''' <summary>
   ''' Progress(Of T) captures the synchronization context of the thread that builds this object, so
   ''' reports can run later on another thread rather than inline. Values 0 to 100 are prefixed:
   ''' (42, "Reading") gives "(42%) Reading". A value of -1 sends the text alone.
   ''' </summary>
   Private ReadOnly m_ProgressReporter As IProgress(Of (Integer, String)) = New Progress(Of (Integer, String))(
      Sub(u)
         If u.Item1 >= 0 AndAlso u.Item1 <= 100 Then
            SendMessage($"({u.Item1}%) {u.Item2}")
         Else
            ' For statuses outside 0 - 100%, don't include percentage in string.
            SendMessage(u.Item2)
         End If
      End Sub)

   ''' <summary>
   ''' Same instance as m_ProgressReporter; the tuple element names only label the fields.
   ''' </summary>
   Private ReadOnly Property ProgressReporter As IProgress(Of (percentComplete As Integer, status As String))
      Get
         Return m_ProgressReporter
      End Get
   End Property

   Private m_currentModel As Model

   Private sw As Stopwatch
   Private runTimesDictionary As Dictionary(Of String, TimeSpan)
   Private Shared ReadOnly JobsTable As String = "Jobs"
   Private Shared ReadOnly JobCommandsTable As String = "JobCommands"
   Private _JobID As String
   Private _dropboxDB As FUTUREDatabase

   ' Variables for keeping track of progress.
   Private m_NumberOfCases As Integer
   Private m_ReportStepsPerCase As Integer
   Private m_Cases_X_ReportSteps As Double
   Private m_CaseReportStepsStarted As Double = 0.0
   Private m_TimeAtStartOfFirstReportStep As Date
   Private m_timeOfLastUpdate As Date
   Private m_timeofLastLogUpdate As Date

   Public ReadOnly Property JobID As String
      Get
         Return _JobID
      End Get
   End Property

   Public ReadOnly Property dropboxDB As FUTUREDatabase
      Get
         Return _dropboxDB
      End Get
   End Property

   ''' <summary>
   ''' Needed by XML deserialization. An instance made here has no JobID, updater, stopwatch or
   ''' run-time table. Only the job-ID constructor prepares an instance for Execute.
   ''' </summary>
   Public Sub New()
   End Sub

   Public Sub New(jobIDinDatabase As String, db As FUTUREDatabase)
      Me.New()
      _JobID = Trim(jobIDinDatabase)
      _dropboxDB = db
      ReadPropertiesFromDropboxDB()
      ' The updater is created only after the job has been read, so nothing in
      ' ReadPropertiesFromDropboxDB may set Status or send a message.
      m_sqlUpdate = New JobRecordSqlUpdaterV2(dropboxDB, JobID)
      runTimesDictionary = New Dictionary(Of String, TimeSpan)
      sw = New Stopwatch()
   End Sub

   Public Property JobName() As String
      Get
         Return m_name
      End Get
      Set(ByVal value As String)
         m_name = value
      End Set
   End Property

   Public ReadOnly Property JobCommands As List(Of JobCommand)
      Get
         Return m_jobCommands
      End Get
   End Property

   ''' <summary>
   ''' Submits the job to a database.
   ''' </summary>
   ''' <param name="destinationDB"></param>
   ''' <returns>The jobID of the job submitted.</returns>
   Public Function SubmitJob(destinationDB As FUTUREDatabase) As String
      ' A fresh GUID per call, so each submission creates a new job. This instance's own JobID is
      ' not changed.
      Dim jobID As String = Guid.NewGuid().ToString()
      WritePropertiesToDropboxDB(jobID, destinationDB)
      Return jobID
   End Function


#Region "Sending Information Back To Job DB Record"

   ''' <summary>
   ''' Kept out of XML because the setter writes straight to the job record, and an instance built
   ''' by the parameterless constructor has no updater for that.
   ''' </summary>
   <XmlIgnore> Public Property Status As String
      Get
         Return m_status
      End Get
      Set(value As String)
         m_status = value
         SendUpdate(NameOf(Status), m_status)
      End Set
   End Property

   <XmlIgnore> Public Property CurrentModel As Model
      Get
         Return m_currentModel
      End Get
      Set(value As Model)
         ' Replacing the model calls Delete on the previous one. Assigning Nothing at the end of a
         ' run deletes the last one.
         If m_currentModel IsNot Nothing Then m_currentModel.Delete()
         m_currentModel = value
      End Set
   End Property

   Public Function GetModel(modelLongName As String, ct As CancellationToken) As Model
      ' A model already open under the same long name, compared ignoring case, is reused as it is.
      ' Dates, enabled forecasts and renames from an earlier command therefore carry into the next
      ' one.
      If CurrentModel Is Nothing OrElse Not String.Equals(CurrentModel.LongName, modelLongName,
                                                          StringComparison.OrdinalIgnoreCase) Then
         Try
            sw.Restart()
            Dim runDB As DatabaseRun = dropboxDB.DatabaseRunFromLongName(modelLongName)
            ' If the run is missing or is only a backup copy, folders and runs are refreshed and
            ' the run is looked up once more before opening.
            If runDB Is Nothing OrElse runDB.IsBackupCopy Then
               dropboxDB.RequireFoldersAndRunsRefresh()
               dropboxDB.CheckIfFoldersAndRunsNeedRefreshing(False)
               runDB = dropboxDB.DatabaseRunFromLongName(modelLongName, True)
            End If

            ' wait for any background writes as these may refer to parameters and also the settings of the model
            ' being opened may be overriding settings in the DB
            runDB.EnsurePropertiesWriteCompleted(ct)
            runDB.RemoveLock(True)
            ' The empty progress reporter keeps the model's opening messages out of the job's
            ' message log.
            CurrentModel = FUTUREApplication.OpenModel(runDB, False, New Progress(Of (Integer, String))(), DBRunOpenOverrides.None, Nothing)
            Me.AddToRunTimes("Opening model", sw.Elapsed)
         Catch ex As Exception
            SendMessage($"Problems encountered while opening '{modelLongName}'.")
            ' Rethrown unchanged, so Execute records the original message and stack trace with
            ' Status Failed.
            Throw
         End Try
      End If
      Return CurrentModel
   End Function

   ''' <summary>
   ''' Sends an update.
   ''' </summary>
   ''' <param name="fieldName">Name of the field to update.</param>
   ''' <param name="fieldValue">Value used to update the field.</param>
   Private Sub SendUpdate(ByVal fieldName As String, ByVal fieldValue As Object)
      m_sqlUpdate.UpdateSingleField(fieldName, fieldValue)
   End Sub

   ''' <summary>
   ''' Sends a heartbeat.
   ''' </summary>
   Private Sub SendHeartbeat()
      ' Sent as UTC epoch seconds from the background loop in Execute.
      SendUpdate("LastHeartbeatUTCSeconds", DateTime.UtcNow.ToEpochSeconds)
   End Sub

   ''' <summary>
   ''' Sends a message.
   ''' </summary>
   ''' <param name="message">Message to send.</param>
   Friend Sub SendMessage(message As String)
      Dim compiledMessage As String
      If Not String.IsNullOrWhiteSpace(MessagePrefix) Then
         ' Format is "date time UTC - prefix - message". The prefix is the text of the running
         ' command and is left out when blank. ToLongTimeString follows the current culture.
         compiledMessage = $"{DateTime.UtcNow.ToFUTUREStoredDateFormat} {DateTime.UtcNow.ToLongTimeString} UTC - {MessagePrefix} - {message}"
      Else
         compiledMessage = $"{DateTime.UtcNow.ToFUTUREStoredDateFormat} {DateTime.UtcNow.ToLongTimeString} UTC - {message}"
      End If

      m_messageStack.Push(compiledMessage)
      ' Each message triggers an upload of the full message history.
      WriteCompiledMessages()
   End Sub

   ''' <summary>
   ''' Execute sends this after the final Status and messages, whatever the outcome.
   ''' </summary>
   Friend Sub SendExitedConfirmation()
      ' Set HasExited to true, indicating that the job has finished execution.
      SendUpdate("HasExited", True)
   End Sub

   ''' <summary>
   ''' Writes the log file to the Job database.
   ''' </summary>
   Private Sub WriteCompiledMessages()

      ' Callers wait here by polling the flag every 50 ms. The Finally below clears the flag even
      ' when the upload throws, so later messages are not blocked.
      While True
         SyncLock m_messageLock
            If Not m_messageUpdateBusy Then
               m_messageUpdateBusy = True
               Exit While
            End If
         End SyncLock
         Threading.Thread.Sleep(50)
      End While

      Try
         Dim stackCount = m_messageStack.Count
         ' Messages are only ever pushed, so the count never falls below the last written count.
         ' The whole history is rewritten on every call.
         If stackCount >= m_lastWrittenCount Then
            ' this condition should always apply; do not want to upload anything at all if the messages are un-changed

            Dim messageToSend As String = String.Join(m_msg_separator, m_messageStack)

            SendUpdate("Message", messageToSend)
            m_lastWrittenCount = stackCount
         End If
      Finally
         SyncLock m_messageLock
            m_messageUpdateBusy = False
         End SyncLock
      End Try

   End Sub

   Friend Sub SendCompiledLogFile()
      ' The whole table is serialized on one line into the LogFile field.
      Dim jsonTable As String = JsonConvert.SerializeObject(m_LogFileDataTable, Formatting.None)
      SendUpdate("LogFile", jsonTable)
   End Sub

   Friend Sub UpdateLogFileOnJobsTable(dbRun As DatabaseRun)
      ' For now, don't transfer anything other than "SessionLog" to Jobs.LogFile
   End Sub
#End Region

#Region "Running Time Stopwatches to Gather Profiling Information"

   ''' <summary>
   ''' Adds time durations to runtime stopwatches.
   ''' </summary>
   ''' <param name="indexName">Name of the runtime stopwatch.</param>
   ''' <param name="incrementalTimeSpan">Time to be added to the runtime stopwatch.</param>
   Public Sub AddToRunTimes(indexName As String, incrementalTimeSpan As TimeSpan)
      ' Repeated labels add up: two "Saving model" steps of 2 s and 3 s report 5 s.
      If runTimesDictionary.ContainsKey(indexName) Then
         runTimesDictionary(indexName) += incrementalTimeSpan
      Else
         runTimesDictionary(indexName) = incrementalTimeSpan
      End If
   End Sub
#End Region

#Region "Begin Executing Jobs"
   Public Sub Execute(heartbeatInterval As TimeSpan, ct As CancellationToken)

      ' Linked so that cancelling it stops the heartbeat and the tasks without cancelling the
      ' caller's token, while a caller cancellation still reaches both.
      Dim internalCancellationTokenSource As CancellationTokenSource = CancellationTokenSource.CreateLinkedTokenSource(ct)
      Dim heartBeatTask As Task = Nothing

      Try
         ' Written before the heartbeat starts, so the record shows Running from the first
         ' heartbeat on.
         Status = "Running"

         ' Thread.Sleep does not watch the token, so after cancellation the loop can run up to one
         ' more heartbeatInterval before it ends, and the wait in Execute blocks that long. Any
         ' exception from SendHeartbeat other than cancellation ends the task and surfaces when
         ' the task is awaited.
         heartBeatTask = Task.Run(Sub()
                                     Try
                                        While Not internalCancellationTokenSource.Token.IsCancellationRequested
                                           Me.SendHeartbeat()

                                           ' Wait 
                                           Threading.Thread.Sleep(heartbeatInterval)
                                        End While
                                     Catch e As OperationCanceledException

                                     End Try
                                  End Sub, internalCancellationTokenSource.Token)

         RunAllJobTasksInSequence(internalCancellationTokenSource.Token)

         ' Note that the status of the job can also be 'Cancelled' - but this should be assigned at the point of the Exception being thrown and caught.
         ct.ThrowIfCancellationRequested()

         ' Completed is set only when every command ran and the caller did not cancel.
         Status = "Completed"
         SendMessage("Successfully completed all tasks")
         SendMessage(GetRunTimesSummary())
      Catch e As OperationCanceledException
         Status = "Cancelled"
         SendMessage("Operation cancelled by user")
      Catch ex As Exception
         Status = "Failed"

         ' Collect the exception message.
         Dim AllMessages As String = ex.Message
         Dim inEx As Exception = ex.InnerException
         ' Walks the whole inner-exception chain. An exception with two nested inner exceptions
         ' yields three messages separated by blank lines.
         Do Until inEx Is Nothing
            AllMessages &= $"{Environment.NewLine}{Environment.NewLine}Inner Exception: {inEx.Message}"
            inEx = inEx.InnerException
         Loop

         SendMessage($"Error encountered. {Environment.NewLine}---{Environment.NewLine}{AllMessages}{Environment.NewLine}---{Environment.NewLine}{ex.StackTrace}")
      Finally
         ' Stop the heartbeat task by cancelling its cancellation token
         internalCancellationTokenSource.Cancel()
      End Try


      ' Do Not call internalCancellationTokenSource.Token.ThrowIfCancellationRequested(); Status must be shown as cancelled if ever a user-cancellation has occured.

      SendExitedConfirmation()

      ' Wait for the heartbeatTask to finish by awaiting it
      If heartBeatTask IsNot Nothing Then
         Try
            heartBeatTask.GetAwaiter().GetResult()
         Catch e As OperationCanceledException
            ' Suppress the expected cancellation exception
         Catch ex As Exception
            ' Handle any unexpected exceptions from the heartbeat task
            ErrorsFromCoreApp(True, ex, "Encountered when shutting down DelegatedJob Heartbeat.", Nothing)
         End Try
      End If

      ' Disposed only after the heartbeat task has finished, since that task reads the token.
      internalCancellationTokenSource?.Dispose()
   End Sub

   Private Function GetRunTimesSummary() As String

      ' Column width is the longest label plus two, starting from "Total time" at 10 characters. A
      ' longest label of 27 characters gives a 29-wide name column and a rule of 47 dashes.
      Dim longestName As Integer = "Total time".Length
      Dim totalTime = TimeSpan.Zero
      For Each rt In Me.runTimesDictionary
         totalTime += rt.Value
         If rt.Key.Length > longestName Then
            longestName = rt.Key.Length
         End If
      Next

      ' The name is left-aligned in that width and the duration right-aligned in 13 characters.
      Dim formatString = "{0,-" & (longestName + 2).ToString() & "}:  {1,13}"
      Dim sb As New System.Text.StringBuilder()
      sb.AppendLine("EXECUTION TIME REPORT")
      sb.AppendLine(New String("-"c, longestName + 20))
      sb.AppendLine(String.Format(formatString, "Total time", totalTime.ToAutoFormattedString))
      sb.AppendLine()
      For Each rt In Me.runTimesDictionary.OrderByDescending(Function(kvp) kvp.Value)
         ' Entries of one second or less are left out of the list but still counted in the total.
         ' The list runs from longest to shortest.
         If rt.Value.TotalSeconds > 1 Then sb.AppendLine(String.Format(formatString, rt.Key, rt.Value.ToAutoFormattedString))
      Next
      sb.AppendLine(New String("-"c, longestName + 20))

      Return sb.ToString()
   End Function

   Private ReadOnly Property MessagePrefix As String
      Get
         Return m_messagePrefix
      End Get
   End Property

   ''' <summary>
   ''' Runs the job tasks.
   ''' </summary>
   ''' <param name="ct">Cancellation Token.</param>
   Private Sub RunAllJobTasksInSequence(ct As CancellationToken)
      ' Cancellation is checked before each command and after the last one. The Finally deletes
      ' the open model through CurrentModel, clears the prefix so Execute's closing messages carry
      ' none, and resets the stopwatch, whether or not a command failed.
      Try
         For Each jobCommand In JobCommands
            ct.ThrowIfCancellationRequested()
            ' Every message from this command is tagged with its command text.
            m_messagePrefix = jobCommand.commandText
            RunJobTask(jobCommand, ct)
         Next
         ct.ThrowIfCancellationRequested()
      Finally
         ' Cleanup
         CurrentModel = Nothing
         m_messagePrefix = String.Empty
         sw.Reset()
      End Try

   End Sub

   Private Sub RunJobTask(commandToRun As JobCommand, ct As CancellationToken)
      SendMessage($"Started - {String.Join(", ", commandToRun.Parameters)}")
      ' Parameters are positional per task. Calculate and UpdateForecastSettings take 0 model long
      ' name, 1 start date, 2 end date, 3 forecast names, 4 new long name. DeleteFromDatabase
      ' takes 0 item long name, 1 flag. RunAutoImport takes 0 AutoImport long name, 1 model long
      ' name, 2 where clause, 3 new model long name. WriteToGALMELIA takes 0 model long name, 1
      ' version ID, 2 GALMELIA long name.
      Select Case commandToRun.CommandTask
         Case JobTask.Calculate, JobTask.UpdateForecastSettings
            ' Parsed with the invariant culture. A blank or unparseable value leaves the model's
            ' date unchanged.
            Dim startDate = StringToNullableDate(commandToRun.Parameters(1), CultureInfo.InvariantCulture)
            Dim endDate = StringToNullableDate(commandToRun.Parameters(2), CultureInfo.InvariantCulture)
            If commandToRun.CommandTask = JobTask.Calculate Then
               RunCalculateTask(commandToRun.Parameters(0), startDate, endDate, commandToRun.Parameters(3), commandToRun.Parameters(4), ct)
            Else
               RunUpdateForecastSettingsTask(commandToRun.Parameters(0), startDate, endDate, commandToRun.Parameters(3), commandToRun.Parameters(4), ct)

            End If

         Case JobTask.DeleteFromDatabase
            Dim deleteOptionShouldDisableCreationOfDeletionEntries As Boolean? = StringToNullableBoolean(commandToRun.Parameters(1))
            RunDeleteTask(commandToRun.Parameters(0), deleteOptionShouldDisableCreationOfDeletionEntries, ct)


         Case JobTask.RunAutoImport
            RunAutoImportTask(commandToRun.Parameters(0), commandToRun.Parameters(1), commandToRun.Parameters(2),
                              commandToRun.Parameters(3), ct)

         Case JobTask.WriteToGALMELIA
            ' Integer.Parse uses the current culture and throws on a non-integer, which fails the
            ' job.
            RunWriteToGALMELIATask(commandToRun.Parameters(0), Integer.Parse(commandToRun.Parameters(1)),
                               commandToRun.Parameters(2), ct)

         Case Else
            ' An unknown task fails the whole job, and later commands do not run.
            Throw New NotImplementedException("Undefined handler")
      End Select
      SendMessage("Completed")
   End Sub

   Public Shared Function StringToNullableBoolean(value As String) As Boolean?
      ' Blank or unparseable text gives Nothing. Boolean.TryParse accepts only "True" or "False"
      ' in any letter case, not "1" or "yes".
      If String.IsNullOrWhiteSpace(value) Then Return Nothing

      Dim parsedValue As Boolean
      If Boolean.TryParse(value, parsedValue) Then
         Return parsedValue
      Else
         Return Nothing
      End If
   End Function

   Public Shared Function StringToNullableDate(value As String, Optional provider As IFormatProvider = Nothing) As Date?
      If String.IsNullOrWhiteSpace(value) Then Return Nothing
      ' Nothing means the invariant culture, not the current one.
      If provider Is Nothing Then provider = CultureInfo.InvariantCulture

      Dim parsedDate As Date
      If Date.TryParse(value, provider, DateTimeStyles.None, parsedDate) Then
         Return parsedDate
      Else
         Return Nothing
      End If
   End Function

    ''' <summary>
    ''' Runs the Update task.
    ''' </summary>
    ''' <param name="modelLongName">Name of the model to be updated.</param>
    ''' <param name="ct">Cancellation token.</param>
    Private Sub RunUpdateForecastSettingsTask(
                                              modelLongName As String,
                                              startDate As Date?,
                                              endDate As Date?,
                                              forecastNames As String,
                                              newLongName As String,
                                              ct As CancellationToken)

        Dim calcModel As Model = Nothing
        Try
            ct.ThrowIfCancellationRequested()
            calcModel = GetModel(modelLongName, ct)

            ' Add Start and End Dates to the model
            sw.Restart()

            ' Set the start and end dates
            If startDate IsNot Nothing Then calcModel.TimeSteps.StartDate = startDate.Value
            If endDate IsNot Nothing Then calcModel.TimeSteps.EndDate = endDate.Value

            ' Enable Incurred and UnExpired forecasts if requested.  
            Dim forecastNamesList As List(Of String) = Nothing
            ' One name per line, trimmed, with blank lines dropped. "Base", an empty line and "
            ' High " give "Base" and "High". Only Environment.NewLine splits, so a list using
            ' another line ending stays one entry.
            If Not String.IsNullOrWhiteSpace(forecastNames) Then
                forecastNamesList =
               forecastNames.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).Select(Function(n) n.Trim).Where(Function(n) n <> "").ToList()
            End If

            ' A non-empty list enables exactly the named forecasts, matched ignoring case, and
            ' disables every other one. Names that match no forecast are ignored. A blank list
            ' leaves every Enabled flag unchanged.
            If forecastNamesList IsNot Nothing AndAlso forecastNamesList.Count > 0 Then
                For Each forecast In calcModel.ForecastDefinitions
                    If forecastNamesList.Any(Function(s) String.Equals(s, forecast.Name, StringComparison.OrdinalIgnoreCase)) Then
                        forecast.Enabled = True
                    Else
                        forecast.Enabled = False
                    End If
                Next
            End If

            ct.ThrowIfCancellationRequested()
            Me.AddToRunTimes("Updating forecast parameters", sw.Elapsed)

            sw.Restart()

            ' Save the model
            SendMessage("Saving model")
            ' With a new name the model is saved under it. If LongName still differs afterwards,
            ' the save did not take the name and the command fails. Without a new name the model
            ' is saved in place.
            If Not String.IsNullOrWhiteSpace(newLongName) Then
                calcModel.SaveRunToFile(newLongName)

                ' the following check is to ensure the file save can actually proceed (a locked file would cause problems)
                If Not String.Equals(newLongName, calcModel.LongName, StringComparison.OrdinalIgnoreCase) Then
                    Throw New FUTUREException(
                   $"There is currently another model open with the same name '{newLongName}'")
                End If
            Else
                calcModel.SaveRunToFile(True)
            End If
            Me.AddToRunTimes("Saving model", sw.Elapsed)

            ct.ThrowIfCancellationRequested()
        Finally
            ' When GetModel threw, calcModel is Nothing and the null-conditional passes Nothing.
            Me.UpdateLogFileOnJobsTable(calcModel?(False))
        End Try
    End Sub

   ''' <summary>
   ''' Runs the Calculate task.
   ''' </summary>
   ''' <param name="modelLongName">Name of the model to be calculated.</param>
   ''' <param name="ct">Cancellation token.</param>
   Private Sub RunCalculateTask(
                                modelLongName As String,
                                startDate As Date?,
                                endDate As Date?,
                                forecastNames As String,
                          newLongName As String,
                          ct As CancellationToken)

        Dim calcModel As Model = Nothing
        Try
            ct.ThrowIfCancellationRequested()
            calcModel = GetModel(modelLongName, ct)

            ' Add Start and End Dates to the model
            sw.Restart()

            ' Set the start and end dates
            If startDate IsNot Nothing Then calcModel.TimeSteps.StartDate = startDate.Value
            If endDate IsNot Nothing Then calcModel.TimeSteps.EndDate = endDate.Value

            ' Enable Incurred and UnExpired forecasts if requested.  
            Dim forecastNamesList As List(Of String) = Nothing
            If Not String.IsNullOrWhiteSpace(forecastNames) Then
                forecastNamesList =
                forecastNames.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).Select(Function(n) n.Trim).Where(Function(n) n <> "").ToList()
            End If

            If forecastNamesList IsNot Nothing AndAlso forecastNamesList.Count > 0 Then
                For Each forecast In calcModel.ForecastDefinitions
                    If forecastNamesList.Any(Function(s) String.Equals(s, forecast.Name, StringComparison.OrdinalIgnoreCase)) Then
                        forecast.Enabled = True
                    Else
                        forecast.Enabled = False
                    End If
                Next
            End If

            ct.ThrowIfCancellationRequested()
            Me.AddToRunTimes("Updating forecast parameters", sw.Elapsed)

            sw.Restart()

            ' Save the model. If a newLongName has been specified and the new long name is different to the old one, 
            ' save the model under the new name and set the original model to be a 'backup copy' (the latter should 
            ' occur as part of the save process).  
            '
            ' If no new name is specified, then there is no need to save the model at all at this point - previously-stored
            ' forecasts will be removed - this was typically necessary in the past, when FUTURESConsole was being used for model
            ' calculations, but is no longer a concern.
            If Not String.IsNullOrWhiteSpace(newLongName) Then
                SendMessage("Saving model")
                calcModel.SaveRunToFile(newLongName)

                ' the following check is to ensure the file save can actually proceed (a locked file would cause problems)
                If Not String.Equals(newLongName, calcModel.LongName, StringComparison.OrdinalIgnoreCase) Then
                    Throw New FUTUREException(
                   $"There is currently another model open with the same name '{newLongName}'")
                End If
                Me.AddToRunTimes("Saving model", sw.Elapsed)
                sw.Restart()


            Else
                ' Remove any existing forecasts from the 'main' run database
                If calcModel(False) IsNot Nothing AndAlso calcModel(False).DeleteAllForecasts() Then
                    ' Logged only when forecasts were actually deleted.
                    LogEntry.WriteToLog(
                   "Found unexpected previously-calculated Forecasts that needed to be deleted. Please contact Support - tel +00 00 0000 0000 or email support@future-support.example. ",
                   False, calcModel, LogEntryTypes.Information)
                End If
            End If
            ct.ThrowIfCancellationRequested()

            Me.UpdateLogFileOnJobsTable(calcModel(False))

            ' The counters must be set before the handler is attached, because every step event
            ' divides by m_Cases_X_ReportSteps.
            Me.InitializeCalcReporter(calcModel)
            AddHandler calcModel.ReportTimeStepStarted, AddressOf Me.ModelReportTimeStepHandler
            ' Output is forced to the database only.
            calcModel.ForecastOutputOption = ForecastOutputOptions.OnlyToDatabase
            calcModel.Calculate(Now, ProgressReporter, True, ct)

            ' Profile writes are awaited before timing stops, so "Calculating forecast" includes
            ' them and the command is not reported Completed while writes are pending.
            calcModel(False).EnsureProfilesWriteCompleted(ct)

            Me.AddToRunTimes("Calculating forecast", sw.Elapsed)
            ct.ThrowIfCancellationRequested()
        Finally
            Me.UpdateLogFileOnJobsTable(calcModel?(False))
            ' The handler must be removed because GetModel hands this same model to a later
            ' command with the same name. A second AddHandler would then count every step twice.
            If calcModel IsNot Nothing Then RemoveHandler calcModel.ReportTimeStepStarted, AddressOf Me.ModelReportTimeStepHandler
        End Try
    End Sub

   ''' <summary>
   ''' Sets up properties for tracking calculation progress.
   ''' </summary>
   ''' <param name="calcModel">Model under calculation.</param>
   Private Sub InitializeCalcReporter(ByVal calcModel As Model)
      With calcModel
         ' Step date arrays are built before the primary step count is read. Total steps are cases
         ' times primary steps: 4 cases at 120 steps give 480 report steps.
         .TimeSteps.CreateArraysOfAllStepDates()
         m_NumberOfCases = .NumberOfEnabledCalculationCases
         m_ReportStepsPerCase = .TimeSteps.NumberOfPrimarySteps
         m_Cases_X_ReportSteps = m_NumberOfCases * m_ReportStepsPerCase
         m_CaseReportStepsStarted = 0.0
         ' The time estimate is measured from here.
         m_TimeAtStartOfFirstReportStep = Now

      End With
   End Sub

   ''' <summary>
   ''' Reports back the progress of Calculate Task.
   ''' </summary>
   ''' <param name="sender">Calculator.</param>
   ''' <param name="e">Event arguments.</param>
   Public Sub ModelReportTimeStepHandler(sender As Object, e As FUTURESEventArgs)
      Dim msg As String = e.Message

      Dim minUpdateInterval_secs As Double = 5
      Dim minLogUpdateInterval_secs As Double = 30

      ' Counted on every event, including throttled ones, so the step count stays exact.
      m_CaseReportStepsStarted += 1

      ' At most one message per five seconds; events inside that window only advance the counter.
      If (Now - m_timeOfLastUpdate).TotalSeconds <= minUpdateInterval_secs Then Exit Sub

      m_timeOfLastUpdate = Now
      If (Now - m_timeofLastLogUpdate).TotalSeconds > minLogUpdateInterval_secs Then
         m_timeofLastLogUpdate = Now
      End If

      Dim Scrap As String
      If m_CaseReportStepsStarted < m_Cases_X_ReportSteps Then
         Scrap = $"Report Step {m_CaseReportStepsStarted} of {m_Cases_X_ReportSteps} {msg}"
      Else
         Scrap = $"Finalizing calculations"
      End If

      ' The above allows the status bar to be updated, even during Monte Carlo Simulations.

      Dim fractionCalculationCompleted = m_CaseReportStepsStarted / m_Cases_X_ReportSteps
      ' Capped at 0.99 so the estimate never reaches zero or goes negative. With zero total steps
      ' the division gives Infinity, which this also turns into 0.99.
      If fractionCalculationCompleted >= 1 Then fractionCalculationCompleted = 0.99
      ' The estimate is shown only past 5% and after more than two steps per case on average. With
      ' 4 cases it first appears at the ninth step.
      If (fractionCalculationCompleted > 0.05 And m_CaseReportStepsStarted > 2 * m_NumberOfCases) Then
         Scrap = $"{Scrap}{Environment.NewLine} Time remaining = {FUTUREApplication.Instance.LongFormatTimeSpan(GetEstimatedTimeRemaining(fractionCalculationCompleted))}"
      End If

      SendMessage(Scrap)
   End Sub

   ''' <summary>
   ''' Determines the estimated time remaining in a calculation run.
   ''' </summary>
   ''' <param name="fractionCompleted">Total calculation completed (Expressed as a fraction of 1)</param>
   ''' <returns>TimeSpan object.</returns>
   Private Function GetEstimatedTimeRemaining(ByVal fractionCompleted As Double) As TimeSpan
      ' Timespan is returned as ticks.

      Dim fractionRemaining As Double = 1 - fractionCompleted
      ' Elapsed times remaining over completed: 10 minutes at 0.25 done gives 10 × 0.75 / 0.25 =
      ' 30 minutes. fractionCompleted must be above zero, and the only caller passes values above
      ' 0.05.
      Return TimeSpan.FromTicks(CLng((Now - m_TimeAtStartOfFirstReportStep).Ticks * fractionRemaining / fractionCompleted))
   End Function

   ''' <summary>
   ''' Runs the Delete task.
   ''' </summary>
   ''' <param name="dbItemLongName">Long name of database item to be deleted.</param>
   ''' <param name="ct">Cancellation token.</param>
   Private Sub RunDeleteTask(
          dbItemLongName As String,
         OmitChecksWhenDeletingDbItems As Boolean?,
         ct As CancellationToken)

      ct.ThrowIfCancellationRequested()

      sw.Restart()
      ' Open DB
      Dim dbItem = dropboxDB.DatabaseItemFromLongName(dbItemLongName)
      ct.ThrowIfCancellationRequested()
      ' A missing item is reported, not treated as an error.
      If dbItem IsNot Nothing Then

         ' True skips lock removal and the deletion checks. Nothing or False takes the checked
         ' path.
         If OmitChecksWhenDeletingDbItems.HasValue AndAlso OmitChecksWhenDeletingDbItems.Value Then
            dbItem.DeleteFromDatabaseWithoutChecks()
         Else
            ' meaning: OmitChecksWhenDeletingDbItems is null or false

            ' In the case of a DatabaseRun being deleted, this removes any database lock
            Dim runDB = TryCast(dbItem, DatabaseRun)
            If runDB IsNot Nothing Then
               ' this function may throw a FUTURES.Core excpetion.
               runDB.RemoveLock(False)
            End If

            dbItem.DeleteFromDatabase()
         End If

         SendMessage($"'{dbItemLongName}' (main table record) deleted. ")
      Else
         SendMessage($"'{dbItemLongName}' was not found.")
      End If
      Me.AddToRunTimes("Deleting database item", sw.Elapsed)
      ct.ThrowIfCancellationRequested()
   End Sub

   ''' <summary>
   ''' Runs the AutoImport task.
   ''' </summary>
   ''' <param name="dbAutoImportLongName">Long name of the AutoImport configuration.</param>
   ''' <param name="originalModelLongName">Name of model on which AutoImport is to be applied.</param>
   ''' <param name="ct">Cancellation token.</param>
   Private Sub RunAutoImportTask(dbAutoImportLongName As String, originalModelLongName As String, whereClause As String, newModelLongName As String, ct As CancellationToken)

      Dim calcModel As Model = Nothing

      Try
         ct.ThrowIfCancellationRequested()
         ' Open the model
         calcModel = GetModel(originalModelLongName, ct)

         SendMessage($"Successfully opened '{originalModelLongName}' for update.")

         UpdateLogFileOnJobsTable(calcModel(False))
         sw.Restart()

         ' Open the AutoImport
         ct.ThrowIfCancellationRequested()

         Dim dbAutoImport = dropboxDB.DatabaseAutoImportFromLongName(dbAutoImportLongName, True)
         SendMessage($"Successfully opened '{dbAutoImportLongName}'.")

         ' Convert the dbautoImport into an in-memory autoImport
         Dim aiImport As AutoImport = FUTURES.Core.AutoImport.CreateFromXMLString(dbAutoImport.XMLString)

         If aiImport IsNot Nothing Then
            SendMessage($"Successfully read '{dbAutoImportLongName}'.")
         Else
            Throw New FUTUREException($"Errors encountered while reading '{dbAutoImportLongName}'")
         End If

         ' Update OriginalModel and move to newModelLongName.
         ct.ThrowIfCancellationRequested()
         ' The model is moved to the new folder and name before the import. If LongName differs
         ' afterwards, another model holds that name and the command fails.
         If Not String.IsNullOrWhiteSpace(newModelLongName) Then
            calcModel.Folder = dropboxDB.DatabaseFolderFromLongNameOfItemWithin(newModelLongName)
            calcModel.Name = FUTUREDatabase.ShortNameFromLongNameString(newModelLongName)

            ' the following check is to ensure the file save can actually proceed (a locked file would cause problems)
            ' although it is not expected to occur, it is expected that Renaissance and FUTURESCore may run concurrently without respecting the file locks...
            If Not String.Equals(newModelLongName, calcModel.LongName, StringComparison.OrdinalIgnoreCase) Then
               Throw New FUTUREException($"There is currently another model open with the same name '{newModelLongName}'")
            End If

         End If

         ' Run the AutoImport        
         ct.ThrowIfCancellationRequested()
         aiImport.ModelToApplyTo = calcModel
         aiImport.SQLWhereClause = whereClause
         aiImport.RunAll(ProgressReporter, ct)

         SendMessage($"Successfully updated '{originalModelLongName}'.")

         UpdateLogFileOnJobsTable(calcModel(False))
         ct.ThrowIfCancellationRequested()

         Me.AddToRunTimes("Importing model parameters", sw.Elapsed)

         sw.Restart()
         ' Save the model
         SendMessage($"Saving model '{calcModel.LongName}'.")
         ' For the GALMELIA client variant, pseudo wells for external gas are created before the save
         ' so they are saved with the model.
         If calcModel.ClientVariant = ClientVariants.RenaissanceGalmelia Then calcModel.CreatePseudoWellsForExternalGasInGalmelia()

         ' Saved in place under the current long name, which may be the new one.
         calcModel.SaveRunToFile(True)
         Me.AddToRunTimes("Saving model", sw.Elapsed)

         SendMessage($"Saved '{calcModel.LongName}'.")
         ct.ThrowIfCancellationRequested()
      Finally
         Me.UpdateLogFileOnJobsTable(calcModel?(False))
      End Try
   End Sub

   ''' <summary>
   ''' Runs the WriteToGALMELIA task.
   ''' </summary>
   ''' <param name="modelLongName">Name of model containing the settings and forecasts to be written to GALMELIA.</param>
   ''' <param name="versionID">VersionID of the forecast in the GALMELIA database.</param>
   ''' <param name="GALMELIAFtrlLongName">Long name of the GALMELIA Database in the Jobs table.</param>
   ''' <param name="ct">Cancellation token.</param>
   Private Sub RunWriteToGALMELIATask(modelLongName As String, versionID As Integer, GALMELIAFtrlLongName As String, ct As CancellationToken)


      Dim calcModel As Model = Nothing
      Try

         ct.ThrowIfCancellationRequested()

         ' Open the model
         m_messagePrefix = EnumDescriptorUtilities.GetEnumDescription(Of JobTask)(JobTask.Calculate)


         calcModel = GetModel(modelLongName, ct)

         SendMessage($"Successfully opened model '{modelLongName}'.")

         UpdateLogFileOnJobsTable(calcModel(False))

         sw.Restart()

         ' Open the GALMELIA database
         ct.ThrowIfCancellationRequested()
         Dim HFRWDB As GalmeliaDatabase = FUTUREApplication.Instance.GalmeliaDatabaseFromAddress(GALMELIAFtrlLongName)

         ' An unknown GALMELIA name fails the command before any calculation.
         If HFRWDB Is Nothing Then Throw New FUTUREException($"'{GALMELIAFtrlLongName}' was not found")

         ' Configure the GALMELIA database-to be written - ensure the VersionNumber is in a valid range, and create new sets of profiles, if required.
         Dim runToWrite As New GalmeliaRun(calcModel, HFRWDB, versionID)

         If runToWrite Is Nothing Then
            Throw New FUTUREException($"Errors encountered in setting up the model for output to GALMELIA")
         Else
            SendMessage($"Successfully configured model for output to GALMELIA database '{GALMELIAFtrlLongName}'.")
         End If

         ' Calculate the forecast
         ct.ThrowIfCancellationRequested()

         ' Remove any existing forecasts from the 'main' run database
         If calcModel(False) IsNot Nothing AndAlso calcModel(False).DeleteAllForecasts() Then
            LogEntry.WriteToLog(
           "Found unexpected previously-calculated Forecasts that needed to be deleted. Please contact Support - tel +00 00 0000 0000 or email support@future-support.example. ",
           False, calcModel, LogEntryTypes.Information)
         End If

         Me.UpdateLogFileOnJobsTable(calcModel(False))

         Me.InitializeCalcReporter(calcModel)
         AddHandler calcModel.ReportTimeStepStarted, AddressOf Me.ModelReportTimeStepHandler

         ' ForecastOutputOption is not set here, so the model's own setting applies.
         calcModel.Calculate(Now, ProgressReporter, True, ct)

         Me.AddToRunTimes("Calculating forecast", sw.Elapsed)
         sw.Restart()

         ' Write the results to GALMELIA
         m_messagePrefix = EnumDescriptorUtilities.GetEnumDescription(Of JobTask)(JobTask.WriteToGALMELIA)

         ' Delete the existing forecast at the desired versionID
         ct.ThrowIfCancellationRequested()
         SendMessage($"Deleting forecast from GALMELIA")
         ' The old profiles at this version are removed, and those background deletes are awaited,
         ' before any new profile is written. Deletes and writes for the version therefore never
         ' overlap.
         Dim changeIDs As List(Of GenericWriteableDatabase.InfoForDeleteInChunks) = HFRWDB.DeleteProfilesFromGALMELIADatabase(versionID)
         ct.ThrowIfCancellationRequested()
         HFRWDB.EnsureListOfBackgroundDeletesCompleted(changeIDs, ct)

         SendMessage($"Forecasts deleted from database")

         Me.AddToRunTimes("Deleting forecast from GALMELIA", sw.Elapsed)
         sw.Restart()


         ' Wait for the background writes to be completed before writing to GALMELIA...
         SendMessage($"Exporting FUTURES forecast to GALMELIA database")
         ' Model profile writes finish first so the export reads complete profiles.
         calcModel(False).EnsureProfilesWriteCompleted(ct)
         runToWrite.WriteProfilesToGALMELIADatabase(ProgressReporter, ct)

         Me.AddToRunTimes("Exporting to GALMELIA", sw.Elapsed)
         sw.Restart()

         ' Wait for the background writes to be completed
         SendMessage($"Writing to GALMELIA database")
         ' The command reports done only after the GALMELIA background writes finish.
         HFRWDB.EnsureBackgroundWriteCompleted(ProgressReporter, ct)

         Me.AddToRunTimes("Writing to GALMELIA database", sw.Elapsed)

         ct.ThrowIfCancellationRequested()
      Finally
         Me.UpdateLogFileOnJobsTable(calcModel?(False))
         If calcModel IsNot Nothing Then RemoveHandler calcModel.ReportTimeStepStarted, AddressOf Me.ModelReportTimeStepHandler
      End Try
    End Sub

#End Region

#Region "Reading from and Writing to the DropboxDB"

   Private Sub ReadPropertiesFromDropboxDB()
      Dim Sql As String
      Dim rs As FutureRecordSet = Nothing
      ' Single quotes are doubled for the SQL literal, so a'b becomes a''b.
      Dim escapedJobID As String = JobID.Replace("'", "''")

      Try
         Sql = $"SELECT * FROM  {JobsTable} WHERE JobID = '{escapedJobID}'"
         rs = dropboxDB.OpenReadOnlyRecordSet(Sql)

         If Not rs.EOF Then
            JobName = RemoveDBNullsFromString(rs.Fields(NameOf(JobName)).Value, "")
         Else
            ' A job ID with no Jobs row fails construction.
            Throw New FUTUREException($"Unable to find job properties for jobID '{JobID}' in database '{dropboxDB?.Address}'")
         End If
         rs.Close()

         ' Commands run in Sequence order. A job with no command rows gets an empty list, and
         ' Execute completes with nothing run.
         Sql = $"SELECT * FROM  {JobCommandsTable} WHERE JobID = '{escapedJobID}' ORDER BY Sequence"
         rs = dropboxDB.OpenReadOnlyRecordSet(Sql)

         If Not rs.EOF Then
            rs.MoveFirst()

            Do Until rs.EOF


               JobCommands.Add(New JobCommand(rs))

               rs.MoveNext()

            Loop


         End If
         rs.Close()

      Finally
         ' Closes the open record set when a read throws.
         rs?.Close()

      End Try
   End Sub

   ''' <summary>
   ''' Writes the Job Properties to the Job Record.
   ''' </summary>
   ''' <param name="jobIDToUse"></param>
   ''' <param name="destinationDB">Database where Job Properties are proposed to be written to.</param>
   Friend Sub WritePropertiesToDropboxDB(jobIDToUse As String, destinationDB As FUTUREDatabase)

      If String.IsNullOrWhiteSpace(jobIDToUse) Then Throw New ArgumentException("The value cannot be empty.", NameOf(jobIDToUse))
      If destinationDB Is Nothing Then Throw New ArgumentNullException(NameOf(destinationDB))

      ' Create the main entry in Jobs
      Dim allCommands = Me.CreateCommandsToWritePropertiesToJobCommandsTable(jobIDToUse, destinationDB)
      ' Command rows come first and the Jobs row last, all in one QueuedTransaction over a single
      ' connection. If the transaction does not report Completed, the submission throws.
      allCommands.Add(Me.CreateCommandToWritePropertiesToJobsTable(jobIDToUse, destinationDB))

      Dim jobSubmissionQueuedTransaction As New GenericWriteableDatabase.QueuedTransaction(allCommands, destinationDB)
      Using con As IDbConnection = destinationDB.CreateADONETConnection()
         jobSubmissionQueuedTransaction.Execute(con)
      End Using

      If Not jobSubmissionQueuedTransaction.Completed Then Throw New FUTUREException($"Failed to submit job to Database '{destinationDB.Address}'")
   End Sub

   Private Function CreateCommandToWritePropertiesToJobsTable(ID As String, dbToWriteTo As FUTUREDatabase) As IDbCommand
      Dim sqlInsert As New SqlInsertion(dbToWriteTo) With {.TableName = JobsTable}

      sqlInsert.AddField(NameOf(JobID), ID, FutureDataType.ftString)
      sqlInsert.AddField(NameOf(JobName), Me.JobName, FutureDataType.ftString)
      sqlInsert.AddField("SubmitterSessionID", FUTUREApplication.Instance.SessionID, FutureDataType.ftString)
      sqlInsert.AddField("SubmitterUserName", FUTUREApplication.Instance.UserName, FutureDataType.ftString)
      sqlInsert.AddField("SubmittedUTCTime", DateTime.UtcNow, FutureDataType.ftDate)
      ' New jobs start as Pending with a UTC submission time. The submitter session and user come
      ' from the running application.
      sqlInsert.AddField(NameOf(Status), "Pending", FutureDataType.ftString)

      Return sqlInsert.CreateParameterisedCommandWithSingleRecordValue()
   End Function

   Private Function CreateCommandsToWritePropertiesToJobCommandsTable(ID As String, dbToWriteTo As FUTUREDatabase) As List(Of IDbCommand)
      Dim AllCommands As New List(Of IDbCommand)
      Dim sqlInsert As SqlInsertion = GetSQLInsertStringForJobCommands(dbToWriteTo)
      Dim currentRec As JobCommand
      ' One insertion object is reused. JobID is set once, the other values change per row, and a
      ' command is created for each row.
      sqlInsert.ChangeValue(NameOf(JobID), ID)

      For i As Integer = 0 To JobCommands.Count - 1
         currentRec = JobCommands.Item(i)
         ' Sequence is the zero-based list index, which ReadPropertiesFromDropboxDB orders by.
         sqlInsert.ChangeValue("Sequence", i)
         sqlInsert.ChangeValue("CommandText", currentRec.commandText)
         ' Only columns Parameter1 to Parameter5 are declared. Parameters(j) maps to
         ' Parameter(j+1).
         For j As Integer = 0 To currentRec.Parameters.Length - 1
            sqlInsert.ChangeValue($"Parameter{j + 1}", currentRec.Parameters(j))
         Next
         AllCommands.Add(sqlInsert.CreateParameterisedCommandWithSingleRecordValue())
      Next
      sqlInsert = Nothing

      Return AllCommands
   End Function

   Private Function GetSQLInsertStringForJobCommands(dbToWriteTo As FUTUREDatabase) As SqlInsertion
      Dim sqlInsert As New SqlInsertion(dbToWriteTo) With {.TableName = JobCommandsTable}

      ' Fields are declared with no value; CreateCommandsToWritePropertiesToJobCommandsTable fills
      ' them per row.
      sqlInsert.AddField(NameOf(JobID), Nothing, FutureDataType.ftString)
      sqlInsert.AddField("Sequence", Nothing, FutureDataType.ftInteger)
      sqlInsert.AddField("CommandText", Nothing, FutureDataType.ftString)
      sqlInsert.AddField("Parameter1", Nothing, FutureDataType.ftString)
      sqlInsert.AddField("Parameter2", Nothing, FutureDataType.ftString)
      sqlInsert.AddField("Parameter3", Nothing, FutureDataType.ftString)
      sqlInsert.AddField("Parameter4", Nothing, FutureDataType.ftString)
      sqlInsert.AddField("Parameter5", Nothing, FutureDataType.ftString)

      Return sqlInsert
   End Function

#End Region

#Region "Read and write to XML files"

   Public Sub WriteToXMLFile(ByVal filename As String)
      ' XmlSerializer writes public read/write properties and the JobCommands list. The read-only
      ' JobID and dropboxDB are not written.
      XMLUtilities.SerializeToXMLFile(Me, filename, "")
   End Sub

   Public Shared Function CreateFromXMLFile(ByVal filename As String) As DelegatedJob
      ' The result comes from the parameterless constructor. It can be submitted with SubmitJob
      ' but has no job ID or updater to Execute with.
      Return XMLUtilities.DeserializeFromXMLFile(Of DelegatedJob)(filename)
   End Function

   Public Function WriteToXMLString() As String
      Return XMLUtilities.SerializeToXMLString(Me)
   End Function

   Public Shared Function CreateFromXMLString(ByVal XMLString As String) As DelegatedJob
      Return XMLUtilities.DeserializeFromXMLString(Of DelegatedJob)(XMLString)
   End Function

#End Region

End Class
