Partial Class ReservesReportSelectionForm
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents OptionMetricUnits As System.Windows.Forms.RadioButton
    Public WithEvents OptionFieldUnits As System.Windows.Forms.RadioButton
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Cancel_Button As System.Windows.Forms.Button
    Public WithEvents OKbutton As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FluidTypeGroupBox As System.Windows.Forms.GroupBox
    Public WithEvents SecondDatabaseLabel As System.Windows.Forms.Label
    Public WithEvents SecondRunLabel As System.Windows.Forms.Label
    Friend WithEvents RunBelowButton As System.Windows.Forms.CheckBox
    Friend WithEvents EndDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents StartDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents EndDateLabel As System.Windows.Forms.Label
    Friend WithEvents StartDateTitleLabel As System.Windows.Forms.Label
    Friend WithEvents OilRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents BothRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GasRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DB1BrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents Model1BrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents DB2BrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents Model2BrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents EntityListTable1 As EvvezoFilteredSelectionEntities
    Public WithEvents Label1 As System.Windows.Forms.Label

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.OptionMetricUnits = New System.Windows.Forms.RadioButton
        Me.OptionFieldUnits = New System.Windows.Forms.RadioButton
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OKbutton = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.FluidTypeGroupBox = New System.Windows.Forms.GroupBox
        Me.BothRadioButton = New System.Windows.Forms.RadioButton
        Me.GasRadioButton = New System.Windows.Forms.RadioButton
        Me.OilRadioButton = New System.Windows.Forms.RadioButton
        Me.RunBelowButton = New System.Windows.Forms.CheckBox
        Me.SecondDatabaseLabel = New System.Windows.Forms.Label
        Me.SecondRunLabel = New System.Windows.Forms.Label
        Me.EndDateTimePicker = New System.Windows.Forms.DateTimePicker
        Me.StartDateTimePicker = New System.Windows.Forms.DateTimePicker
        Me.EndDateLabel = New System.Windows.Forms.Label
        Me.StartDateTitleLabel = New System.Windows.Forms.Label
        Me.DB1BrowseControl = New FUTURES.GUI.EvvezoDropdownBrowseMRU
        Me.Model1BrowseControl = New FUTURES.GUI.EvvezoDropdownBrowseMRU
        Me.DB2BrowseControl = New FUTURES.GUI.EvvezoDropdownBrowseMRU
        Me.Model2BrowseControl = New FUTURES.GUI.EvvezoDropdownBrowseMRU
        Me.EntityListTable1 = New FUTURES.GUI.EvvezoFilteredSelectionEntities
        Me.Frame2.SuspendLayout()
        Me.FluidTypeGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Frame2.Controls.Add(Me.OptionMetricUnits)
        Me.Frame2.Controls.Add(Me.OptionFieldUnits)
        Me.Frame2.Location = New System.Drawing.Point(259, 342)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(215, 100)
        Me.Frame2.TabIndex = 13
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Units"
        '
        'OptionMetricUnits
        '
        Me.OptionMetricUnits.Location = New System.Drawing.Point(6, 45)
        Me.OptionMetricUnits.Name = "OptionMetricUnits"
        Me.OptionMetricUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionMetricUnits.Size = New System.Drawing.Size(68, 21)
        Me.OptionMetricUnits.TabIndex = 1
        Me.OptionMetricUnits.TabStop = True
        Me.OptionMetricUnits.Text = "Metric"
        '
        'OptionFieldUnits
        '
        Me.OptionFieldUnits.Checked = True
        Me.OptionFieldUnits.Location = New System.Drawing.Point(6, 20)
        Me.OptionFieldUnits.Name = "OptionFieldUnits"
        Me.OptionFieldUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionFieldUnits.Size = New System.Drawing.Size(78, 21)
        Me.OptionFieldUnits.TabIndex = 0
        Me.OptionFieldUnits.TabStop = True
        Me.OptionFieldUnits.Text = "Field"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(347, 616)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cancel_Button.Size = New System.Drawing.Size(97, 31)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'OKbutton
        '
        Me.OKbutton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OKbutton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKbutton.Location = New System.Drawing.Point(244, 616)
        Me.OKbutton.Name = "OKbutton"
        Me.OKbutton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKbutton.Size = New System.Drawing.Size(97, 31)
        Me.OKbutton.TabIndex = 0
        Me.OKbutton.Text = "OK"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(20, 116)
        Me.Label3.MaximumSize = New System.Drawing.Size(137, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(123, 148)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "  Select Entities:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Use 'Ctrl' and mouse for mu" & _
            "ltiple selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "right-click for more options)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(99, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(44, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Model:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(85, 18)
        Me.Label1.MaximumSize = New System.Drawing.Size(137, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(58, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Database:"
        '
        'FluidTypeGroupBox
        '
        Me.FluidTypeGroupBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FluidTypeGroupBox.Controls.Add(Me.BothRadioButton)
        Me.FluidTypeGroupBox.Controls.Add(Me.GasRadioButton)
        Me.FluidTypeGroupBox.Controls.Add(Me.OilRadioButton)
        Me.FluidTypeGroupBox.Location = New System.Drawing.Point(23, 342)
        Me.FluidTypeGroupBox.Name = "FluidTypeGroupBox"
        Me.FluidTypeGroupBox.Size = New System.Drawing.Size(215, 100)
        Me.FluidTypeGroupBox.TabIndex = 10
        Me.FluidTypeGroupBox.TabStop = False
        Me.FluidTypeGroupBox.Text = "Fluid to be reported"
        '
        'BothRadioButton
        '
        Me.BothRadioButton.AutoSize = True
        Me.BothRadioButton.Location = New System.Drawing.Point(6, 72)
        Me.BothRadioButton.Name = "BothRadioButton"
        Me.BothRadioButton.Size = New System.Drawing.Size(50, 19)
        Me.BothRadioButton.TabIndex = 2
        Me.BothRadioButton.Text = "Both"
        Me.BothRadioButton.UseVisualStyleBackColor = True
        '
        'GasRadioButton
        '
        Me.GasRadioButton.AutoSize = True
        Me.GasRadioButton.Location = New System.Drawing.Point(6, 47)
        Me.GasRadioButton.Name = "GasRadioButton"
        Me.GasRadioButton.Size = New System.Drawing.Size(44, 19)
        Me.GasRadioButton.TabIndex = 1
        Me.GasRadioButton.Text = "Gas"
        Me.GasRadioButton.UseVisualStyleBackColor = True
        '
        'OilRadioButton
        '
        Me.OilRadioButton.AutoSize = True
        Me.OilRadioButton.Checked = True
        Me.OilRadioButton.Location = New System.Drawing.Point(6, 22)
        Me.OilRadioButton.Name = "OilRadioButton"
        Me.OilRadioButton.Size = New System.Drawing.Size(40, 19)
        Me.OilRadioButton.TabIndex = 0
        Me.OilRadioButton.TabStop = True
        Me.OilRadioButton.Text = "Oil"
        Me.OilRadioButton.UseVisualStyleBackColor = True
        '
        'RunBelowButton
        '
        Me.RunBelowButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RunBelowButton.AutoSize = True
        Me.RunBelowButton.Location = New System.Drawing.Point(12, 524)
        Me.RunBelowButton.Name = "RunBelowButton"
        Me.RunBelowButton.Size = New System.Drawing.Size(450, 19)
        Me.RunBelowButton.TabIndex = 8
        Me.RunBelowButton.Text = "Report Difference = Head Model (selected above)  - Base Model (selected below)"
        Me.RunBelowButton.UseVisualStyleBackColor = False
        '
        'SecondDatabaseLabel
        '
        Me.SecondDatabaseLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SecondDatabaseLabel.AutoSize = True
        Me.SecondDatabaseLabel.Location = New System.Drawing.Point(3, 557)
        Me.SecondDatabaseLabel.Name = "SecondDatabaseLabel"
        Me.SecondDatabaseLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SecondDatabaseLabel.Size = New System.Drawing.Size(140, 15)
        Me.SecondDatabaseLabel.TabIndex = 14
        Me.SecondDatabaseLabel.Text = "Database for Base Model:"
        '
        'SecondRunLabel
        '
        Me.SecondRunLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SecondRunLabel.AutoSize = True
        Me.SecondRunLabel.Location = New System.Drawing.Point(72, 581)
        Me.SecondRunLabel.Name = "SecondRunLabel"
        Me.SecondRunLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SecondRunLabel.Size = New System.Drawing.Size(71, 15)
        Me.SecondRunLabel.TabIndex = 17
        Me.SecondRunLabel.Text = "Base Model:"
        '
        'EndDateTimePicker
        '
        Me.EndDateTimePicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EndDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EndDateTimePicker.Location = New System.Drawing.Point(271, 475)
        Me.EndDateTimePicker.Name = "EndDateTimePicker"
        Me.EndDateTimePicker.Size = New System.Drawing.Size(133, 23)
        Me.EndDateTimePicker.TabIndex = 29
        '
        'StartDateTimePicker
        '
        Me.StartDateTimePicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StartDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.StartDateTimePicker.Location = New System.Drawing.Point(23, 475)
        Me.StartDateTimePicker.Name = "StartDateTimePicker"
        Me.StartDateTimePicker.Size = New System.Drawing.Size(133, 23)
        Me.StartDateTimePicker.TabIndex = 28
        '
        'EndDateLabel
        '
        Me.EndDateLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EndDateLabel.Location = New System.Drawing.Point(271, 455)
        Me.EndDateLabel.Name = "EndDateLabel"
        Me.EndDateLabel.Size = New System.Drawing.Size(125, 16)
        Me.EndDateLabel.TabIndex = 27
        Me.EndDateLabel.Text = "Period End Date:"
        '
        'StartDateTitleLabel
        '
        Me.StartDateTitleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StartDateTitleLabel.Location = New System.Drawing.Point(23, 455)
        Me.StartDateTitleLabel.Name = "StartDateTitleLabel"
        Me.StartDateTitleLabel.Size = New System.Drawing.Size(131, 16)
        Me.StartDateTitleLabel.TabIndex = 26
        Me.StartDateTitleLabel.Text = "Period Start Date:"
        '
        'DB1BrowseControl
        '
        Me.DB1BrowseControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DB1BrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        Me.DB1BrowseControl.DBRecentFolderType = FUTURES.Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        Me.DB1BrowseControl.FileBrowserMode = FUTURES.Core.ftrBrowserMode.Open
        Me.DB1BrowseControl.FileDialogTitle = "Open"
        Me.DB1BrowseControl.Location = New System.Drawing.Point(165, 15)
        Me.DB1BrowseControl.Name = "DB1BrowseControl"
        Me.DB1BrowseControl.Size = New System.Drawing.Size(511, 24)
        Me.DB1BrowseControl.TabIndex = 30
        '
        'Model1BrowseControl
        '
        Me.Model1BrowseControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Model1BrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        Me.Model1BrowseControl.DBRecentFolderType = FUTURES.Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        Me.Model1BrowseControl.FileBrowserMode = FUTURES.Core.ftrBrowserMode.Open
        Me.Model1BrowseControl.FileDialogTitle = "Open"
        Me.Model1BrowseControl.Location = New System.Drawing.Point(165, 50)
        Me.Model1BrowseControl.Name = "Model1BrowseControl"
        Me.Model1BrowseControl.Size = New System.Drawing.Size(511, 24)
        Me.Model1BrowseControl.TabIndex = 31
        '
        'DB2BrowseControl
        '
        Me.DB2BrowseControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DB2BrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        Me.DB2BrowseControl.DBRecentFolderType = FUTURES.Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        Me.DB2BrowseControl.FileBrowserMode = FUTURES.Core.ftrBrowserMode.Open
        Me.DB2BrowseControl.FileDialogTitle = "Open"
        Me.DB2BrowseControl.Location = New System.Drawing.Point(165, 549)
        Me.DB2BrowseControl.Name = "DB2BrowseControl"
        Me.DB2BrowseControl.Size = New System.Drawing.Size(511, 24)
        Me.DB2BrowseControl.TabIndex = 32
        '
        'Model2BrowseControl
        '
        Me.Model2BrowseControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Model2BrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        Me.Model2BrowseControl.DBRecentFolderType = FUTURES.Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        Me.Model2BrowseControl.FileBrowserMode = FUTURES.Core.ftrBrowserMode.Open
        Me.Model2BrowseControl.FileDialogTitle = "Open"
        Me.Model2BrowseControl.Location = New System.Drawing.Point(165, 578)
        Me.Model2BrowseControl.Name = "Model2BrowseControl"
        Me.Model2BrowseControl.Size = New System.Drawing.Size(511, 24)
        Me.Model2BrowseControl.TabIndex = 33
        '
        'EntityListTable1
        '
        Me.EntityListTable1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EntityListTable1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EntityListTable1.Location = New System.Drawing.Point(165, 85)
        Me.EntityListTable1.Name = "EntityListTable1"
        Me.EntityListTable1.Size = New System.Drawing.Size(426, 245)
        Me.EntityListTable1.TabIndex = 34
        '
        'ReservesReportSelectionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(688, 659)
        Me.Controls.Add(Me.EntityListTable1)
        Me.Controls.Add(Me.Model2BrowseControl)
        Me.Controls.Add(Me.DB2BrowseControl)
        Me.Controls.Add(Me.Model1BrowseControl)
        Me.Controls.Add(Me.DB1BrowseControl)
        Me.Controls.Add(Me.RunBelowButton)
        Me.Controls.Add(Me.EndDateTimePicker)
        Me.Controls.Add(Me.StartDateTimePicker)
        Me.Controls.Add(Me.EndDateLabel)
        Me.Controls.Add(Me.StartDateTitleLabel)
        Me.Controls.Add(Me.SecondRunLabel)
        Me.Controls.Add(Me.SecondDatabaseLabel)
        Me.Controls.Add(Me.FluidTypeGroupBox)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OKbutton)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MinimumSize = New System.Drawing.Size(540, 540)
        Me.Name = "ReservesReportSelectionForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Specify Reserves Report"
        Me.Frame2.ResumeLayout(False)
        Me.FluidTypeGroupBox.ResumeLayout(False)
        Me.FluidTypeGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
