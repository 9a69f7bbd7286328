' Event handlers on the ribbon form that open earlier runs of a model, browse for and open
' database runs, and show the job dialog. Each handler catches its own exceptions and reports them
' through ErrorsFromGUI with True as the first argument. The four browse controls pass an empty
' string to BrowseForAndOpenDBRunsAsync, while the current-database menu item passes the text of
' its Tag. The file also declares delegate types for string, double-and-string and dialog-opening
' callbacks.
Option Explicit On

Imports System.Diagnostics.CodeAnalysis
Imports FUTURES.Core

Partial Public Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    Private Async Sub OpenPreviousVersionOfModelToolStripButton_Click(sender As Object, e As EventArgs) Handles OpenPreviousVersionOfModelToolStripButton.Click
        Try
            Dim currentRun As FUTURES.Core.DatabaseRun = Nothing
            Dim activeModel As FUTURES.Core.Model = GetActiveModel(True)

            ' With no active model ?. skips the call, so the dialog receives Nothing.
            currentRun = activeModel?.DatabaseRunOpenedFrom(False)
            ' The dialog is built around the active model's run, which may be Nothing, and the
            ' Using block disposes it after it closes.
            Using openPrevVerFrm As New OpenPreviousVersionForm(currentRun)
                If openPrevVerFrm.ShowDialog(Me) = DialogResult.OK Then
                    ' The wait cursor is set only after OK, but the Finally block resets the
                    ' cursor on every path, including Cancel and exceptions.
                    SetToWaitCursor()
                    ' Even after OK, nothing is opened unless the dialog exposes a run to restore.
                    If Not openPrevVerFrm.DBRunToRestore Is Nothing Then
                        FuturesAppInGUI.OpenDBrun(openPrevVerFrm.DBRunToRestore)
                    End If
                End If
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            SetToDefaultCursor()
        End Try
    End Sub

    <SuppressMessage("Microsoft.Globalization", "CA1306:SetLocaleForDataTypes")>
    Private Async Sub HomeBrowseForModelButton_Click(sender As Object, e As EventArgs) Handles BackstageHomeBrowseForModelButton.Click, BackstageBrowseForModelButton.Click, OpenModelBrowseToolStripMenuItem.Click, OpenModelButton.Click
        Try
            Await BrowseForAndOpenDBRunsAsync("")

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' The backstage view is closed whether the browse succeeds or fails.
            CloseBackStageIfOpen()
        End Try

    End Sub

    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Delegate Sub SubWithStringParam(StringParam As String)

    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Private Delegate Sub SubWithDoubleAndStringParam(DoubleParam As Double, StringParam As String)

    ''' <summary>
    ''' Its signature matches a ShowDialog call that takes an owner window and returns the dialog
    ''' result.
    ''' </summary>
    Private Delegate Function OpenForm(xForm As IWin32Window) As DialogResult

    Private Async Sub EditJobToolStripButton_Click(sender As Object, e As EventArgs) Handles EditJobToolStripButton.Click
        Try

            Using CreateJobForm As New CreateJobForm()
                ' The await completes before End Using disposes the form.
                Await CreateJobForm.ShowDialogAsync(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Delegate Sub ModelChangedEventHandler(e As FUTURESEventArgs)
    Private Async Sub OpenFromCurrentDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenFromCurrentDatabaseToolStripMenuItem.Click

        Try
            Dim mnuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            ' Nothing happens if the sender is not a menu item or carries no Tag.
            If Not mnuItem Is Nothing AndAlso Not mnuItem.Tag Is Nothing Then
                Await BrowseForAndOpenDBRunsAsync(mnuItem.Tag.ToString)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

End Class
