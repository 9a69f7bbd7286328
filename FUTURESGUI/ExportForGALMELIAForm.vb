Imports FUTURES.Core

''' <summary>
''' Get information from user to export profiles for GALMELIA
''' </summary>
Partial Public Class ExportForGALMELIAForm
    Inherits FutureBaseModalForm

    Private m_FTRSModel As FUTURES.Core.Model
    Private m_FTRSDatabase As FUTUREDatabase
    Private m_GALMELIADatabase As FUTURES.Core.GalmeliaDatabase
    Private m_GALMELIAModel As FUTURES.Core.GalmeliaRun
    Private m_VersionID As Integer

    Private m_CancellationSource As Threading.CancellationTokenSource

    Public Sub New()

        InitializeComponent()

        ' Clears the designer's placeholder text.
        ToolStripStatusLabel1.Text = ""

        InitializeDataGridView()

        GALMELIADatabaseBrowseControl.Initialize("Databases", ftrBrowserMode.Open, "")

    End Sub



    ''' <summary>
    ''' Setup the data grid view with the parameters desired by the browse control.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeDataGridView()
        With ForecastMappingDGV
            .DoubleBuffered(True)
            ' Twelve rows: three case types times four output types. A row's index is case index *
            ' 4 + output index, so "2P Deliverability" sits in row 1 * 4 + 1 = 5.
            .RowCount = 3 * 4
            Dim casetype As String, outputtype As String
            For i As Integer = 0 To 2
                Select Case i
                    Case 0
                        casetype = "1P"
                    Case 1
                        casetype = "2P"
                    Case 2
                        casetype = "3P"
                End Select
                For j As Integer = 0 To 3
                    Select Case j
                        Case 0
                            outputtype = "Potential"
                        Case 1
                            outputtype = "Deliverability"
                        Case 2
                            outputtype = "Availability"
                        Case 3
                            outputtype = "Offtake"
                    End Select
                    ' Fill the column of output types
                    ForecastMappingDGV.Item(0, i * 4 + j).Value = $"{casetype} {outputtype}"
                Next
            Next
        End With

    End Sub

    ''' <summary>
    ''' If the address cannot be resolved, the error is shown and the previously chosen database is
    ''' kept.
    ''' </summary>
    Private Sub GALMELIADatabaseBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles GALMELIADatabaseBrowseControl.EntryChanged
        Try
            ' Get the database from the specified address
            m_GALMELIADatabase = FUTUREApplication.Instance.GalmeliaDatabaseFromAddress(GALMELIADatabaseBrowseControl.Text)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ExportForGALMELIA_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            m_FTRSModel = frmMainV2.Instance.GetActiveModel(True)
            If m_FTRSModel IsNot Nothing Then
                UpdateFormWithModelName()
                UpdateCaseNames()
            Else
                EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, "please select and open a FUTURES model first.", "", "", "To open a model, go to the File tab on the ribbon. Click on ""Open Model"", then click on ""Browse..."" at the bottom of the list.")
                ' Closing from Load ends the dialog before it is used without a model.
                Close()
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' sets the FUTURES model name to be the group box header
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateFormWithModelName()
        ' With no model this shows "FUTURES Model: " with an empty name.
        FuturesGroupBox.Text() = $"FUTURES Model: {m_FTRSModel?.Name}"

    End Sub

    ''' <summary>
    ''' Finds the current case names from the FTRSModel and assigns the case names to the column of case names in case the user wants to change which cases are forecasts
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateCaseNames()

        Dim CaseNames As List(Of String)

        ' Clear the case names and the output names
        For i As Integer = 0 To ForecastMappingDGV.RowCount - 1
            ' Clearing first keeps case names from an earlier model out of rows this model does
            ' not fill.
            ForecastMappingDGV.Item(1, i).Value = String.Empty
        Next

        ' Get the case names from the FTRSModel
        CaseNames = GetCaseNames(m_FTRSModel)

        ' Clear the case names and the output names
        CaseNameDGVComboBoxColumn.Items.Clear()

        ' Populate the items in the combo boxes with the cases
        CaseNameDGVComboBoxColumn.Items.AddRange(CaseNames.ToArray)

        If ForecastMappingDGV.RowCount > 0 Then
            ' Assign the cases to the column and output names column
            AssignForecasts(CaseNames)
        End If
    End Sub
    Private Function GetCaseNames(sourceModel As Model) As List(Of String)
        ' Create a new empty list
        Dim caseNames As New List(Of String)

        ' With no model the list stays empty, so the case combo boxes offer no choices.
        If sourceModel IsNot Nothing Then
            ' Fill the list with case names
            caseNames = (From c In sourceModel.ForecastDefinitions
                         Select c.Name()).ToList
        End If

        Return caseNames
    End Function

    ''' <summary>
    ''' Loop through each case and assign it to the input values of the DGV and the default input name value
    ''' </summary>
    ''' <param name="ForecastNames"></param>
    ''' <remarks></remarks>
    Private Sub AssignForecasts(ForecastNames As List(Of String))
        Dim casetype As String = Nothing
        ' Nothing assigned to an Integer gives 0, so these start at zero until set in the loop.
        Dim casetypenumber As Integer = Nothing
        Dim outputtypenumber As Integer = Nothing

        ' Case blocks are matched by the name containing "Low", "Mid" or "High", which fill the
        ' 1P, 2P and 3P rows. For example, "Offtake_High" lands in row 2 * 4 + 3 = 11, labelled
        ' "3P Offtake". Low is tested first, so a name containing both "Low" and "High" counts as
        ' Low.
        For Each forecast As String In ForecastNames
            ' Determine the case type
            If forecast.Contains("Low") Then
                ' Assign the case type name
                casetype = "Low"

                ' Set the case type number
                casetypenumber = 0

            ElseIf forecast.Contains("Mid") Then
                ' Assign the case type name
                casetype = "Mid"

                ' Set the case type to "Mid"
                casetypenumber = 1

            ElseIf forecast.Contains("High") Then
                ' Assign the case type name
                casetype = "High"

                ' Set the case type number to "High"
                casetypenumber = 2
            Else
                ' Set the case type name to nothing
                casetype = ""

                ' Set the forecast type number to nothing
                casetypenumber = -9999
            End If

            ' -9999 marks a name with no case type. Such names, and names that are not exactly
            ' "<Output>_<Case>", leave their row empty. If two forecasts share a name, the later
            ' one overwrites the earlier one in that row.
            If casetypenumber > -1 Then
                ' Determine the output type
                Select Case forecast
                    Case $"Potential_{casetype}"
                        outputtypenumber = 0
                    Case $"Deliverability_{casetype}"
                        outputtypenumber = 1
                    Case $"Availability_{casetype}"
                        outputtypenumber = 2
                    Case $"Offtake_{casetype}"
                        outputtypenumber = 3
                    Case Else
                        outputtypenumber = -9999
                End Select

                ' Only assign the forecast if the output type is valid
                If outputtypenumber > -1 Then
                    ForecastMappingDGV.Item(1, casetypenumber * 4 + outputtypenumber).Value = forecast
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Test if user entered a legal VersionID and if not tell the user.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub VersionIDTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles VersionIDTextBox.Validating
        Try
            If Integer.TryParse(VersionIDTextBox.Text, m_VersionID) Then
                ' Clean up what the user typed.
                VersionIDTextBox.Text = m_VersionID.ToString(Globalization.CultureInfo.CurrentCulture)
            Else
                EvvezoTaskDialog.ShowInformationMessage(Me, "Version ID must be an integer.", "", "", "")
                ' Cancelling keeps focus in the box until a valid integer is typed.
                e.Cancel = True
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Test whether the user has set up all of the data they need in order to perform the calculation.
    ''' Returns True if so, False otherwise.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsOkToProceed() As Boolean
        ' Every row needs a case name. The first blank row shows the warning and stops the check.
        For RowIndex As Integer = 0 To ForecastMappingDGV.RowCount - 1
            If String.IsNullOrWhiteSpace(CStr(ForecastMappingDGV.Item(1, RowIndex).Value)) Then
                EvvezoTaskDialog.ShowWarningMessage(frmMainV2.Instance, "Please configure the forecast case definitions before proceeding.", $"Model '{m_FTRSModel?.Name}' is not valid for export to GALMELIA", "", "")
                Return False
            End If
        Next

        Return True
    End Function


    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Try
            ' The calculation and the write both watch this token, so closing mid-run stops them.
            If m_CancellationSource IsNot Nothing Then
                m_CancellationSource.Cancel()
            End If

            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CreateAndSubmitWriteToGALMELIAJob(xGALMELIAModel As FUTURES.Core.GalmeliaRun)


        'set up the job to submit
        Dim xJob As New DelegatedJob
        Dim xCommand As New JobCommand

        'set up the job name 
        xJob.JobName = $"Calculate and Write To GALMELIA: {xGALMELIAModel.FuturesModel.Name}"

        'add our command to the job
        xJob.JobCommands.Add(xCommand)

        'set up our command
        xCommand.CommandTask = JobTask.WriteToGALMELIA

        ' Parameters are positional: model long name, version, database address, then two empty
        ' slots.
        xCommand.Parameters(0) = xGALMELIAModel.FuturesModel.LongName
        xCommand.Parameters(1) = xGALMELIAModel.VersionID.ToString()
        xCommand.Parameters(2) = xGALMELIAModel.GalmeliaDatabase.Address

        xCommand.Parameters(3) = String.Empty
        xCommand.Parameters(4) = String.Empty

        'submit our job to the universe...
        Dim JobIDSubmitted = xJob.SubmitJob(xGALMELIAModel.FuturesModel.Database)

        'tell the userwe are done
        EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, $"Job '{xJob.JobName}' was submitted with JobID: '{JobIDSubmitted}'", "", "", "")
    End Sub

    ''' <summary>
    ''' Both buttons share this handler, and the sender decides between a local run and a server
    ''' job.
    ''' </summary>
    Private Async Sub CalculateButton_Click(sender As Object, e As EventArgs) Handles CalculateButton.Click, SubmitToServerButton.Click
        Dim WasCalculateButton As Boolean
        Try
            CalculateButton.Enabled = False
            SetToWaitCursor()
            ' Resetting the flag means the error report after writing covers only this run.
            FUTUREApplication.Instance.ErrorEncounteredAndReportedOnlyToLog = False

            If Not IsOkToProceed() Then
                Exit Try
            End If

            ' The run is built before branching, so both paths use the same model, database and
            ' version.
            m_GALMELIAModel = New GalmeliaRun(m_FTRSModel, m_GALMELIADatabase, m_VersionID)
            WasCalculateButton = sender Is Me.CalculateButton

            If Not WasCalculateButton Then
                CreateAndSubmitWriteToGALMELIAJob(m_GALMELIAModel)
                ' Exit Try still runs Finally, which restores the cursor and re-enables the
                ' button. The server path skips the save and the local calculation.
                Exit Try
            End If

            ' The model must save before it is recalculated. If the save does not complete,
            ' nothing is deleted or written. Finally still runs on Exit Sub.
            If (WasCalculateButton) AndAlso (Not frmMainV2.Instance.FileSaveFromGUI(m_GALMELIAModel.FuturesModel, False, False, "")) Then
                Exit Sub
            End If

            ' A new source for each run, so a cancel from an earlier run does not stop this one.
            m_CancellationSource = New Threading.CancellationTokenSource
            ' Deleting this version's profiles starts before the calculation, and it is waited on
            ' below before any profiles are written.
            Dim DeleteJobList = m_GALMELIADatabase.DeleteProfilesFromGALMELIADatabase(m_VersionID)

            'force the model to rebuild all the variant sales
            Dim xGALMELIAModel = m_GALMELIAModel
            With xGALMELIAModel
                'tell the user we are always going to recalculate the cases
                ToolStripStatusLabel1.Text = "Calculating..."

                .FuturesModel.VariantSalesFlag = True

                ' calculate the models with the ability to cancel
                Await finalform.CalculateModelWithCancelGUIAsync(frmMainV2.Instance, .FuturesModel, Now(), m_CancellationSource)
            End With
            xGALMELIAModel = Nothing

            ' A user cancel ends here, before anything is written.
            If m_GALMELIAModel.FuturesModel.CalculationCancelledByUser Then
                Exit Try
            End If

            ToolStripStatusLabel1.Text = "Writing to GALMELIA..."
            ' Refresh so the new status text paints before the wait below blocks the UI thread.
            StatusStrip1.Refresh()

            SetToWaitCursor()

            m_GALMELIADatabase.EnsureListOfBackgroundDeletesCompleted(DeleteJobList, m_CancellationSource.Token)

            'await processing each case
            Await Threading.Tasks.Task.Run(Sub() m_GALMELIAModel.WriteProfilesToGALMELIADatabase(frmMainV2.Instance.ProgressReporter, m_CancellationSource.Token))

            'tell the user we are done
            frmMainV2.Instance.ProgressReporter.Report(New ValueTuple(Of Integer, String)(-1, "Ready"))

            ' The write task can return while its database writes are still finishing, so wait for
            ' them before verifying the count.
            m_GALMELIADatabase.EnsureBackgroundWriteCompleted(frmMainV2.Instance.ProgressReporter, m_CancellationSource.Token)

            ' After a cancel, neither the success message nor the count check is shown.
            If Not m_CancellationSource.IsCancellationRequested Then
                If m_GALMELIAModel.VerifyThatCorrectNumberOfRecordsAreInDatabase() Then
                    EvvezoTaskDialog.ShowInformationMessage(Me, "Completed writing to GALMELIA database.", "", "", "")
                    ' Logged errors are reported only after the record count matched.
                    FUTUREApplication.Instance.CheckAndReportErrorsIfAny("Errors encountered writing to GALMELIA database. ", FTR_MessageIcon.Critical)
                Else
                    EvvezoTaskDialog.ShowErrorMessage(Me, "Completed writing to GALMELIA database, but the number of records in the database does not match the number submitted. Please check the log for details.", "", "", "")
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            SetToDefaultCursor()

            CalculateButton.Enabled = True
            ToolStripStatusLabel1.Text = ""

        End Try
    End Sub

End Class
