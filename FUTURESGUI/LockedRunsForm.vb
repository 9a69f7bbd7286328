' A modal dialog that lists model runs locked in the last three days in a chosen database, and
' lets the user clear the locks on the selected runs. On load, the database box is filled from the
' active database or from a fixed default path. Each change to that box, whether typed or set by
' browsing, reloads the list and stores the resolved database in m_DB. Each list item carries its
' run in Tag, which ok_Click uses to remove the lock before notifying the GUI and closing.
Option Strict On
Option Explicit On
Imports FUTURES.Core

Friend Class LockedRunsForm
	Inherits FutureBaseModalForm
    ''' <summary>
    ''' Holds the database resolved from the box's text by the last TextChanged. It is Nothing when
    ''' the address does not resolve, and then ok_Click skips the update notification.
    ''' </summary>
    Private m_DB As FutureDatabase

    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
    End Sub

    Private Sub browse1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles browse1.Click
        Try
            Dim c As Cursor = Cursors.WaitCursor
            SetMicePointers(c)
            Dim OFD As OpenFileDialog = New FutureOpenFileDialog().OFD
            ' The name is cleared so that a cancelled dialog leaves it empty, which the check
            ' below treats as no choice.
            OFD.FileName = ""
            OFD.Title = "Specify database"
            OFD.ShowDialog(frmMainV2.Instance)
            If Len(OFD.FileName) = 0 Then
                SetMicePointers(Cursors.Default)
                Return
            End If
            ' Setting the text fires DBBox_TextChanged, which reloads the run list for the new
            ' file.
            DBBox.Text = OFD.FileName
            OFD = Nothing
            SetMicePointers(Cursors.Default)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cancel.Click
        Try
            Me.Close()
        Catch ex As Exception
			ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DBBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DBBox.TextChanged
        Try
            Dim s As String = Trim(DBBox.Text)
            ' The list is cleared before resolving, so an address that does not resolve leaves an
            ' empty list rather than the previous database's runs.
            RunListView.Items.Clear()
            m_DB = FutureApplication.Instance.FutureDatabaseFromAddress(s)
            If m_DB Is Nothing Then Exit Sub
            Dim r As DatabaseRun
            ' The cutoff is the current time minus three days, so only runs whose lock time is
            ' later than that are read.
            Dim rec As FutureRecordSet = m_DB.OpenReadOnlyRecordSet("SELECT * FROM Runs WHERE DateTimeRunLocked > " + m_DB.FormatDateForSQL(Now().AddDays(-3)))
            Dim aString As String
            While rec.EOF = False
                r = m_DB.GetDatabaseRunFromRecordSet(rec)
                ' Non-model runs are read but not listed.
                If r.RunType = DatabaseRun.RunTypes.Model Then
                    aString = r.LongName
                    Dim lvi As ListViewItem = RunListView.Items.Add(aString, aString)
                    ' The run is kept in Tag so ok_Click can remove its lock without another
                    ' query.
                    lvi.Tag = r
                    lvi.SubItems.Add(r.NameOfUserLockingRun)
                    lvi.SubItems.Add(r.DateTimeRunLocked.ToFUTUREStoredDateAndTimeFormat)
                End If
                rec.MoveNext()
            End While

            RunListView.Columns(0).Width = 300
            RunListView.Columns(1).Width = 133
            RunListView.Columns(2).Width = 140
        Catch ex As Exception
			ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub LockedRunsForm_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Try
            ' The box is filled only when it is empty, so text set before Load is kept. The
            ' assignment triggers the list load.
            If DBBox.Text = "" Then
                If frmMainV2.Instance.GetActiveDatabase IsNot Nothing Then
                    DBBox.Text = frmMainV2.Instance.GetActiveDatabase.Address
                Else
                    DBBox.Text = "C:\Evvezo FUTURES database.ftrs"
                End If
            End If
        Catch ex As Exception
			ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub ok_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ok.Click
        Try
            Dim c As Cursor = Cursors.WaitCursor
            SetMicePointers(c)
            For Each lvi As ListViewItem In RunListView.Items
                If lvi.Selected = True Then
                    ' Only selected items are unlocked. Tag holds a DatabaseRun because only
                    ' DBBox_TextChanged adds items.
                    DirectCast(lvi.Tag, DatabaseRun).RemoveLock(False)
                End If
            Next
            If m_DB IsNot Nothing Then m_DB.RaiseGuiNeedsUpdatingEvent(Me)
            Me.Close()
            SetMicePointers(Cursors.Default)
        Catch ex As Exception
			ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
