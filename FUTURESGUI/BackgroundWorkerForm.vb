Imports System.ComponentModel

''' <summary>
''' A small modal wait dialog that runs the given work on a background worker once it is shown,
''' shows its progress, and closes itself when the work has completed. When SupportsCancellation is
''' set, its Cancel button asks the worker to stop.
''' </summary>
Public Class BackgroundWorkerForm
    Inherits FutureBaseModalForm

    Private WithEvents Worker As New BackgroundWorker
    Private ReadOnly StatusLabel As New Label With {.Dock = DockStyle.Top, .Height = 30, .Text = "Please wait...", .TextAlign = ContentAlignment.MiddleCenter}
    Private ReadOnly Progress As New ProgressBar With {.Dock = DockStyle.Top, .Style = ProgressBarStyle.Marquee}
    Private WithEvents CancelWorkButton As New Button With {.Text = "Cancel", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .Location = New Point(221, 70)}
    Private ReadOnly m_Completed As RunWorkerCompletedEventHandler

    Public Sub New(doWork As DoWorkEventHandler, completed As RunWorkerCompletedEventHandler)
        m_Completed = completed
        AddHandler Worker.DoWork, doWork
        Text = "Working"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ControlBox = False
        ClientSize = New Size(304, 100)
        Controls.AddRange({CancelWorkButton, Progress, StatusLabel})
    End Sub

    ''' <summary> With a progress handler the bar shows the percentage the work reports. </summary>
    Public Sub New(doWork As DoWorkEventHandler, progressChanged As ProgressChangedEventHandler, completed As RunWorkerCompletedEventHandler)
        Me.New(doWork, completed)
        Worker.WorkerReportsProgress = True
        Progress.Style = ProgressBarStyle.Continuous
        AddHandler Worker.ProgressChanged, progressChanged
    End Sub

    Public Property SupportsCancellation As Boolean
        Get
            Return Worker.WorkerSupportsCancellation
        End Get
        Set(value As Boolean)
            Worker.WorkerSupportsCancellation = value
        End Set
    End Property

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        CancelWorkButton.Visible = SupportsCancellation
        Worker.RunWorkerAsync()
    End Sub

    Private Sub Worker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles Worker.ProgressChanged
        Progress.Value = Math.Max(0, Math.Min(100, e.ProgressPercentage))
    End Sub

    Private Sub Worker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles Worker.RunWorkerCompleted
        m_Completed(sender, e)
        Close()
    End Sub

    Private Sub CancelWorkButton_Click(sender As Object, e As EventArgs) Handles CancelWorkButton.Click
        Worker.CancelAsync()
        CancelWorkButton.Enabled = False
        StatusLabel.Text = "Cancelling..."
    End Sub

End Class
