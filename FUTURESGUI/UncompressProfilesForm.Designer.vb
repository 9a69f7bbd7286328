<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UncompressProfilesForm
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UncompressProfilesForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.UncompressButton = New System.Windows.Forms.Button()
        Me.CancelButton_Renamed = New System.Windows.Forms.Button()
        Me.EntityListLabel = New System.Windows.Forms.Label()
        Me.RunNameLabel = New System.Windows.Forms.Label()
        Me.DatabaseLabel = New System.Windows.Forms.Label()
        Me.DataSourceGroupBox = New System.Windows.Forms.GroupBox()
        Me.DBItemBrowseControl = New FUTURES.GUI.EvvezoDropdownBrowseMRU()
        Me.DatabaseBrowseControl = New FUTURES.GUI.EvvezoDropdownBrowseMRU()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EvvezoFilteredSelectionEntities1 = New FUTURES.GUI.EvvezoFilteredSelectionEntities()
        Me.DataSourceGroupBox.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UncompressButton
        '
        Me.UncompressButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.UncompressButton.AutoSize = True
        Me.UncompressButton.Enabled = False
        Me.UncompressButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.UncompressButton.Location = New System.Drawing.Point(235, 475)
        Me.UncompressButton.Name = "UncompressButton"
        Me.UncompressButton.Size = New System.Drawing.Size(105, 24)
        Me.UncompressButton.TabIndex = 2
        Me.UncompressButton.Text = "Decompress"
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CancelButton_Renamed.AutoSize = True
        Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(346, 474)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(103, 25)
        Me.CancelButton_Renamed.TabIndex = 3
        Me.CancelButton_Renamed.Text = "Close"
        '
        'EntityListLabel
        '
        Me.EntityListLabel.Enabled = False
        Me.EntityListLabel.Location = New System.Drawing.Point(6, 75)
        Me.EntityListLabel.Name = "EntityListLabel"
        Me.EntityListLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EntityListLabel.Size = New System.Drawing.Size(101, 195)
        Me.EntityListLabel.TabIndex = 6
        Me.EntityListLabel.Text = "Entities to decompress" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Use 'Ctrl' and" & _
            " mouse for multiple selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "right-click for more options)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'RunNameLabel
        '
        Me.RunNameLabel.AutoSize = True
        Me.RunNameLabel.Enabled = False
        Me.RunNameLabel.Location = New System.Drawing.Point(6, 48)
        Me.RunNameLabel.Name = "RunNameLabel"
        Me.RunNameLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RunNameLabel.Size = New System.Drawing.Size(72, 15)
        Me.RunNameLabel.TabIndex = 3
        Me.RunNameLabel.Text = "Run/Spectre"
        '
        'DatabaseLabel
        '
        Me.DatabaseLabel.AutoSize = True
        Me.DatabaseLabel.Location = New System.Drawing.Point(6, 22)
        Me.DatabaseLabel.Name = "DatabaseLabel"
        Me.DatabaseLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DatabaseLabel.Size = New System.Drawing.Size(55, 15)
        Me.DatabaseLabel.TabIndex = 0
        Me.DatabaseLabel.Text = "Database"
        '
        'DataSourceGroupBox
        '
        Me.DataSourceGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataSourceGroupBox.Controls.Add(Me.EvvezoFilteredSelectionEntities1)
        Me.DataSourceGroupBox.Controls.Add(Me.DBItemBrowseControl)
        Me.DataSourceGroupBox.Controls.Add(Me.DatabaseBrowseControl)
        Me.DataSourceGroupBox.Controls.Add(Me.RunNameLabel)
        Me.DataSourceGroupBox.Controls.Add(Me.EntityListLabel)
        Me.DataSourceGroupBox.Controls.Add(Me.DatabaseLabel)
        Me.DataSourceGroupBox.Location = New System.Drawing.Point(12, 58)
        Me.DataSourceGroupBox.MinimumSize = New System.Drawing.Size(653, 166)
        Me.DataSourceGroupBox.Name = "DataSourceGroupBox"
        Me.DataSourceGroupBox.Size = New System.Drawing.Size(661, 410)
        Me.DataSourceGroupBox.TabIndex = 1
        Me.DataSourceGroupBox.TabStop = False
        Me.DataSourceGroupBox.Text = "Data for decompressing"
        '
        'DBItemBrowseControl
        '
        Me.DBItemBrowseControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DBItemBrowseControl.DBItemFilter = FUTURES.GUI.EvvezoBrowser.TypesToOpen.All
        Me.DBItemBrowseControl.DBRecentFolderType = FUTURES.Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        Me.DBItemBrowseControl.FileBrowserMode = FUTURES.Core.ftrBrowserMode.Open
        Me.DBItemBrowseControl.FileDialogTitle = "Open"
        Me.DBItemBrowseControl.Location = New System.Drawing.Point(126, 45)
        Me.DBItemBrowseControl.Name = "DBItemBrowseControl"
        Me.DBItemBrowseControl.Size = New System.Drawing.Size(524, 24)
        Me.DBItemBrowseControl.TabIndex = 10
        '
        'DatabaseBrowseControl
        '
        Me.DatabaseBrowseControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatabaseBrowseControl.DBItemFilter = FUTURES.GUI.EvvezoBrowser.TypesToOpen.All
        Me.DatabaseBrowseControl.DBRecentFolderType = FUTURES.Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        Me.DatabaseBrowseControl.FileBrowserMode = FUTURES.Core.ftrBrowserMode.Open
        Me.DatabaseBrowseControl.FileDialogTitle = "Open"
        Me.DatabaseBrowseControl.Location = New System.Drawing.Point(126, 19)
        Me.DatabaseBrowseControl.Name = "DatabaseBrowseControl"
        Me.DatabaseBrowseControl.Size = New System.Drawing.Size(524, 24)
        Me.DatabaseBrowseControl.TabIndex = 9
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(666, 46)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'EvvezoFilteredSelectionEntities1
        '
        Me.EvvezoFilteredSelectionEntities1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.EvvezoFilteredSelectionEntities1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EvvezoFilteredSelectionEntities1.Location = New System.Drawing.Point(126, 75)
        Me.EvvezoFilteredSelectionEntities1.Name = "EvvezoFilteredSelectionEntities1"
        Me.EvvezoFilteredSelectionEntities1.Size = New System.Drawing.Size(439, 329)
        Me.EvvezoFilteredSelectionEntities1.TabIndex = 11
        '
        'UncompressProfilesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(685, 511)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataSourceGroupBox)
        Me.Controls.Add(Me.UncompressButton)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(700, 330)
        Me.Name = "UncompressProfilesForm"
        Me.Text = "Save selected profiles in uncompressed format"
        Me.DataSourceGroupBox.ResumeLayout(False)
        Me.DataSourceGroupBox.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents UncompressButton As System.Windows.Forms.Button
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents EntityListLabel As System.Windows.Forms.Label
    Public WithEvents RunNameLabel As System.Windows.Forms.Label
    Public WithEvents DatabaseLabel As System.Windows.Forms.Label
    Friend WithEvents DataSourceGroupBox As System.Windows.Forms.GroupBox
    Public WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DBItemBrowseControl As FUTURES.GUI.EvvezoDropdownBrowseMRU
    Friend WithEvents DatabaseBrowseControl As FUTURES.GUI.EvvezoDropdownBrowseMRU
    Friend WithEvents EvvezoFilteredSelectionEntities1 As FUTURES.GUI.EvvezoFilteredSelectionEntities
End Class
