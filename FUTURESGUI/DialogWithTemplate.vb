''' <summary>
''' Base for dialogs whose parameters can be saved to and loaded from XML templates. OK runs
''' PreProcess, MainProcess and PostProcess in order, stopping at the first one that returns False.
''' </summary>
Public Class DialogWithTemplate
    ''' <summary> The model which is stored or visualised </summary>
    Protected WithEvents dialogModel As IPropertiesToXML

    'Background worker options and status
    ''' <summary> When true a background worker will be created to perform main process asynchronously </summary>
    Protected IsBackgroundWorkerNeeded As Boolean = False
    ''' <summary> Background worker will support progress report </summary>
    Protected IsBackgroundProgressReportNeeded As Boolean = False
    ''' <summary> Allow background worker cancellation </summary>
    Protected IsBackgroundCancellationAllowed As Boolean = True
    ''' <summary> Background worker successful completion status </summary>
    Protected IsMainProcessSuccessful As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            ' Returning False here keeps the dialog open without running the main process.
            If Not PreProcess() Then Exit Sub

            'Perform main process, asynchronously or synchronously
            If IsBackgroundWorkerNeeded Then
                IsMainProcessSuccessful = False
                ' The Using block disposes the wait dialogue once it has closed.
                Using backgroundWaitDialogue = GetWaitDialogue()
                    backgroundWaitDialogue.ShowDialog()
                End Using
                ' ShowDialog returns only once the wait dialogue closes, so this flag holds what
                ' DoWork stored, or False if RunWorkerCompleted saw a cancellation.
                If Not IsMainProcessSuccessful Then Exit Sub
            Else
                If Not MainProcess() Then Exit Sub
            End If

            'Perform post-process
            If Not PostProcess() Then Exit Sub
            ' This is reached only when all three steps return True.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary> Handles a click on the LoadTemplate button, loading the template into the dialog </summary>
    Private Sub LoadTemplateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadTemplateButton.Click
        Try
            Dim filename As String = FileUtilities.ShowOpenFileDialog("Open XML File", "", frmMainV2.Instance.MyFutureUserSettings.GetMRU("XMLFiles"), True)
            If Not String.IsNullOrWhiteSpace(filename) Then
                ' This class does not assign dialogModel itself. A derived dialog must set it
                ' before the template buttons are used.
                dialogModel.ReadPropertiesFromXML(filename)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary> Handles a click on the SaveTemplate button, saving the template into an XML file </summary>
    Private Sub SaveTemplateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveTemplateButton.Click
        Try
            Dim filename As String = FileUtilities.ShowSaveFileDialog("Save to XML File", "", frmMainV2.Instance.MyFutureUserSettings.GetMRU("XMLFiles"), True)
            If Not String.IsNullOrWhiteSpace(filename) Then
                dialogModel.WritePropertiesToXML(filename)
                EvvezoTaskDialog.EvvezoMessageBox.Show($"Parameters successfully saved to {filename}")
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#Region "Synchronous process"

    ''' <summary> Pre-process, called upon OK being clicked, returning true will allow for main-process (and post process) to be executed </summary>
    Protected Overridable Function PreProcess() As Boolean
        Return True
    End Function

    ''' <summary> Main process, called upon OK being clicked (and pre-process returning true). True will allow for post-process to be executed. Must be overridden. </summary>
    Protected Overridable Function MainProcess() As Boolean
        ' Only the overload matching IsBackgroundWorkerNeeded is called, so only that one needs
        ' overriding.
        Throw New NotImplementedException("MainProcess must be overridden.")
    End Function

#End Region

#Region "Asychronous Process"

    ''' <summary> Main process, called upon OK being clicked (and pre-process returning true). True will allow for post-process to be executed. Must be overridden
    ''' when a background worker is needed. </summary>
    Protected Overridable Function MainProcess(ByRef worker As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs) As Boolean
        Throw New NotImplementedException("MainProcess must be overridden.")
    End Function

    ''' <summary> Post-process, called upon main process finishing </summary>
    Protected Overridable Function PostProcess() As Boolean
        Return True
    End Function

    ''' <summary> Handles any jobs that need to be done when the backgroundworker does its work </summary>
    Private Sub BackgroundWorkerForm_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Try
            Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
            ' This runs on the worker thread. MainProcess overrides must not touch controls
            ' directly and should report progress through the worker.
            IsMainProcessSuccessful = MainProcess(worker, e)
        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Protected Overridable Sub BackgroundWorkerForm_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)
        Try
            ' ProgressPercentage is on a 0 to 100 scale, and "p0" multiplies by 100 again. For
            ' example, 45 becomes 0.45 and shows as "45 %", with the exact format depending on
            ' culture.
            StatusLabel.Text = (CDbl(e.ProgressPercentage) / 100).ToString("p0")
        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary> Handles any jobs that need to be done on completion of the backgroundworker </summary>
    Private Sub BackgroundWorkerForm_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try
            If e.Cancelled Then
                StatusLabel.Text = "Operation cancelled"
                ' A cancelled run counts as failed even if MainProcess returned True, so the OK
                ' handler leaves the dialog open.
                IsMainProcessSuccessful = False
            Else
                StatusLabel.Text = "Operation complete"
            End If
        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary> Creates an instance of the background waiting dialogue </summary>
    Private Function GetWaitDialogue() As BackgroundWorkerForm
        Dim result As BackgroundWorkerForm
        If IsBackgroundProgressReportNeeded Then
            ' The progress handler is only passed when IsBackgroundProgressReportNeeded is set.
            ' Otherwise the two-handler constructor is used.
            result = New BackgroundWorkerForm(AddressOf BackgroundWorkerForm_DoWork, AddressOf BackgroundWorkerForm_ProgressChanged, AddressOf BackgroundWorkerForm_RunWorkerCompleted)
        Else
            result = New BackgroundWorkerForm(AddressOf BackgroundWorkerForm_DoWork, AddressOf BackgroundWorkerForm_RunWorkerCompleted)
        End If
        result.SupportsCancellation = IsBackgroundCancellationAllowed
        Return result
    End Function

#End Region


End Class
