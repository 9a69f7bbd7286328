' Configures, starts and stops the shared job server and browses the job records held in its
' dropbox database. The settings boxes write straight to FUTUREApplication.Server, and
' ReadPropertiesFromJobServer then reads the values back, so the controls show what the server
' holds. The timer, the refresh button and the details tab all go through RefreshDBTables. It
' reloads the jobs summary, then the commands, messages and output log for the job in
' m_selectedJobID. That field is shared by the refresh path, the grid's selection handler and the
' context menu, which deletes, cancels or resets a job only after a permission check and a
' confirmation. The flags m_initializing and m_suppressSelectionChangedEvent stop handlers from
' acting while the form fills itself in or rebinds the jobs grid.
Option Explicit On
Option Strict On

Imports System.ComponentModel

Public Class JobServerForm
    Inherits FutureBaseNonModalForm

    ''' <summary>
    ''' Created in code rather than as a form component, so it is disposed by hand in the Disposed
    ''' handler; each Tick runs RefreshDBTables.
    ''' </summary>
    Private WithEvents refreshTimer As New Timer
    ''' <summary>
    ''' Seconds between auto refreshes; the timer interval is this value times 1000, so the default
    ''' 10 gives 10000 ms.
    ''' </summary>
    Private refreshInterval_Sec As Integer = 10

    ''' <summary>
    ''' JobID of the selected jobs row, or empty when none is selected; an empty value makes the
    ''' detail views clear instead of querying the server.
    ''' </summary>
    Private m_selectedJobID As String = String.Empty
    ''' <summary>
    ''' True only inside the constructor, so the EntryChanged and Validated handlers ignore the text
    ''' the form writes into its own controls.
    ''' </summary>
    Private m_initializing As Boolean = False
    ''' <summary>
    ''' Set by UpdateJobsTable while it rebinds and reselects, so the SelectionChanged events that
    ''' raises do not overwrite m_selectedJobID.
    ''' </summary>
    Private m_suppressSelectionChangedEvent As Boolean = False

    Public Sub New()
        InitializeComponent()

        ' Filling DatabaseBrowseControl and the settings boxes below would otherwise trigger
        ' handlers that write back to the server.
        m_initializing = True

        DatabaseBrowseControl.Initialize("Databases", FUTURES.Core.ftrBrowserMode.SaveAs, "")

        'Enable DoubleBuffering for Datagrid to avoid flicker on updates
        JobsEvvezoDataGridView.DoubleBuffered(True)
        JobCommandsEvvezoDataGridView.DoubleBuffered(True)
        JobOutputLogEvvezoDataGridView.DoubleBuffered(True)

        ' Keeps the user's column sort across the repeated DataSource assignments made on every
        ' refresh.
        JobsEvvezoDataGridView.PreserveSortOnDataSourceRebind = True
        JobCommandsEvvezoDataGridView.PreserveSortOnDataSourceRebind = True
        JobOutputLogEvvezoDataGridView.PreserveSortOnDataSourceRebind = True

        ' Loads the controls from the server state, then UpdateServerStatus sets the title,
        ' indicator and which controls are enabled.
        ReadPropertiesFromJobServer()
        UpdateServerStatus()

        ' Must be cleared before the next two calls, because TextBox_Validated exits at once while
        ' the flag is set.
        m_initializing = False

        'Set and Validate the Auto-refresh settings
        AutoRefreshTextBox.Text = refreshInterval_Sec.ToString
        ' Calling the handler directly pushes the default 10 seconds into the timer interval
        ' (10000 ms) and re-reads the server settings into the other boxes.
        TextBox_Validated(AutoRefreshTextBox, EventArgs.Empty)
        ' Brings the timer and the interval box into line with the checkbox's initial state.
        AutoRefreshCheckBox_CheckedChanged(AutoRefreshCheckBox, EventArgs.Empty)

    End Sub

    Private Sub DatabaseBrowseControl_EntryChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatabaseBrowseControl.EntryChanged
        Try
            If m_initializing Then Exit Sub
            ' Makes the typed address the server's dropbox database; re-reading the properties
            ' then refreshes the controls, including whether Start can be enabled.
            Dim db As FUTURES.Core.FUTUREDatabase = FUTURES.Core.FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)
            FUTURES.Core.FUTUREApplication.Server.DropBoxDB = db
            ReadPropertiesFromJobServer()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves four boxes; the sender decides which setting changes. Text that does not
    ''' parse as an integer, such as "abc", changes nothing.
    ''' </summary>
    Private Sub TextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoRefreshTextBox.Validated, PollingIntervalTextBox.Validated, MaxConcurrentJobsTextBox.Validated, JobTimeoutTextBox.Validated
        Try
            If m_initializing Then Exit Sub
            Dim tb As TextBox = DirectCast(sender, TextBox)
            Dim number As Integer
            ' ReadPropertiesFromJobServer, called below, rewrites only the three server boxes and
            ' the database entry, so the auto-refresh box keeps whatever was typed.
            If Integer.TryParse(tb.Text, number) Then
                If tb Is PollingIntervalTextBox Then
                    FUTURES.Core.FUTUREApplication.Server.SetPollingIntervalSeconds(number)
                ElseIf tb Is MaxConcurrentJobsTextBox Then
                    FUTURES.Core.FUTUREApplication.Server.MaxConcurrentJobs = number
                ElseIf tb Is JobTimeoutTextBox Then
                    FUTURES.Core.FUTUREApplication.Server.SetHeartbeatTimeoutSeconds(number)
                ElseIf tb Is AutoRefreshTextBox Then
                    refreshInterval_Sec = number
                    ' Interval is in milliseconds, e.g. 15 typed gives 15000.
                    refreshTimer.Interval = 1000 * refreshInterval_Sec
                End If
            End If

            'reset the controls back to any invalid entries or out of range entries.
            ReadPropertiesFromJobServer()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub StopButton_Click(sender As Object, e As EventArgs) Handles StopButton.Click
        Try
            ' Asks only while jobs are executing; answering No returns and leaves the worker
            ' running.
            If (FUTURES.Core.FUTUREApplication.Server.NumRunningJobs > 0) Then
                If Not EvvezoTaskDialog.ShowYesNoPrompt(Me, $"Server queue worker is running with {FUTURES.Core.FUTUREApplication.Server.NumRunningJobs} jobs executing. Do you want to continue closing?", False, "Job Server Running", "Job Server Running", "", TaskDialogIcon.Warning) Then Return
            End If
            ' The status refresh that follows locks the settings again or frees them to match
            ' IsRunning.
            FUTURES.Core.FUTUREApplication.Server.StopWorker()
            UpdateServerStatus()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub StartButton_Click(sender As Object, e As EventArgs) Handles StartButton.Click
        Try
            ' Saves the dropbox address in the core settings before starting. This needs DropBoxDB
            ' to be set, which is also the condition for the Start button to be enabled.
            FUTURES.Core.FUTUREApplication.Instance.CoreSettings.ServerDropboxDBAddress = FUTURES.Core.FUTUREApplication.Server.DropBoxDB.Address
            FUTURES.Core.FUTUREApplication.Server.Start()

            UpdateServerStatus()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows IsRunning in the title, label, progress bar and indicator colour, then enables or
    ''' locks the controls to match.
    ''' </summary>
    Private Sub UpdateServerStatus()
        If FUTURES.Core.FUTUREApplication.Server.IsRunning Then
            Me.Text = $"Job Server ({FUTURES.Core.FUTUREApplication.Server.myID}) - Running"
            StatusLabel.Text = $"Running"
            StatusProgressBar.Style = ProgressBarStyle.Marquee
            StatusProgressBar.MarqueeAnimationSpeed = 10
            indicatorPanel.BackColor = Color.Green
        Else
            Me.Text = $"Job Server ({FUTURES.Core.FUTUREApplication.Server.myID}) - Stopped"
            StatusLabel.Text = $"Stopped"
            StatusProgressBar.Style = ProgressBarStyle.Blocks
            ' Empties the bar, since the Blocks style displays Value while Marquee does not.
            StatusProgressBar.Value = StatusProgressBar.Minimum
            indicatorPanel.BackColor = Color.Red
        End If

        UpdateControlsEnabledState(FUTURES.Core.FUTUREApplication.Server.IsRunning)
    End Sub
    Private ReadOnly Property AutoRefreshEnabled As Boolean
        Get
            Return If(refreshTimer.Enabled, True, False)
        End Get
    End Property

    ''' <summary>
    ''' The database and the server settings can only change while the server is stopped; Start also
    ''' needs a dropbox database.
    ''' </summary>
    Private Sub UpdateControlsEnabledState(isServerRunning As Boolean)
        'when processes are running, disable user interaction to prevent unintended consequences of changes
        DatabaseBrowseControl.Enabled = Not isServerRunning
        PollingIntervalTextBox.Enabled = Not isServerRunning
        MaxConcurrentJobsTextBox.Enabled = Not isServerRunning
        JobTimeoutTextBox.Enabled = Not isServerRunning
        StartButton.Enabled = Not isServerRunning And FUTURES.Core.FUTUREApplication.Server.DropBoxDB IsNot Nothing
        StopButton.Enabled = isServerRunning
    End Sub

    Private Sub ReadPropertiesFromJobServer()
        ' Empty when no dropbox is set. The case-insensitive compare avoids rewriting the text,
        ' and so raising EntryChanged, when only letter case differs.
        Dim dbAddress As String = If(FUTURES.Core.FUTUREApplication.Server.DropBoxDB Is Nothing, String.Empty, FUTURES.Core.FUTUREApplication.Server.DropBoxDB.Address)
        If Not String.Equals(DatabaseBrowseControl.Text, dbAddress, StringComparison.OrdinalIgnoreCase) Then DatabaseBrowseControl.Text = dbAddress
        ' Filled from the server's TimeSpan values, so each box shows what the server stored
        ' rather than what was typed.
        PollingIntervalTextBox.Text = FUTURES.Core.FUTUREApplication.Server.PollingInterval.TotalSeconds.ToString
        MaxConcurrentJobsTextBox.Text = FUTURES.Core.FUTUREApplication.Server.MaxConcurrentJobs.ToString
        JobTimeoutTextBox.Text = FUTURES.Core.FUTUREApplication.Server.HeartbeatTimeout.TotalSeconds.ToString

        'when processes are running, disable user interaction to prevent unintended consequences of changes
        UpdateControlsEnabledState(FUTURES.Core.FUTUREApplication.Server.IsRunning)
    End Sub

    Private Sub EvvezoTabControlAdv1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EvvezoTabControlAdv1.SelectedIndexChanged
        Try
            'If the job entries tab is selected, refresh the job tables
            If EvvezoTabControlAdv1.SelectedTab Is JobDetailsTabPageAdv Then RefreshDBTables()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub RefreshButton_Click(sender As Object, e As EventArgs) Handles RefreshButton.Click
        Try
            RefreshDBTables()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub refreshTimer_Tick(sender As Object, e As EventArgs) Handles refreshTimer.Tick
        Try
            RefreshDBTables()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Order matters: UpdateJobsTable clears m_selectedJobID when that job is no longer listed, so
    ''' the two detail updates then empty their views.
    ''' </summary>
    Private Sub RefreshDBTables()
        'cache the selected row data from the JobsEvvezoDataGridView when clicked.
        'Then Update the Datagrid and then update all other jobs table
        UpdateJobsTable()
        UpdateJobCommandsForSelectedJobID(m_selectedJobID)
        UpdateMessagesAndLogForSelectedJobID(m_selectedJobID)
    End Sub
    Private Sub UpdateJobsTable()
        Try
            ' Rebinding and the reselect below both fire SelectionChanged; this flag keeps
            ' UpdateSelectedJobID from treating them as user choices.
            m_suppressSelectionChangedEvent = True
            JobsEvvezoDataGridView.SuspendLayout()

            'Try to keep the current selected row of the jobs table after a refresh
            If FUTURES.Core.FUTUREApplication.Server IsNot Nothing Then
                Dim dt As DataTable = FUTURES.Core.FUTUREApplication.Server.GetSummaryOfJobsOnServer()
                JobsEvvezoDataGridView.DataSource = dt
            Else
                m_selectedJobID = String.Empty
            End If

            ' Selects the previously chosen job again by ID in the new table; if it is gone the ID
            ' is cleared. An empty ID counts as success.
            If Not SelectRowByJobID(m_selectedJobID) Then m_selectedJobID = String.Empty

        Finally
            ' Runs in Finally so selection handling resumes even when fetching the summary throws;
            ' the exception still reaches the caller's Catch.
            m_suppressSelectionChangedEvent = False

            JobsEvvezoDataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            JobsEvvezoDataGridView.ResumeLayout()
        End Try
    End Sub
    ''' <summary>
    ''' Clears the selection, then scans the rows in order and selects the first whose JobID cell
    ''' equals the ID. Object.Equals matches only a String cell with identical characters, so an
    ''' Integer cell holding 5 never matches "5". Returns True for a blank ID and False when no row
    ''' matches.
    ''' </summary>
    Private Function SelectRowByJobID(jobIDToSelect As String) As Boolean

        'Clear any current selection first
        JobsEvvezoDataGridView.CurrentCell = Nothing
        JobsEvvezoDataGridView.ClearSelection()

        If String.IsNullOrWhiteSpace(jobIDToSelect) Then Return True
        For Each r As DataGridViewRow In JobsEvvezoDataGridView.Rows

            If Object.Equals(r.Cells("JobID").Value, jobIDToSelect) Then
                r.Selected = True
                ' Setting CurrentCell makes CurrentRow point at this row, which
                ' UpdateSelectedJobID reads.
                JobsEvvezoDataGridView.CurrentCell = r.Cells(0)
                Return True
            End If
        Next
        Return False
    End Function
    Private Sub UpdateJobCommandsForSelectedJobID(jobID As String)
        Try
            JobCommandsEvvezoDataGridView.SuspendLayout()
            ' A blank ID unbinds the grid instead of querying the server.
            If Not String.IsNullOrWhiteSpace(jobID) Then
                JobCommandsEvvezoDataGridView.DataSource = FUTURES.Core.FUTUREApplication.Server.GetJobCommandsByID(jobID)
            Else
                JobCommandsEvvezoDataGridView.DataSource = Nothing
            End If
        Finally
            JobCommandsEvvezoDataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            JobCommandsEvvezoDataGridView.ResumeLayout()
        End Try
    End Sub

    Private Sub UpdateMessagesAndLogForSelectedJobID(jobID As String)
        Try
            JobOutputLogEvvezoDataGridView.SuspendLayout()
            If Not String.IsNullOrWhiteSpace(jobID) Then
                ' The message text and the output log come from two separate server queries for
                ' the same job.
                JobMessagesTextBox.Text = FUTURES.Core.FUTUREApplication.Server.GetJobMessageByID(jobID)
                JobOutputLogEvvezoDataGridView.DataSource = FUTURES.Core.FUTUREApplication.Server.GetOutputLogByID(jobID)
            Else
                JobMessagesTextBox.Text = String.Empty
                JobOutputLogEvvezoDataGridView.DataSource = Nothing
            End If
        Finally
            JobOutputLogEvvezoDataGridView.AutoResizeColumns()
            JobOutputLogEvvezoDataGridView.ResumeLayout()
        End Try


    End Sub

    Private Sub AutoRefreshCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles AutoRefreshCheckBox.CheckedChanged
        Try
            ' The interval box is editable only while auto refresh is on.
            AutoRefreshTextBox.Enabled = AutoRefreshCheckBox.Checked

            If AutoRefreshCheckBox.Checked Then
                refreshTimer.Start()
            Else
                refreshTimer.Stop()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ' The timer is no component of the form, so it would go on refreshing the closed (disposed) form.
    Private Sub JobServerForm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        refreshTimer.Dispose()
    End Sub

    Private Sub JobsEvvezoDataGridView_SelectionChanged(sender As Object, e As EventArgs) Handles JobsEvvezoDataGridView.SelectionChanged
        Try
            ' Skips events raised while UpdateJobsTable rebinds the grid.
            If m_suppressSelectionChangedEvent Then Return
            UpdateSelectedJobID()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the JobID of the current row and reloads the detail views only when it differs by
    ''' ordinal compare from the stored ID, so repeated events on the same row cost no queries.
    ''' </summary>
    Private Sub UpdateSelectedJobID()
        Dim selectedID As String
        If JobsEvvezoDataGridView.CurrentRow IsNot Nothing Then
            selectedID = CStr(JobsEvvezoDataGridView.CurrentRow.Cells("JobID").Value)
        Else
            selectedID = String.Empty
        End If

        If Not String.Equals(m_selectedJobID, selectedID, StringComparison.Ordinal) Then
            m_selectedJobID = selectedID
            UpdateJobCommandsForSelectedJobID(m_selectedJobID)
            UpdateMessagesAndLogForSelectedJobID(m_selectedJobID)
        End If

    End Sub

    ''' <summary>
    ''' The following menu selection handlers will validate selected jobID.
    ''' The dropbox admin, or the user who submitted the job, can delete, cancel or reset the job status to 'Pending'
    ''' </summary>
    Private Sub DeleteJobToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteJobToolStripMenuItem.Click
        Try
            ' A blank ID or a missing dropbox returns quietly; a refused user gets a warning from
            ' the check itself.
            If Not AuthorizedToAlterJobID(m_selectedJobID) Then Return
            If EvvezoTaskDialog.ShowYesNoPrompt(Me, $"Are you sure you want to delete the entry for jobID: {m_selectedJobID}", False, "Confirm Delete?", "", "", Nothing) Then
                ' Single quotes are doubled, so an ID like a'b becomes 'a''b' inside the SQL
                ' literal.
                FUTURES.Core.FUTUREApplication.Server.DropBoxDB.Execute($"DELETE FROM Jobs WHERE JobID='{m_selectedJobID.Replace("'", "''")}'", True)
                RefreshDBTables()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CancelJobToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CancelJobToolStripMenuItem.Click
        Try
            If Not AuthorizedToAlterJobID(m_selectedJobID) Then Return
            If EvvezoTaskDialog.ShowYesNoPrompt(Me, $"Are you sure you want to cancel jobID: {m_selectedJobID}", False, "Confirm cancel request?", "", "", Nothing) Then
                ' Writes "Cancel" into the job's Status field; the refresh then shows the new
                ' status.
                FUTURES.Core.JobRecordSqlUpdaterV2.UpdateSingleField(FUTURES.Core.FUTUREApplication.Server.DropBoxDB, m_selectedJobID, "Status", "Cancel")
                RefreshDBTables()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ResetToJobToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResetToJobToolStripMenuItem.Click
        Try
            If Not AuthorizedToAlterJobID(m_selectedJobID) Then Return
            If EvvezoTaskDialog.ShowYesNoPrompt(Me, $"Are you sure you want to reset jobID: {m_selectedJobID}", False, "Confirm job reset?", "", "", Nothing) Then
                ' Writes "Pending" into the job's Status field.
                FUTURES.Core.JobRecordSqlUpdaterV2.UpdateSingleField(FUTURES.Core.FUTUREApplication.Server.DropBoxDB, m_selectedJobID, "Status", "Pending")
                RefreshDBTables()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Allows the change when the dropbox marks the user as administrator, or when the job's
    ''' submitter equals the current user name ignoring case.
    ''' </summary>
    Private Function AuthorizedToAlterJobID(JobIDToValidate As String) As Boolean
        If FUTURES.Core.FUTUREApplication.Server.DropBoxDB Is Nothing Then Return False
        If String.IsNullOrWhiteSpace(JobIDToValidate) Then Return False
        Dim Submitter As String = FUTURES.Core.FUTUREApplication.Server.GetJobSubmitterByID(JobIDToValidate)
        If FUTURES.Core.FUTUREApplication.Server.DropBoxDB.Administrator OrElse String.Equals(Submitter, FUTURES.Core.FUTUREApplication.Instance.UserName, StringComparison.OrdinalIgnoreCase) Then
            Return True
        Else
            EvvezoTaskDialog.ShowWarningMessage(Me, $"You do not have sufficient privileges to modify jobID  '{JobIDToValidate}'", "", "", "")
            Return False
        End If
    End Function

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStrip1.Opening

        Try
            ' Takes the ID from the grid's current row, so the menu items act on that row.
            UpdateSelectedJobID()

            ' Without a selected job all three actions are disabled.
            If String.IsNullOrWhiteSpace(m_selectedJobID) Then
                DeleteJobToolStripMenuItem.Enabled = False
                CancelJobToolStripMenuItem.Enabled = False
                ResetToJobToolStripMenuItem.Enabled = False
            Else
                DeleteJobToolStripMenuItem.Enabled = True
                CancelJobToolStripMenuItem.Enabled = True
                ResetToJobToolStripMenuItem.Enabled = True
            End If
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub
End Class
