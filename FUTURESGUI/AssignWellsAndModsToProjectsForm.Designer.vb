<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssignWellsAndModsToProjectsForm
    Inherits EditNonEntityInModelForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelChangesButton = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.VirtualScrollBar = New System.Windows.Forms.HScrollBar()
        Me.UnassignedModsListBox = New System.Windows.Forms.ListBox()
        Me.ProjectContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnassignedWellsListBox = New System.Windows.Forms.ListBox()
        Me.UnassignedModsLabel = New System.Windows.Forms.Label()
        Me.UnassignedWellsLabel = New System.Windows.Forms.Label()
        Me.ModificationsHeaderLabel = New System.Windows.Forms.Label()
        Me.WellsHeaderLabel = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.ProjectContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OkButton.Location = New System.Drawing.Point(322, 415)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 0
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelChangesButton
        '
        Me.CancelChangesButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CancelChangesButton.Location = New System.Drawing.Point(403, 415)
        Me.CancelChangesButton.Name = "CancelChangesButton"
        Me.CancelChangesButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelChangesButton.TabIndex = 1
        Me.CancelChangesButton.Text = "Cancel"
        Me.CancelChangesButton.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.VirtualScrollBar)
        Me.GroupBox1.Controls.Add(Me.UnassignedModsListBox)
        Me.GroupBox1.Controls.Add(Me.UnassignedWellsListBox)
        Me.GroupBox1.Controls.Add(Me.UnassignedModsLabel)
        Me.GroupBox1.Controls.Add(Me.UnassignedWellsLabel)
        Me.GroupBox1.Controls.Add(Me.ModificationsHeaderLabel)
        Me.GroupBox1.Controls.Add(Me.WellsHeaderLabel)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(776, 397)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'VirtualScrollBar
        '
        Me.VirtualScrollBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VirtualScrollBar.Location = New System.Drawing.Point(3, 377)
        Me.VirtualScrollBar.Name = "VirtualScrollBar"
        Me.VirtualScrollBar.Size = New System.Drawing.Size(770, 17)
        Me.VirtualScrollBar.TabIndex = 6
        '
        'UnassignedModsListBox
        '
        Me.UnassignedModsListBox.AllowDrop = True
        Me.UnassignedModsListBox.ContextMenuStrip = Me.ProjectContextMenu
        Me.UnassignedModsListBox.DisplayMember = "Name"
        Me.UnassignedModsListBox.FormattingEnabled = True
        Me.UnassignedModsListBox.HorizontalScrollbar = True
        Me.UnassignedModsListBox.ItemHeight = 15
        Me.UnassignedModsListBox.Location = New System.Drawing.Point(CONST_ListBoxSpacing, 248)
        Me.UnassignedModsListBox.Name = "UnassignedModsListBox"
        Me.UnassignedModsListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.UnassignedModsListBox.Size = New System.Drawing.Size(CONST_ListBoxWidth, 124)
        Me.UnassignedModsListBox.Sorted = True
        Me.UnassignedModsListBox.TabIndex = 5
        '
        'ProjectContextMenu
        '
        Me.ProjectContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripMenuItem, Me.PasteToolStripMenuItem})
        Me.ProjectContextMenu.Name = "ProjectContextMenu"
        Me.ProjectContextMenu.Size = New System.Drawing.Size(103, 48)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'UnassignedWellsListBox
        '
        Me.UnassignedWellsListBox.AllowDrop = True
        Me.UnassignedWellsListBox.ContextMenuStrip = Me.ProjectContextMenu
        Me.UnassignedWellsListBox.DisplayMember = "Name"
        Me.UnassignedWellsListBox.FormattingEnabled = True
        Me.UnassignedWellsListBox.HorizontalScrollbar = True
        Me.UnassignedWellsListBox.ItemHeight = 15
        Me.UnassignedWellsListBox.Location = New System.Drawing.Point(CONST_ListBoxSpacing, 60)
        Me.UnassignedWellsListBox.Name = "UnassignedWellsListBox"
        Me.UnassignedWellsListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.UnassignedWellsListBox.Size = New System.Drawing.Size(CONST_ListBoxWidth, 124)
        Me.UnassignedWellsListBox.Sorted = True
        Me.UnassignedWellsListBox.TabIndex = 4
        '
        'UnassignedModsLabel
        '
        Me.UnassignedModsLabel.AutoEllipsis = True
        Me.UnassignedModsLabel.Location = New System.Drawing.Point(CONST_ListBoxSpacing, 215)
        Me.UnassignedModsLabel.Name = "UnassignedModsLabel"
        Me.UnassignedModsLabel.Size = New System.Drawing.Size(CONST_ListBoxWidth, 30)
        Me.UnassignedModsLabel.TabIndex = 3
        Me.UnassignedModsLabel.Text = "Unassigned" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(included in all forecasts)"
        Me.UnassignedModsLabel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'UnassignedWellsLabel
        '
        Me.UnassignedWellsLabel.AutoEllipsis = True
        Me.UnassignedWellsLabel.Location = New System.Drawing.Point(CONST_ListBoxSpacing, 27)
        Me.UnassignedWellsLabel.Name = "UnassignedWellsLabel"
        Me.UnassignedWellsLabel.Size = New System.Drawing.Size(CONST_ListBoxWidth, 30)
        Me.UnassignedWellsLabel.TabIndex = 2
        Me.UnassignedWellsLabel.Text = "Unassigned" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(included in all Forecasts)"
        Me.UnassignedWellsLabel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ModificationsHeaderLabel
        '
        Me.ModificationsHeaderLabel.AutoSize = True
        Me.ModificationsHeaderLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point)
        Me.ModificationsHeaderLabel.Location = New System.Drawing.Point(6, 200)
        Me.ModificationsHeaderLabel.Name = "ModificationsHeaderLabel"
        Me.ModificationsHeaderLabel.Size = New System.Drawing.Size(162, 15)
        Me.ModificationsHeaderLabel.TabIndex = 1
        Me.ModificationsHeaderLabel.Text = "Planned Changes and Curbs"
        '
        'WellsHeaderLabel
        '
        Me.WellsHeaderLabel.AutoSize = True
        Me.WellsHeaderLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point)
        Me.WellsHeaderLabel.Location = New System.Drawing.Point(6, 12)
        Me.WellsHeaderLabel.Name = "WellsHeaderLabel"
        Me.WellsHeaderLabel.Size = New System.Drawing.Size(38, 15)
        Me.WellsHeaderLabel.TabIndex = 0
        Me.WellsHeaderLabel.Text = "Wells"
        '
        'AssignWellsAndModsToProjectsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CancelChangesButton)
        Me.Controls.Add(Me.OkButton)
        Me.Name = "AssignWellsAndModsToProjectsForm"
        Me.Text = "AssignWellsAndModsToProjectsForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ProjectContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelChangesButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ModificationsHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents WellsHeaderLabel As System.Windows.Forms.Label
    Friend WithEvents UnassignedModsListBox As System.Windows.Forms.ListBox
    Friend WithEvents UnassignedWellsListBox As System.Windows.Forms.ListBox
    Friend WithEvents UnassignedModsLabel As System.Windows.Forms.Label
    Friend WithEvents UnassignedWellsLabel As System.Windows.Forms.Label
    Friend WithEvents VirtualScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents ProjectContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
