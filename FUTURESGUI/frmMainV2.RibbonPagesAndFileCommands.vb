' Handles the main form's ribbon buttons, file commands and status-bar updates. Most buttons open
' a modal dialog inside a Using block and send any exception to ErrorsFromGUI, so no handler lets
' an error escape. Status and progress updates from a worker thread take a fixed path: the public
' method checks InvokeRequired, InvokeOnWorkerThread queues a thread-pool item,
' InvokeUsingModuleVariables runs the blocking Invoke, and the _ThreadUnsafe method clears the
' "already in queue" flag that the public method set. File commands open databases and models and
' keep the two MRU lists in step, adding an entry on success and removing it on failure. Option
' Compare Text makes the string comparisons in this file case-insensitive.
Option Compare Text

Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports FUTURES.Core
Imports FUTURES.Core.DatabaseSaveLocation
Imports FUTURES.Core.DevexpressEditors
Imports SpreadsheetGear
Imports SpreadsheetGear.Windows.Forms
Imports Syncfusion
Imports Syncfusion.DataSource.Extensions
Imports Syncfusion.SfSpreadsheet
Imports Syncfusion.Windows.Forms.Spreadsheet
Imports Syncfusion.Windows.Forms.Tools
Imports Syncfusion.XlsIO.Implementation


Partial Public Class frmMainV2
    Inherits RibbonForm

#Region "RibbonPages"

