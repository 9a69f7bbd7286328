Partial Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainV2))
        Me.BackstageBrowseForModelButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BackstageBrowseForModelButton.Location = New System.Drawing.Point(372, 258)
        Me.BackstageBrowseForModelButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageBrowseForModelButton.Name = "BackstageBrowseForModelButton"
        Me.BackstageBrowseForModelButton.Size = New System.Drawing.Size(152, 33)
        Me.BackstageBrowseForModelButton.TabIndex = 10
        Me.BackstageBrowseForModelButton.Text = "View more files ..."
        Me.BackstageBrowseForModelButton.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(60, 400)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(197, 32)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Recent Database"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(60, 120)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 32)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Recent"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI Semibold", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(30, 30)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(126, 55)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Open"
        '
        'BackStageSeparator1
        '
        Me.BackStageSeparator1.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(189, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BackStageSeparator1.Location = New System.Drawing.Point(30, 200)
        Me.BackStageSeparator1.Margin = New System.Windows.Forms.Padding(4)
        Me.BackStageSeparator1.Name = "BackStageSeparator1"
        Me.BackStageSeparator1.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.BackStageSeparator1.Size = New System.Drawing.Size(70, 1)
        Me.BackStageSeparator1.TabIndex = 5
        Me.BackStageSeparator1.Text = "BackStageSeparator1"
        '
        'InfoBackStageTab
        '
        Me.InfoBackStageTab.Accelerator = ""
        Me.InfoBackStageTab.BackColor = System.Drawing.Color.White
        Me.InfoBackStageTab.Controls.Add(Me.Label8)
        Me.InfoBackStageTab.Image = Nothing
        Me.InfoBackStageTab.ImageSize = New System.Drawing.Size(16, 16)
        Me.InfoBackStageTab.Location = New System.Drawing.Point(59, 0)
        Me.InfoBackStageTab.Margin = New System.Windows.Forms.Padding(4)
        Me.InfoBackStageTab.Name = "InfoBackStageTab"
        Me.InfoBackStageTab.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.InfoBackStageTab.Position = New System.Drawing.Point(185, 242)
        Me.InfoBackStageTab.ShowCloseButton = True
        Me.InfoBackStageTab.Size = New System.Drawing.Size(1840, 838)
        Me.InfoBackStageTab.TabIndex = 6
        Me.InfoBackStageTab.Text = "Info"
        Me.InfoBackStageTab.ThemesEnabled = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Segoe UI Semibold", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(30, 30)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(98, 55)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Info"
        '
        'SaveBackStageTab
        '
        Me.SaveBackStageTab.Accelerator = ""
        Me.SaveBackStageTab.BackColor = System.Drawing.Color.White
        Me.SaveBackStageTab.Controls.Add(Me.BackstageSaveButton)
        Me.SaveBackStageTab.Controls.Add(Me.Label9)
        Me.SaveBackStageTab.Image = Nothing
        Me.SaveBackStageTab.ImageSize = New System.Drawing.Size(16, 16)
        Me.SaveBackStageTab.Location = New System.Drawing.Point(59, 0)
        Me.SaveBackStageTab.Margin = New System.Windows.Forms.Padding(4)
        Me.SaveBackStageTab.Name = "SaveBackStageTab"
        Me.SaveBackStageTab.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.SaveBackStageTab.Position = New System.Drawing.Point(243, 300)
        Me.SaveBackStageTab.ShowCloseButton = True
        Me.SaveBackStageTab.Size = New System.Drawing.Size(1840, 838)
        Me.SaveBackStageTab.TabIndex = 7
        Me.SaveBackStageTab.Text = "Save"
        Me.SaveBackStageTab.ThemesEnabled = False
        '
        'BackstageSaveButton
        '
        Me.BackstageSaveButton.Location = New System.Drawing.Point(80, 132)
        Me.BackstageSaveButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageSaveButton.Name = "BackstageSaveButton"
        Me.BackstageSaveButton.Size = New System.Drawing.Size(612, 216)
        Me.BackstageSaveButton.TabIndex = 9
        Me.BackstageSaveButton.Text = "Save without calculation" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(this will be an action later that will run automatically as soon as ""Save"" is selecte" &
    "d in the tab header)"
        Me.BackstageSaveButton.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Segoe UI Semibold", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(30, 30)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(110, 55)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Save"
        '
        'SaveAsBackStageTab
        '
        Me.SaveAsBackStageTab.Accelerator = ""
        Me.SaveAsBackStageTab.BackColor = System.Drawing.Color.White
        Me.SaveAsBackStageTab.Controls.Add(Me.BackstageSaveAsBrowseForDBButton)
        Me.SaveAsBackStageTab.Controls.Add(Me.BackstageSaveAsInCurrentDBButton)
        Me.SaveAsBackStageTab.Controls.Add(Me.Label10)
        Me.SaveAsBackStageTab.Image = Nothing
        Me.SaveAsBackStageTab.ImageSize = New System.Drawing.Size(16, 16)
        Me.SaveAsBackStageTab.Location = New System.Drawing.Point(59, 0)
        Me.SaveAsBackStageTab.Margin = New System.Windows.Forms.Padding(4)
        Me.SaveAsBackStageTab.Name = "SaveAsBackStageTab"
        Me.SaveAsBackStageTab.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.SaveAsBackStageTab.Position = New System.Drawing.Point(301, 358)
        Me.SaveAsBackStageTab.ShowCloseButton = True
        Me.SaveAsBackStageTab.Size = New System.Drawing.Size(1840, 838)
        Me.SaveAsBackStageTab.TabIndex = 8
        Me.SaveAsBackStageTab.Text = "Save as"
        Me.SaveAsBackStageTab.ThemesEnabled = False
        '
        'BackstageSaveAsBrowseForDBButton
        '
        Me.BackstageSaveAsBrowseForDBButton.AutoSize = True
        Me.BackstageSaveAsBrowseForDBButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackstageSaveAsBrowseForDBButton.BackColor = System.Drawing.Color.Transparent
        Me.BackstageSaveAsBrowseForDBButton.FlatAppearance.BorderSize = 0
        Me.BackstageSaveAsBrowseForDBButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BackstageSaveAsBrowseForDBButton.Location = New System.Drawing.Point(406, 278)
        Me.BackstageSaveAsBrowseForDBButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageSaveAsBrowseForDBButton.Name = "BackstageSaveAsBrowseForDBButton"
        Me.BackstageSaveAsBrowseForDBButton.Size = New System.Drawing.Size(152, 33)
        Me.BackstageSaveAsBrowseForDBButton.TabIndex = 11
        Me.BackstageSaveAsBrowseForDBButton.Text = "View more files ..."
        Me.BackstageSaveAsBrowseForDBButton.UseVisualStyleBackColor = False
        '
        'BackstageSaveAsInCurrentDBButton
        '
        Me.BackstageSaveAsInCurrentDBButton.Location = New System.Drawing.Point(60, 120)
        Me.BackstageSaveAsInCurrentDBButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageSaveAsInCurrentDBButton.Name = "BackstageSaveAsInCurrentDBButton"
        Me.BackstageSaveAsInCurrentDBButton.Size = New System.Drawing.Size(510, 80)
        Me.BackstageSaveAsInCurrentDBButton.TabIndex = 9
        Me.BackstageSaveAsInCurrentDBButton.Text = "Save as in current database"
        Me.BackstageSaveAsInCurrentDBButton.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Segoe UI Semibold", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(30, 30)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(160, 55)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Save as"
        '
        'CloseBackStageTab
        '
        Me.CloseBackStageTab.Accelerator = ""
        Me.CloseBackStageTab.BackColor = System.Drawing.Color.White
        Me.CloseBackStageTab.Controls.Add(Me.Label11)
        Me.CloseBackStageTab.Image = Nothing
        Me.CloseBackStageTab.ImageSize = New System.Drawing.Size(16, 16)
        Me.CloseBackStageTab.Location = New System.Drawing.Point(59, 0)
        Me.CloseBackStageTab.Margin = New System.Windows.Forms.Padding(4)
        Me.CloseBackStageTab.Name = "CloseBackStageTab"
        Me.CloseBackStageTab.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.CloseBackStageTab.Position = New System.Drawing.Point(359, 416)
        Me.CloseBackStageTab.ShowCloseButton = True
        Me.CloseBackStageTab.Size = New System.Drawing.Size(1840, 838)
        Me.CloseBackStageTab.TabIndex = 9
        Me.CloseBackStageTab.Text = "Close"
        Me.CloseBackStageTab.ThemesEnabled = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Segoe UI Semibold", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(30, 30)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(124, 55)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Close"
        '
        'PrintBackStageTab
        '
        Me.PrintBackStageTab.Accelerator = ""
        Me.PrintBackStageTab.BackColor = System.Drawing.Color.White
        Me.PrintBackStageTab.Image = Nothing
        Me.PrintBackStageTab.ImageSize = New System.Drawing.Size(16, 16)
        Me.PrintBackStageTab.Location = New System.Drawing.Point(59, 0)
        Me.PrintBackStageTab.Margin = New System.Windows.Forms.Padding(4)
        Me.PrintBackStageTab.Name = "PrintBackStageTab"
        Me.PrintBackStageTab.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.PrintBackStageTab.Position = New System.Drawing.Point(417, 474)
        Me.PrintBackStageTab.ShowCloseButton = True
        Me.PrintBackStageTab.Size = New System.Drawing.Size(1840, 838)
        Me.PrintBackStageTab.TabEnabled = False
        Me.PrintBackStageTab.TabIndex = 9
        Me.PrintBackStageTab.Text = "Print"
        Me.PrintBackStageTab.ThemesEnabled = False
        '
        'BackStageSeparator2
        '
        Me.BackStageSeparator2.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(189, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BackStageSeparator2.Location = New System.Drawing.Point(30, 510)
        Me.BackStageSeparator2.Margin = New System.Windows.Forms.Padding(4)
        Me.BackStageSeparator2.Name = "BackStageSeparator2"
        Me.BackStageSeparator2.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.BackStageSeparator2.Size = New System.Drawing.Size(70, 1)
        Me.BackStageSeparator2.TabIndex = 10
        Me.BackStageSeparator2.Text = "BackStageSeparator2"
        '
        'OptionsBackStageTab
        '
        Me.OptionsBackStageTab.Accelerator = ""
        Me.OptionsBackStageTab.BackColor = System.Drawing.Color.White
        Me.OptionsBackStageTab.Controls.Add(Me.BackstageOptionsButton)
        Me.OptionsBackStageTab.Controls.Add(Me.Label12)
        Me.OptionsBackStageTab.Image = Nothing
        Me.OptionsBackStageTab.ImageSize = New System.Drawing.Size(16, 16)
        Me.OptionsBackStageTab.Location = New System.Drawing.Point(59, 0)
        Me.OptionsBackStageTab.Margin = New System.Windows.Forms.Padding(4)
        Me.OptionsBackStageTab.Name = "OptionsBackStageTab"
        Me.OptionsBackStageTab.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.OptionsBackStageTab.Position = New System.Drawing.Point(475, 532)
        Me.OptionsBackStageTab.ShowCloseButton = True
        Me.OptionsBackStageTab.Size = New System.Drawing.Size(1840, 838)
        Me.OptionsBackStageTab.TabIndex = 11
        Me.OptionsBackStageTab.Text = "Options"
        Me.OptionsBackStageTab.ThemesEnabled = False
        '
        'BackstageOptionsButton
        '
        Me.BackstageOptionsButton.Location = New System.Drawing.Point(105, 150)
        Me.BackstageOptionsButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageOptionsButton.Name = "BackstageOptionsButton"
        Me.BackstageOptionsButton.Size = New System.Drawing.Size(612, 216)
        Me.BackstageOptionsButton.TabIndex = 10
        Me.BackstageOptionsButton.Text = "Options" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "either 1) this will be an action later that will run automatically as soon as ""Option" &
    "s"" is selected in the tab header," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "or 2) the options dialog will be migrated here"
        Me.BackstageOptionsButton.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Segoe UI Semibold", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(30, 30)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(172, 55)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Options"
        '
        'AboutBackStageTab
        '
        Me.AboutBackStageTab.Accelerator = ""
        Me.AboutBackStageTab.BackColor = System.Drawing.Color.White
        Me.AboutBackStageTab.Controls.Add(Me.Label13)
        Me.AboutBackStageTab.Image = Nothing
        Me.AboutBackStageTab.ImageSize = New System.Drawing.Size(16, 16)
        Me.AboutBackStageTab.Location = New System.Drawing.Point(59, 0)
        Me.AboutBackStageTab.Margin = New System.Windows.Forms.Padding(4)
        Me.AboutBackStageTab.Name = "AboutBackStageTab"
        Me.AboutBackStageTab.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.AboutBackStageTab.Position = New System.Drawing.Point(533, 590)
        Me.AboutBackStageTab.ShowCloseButton = True
        Me.AboutBackStageTab.Size = New System.Drawing.Size(1840, 838)
        Me.AboutBackStageTab.TabIndex = 12
        Me.AboutBackStageTab.Text = "About"
        Me.AboutBackStageTab.ThemesEnabled = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Segoe UI Semibold", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(30, 30)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(140, 55)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "About"
        '
        'BackStageSeparator3
        '
        Me.BackStageSeparator3.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(189, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BackStageSeparator3.Location = New System.Drawing.Point(30, 645)
        Me.BackStageSeparator3.Margin = New System.Windows.Forms.Padding(4)
        Me.BackStageSeparator3.Name = "BackStageSeparator3"
        Me.BackStageSeparator3.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.BackStageSeparator3.Size = New System.Drawing.Size(70, 1)
        Me.BackStageSeparator3.TabIndex = 13
        Me.BackStageSeparator3.Text = "BackStageSeparator3"
        '
        'ExitBackStageTab
        '
        Me.ExitBackStageTab.Accelerator = ""
        Me.ExitBackStageTab.BackColor = System.Drawing.Color.White
        Me.ExitBackStageTab.Controls.Add(Me.BackstageExitButton)
        Me.ExitBackStageTab.Controls.Add(Me.Label14)
        Me.ExitBackStageTab.Image = Nothing
        Me.ExitBackStageTab.ImageSize = New System.Drawing.Size(16, 16)
        Me.ExitBackStageTab.Location = New System.Drawing.Point(59, 0)
        Me.ExitBackStageTab.Margin = New System.Windows.Forms.Padding(4)
        Me.ExitBackStageTab.Name = "ExitBackStageTab"
        Me.ExitBackStageTab.Placement = Syncfusion.Windows.Forms.BackStageItemPlacement.Top
        Me.ExitBackStageTab.Position = New System.Drawing.Point(591, 648)
        Me.ExitBackStageTab.ShowCloseButton = True
        Me.ExitBackStageTab.Size = New System.Drawing.Size(1840, 838)
        Me.ExitBackStageTab.TabIndex = 14
        Me.ExitBackStageTab.Text = "Exit"
        Me.ExitBackStageTab.ThemesEnabled = False
        '
        'BackstageExitButton
        '
        Me.BackstageExitButton.Location = New System.Drawing.Point(40, 150)
        Me.BackstageExitButton.Margin = New System.Windows.Forms.Padding(4)
        Me.BackstageExitButton.Name = "BackstageExitButton"
        Me.BackstageExitButton.Size = New System.Drawing.Size(612, 216)
        Me.BackstageExitButton.TabIndex = 10
        Me.BackstageExitButton.Text = "Exit" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(this will be an action later that will run automatically as soon as " & Global.Microsoft.VisualBasic.ChrW(34) & "Exit" & Global.Microsoft.VisualBasic.ChrW(34) & " is selected in the" &
    " tab header)"
        Me.BackstageExitButton.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Segoe UI Semibold", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(30, 30)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(92, 55)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "Exit"
        '
        'FileToolStripTabItem
        '
        Me.FileToolStripTabItem.Name = "FileToolStripTabItem"
        Me.FileToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx28)
        Me.FileToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx29)
        Me.FileToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx30)
        Me.FileToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx35)
        Me.FileToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx34)
        Me.FileToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx32)
        Me.FileToolStripTabItem.Panel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.FileToolStripTabItem.Panel.Name = "RibbonPanel1"
        Me.FileToolStripTabItem.Panel.Padding = New System.Windows.Forms.Padding(0, 2, 52, 0)
        Me.FileToolStripTabItem.Panel.ScrollPosition = 0
        Me.FileToolStripTabItem.Panel.TabIndex = 14
        Me.FileToolStripTabItem.Panel.Text = "File"
        Me.FileToolStripTabItem.Position = 0
        Me.FileToolStripTabItem.Size = New System.Drawing.Size(67, 46)
        Me.FileToolStripTabItem.Tag = "1"
        Me.FileToolStripTabItem.Text = "File"
        '
        'ToolStripEx28
        '
        Me.ToolStripEx28.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx28.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx28.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx28.Image = Nothing
        Me.ToolStripEx28.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx28.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewModelToolStripButton, Me.ToolStripPanelItem17})
        Me.ToolStripEx28.Location = New System.Drawing.Point(0, 2)
        Me.ToolStripEx28.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx28.Name = "ToolStripEx28"
        Me.ToolStripEx28.Office12Mode = False
        Me.ToolStripEx28.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx28.ShowLauncher = False
        Me.ToolStripEx28.Size = New System.Drawing.Size(286, 133)
        Me.ToolStripEx28.TabIndex = 0
        Me.ToolStripEx28.Text = "New"
        '
        'NewModelToolStripButton
        '
        Me.NewModelToolStripButton.Image = CType(resources.GetObject("NewModelToolStripButton.Image"), System.Drawing.Image)
        Me.NewModelToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewModelToolStripButton.Name = "NewModelToolStripButton"
        Me.NewModelToolStripButton.Size = New System.Drawing.Size(101, 108)
        Me.NewModelToolStripButton.Text = "New Model"
        Me.NewModelToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.NewModelToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripPanelItem17
        '
        Me.ToolStripPanelItem17.CausesValidation = False
        Me.ToolStripPanelItem17.ForeColor = System.Drawing.Color.MidnightBlue
        Me.ToolStripPanelItem17.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewFTRSToolStripButton, Me.NewFTRLToolStripButton, Me.ToolStripLabel2})
        Me.ToolStripPanelItem17.Name = "ToolStripPanelItem17"
        Me.ToolStripPanelItem17.Padding = New System.Windows.Forms.Padding(3)
        Me.ToolStripPanelItem17.Size = New System.Drawing.Size(162, 113)
        Me.ToolStripPanelItem17.Text = "ToolStripPanelItem17"
        Me.ToolStripPanelItem17.Transparent = True
        '
        'NewFTRSToolStripButton
        '
        Me.NewFTRSToolStripButton.Image = CType(resources.GetObject("NewFTRSToolStripButton.Image"), System.Drawing.Image)
        Me.NewFTRSToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewFTRSToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.NewFTRSToolStripButton.Name = "NewFTRSToolStripButton"
        Me.NewFTRSToolStripButton.Size = New System.Drawing.Size(154, 31)
        Me.NewFTRSToolStripButton.Text = "New .ftrs File"
        Me.NewFTRSToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NewFTRLToolStripButton
        '
        Me.NewFTRLToolStripButton.Image = CType(resources.GetObject("NewFTRLToolStripButton.Image"), System.Drawing.Image)
        Me.NewFTRLToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewFTRLToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.NewFTRLToolStripButton.Name = "NewFTRLToolStripButton"
        Me.NewFTRLToolStripButton.Size = New System.Drawing.Size(168, 31)
        Me.NewFTRLToolStripButton.Text = "New .ftrl Login"
        Me.NewFTRLToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(17, 25)
        Me.ToolStripLabel2.Text = " "
        '
        'ToolStripEx29
        '
        Me.ToolStripEx29.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx29.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx29.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx29.Image = Nothing
        Me.ToolStripEx29.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx29.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenModelToolStripDropDownButton, Me.OpenDatabaseToolStripDropDownButton, Me.OpenPreviousVersionOfModelToolStripButton})
        Me.ToolStripEx29.Location = New System.Drawing.Point(0, 2)
        Me.ToolStripEx29.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx29.Name = "ToolStripEx29"
        Me.ToolStripEx29.Office12Mode = False
        Me.ToolStripEx29.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx29.ShowLauncher = False
        Me.ToolStripEx29.Size = New System.Drawing.Size(421, 133)
        Me.ToolStripEx29.TabIndex = 1
        Me.ToolStripEx29.Text = "Open"
        '
        'OpenModelToolStripDropDownButton
        '
        Me.OpenModelToolStripDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFromCurrentDatabaseToolStripMenuItem, Me.OpenFromCurrentDatabaseSeparator, Me.OpenModelBrowseSeparator, Me.OpenModelBrowseToolStripMenuItem})
        Me.OpenModelToolStripDropDownButton.Image = CType(resources.GetObject("OpenModelToolStripDropDownButton.Image"), System.Drawing.Image)
        Me.OpenModelToolStripDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenModelToolStripDropDownButton.Name = "OpenModelToolStripDropDownButton"
        Me.OpenModelToolStripDropDownButton.Size = New System.Drawing.Size(123, 108)
        Me.OpenModelToolStripDropDownButton.Text = "Open Model"
        Me.OpenModelToolStripDropDownButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.OpenModelToolStripDropDownButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'OpenFromCurrentDatabaseToolStripMenuItem
        '
        Me.OpenFromCurrentDatabaseToolStripMenuItem.Name = "OpenFromCurrentDatabaseToolStripMenuItem"
        Me.OpenFromCurrentDatabaseToolStripMenuItem.Size = New System.Drawing.Size(320, 34)
        Me.OpenFromCurrentDatabaseToolStripMenuItem.Text = "OpenFromCurrentDatabase"
        '
        'OpenFromCurrentDatabaseSeparator
        '
        Me.OpenFromCurrentDatabaseSeparator.Name = "OpenFromCurrentDatabaseSeparator"
        Me.OpenFromCurrentDatabaseSeparator.Size = New System.Drawing.Size(317, 6)
        '
        'OpenModelBrowseSeparator
        '
        Me.OpenModelBrowseSeparator.Name = "OpenModelBrowseSeparator"
        Me.OpenModelBrowseSeparator.Size = New System.Drawing.Size(317, 6)
        '
        'OpenModelBrowseToolStripMenuItem
        '
        Me.OpenModelBrowseToolStripMenuItem.Name = "OpenModelBrowseToolStripMenuItem"
        Me.OpenModelBrowseToolStripMenuItem.Size = New System.Drawing.Size(320, 34)
        Me.OpenModelBrowseToolStripMenuItem.Text = "Browse..."
        '
        'OpenDatabaseToolStripDropDownButton
        '
        Me.OpenDatabaseToolStripDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenCurrentDatabaseToolStripMenuItem, Me.OpenCurrentDatabaseSeparator, Me.OpenDatabaseBrowseSeparator, Me.OpenDatabaseBrowseToolStripMenuItem})
        Me.OpenDatabaseToolStripDropDownButton.Image = CType(resources.GetObject("OpenDatabaseToolStripDropDownButton.Image"), System.Drawing.Image)
        Me.OpenDatabaseToolStripDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenDatabaseToolStripDropDownButton.Name = "OpenDatabaseToolStripDropDownButton"
        Me.OpenDatabaseToolStripDropDownButton.Size = New System.Drawing.Size(146, 108)
        Me.OpenDatabaseToolStripDropDownButton.Text = "Open Database"
        Me.OpenDatabaseToolStripDropDownButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.OpenDatabaseToolStripDropDownButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'OpenCurrentDatabaseToolStripMenuItem
        '
        Me.OpenCurrentDatabaseToolStripMenuItem.Name = "OpenCurrentDatabaseToolStripMenuItem"
        Me.OpenCurrentDatabaseToolStripMenuItem.Size = New System.Drawing.Size(281, 34)
        Me.OpenCurrentDatabaseToolStripMenuItem.Text = "OpenCurrentDatabase"
        '
        'OpenCurrentDatabaseSeparator
        '
        Me.OpenCurrentDatabaseSeparator.Name = "OpenCurrentDatabaseSeparator"
        Me.OpenCurrentDatabaseSeparator.Size = New System.Drawing.Size(278, 6)
        '
        'OpenDatabaseBrowseSeparator
        '
        Me.OpenDatabaseBrowseSeparator.Name = "OpenDatabaseBrowseSeparator"
        Me.OpenDatabaseBrowseSeparator.Size = New System.Drawing.Size(278, 6)
        '
        'OpenDatabaseBrowseToolStripMenuItem
        '
        Me.OpenDatabaseBrowseToolStripMenuItem.Name = "OpenDatabaseBrowseToolStripMenuItem"
        Me.OpenDatabaseBrowseToolStripMenuItem.Size = New System.Drawing.Size(281, 34)
        Me.OpenDatabaseBrowseToolStripMenuItem.Text = "Browse..."
        '
        'OpenPreviousVersionOfModelToolStripButton
        '
        Me.OpenPreviousVersionOfModelToolStripButton.Image = CType(resources.GetObject("OpenPreviousVersionOfModelToolStripButton.Image"), System.Drawing.Image)
        Me.OpenPreviousVersionOfModelToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenPreviousVersionOfModelToolStripButton.Name = "OpenPreviousVersionOfModelToolStripButton"
        Me.OpenPreviousVersionOfModelToolStripButton.Size = New System.Drawing.Size(143, 108)
        Me.OpenPreviousVersionOfModelToolStripButton.Text = "Open Previous" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Version of Model"
        Me.OpenPreviousVersionOfModelToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.OpenPreviousVersionOfModelToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripEx30
        '
        Me.ToolStripEx30.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx30.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx30.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx30.Image = Nothing
        Me.ToolStripEx30.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx30.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveWithCalcOnFileTabToolStripButton, Me.QuickSaveToolStripButton, Me.SaveAsToolStripDropDownButton})
        Me.ToolStripEx30.Location = New System.Drawing.Point(0, 2)
        Me.ToolStripEx30.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx30.Name = "ToolStripEx30"
        Me.ToolStripEx30.Office12Mode = False
        Me.ToolStripEx30.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx30.ShowLauncher = False
        Me.ToolStripEx30.Size = New System.Drawing.Size(369, 133)
        Me.ToolStripEx30.TabIndex = 2
        Me.ToolStripEx30.Text = "Save"
        '
        'SaveWithCalcOnFileTabToolStripButton
        '
        Me.SaveWithCalcOnFileTabToolStripButton.Image = CType(resources.GetObject("SaveWithCalcOnFileTabToolStripButton.Image"), System.Drawing.Image)
        Me.SaveWithCalcOnFileTabToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveWithCalcOnFileTabToolStripButton.Name = "SaveWithCalcOnFileTabToolStripButton"
        Me.SaveWithCalcOnFileTabToolStripButton.Size = New System.Drawing.Size(84, 108)
        Me.SaveWithCalcOnFileTabToolStripButton.Text = "Calculate" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and Save"
        Me.SaveWithCalcOnFileTabToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SaveWithCalcOnFileTabToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'QuickSaveToolStripButton
        '
        Me.QuickSaveToolStripButton.Image = CType(resources.GetObject("QuickSaveToolStripButton.Image"), System.Drawing.Image)
        Me.QuickSaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.QuickSaveToolStripButton.Name = "QuickSaveToolStripButton"
        Me.QuickSaveToolStripButton.Size = New System.Drawing.Size(131, 108)
        Me.QuickSaveToolStripButton.Text = "Save" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(no calculation)"
        Me.QuickSaveToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.QuickSaveToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.QuickSaveToolStripButton.ToolTipText = "Save"
        '
        'SaveAsToolStripDropDownButton
        '
        Me.SaveAsToolStripDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsToCurrentDatabaseToolStripMenuItem, Me.SaveAsCurrentDBSeparator, Me.SaveAsBrowseSeparator, Me.SaveAsBrowseToolStripMenuItem})
        Me.SaveAsToolStripDropDownButton.Image = CType(resources.GetObject("SaveAsToolStripDropDownButton.Image"), System.Drawing.Image)
        Me.SaveAsToolStripDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveAsToolStripDropDownButton.Name = "SaveAsToolStripDropDownButton"
        Me.SaveAsToolStripDropDownButton.Size = New System.Drawing.Size(145, 108)
        Me.SaveAsToolStripDropDownButton.Text = "Save As" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(no calculation)"
        Me.SaveAsToolStripDropDownButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SaveAsToolStripDropDownButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'SaveAsToCurrentDatabaseToolStripMenuItem
        '
        Me.SaveAsToCurrentDatabaseToolStripMenuItem.Name = "SaveAsToCurrentDatabaseToolStripMenuItem"
        Me.SaveAsToCurrentDatabaseToolStripMenuItem.Size = New System.Drawing.Size(309, 34)
        Me.SaveAsToCurrentDatabaseToolStripMenuItem.Text = "SaveAsToCurrentDatabase"
        '
        'SaveAsCurrentDBSeparator
        '
        Me.SaveAsCurrentDBSeparator.Name = "SaveAsCurrentDBSeparator"
        Me.SaveAsCurrentDBSeparator.Size = New System.Drawing.Size(306, 6)
        '
        'SaveAsBrowseSeparator
        '
        Me.SaveAsBrowseSeparator.Name = "SaveAsBrowseSeparator"
        Me.SaveAsBrowseSeparator.Size = New System.Drawing.Size(306, 6)
        '
        'SaveAsBrowseToolStripMenuItem
        '
        Me.SaveAsBrowseToolStripMenuItem.Name = "SaveAsBrowseToolStripMenuItem"
        Me.SaveAsBrowseToolStripMenuItem.Size = New System.Drawing.Size(309, 34)
        Me.SaveAsBrowseToolStripMenuItem.Text = "Browse..."
        '
        'ToolStripEx35
        '
        Me.ToolStripEx35.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx35.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx35.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx35.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx35.Image = Nothing
        Me.ToolStripEx35.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx35.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModelApprovalsToolStripButton, Me.ToolStripPanelItem11})
        Me.ToolStripEx35.Location = New System.Drawing.Point(0, 2)
        Me.ToolStripEx35.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx35.Name = "ToolStripEx35"
        Me.ToolStripEx35.Office12Mode = False
        Me.ToolStripEx35.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx35.ShowLauncher = False
        Me.ToolStripEx35.Size = New System.Drawing.Size(419, 133)
        Me.ToolStripEx35.TabIndex = 7
        Me.ToolStripEx35.Text = "Database Access"
        '
        'ModelApprovalsToolStripButton
        '
        Me.ModelApprovalsToolStripButton.Image = CType(resources.GetObject("ModelApprovalsToolStripButton.Image"), System.Drawing.Image)
        Me.ModelApprovalsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ModelApprovalsToolStripButton.Name = "ModelApprovalsToolStripButton"
        Me.ModelApprovalsToolStripButton.Size = New System.Drawing.Size(135, 108)
        Me.ModelApprovalsToolStripButton.Text = "Model Approval"
        Me.ModelApprovalsToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ModelApprovalsToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripPanelItem11
        '
        Me.ToolStripPanelItem11.CausesValidation = False
        Me.ToolStripPanelItem11.ForeColor = System.Drawing.Color.MidnightBlue
        Me.ToolStripPanelItem11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UsersAndAdminsToolStripButton, Me.RemoveUserLockToolStripButton, Me.ChangeModelPermissionsToolStripButton})
        Me.ToolStripPanelItem11.Name = "ToolStripPanelItem11"
        Me.ToolStripPanelItem11.Padding = New System.Windows.Forms.Padding(3)
        Me.ToolStripPanelItem11.Size = New System.Drawing.Size(261, 113)
        Me.ToolStripPanelItem11.Transparent = True
        '
        'UsersAndAdminsToolStripButton
        '
        Me.UsersAndAdminsToolStripButton.Image = CType(resources.GetObject("UsersAndAdminsToolStripButton.Image"), System.Drawing.Image)
        Me.UsersAndAdminsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UsersAndAdminsToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.UsersAndAdminsToolStripButton.Name = "UsersAndAdminsToolStripButton"
        Me.UsersAndAdminsToolStripButton.Size = New System.Drawing.Size(197, 31)
        Me.UsersAndAdminsToolStripButton.Text = "Users and Admins"
        Me.UsersAndAdminsToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RemoveUserLockToolStripButton
        '
        Me.RemoveUserLockToolStripButton.Image = CType(resources.GetObject("RemoveUserLockToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveUserLockToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveUserLockToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.RemoveUserLockToolStripButton.Name = "RemoveUserLockToolStripButton"
        Me.RemoveUserLockToolStripButton.Size = New System.Drawing.Size(198, 31)
        Me.RemoveUserLockToolStripButton.Text = "Remove User Lock"
        Me.RemoveUserLockToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChangeModelPermissionsToolStripButton
        '
        Me.ChangeModelPermissionsToolStripButton.Image = CType(resources.GetObject("ChangeModelPermissionsToolStripButton.Image"), System.Drawing.Image)
        Me.ChangeModelPermissionsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChangeModelPermissionsToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ChangeModelPermissionsToolStripButton.Name = "ChangeModelPermissionsToolStripButton"
        Me.ChangeModelPermissionsToolStripButton.Size = New System.Drawing.Size(267, 31)
        Me.ChangeModelPermissionsToolStripButton.Text = "Folder/Model Permissions"
        Me.ChangeModelPermissionsToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripEx34
        '
        Me.ToolStripEx34.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx34.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx34.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx34.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx34.Image = Nothing
        Me.ToolStripEx34.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx34.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SearchForModelToolStripButton, Me.RefreshAllDBConnectionsToolStripButton, Me.ToolStripPanelItem12})
        Me.ToolStripEx34.Location = New System.Drawing.Point(0, 2)
        Me.ToolStripEx34.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx34.Name = "ToolStripEx34"
        Me.ToolStripEx34.Office12Mode = False
        Me.ToolStripEx34.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx34.ShowLauncher = False
        Me.ToolStripEx34.Size = New System.Drawing.Size(462, 133)
        Me.ToolStripEx34.TabIndex = 6
        Me.ToolStripEx34.Text = "Database Utilities"
        '
        'SearchForModelToolStripButton
        '
        Me.SearchForModelToolStripButton.Image = CType(resources.GetObject("SearchForModelToolStripButton.Image"), System.Drawing.Image)
        Me.SearchForModelToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SearchForModelToolStripButton.Name = "SearchForModelToolStripButton"
        Me.SearchForModelToolStripButton.Size = New System.Drawing.Size(91, 108)
        Me.SearchForModelToolStripButton.Text = "Search for" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Model"
        Me.SearchForModelToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SearchForModelToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'RefreshAllDBConnectionsToolStripButton
        '
        Me.RefreshAllDBConnectionsToolStripButton.Image = CType(resources.GetObject("RefreshAllDBConnectionsToolStripButton.Image"), System.Drawing.Image)
        Me.RefreshAllDBConnectionsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshAllDBConnectionsToolStripButton.Name = "RefreshAllDBConnectionsToolStripButton"
        Me.RefreshAllDBConnectionsToolStripButton.Size = New System.Drawing.Size(94, 108)
        Me.RefreshAllDBConnectionsToolStripButton.Text = "Refresh All"
        Me.RefreshAllDBConnectionsToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RefreshAllDBConnectionsToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripPanelItem12
        '
        Me.ToolStripPanelItem12.CausesValidation = False
        Me.ToolStripPanelItem12.ForeColor = System.Drawing.Color.MidnightBlue
        Me.ToolStripPanelItem12.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChangeDBItemNameToolStripButton, Me.ChangeSpectreGUIDToolStripButton, Me.RunMaintenanceNowToolStripButton})
        Me.ToolStripPanelItem12.Name = "ToolStripPanelItem12"
        Me.ToolStripPanelItem12.Padding = New System.Windows.Forms.Padding(3)
        Me.ToolStripPanelItem12.Size = New System.Drawing.Size(254, 113)
        Me.ToolStripPanelItem12.Text = "ToolStripPanelItem12"
        Me.ToolStripPanelItem12.Transparent = True
        '
        'ChangeDBItemNameToolStripButton
        '
        Me.ChangeDBItemNameToolStripButton.Enabled = False
        Me.ChangeDBItemNameToolStripButton.Image = CType(resources.GetObject("ChangeDBItemNameToolStripButton.Image"), System.Drawing.Image)
        Me.ChangeDBItemNameToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChangeDBItemNameToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ChangeDBItemNameToolStripButton.Name = "ChangeDBItemNameToolStripButton"
        Me.ChangeDBItemNameToolStripButton.Size = New System.Drawing.Size(206, 31)
        Me.ChangeDBItemNameToolStripButton.Text = "Change Item Name"
        Me.ChangeDBItemNameToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    End Sub

End Class
