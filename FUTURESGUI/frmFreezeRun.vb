' Lets the user pick a database and a run, shows whether that run is frozen and endorsed, and then
' unfreezes, freezes or endorses it with the text in the comments box. Changing the database text
' resolves m_DB and clears the run box. Changing the run text looks the run up through m_DB,
' clears the options, enables only the options that fit the run's state and fills the status
' label. ok_Click looks the run up again, checks the privilege and asks for confirmation for each
' checked option, then calls the run's method. The database must be set before the run name,
' because run lookups go through m_DB.
Imports FUTURES.Core

Friend Class frmFreezeRun
    Inherits FutureBaseModalForm
    ''' <summary>
    ''' Holds the database resolved from DBBox; it is Nothing when that text cannot be resolved, so
    ''' lookups through it then raise errors.
    ''' </summary>
    Private m_DB As FUTURES.Core.FUTUREDatabase

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent so that the controls it restyles already exist.
        ApplyOSFont(Me)
    End Sub
    Private Sub browse1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles browse1.Click
        Try

            Dim Cursor As Cursor = Cursors.WaitCursor
            SetMicePointers(Cursor)

            Dim newDialog As FutureOpenFileDialog = New FutureOpenFileDialog
            Dim ofd As OpenFileDialog = newDialog.OFD
            ofd.FileName = ""
            ofd.Title = "Specify database"
            ofd.ShowDialog(frmMainV2.Instance)
            ' An empty file name means the dialog was dismissed, so DBBox is left as it was; the
            ' wait cursor set above must be reset before leaving.
            If Len(ofd.FileName) = 0 Then
                Cursor = Cursors.Default
                SetMicePointers(Cursor)
                Exit Sub
            End If
            ' Setting the text raises DBBox_TextChanged, which resolves m_DB for the chosen file.
            DBBox.Text = ofd.FileName
            ofd = Nothing
            Cursor = Cursors.Default
            SetMicePointers(Cursor)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cancel.Click
        On Error Resume Next

        Me.Close()
    End Sub

    Private Sub DBBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DBBox.TextChanged
        On Error Resume Next

        ' Clearing the run first means the run box never names a run from the previous database.
        Me.runTextBox.Text = ""

        ' Under On Error Resume Next a failed resolve on the next line is skipped, so clearing
        ' here leaves m_DB as Nothing rather than the old database.
        m_DB = Nothing
        m_DB = FUTURES.Core.FUTUREApplication.Instance.FutureDatabaseFromAddress(Me.DBBox.Text)
    End Sub

    ''' <summary>
    ''' Sets the database address before the run name so that m_DB is resolved when the run lookup
    ''' fires; a Nothing item leaves the form unchanged.
    ''' </summary>
    Public Sub Initialize(ByVal initialDBItem As DatabaseItem)
        If Not initialDBItem Is Nothing Then
            DBBox.Text = initialDBItem.Database.Address
            Dim initialDBrun As FUTURES.Core.DatabaseRun = TryCast(initialDBItem, FUTURES.Core.DatabaseRun)
            If initialDBrun IsNot Nothing Then
                Me.runTextBox.Text = initialDBrun.LongName
            Else
                ' The item belongs to a database but is not a run, so no run is preselected.
                Me.runTextBox.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Preselects only a database; the run box is left empty for the user to fill.
    ''' </summary>
    Public Sub Initialize(ByVal initialDatabase As FUTURES.Core.FUTUREDatabase)
        If Not initialDatabase Is Nothing Then
            DBBox.Text = initialDatabase.Address
            runTextBox.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' If m_DB is Nothing, the lookup below throws, and the Catch reports the error and closes the
    ''' form.
    ''' </summary>
    Private Sub ok_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ok.Click

        Dim mouse As Cursor

        Try

            'Check the selected run and get it from the database address
            Dim runItem As DatabaseRun = Me.m_DB.DatabaseRunFromLongName(Me.runTextBox.Text)
            ' The form stays open so the user can correct the run name.
            If runItem Is Nothing Then
                EvvezoMsgBox("Unable to find the run '" & Me.runTextBox.Text & "'", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Exit Sub
            End If

            'Check that the user has selected something to do
            If unfreezeOption.Checked = False And freezeOption.Checked = False And confirmOption.Checked = False Then
                ' Closing here treats the dialog as done even though nothing was changed.
                EvvezoMsgBox("The run status has not been changed. If you want to make a change, click on one of the options in the 'New status' box.", MsgBoxStyle.Information, "Run status unchanged")
                Me.Close()
                Exit Sub
            End If

            'OK, change the cursor
            mouse = Cursors.WaitCursor
            ' Every early exit below resets this cursor before returning.
            SetMicePointers(mouse)

            'Find out which option has been selected and then proceed accordingly
            If unfreezeOption.Checked Then
                ' Each checked option is handled in turn (unfreeze, freeze, endorse); a missing
                ' privilege or a No answer exits at once, skips the later blocks and keeps the
                ' form open.
                If Me.m_DB.Administrator = False Then
                    EvvezoMsgBox("You do not have administrator privileges and so cannot unfreeze the run.", MsgBoxStyle.Critical, "Evvezo FUTURES")
                    mouse = Cursors.Default
                    SetMicePointers(mouse)
                    Exit Sub
                End If
                If MsgBoxResult.Yes <> EvvezoMsgBox("Are you sure you want to unfreeze the run '" & Me.runTextBox.Text & "'?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Unfreezing a run") Then
                    mouse = Cursors.Default
                    SetMicePointers(mouse)
                    Exit Sub
                End If
                ' The comments box text is recorded with the status change.
                runItem.Unfreeze(Me.CommentsBox.Text)
            End If

            If freezeOption.Checked Then
                If Me.m_DB.Approver = False Then
                    EvvezoMsgBox("You do not have 'Approve' privileges and so cannot approve this run.", MsgBoxStyle.Critical, "Evvezo FUTURES")
                    mouse = Cursors.Default
                    SetMicePointers(mouse)
                    Exit Sub
                End If
                If MsgBoxResult.Yes <> EvvezoMsgBox("Are you sure you want to approve and freeze the run '" & Me.runTextBox.Text & "'?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Approving and freezing a run") Then
                    mouse = Cursors.Default
                    SetMicePointers(mouse)
                    Exit Sub
                End If
                runItem.Freeze(Me.CommentsBox.Text)
            End If

            If confirmOption.Checked Then
                If Me.m_DB.Endorser = False Then
                    EvvezoMsgBox("You do not have 'Endorse' privileges and so cannot endorse the approval of the run.", MsgBoxStyle.Critical, "Evvezo FUTURES")
                    mouse = Cursors.Default
                    SetMicePointers(mouse)
                    Exit Sub
                End If
                If MsgBoxResult.Yes <> EvvezoMsgBox("Are you sure you want to endorse the approval of the run '" & Me.runTextBox.Text & "'?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirming the approval of a run") Then
                    mouse = Cursors.Default
                    SetMicePointers(mouse)
                    Exit Sub
                End If
                runItem.ConfirmFreezing(Me.CommentsBox.Text)
            End If

            'switch the cursor back
            mouse = Cursors.Default
            SetMicePointers(mouse)

            'Close the form
            Me.Close()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            ' The form closes after any failure, including one thrown by Unfreeze, Freeze or
            ' ConfirmFreezing.
            Me.Close()
        End Try

    End Sub

    Private Sub runTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles runTextBox.TextChanged
        On Error Resume Next

        ' Clearing every option stops a choice made for the previous run from being applied to the
        ' new one.
        freezeOption.Checked = False
        unfreezeOption.Checked = False
        confirmOption.Checked = False

        ' With On Error Resume Next, a Nothing m_DB makes this lookup fail silently, d stays
        ' Nothing and the label reports the run as not found.
        Dim d As DatabaseRun = Me.m_DB.DatabaseRunFromLongName(Me.runTextBox.Text)

        If d Is Nothing Then
            Me.statusLabel.Text = "Run not found in database"
            Exit Sub
        End If

        ' Prefills the comments with the run's existing approval description.
        Me.CommentsBox.Text = d.DescriptionOfApproval

        ' An unfrozen run can only be frozen; unfreezing and endorsing stay disabled.
        If d.Frozen = False Then
            Me.freezeOption.Enabled = True
            Me.confirmOption.Enabled = False
            Me.unfreezeOption.Enabled = False
            Me.statusLabel.Text = "No approval or endorsement given. The run can be modified by any user with Write/Read permission."
        Else
            'Frozen
            Me.unfreezeOption.Enabled = True
            Me.freezeOption.Enabled = False
            Me.statusLabel.Text = "Approved by " & d.ApprovedAndFrozenBy & vbLf & "Date of approval - " & d.DateOfApproval
            ' Endorsement is offered only once per freeze; when the run is already endorsed, the
            ' endorser and date are appended to the status text instead.
            If d.ConfirmedFrozen = False Then
                Me.confirmOption.Enabled = True
            Else
                Me.confirmOption.Enabled = False
                Me.statusLabel.Text = Me.statusLabel.Text & vbLf & "Endorsed by " & d.ConfirmedBy & vbLf & "Date of endorsement - " & d.DateOfConfirmation
            End If
            Me.statusLabel.Text = Me.statusLabel.Text & vbLf & "The run cannot be modified, unless it is unfrozen first."
        End If
    End Sub

    Private Sub runBrowse_Click(sender As System.Object, e As System.EventArgs) Handles runBrowse.Click
        On Error Resume Next

        ' Opens the run browser for the database currently named in DBBox; any error it raises is
        ' ignored.
        ShowOpenRunDialog(runTextBox, Me.DBBox.Text, Core.FUTUREDatabase.RecentFolderTypes.OpenRun, EvvezoBrowser.TypesToOpen.Models, False)

    End Sub

End Class
