Partial Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainV2))
        '
        'VideoTutorialsToolStripButton
        '
        Me.VideoTutorialsToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.VideoTutorialsToolStripButton.Name = "VideoTutorialsToolStripButton"
        Me.VideoTutorialsToolStripButton.Size = New System.Drawing.Size(171, 31)
        Me.VideoTutorialsToolStripButton.Text = "Video Tutorials"
        Me.VideoTutorialsToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TechnicalReferenceToolStripButton
        '
        Me.TechnicalReferenceToolStripButton.Image = CType(resources.GetObject("TechnicalReferenceToolStripButton.Image"), System.Drawing.Image)
        Me.TechnicalReferenceToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TechnicalReferenceToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.TechnicalReferenceToolStripButton.Name = "TechnicalReferenceToolStripButton"
        Me.TechnicalReferenceToolStripButton.Size = New System.Drawing.Size(203, 31)
        Me.TechnicalReferenceToolStripButton.Text = "Technical Reference"
        Me.TechnicalReferenceToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(17, 25)
        Me.ToolStripLabel6.Text = " "
        '
        'ToolStripEx19
        '
        Me.ToolStripEx19.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx19.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx19.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx19.Image = Nothing
        Me.ToolStripEx19.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx19.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpContentsToolStripButton, Me.HelpSearchToolStripButton, Me.ReleaseNotesToolStripButton})
        Me.ToolStripEx19.Location = New System.Drawing.Point(750, 2)
        Me.ToolStripEx19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx19.Name = "ToolStripEx19"
        Me.ToolStripEx19.Office12Mode = False
        Me.ToolStripEx19.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx19.ShowLauncher = False
        Me.ToolStripEx19.Size = New System.Drawing.Size(278, 133)
        Me.ToolStripEx19.TabIndex = 2
        Me.ToolStripEx19.Text = "Help"
        '
        'HelpContentsToolStripButton
        '
        Me.HelpContentsToolStripButton.Image = CType(resources.GetObject("HelpContentsToolStripButton.Image"), System.Drawing.Image)
        Me.HelpContentsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpContentsToolStripButton.Name = "HelpContentsToolStripButton"
        Me.HelpContentsToolStripButton.Size = New System.Drawing.Size(83, 108)
        Me.HelpContentsToolStripButton.Text = "Contents"
        Me.HelpContentsToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.HelpContentsToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'HelpSearchToolStripButton
        '
        Me.HelpSearchToolStripButton.Image = CType(resources.GetObject("HelpSearchToolStripButton.Image"), System.Drawing.Image)
        Me.HelpSearchToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpSearchToolStripButton.Name = "HelpSearchToolStripButton"
        Me.HelpSearchToolStripButton.Size = New System.Drawing.Size(65, 108)
        Me.HelpSearchToolStripButton.Text = "Search"
        Me.HelpSearchToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.HelpSearchToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ReleaseNotesToolStripButton
        '
        Me.ReleaseNotesToolStripButton.Image = CType(resources.GetObject("ReleaseNotesToolStripButton.Image"), System.Drawing.Image)
        Me.ReleaseNotesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReleaseNotesToolStripButton.Name = "ReleaseNotesToolStripButton"
        Me.ReleaseNotesToolStripButton.Size = New System.Drawing.Size(121, 108)
        Me.ReleaseNotesToolStripButton.Text = "Release Notes"
        Me.ReleaseNotesToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ReleaseNotesToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripEx20
        '
        Me.ToolStripEx20.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx20.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx20.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx20.Image = Nothing
        Me.ToolStripEx20.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx20.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpAboutToolStripButton, Me.HelpCreditsToolStripButton})
        Me.ToolStripEx20.Location = New System.Drawing.Point(1030, 2)
        Me.ToolStripEx20.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx20.Name = "ToolStripEx20"
        Me.ToolStripEx20.Office12Mode = False
        Me.ToolStripEx20.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx20.ShowLauncher = False
        Me.ToolStripEx20.Size = New System.Drawing.Size(137, 133)
        Me.ToolStripEx20.TabIndex = 3
        Me.ToolStripEx20.Text = "About"
        '
        'HelpAboutToolStripButton
        '
        Me.HelpAboutToolStripButton.Image = CType(resources.GetObject("HelpAboutToolStripButton.Image"), System.Drawing.Image)
        Me.HelpAboutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpAboutToolStripButton.Name = "HelpAboutToolStripButton"
        Me.HelpAboutToolStripButton.Size = New System.Drawing.Size(61, 108)
        Me.HelpAboutToolStripButton.Text = "About"
        Me.HelpAboutToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.HelpAboutToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'HelpCreditsToolStripButton
        '
        Me.HelpCreditsToolStripButton.Image = CType(resources.GetObject("HelpCreditsToolStripButton.Image"), System.Drawing.Image)
        Me.HelpCreditsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpCreditsToolStripButton.Name = "HelpCreditsToolStripButton"
        Me.HelpCreditsToolStripButton.Size = New System.Drawing.Size(67, 108)
        Me.HelpCreditsToolStripButton.Text = "Credits"
        Me.HelpCreditsToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.HelpCreditsToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'DebugToolStripEx
        '
        Me.DebugToolStripEx.Dock = System.Windows.Forms.DockStyle.None
        Me.DebugToolStripEx.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.DebugToolStripEx.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.DebugToolStripEx.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.DebugToolStripEx.Image = Nothing
        Me.DebugToolStripEx.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.DebugToolStripEx.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DebugToggleToolStripButton, Me.DebugButtonToolStripButton})
        Me.DebugToolStripEx.Location = New System.Drawing.Point(1169, 2)
        Me.DebugToolStripEx.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.DebugToolStripEx.Name = "DebugToolStripEx"
        Me.DebugToolStripEx.Office12Mode = False
        Me.DebugToolStripEx.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.DebugToolStripEx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DebugToolStripEx.ShowLauncher = False
        Me.DebugToolStripEx.Size = New System.Drawing.Size(207, 133)
        Me.DebugToolStripEx.TabIndex = 4
        Me.DebugToolStripEx.Text = "FOR DEBUG ONLY"
        '
        'DebugToggleToolStripButton
        '
        Me.DebugToggleToolStripButton.CheckOnClick = True
        Me.DebugToggleToolStripButton.Image = CType(resources.GetObject("DebugToggleToolStripButton.Image"), System.Drawing.Image)
        Me.DebugToggleToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DebugToggleToolStripButton.Name = "DebugToggleToolStripButton"
        Me.DebugToggleToolStripButton.Size = New System.Drawing.Size(98, 108)
        Me.DebugToggleToolStripButton.Text = "Test Toggle"
        Me.DebugToggleToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DebugToggleToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'DebugButtonToolStripButton
        '
        Me.DebugButtonToolStripButton.Image = CType(resources.GetObject("DebugButtonToolStripButton.Image"), System.Drawing.Image)
        Me.DebugButtonToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DebugButtonToolStripButton.Name = "DebugButtonToolStripButton"
        Me.DebugButtonToolStripButton.Size = New System.Drawing.Size(100, 108)
        Me.DebugButtonToolStripButton.Text = "Test Button"
        Me.DebugButtonToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DebugButtonToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'StatusStripEx1
        '
        Me.StatusStripEx1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.StatusStripEx1.BeforeTouchSize = New System.Drawing.Size(2175, 32)
        Me.StatusStripEx1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStripEx1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar, Me.ToolStripStatusLabel, Me.ClientToolStripDropDownButton, Me.ServerToolStripDropDownButton})
        Me.StatusStripEx1.Location = New System.Drawing.Point(2, 753)
        Me.StatusStripEx1.MetroColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.StatusStripEx1.Name = "StatusStripEx1"
        Me.StatusStripEx1.Padding = New System.Windows.Forms.Padding(2, 0, 21, 0)
        Me.StatusStripEx1.ShowSeparator = False
        Me.StatusStripEx1.Size = New System.Drawing.Size(2175, 32)
        Me.StatusStripEx1.TabIndex = 2
        Me.StatusStripEx1.Text = "StatusStripEx1"
        Me.StatusStripEx1.ThemeName = ""
        '
        'ToolStripProgressBar
        '
        Me.ToolStripProgressBar.Margin = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.ToolStripProgressBar.Name = "ToolStripProgressBar"
        Me.ToolStripProgressBar.Size = New System.Drawing.Size(150, 22)
        Me.ToolStripProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ToolStripProgressBar.Visible = False
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 2)
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(60, 25)
        Me.ToolStripStatusLabel.Text = "Ready"
        '
        'ClientToolStripDropDownButton
        '
        Me.ClientToolStripDropDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ClientToolStripDropDownButton.Image = CType(resources.GetObject("ClientToolStripDropDownButton.Image"), System.Drawing.Image)
        Me.ClientToolStripDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ClientToolStripDropDownButton.Name = "ClientToolStripDropDownButton"
        Me.ClientToolStripDropDownButton.Size = New System.Drawing.Size(179, 29)
        Me.ClientToolStripDropDownButton.Text = "No jobs submitted"
        '
        'ServerToolStripDropDownButton
        '
        Me.ServerToolStripDropDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ServerToolStripDropDownButton.Image = CType(resources.GetObject("ServerToolStripDropDownButton.Image"), System.Drawing.Image)
        Me.ServerToolStripDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ServerToolStripDropDownButton.Name = "ServerToolStripDropDownButton"
        Me.ServerToolStripDropDownButton.Size = New System.Drawing.Size(195, 29)
        Me.ServerToolStripDropDownButton.Text = "Server mode inactive"
        '
        'ToolStripPanelItem6
        '
        Me.ToolStripPanelItem6.CausesValidation = False
        Me.ToolStripPanelItem6.ForeColor = System.Drawing.Color.MidnightBlue
        Me.ToolStripPanelItem6.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolStripPanelItem6.Name = "ToolStripPanelItem6"
        Me.ToolStripPanelItem6.Size = New System.Drawing.Size(23, 105)
        Me.ToolStripPanelItem6.Text = "ToolStripPanelItem6"
        Me.ToolStripPanelItem6.Transparent = True
        Me.ToolStripPanelItem6.UseStandardLayout = True
        '
        'ToolStripPanelItem1
        '
        Me.ToolStripPanelItem1.CausesValidation = False
        Me.ToolStripPanelItem1.ForeColor = System.Drawing.Color.MidnightBlue
        Me.ToolStripPanelItem1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton6, Me.ToolStripButton7, Me.ToolStripButton8})
        Me.ToolStripPanelItem1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolStripPanelItem1.Name = "ToolStripPanelItem1"
        Me.ToolStripPanelItem1.Size = New System.Drawing.Size(81, 92)
        Me.ToolStripPanelItem1.Text = "ToolStripPanelItem1"
        Me.ToolStripPanelItem1.Transparent = True
        Me.ToolStripPanelItem1.UseStandardLayout = True
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(76, 29)
        Me.ToolStripButton6.Text = "Edit"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(115, 29)
        Me.ToolStripButton7.Text = "Table Edit"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(74, 29)
        Me.ToolStripButton8.Text = "Add"
        '
        'ToolStripPanelItem9
        '
        Me.ToolStripPanelItem9.CausesValidation = False
        Me.ToolStripPanelItem9.ForeColor = System.Drawing.Color.MidnightBlue
        Me.ToolStripPanelItem9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton3, Me.ToolStripButton4, Me.ToolStripButton5})
        Me.ToolStripPanelItem9.Name = "ToolStripPanelItem9"
        Me.ToolStripPanelItem9.Size = New System.Drawing.Size(27, 79)
        Me.ToolStripPanelItem9.Text = "ToolStripPanelItem9"
        Me.ToolStripPanelItem9.Transparent = True
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(34, 28)
        Me.ToolStripButton3.Text = "ToolStripButton3"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(34, 28)
        Me.ToolStripButton4.Text = "ToolStripButton4"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(34, 28)
        Me.ToolStripButton5.Text = "ToolStripButton5"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(63, 76)
        Me.ToolStripButton10.Text = "Stochastic"
        Me.ToolStripButton10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripButton10.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'MainTabControlAdv
        '
        Me.MainTabControlAdv.Alignment = System.Windows.Forms.TabAlignment.Left
        Me.MainTabControlAdv.BackColor = System.Drawing.Color.White
        Me.MainTabControlAdv.BeforeTouchSize = New System.Drawing.Size(2175, 520)
        Me.MainTabControlAdv.Controls.Add(Me.DatabasesTabPageAdv)
        Me.MainTabControlAdv.Controls.Add(Me.ModelsTabPageAdv)
        Me.MainTabControlAdv.Controls.Add(Me.ChartsTabPageAdv)
        Me.MainTabControlAdv.Controls.Add(Me.ReportsTabPageAdv)
        Me.MainTabControlAdv.DisableInactivePageImage = True
        Me.MainTabControlAdv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabControlAdv.FocusOnTabClick = False
        Me.MainTabControlAdv.HotTrack = True
        Me.MainTabControlAdv.ImageAlignmentR = Syncfusion.Windows.Forms.Tools.RelativeImageAlignment.TopCenter
        Me.MainTabControlAdv.ImageOffset = 15
        Me.MainTabControlAdv.IsTabTextVisible = True
        Me.MainTabControlAdv.Location = New System.Drawing.Point(2, 234)
        Me.MainTabControlAdv.Margin = New System.Windows.Forms.Padding(4)
        Me.MainTabControlAdv.Name = "MainTabControlAdv"
        Me.MainTabControlAdv.Padding = New System.Drawing.Point(15, 3)
        Me.MainTabControlAdv.RotateTextWhenVertical = True
        Me.MainTabControlAdv.ShowToolTips = True
        Me.MainTabControlAdv.Size = New System.Drawing.Size(2175, 520)
        Me.MainTabControlAdv.SizeMode = Syncfusion.Windows.Forms.Tools.TabSizeMode.ShrinkToFit
        Me.MainTabControlAdv.TabIndex = 4
        Me.MainTabControlAdv.ThemeStyle.PrimitiveButtonStyle.DisabledNextPageImage = Nothing
        '
        'DatabasesTabPageAdv
        '
        Me.DatabasesTabPageAdv.Controls.Add(Me.DatabasesEmptyPanel)
        Me.DatabasesTabPageAdv.Controls.Add(Me.DatabasesDockPage)
        Me.DatabasesTabPageAdv.Image = Nothing
        Me.DatabasesTabPageAdv.ImageSize = New System.Drawing.Size(32, 32)
        Me.DatabasesTabPageAdv.Location = New System.Drawing.Point(98, 1)
        Me.DatabasesTabPageAdv.Margin = New System.Windows.Forms.Padding(4)
        Me.DatabasesTabPageAdv.Name = "DatabasesTabPageAdv"
        Me.DatabasesTabPageAdv.ShowCloseButton = True
        Me.DatabasesTabPageAdv.Size = New System.Drawing.Size(2075, 517)
        Me.DatabasesTabPageAdv.TabIndex = 1
        Me.DatabasesTabPageAdv.Text = "Databases"
        Me.DatabasesTabPageAdv.ThemesEnabled = False
        Me.DatabasesTabPageAdv.ToolTipText = "Double-click to display Tab images only"
        '
        'DatabasesEmptyPanel
        '
        Me.DatabasesEmptyPanel.Controls.Add(Me.Label16)
        Me.DatabasesEmptyPanel.Controls.Add(Me.OpenDatabaseButton)
        Me.DatabasesEmptyPanel.Controls.Add(Me.NewFTRSButton)
        Me.DatabasesEmptyPanel.Location = New System.Drawing.Point(75, 75)
        Me.DatabasesEmptyPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.DatabasesEmptyPanel.Name = "DatabasesEmptyPanel"
        Me.DatabasesEmptyPanel.Size = New System.Drawing.Size(675, 300)
        Me.DatabasesEmptyPanel.TabIndex = 2
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(4, 210)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(568, 20)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "For more commands, please refer to the File tab in the command ribbon above. "
        '
        'OpenDatabaseButton
        '
        Me.OpenDatabaseButton.Location = New System.Drawing.Point(194, 4)
        Me.OpenDatabaseButton.Margin = New System.Windows.Forms.Padding(4)
        Me.OpenDatabaseButton.Name = "OpenDatabaseButton"
        Me.OpenDatabaseButton.Size = New System.Drawing.Size(180, 180)
        Me.OpenDatabaseButton.TabIndex = 1
        Me.OpenDatabaseButton.Text = "Open Database..."
        Me.OpenDatabaseButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.OpenDatabaseButton.UseVisualStyleBackColor = True
        '
        'NewFTRSButton
        '
        Me.NewFTRSButton.Location = New System.Drawing.Point(4, 4)
        Me.NewFTRSButton.Margin = New System.Windows.Forms.Padding(4)
        Me.NewFTRSButton.Name = "NewFTRSButton"
        Me.NewFTRSButton.Size = New System.Drawing.Size(180, 180)
        Me.NewFTRSButton.TabIndex = 0
        Me.NewFTRSButton.Text = "New .ftrs File"
        Me.NewFTRSButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.NewFTRSButton.UseVisualStyleBackColor = True
        '
        'DatabasesDockPage
        '
        Me.DatabasesDockPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DatabasesDockPage.EmptyDockDisplayPanel = Me.DatabasesEmptyPanel
        Me.DatabasesDockPage.Location = New System.Drawing.Point(0, 0)
        Me.DatabasesDockPage.Margin = New System.Windows.Forms.Padding(6, 8, 6, 8)
        Me.DatabasesDockPage.Name = "DatabasesDockPage"
        Me.DatabasesDockPage.Size = New System.Drawing.Size(2075, 517)
        Me.DatabasesDockPage.TabIndex = 0
        '
        'ModelsTabPageAdv
        '
        Me.ModelsTabPageAdv.Controls.Add(Me.ModelsEmptyPanel)
        Me.ModelsTabPageAdv.Controls.Add(Me.ModelsDockPage)
        Me.ModelsTabPageAdv.Image = Nothing
        Me.ModelsTabPageAdv.ImageSize = New System.Drawing.Size(32, 32)
        Me.ModelsTabPageAdv.Location = New System.Drawing.Point(98, 1)
        Me.ModelsTabPageAdv.Margin = New System.Windows.Forms.Padding(4)
        Me.ModelsTabPageAdv.Name = "ModelsTabPageAdv"
        Me.ModelsTabPageAdv.ShowCloseButton = True
        Me.ModelsTabPageAdv.Size = New System.Drawing.Size(2075, 517)
        Me.ModelsTabPageAdv.TabIndex = 2
        Me.ModelsTabPageAdv.Text = "Models"
        Me.ModelsTabPageAdv.ThemesEnabled = False
        Me.ModelsTabPageAdv.ToolTipText = "Double-click to display Tab images only"
        '
        'ModelsEmptyPanel
        '
        Me.ModelsEmptyPanel.Controls.Add(Me.Label15)
        Me.ModelsEmptyPanel.Controls.Add(Me.OpenModelButton)
        Me.ModelsEmptyPanel.Controls.Add(Me.NewModelButton)
        Me.ModelsEmptyPanel.Location = New System.Drawing.Point(75, 75)
        Me.ModelsEmptyPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ModelsEmptyPanel.Name = "ModelsEmptyPanel"
        Me.ModelsEmptyPanel.Size = New System.Drawing.Size(675, 300)
        Me.ModelsEmptyPanel.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(4, 210)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(568, 20)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "For more commands, please refer to the File tab in the command ribbon above. "
        '
        'OpenModelButton
        '
        Me.OpenModelButton.Location = New System.Drawing.Point(194, 4)
        Me.OpenModelButton.Margin = New System.Windows.Forms.Padding(4)
        Me.OpenModelButton.Name = "OpenModelButton"
        Me.OpenModelButton.Size = New System.Drawing.Size(180, 180)
        Me.OpenModelButton.TabIndex = 1
        Me.OpenModelButton.Text = "Open Model..."
        Me.OpenModelButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.OpenModelButton.UseVisualStyleBackColor = True
        '
        'NewModelButton
        '
        Me.NewModelButton.Location = New System.Drawing.Point(4, 4)
        Me.NewModelButton.Margin = New System.Windows.Forms.Padding(4)
        Me.NewModelButton.Name = "NewModelButton"
        Me.NewModelButton.Size = New System.Drawing.Size(180, 180)
        Me.NewModelButton.TabIndex = 0
        Me.NewModelButton.Text = "New Model"
        Me.NewModelButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.NewModelButton.UseVisualStyleBackColor = True
        '
        'ModelsDockPage
        '
        Me.ModelsDockPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ModelsDockPage.EmptyDockDisplayPanel = Me.ModelsEmptyPanel
        Me.ModelsDockPage.Location = New System.Drawing.Point(0, 0)
        Me.ModelsDockPage.Margin = New System.Windows.Forms.Padding(6, 8, 6, 8)
        Me.ModelsDockPage.Name = "ModelsDockPage"
        Me.ModelsDockPage.Size = New System.Drawing.Size(2075, 517)
        Me.ModelsDockPage.TabIndex = 0
        '
        'ChartsTabPageAdv
        '
        Me.ChartsTabPageAdv.Controls.Add(Me.ChartsEmptyPanel)
        Me.ChartsTabPageAdv.Controls.Add(Me.ChartsDockPage)
        Me.ChartsTabPageAdv.Image = Nothing
        Me.ChartsTabPageAdv.ImageSize = New System.Drawing.Size(32, 32)
        Me.ChartsTabPageAdv.Location = New System.Drawing.Point(98, 1)
        Me.ChartsTabPageAdv.Margin = New System.Windows.Forms.Padding(4)
        Me.ChartsTabPageAdv.Name = "ChartsTabPageAdv"
        Me.ChartsTabPageAdv.ShowCloseButton = True
        Me.ChartsTabPageAdv.Size = New System.Drawing.Size(2075, 517)
        Me.ChartsTabPageAdv.TabIndex = 3
        Me.ChartsTabPageAdv.Text = "Charts"
        Me.ChartsTabPageAdv.ThemesEnabled = False
        Me.ChartsTabPageAdv.ToolTipText = "Double-click to display Tab images only"
        '
        'ChartsEmptyPanel
        '
        Me.ChartsEmptyPanel.Controls.Add(Me.Label17)
        Me.ChartsEmptyPanel.Controls.Add(Me.ViewFPRChartButton)
        Me.ChartsEmptyPanel.Controls.Add(Me.ViewForecastButton)
        Me.ChartsEmptyPanel.Location = New System.Drawing.Point(75, 75)
        Me.ChartsEmptyPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ChartsEmptyPanel.Name = "ChartsEmptyPanel"
        Me.ChartsEmptyPanel.Size = New System.Drawing.Size(675, 300)
        Me.ChartsEmptyPanel.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(4, 210)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(597, 20)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "For more commands, please refer to the Results tab in the command ribbon above. "
        '
        'ViewFPRChartButton
        '
        Me.ViewFPRChartButton.Location = New System.Drawing.Point(194, 4)
        Me.ViewFPRChartButton.Margin = New System.Windows.Forms.Padding(4)
        Me.ViewFPRChartButton.Name = "ViewFPRChartButton"
        Me.ViewFPRChartButton.Size = New System.Drawing.Size(180, 180)
        Me.ViewFPRChartButton.TabIndex = 1
        Me.ViewFPRChartButton.Text = "View Flow-Pressure Chart"
        Me.ViewFPRChartButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ViewFPRChartButton.UseVisualStyleBackColor = True
        '
        'ViewForecastButton
        '
        Me.ViewForecastButton.Location = New System.Drawing.Point(4, 4)
        Me.ViewForecastButton.Margin = New System.Windows.Forms.Padding(4)
        Me.ViewForecastButton.Name = "ViewForecastButton"
        Me.ViewForecastButton.Size = New System.Drawing.Size(180, 180)
        Me.ViewForecastButton.TabIndex = 0
        Me.ViewForecastButton.Text = "View Forecast"
        Me.ViewForecastButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ViewForecastButton.UseVisualStyleBackColor = True
        '
        'ChartsDockPage
        '
        Me.ChartsDockPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartsDockPage.EmptyDockDisplayPanel = Me.ChartsEmptyPanel
        Me.ChartsDockPage.Location = New System.Drawing.Point(0, 0)
        Me.ChartsDockPage.Margin = New System.Windows.Forms.Padding(6, 8, 6, 8)
        Me.ChartsDockPage.Name = "ChartsDockPage"
        Me.ChartsDockPage.Size = New System.Drawing.Size(2075, 517)
        Me.ChartsDockPage.TabIndex = 0
        '
        'ReportsTabPageAdv
        '
        Me.ReportsTabPageAdv.Controls.Add(Me.ReportsEmptyPanel)
        Me.ReportsTabPageAdv.Controls.Add(Me.ReportsDockPage)
        Me.ReportsTabPageAdv.Image = Nothing
        Me.ReportsTabPageAdv.ImageSize = New System.Drawing.Size(32, 32)
        Me.ReportsTabPageAdv.Location = New System.Drawing.Point(98, 1)
        Me.ReportsTabPageAdv.Margin = New System.Windows.Forms.Padding(4)
        Me.ReportsTabPageAdv.Name = "ReportsTabPageAdv"
        Me.ReportsTabPageAdv.ShowCloseButton = True
        Me.ReportsTabPageAdv.Size = New System.Drawing.Size(2075, 517)
        Me.ReportsTabPageAdv.TabIndex = 4
        Me.ReportsTabPageAdv.Text = "Reports"
        Me.ReportsTabPageAdv.ThemesEnabled = False
        Me.ReportsTabPageAdv.ToolTipText = "Double-click to display Tab images only"
        '
        'ReportsEmptyPanel
        '
        Me.ReportsEmptyPanel.Controls.Add(Me.Label18)
        Me.ReportsEmptyPanel.Controls.Add(Me.GasReservesByWellButton)
        Me.ReportsEmptyPanel.Controls.Add(Me.OilReservesByWellButton)
        Me.ReportsEmptyPanel.Location = New System.Drawing.Point(75, 75)
        Me.ReportsEmptyPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ReportsEmptyPanel.Name = "ReportsEmptyPanel"
        Me.ReportsEmptyPanel.Size = New System.Drawing.Size(675, 300)
        Me.ReportsEmptyPanel.TabIndex = 3
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(4, 210)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(597, 20)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "For more commands, please refer to the Results tab in the command ribbon above. "
        '
        'GasReservesByWellButton
        '
        Me.GasReservesByWellButton.Location = New System.Drawing.Point(194, 4)
        Me.GasReservesByWellButton.Margin = New System.Windows.Forms.Padding(4)
        Me.GasReservesByWellButton.Name = "GasReservesByWellButton"
        Me.GasReservesByWellButton.Size = New System.Drawing.Size(180, 180)
        Me.GasReservesByWellButton.TabIndex = 1
        Me.GasReservesByWellButton.Text = "Gas Reserves by Well"
        Me.GasReservesByWellButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.GasReservesByWellButton.UseVisualStyleBackColor = True
        '
        'OilReservesByWellButton
        '
        Me.OilReservesByWellButton.Location = New System.Drawing.Point(4, 4)
        Me.OilReservesByWellButton.Margin = New System.Windows.Forms.Padding(4)
        Me.OilReservesByWellButton.Name = "OilReservesByWellButton"
        Me.OilReservesByWellButton.Size = New System.Drawing.Size(180, 180)
        Me.OilReservesByWellButton.TabIndex = 0
        Me.OilReservesByWellButton.Text = "Oil Reserves by Well"
        Me.OilReservesByWellButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.OilReservesByWellButton.UseVisualStyleBackColor = True
        '
        'ReportsDockPage
        '
        Me.ReportsDockPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportsDockPage.EmptyDockDisplayPanel = Me.ReportsEmptyPanel
        Me.ReportsDockPage.Location = New System.Drawing.Point(0, 0)
        Me.ReportsDockPage.Margin = New System.Windows.Forms.Padding(6, 8, 6, 8)
        Me.ReportsDockPage.Name = "ReportsDockPage"
        Me.ReportsDockPage.Size = New System.Drawing.Size(2075, 517)
        Me.ReportsDockPage.TabIndex = 0
        '
        'frmMainV2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(2179, 786)
        Me.Controls.Add(Me.BackStage1)
        Me.Controls.Add(Me.MainTabControlAdv)
        Me.Controls.Add(Me.StatusStripEx1)
        Me.Controls.Add(Me.RibbonControlAdv1)
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpKeyword(Me, "")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TableOfContents)
        Me.HelpProvider1.SetHelpString(Me, "")
        Me.IsMdiContainer = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMainV2"
        Me.Padding = New System.Windows.Forms.Padding(2, 0, 2, 2)
        Me.ShowApplicationIcon = False
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "Evvezo FUTURES A7"
        CType(Me.RibbonControlAdv1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RibbonControlAdv1.ResumeLayout(False)
        Me.RibbonControlAdv1.PerformLayout()
        CType(Me.BackStage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BackStage1.ResumeLayout(False)
        Me.HomeBackStageTab.ResumeLayout(False)
        Me.HomeBackStageTab.PerformLayout()
        Me.NewBackStageTab.ResumeLayout(False)
        Me.NewBackStageTab.PerformLayout()
        Me.OpenBackStageTab.ResumeLayout(False)
        Me.OpenBackStageTab.PerformLayout()
        Me.InfoBackStageTab.ResumeLayout(False)
        Me.InfoBackStageTab.PerformLayout()
        Me.SaveBackStageTab.ResumeLayout(False)
        Me.SaveBackStageTab.PerformLayout()
        Me.SaveAsBackStageTab.ResumeLayout(False)
        Me.SaveAsBackStageTab.PerformLayout()
        Me.CloseBackStageTab.ResumeLayout(False)
        Me.CloseBackStageTab.PerformLayout()
        Me.OptionsBackStageTab.ResumeLayout(False)
        Me.OptionsBackStageTab.PerformLayout()
        Me.AboutBackStageTab.ResumeLayout(False)
        Me.AboutBackStageTab.PerformLayout()
        Me.ExitBackStageTab.ResumeLayout(False)
        Me.ExitBackStageTab.PerformLayout()
        Me.FileToolStripTabItem.Panel.ResumeLayout(False)
        Me.FileToolStripTabItem.Panel.PerformLayout()
        Me.ToolStripEx28.ResumeLayout(False)
        Me.ToolStripEx28.PerformLayout()
        Me.ToolStripEx29.ResumeLayout(False)
        Me.ToolStripEx29.PerformLayout()
        Me.ToolStripEx30.ResumeLayout(False)
        Me.ToolStripEx30.PerformLayout()
        Me.ToolStripEx35.ResumeLayout(False)
        Me.ToolStripEx35.PerformLayout()
        Me.ToolStripEx34.ResumeLayout(False)
        Me.ToolStripEx34.PerformLayout()
        Me.ToolStripEx32.ResumeLayout(False)
        Me.ToolStripEx32.PerformLayout()
        Me.HomeToolStripTabItem.Panel.ResumeLayout(False)
        Me.HomeToolStripTabItem.Panel.PerformLayout()
        Me.ToolStripEx8.ResumeLayout(False)
        Me.ToolStripEx8.PerformLayout()
        Me.ToolStripEx7.ResumeLayout(False)
        Me.ToolStripEx7.PerformLayout()
        Me.ToolStripEx12.ResumeLayout(False)
        Me.ToolStripEx12.PerformLayout()
        Me.ToolStripEx9.ResumeLayout(False)
        Me.ToolStripEx9.PerformLayout()
        Me.ToolStripEx11.ResumeLayout(False)
        Me.ToolStripEx11.PerformLayout()
        Me.ToolStripEx4.ResumeLayout(False)
        Me.ToolStripEx4.PerformLayout()
        Me.ToolStripEx10.ResumeLayout(False)
        Me.ToolStripEx10.PerformLayout()
        Me.MapLayoutToolStripTabItem.Panel.ResumeLayout(False)
        Me.MapLayoutToolStripTabItem.Panel.PerformLayout()
        Me.ToolStripEx1.ResumeLayout(False)
        Me.ToolStripEx1.PerformLayout()
        Me.ToolStripEx2.ResumeLayout(False)
        Me.ToolStripEx2.PerformLayout()
        Me.AlignmentToolStripEx.ResumeLayout(False)
        Me.AlignmentToolStripEx.PerformLayout()
        Me.ToolStripEx3.ResumeLayout(False)
        Me.ToolStripEx3.PerformLayout()
        Me.ImportToolStripTabItem.Panel.ResumeLayout(False)
        Me.ImportToolStripTabItem.Panel.PerformLayout()
        Me.ToolStripEx23.ResumeLayout(False)
        Me.ToolStripEx23.PerformLayout()
        Me.ToolStripEx22.ResumeLayout(False)
        Me.ToolStripEx22.PerformLayout()
        Me.ToolStripEx25.ResumeLayout(False)
        Me.ToolStripEx25.PerformLayout()
        Me.ToolStripEx16.ResumeLayout(False)
        Me.ToolStripEx16.PerformLayout()
        Me.ToolStripEx26.ResumeLayout(False)
        Me.ToolStripEx26.PerformLayout()
        Me.ResultsToolStripTabItem.Panel.ResumeLayout(False)
        Me.ResultsToolStripTabItem.Panel.PerformLayout()
        Me.ToolStripEx13.ResumeLayout(False)
        Me.ToolStripEx13.PerformLayout()
        Me.ToolStripEx14.ResumeLayout(False)
        Me.ToolStripEx14.PerformLayout()
        Me.ToolStripEx15.ResumeLayout(False)
        Me.ToolStripEx15.PerformLayout()
        Me.ToolsToolStripTabItem.Panel.ResumeLayout(False)
        Me.ToolsToolStripTabItem.Panel.PerformLayout()
        Me.ToolStripEx5.ResumeLayout(False)
        Me.ToolStripEx5.PerformLayout()
        Me.ToolStripEx6.ResumeLayout(False)
        Me.ToolStripEx6.PerformLayout()
        Me.ToolStripEx33.ResumeLayout(False)
        Me.ToolStripEx33.PerformLayout()
        Me.ToolStripEx24.ResumeLayout(False)
        Me.ToolStripEx24.PerformLayout()
        Me.JobServerToolStripTabItem.Panel.ResumeLayout(False)
        Me.JobServerToolStripTabItem.Panel.PerformLayout()
        Me.ToolStripEx27.ResumeLayout(False)
        Me.ToolStripEx27.PerformLayout()
        Me.HelpToolStripTabItem.Panel.ResumeLayout(False)
        Me.HelpToolStripTabItem.Panel.PerformLayout()
        Me.ToolStripEx17.ResumeLayout(False)
        Me.ToolStripEx17.PerformLayout()
        Me.ToolStripEx18.ResumeLayout(False)
        Me.ToolStripEx18.PerformLayout()
        Me.ToolStripEx19.ResumeLayout(False)
        Me.ToolStripEx19.PerformLayout()
        Me.ToolStripEx20.ResumeLayout(False)
        Me.ToolStripEx20.PerformLayout()
        Me.DebugToolStripEx.ResumeLayout(False)
        Me.DebugToolStripEx.PerformLayout()
        Me.StatusStripEx1.ResumeLayout(False)
        CType(Me.MainTabControlAdv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTabControlAdv.ResumeLayout(False)
        Me.DatabasesTabPageAdv.ResumeLayout(False)
        Me.DatabasesEmptyPanel.ResumeLayout(False)
        Me.DatabasesEmptyPanel.PerformLayout()
        Me.ModelsTabPageAdv.ResumeLayout(False)
        Me.ModelsEmptyPanel.ResumeLayout(False)
        Me.ModelsEmptyPanel.PerformLayout()
        Me.ChartsTabPageAdv.ResumeLayout(False)
        Me.ChartsEmptyPanel.ResumeLayout(False)
        Me.ChartsEmptyPanel.PerformLayout()
        Me.ReportsTabPageAdv.ResumeLayout(False)
        Me.ReportsEmptyPanel.ResumeLayout(False)
        Me.ReportsEmptyPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
