Imports System.ComponentModel
Partial Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmMainV2))
        '
        'ChangeSpectreGUIDToolStripButton
        '
        Me.ChangeSpectreGUIDToolStripButton.Image = CType(resources.GetObject("ChangeSpectreGUIDToolStripButton.Image"), System.Drawing.Image)
        Me.ChangeSpectreGUIDToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChangeSpectreGUIDToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ChangeSpectreGUIDToolStripButton.Name = "ChangeSpectreGUIDToolStripButton"
        Me.ChangeSpectreGUIDToolStripButton.Size = New System.Drawing.Size(224, 31)
        Me.ChangeSpectreGUIDToolStripButton.Text = "Change Spectre GUID"
        Me.ChangeSpectreGUIDToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RunMaintenanceNowToolStripButton
        '
        Me.RunMaintenanceNowToolStripButton.Image = CType(resources.GetObject("RunMaintenanceNowToolStripButton.Image"), System.Drawing.Image)
        Me.RunMaintenanceNowToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RunMaintenanceNowToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.RunMaintenanceNowToolStripButton.Name = "RunMaintenanceNowToolStripButton"
        Me.RunMaintenanceNowToolStripButton.Size = New System.Drawing.Size(260, 31)
        Me.RunMaintenanceNowToolStripButton.Text = "Run Monthly Maintenance"
        Me.RunMaintenanceNowToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripEx32
        '
        Me.ToolStripEx32.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx32.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx32.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx32.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx32.Image = Nothing
        Me.ToolStripEx32.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx32.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseToolStripButton, Me.ExitToolStripButton})
        Me.ToolStripEx32.Location = New System.Drawing.Point(0, 2)
        Me.ToolStripEx32.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx32.Name = "ToolStripEx32"
        Me.ToolStripEx32.Office12Mode = False
        Me.ToolStripEx32.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx32.ShowLauncher = False
        Me.ToolStripEx32.Size = New System.Drawing.Size(232, 133)
        Me.ToolStripEx32.TabIndex = 4
        Me.ToolStripEx32.Text = "Close"
        '
        'CloseToolStripButton
        '
        Me.CloseToolStripButton.Image = CType(resources.GetObject("CloseToolStripButton.Image"), System.Drawing.Image)
        Me.CloseToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CloseToolStripButton.Name = "CloseToolStripButton"
        Me.CloseToolStripButton.Size = New System.Drawing.Size(108, 108)
        Me.CloseToolStripButton.Text = "Close Model"
        Me.CloseToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CloseToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ExitToolStripButton
        '
        Me.ExitToolStripButton.Image = CType(resources.GetObject("ExitToolStripButton.Image"), System.Drawing.Image)
        Me.ExitToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExitToolStripButton.Name = "ExitToolStripButton"
        Me.ExitToolStripButton.Size = New System.Drawing.Size(115, 108)
        Me.ExitToolStripButton.Text = "Exit FUTURES"
        Me.ExitToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ExitToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'HomeToolStripTabItem
        '
        Me.HomeToolStripTabItem.Name = "HomeToolStripTabItem"
        Me.HomeToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx8)
        Me.HomeToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx7)
        Me.HomeToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx12)
        Me.HomeToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx9)
        Me.HomeToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx11)
        Me.HomeToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx4)
        Me.HomeToolStripTabItem.Panel.Controls.Add(Me.ToolStripEx10)
        Me.HomeToolStripTabItem.Panel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.HomeToolStripTabItem.Panel.Name = "RibbonPanel2"
        Me.HomeToolStripTabItem.Panel.Padding = New System.Windows.Forms.Padding(0, 2, 52, 0)
        Me.HomeToolStripTabItem.Panel.ScrollPosition = 0
        Me.HomeToolStripTabItem.Panel.TabIndex = 4
        Me.HomeToolStripTabItem.Panel.Text = "Home"
        Me.HomeToolStripTabItem.Position = 1
        Me.HomeToolStripTabItem.Size = New System.Drawing.Size(88, 46)
        Me.HomeToolStripTabItem.Tag = "2"
        Me.HomeToolStripTabItem.Text = "Home"
        '
        'ToolStripEx8
        '
        Me.ToolStripEx8.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx8.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx8.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx8.Image = Nothing
        Me.ToolStripEx8.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx8.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripPanelItem5, Me.UndoListToolStripButton})
        Me.ToolStripEx8.LauncherStyle = Syncfusion.Windows.Forms.Tools.LauncherStyle.Metro
        Me.ToolStripEx8.Location = New System.Drawing.Point(0, 2)
        Me.ToolStripEx8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx8.Name = "ToolStripEx8"
        Me.ToolStripEx8.Office12Mode = False
        Me.ToolStripEx8.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx8.ShowLauncher = False
        Me.ToolStripEx8.Size = New System.Drawing.Size(69, 133)
        Me.ToolStripEx8.TabIndex = 1
        Me.ToolStripEx8.Text = "Undo"
        '
        'ToolStripPanelItem5
        '
        Me.ToolStripPanelItem5.CausesValidation = False
        Me.ToolStripPanelItem5.ForeColor = System.Drawing.Color.MidnightBlue
        Me.ToolStripPanelItem5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripButton, Me.RedoToolStripButton, Me.ToolStripLabel3})
        Me.ToolStripPanelItem5.Name = "ToolStripPanelItem5"
        Me.ToolStripPanelItem5.Padding = New System.Windows.Forms.Padding(3)
        Me.ToolStripPanelItem5.Size = New System.Drawing.Size(39, 96)
        Me.ToolStripPanelItem5.Text = "ToolStripPanelItem5"
        Me.ToolStripPanelItem5.Transparent = True
        '
        'UndoToolStripButton
        '
        Me.UndoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UndoToolStripButton.Image = CType(resources.GetObject("UndoToolStripButton.Image"), System.Drawing.Image)
        Me.UndoToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UndoToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.UndoToolStripButton.Name = "UndoToolStripButton"
        Me.SetShortcut(Me.UndoToolStripButton, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z)
        Me.UndoToolStripButton.Size = New System.Drawing.Size(33, 31)
        Me.UndoToolStripButton.Text = "Undo"
        '
        'RedoToolStripButton
        '
        Me.RedoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RedoToolStripButton.Enabled = False
        Me.RedoToolStripButton.Image = CType(resources.GetObject("RedoToolStripButton.Image"), System.Drawing.Image)
        Me.RedoToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RedoToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.RedoToolStripButton.Name = "RedoToolStripButton"
        Me.RedoToolStripButton.Size = New System.Drawing.Size(33, 31)
        Me.RedoToolStripButton.Text = "Redo"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(17, 25)
        Me.ToolStripLabel3.Text = " "
        '
        'UndoListToolStripButton
        '
        Me.UndoListToolStripButton.Image = CType(resources.GetObject("UndoListToolStripButton.Image"), System.Drawing.Image)
        Me.UndoListToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UndoListToolStripButton.Name = "UndoListToolStripButton"
        Me.UndoListToolStripButton.Size = New System.Drawing.Size(86, 51)
        Me.UndoListToolStripButton.Text = "Undo List"
        Me.UndoListToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.UndoListToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripEx7
        '
        Me.ToolStripEx7.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx7.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx7.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx7.Image = Nothing
        Me.ToolStripEx7.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PasteToolStripSplitButton, Me.ToolStripPanelItem4})
        Me.ToolStripEx7.Location = New System.Drawing.Point(71, 2)
        Me.ToolStripEx7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx7.Name = "ToolStripEx7"
        Me.ToolStripEx7.Office12Mode = False
        Me.ToolStripEx7.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx7.ShowLauncher = False
        Me.ToolStripEx7.Size = New System.Drawing.Size(69, 133)
        Me.ToolStripEx7.TabIndex = 0
        Me.ToolStripEx7.Text = "Clipboard"
        '
        'PasteToolStripSplitButton
        '
        Me.PasteToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PasteToolStripMenuItem, Me.PasteAsTextToolStripMenuItem, Me.PasteFormatToolStripMenuItem, Me.PasteWithoutChildNodesToolStripMenuItem})
        Me.PasteToolStripSplitButton.Image = CType(resources.GetObject("PasteToolStripSplitButton.Image"), System.Drawing.Image)
        Me.PasteToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripSplitButton.Name = "PasteToolStripSplitButton"
        Me.SetShortcut(Me.PasteToolStripSplitButton, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V)
        Me.PasteToolStripSplitButton.Size = New System.Drawing.Size(71, 51)
        Me.PasteToolStripSplitButton.Text = "Paste"
        Me.PasteToolStripSplitButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.PasteToolStripSplitButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(307, 34)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'PasteAsTextToolStripMenuItem
        '
        Me.PasteAsTextToolStripMenuItem.Enabled = False
        Me.PasteAsTextToolStripMenuItem.Name = "PasteAsTextToolStripMenuItem"
        Me.PasteAsTextToolStripMenuItem.Size = New System.Drawing.Size(307, 34)
        Me.PasteAsTextToolStripMenuItem.Text = "Paste as Text"
        '
        'PasteFormatToolStripMenuItem
        '
        Me.PasteFormatToolStripMenuItem.Enabled = False
        Me.PasteFormatToolStripMenuItem.Name = "PasteFormatToolStripMenuItem"
        Me.PasteFormatToolStripMenuItem.Size = New System.Drawing.Size(307, 34)
        Me.PasteFormatToolStripMenuItem.Text = "Paste Format"
        '
        'PasteWithoutChildNodesToolStripMenuItem
        '
        Me.PasteWithoutChildNodesToolStripMenuItem.Name = "PasteWithoutChildNodesToolStripMenuItem"
        Me.PasteWithoutChildNodesToolStripMenuItem.Size = New System.Drawing.Size(307, 34)
        Me.PasteWithoutChildNodesToolStripMenuItem.Text = "Paste without sub-entities"
        '
        'ToolStripPanelItem4
        '
        Me.ToolStripPanelItem4.CausesValidation = False
        Me.ToolStripPanelItem4.ForeColor = System.Drawing.Color.MidnightBlue
        Me.ToolStripPanelItem4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripButton, Me.CopyToolStripSplitButton, Me.FormatPainterToolStripButton})
        Me.ToolStripPanelItem4.Name = "ToolStripPanelItem4"
        Me.ToolStripPanelItem4.Padding = New System.Windows.Forms.Padding(3)
        Me.ToolStripPanelItem4.Size = New System.Drawing.Size(174, 102)
        Me.ToolStripPanelItem4.Text = "ToolStripPanelItem4"
        Me.ToolStripPanelItem4.Transparent = True
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.Image = CType(resources.GetObject("CutToolStripButton.Image"), System.Drawing.Image)
        Me.CutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.CutToolStripButton.Name = "CutToolStripButton"
        Me.SetShortcut(Me.CutToolStripButton, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X)
        Me.CutToolStripButton.Size = New System.Drawing.Size(80, 31)
        Me.CutToolStripButton.Text = "Cut"
        Me.CutToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CopyToolStripSplitButton
        '
        Me.CopyToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.CopyAsTextToolStripMenuItem})
        Me.CopyToolStripSplitButton.Image = CType(resources.GetObject("CopyToolStripSplitButton.Image"), System.Drawing.Image)
        Me.CopyToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripSplitButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.CopyToolStripSplitButton.Name = "CopyToolStripSplitButton"
        Me.SetShortcut(Me.CopyToolStripSplitButton, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C)
        Me.CopyToolStripSplitButton.Size = New System.Drawing.Size(95, 31)
        Me.CopyToolStripSplitButton.Text = "Copy"
        Me.CopyToolStripSplitButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(213, 34)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'CopyAsTextToolStripMenuItem
        '
        Me.CopyAsTextToolStripMenuItem.Name = "CopyAsTextToolStripMenuItem"
        Me.CopyAsTextToolStripMenuItem.Size = New System.Drawing.Size(213, 34)
        Me.CopyAsTextToolStripMenuItem.Text = "Copy as Text"
        '
        'FormatPainterToolStripButton
        '
        Me.FormatPainterToolStripButton.Enabled = False
        Me.FormatPainterToolStripButton.Image = CType(resources.GetObject("FormatPainterToolStripButton.Image"), System.Drawing.Image)
        Me.FormatPainterToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FormatPainterToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.FormatPainterToolStripButton.Name = "FormatPainterToolStripButton"
        Me.FormatPainterToolStripButton.Size = New System.Drawing.Size(168, 31)
        Me.FormatPainterToolStripButton.Text = "Format Painter"
        Me.FormatPainterToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripEx12
        '
        Me.ToolStripEx12.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx12.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx12.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx12.Image = Nothing
        Me.ToolStripEx12.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx12.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModelSettingsToolStripButton, Me.ToolStripPanelItem13, Me.SaveWithCalcOnHomeTabToolStripButton})
        Me.ToolStripEx12.Location = New System.Drawing.Point(142, 2)
        Me.ToolStripEx12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx12.Name = "ToolStripEx12"
        Me.ToolStripEx12.Office12Mode = False
        Me.ToolStripEx12.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx12.ShowLauncher = False
        Me.ToolStripEx12.Size = New System.Drawing.Size(69, 133)
        Me.ToolStripEx12.TabIndex = 5
        Me.ToolStripEx12.Text = "Model"
        '
        'ModelSettingsToolStripButton
        '
        Me.ModelSettingsToolStripButton.Image = CType(resources.GetObject("ModelSettingsToolStripButton.Image"), System.Drawing.Image)
        Me.ModelSettingsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ModelSettingsToolStripButton.Name = "ModelSettingsToolStripButton"
        Me.ModelSettingsToolStripButton.Size = New System.Drawing.Size(128, 51)
        Me.ModelSettingsToolStripButton.Text = "Model Settings"
        Me.ModelSettingsToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ModelSettingsToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripPanelItem13
        '
        Me.ToolStripPanelItem13.CausesValidation = False
        Me.ToolStripPanelItem13.ForeColor = System.Drawing.Color.MidnightBlue
        Me.ToolStripPanelItem13.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PermissionsToolStripButton, Me.ResetApprovalsToolStripButton, Me.DeleteEmptyEntitiesToolStripButton})
        Me.ToolStripPanelItem13.Name = "ToolStripPanelItem13"
        Me.ToolStripPanelItem13.Padding = New System.Windows.Forms.Padding(3)
        Me.ToolStripPanelItem13.Size = New System.Drawing.Size(226, 102)
        Me.ToolStripPanelItem13.Text = "ToolStripPanelItem13"
        Me.ToolStripPanelItem13.Transparent = True
        '
        'PermissionsToolStripButton
        '
        Me.PermissionsToolStripButton.Image = CType(resources.GetObject("PermissionsToolStripButton.Image"), System.Drawing.Image)
        Me.PermissionsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PermissionsToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.PermissionsToolStripButton.Name = "PermissionsToolStripButton"
        Me.PermissionsToolStripButton.Size = New System.Drawing.Size(146, 31)
        Me.PermissionsToolStripButton.Text = "Permissions"
        Me.PermissionsToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ResetApprovalsToolStripButton
        '
        Me.ResetApprovalsToolStripButton.Image = CType(resources.GetObject("ResetApprovalsToolStripButton.Image"), System.Drawing.Image)
        Me.ResetApprovalsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ResetApprovalsToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ResetApprovalsToolStripButton.Name = "ResetApprovalsToolStripButton"
        Me.ResetApprovalsToolStripButton.Size = New System.Drawing.Size(211, 31)
        Me.ResetApprovalsToolStripButton.Text = "Reset all to Working"
        Me.ResetApprovalsToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DeleteEmptyEntitiesToolStripButton
        '
        Me.DeleteEmptyEntitiesToolStripButton.Image = CType(resources.GetObject("DeleteEmptyEntitiesToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteEmptyEntitiesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteEmptyEntitiesToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.DeleteEmptyEntitiesToolStripButton.Name = "DeleteEmptyEntitiesToolStripButton"
        Me.DeleteEmptyEntitiesToolStripButton.Size = New System.Drawing.Size(220, 31)
        Me.DeleteEmptyEntitiesToolStripButton.Text = "Delete Empty Entities"
        Me.DeleteEmptyEntitiesToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SaveWithCalcOnHomeTabToolStripButton
        '
        Me.SaveWithCalcOnHomeTabToolStripButton.Image = CType(resources.GetObject("SaveWithCalcOnHomeTabToolStripButton.Image"), System.Drawing.Image)
        Me.SaveWithCalcOnHomeTabToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveWithCalcOnHomeTabToolStripButton.Name = "SaveWithCalcOnHomeTabToolStripButton"
        Me.SaveWithCalcOnHomeTabToolStripButton.Size = New System.Drawing.Size(84, 74)
        Me.SaveWithCalcOnHomeTabToolStripButton.Text = "Calculate" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and Save"
        Me.SaveWithCalcOnHomeTabToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SaveWithCalcOnHomeTabToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripEx9
        '
        Me.ToolStripEx9.CaptionStyle = Syncfusion.Windows.Forms.Tools.CaptionStyle.Metro
        Me.ToolStripEx9.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx9.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx9.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx9.Image = Nothing
        Me.ToolStripEx9.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DialogEditToolStripDropDownButton, Me.TableEditToolStripDropDownButton, Me.AddNewToolStripDropDownButton})
        Me.ToolStripEx9.Location = New System.Drawing.Point(213, 2)
        Me.ToolStripEx9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx9.Name = "ToolStripEx9"
        Me.ToolStripEx9.Office12Mode = False
        Me.ToolStripEx9.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx9.ShowLauncher = False
        Me.ToolStripEx9.Size = New System.Drawing.Size(69, 133)
        Me.ToolStripEx9.TabIndex = 2
        Me.ToolStripEx9.Text = "Edit"
        '
        'DialogEditToolStripDropDownButton
        '
        Me.DialogEditToolStripDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditSelectionToolStripMenuItem, Me.ToolStripSeparator1, Me.EditCategorizationToolStripMenuItem, Me.EditActivityGroupToolStripMenuItem, Me.EditReportingGroupToolStripMenuItem, Me.ToolStripSeparator7, Me.EditHCFieldToolStripMenuItem, Me.EditReservoirToolStripMenuItem, Me.EditInterTankFlowToolStripMenuItem, Me.EditNetworkToolStripMenuItem, Me.EditProductionInjectionLinkToolStripMenuItem, Me.EditNodeToolStripMenuItem, Me.EditWellElementToolStripMenuItem, Me.ToolStripSeparator8, Me.EditPlannedChangeToolStripMenuItem, Me.EditCurbToolStripMenuItem, Me.EditWorkSequenceToolStripMenuItem, Me.ToolStripSeparator9, Me.EditRecurrentPaymentToolStripMenuItem, Me.EditSpreadsheetCalculationToolStripMenuItem})
        Me.DialogEditToolStripDropDownButton.Image = CType(resources.GetObject("DialogEditToolStripDropDownButton.Image"), System.Drawing.Image)
        Me.DialogEditToolStripDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DialogEditToolStripDropDownButton.Name = "DialogEditToolStripDropDownButton"
        Me.DialogEditToolStripDropDownButton.Size = New System.Drawing.Size(111, 51)
        Me.DialogEditToolStripDropDownButton.Text = "Dialog Edit"
        Me.DialogEditToolStripDropDownButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DialogEditToolStripDropDownButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'EditSelectionToolStripMenuItem
        '
        Me.EditSelectionToolStripMenuItem.Name = "EditSelectionToolStripMenuItem"
        Me.EditSelectionToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditSelectionToolStripMenuItem.Text = "Selection"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(299, 6)
        '
        'EditCategorizationToolStripMenuItem
        '
        Me.EditCategorizationToolStripMenuItem.Name = "EditCategorizationToolStripMenuItem"
        Me.EditCategorizationToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditCategorizationToolStripMenuItem.Text = "Categorization"
        '
        'EditActivityGroupToolStripMenuItem
        '
        Me.EditActivityGroupToolStripMenuItem.Name = "EditActivityGroupToolStripMenuItem"
        Me.EditActivityGroupToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditActivityGroupToolStripMenuItem.Text = "Activity Group"
        '
        'EditReportingGroupToolStripMenuItem
        '
        Me.EditReportingGroupToolStripMenuItem.Name = "EditReportingGroupToolStripMenuItem"
        Me.EditReportingGroupToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditReportingGroupToolStripMenuItem.Text = "Reporting Group"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(299, 6)
        '
        'EditHCFieldToolStripMenuItem
        '
        Me.EditHCFieldToolStripMenuItem.Name = "EditHCFieldToolStripMenuItem"
        Me.EditHCFieldToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditHCFieldToolStripMenuItem.Text = "Field"
        '
        'EditReservoirToolStripMenuItem
        '
        Me.EditReservoirToolStripMenuItem.Name = "EditReservoirToolStripMenuItem"
        Me.EditReservoirToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditReservoirToolStripMenuItem.Text = "Reservoir"
        '
        'EditInterTankFlowToolStripMenuItem
        '
        Me.EditInterTankFlowToolStripMenuItem.Name = "EditInterTankFlowToolStripMenuItem"
        Me.EditInterTankFlowToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditInterTankFlowToolStripMenuItem.Text = "Inter-Tank Flow"
        '
        'EditNetworkToolStripMenuItem
        '
        Me.EditNetworkToolStripMenuItem.Name = "EditNetworkToolStripMenuItem"
        Me.EditNetworkToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditNetworkToolStripMenuItem.Text = "Network"
        '
        'EditProductionInjectionLinkToolStripMenuItem
        '
        Me.EditProductionInjectionLinkToolStripMenuItem.Name = "EditProductionInjectionLinkToolStripMenuItem"
        Me.EditProductionInjectionLinkToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditProductionInjectionLinkToolStripMenuItem.Text = "Production-Injection Link"
        '
        'EditNodeToolStripMenuItem
        '
        Me.EditNodeToolStripMenuItem.Name = "EditNodeToolStripMenuItem"
        Me.EditNodeToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditNodeToolStripMenuItem.Text = "Node"
        '
        'EditWellElementToolStripMenuItem
        '
        Me.EditWellElementToolStripMenuItem.Name = "EditWellElementToolStripMenuItem"
        Me.EditWellElementToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditWellElementToolStripMenuItem.Text = "Well Element"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(299, 6)
        '
        'EditPlannedChangeToolStripMenuItem
        '
        Me.EditPlannedChangeToolStripMenuItem.Name = "EditPlannedChangeToolStripMenuItem"
        Me.EditPlannedChangeToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditPlannedChangeToolStripMenuItem.Text = "Planned Change"
        '
        'EditCurbToolStripMenuItem
        '
        Me.EditCurbToolStripMenuItem.Name = "EditCurbToolStripMenuItem"
        Me.EditCurbToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditCurbToolStripMenuItem.Text = "Curb"
        '
        'EditWorkSequenceToolStripMenuItem
        '
        Me.EditWorkSequenceToolStripMenuItem.Name = "EditWorkSequenceToolStripMenuItem"
        Me.EditWorkSequenceToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditWorkSequenceToolStripMenuItem.Text = "Work Sequence"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(299, 6)
        '
        'EditRecurrentPaymentToolStripMenuItem
        '
        Me.EditRecurrentPaymentToolStripMenuItem.Name = "EditRecurrentPaymentToolStripMenuItem"
        Me.EditRecurrentPaymentToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditRecurrentPaymentToolStripMenuItem.Text = "Recurrent Payment"
        '
        'EditSpreadsheetCalculationToolStripMenuItem
        '
        Me.EditSpreadsheetCalculationToolStripMenuItem.Name = "EditSpreadsheetCalculationToolStripMenuItem"
        Me.EditSpreadsheetCalculationToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.EditSpreadsheetCalculationToolStripMenuItem.Text = "Spreadsheet Calculation"
        '
        'TableEditToolStripDropDownButton
        '
        Me.TableEditToolStripDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TableEditSelectionToolStripMenuItem, Me.ToolStripSeparator10, Me.TableEditCategorizationToolStripMenuItem, Me.TableEditActivityGroupToolStripMenuItem, Me.TableEditReportingGroupToolStripMenuItem, Me.ToolStripSeparator11, Me.TableEditHCFieldToolStripMenuItem, Me.TableEditReservoirToolStripMenuItem, Me.TableEditInterTankFlowToolStripMenuItem, Me.TableEditNetworkToolStripMenuItem, Me.TableEditProductionInjectionLinkToolStripMenuItem, Me.TableEditNodeToolStripMenuItem, Me.TableEditWellElementToolStripMenuItem, Me.ToolStripSeparator12, Me.TableEditPlannedChangeToolStripMenuItem, Me.TableEditCurbToolStripMenuItem, Me.TableEditWorkSequenceToolStripMenuItem, Me.ToolStripSeparator13, Me.TableEditRecurrentPaymentToolStripMenuItem, Me.TableEditSpreadsheetCalculationToolStripMenuItem})
        Me.TableEditToolStripDropDownButton.Image = CType(resources.GetObject("TableEditToolStripDropDownButton.Image"), System.Drawing.Image)
        Me.TableEditToolStripDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TableEditToolStripDropDownButton.Name = "TableEditToolStripDropDownButton"
        Me.TableEditToolStripDropDownButton.Size = New System.Drawing.Size(101, 51)
        Me.TableEditToolStripDropDownButton.Text = "Table Edit"
        Me.TableEditToolStripDropDownButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.TableEditToolStripDropDownButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TableEditSelectionToolStripMenuItem
        '
        Me.TableEditSelectionToolStripMenuItem.Name = "TableEditSelectionToolStripMenuItem"
        Me.TableEditSelectionToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditSelectionToolStripMenuItem.Text = "Selection"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(299, 6)
        '
        'TableEditCategorizationToolStripMenuItem
        '
        Me.TableEditCategorizationToolStripMenuItem.Name = "TableEditCategorizationToolStripMenuItem"
        Me.TableEditCategorizationToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditCategorizationToolStripMenuItem.Text = "Categorization"
        '
        'TableEditActivityGroupToolStripMenuItem
        '
        Me.TableEditActivityGroupToolStripMenuItem.Name = "TableEditActivityGroupToolStripMenuItem"
        Me.TableEditActivityGroupToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditActivityGroupToolStripMenuItem.Text = "Activity Group"
        '
        'TableEditReportingGroupToolStripMenuItem
        '
        Me.TableEditReportingGroupToolStripMenuItem.Name = "TableEditReportingGroupToolStripMenuItem"
        Me.TableEditReportingGroupToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditReportingGroupToolStripMenuItem.Text = "Reporting Group"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(299, 6)
        '
        'TableEditHCFieldToolStripMenuItem
        '
        Me.TableEditHCFieldToolStripMenuItem.Name = "TableEditHCFieldToolStripMenuItem"
        Me.TableEditHCFieldToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditHCFieldToolStripMenuItem.Text = "Field"
        '
        'TableEditReservoirToolStripMenuItem
        '
        Me.TableEditReservoirToolStripMenuItem.Name = "TableEditReservoirToolStripMenuItem"
        Me.TableEditReservoirToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditReservoirToolStripMenuItem.Text = "Reservoir"
        '
        'TableEditInterTankFlowToolStripMenuItem
        '
        Me.TableEditInterTankFlowToolStripMenuItem.Name = "TableEditInterTankFlowToolStripMenuItem"
        Me.TableEditInterTankFlowToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditInterTankFlowToolStripMenuItem.Text = "Inter-Tank Flow"
        '
        'TableEditNetworkToolStripMenuItem
        '
        Me.TableEditNetworkToolStripMenuItem.Name = "TableEditNetworkToolStripMenuItem"
        Me.TableEditNetworkToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditNetworkToolStripMenuItem.Text = "Network"
        '
        'TableEditProductionInjectionLinkToolStripMenuItem
        '
        Me.TableEditProductionInjectionLinkToolStripMenuItem.Name = "TableEditProductionInjectionLinkToolStripMenuItem"
        Me.TableEditProductionInjectionLinkToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditProductionInjectionLinkToolStripMenuItem.Text = "Production-Injection Link"
        '
        'TableEditNodeToolStripMenuItem
        '
        Me.TableEditNodeToolStripMenuItem.Name = "TableEditNodeToolStripMenuItem"
        Me.TableEditNodeToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditNodeToolStripMenuItem.Text = "Node"
        '
        'TableEditWellElementToolStripMenuItem
        '
        Me.TableEditWellElementToolStripMenuItem.Name = "TableEditWellElementToolStripMenuItem"
        Me.TableEditWellElementToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditWellElementToolStripMenuItem.Text = "Well Element"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(299, 6)
        '
        'TableEditPlannedChangeToolStripMenuItem
        '
        Me.TableEditPlannedChangeToolStripMenuItem.Name = "TableEditPlannedChangeToolStripMenuItem"
        Me.TableEditPlannedChangeToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditPlannedChangeToolStripMenuItem.Text = "Planned Change"
        '
        'TableEditCurbToolStripMenuItem
        '
        Me.TableEditCurbToolStripMenuItem.Name = "TableEditCurbToolStripMenuItem"
        Me.TableEditCurbToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditCurbToolStripMenuItem.Text = "Curb"
        '
        'TableEditWorkSequenceToolStripMenuItem
        '
        Me.TableEditWorkSequenceToolStripMenuItem.Name = "TableEditWorkSequenceToolStripMenuItem"
        Me.TableEditWorkSequenceToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditWorkSequenceToolStripMenuItem.Text = "Work Sequence"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(299, 6)
        '
        'TableEditRecurrentPaymentToolStripMenuItem
        '
        Me.TableEditRecurrentPaymentToolStripMenuItem.Name = "TableEditRecurrentPaymentToolStripMenuItem"
        Me.TableEditRecurrentPaymentToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditRecurrentPaymentToolStripMenuItem.Text = "Recurrent Payment"
        '
        'TableEditSpreadsheetCalculationToolStripMenuItem
        '
        Me.TableEditSpreadsheetCalculationToolStripMenuItem.Name = "TableEditSpreadsheetCalculationToolStripMenuItem"
        Me.TableEditSpreadsheetCalculationToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.TableEditSpreadsheetCalculationToolStripMenuItem.Text = "Spreadsheet Calculation"
        '
        'AddNewToolStripDropDownButton
        '
        Me.AddNewToolStripDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewCategorizationToolStripMenuItem, Me.AddNewActivityGroupToolStripMenuItem, Me.AddNewReportingGroupToolStripMenuItem, Me.ToolStripSeparator14, Me.AddNewHCFieldToolStripMenuItem, Me.AddNewReservoirToolStripMenuItem, Me.AddNewInterTankFlowToolStripMenuItem, Me.AddNewNetworkToolStripMenuItem, Me.AddNewProductionInjectionLinkToolStripMenuItem, Me.AddNewNodeToolStripMenuItem, Me.AddNewWellElementToolStripMenuItem, Me.ToolStripSeparator15, Me.AddNewPlannedChangeToolStripMenuItem, Me.AddNewCurbToolStripMenuItem, Me.AddNewWorkSequenceToolStripMenuItem, Me.ToolStripSeparator16, Me.AddNewRecurrentPaymentToolStripMenuItem, Me.AddNewSpreadsheetCalculationToolStripMenuItem})
        Me.AddNewToolStripDropDownButton.Image = CType(resources.GetObject("AddNewToolStripDropDownButton.Image"), System.Drawing.Image)
        Me.AddNewToolStripDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddNewToolStripDropDownButton.Name = "AddNewToolStripDropDownButton"
        Me.AddNewToolStripDropDownButton.Size = New System.Drawing.Size(98, 51)
        Me.AddNewToolStripDropDownButton.Text = "Add New"
        Me.AddNewToolStripDropDownButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.AddNewToolStripDropDownButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'AddNewCategorizationToolStripMenuItem
        '
        Me.AddNewCategorizationToolStripMenuItem.Name = "AddNewCategorizationToolStripMenuItem"
        Me.AddNewCategorizationToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewCategorizationToolStripMenuItem.Text = "Categorization"
        '
        'AddNewActivityGroupToolStripMenuItem
        '
        Me.AddNewActivityGroupToolStripMenuItem.Name = "AddNewActivityGroupToolStripMenuItem"
        Me.AddNewActivityGroupToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewActivityGroupToolStripMenuItem.Text = "Activity Group"
        '
        'AddNewReportingGroupToolStripMenuItem
        '
        Me.AddNewReportingGroupToolStripMenuItem.Name = "AddNewReportingGroupToolStripMenuItem"
        Me.AddNewReportingGroupToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewReportingGroupToolStripMenuItem.Text = "Reporting Group"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(299, 6)
        '
        'AddNewHCFieldToolStripMenuItem
        '
        Me.AddNewHCFieldToolStripMenuItem.Name = "AddNewHCFieldToolStripMenuItem"
        Me.AddNewHCFieldToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewHCFieldToolStripMenuItem.Text = "Field"
        '
        'AddNewReservoirToolStripMenuItem
        '
        Me.AddNewReservoirToolStripMenuItem.Name = "AddNewReservoirToolStripMenuItem"
        Me.AddNewReservoirToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewReservoirToolStripMenuItem.Text = "Reservoir"
        '
        'AddNewInterTankFlowToolStripMenuItem
        '
        Me.AddNewInterTankFlowToolStripMenuItem.Name = "AddNewInterTankFlowToolStripMenuItem"
        Me.AddNewInterTankFlowToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewInterTankFlowToolStripMenuItem.Text = "Inter-Tank Flow"
        '
        'AddNewNetworkToolStripMenuItem
        '
        Me.AddNewNetworkToolStripMenuItem.Name = "AddNewNetworkToolStripMenuItem"
        Me.AddNewNetworkToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewNetworkToolStripMenuItem.Text = "Network"
        '
        'AddNewProductionInjectionLinkToolStripMenuItem
        '
        Me.AddNewProductionInjectionLinkToolStripMenuItem.Name = "AddNewProductionInjectionLinkToolStripMenuItem"
        Me.AddNewProductionInjectionLinkToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewProductionInjectionLinkToolStripMenuItem.Text = "Production-Injection Link"
        '
        'AddNewNodeToolStripMenuItem
        '
        Me.AddNewNodeToolStripMenuItem.Name = "AddNewNodeToolStripMenuItem"
        Me.AddNewNodeToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewNodeToolStripMenuItem.Text = "Node"
        '
        'AddNewWellElementToolStripMenuItem
        '
        Me.AddNewWellElementToolStripMenuItem.Name = "AddNewWellElementToolStripMenuItem"
        Me.AddNewWellElementToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewWellElementToolStripMenuItem.Text = "Well"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(299, 6)
        '
        'AddNewPlannedChangeToolStripMenuItem
        '
        Me.AddNewPlannedChangeToolStripMenuItem.Name = "AddNewPlannedChangeToolStripMenuItem"
        Me.AddNewPlannedChangeToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewPlannedChangeToolStripMenuItem.Text = "Planned Change"
        '
        'AddNewCurbToolStripMenuItem
        '
        Me.AddNewCurbToolStripMenuItem.Name = "AddNewCurbToolStripMenuItem"
        Me.AddNewCurbToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewCurbToolStripMenuItem.Text = "Curb"
        '
        'AddNewWorkSequenceToolStripMenuItem
        '
        Me.AddNewWorkSequenceToolStripMenuItem.Name = "AddNewWorkSequenceToolStripMenuItem"
        Me.AddNewWorkSequenceToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewWorkSequenceToolStripMenuItem.Text = "Work Sequence"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(299, 6)
        '
        'AddNewRecurrentPaymentToolStripMenuItem
        '
        Me.AddNewRecurrentPaymentToolStripMenuItem.Name = "AddNewRecurrentPaymentToolStripMenuItem"
        Me.AddNewRecurrentPaymentToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewRecurrentPaymentToolStripMenuItem.Text = "Recurrent Payment"
        '
        'AddNewSpreadsheetCalculationToolStripMenuItem
        '
        Me.AddNewSpreadsheetCalculationToolStripMenuItem.Name = "AddNewSpreadsheetCalculationToolStripMenuItem"
        Me.AddNewSpreadsheetCalculationToolStripMenuItem.Size = New System.Drawing.Size(302, 34)
        Me.AddNewSpreadsheetCalculationToolStripMenuItem.Text = "Spreadsheet Calculation"
        '
        'ToolStripEx11
        '
        Me.ToolStripEx11.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEx11.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ToolStripEx11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ToolStripEx11.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx11.Image = Nothing
        Me.ToolStripEx11.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripEx11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ForecastsToolStripButton, Me.StochasticToolStripButton, Me.ToolStripPanelItem15})
        Me.ToolStripEx11.Location = New System.Drawing.Point(284, 2)
        Me.ToolStripEx11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ToolStripEx11.Name = "ToolStripEx11"
        Me.ToolStripEx11.Office12Mode = False
        Me.ToolStripEx11.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripEx11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripEx11.ShowLauncher = False
        Me.ToolStripEx11.Size = New System.Drawing.Size(69, 133)
        Me.ToolStripEx11.TabIndex = 4
        Me.ToolStripEx11.Text = "Forecast"
        '
        'ForecastsToolStripButton
        '
        Me.ForecastsToolStripButton.Image = CType(resources.GetObject("ForecastsToolStripButton.Image"), System.Drawing.Image)
        Me.ForecastsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ForecastsToolStripButton.Name = "ForecastsToolStripButton"
        Me.ForecastsToolStripButton.Size = New System.Drawing.Size(118, 51)
        Me.ForecastsToolStripButton.Text = "Edit Forecasts"
        Me.ForecastsToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ForecastsToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'StochasticToolStripButton
        '
        Me.StochasticToolStripButton.Image = CType(resources.GetObject("StochasticToolStripButton.Image"), System.Drawing.Image)
        Me.StochasticToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StochasticToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.StochasticToolStripButton.Name = "StochasticToolStripButton"
        Me.StochasticToolStripButton.Size = New System.Drawing.Size(187, 51)
        Me.StochasticToolStripButton.Text = "Stochastic Calculations"
        Me.StochasticToolStripButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.StochasticToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripPanelItem15
        '
        Me.ToolStripPanelItem15.CausesValidation = False
        Me.ToolStripPanelItem15.ForeColor = System.Drawing.Color.MidnightBlue
        Me.ToolStripPanelItem15.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DifferenceForecastToolStripButton, Me.SpreadsheetExportsToolStripButton, Me.ToolStripLabel1})
        Me.ToolStripPanelItem15.Name = "ToolStripPanelItem15"
        Me.ToolStripPanelItem15.Padding = New System.Windows.Forms.Padding(3)
        Me.ToolStripPanelItem15.Size = New System.Drawing.Size(213, 96)
        Me.ToolStripPanelItem15.Text = "ToolStripPanelItem15"
    End Sub

End Class
