' Partial Model class that exposes model-level events, watches one submitted calculation job at a
' time on a background task, and holds model settings and name-based lookups.
' StartMonitoringSubmittedCalculationJob validates its arguments, stops any earlier monitor, and
' starts MonitorSubmittedCalculationJob. That loop polls the database for the job's status until
' the job exits, reaches a terminal status or stops sending heartbeats, then raises
' SubmittedCalculationJobEnded exactly once. Monitoring state lives in three fields (job ID,
' cancellation source, task) shared by Start, Stop and the loop. Settings are read-only overrides
' paired with Set methods, and the lookups return Nothing or throw when a name is not found.
Option Explicit On
Imports Microsoft.Data.SqlClient
Imports System.ComponentModel
Imports System.Xml.Serialization

Partial Public Class Model
    Inherits Run
    Implements IComparable

#Region "Fields"
    '!!!ADDING NEW MODEL PROPERTIES TO THE DB???!!!
    '1. Add properties and Constructors from new code
    '2. !!!ADD A MODEL UPGRADE SCRIPT TO 8_Model_DB_Versions!!!
    '3. Update Version Created etc in Database_Header table

#End Region

#Region "Events and Invokers"

    'These Model level events are subscribed to so that drop down lists can be refreshed when other 
    'parts of the Model are edited.

    'These are watched by the database event logger

    Public Sub RaiseEntityAdded(ByVal e As FUTURESEventArgs)
        ' VB only lets the declaring class raise an event, so these public wrappers are how code
        ' outside Model fires the model-level events that drop-down lists and the event logger
        ' listen to.
        RaiseEvent EntityAdded(e)
    End Sub

    Public Sub RaiseEntityRemoved(ByVal e As FUTURESEventArgs)
        RaiseEvent EntityRemoved(e)
    End Sub

    Public Sub RaiseEntityChanged(ByVal e As FUTURESEventArgs)
        RaiseEvent EntityChanged(e)
    End Sub

    Public Sub RaiseScenariosEdited(ByVal e As FUTURESEventArgs)
        RaiseEvent ScenariosEdited(e)
    End Sub

    Public Sub RaiseModelPropertiesEdited(ByVal e As FUTURESEventArgs)
        RaiseEvent ModelPropertiesEdited(e)
    End Sub

    'These EntityAdded, EntityRemoved and EntityChanged events all bubble up to an Entity.parent.parent as a User
    'completed an action.

    ''' <summary>
    ''' Identifier of the most recently monitored submitted calculation job.
    ''' </summary>
    Public ReadOnly Property SubmittedCalculationJobID As String
        Get
            ' Holds the trimmed ID passed to StartMonitoringSubmittedCalculationJob, and becomes
            ' an empty string once StopMonitoringSubmittedCalculationJob runs.
            Return m_SubmittedCalculationJobID
        End Get
    End Property

#End Region

#Region "New for 8.0.x"
    ''' <summary>
    ''' In 8.0 all descendant FlowEnabledEntities will trigger this event, which bubbles up to the run where it is 
    ''' handled in ActionHandler.UserActionCompleted.
    ''' The outermost handler (i.e. the Form on the main thread) will refresh its activities and behaviours 
    ''' from the database if so (to incorporate the change) and for all other forms will clear their activities list.
    ''' </summary>
    Public Overloads Sub RaiseUserActionCompletedEvent(ByVal Trigger As Object)
        ' Trigger goes out both as the event's sender and in e.Trigger, and e.Item is this Model,
        ' so handlers can tell which model and which object completed the action.
        Dim e As New FUTURESEventArgs
        e.Trigger = Trigger
        e.Item = Me
        RaiseEvent UserActionCompleted(Trigger, e)
    End Sub

#End Region

#Region "Submitted Calculation Monitoring"

    ''' <summary>
    ''' Starts asynchronous monitoring of a submitted calculation job.
    ''' If a different job was previously monitored, monitoring for that prior job is stopped first.
    ''' </summary>
    Public Sub StartMonitoringSubmittedCalculationJob(jobID As String, maxHeartbeatInterval As TimeSpan, Optional pollingInterval As TimeSpan = Nothing)
        ' A null, empty or whitespace-only ID is rejected before any existing monitor is touched,
        ' so a bad call leaves current monitoring running.
        If String.IsNullOrWhiteSpace(jobID) Then Throw New ArgumentException("The value cannot be empty.", NameOf(jobID))

        If maxHeartbeatInterval <= TimeSpan.Zero Then
            Throw New ArgumentOutOfRangeException(NameOf(maxHeartbeatInterval), "maxHeartbeatInterval must be greater than zero.")
        End If

        ' An omitted pollingInterval takes its default of Nothing, which is TimeSpan.Zero. Passing
        ' zero explicitly has the same effect, and either becomes a 5-second poll.
        If pollingInterval = TimeSpan.Zero Then
            pollingInterval = TimeSpan.FromSeconds(5)
        End If

        ' After the default is applied, only a negative interval can reach this check.
        If pollingInterval <= TimeSpan.Zero Then
            Throw New ArgumentOutOfRangeException(NameOf(pollingInterval), "pollingInterval must be greater than zero.")
        End If

        ' Cancels and releases any previous monitor before the fields are overwritten, so only one
        ' job is watched at a time.
        StopMonitoringSubmittedCalculationJob()

        m_SubmittedCalculationJobID = jobID.Trim
        ' A fresh cancellation source is made for every start, because a cancelled source cannot
        ' be reset.
        m_SubmittedCalculationJobMonitorCts = New Threading.CancellationTokenSource()

        ' The token is copied to a local so the running loop keeps its own token even after a
        ' later Start or Stop replaces the field. Passing it to Task.Run also prevents the loop
        ' from starting if cancellation comes first.
        Dim ct As Threading.CancellationToken = m_SubmittedCalculationJobMonitorCts.Token
        m_SubmittedCalculationJobMonitorTask = Threading.Tasks.Task.Run(Sub() MonitorSubmittedCalculationJob(m_SubmittedCalculationJobID, maxHeartbeatInterval, pollingInterval, ct), ct)
    End Sub

    ''' <summary>
    ''' Stops monitoring the most recently submitted calculation job and clears tracked job ID.
    ''' </summary>
    Public Sub StopMonitoringSubmittedCalculationJob()
        ' Clearing the ID first makes SubmittedCalculationJobID read empty as soon as monitoring
        ' is stopped.
        m_SubmittedCalculationJobID = String.Empty

        If m_SubmittedCalculationJobMonitorCts IsNot Nothing Then
            ' Cancel signals the loop, and the source is then disposed and set to Nothing, so a
            ' second Stop call skips this block.
            m_SubmittedCalculationJobMonitorCts.Cancel()
            m_SubmittedCalculationJobMonitorCts.Dispose()
            m_SubmittedCalculationJobMonitorCts = Nothing
        End If

        ' The task is not awaited. If the loop is in its sleep, it notices the cancellation only
        ' at the top of its next iteration.
        m_SubmittedCalculationJobMonitorTask = Nothing
    End Sub

    Private Sub MonitorSubmittedCalculationJob(jobID As String, maxHeartbeatInterval As TimeSpan, pollingInterval As TimeSpan, ct As Threading.CancellationToken)
        ' Despite the name, this holds whole seconds, rounded up. For example, a 90.5-second
        ' interval becomes 91.
        Dim maxHeartbeatIntervalInTicks As Long = CType(Math.Ceiling(maxHeartbeatInterval.TotalSeconds), Long)
        Dim jobStatus As FUTUREDatabase.JobQueueEntryStatus
        Try
            Do
                ' Cancellation is checked once per iteration, before each poll.
                ' OperationCanceledException from here is caught below, so the loop ends quietly.
                ct.ThrowIfCancellationRequested()

                ' If the status cannot be read, no decision is made. The loop sleeps and tries
                ' again, and keeps doing so until cancelled.
                If Database.TryGetJobQueueEntryStatus(jobID, jobStatus) Then
                    ' Both sides are Unix-epoch seconds. For example, now = 1000 and a last
                    ' heartbeat of 900 give 100, which exceeds a limit of 91 and marks the job
                    ' stale.
                    Dim timeSinceLastHeartbeatInTicks As Long =
                        DateTime.UtcNow.ToEpochSeconds - jobStatus.LastHeartBeatUTCSeconds

                    ' A heartbeat value of 0 or below never counts as stale, however much time has
                    ' passed.
                    Dim isStaleOrUnresponsive As Boolean =
                        jobStatus.LastHeartBeatUTCSeconds > 0 AndAlso
                        timeSinceLastHeartbeatInTicks > maxHeartbeatIntervalInTicks

                    Dim isTerminalStatus As Boolean = IsTerminalJobStatus(jobStatus.Status)

                    ' Any one of exit, terminal status or stale heartbeat ends monitoring with an
                    ' outcome.
                    If jobStatus.HasExited OrElse isTerminalStatus OrElse isStaleOrUnresponsive Then
                        ' The outcome copies the polled status. IsSuccessful is true only for the
                        ' status text "Completed", compared without regard to case.
                        Dim outcome As New SubmittedCalculationJobOutcome With {
                            .JobID = jobStatus.JobID,
                            .JobName = jobStatus.JobName,
                            .Status = jobStatus.Status,
                            .AcceptedByServerID = jobStatus.AcceptedByServerID,
                            .LastHeartBeatUTCSeconds = jobStatus.LastHeartBeatUTCSeconds,
                            .HasExited = jobStatus.HasExited,
                            .CompletedUTCTime = jobStatus.CompletedUTCTime,
                            .IsSuccessful = String.Equals(jobStatus.Status, "Completed", StringComparison.OrdinalIgnoreCase),
                            .IsStale = isStaleOrUnresponsive
                        }

                        ' The event is raised on the background task's thread, not the caller's,
                        ' so UI handlers must marshal back themselves.
                        RaiseSubmittedCalculationJobEnded(outcome)
                        ' Leaving the loop right after raising means each monitoring session
                        ' reports at most one outcome.
                        Exit Do
                    End If
                End If

                ' Thread.Sleep blocks the pool thread and does not watch the token, so a
                ' cancellation can wait up to one full polling interval to take effect.
                Threading.Thread.Sleep(pollingInterval)
            Loop
        Catch ex As OperationCanceledException
            ' Monitoring can be cancelled when a new model-based job is submitted.
        End Try
    End Sub

    ''' <summary>
    ''' Case-insensitive check. "Completed", "Cancelled", and any text beginning with "Failed" (for
    ''' example "Failed: timeout") are terminal. Null, blank or other text is not terminal.
    ''' </summary>
    Private Shared Function IsTerminalJobStatus(statusText As String) As Boolean
        If String.IsNullOrWhiteSpace(statusText) Then
            Return False
        End If

        If String.Equals(statusText, "Completed", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        If String.Equals(statusText, "Cancelled", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        ' The StartsWith test already covers an exact "Failed", so the Equals test adds no further
        ' case.
        If String.Equals(statusText, "Failed", StringComparison.OrdinalIgnoreCase) OrElse
           statusText.StartsWith("Failed", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        Return False
    End Function

    Private Sub RaiseSubmittedCalculationJobEnded(outcome As SubmittedCalculationJobOutcome)
        Dim message As String
        ' Success wins over staleness in the message. A "Completed" job whose heartbeat is also
        ' old is reported as completed.
        If outcome.IsSuccessful Then
            message = $"Calculation job completed: {outcome.JobName} ({outcome.JobID})"
        ElseIf outcome.IsStale Then
            message = $"Calculation job appears stale/unresponsive: {outcome.JobName} ({outcome.JobID})"
        Else
            message = $"Calculation job ended with status '{outcome.Status}': {outcome.JobName} ({outcome.JobID})"
        End If

        ' The outcome travels as e.Item, so handlers cast Item to SubmittedCalculationJobOutcome
        ' to read the job details.
        Dim e As New FUTURESEventArgs(message) With {.Item = outcome}
        RaiseEvent SubmittedCalculationJobEnded(Me, e)
    End Sub

#End Region

#Region "Method overrides added at this level"
    ''' <summary>
    ''' Read-only to callers. The only setter is the private DateCreated_Set, so the value can
    ''' change only from within Model.
    ''' </summary>
    Public Overrides ReadOnly Property DateCreated As Date
        Get
            Return m_DateCreated
        End Get
    End Property

    Private Sub DateCreated_Set(ByVal DateToSet As Date)
        m_DateCreated = DateToSet
    End Sub

    ''' <summary>
    ''' The permission rules and display options below follow one pattern: a read-only override
    ''' paired with a public Set method that writes the backing field without any checks.
    ''' </summary>
    Public Overrides ReadOnly Property ReadPermissionRule As DatabaseItem.RunPermissionRules
        Get
            Return m_ReadPermissionRule
        End Get
    End Property

    Public Sub SetReadPermissionRule(ByVal value As DatabaseItem.RunPermissionRules)
        m_ReadPermissionRule = value
    End Sub

    Public Overrides ReadOnly Property WritePermissionRule As DatabaseItem.RunPermissionRules
        Get
            Return m_WritePermissionRule
        End Get
    End Property

    Public Sub SetWritePermissionRule(ByVal value As DatabaseItem.RunPermissionRules)
        m_WritePermissionRule = value
    End Sub

    ''' <summary>
    ''' Returns the stored StringCollection instance itself, so callers who change it change the
    ''' model's permission list directly.
    ''' </summary>
    Public Overrides ReadOnly Property UsersWithReadPermission() As Specialized.StringCollection
        Get
            Return m_UsersWithReadPermission
        End Get
    End Property

    Public Overrides ReadOnly Property UsersWithWritePermission() As Specialized.StringCollection
        Get
            Return m_UsersWithWritePermission
        End Get
    End Property

    Public Overrides ReadOnly Property ShowWellTestsInDeclineCharts As Boolean
        Get
            Return m_ShowWellTestsInDeclineCharts
        End Get
    End Property

    Public Sub SetShowWellTestsInDeclineCharts(ByVal value As Boolean)
        m_ShowWellTestsInDeclineCharts = value
    End Sub

    Public Overrides ReadOnly Property DisableInteractiveDecline_b As Boolean
        Get
            Return m_DisableInteractiveDecline_b
        End Get
    End Property

    Public Sub SetDisableInteractiveDecline_b(ByVal value As Boolean)
        m_DisableInteractiveDecline_b = value
    End Sub

    Public Overrides ReadOnly Property UseExactDatesForNewWellsEtc As Boolean
        Get
            Return m_UseExactDatesForNewWellsEtc
        End Get
    End Property

    Public Sub SetUseExactDatesForNewWellsEtc(ByVal value As Boolean)
        m_UseExactDatesForNewWellsEtc = value
    End Sub

    ''' <summary>
    ''' The public name says Chart, but the backing field is m_UseProdPerCalDayInDeclinePlot.
    ''' </summary>
    Public Overrides ReadOnly Property UseProdPerCalDayInDeclineChart As Boolean
        Get
            Return m_UseProdPerCalDayInDeclinePlot
        End Get
    End Property

    Public Sub SetUseProdPerCalDayInDeclineChart(ByVal value As Boolean)
        m_UseProdPerCalDayInDeclinePlot = value
    End Sub

    Public Overrides ReadOnly Property TrackOilAndGasComposition As Boolean
        Get
            Return m_TrackOilAndGasComposition
        End Get
    End Property

    Public Sub SetTrackOilAndGasComposition(ByVal value As Boolean)
        m_TrackOilAndGasComposition = value
    End Sub
    Public Overrides ReadOnly Property CurrencyString As String
        Get
            Return m_CurrencyString
        End Get
    End Property

    ''' <summary>
    ''' Input is trimmed, and blank input is ignored so the previous currency is kept. For example,
    ''' "  $ " stores "$", while "   " changes nothing.
    ''' </summary>
    Public Sub SetCurrencyString(ByVal value As String)
        value = Trim(value)
        If Not value = "" Then m_CurrencyString = value
    End Sub

    Public Overrides ReadOnly Property Units As String
        Get
            ' An unset value, whether Nothing or empty (equal to "" in VB), reads as "Field", so
            ' callers never see an empty unit system.
            If m_Units = "" Then Return "Field" Else Return m_Units
        End Get
    End Property

    Public ReadOnly Property IsMetricUnits As Boolean
        Get
            ' Compares against the exact text "Metric" as returned by Units, so an unset value
            ' gives False.
            Return Units = "Metric"
        End Get
    End Property

    Public Sub SetMetricUnits()
        ' Both unit setters update m_Units and m_Units_Label.IsMetric together, so the string and
        ' the label flag stay in step.
        m_Units = "Metric"
        m_Units_Label.IsMetric = True
    End Sub

    Public Sub SetFieldUnits()
        m_Units = "Field"
        m_Units_Label.IsMetric = False
    End Sub

#End Region 'Methods

#Region "Methods associated with specific Entities - calculates results."

    Public Function NodeFoundFromName(ByVal NameOfNode As String, ByVal IncludeWells As Boolean, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As Node
        'This function just calls on it's carbon-copy function in Entity, falling back on this only if necessary
        Dim EntityAnswer As EntityInModel
        ' The general name lookup runs first. Its result is kept only if its exact runtime type is
        ' Node, or Well when IncludeWells is True. A subclass of Node other than Well is discarded
        ' because the check uses type equality.
        EntityAnswer = EntityFoundFromName(NameOfNode)
        If EntityAnswer IsNot Nothing Then
            Dim TypeOfEntityFound As Type = EntityAnswer.GetType
            If TypeOfEntityFound = GetType(Node) Then
                ' just ignore
            ElseIf IncludeWells And TypeOfEntityFound = GetType(Well) Then
                ' just ignore
            Else
                EntityAnswer = Nothing
            End If
        End If

        ' A failed lookup throws only when the caller asks for it. Otherwise the method returns
        ' Nothing.
        If EntityAnswer Is Nothing And RaiseExceptionIfNothing Then
            Throw New ApplicationException("Unable to find Node '" & NameOfNode & "'. ")
        End If

        Return CType(EntityAnswer, Node)

    End Function

    Public Function WellSegmentFoundFromName(ByVal NameOfWellSegment As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As Well
        ' Each typed lookup hands the name, the exact type and the throw flag to
        ' EntityFoundFromNameAndType, then casts the result to the matching type.
        Return CType(EntityFoundFromNameAndType(NameOfWellSegment, GetType(Well), RaiseExceptionIfNothing), Well)
    End Function

    Public Function ReservoirFoundFromName(ByVal NameOfReservoir As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As Reservoir
        Return CType(EntityFoundFromNameAndType(NameOfReservoir, GetType(Reservoir), RaiseExceptionIfNothing), Reservoir)
    End Function

    Public Function ReportingGroupFoundFromName(ByVal NameOfReportingGroup As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As ReportingGroup
        Return CType(EntityFoundFromNameAndType(NameOfReportingGroup, GetType(ReportingGroup), RaiseExceptionIfNothing), ReportingGroup)
    End Function

    Public Function NetworkFoundFromName(ByVal NameOfNetwork As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As Network
        Return CType(EntityFoundFromNameAndType(NameOfNetwork, GetType(Network), RaiseExceptionIfNothing), Network)
    End Function

    'Note that these Reservoir and Network are returned as the interface which defines their MapGUI property. 
    'Handled in TickRunQueue and on the Form.
    Public Function IEntityWithMapFoundFromName(ByVal NameOfEntityWithMap As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As IEntityWithMapGUI
        ' E starts as Nothing. The reservoirs container is tried first by comparing its name with
        ' the trimmed argument, and a network is searched for only when that fails.
        Dim E As IEntityWithMapGUI
        If Not MyReservoirsContainer Is Nothing Then
            If CType(MyReservoirsContainer, EntityInModel).Name = Trim(NameOfEntityWithMap) Then
                E = MyReservoirsContainer
            End If
        End If
        If E Is Nothing Then
            ' The network lookup is called with False so that a miss falls through to this
            ' method's own message, which names an EntityWithMap rather than a Network.
            E = NetworkFoundFromName(NameOfEntityWithMap, False)
        End If

        If Not E Is Nothing Then
            Return E
        Else
            If RaiseExceptionIfNothing Then Throw New ApplicationException("Unable to find EntityWithMap '" & NameOfEntityWithMap & "'. ")
            Return Nothing
        End If
    End Function

    Public Function WorkSequenceFoundFromName(ByVal NameOfWorkSequence As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As WorkSequence
        ' The name is trimmed, then compared with each work sequence in list order. The first
        ' exact match is returned, so if names are duplicated the earlier entry wins.
        NameOfWorkSequence = Trim(NameOfWorkSequence)
        For Each thisWorkSequence In m_WorkSequences
            If thisWorkSequence.Name = NameOfWorkSequence Then Return thisWorkSequence
        Next

        ' The exception message shows the trimmed name, not the caller's original text.
        If RaiseExceptionIfNothing Then Throw New ApplicationException("Unable to find Work Sequence '" & NameOfWorkSequence & "'. ")
        Return Nothing
    End Function
    ''' <summary>8.0.task</summary>
    Public Function SpreadsheetCalculationFoundFromName(ByVal NameOfSpreadsheetCalculation As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As SpreadsheetCalculation
        ' Same trimmed, first-match linear search as work sequences, but over the
        ' SpreadsheetCalculations collection. The Input, Output and Export lookups below repeat
        ' this pattern over their own collections.
        NameOfSpreadsheetCalculation = Trim(NameOfSpreadsheetCalculation)
        For Each thisSpreadsheetCalculation In SpreadsheetCalculations
            If thisSpreadsheetCalculation.Name = NameOfSpreadsheetCalculation Then Return thisSpreadsheetCalculation
        Next

        If RaiseExceptionIfNothing Then Throw New ApplicationException("Unable to find Spreadsheet Calculation '" & NameOfSpreadsheetCalculation & "'. ")
        Return Nothing
    End Function

    Public Function SpreadsheetInputFoundFromName(ByVal NameOfSpreadsheetInput As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As SpreadsheetInput
        NameOfSpreadsheetInput = Trim(NameOfSpreadsheetInput)
        For Each thisSpreadsheetInput In SpreadsheetInputs
            If thisSpreadsheetInput.Name = NameOfSpreadsheetInput Then Return thisSpreadsheetInput
        Next

        If RaiseExceptionIfNothing Then Throw New ApplicationException("Unable to find Spreadsheet Input '" & NameOfSpreadsheetInput & "'. ")
        Return Nothing
    End Function

    Public Function SpreadsheetOutputFoundFromName(ByVal NameOfSpreadsheetOutput As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As SpreadsheetOutput
        NameOfSpreadsheetOutput = Trim(NameOfSpreadsheetOutput)
        For Each thisSpreadsheetOutput In SpreadsheetOutputs
            If thisSpreadsheetOutput.Name = NameOfSpreadsheetOutput Then Return thisSpreadsheetOutput
        Next

        If RaiseExceptionIfNothing Then Throw New ApplicationException("Unable to find Spreadsheet Output '" & NameOfSpreadsheetOutput & "'. ")
        Return Nothing
    End Function

    Public Function SpreadsheetExportFoundFromName(ByVal NameOfSpreadsheetExport As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As SpreadsheetExport
        NameOfSpreadsheetExport = Trim(NameOfSpreadsheetExport)
        For Each thisSpreadsheetExport In SpreadsheetExports
            If thisSpreadsheetExport.Name = NameOfSpreadsheetExport Then Return thisSpreadsheetExport
        Next

        If RaiseExceptionIfNothing Then Throw New ApplicationException("Unable to find Spreadsheet Export '" & NameOfSpreadsheetExport & "'. ")
        Return Nothing
    End Function

    Public Function ActivityFoundFromName(ByVal NameOfActivity As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As Activity
        ' The IncludingDerivedTypes variant is used here, so subclasses of Activity also match.
        ' The exact-type lookups around it accept only the named type itself.
        Return CType(EntityFoundFromNameAndType_IncludingDerivedTypes(NameOfActivity, GetType(Activity), RaiseExceptionIfNothing), Activity)
    End Function
    ''' <summary> 8.0.0</summary>
    Public Function ActivityBaseFoundFromName(ByVal NameOfActivityBase As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As ActivityBase
        ' Any entity deriving from ActivityBase matches by name, which makes this the widest
        ' activity lookup.
        Return CType(EntityFoundFromNameAndType_IncludingDerivedTypes(NameOfActivityBase, GetType(ActivityBase), RaiseExceptionIfNothing), ActivityBase)
    End Function
    ''' <summary> 8.0.0 Added. Also in 7.1.7</summary>
    Public Function PlannedChangeFoundFromName(ByVal NameOfPlannedChange As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As PlannedChange
        Return CType(EntityFoundFromNameAndType(NameOfPlannedChange, GetType(PlannedChange), RaiseExceptionIfNothing), PlannedChange)
    End Function
    ''' <summary> 8.0.0 Added. Also in 7.1.7</summary>
    Public Function CurbFoundFromName(ByVal NameOfCurb As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As Curb
        Return CType(EntityFoundFromNameAndType(NameOfCurb, GetType(Curb), RaiseExceptionIfNothing), Curb)
    End Function
    ''' <summary> 8.0.task</summary>
    Public Function ActivityGroupFoundFromName(ByVal NameOfActivityGroup As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As ActivityGroup
        Return CType(EntityFoundFromNameAndType(NameOfActivityGroup, GetType(ActivityGroup), RaiseExceptionIfNothing), ActivityGroup)
    End Function

    Public Function InterTankFlowFoundFromName(ByVal NameOfFlow As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As InterTankFlow
        Return CType(EntityFoundFromNameAndType(NameOfFlow, GetType(InterTankFlow), RaiseExceptionIfNothing), InterTankFlow)
    End Function

    Public Function ConnectorFoundFromName(ByVal NameOfConnector As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As Connector
        Return CType(EntityFoundFromNameAndType(NameOfConnector, GetType(Connector), RaiseExceptionIfNothing), Connector)
    End Function

    Public Function RecurrentPaymentFoundFromName(ByVal NameOfRecurrentPayment As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As RecurrentPayment
        Return CType(EntityFoundFromNameAndType(NameOfRecurrentPayment, GetType(RecurrentPayment), RaiseExceptionIfNothing), RecurrentPayment)
    End Function

    Public Overridable Function HCFieldFoundFromName(ByVal NameOfHCField As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As HCField
        Return CType(EntityFoundFromNameAndType(NameOfHCField, GetType(HCField), RaiseExceptionIfNothing), HCField)
    End Function


    ''' <summary>
    ''' Declared Overloads, so this Project lookup sits alongside any ProjectFoundFromName
    ''' signatures inherited from Run.
    ''' </summary>
    Public Overloads Function ProjectFoundFromName(ByVal ProjectName As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As Project
        Return CType(EntityFoundFromNameAndType(ProjectName, GetType(Project), RaiseExceptionIfNothing), Project)
    End Function

    Public Function ProjectGroupFoundFromName(ByVal ProjectGroupName As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As ProjectGroup
        Return CType(EntityFoundFromNameAndType(ProjectGroupName, GetType(ProjectGroup), RaiseExceptionIfNothing), ProjectGroup)
    End Function

    Public Function CategorisationFoundFromName(ByVal CategorisationName As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As Categorisation
        Return CType(EntityFoundFromNameAndType(CategorisationName, GetType(Categorisation), RaiseExceptionIfNothing), Categorisation)
    End Function

    Public Function CategoryFoundFromName(ByVal CategoryName As String, Optional ByVal RaiseExceptionIfNothing As Boolean = False) As Category
        Return CType(EntityFoundFromNameAndType(CategoryName, GetType(Category), RaiseExceptionIfNothing), Category)
    End Function


#End Region

End Class
