' Collects the final settings for a model run, saves the model, then calculates it either here or
' as a job on a remote server. The constructor requires a model and fills the database and name
' pickers from it. Load copies the model's description, dates and output option into the controls,
' and checks the historical data against the start date once per model. The OK click validates the
' input, writes the settings back, saves through the main window, then starts the calculation. The
' shared CalculateModelWithCancelGUIAsync runs the calculation on a background task while a
' cancellable progress dialog is shown, then reports how it ended.
Imports FUTURES.Core

Friend Class finalform

    ''' <summary>
    ''' The model being edited and calculated; set only by the model constructor and cleared when
    ''' the form closes.
    ''' </summary>
    Private WithEvents m_Run As Model
    ''' <summary>
    ''' Database resolved from the database picker's text; while it is Nothing the model is saved
    ''' with an empty database address and the model picker stays disabled.
    ''' </summary>
    Private targetDB As FUTUREDatabase

    ''' <summary>
    ''' Runs the designer constructor first so the browse controls exist before they are
    ''' initialised; a missing model throws at once.
    ''' </summary>
    Public Sub New(ByVal modelToCalculate As Model)
        MyClass.New()
        If modelToCalculate IsNot Nothing Then
            Me.m_Run = modelToCalculate
        Else
            Throw New FUTUREException("Model to calculate was not specified.")
        End If

        Me.DatabaseBrowseControl.Initialize("Databases", ftrBrowserMode.Open, "")
        Me.ModelBrowseControl.Initialize(ftrBrowserMode.SaveAs, "", FUTUREDatabase.RecentFolderTypes.SaveRun, EvvezoBrowser.TypesToOpen.All, False)
        ' A model already saved in a real database has its address and long name preset; a model
        ' still in the new-runs database leaves the name picker disabled until a database is
        ' chosen.
        If Me.m_Run.Database IsNot FUTUREApplication.Instance.DBForNewRuns Then
            DatabaseBrowseControl.Text = m_Run.Database.Address
            ModelBrowseControl.Text = m_Run.LongName
        Else
            Me.ModelBrowseControl.Enabled = False
        End If
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Apply the user selected font via a system call
        ApplyOSFont(Me)

    End Sub

    ''' <summary>
    ''' Builds a one-command Calculate job named after the run, submits it to the run's own
    ''' database, and begins monitoring it by the returned ID using the server heartbeat timeout.
    ''' </summary>
    Private Sub CreateAndSubmitCalculationJob()

        Dim calculationJob As New DelegatedJob
        Dim calculationCommand As New JobCommand()

        calculationJob.JobName = String.Format("Calculate {0}", Me.m_Run.Name)
        calculationJob.JobCommands.Add(calculationCommand)
        calculationCommand.CommandTask = JobTask.Calculate
        ' Only the run's long name is passed; the other four parameter slots are set to empty
        ' strings.
        calculationCommand.Parameters(0) = Me.m_Run.LongName
        calculationCommand.Parameters(1) = String.Empty
        calculationCommand.Parameters(2) = String.Empty
        calculationCommand.Parameters(3) = String.Empty
        calculationCommand.Parameters(4) = String.Empty

        Dim jobID As String = calculationJob.SubmitJob(Me.m_Run.Database)

        Me.m_Run.StartMonitoringSubmittedCalculationJob(jobID, FUTUREApplication.Server.HeartbeatTimeout, Nothing)

        EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, $"Job '{calculationJob.JobName}' was submitted with JobID: '{jobID}'", "", "", "")

    End Sub

    ''' <summary>
    ''' Drops the reference to the model so the closed form no longer holds it or receives its
    ''' events.
    ''' </summary>
    Private Sub finalform_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            m_Run = Nothing

        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub finalform_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            Me.final_description.Text = m_Run.Description
            Me.StartDateTimePicker.Value = m_Run.StartDate
            Me.EndDateTimePicker.Value = m_Run.EndDate
            ' A value matching none of the three cases leaves the radio buttons as the designer
            ' set them.
            Select Case m_Run.ForecastOutputOption
                Case Is = ForecastOutputOptions.ToDatabaseAndMemory
                    Me.ToDatabaseAndMemoryRadioButton.Checked = True
                Case Is = ForecastOutputOptions.OnlyToDatabase
                    Me.OnlyToDatabaseRadioButton.Checked = True
                Case Is = ForecastOutputOptions.OnlyToMemory
                    Me.OnlyToMemoryRadioButton.Checked = True
            End Select

            'If a historical spectre exists, this is the best check for
            'existence of well, reservoir and facility historicals.
            'Only do these check once per opening of the model, as the calculation involves reading all the historicals
            If Me.m_Run.HistoricalSpectre IsNot Nothing And Not Me.m_Run.HasHadComparisonCheckOnStartDateAndEndOfHistoricalData Then
                ' The scan reads every well's historical profile, so the wait cursor and status
                ' text cover it.
                Dim holdPointer As Cursor = Cursors.WaitCursor
                SetMicePointers(holdPointer)

                frmMainV2.Instance.UpdateStatusBarText("Reading well historicals")
                ' The flag is set before the scan, so if reading fails the check is not repeated
                ' on the next opening.
                Me.m_Run.HasHadComparisonCheckOnStartDateAndEndOfHistoricalData = True
                ' Starts at the minimum date, so a model with no wells leaves it there; it then
                ' lies far more than 366 days before the start date and neither prompt appears.
                Dim maxDateOfLastProduction As Date = Date.MinValue
                Dim startingTime As Date = Now()
                For Each aReservoir As Reservoir In Me.m_Run.Reservoirs
                    For Each aWellSegment As Well In aReservoir.WellSegments
                        Dim aWellProdProfile As DatabaseProductionProfile = aWellSegment.HistoricalProductionProfile
                        ' Keeps the latest last-production date over all well segments of all
                        ' reservoirs.
                        If aWellProdProfile.DateOfLastProductionOrInjectionData > maxDateOfLastProduction Then maxDateOfLastProduction = aWellProdProfile.DateOfLastProductionOrInjectionData
                        aWellProdProfile = Nothing
                    Next
                Next
                frmMainV2.Instance.UpdateStatusBarText("Ready")
                holdPointer = Cursors.Default
                SetMicePointers(holdPointer)

                ' Overlap case: history ends after the forecast start; accepting moves only the
                ' picker, and the model's start date changes when OK is pressed.
                If maxDateOfLastProduction > Me.m_Run.StartDate Then
                    If DialogResult.Yes = EvvezoTaskDialog.EvvezoMessageBox.Show("There is an overlap between the historical data and the Forecast period. Do you want to move the run start date from " & m_Run.StartDate & " forward to " & maxDateOfLastProduction & " (the end of the historical production data)?", "OVERLAP between forecast and historical data", MessageBoxButtons.YesNo, MessageBoxIcon.Question) Then
                        StartDateTimePicker.Value = maxDateOfLastProduction
                    End If
                Else : If maxDateOfLastProduction < Me.m_Run.StartDate And (Me.m_Run.StartDate - maxDateOfLastProduction).TotalDays < 366 Then
                        If DialogResult.Yes = EvvezoTaskDialog.EvvezoMessageBox.Show("There is a gap between the end of the historical data and the Forecast start date. Do you want to move the run start date from " & m_Run.StartDate & " back to " & maxDateOfLastProduction & " (the end of the historical production data)?", "GAP between forecast and historical data", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) Then
                            StartDateTimePicker.Value = maxDateOfLastProduction
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each change of the database text resolves it again; on failure the error is shown and the
    ''' model picker disabled, while targetDB keeps its previous value.
    ''' </summary>
    Private Sub DatabaseBrowseControl_EntryChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatabaseBrowseControl.EntryChanged

        Try
            Me.targetDB = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)
            SetControlEnabling()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.ModelBrowseControl.Enabled = False
        End Try


    End Sub

    ''' <summary>
    ''' Enables the model picker only once a database is known, and points it at that database.
    ''' </summary>
    Private Sub SetControlEnabling()
        If targetDB IsNot Nothing Then
            Me.ModelBrowseControl.Enabled = True
            Me.ModelBrowseControl.SetDatabase(targetDB)

            ' The remote option is offered only when the database reports at least one active job
            ' server; otherwise running here is selected and the remote choice is disabled.
            If targetDB.GetActiveJobServers().Count > 0 Then
                Me.RunOnServerRadioButton.Text = "Remote Server"
                Me.RunOnServerRadioButton.Enabled = True
            Else
                Me.RunOnServerRadioButton.Text = "Remote Server (none currently running)"
                Me.RunOnServerRadioButton.Enabled = False
                Me.RunOnThisComputerRadioButton.Checked = True
            End If

        Else
            Me.ModelBrowseControl.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Chooses message and buttons from the first true flag, checked in the order errors, problems,
    ''' minor problems. Any of the three makes it a Yes/No box offering the session log; a clean run
    ''' shows information only, so the log is never opened.
    ''' </summary>
    Private Shared Sub ShowCalculationSummary(ByVal calculatedModel As Model, ByVal starttime As Date)

        Dim msg As String
        Dim problemsOccurred As Boolean = False
        Dim style As MsgBoxStyle
        ' Elapsed time is measured from the given start time; the OK handler passes the model's
        ' date of last computation.
        Dim elapsedTime As TimeSpan = Now() - starttime
        Dim extraText As String = "The total time taken was " & FUTUREApplication.Instance.LongFormatTimeSpan(elapsedTime) & ". "
        If calculatedModel.ErrorEncounteredDuringCalculation Then
            msg = "Model calculations ended. Errors were encountered. " & extraText
            problemsOccurred = True
            style = MsgBoxStyle.YesNo Or MsgBoxStyle.Critical
        ElseIf calculatedModel.ProblemsEncounteredDuringCalculation Then
            msg = "Model calculations completed, but encountered problems (e.g. network solution problems that needed nodes to be shut-in, or problems with the allocation of incremental sales). " & extraText
            problemsOccurred = True
            style = MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question
        ElseIf calculatedModel.MinorProblemsEncounteredDuringCalculations Then
            msg = "Model calculations completed, with some minor network flow convergence problems. " & extraText
            problemsOccurred = True
            style = MsgBoxStyle.YesNo Or MsgBoxStyle.Information
        Else
            msg = "Model calculations completed. " & extraText
            style = MsgBoxStyle.Information
        End If

        'add details of the linear solver method used.
        Dim extraText2 As String = calculatedModel.LinearSolverToLongString & " linear solver was used. "
        ' The solver note is added only for runs over a minute; a 45-second run omits it.
        If elapsedTime.TotalSeconds > 60 Then msg &= Environment.NewLine & Environment.NewLine & extraText2

        If problemsOccurred Then msg &= Environment.NewLine & Environment.NewLine & "Details of the problems are given in the session log. " & Environment.NewLine &
            Environment.NewLine & "Do you want to view the session log now?"

        ' Yes can only be answered when a Yes/No style was chosen above.
        If EvvezoTaskDialog.EvvezoMsgBox(msg, style, "Evvezo FUTURES") = MsgBoxResult.Yes Then

            Using frm As New LogOfCurrentSession
                frm.ReadLog(False)
                frm.ShowDialog(frmMainV2.Instance)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Returns without calculating when the licence prompt is declined; a calculation error is
    ''' rethrown to the caller and no summary is shown.
    ''' </summary>
    Public Shared Async Function CalculateModelWithCancelGUIAsync(ByVal owner As Form, ByVal modelToCalculate As Model, ByVal starttime As Date, ByVal cts As Threading.CancellationTokenSource) As Task

        Dim cancelToken As Threading.CancellationToken = cts.Token
        Dim switchOffRestrictedCalculations As Boolean = False
        If modelToCalculate.IsProfessionalLicenseRestrictionNeeded Then
            Dim msg As String = "You are using a 'Professional' licence, which does not cover the use of pressure, risk and incremental sales calculations in Models with more than 25 wells, nodes, reservoirs etc, but your Model has some of these calculations set up. " & Environment.NewLine &
                   Environment.NewLine & "Do you want FUTURES to switch off these calculation settings and run the calculations? N.B. Clicking 'No' cancels the current calculations. "
            If Not EvvezoTaskDialog.ShowYesNoPrompt(frmMainV2.Instance, msg, True, "Proceed without pressure, risk, and incremental sales calculations?", "License restrictions", "", TaskDialogIcon.Warning) Then Return
            ' Passed to Calculate so the restricted settings are switched off for this run.
            switchOffRestrictedCalculations = True
        End If

        ' Giving the progress dialog the token source lets its Cancel request cancellation of the
        ' background calculation.
        Using jobProgress As New CalculationProgress(modelToCalculate) With {.CancellationSource = cts}

            ' Progress(Of T) captures the current synchronisation context when built here on the
            ' UI thread, so reports from the background task update the dialog on the UI thread.
            Dim progressTextFilter As IProgress(Of String) = New Progress(Of String)(Sub(s) jobProgress.UpdateCalcProgress(s))
            Dim progressStatusFilter As IProgress(Of ValueTuple(Of Integer, String)) = New Progress(Of ValueTuple(Of Integer, String))(Sub(t) jobProgress.UpdateStatus(t))
            ' Forwards each time-step message from the model to the progress text; the handler is
            ' removed in Finally so the model keeps no reference to this dialog.
            Dim reportTimeStep As Run.ReportTimeStepStartedEventHandler = Sub(sender, e) progressTextFilter.Report(e.Message)
            AddHandler modelToCalculate.ReportTimeStepStarted, reportTimeStep
            Try
                ' Calculate runs on a thread-pool task and receives the status reporter and the
                ' cancellation token.
                Dim calculationTask As Task(Of Boolean) = Task.Factory.StartNew(Function() modelToCalculate.Calculate(starttime, progressStatusFilter, switchOffRestrictedCalculations, cancelToken))
                Dim dialogTask As Task(Of DialogResult) = jobProgress.ShowDialogAsync(owner)
                ' Whichever finishes first wins. If the dialog closes first (its Cancel), the
                ' calculation is still waited for below.
                Dim finishedTask As Task = Await Task.WhenAny(calculationTask, dialogTask)
                ' When the calculation ends first the dialog is closed and its task awaited so
                ' ShowDialogAsync completes before the Using disposes it.
                If finishedTask Is calculationTask Then
                    jobProgress.Close()
                    Await dialogTask
                End If
                ' A cancelled calculation returns once it has stopped; a failed one throws its error
                ' here, to the caller, and no summary is shown.
                Await calculationTask

                ' Cancellation is judged from the token source, not from the Boolean Calculate
                ' returns.
                If cts.IsCancellationRequested Then
                    EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, "Calculation was cancelled.", "", "", "")
                Else
                    ShowCalculationSummary(modelToCalculate, starttime)
                End If
            Finally
                RemoveHandler modelToCalculate.ReportTimeStepStarted, reportTimeStep
            End Try
        End Using

    End Function

    '''<summary>Do the calculations on the time series 
    ''' results from a button push.</summary> 
    Private Async Sub final_ok_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles final_ok.Click
        ' Works in two phases: validate, copy the settings to the model and save it, where any
        ' failure closes the dialog; then calculate locally or submit to a server.
        Dim myCursor As Cursor
        ' The title is replaced while saving and restored in Finally whether the save succeeds or
        ' not.
        Dim holdStatus As String = Me.Text
        Dim entity As EntityInScenario

        Me.Text = "Saving model ..."
        Try

            ' Equal dates are rejected as well; the exception closes the form in the Catch below
            ' and is reported.
            If Me.EndDateTimePicker.Value <= Me.StartDateTimePicker.Value Then
                Throw New FUTUREException("The End Date must be later than the Start Date")
            End If
            Dim msg1 As String
            ' A reservoir is listed when one of its scenario entities has zero gas specific
            ' gravity and zero oil API at index 0; Exit For stops at the first such entity, so
            ' each reservoir appears at most once.
            If Me.m_Run.TrackOilAndGasComposition Then
                For Each res In Me.m_Run.Reservoirs
                    For Each entity In res.ScenarioEntities
                        Dim resprop As ReservoirProperties = DirectCast(entity, ReservoirProperties)
                        If resprop.GasComposition.SpecificGravity(0) = 0.0# And resprop.OilComposition.OilDensityAtSurface_API(0) = 0.0# Then
                            msg1 &= res.Name & vbCr
                            Exit For
                        End If
                    Next
                Next
                ' msg1 stays Nothing when nothing was flagged, and in Visual Basic Nothing
                ' compares equal to "", so no prompt appears.
                If msg1 <> "" Then
                    If EvvezoTaskDialog.EvvezoMsgBox("The following reservoirs (and possibly some others) appear to have no oil and gas composition data. Do you wish to continue with the calculations?" & vbCr & vbCr & msg1, MsgBoxStyle.YesNo, "Evvezo FUTURES") = MsgBoxResult.No Then
                        myCursor = Cursors.Default
                        SetMicePointers(myCursor)
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Me.Close()
                        Exit Sub
                    End If
                End If
            End If

            ' The form is disabled rather than hidden, so it stays the owner of any progress
            ' dialog shown later.
            Me.Enabled = False
            myCursor = Cursors.WaitCursor
            SetMicePointers(myCursor)

            Dim dbAddress As String = ""
            If Me.targetDB IsNot Nothing Then
                dbAddress = Me.targetDB.Address
                ' Folder and name are replaced only when a model name was typed; otherwise the run
                ' keeps its own.
                If Not String.IsNullOrWhiteSpace(Me.ModelBrowseControl.Text) Then
                    m_Run.Folder = Me.targetDB.DatabaseFolderFromLongNameOfItemWithin(Me.ModelBrowseControl.Text)
                    m_Run.Name = DatabaseItem.ShortNameFromLongNameString(Me.ModelBrowseControl.Text)
                End If
            End If

            m_Run.Description = Me.final_description.Text
            Me.m_Run.TimeSteps.StartDate = Me.StartDateTimePicker.Value
            Me.m_Run.TimeSteps.EndDate = Me.EndDateTimePicker.Value

            If Me.OnlyToMemoryRadioButton.Checked Then
                m_Run.ForecastOutputOption = ForecastOutputOptions.OnlyToMemory
            ElseIf Me.OnlyToDatabaseRadioButton.Checked Then
                m_Run.ForecastOutputOption = ForecastOutputOptions.OnlyToDatabase
            Else
                m_Run.ForecastOutputOption = ForecastOutputOptions.ToDatabaseAndMemory
            End If
            ' Raised after the dates and output option are written, so listeners see the new
            ' values.
            frmMainV2.Instance.RaiseModelChanged(New FUTURESEventArgs(Me.m_Run, "StartDate"))
            m_Run.RaiseUserActionCompletedEvent(Me) 'this line is needed to avoid a "pending save" appearing on the status bar when this screen is used
            ' A failed or declined save cancels the dialog and nothing is calculated.
            If Not frmMainV2.Instance.FileSaveFromGUI(Me.m_Run, False, False, dbAddress) Then
                myCursor = Cursors.Default
                SetMicePointers(myCursor)
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
                Exit Sub
            End If

        Catch ex As Exception
            ' The form is closed before the error is reported; Finally still restores the title.
            Me.Close()
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Exit Sub
        Finally
            Me.Text = holdStatus
        End Try

        ' Reached only after a successful save.
        Try
            myCursor = Cursors.WaitCursor
            SetMicePointers(myCursor)
            m_Run.ExecuteSpreadsheetExportsFlag = Me.SpreadsheetExportsCheckBox.Checked
            m_Run.IsReportingDiagnostics = Me.ReportDiagnosticsCheckBox.Checked

            ' The dialog stays shown (disabled) during the run and owns the progress dialog, so
            ' its ShowDialog ends only with the result set below. It is closed in Finally below.
            Dim dateOfLastComputation As Date = Me.m_Run.DateOfLastComputation
            ' Local runs get a fresh token source each time; remote runs return as soon as the job
            ' is submitted.
            If Me.RunOnThisComputerRadioButton.Checked Then
                Await CalculateModelWithCancelGUIAsync(Me, m_Run, dateOfLastComputation, New Threading.CancellationTokenSource)
            Else
                CreateAndSubmitCalculationJob()
            End If

            frmMainV2.Instance.UpdateStatusBarText("Ready")
            ' Set only if the run or submission raised no exception; a calculation error reaches
            ' the Catch and leaves Cancel.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            ' Exit Sub inside Catch still runs Finally, so the cursor is reset and the form
            ' closed.
            Exit Sub
        Finally
            ' A failure while resetting the cursor still closes the form.
            Try
                myCursor = Cursors.Default
                SetMicePointers(myCursor)
                Me.Close()
            Catch ex As Exception
                Me.Close()
            End Try

        End Try
    End Sub

End Class