#Region "Home tab"

    ''' <summary>
    ''' Each dialog handler below follows one pattern: Using disposes the form once the modal
    ''' ShowDialog returns, and the Catch reports the error instead of letting it leave the event
    ''' handler.
    ''' </summary>
    Private Sub UsersAndAdminsToolStripButton_Click(sender As Object, e As EventArgs) Handles UsersAndAdminsToolStripButton.Click

        Try
            ' Passing Me makes the main form the dialog's owner, so the dialog stays modal over
            ' it.
            Using f As New frmUsersAndAdmins
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    Private Sub ProdDataFromDatabaseToolStripButton_Click(sender As Object, e As EventArgs) Handles ProdDataFromDatabaseToolStripButton.Click
        Try
            Using f As New LoadProductionTableFromDatabase
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    Private Sub ProdDataFromExcelToolStripButton_Click(sender As Object, e As EventArgs) Handles ProdDataFromExcelToolStripButton.Click
        Try
            Using f As New LoadProductionTableFromExcel
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    Private Sub ProdDataFromRSMToolStripButton_Click(sender As Object, e As EventArgs) Handles ProdDataFromRSMToolStripButton.Click
        Try
            Using f As New LoadRSMData
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub ImportVFPTableToolStripButton_Click(sender As Object, e As EventArgs) Handles ImportVFPTableToolStripButton.Click
        Try
            Using f As New LoadVFPTables
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub ImportImageToolStripButton_Click(sender As Object, e As EventArgs) Handles ImportImageToolStripButton.Click
        Try
            ' The constructor argument selects image files as the kind of item this import form
            ' handles.
            Using f As New ImportItemToDatabaseForm(ImportItemToDatabaseForm.ImportFileType.ImageFile)
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub OptionsToolStripButton_Click(sender As Object, e As EventArgs) Handles OptionsToolStripButton.Click
        Try
            ' ShowOptions has no handler of its own, so this Catch is what covers errors from the
            ' options dialog.
            ShowOptions()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Three controls share this handler, and the sender decides what the log shows.
    ''' </summary>
    Private Sub ViewSessionLogToolStripSplitButton_Click(sender As Object, e As EventArgs) Handles ViewSessionLogToolStripSplitButton.ButtonClick, SessionLogToolStripMenuItem.Click, LogOfCurrentCalculationRunToolStripMenuItem.Click

        Try
            Dim justCalcs As Boolean = False
            ' Only the calculation-run menu item asks for the calculation entries alone; the split
            ' button face and the session-log item read the full log.
            If sender Is LogOfCurrentCalculationRunToolStripMenuItem Then
                justCalcs = True
            End If
            Using f As New LogOfCurrentSession
                ' ReadLog runs before ShowDialog because ShowDialog blocks until the dialog
                ' closes, so the log must be loaded before it appears.
                f.ReadLog(justCalcs)
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub ExportProfilesToExcelToolStripButton_Click(sender As Object, e As EventArgs) Handles ExportProfilesToExcelToolStripButton.Click
        Try
            Using f As New ResampleDataAndResultsForm
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Public Sub SetPopUpItemsVisibility(Optional ByVal AddWell As Boolean = True, Optional ByVal AddNode As Boolean = True,
                                       Optional ByVal Copy As Boolean = True, Optional ByVal Paste As Boolean = True,
                                       Optional ByVal Delete As Boolean = True, Optional ByVal EditNode As Boolean = True,
                                       Optional ByVal EditRes As Boolean = True, Optional ByVal EditWells As Boolean = True,
                                       Optional ByVal EditChanges As Boolean = True, Optional ByVal EditNetwork As Boolean = True,
                                       Optional ByVal ViewPlot As Boolean = True)

    End Sub

    Private Sub RemoveUserLockToolStripButton_Click(sender As Object, e As EventArgs) Handles RemoveUserLockToolStripButton.Click
        Try
            Using f As New LockedRunsForm
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub ChangeDBItemNameToolStripButton_Click(sender As Object, e As EventArgs) Handles ChangeDBItemNameToolStripButton.Click
        Try

            ' The handler always throws, so clicking the button only ever shows this message
            ' through ErrorsFromGUI.
            Throw New ApplicationException("Renaming of items prohibited by database security rules")

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub RefreshAllDBConnectionsToolStripButton_Click(sender As Object, e As EventArgs) Handles RefreshAllDBConnectionsToolStripButton.Click
        Try
            ' When a DB is closed, connection will be disposed. This should work...
            ' Refreshes all database connections in existing dbr runs.
            FUTUREApplication.Instance.DisposeOfAllDatabasesInUse()

            ' The collection runs after the disposal so released connection objects can be
            ' reclaimed: all generations, Optimized mode (the runtime may decide a collection is
            ' not worthwhile), non-blocking and non-compacting.
            GC.Collect(GC.MaxGeneration, GCCollectionMode.Optimized, False, False)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Has no exception handling of its own; callers wrap it.
    ''' </summary>
    Private Sub ShowOptions()

        Using f As New frmOptions
            f.ShowDialog(Me)
        End Using

    End Sub

#End Region

#Region "Model tab"

    Private Sub UndoListToolStripButton_Click(sender As Object, e As EventArgs) Handles UndoListToolStripButton.Click

        Try
            Using f As New undo
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    Private Sub UndoToolStripButton_Click(sender As Object, e As EventArgs) Handles UndoToolStripButton.Click

        Try
            Dim m As FUTURES.Core.Model = GetActiveModel(False)
            ' If there is no model or no recorded edit, the handler returns without a message.
            If m Is Nothing OrElse m.UserEdits.Count = 0 Then
                Exit Sub
            End If

            With m
                ' The newest edit is the last element of UserEdits, so undo works from the most
                ' recent change.
                .UserEdits(.UserEdits.Count - 1).Undo()
                ' The event is raised only after Undo returns, so listeners refresh against the
                ' state after the undo.
                .RaiseUserActionCompletedEvent(Me)
            End With

            ' The log line is written only if the undo and the event completed; an exception skips
            ' it.
            LogEntry.WriteToLog("Changes undone", True, m, LogEntryTypes.Information)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    Private Sub RedoToolStripButton_Click(sender As Object, e As EventArgs) Handles RedoToolStripButton.Click
        Try
            EvvezoTaskDialog.EvvezoMessageBox.Show("Feature not yet implemented")
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


#End Region

#Region "View tab"

    Private Sub UpdateLicenseKeyToolStripButton_Click(sender As Object, e As EventArgs) Handles UpdateLicenseKeyToolStripButton.Click
        Try
            Using f As New EnterPinForm
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Two controls open the same chart selection form.
    ''' </summary>
    Private Sub ViewFPRChartToolStripButton_Click(sender As Object, e As EventArgs) Handles ViewFPRChartToolStripButton.Click, ViewFPRChartButton.Click
        Try
            'Silly that I need to diff between first time, vs each time thereafter
            If m_FPRSelectionForm Is Nothing Then
                m_FPRSelectionForm = New FPRSelectionForm
            End If
            m_FPRSelectionForm.ShowDialog(Me)
            ' Only a Cancel result disposes and clears the cached form, which makes the next click
            ' build a fresh one.
            If m_FPRSelectionForm.DialogResult = DialogResult.Cancel Then
                m_FPRSelectionForm.Dispose()
                m_FPRSelectionForm = Nothing
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try


    End Sub

    Private Sub ViewProfilesChartToolStripButton_Click(sender As Object, e As EventArgs) Handles ViewProfilesChartToolStripButton.Click, ViewForecastButton.Click

        Dim c As Cursor
        Try

            ' The wait cursor is set before the form opens, and the Finally block restores the
            ' default even if showing it fails.
            c = Cursors.WaitCursor
            SetMicePointers(c)

            ' The active model is passed as the preselection, with no preselected names.
            ShowForecastSelectionForm(GetActiveModel(True), Nothing)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            c = Cursors.Default
            SetMicePointers(c)
        End Try

    End Sub

    Friend Sub ShowForecastSelectionForm(Optional ByVal preselectedModel As Model = Nothing, Optional ByVal preselectedNames As SortedSet(Of String) = Nothing)

        ' A new form is built when none is cached or when names are given, and the old one is
        ' disposed first, so the names reach a form that has not yet loaded.
        If m_FrmProfileOnScreen Is Nothing Or preselectedNames IsNot Nothing Then
            If m_FrmProfileOnScreen IsNot Nothing Then m_FrmProfileOnScreen.Dispose()
            m_FrmProfileOnScreen = New frmProfileOnScreen
        End If
        With m_FrmProfileOnScreen
            ' Both properties are set before ShowDialog so they are in place when the form loads.
            .PreselectedModel = preselectedModel
            .NamesToBeSelectedAtFormLoad = preselectedNames
            .ShowDialog(Me)
        End With
        ' As with the chart selection form, only Cancel drops the cached instance.
        If m_FrmProfileOnScreen.DialogResult = DialogResult.Cancel Then
            m_FrmProfileOnScreen.Dispose()
            m_FrmProfileOnScreen = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Read-only access to the reporter fields, so code outside the form reports through them
    ''' instead of touching controls.
    ''' </summary>
    Friend ReadOnly Property ProgressReporter As IProgress(Of (Integer, String))
        Get
            Return m_ProgressReporter
        End Get
    End Property

    Friend ReadOnly Property ClientReporter As IProgress(Of String)
        Get
            Return m_ClientReporter
        End Get
    End Property

    Friend ReadOnly Property ServerReporter As IProgress(Of String)
        Get
            Return m_ServerReporter
        End Get
    End Property

    Private Sub UpdateProgressBar(update As (Progress As Integer, text As String))
        Try

            ' Reports that arrive while the form is closing or disposed are dropped, so they never
            ' touch destroyed controls.
            If IsClosing Or Me.IsDisposed Then
                Exit Sub
            End If
            ' When called off the UI thread, the method re-enters itself through a blocking Invoke
            ' with the same tuple, and the second call takes the Else branch on the UI thread.
            If Me.InvokeRequired Then
                Dim d As Action = Sub() UpdateProgressBar(update)
                Me.Invoke(d)
            Else
                ' Values from 1 to 100 are scaled onto the bar's own range. For example, with
                ' Minimum 0 and Maximum 200, a progress of 25 gives 0 + CInt(25 * 200 / 100) = 50.
                ' A value of 0, a negative value or one above 100 hides the bar and shows only the
                ' text.
                If update.Progress > 0 AndAlso update.Progress <= 100 Then
                    'Ie between 1 and 100 is show progress bar, progress
                    Me.ToolStripProgressBar.Visible = True
                    'We inc the new value by 100 over the range of the ToolStripProgresBar
                    Me.ToolStripProgressBar.Value = Me.ToolStripProgressBar.Minimum + CInt(CDbl(update.Progress) * (Me.ToolStripProgressBar.Maximum - Me.ToolStripProgressBar.Minimum) / 100)
                    Me.ToolStripStatusLabel.Text = update.text
                Else
                    'Else just show tet, and remove progress
                    Me.ToolStripProgressBar.Visible = False
                    Me.ToolStripStatusLabel.Text = update.text
                End If
            End If

        Catch ex As Exception
            ' Any failure leaves the bar hidden and the label at "Ready".
            Me.ToolStripProgressBar.Visible = False
            Me.ToolStripStatusLabel.Text = "Ready"
        End Try
    End Sub

    Private Sub UpdateClientDropdown(message As String)

        Try
            ' The caption is set directly, and an exception blanks the status label instead of
            ' propagating.
            Me.ClientToolStripDropDownButton.Text = message
        Catch ex As Exception
            Me.ToolStripStatusLabel.Text = ""
        End Try

    End Sub

    Private Sub UpdateServerDropdown(message As String)

        Try
            Me.ServerToolStripDropDownButton.Text = message
        Catch ex As Exception
            Me.ToolStripStatusLabel.Text = ""
        End Try

    End Sub

    Private Sub UpdateStatusBarText_ThreadUnsafe(UpdateText As String)

        ' The flag is cleared first, so the next worker-thread call can queue another update.
        m_UpdateForStatusBarTextAlreadyInQueue = False
        Me.ToolStripStatusLabel.Text = UpdateText
        ' Refresh repaints at once, so the text appears even if the UI thread stays busy after
        ' this call.
        Me.StatusStripEx1.Refresh()

    End Sub

    Public Sub UpdateStatusBarText(UpdateText As String)

        If Me.InvokeRequired Then
            ' The Object array binds directly as the ParamArray of InvokeOnWorkerThread.
            Dim args(0) As Object
            args(0) = UpdateText
            ' While an update is queued, later worker-thread texts are dropped, not queued. If
            ' three calls arrive before the UI thread runs, only the first call's text is shown.
            If Not m_UpdateForStatusBarTextAlreadyInQueue Then
                m_UpdateForStatusBarTextAlreadyInQueue = True
                InvokeOnWorkerThread(DelegatetoUpdateStatusBarText, args)
            End If
        Else
            UpdateStatusBarText_ThreadUnsafe(UpdateText)
        End If

    End Sub

    Private Sub UpdateStatusStripProgressBar_ThreadUnsafe(ProgressFraction As Double, TextForToolTip As String)

        m_UpdateForStatusStripProgressBarAlreadyInQueue = False

        ' A fraction above 0.999999 counts as complete, so the bar hides and the label returns to
        ' "Ready".
        If ProgressFraction > 0.999999 Then
            With Me.ToolStripProgressBar
                .Visible = False
            End With
            Me.ToolStripStatusLabel.Text = "Ready"
        Else
            ' A negative fraction is clamped to 0, so the bar shows empty rather than getting a
            ' negative value.
            If ProgressFraction < 0 Then
                ProgressFraction = 0
            End If
            With Me.ToolStripProgressBar
                .Visible = True
                ' The fraction is mapped onto 0–100. CInt uses banker's rounding, so 0.425 gives
                ' 42.5, which rounds to 42.
                .Value = CInt(100 * ProgressFraction)
                .ToolTipText = TextForToolTip
            End With
            Me.ToolStripStatusLabel.Text = TextForToolTip
            Me.StatusStripEx1.Refresh()
        End If

    End Sub

    Public Sub UpdateStatusStripProgressBar(ProgressFraction As Double, TextForToolTip As String, OmitIfOtherUpdateAlreadyInQueue As Boolean)

        If Me.InvokeRequired Then
            Dim args(1) As Object
            args(0) = ProgressFraction
            args(1) = TextForToolTip
            ' Nothing is queued once the form is closing or disposed.
            If Not (IsClosing Or Me.IsDisposed) Then
                ' An update is skipped only if one is already queued, the caller allows skipping,
                ' and the fraction is below 1. For example, 0.5 with skipping allowed is dropped
                ' while another update is pending, but 1.0 is always queued so the final hide of
                ' the bar is not lost.
                If Not (m_UpdateForStatusStripProgressBarAlreadyInQueue And OmitIfOtherUpdateAlreadyInQueue And ProgressFraction < 1) Then
                    m_UpdateForStatusStripProgressBarAlreadyInQueue = True
                    InvokeOnWorkerThread(DelegatetoUpdateStatusStripProgressBar, args)
                End If
            End If
        Else
            UpdateStatusStripProgressBar_ThreadUnsafe(ProgressFraction, TextForToolTip)
        End If

    End Sub

    ''' <summary>
    ''' Queues a pool thread, with the delegate and args as its state, to do the blocking Invoke,
    ''' so the worker thread that calls this does not wait for the UI thread. Callers pass an
    ''' Object() array, which VB binds directly as the ParamArray.
    ''' </summary>
    Private Sub InvokeOnWorkerThread(method As [Delegate], ParamArray args() As Object)

        ' The guard stops a pool item from being queued for a form that is already being torn
        ' down.
        If Me.IsDisposed Or Me.Disposing Then
            Exit Sub
        End If

        ' The delegate and its arguments travel together as one Object array in the work item's
        ' state, and InvokeUsingModuleVariables unpacks them.
        ThreadPool.QueueUserWorkItem(AddressOf InvokeUsingModuleVariables, New Object() {method, args})

    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread. It uses the delegate and args passed in as state when it was
    ''' queued.
    ''' </summary>
    Private Sub InvokeUsingModuleVariables(state As Object)

        Try
            ' The form may close between queueing and running, so the guard is repeated on the
            ' pool thread.
            If IsClosing Or Me.IsDisposed Or Me.Disposing Then
                Exit Sub
            End If
            Dim queued() As Object = DirectCast(state, Object())
            ' Invoke blocks this pool thread, not the worker thread, until the UI thread runs the
            ' delegate. Any exception, including one from the invoked method, is swallowed by the
            ' empty Catch.
            Me.Invoke(DirectCast(queued(0), [Delegate]), DirectCast(queued(1), Object()))
        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "Tools tab"

    Private Sub HelpAboutToolStripButton_Click(sender As Object, e As EventArgs) Handles HelpAboutToolStripButton.Click

        Try
            Using f As New frmAbout
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

#End Region

#End Region

#Region "File commands"

    Private Sub SaveActiveModel(IsNewDBNeeded As Boolean, IsNewNameNeeded As Boolean, Optional newDBAddress As String = "")

        ' The save path has no Try, so its exceptions go to the caller.
        Dim m As FUTURES.Core.Model = GetActiveModel(True)
        If m IsNot Nothing Then
            ' The order is: save first, then the database's GUI-update event, then ModelChanged,
            ' so listeners see the saved state.
            FileSaveFromGUI(m, IsNewDBNeeded, IsNewNameNeeded, newDBAddress)
            m.Database.RaiseGuiNeedsUpdatingEvent(Me)
            RaiseModelChanged(New FUTURESEventArgs(m))
        Else
            ' When there is no active model, only an information message is shown.
            EvvezoTaskDialog.ShowInformationMessage(Me, "There is no open Model to save.", "",
                                                My.Application.Info.ProductName, "")
        End If

    End Sub

    Private Function PromptForDBFileName(Optional ByVal defaultDBFileName As String = "") As String

        Using m_OpenFileDialog As New FutureOpenFileDialog
            With m_OpenFileDialog.OFD
                'Default filename
                .FileName = defaultDBFileName
                ' Set the dialog box title to 'Open database'
                .Title = "Open Database Explorer"
                ' A stored filter index is applied only when it is from 1 to 4; other values keep
                ' the dialog's default.
                Dim filterIndex As Integer = MyFutureUserSettings.FileOpenDialogFilterIndex
                If filterIndex > 0 And filterIndex < 5 Then .FilterIndex = filterIndex

                ' Show the open file dialog box
                .ShowDialog(Me)
                ' The default cursor is restored after the dialog closes.
                Dim c As Cursor = Cursors.Default
                SetMicePointers(c)
                ' The chosen filter index is stored only when FileName is not empty.
                If Len(.FileName) > 0 Then
                    'Need to save to register
                    MyFutureUserSettings.FileOpenDialogFilterIndex = .FilterIndex
                End If

                Return .FileName
            End With
        End Using

    End Function

    Private Sub OpenDatabase()

        Try

            Dim path As String = PromptForDBFileName("")
            ' An empty or whitespace path, as after cancelling, opens nothing.
            If Not String.IsNullOrWhiteSpace(path) Then
                OpenDBExplorer(path)
            End If

        Catch ex As Exception

            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    Private Sub OpendDBFromMRU(DBAddress As String) Handles m_MRUDatabases.OpenFile
        Try
            OpenDBExplorer(DBAddress)
        Catch ex As Exception
            ' If opening throws, the MRU entry is removed before the error is reported, so a bad
            ' address does not stay in the list.
            m_MRUDatabases.RemoveEntry(DBAddress)
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Friend Sub OpenDBExplorer(DBAddress As String)

        Dim e As Explorer = FindExplorerInMDI(DBAddress)
        ' A result of Nothing counts as failure: the user is warned and the address leaves the MRU
        ' list. On success, the address is added to the list and the explorer becomes the active
        ' docked control.
        If e Is Nothing Then
            EvvezoTaskDialog.EvvezoMessageBox.Show("'" & DBAddress & "' could not be opened.", "Open Database",
                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
            m_MRUDatabases.RemoveEntry(DBAddress)
        Else
            m_MRUDatabases.AddEntry(DBAddress)
            Me.ActiveDockedControl = e
        End If

    End Sub

    Friend Sub AddDBRunToMRU(dbRunToAdd As DatabaseRun)

        ' Updates both lists: models are keyed by long name plus database address, and the
        ' database address is added on its own. Any failure is ignored, so adding to the MRU never
        ' interrupts the caller.
        Try
            Dim DBAddress As String = dbRunToAdd.Database.Address
            m_MRUFutureModels.AddEntry(dbRunToAdd.LongName, DBAddress)
            m_MRUDatabases.AddEntry(DBAddress)
        Catch

        End Try

    End Sub

    Private Sub OpenDBRunFromMRU(runLongName As String, DBAddress As String) Handles m_MRUFutureModels.OpenFile
        Try
            OpenFutureModel(runLongName, DBAddress)
        Catch ex As Exception
            ' A failed open removes the name and address pair from the model MRU list.
            m_MRUFutureModels.RemoveEntry(runLongName, DBAddress)
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub OpenFutureModel(RunLongName As String, DBAddress As String)

        ' A missing file is caught here, before any database lookup, and its MRU entry is removed.
        If System.IO.File.Exists(DBAddress) Then
            Dim db As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DBAddress)
            ' If FutureDatabaseFromAddress returns Nothing, no message is shown and the MRU entry
            ' stays.
            If db IsNot Nothing Then
                Dim DBRunToOpen As DatabaseRun = db.DatabaseRunFromLongName(RunLongName)
                If DBRunToOpen IsNot Nothing Then
                    FuturesAppInGUI.OpenDBrun(DBRunToOpen)
                Else
                    EvvezoTaskDialog.EvvezoMessageBox.Show("The Model '" & RunLongName & "' could not be opened.", "Open Model",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    m_MRUFutureModels.RemoveEntry(RunLongName, DBAddress)
                End If
            End If
        Else
            EvvezoTaskDialog.EvvezoMessageBox.Show("The file '" & DBAddress & "' was not found.", "Open Model",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            m_MRUFutureModels.RemoveEntry(RunLongName, DBAddress)
        End If

    End Sub

    Friend Sub OpenDatabaseRun(dbRunToOpen As DatabaseRun, IsDBRunReadOnly As Boolean,
                               Optional newName As String = "", Optional newFolderID As String = "")

    End Sub

    Friend Sub OpenDBPipeline(DBPipelineToOpen As DatabasePipeline)

        ' Each call builds a new viewer and docks it on the reports page.
        Dim dbPipelineViewer As New DBPipelineViewer(DBPipelineToOpen)
        dbPipelineViewer.ShowOnMainForm(ReportsDockPage)

    End Sub

    Friend Sub CloseDefaultSkeletonRun()

        'Closes the New Model, but only if still unedited...
        For Each f In ModelsDockPage.GetDockedControls
            Dim c As ModelMainGUIControl = TryCast(f, ModelMainGUIControl)
            If c IsNot Nothing Then
                If c.ModelRepresented.Database Is FUTUREApplication.Instance.DBForNewRuns Then
                    If c.ModelRepresented.ChangesMadeButNotSaved = False Then
                        CloseModel(c.ModelRepresented, False)
                        Exit For
                    End If
                End If
            End If
        Next

    End Sub

#Region "Reports"

    ''' <summary>
    ''' All report buttons and menu items share this handler; the sender sets the report type and
    ''' the fluid.
    ''' </summary>
    Private Sub ReservesReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GasReservesByFieldToolStripMenuItem.Click, GasReservesByReservoirToolStripMenuItem.Click, GasReservesByWellToolStripMenuItem.Click, GasReservesByWellButton.Click,
                                  OilReservesByFieldToolStripMenuItem.Click, OilReservesByReservoirToolStripMenuItem.Click,
                                  OilReservesByWellToolStripMenuItem.Click, OilReservesByWellButton.Click,
                                  PaymentsReportToolStripButton.Click, ImpactOfActivityReportToolStripButton.Click
        Try

            ' Clicks raised while the form is initialising are ignored.
            If m_Initialising Then
                Exit Sub
            End If

            Dim rptType As ReportViewer.ReportTypes
            Dim producedFluid As ReportViewer.DisplayFluids
            Dim dbrunForReport As DatabaseRun = Nothing
            ' All reserves reports use this title; only the payments and activity-impact reports
            ' replace it.
            Dim reportTitle As String = "Generating reserves report..."
            ' The active model's database run is used when there is one. Otherwise the user picks
            ' a database file and then a model in it, and any cancel or unmatched name ends the
            ' handler silently.
            If GetActiveModel(True) IsNot Nothing AndAlso GetActiveModel(True).DatabaseRunOpenedFrom(False) IsNot Nothing Then
                dbrunForReport = GetActiveModel(True).DatabaseRunOpenedFrom(False)
            Else
                Dim db As FUTUREDatabase = Nothing
                ' Both the wrapper and its inner OpenFileDialog are disposed when the block ends.
                Using wrapper As New FutureOpenFileDialog, ofd As OpenFileDialog = wrapper.OFD
                    ofd.Title = "Specify database"
                    If ofd.ShowDialog(Me) = DialogResult.OK Then
                        db = FUTUREApplication.Instance.FutureDatabaseFromAddress(ofd.FileName)
                    End If
                End Using
                If db Is Nothing Then
                    Exit Sub
                End If
                ' The ?. operator gives Nothing when the item dialog returns nothing, which the
                ' whitespace check then rejects.
                Dim ln As String = FileUtilities.ShowOpenDBItemDialog(db, FUTUREDatabase.RecentFolderTypes.OpenRun,
                                                                      EvvezoBrowser.TypesToOpen.Models, "", "", False)?.LongName
                If Not String.IsNullOrWhiteSpace(ln) Then
                    dbrunForReport = db.DatabaseRunFromLongName(ln)
                End If
                If dbrunForReport Is Nothing Then
                    Exit Sub
                End If
            End If

            ' The wait cursor is set only after the run is chosen, so it does not cover the
            ' dialogs.
            Dim c As Cursor = Cursors.WaitCursor
            SetMicePointers(c)

            ' The payments and activity-impact reports leave producedFluid at its enum default.
            ' The final Else covers both oil-by-well controls.
            If sender Is PaymentsReportToolStripButton Then
                rptType = ReportViewer.ReportTypes.Payments
                reportTitle = "Generating report of payments made..."
            ElseIf sender Is ImpactOfActivityReportToolStripButton Then
                rptType = ReportViewer.ReportTypes.ActivityImpacts
                reportTitle = "Generating report of initial impact of activities..."
            ElseIf sender Is OilReservesByReservoirToolStripMenuItem Then
                rptType = ReportViewer.ReportTypes.ByReservoir
                producedFluid = ReportViewer.DisplayFluids.Oil
            ElseIf sender Is GasReservesByReservoirToolStripMenuItem Then
                rptType = ReportViewer.ReportTypes.ByReservoir
                producedFluid = ReportViewer.DisplayFluids.Gas
            ElseIf sender Is OilReservesByFieldToolStripMenuItem Then
                rptType = ReportViewer.ReportTypes.ByField
                producedFluid = ReportViewer.DisplayFluids.Oil
            ElseIf sender Is GasReservesByFieldToolStripMenuItem Then
                rptType = ReportViewer.ReportTypes.ByField
                producedFluid = ReportViewer.DisplayFluids.Gas
            ElseIf sender Is GasReservesByWellToolStripMenuItem OrElse sender Is GasReservesByWellButton Then
                rptType = ReportViewer.ReportTypes.ByWell
                producedFluid = ReportViewer.DisplayFluids.Gas
            Else
                rptType = ReportViewer.ReportTypes.ByWell
                producedFluid = ReportViewer.DisplayFluids.Oil
            End If

            UpdateStatusBarText(reportTitle)

            Dim f As New ReportViewer(dbrunForReport, producedFluid, rptType)

            ' The viewer is built and docked only when its data is present; otherwise nothing is
            ' shown, but the cursor and status text are still reset.
            If f.IsDataPresent Then
                f.UpdateDisplayedReport()
                f.ShowOnMainForm(ReportsDockPage)
            End If

            c = Cursors.Default
            SetMicePointers(c)
            UpdateStatusBarText("Ready")

        Catch ex As Exception

            ' The error path also restores the cursor and status text, because the normal reset
            ' lines are skipped.
            SetMicePointers(Cursors.Default)
            UpdateStatusBarText("Ready")
            ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

#End Region

#End Region

#Region "Database Items and File Imports"

    Private Sub CreateFromExcelWellsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateFromExcelWellsToolStripMenuItem.Click
        Try
            ' Same dialog pattern as the Home tab handlers.
            Using f As New CreateWellsFromExcel
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
#End Region

End Class
