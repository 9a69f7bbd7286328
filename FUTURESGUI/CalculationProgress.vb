Imports FUTURES.Core.Model.Other
Public Class CalculationProgress

    Private m_NumberOfCases As Integer
    Private m_ReportStepsPerCase As Integer
    Private m_Cases_X_ReportSteps As Double
    Private m_CaseReportStepsStarted As Double = 0.0
    Private m_TimeAtStartOfFirstReportStep As DateTime
    Private WithEvents m_MultiScenarioRunBeingCalculated As Core.Model

    Public TimeRemainingAtMostRecentReportStepEvent As TimeSpan

    Private timeOfLastUpdate As DateTime

    ' CancellationSource used by CancelButton_Click() in calculation form to signal Stop
    Public Property CancellationSource As System.Threading.CancellationTokenSource

    Public Sub New(MsRunBeingCalculated As Core.Model)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Apply OS font before anything else (see FormTools.vb)
        FormTools.ApplyOSFont(Me)
        ' Add any initialization after the InitializeComponent() call.
        m_MultiScenarioRunBeingCalculated = MsRunBeingCalculated
    End Sub

    Private Sub Initialize()
        If Not m_MultiScenarioRunBeingCalculated Is Nothing Then
            With m_MultiScenarioRunBeingCalculated
                m_NumberOfCases = .NumberOfEnabledCalculationCases
                m_ReportStepsPerCase = .TimeSteps.NumberOfPrimarySteps
                m_Cases_X_ReportSteps = m_NumberOfCases * m_ReportStepsPerCase
                'start timer for updating guess of remaining calculation time
                m_TimeAtStartOfFirstReportStep = Now
            End With
        End If

    End Sub

    Private Sub CalculationProgress_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            m_MultiScenarioRunBeingCalculated = Nothing
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub cancelBtn_Click(sender As Object, e As EventArgs) Handles cancelBtn.Click
        Try
            If CancellationSource IsNot Nothing Then CancellationSource.Cancel()
            'FUTURES calculator will handle the .Cancel() after seeing the .IsCancellationRequested
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Try
                ' The window closes whether or not the cancel request succeeded.
                Me.Close()
            Catch
                ' swallow ALL errors to avoid crash with UI in illegal state
            End Try
        End Try

    End Sub

    Public Sub UpdateStatus(update As (Integer, String))
        If Not IsDisposed Then
            ' ProgressBar.Value throws outside Minimum to Maximum, so percent is clamped to 0 to
            ' 100.
            If update.Item1 < 0 Then update.Item1 = 0
            If update.Item1 > 100 Then update.Item1 = 100

            ' Maps percent onto the bar range; e.g. 37 on 0 to 1000 gives 370.
            ProgressBar1.Value = ProgressBar1.Minimum + CInt(CDbl(update.Item1) * CDbl(ProgressBar1.Maximum - ProgressBar1.Minimum) / 100)
            lblMessage.Text = update.Item2
        End If

    End Sub

    Public Sub UpdateCalcProgress(message As String)
        If Not IsDisposed Then
            ' The first call sets the totals and starts the clock, so elapsed time counts from the
            ' first report step.
            If m_CaseReportStepsStarted < 1 Then Call Initialize()
            m_CaseReportStepsStarted += 1
            'Update progress bar no faster than once per second.  Reduces cross-thread UI calls
            If (Now - timeOfLastUpdate).TotalSeconds <= 1.0 Then Exit Sub

            timeOfLastUpdate = Now

            ' When Initialize found no model, the total stays 0, so frac is Infinity and the next
            ' line clamps it to 0.99.
            Dim frac = m_CaseReportStepsStarted / m_Cases_X_ReportSteps
            ' Capping below 1 keeps the bar short of full until the run ends and leaves
            ' remainingFrac above zero.
            If frac >= 1.0 Then frac = 0.99
            ProgressBar1.Value = CInt(frac * (ProgressBar1.Maximum - ProgressBar1.Minimum)) + ProgressBar1.Minimum
            If m_CaseReportStepsStarted < m_Cases_X_ReportSteps Then
                lblMessage.Text = String.Format("Report Step {0} of {1} {2}", m_CaseReportStepsStarted,
                                            m_Cases_X_ReportSteps, message)
            Else
                lblMessage.Text = "Finalizing calculations"
            End If


            'update lblMessage to show the % completed and update time remaining surmise
            If frac > 0.05 And m_CaseReportStepsStarted > 2 * m_NumberOfCases Then
                Dim remainingFrac = 1.0 - frac
                Dim timeRunning = Now - m_TimeAtStartOfFirstReportStep
                ' Remaining time scales elapsed time by remaining over done work; e.g. frac 0.25
                ' after 10 minutes gives 10 × 0.75 / 0.25 = 30 minutes.
                TimeRemainingAtMostRecentReportStepEvent = New TimeSpan(CLng(timeRunning.Ticks * remainingFrac / frac))

                lblMessage.Text += String.Format("{0} Time remaining = {1}", Environment.NewLine,
                                                 Core.FUTUREApplication.Instance.LongFormatTimeSpan(TimeRemainingAtMostRecentReportStepEvent))
            End If

        End If

    End Sub

End Class
