Partial Class LoadVFPTables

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
    Public WithEvents browseTextFileButton As System.Windows.Forms.Button
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents VFPFileNameTextBox As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents DatabaseBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents PipelineBrowseControl As EvvezoDropdownBrowseMRU
    Public WithEvents Label9 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.browseTextFileButton = New System.Windows.Forms.Button()
        Me.CancelButton_Renamed = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.VFPFileNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.DatabaseBrowseControl = New FUTURES.GUI.EvvezoDropdownBrowseMRU()
        Me.PipelineBrowseControl = New FUTURES.GUI.EvvezoDropdownBrowseMRU()
        Me.SuspendLayout()
        '
        'browseTextFileButton
        '
        Me.browseTextFileButton.AutoSize = True
        Me.browseTextFileButton.Location = New System.Drawing.Point(727, 12)
        Me.browseTextFileButton.Name = "browseTextFileButton"
        Me.browseTextFileButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.browseTextFileButton.Size = New System.Drawing.Size(75, 25)
        Me.browseTextFileButton.TabIndex = 8
        Me.browseTextFileButton.Text = "Browse..."
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CancelButton_Renamed.AutoSize = True
        Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(413, 197)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(98, 31)
        Me.CancelButton_Renamed.TabIndex = 5
        Me.CancelButton_Renamed.Text = "Close"
        '
        'OKButton
        '
        Me.OKButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OKButton.AutoSize = True
        Me.OKButton.Location = New System.Drawing.Point(310, 197)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(97, 31)
        Me.OKButton.TabIndex = 4
        Me.OKButton.Text = "Import"
        '
        'VFPFileNameTextBox
        '
        Me.VFPFileNameTextBox.AcceptsReturn = True
        Me.VFPFileNameTextBox.Location = New System.Drawing.Point(188, 14)
        Me.VFPFileNameTextBox.MaxLength = 0
        Me.VFPFileNameTextBox.Name = "VFPFileNameTextBox"
        Me.VFPFileNameTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.VFPFileNameTextBox.Size = New System.Drawing.Size(529, 23)
        Me.VFPFileNameTextBox.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 10)
        Me.Label8.MaximumSize = New System.Drawing.Size(130, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(110, 45)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Location of file(s) containing the VFP table(s)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 76)
        Me.Label7.MaximumSize = New System.Drawing.Size(130, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(130, 45)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Location of database in which the data will be stored"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 148)
        Me.Label9.MaximumSize = New System.Drawing.Size(130, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(129, 30)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Name for table(s) to be created in database"
        '
        'DatabaseBrowseControl
        '
        Me.DatabaseBrowseControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatabaseBrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        Me.DatabaseBrowseControl.DBRecentFolderType = FUTURES.Core.FUTUREDatabase.RecentFolderTypes.SavePipeline
        Me.DatabaseBrowseControl.FileBrowserMode = FUTURES.Core.ftrBrowserMode.Open
        Me.DatabaseBrowseControl.FileDialogTitle = "Open"
        Me.DatabaseBrowseControl.Location = New System.Drawing.Point(188, 79)
        Me.DatabaseBrowseControl.Name = "DatabaseBrowseControl"
        Me.DatabaseBrowseControl.Size = New System.Drawing.Size(614, 24)
        Me.DatabaseBrowseControl.TabIndex = 11
        '
        'PipelineBrowseControl
        '
        Me.PipelineBrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        Me.PipelineBrowseControl.DBRecentFolderType = FUTURES.Core.FUTUREDatabase.RecentFolderTypes.SavePipeline
        Me.PipelineBrowseControl.FileBrowserMode = FUTURES.Core.ftrBrowserMode.Open
        Me.PipelineBrowseControl.FileDialogTitle = "Open"
        Me.PipelineBrowseControl.Location = New System.Drawing.Point(188, 148)
        Me.PipelineBrowseControl.Name = "PipelineBrowseControl"
        Me.PipelineBrowseControl.Size = New System.Drawing.Size(614, 24)
        Me.PipelineBrowseControl.TabIndex = 12
        '
        'LoadVFPTables
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.CancelButton = Me.CancelButton_Renamed
        Me.ClientSize = New System.Drawing.Size(820, 245)
        Me.Controls.Add(Me.PipelineBrowseControl)
        Me.Controls.Add(Me.DatabaseBrowseControl)
        Me.Controls.Add(Me.browseTextFileButton)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.VFPFileNameTextBox)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label9)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.Name = "LoadVFPTables"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Load VFP Table to Database"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
