Partial Friend Class RunNameConflictForm
#Region "Windows Form Designer generated code "
	Inherits FutureBaseModalForm
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
                components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents newNameBox As System.Windows.Forms.TextBox
    Public WithEvents RenameOption As System.Windows.Forms.RadioButton
    Public WithEvents ReplaceOption As System.Windows.Forms.RadioButton
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RunNameConflictForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.newNameBox = New System.Windows.Forms.TextBox()
        Me.RenameOption = New System.Windows.Forms.RadioButton()
        Me.ReplaceOption = New System.Windows.Forms.RadioButton()
        Me.CancelButton_Renamed = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'newNameBox
        '
        Me.newNameBox.AcceptsReturn = True
        Me.newNameBox.Enabled = False
        Me.newNameBox.Location = New System.Drawing.Point(64, 232)
        Me.newNameBox.MaxLength = 0
        Me.newNameBox.Name = "newNameBox"
        Me.newNameBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.newNameBox.Size = New System.Drawing.Size(241, 20)
        Me.newNameBox.TabIndex = 7
        '
        'RenameOption
        '
        Me.RenameOption.Location = New System.Drawing.Point(8, 192)
        Me.RenameOption.Name = "RenameOption"
        Me.RenameOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RenameOption.Size = New System.Drawing.Size(217, 34)
        Me.RenameOption.TabIndex = 5
        Me.RenameOption.TabStop = True
        Me.RenameOption.Text = "Change the name of the new run"
        '
        'ReplaceOption
        '
        Me.ReplaceOption.Checked = True
        Me.ReplaceOption.Location = New System.Drawing.Point(8, 129)
        Me.ReplaceOption.Name = "ReplaceOption"
        Me.ReplaceOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ReplaceOption.Size = New System.Drawing.Size(297, 57)
        Me.ReplaceOption.TabIndex = 4
        Me.ReplaceOption.TabStop = True
        Me.ReplaceOption.Text = "Replace the existing run"
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(168, 264)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(81, 25)
        Me.CancelButton_Renamed.TabIndex = 1
        Me.CancelButton_Renamed.Text = "Cancel"
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(64, 264)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(81, 25)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        '
        'Label3
        '
        Me.Label3.Enabled = False
        Me.Label3.Location = New System.Drawing.Point(8, 232)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(57, 39)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "New name"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 109)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(297, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Do you want to:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(297, 89)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "There is an existing run in the database with the name "
        '
        'RunNameConflictForm
        '
        Me.CancelButton = Me.CancelButton_Renamed
        Me.ClientSize = New System.Drawing.Size(312, 309)
        Me.Controls.Add(Me.newNameBox)
        Me.Controls.Add(Me.RenameOption)
        Me.Controls.Add(Me.ReplaceOption)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RunNameConflictForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Run name conflict"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
