<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmFreezeRun
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CommentsBox As System.Windows.Forms.TextBox
    Public WithEvents unfreezeOption As System.Windows.Forms.RadioButton
    Public WithEvents confirmOption As System.Windows.Forms.RadioButton
    Public WithEvents freezeOption As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents browse1 As System.Windows.Forms.Button
    Public WithEvents DBBox As System.Windows.Forms.TextBox
    Public WithEvents cancel As System.Windows.Forms.Button
    Public WithEvents ok As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents statusLabel As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents runTextBox As System.Windows.Forms.TextBox
    Public WithEvents runBrowse As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container
        ToolTip1 = New ToolTip(components)
        CommentsBox = New TextBox
        Frame1 = New GroupBox
        unfreezeOption = New RadioButton
        confirmOption = New RadioButton
        freezeOption = New RadioButton
        browse1 = New Button
        DBBox = New TextBox
        cancel = New Button
        ok = New Button
        Label4 = New Label
        Label3 = New Label
        statusLabel = New Label
        Label2 = New Label
        Label1 = New Label
        runTextBox = New TextBox
        runBrowse = New Button
        Frame1.SuspendLayout()
        SuspendLayout()
        '
        'CommentsBox
        '
        CommentsBox.AcceptsReturn = True
        CommentsBox.Location = New Point(179, 316)
        CommentsBox.MaxLength = 0
        CommentsBox.Multiline = True
        CommentsBox.Name = "CommentsBox"
        CommentsBox.RightToLeft = RightToLeft.No
        CommentsBox.ScrollBars = ScrollBars.Vertical
        CommentsBox.Size = New Size(523, 116)
        CommentsBox.TabIndex = 10
        '
        'Frame1
        '
        Frame1.AutoSize = True
        Frame1.Controls.Add(unfreezeOption)
        Frame1.Controls.Add(confirmOption)
        Frame1.Controls.Add(freezeOption)
        Frame1.Location = New Point(10, 197)
        Frame1.Name = "Frame1"
        Frame1.RightToLeft = RightToLeft.No
        Frame1.Size = New Size(692, 113)
        Frame1.TabIndex = 8
        Frame1.TabStop = False
        Frame1.Text = "New status"
        '
        'unfreezeOption
        '
        unfreezeOption.AutoSize = True
        unfreezeOption.Location = New Point(6, 72)
        unfreezeOption.Name = "unfreezeOption"
        unfreezeOption.RightToLeft = RightToLeft.No
        unfreezeOption.Size = New Size(253, 19)
        unfreezeOption.TabIndex = 2
        unfreezeOption.TabStop = True
        unfreezeOption.Text = "Unfrozen (requires administrator privileges)"
        '
        'confirmOption
        '
        confirmOption.AutoSize = True
        confirmOption.Location = New Point(6, 47)
        confirmOption.Name = "confirmOption"
        confirmOption.RightToLeft = RightToLeft.No
        confirmOption.Size = New Size(191, 19)
        confirmOption.TabIndex = 1
        confirmOption.TabStop = True
        confirmOption.Text = "Approved, endorsed and frozen"
        '
        'freezeOption
        '
        freezeOption.AutoSize = True
        freezeOption.Location = New Point(6, 22)
        freezeOption.Name = "freezeOption"
        freezeOption.RightToLeft = RightToLeft.No
        freezeOption.Size = New Size(136, 19)
        freezeOption.TabIndex = 0
        freezeOption.TabStop = True
        freezeOption.Text = "Approved and frozen"
        '
        'browse1
        '
        browse1.AutoSize = True
        browse1.Location = New Point(624, 7)
        browse1.Name = "browse1"
        browse1.RightToLeft = RightToLeft.No
        browse1.Size = New Size(78, 31)
        browse1.TabIndex = 2
        browse1.TabStop = False
        browse1.Text = "Browse..."
        '
        'DBBox
        '
        DBBox.AcceptsReturn = True
        DBBox.Location = New Point(179, 10)
        DBBox.MaxLength = 0
        DBBox.Name = "DBBox"
        DBBox.RightToLeft = RightToLeft.No
        DBBox.Size = New Size(437, 23)
        DBBox.TabIndex = 1
        '
        'cancel
        '
        cancel.Anchor = AnchorStyles.Bottom
        cancel.DialogResult = DialogResult.Cancel
        cancel.Location = New Point(367, 443)
        cancel.Name = "cancel"
        cancel.RightToLeft = RightToLeft.No
        cancel.Size = New Size(97, 31)
        cancel.TabIndex = 12
        cancel.Text = "Cancel"
        '
        'ok
        '
        ok.Anchor = AnchorStyles.Bottom
        ok.Location = New Point(263, 443)
        ok.Name = "ok"
        ok.RightToLeft = RightToLeft.No
        ok.Size = New Size(98, 31)
        ok.TabIndex = 11
        ok.Text = "OK"
        '
        'Label4
        '
        Label4.Location = New Point(56, 319)
        Label4.Name = "Label4"
        Label4.RightToLeft = RightToLeft.No
        Label4.Size = New Size(117, 60)
        Label4.TabIndex = 9
        Label4.Text = "Comments and description of approval process"
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Location = New Point(69, 92)
        Label3.MaximumSize = New Size(140, 0)
        Label3.Name = "Label3"
        Label3.RightToLeft = RightToLeft.No
        Label3.Size = New Size(104, 45)
        Label3.TabIndex = 6
        Label3.Text = "Current status of selected Model or Spectre"
        '
        'statusLabel
        '
        statusLabel.Location = New Point(179, 92)
        statusLabel.Name = "statusLabel"
        statusLabel.RightToLeft = RightToLeft.No
        statusLabel.Size = New Size(437, 96)
        statusLabel.TabIndex = 7
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Location = New Point(42, 52)
        Label2.Name = "Label2"
        Label2.RightToLeft = RightToLeft.No
        Label2.Size = New Size(131, 15)
        Label2.TabIndex = 3
        Label2.Text = "Select Model or Spectre"
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.Location = New Point(56, 13)
        Label1.Name = "Label1"
        Label1.RightToLeft = RightToLeft.No
        Label1.Size = New Size(117, 15)
        Label1.TabIndex = 0
        Label1.Text = "Location of database"
        '
        'runTextBox
        '
        runTextBox.AcceptsReturn = True
        runTextBox.Location = New Point(179, 49)
        runTextBox.MaxLength = 0
        runTextBox.Name = "runTextBox"
        runTextBox.RightToLeft = RightToLeft.No
        runTextBox.Size = New Size(437, 23)
        runTextBox.TabIndex = 4
        '
        'runBrowse
        '
        runBrowse.AutoSize = True
        runBrowse.Location = New Point(624, 47)
        runBrowse.Name = "runBrowse"
        runBrowse.RightToLeft = RightToLeft.No
        runBrowse.Size = New Size(78, 31)
        runBrowse.TabIndex = 5
        runBrowse.TabStop = False
        runBrowse.Text = "Browse..."
        '
        'frmFreezeRun
        '
        AcceptButton = ok
        AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        CancelButton = cancel
        ClientSize = New Size(726, 486)
        Controls.Add(runBrowse)
        Controls.Add(runTextBox)
        Controls.Add(CommentsBox)
        Controls.Add(Frame1)
        Controls.Add(browse1)
        Controls.Add(DBBox)
        Controls.Add(cancel)
        Controls.Add(ok)
        Controls.Add(Label4)
        Controls.Add(Label3)
        Controls.Add(statusLabel)
        Controls.Add(Label2)
        Controls.Add(Label1)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Location = New Point(3, 29)
        MaximizeBox = False
        Name = "frmFreezeRun"
        RightToLeft = RightToLeft.No
        Text = "Approval, freezing and unfreezing of a Model or Spectre"
        Frame1.ResumeLayout(False)
        Frame1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()

    End Sub

End Class
