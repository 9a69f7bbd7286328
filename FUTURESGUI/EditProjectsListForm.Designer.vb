<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditProjectsListForm
    Inherits FUTURES.GUI.EditNonEntityInModelForm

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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FillDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnterValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.AddProjectButton = New System.Windows.Forms.Button()
        Me.DeleteProjectButton = New System.Windows.Forms.Button()
        Me.MoveProjectUpButton = New System.Windows.Forms.Button()
        Me.MoveProjectDownButton = New System.Windows.Forms.Button()
        Me.UseStandardsButton = New System.Windows.Forms.Button()
        Me.UseProjectGroupsCheckBox = New System.Windows.Forms.CheckBox()
        Me.ProjectsGroupBox = New System.Windows.Forms.GroupBox()
        Me.UpdateProjectIndexButton = New System.Windows.Forms.Button()
        Me.ProjectGroupsGroupBox = New System.Windows.Forms.GroupBox()
        Me.UpdateGroupIndexButton = New System.Windows.Forms.Button()
        Me.MoveProjectGroupDownButton = New System.Windows.Forms.Button()
        Me.AddProjectGroupButton = New System.Windows.Forms.Button()
        Me.DeleteProjectGroupButton = New System.Windows.Forms.Button()
        Me.MoveProjectGroupUpButton = New System.Windows.Forms.Button()
        Me.dgvProjects = New FUTURES.GUI.EvvezoDataGridView()
        Me.dgvProjectGroups = New FUTURES.GUI.EvvezoDataGridView()
        Me.ProjectGroupsOverridingCheckBox = New System.Windows.Forms.CheckBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ProjectIndexColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProjectColorColumn = New FUTURES.GUI.DataGridViewTextBoxBrowseColumn()
        Me.ProjectsColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProjectGroupsColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ProjectWellsColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProjectModificationsColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupIndexColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupColorColumn = New FUTURES.GUI.DataGridViewTextBoxBrowseColumn()
        Me.GroupsColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupWellsColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupModificationsColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ProjectsGroupBox.SuspendLayout()
        Me.ProjectGroupsGroupBox.SuspendLayout()
        CType(Me.dgvProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvProjectGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.ToolStripSeparator1, Me.FillDownToolStripMenuItem, Me.EnterValueToolStripMenuItem, Me.ToolStripSeparator2, Me.AddItemToolStripMenuItem, Me.DeleteItemsToolStripMenuItem, Me.TestToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(184, 170)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = My.Resources.Resources.CopyHS
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = My.Resources.Resources.PasteHS
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(180, 6)
        '
        'FillDownToolStripMenuItem
        '
        Me.FillDownToolStripMenuItem.Image = My.Resources.Resources.FillDownHS
        Me.FillDownToolStripMenuItem.Name = "FillDownToolStripMenuItem"
        Me.FillDownToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.FillDownToolStripMenuItem.Text = "Fill Down"
        '
        'EnterValueToolStripMenuItem
        '
        Me.EnterValueToolStripMenuItem.Name = "EnterValueToolStripMenuItem"
        Me.EnterValueToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.EnterValueToolStripMenuItem.Text = "Fill Cells with Value..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(180, 6)
        '
        'AddItemToolStripMenuItem
        '
        Me.AddItemToolStripMenuItem.Image = My.Resources.Resources.Add_16x
        Me.AddItemToolStripMenuItem.Name = "AddItemToolStripMenuItem"
        Me.AddItemToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.AddItemToolStripMenuItem.Text = "Add Item"
        '
        'DeleteItemsToolStripMenuItem
        '
        Me.DeleteItemsToolStripMenuItem.Image = My.Resources.Resources.DeleteHS
        Me.DeleteItemsToolStripMenuItem.Name = "DeleteItemsToolStripMenuItem"
        Me.DeleteItemsToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.DeleteItemsToolStripMenuItem.Text = "Delete Items"
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.TestToolStripMenuItem.Text = "View project chart"
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.AutoSize = True
        Me.btnOK.Location = New System.Drawing.Point(313, 510)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(81, 25)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.AutoSize = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(400, 510)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(81, 25)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'AddProjectButton
        '
        Me.AddProjectButton.AutoSize = True
        Me.AddProjectButton.Location = New System.Drawing.Point(11, 19)
        Me.AddProjectButton.Name = "AddProjectButton"
        Me.AddProjectButton.Size = New System.Drawing.Size(95, 25)
        Me.AddProjectButton.TabIndex = 0
        Me.AddProjectButton.Text = "Add"
        Me.AddProjectButton.UseVisualStyleBackColor = True
        '
        'DeleteProjectButton
        '
        Me.DeleteProjectButton.AutoSize = True
        Me.DeleteProjectButton.Location = New System.Drawing.Point(11, 48)
        Me.DeleteProjectButton.Name = "DeleteProjectButton"
        Me.DeleteProjectButton.Size = New System.Drawing.Size(95, 25)
        Me.DeleteProjectButton.TabIndex = 1
        Me.DeleteProjectButton.Text = "Delete"
        Me.DeleteProjectButton.UseVisualStyleBackColor = True
        '
        'MoveProjectUpButton
        '
        Me.MoveProjectUpButton.AutoSize = True
        Me.MoveProjectUpButton.Location = New System.Drawing.Point(11, 77)
        Me.MoveProjectUpButton.Name = "MoveProjectUpButton"
        Me.MoveProjectUpButton.Size = New System.Drawing.Size(95, 25)
        Me.MoveProjectUpButton.TabIndex = 2
        Me.MoveProjectUpButton.Text = "Move Up"
        Me.MoveProjectUpButton.UseVisualStyleBackColor = True
        '
        'MoveProjectDownButton
        '
        Me.MoveProjectDownButton.AutoSize = True
        Me.MoveProjectDownButton.Location = New System.Drawing.Point(11, 106)
        Me.MoveProjectDownButton.Name = "MoveProjectDownButton"
        Me.MoveProjectDownButton.Size = New System.Drawing.Size(95, 25)
        Me.MoveProjectDownButton.TabIndex = 3
        Me.MoveProjectDownButton.Text = "Move Down"
        Me.MoveProjectDownButton.UseVisualStyleBackColor = True
        '
        'UseStandardsButton
        '
        Me.UseStandardsButton.AutoSize = True
        Me.UseStandardsButton.Location = New System.Drawing.Point(12, 35)
        Me.UseStandardsButton.Name = "UseStandardsButton"
        Me.UseStandardsButton.Size = New System.Drawing.Size(222, 25)
        Me.UseStandardsButton.TabIndex = 3
        Me.UseStandardsButton.Text = "Use pre-defined Resource Categories"
        Me.UseStandardsButton.UseVisualStyleBackColor = True
        '
        'UseProjectGroupsCheckBox
        '
        Me.UseProjectGroupsCheckBox.AutoSize = True
        Me.UseProjectGroupsCheckBox.Location = New System.Drawing.Point(12, 12)
        Me.UseProjectGroupsCheckBox.Name = "UseProjectGroupsCheckBox"
        Me.UseProjectGroupsCheckBox.Size = New System.Drawing.Size(126, 19)
        Me.UseProjectGroupsCheckBox.TabIndex = 2
        Me.UseProjectGroupsCheckBox.Text = "Use Project Groups"
        Me.UseProjectGroupsCheckBox.UseVisualStyleBackColor = True
        '
        'ProjectsGroupBox
        '
        Me.ProjectsGroupBox.AutoSize = True
        Me.ProjectsGroupBox.Controls.Add(Me.UpdateProjectIndexButton)
        Me.ProjectsGroupBox.Controls.Add(Me.MoveProjectDownButton)
        Me.ProjectsGroupBox.Controls.Add(Me.AddProjectButton)
        Me.ProjectsGroupBox.Controls.Add(Me.DeleteProjectButton)
        Me.ProjectsGroupBox.Controls.Add(Me.MoveProjectUpButton)
        Me.ProjectsGroupBox.Dock = System.Windows.Forms.DockStyle.Right
        Me.ProjectsGroupBox.Location = New System.Drawing.Point(656, 0)
        Me.ProjectsGroupBox.Name = "ProjectsGroupBox"
        Me.ProjectsGroupBox.Size = New System.Drawing.Size(112, 220)
        Me.ProjectsGroupBox.TabIndex = 5
        Me.ProjectsGroupBox.TabStop = False
        Me.ProjectsGroupBox.Text = "Projects"
        '
        'UpdateProjectIndexButton
        '
        Me.UpdateProjectIndexButton.AutoSize = True
        Me.UpdateProjectIndexButton.Location = New System.Drawing.Point(11, 135)
        Me.UpdateProjectIndexButton.Name = "UpdateProjectIndexButton"
        Me.UpdateProjectIndexButton.Size = New System.Drawing.Size(95, 25)
        Me.UpdateProjectIndexButton.TabIndex = 4
        Me.UpdateProjectIndexButton.Text = "Update Index"
        Me.UpdateProjectIndexButton.UseVisualStyleBackColor = True
        '
        'ProjectGroupsGroupBox
        '
        Me.ProjectGroupsGroupBox.AutoSize = True
        Me.ProjectGroupsGroupBox.Controls.Add(Me.UpdateGroupIndexButton)
        Me.ProjectGroupsGroupBox.Controls.Add(Me.MoveProjectGroupDownButton)
        Me.ProjectGroupsGroupBox.Controls.Add(Me.AddProjectGroupButton)
        Me.ProjectGroupsGroupBox.Controls.Add(Me.DeleteProjectGroupButton)
        Me.ProjectGroupsGroupBox.Controls.Add(Me.MoveProjectGroupUpButton)
        Me.ProjectGroupsGroupBox.Dock = System.Windows.Forms.DockStyle.Right
        Me.ProjectGroupsGroupBox.Location = New System.Drawing.Point(656, 0)
        Me.ProjectGroupsGroupBox.Name = "ProjectGroupsGroupBox"
        Me.ProjectGroupsGroupBox.Size = New System.Drawing.Size(112, 210)
        Me.ProjectGroupsGroupBox.TabIndex = 7
        Me.ProjectGroupsGroupBox.TabStop = False
        Me.ProjectGroupsGroupBox.Text = "Project Groups"
        '
        'UpdateGroupIndexButton
        '
        Me.UpdateGroupIndexButton.AutoSize = True
        Me.UpdateGroupIndexButton.Location = New System.Drawing.Point(11, 134)
        Me.UpdateGroupIndexButton.Name = "UpdateGroupIndexButton"
        Me.UpdateGroupIndexButton.Size = New System.Drawing.Size(95, 25)
        Me.UpdateGroupIndexButton.TabIndex = 5
        Me.UpdateGroupIndexButton.Text = "Update Index"
        Me.UpdateGroupIndexButton.UseVisualStyleBackColor = True
        '
        'MoveProjectGroupDownButton
        '
        Me.MoveProjectGroupDownButton.AutoSize = True
        Me.MoveProjectGroupDownButton.Location = New System.Drawing.Point(11, 106)
        Me.MoveProjectGroupDownButton.Name = "MoveProjectGroupDownButton"
        Me.MoveProjectGroupDownButton.Size = New System.Drawing.Size(95, 25)
        Me.MoveProjectGroupDownButton.TabIndex = 3
        Me.MoveProjectGroupDownButton.Text = "Move Down"
        Me.MoveProjectGroupDownButton.UseVisualStyleBackColor = True
        '
        'AddProjectGroupButton
        '
        Me.AddProjectGroupButton.AutoSize = True
        Me.AddProjectGroupButton.Location = New System.Drawing.Point(11, 19)
        Me.AddProjectGroupButton.Name = "AddProjectGroupButton"
        Me.AddProjectGroupButton.Size = New System.Drawing.Size(95, 25)
        Me.AddProjectGroupButton.TabIndex = 0
        Me.AddProjectGroupButton.Text = "Add"
        Me.AddProjectGroupButton.UseVisualStyleBackColor = True
        '
        'DeleteProjectGroupButton
        '
        Me.DeleteProjectGroupButton.AutoSize = True
        Me.DeleteProjectGroupButton.Location = New System.Drawing.Point(11, 48)
        Me.DeleteProjectGroupButton.Name = "DeleteProjectGroupButton"
        Me.DeleteProjectGroupButton.Size = New System.Drawing.Size(95, 25)
        Me.DeleteProjectGroupButton.TabIndex = 1
        Me.DeleteProjectGroupButton.Text = "Delete"
        Me.DeleteProjectGroupButton.UseVisualStyleBackColor = True
        '
        'MoveProjectGroupUpButton
        '
        Me.MoveProjectGroupUpButton.AutoSize = True
        Me.MoveProjectGroupUpButton.Location = New System.Drawing.Point(11, 77)
        Me.MoveProjectGroupUpButton.Name = "MoveProjectGroupUpButton"
        Me.MoveProjectGroupUpButton.Size = New System.Drawing.Size(95, 25)
        Me.MoveProjectGroupUpButton.TabIndex = 2
        Me.MoveProjectGroupUpButton.Text = "Move Up"
        Me.MoveProjectGroupUpButton.UseVisualStyleBackColor = True
        '
        'dgvProjects
        '
        Me.dgvProjects.AllowUserToAddRows = False
        Me.dgvProjects.AllowUserToDeleteRows = False
        Me.dgvProjects.AllowUserToResizeColumns = False
        Me.dgvProjects.AllowUserToResizeRows = False
        Me.dgvProjects.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvProjects.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ProjectIndexColumn, Me.ProjectColorColumn, Me.ProjectsColumn, Me.ProjectGroupsColumn, Me.ProjectWellsColumn, Me.ProjectModificationsColumn})
        Me.dgvProjects.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dgvProjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProjects.IsBuiltInContextMenuEnabled = False
        Me.dgvProjects.Location = New System.Drawing.Point(0, 0)
        Me.dgvProjects.Name = "dgvProjects"
        Me.dgvProjects.RowHeadersVisible = False
        Me.dgvProjects.Size = New System.Drawing.Size(656, 220)
        Me.dgvProjects.TabIndex = 4
        '
        'dgvProjectGroups
        '
        Me.dgvProjectGroups.AllowUserToAddRows = False
        Me.dgvProjectGroups.AllowUserToDeleteRows = False
        Me.dgvProjectGroups.AllowUserToResizeColumns = False
        Me.dgvProjectGroups.AllowUserToResizeRows = False
        Me.dgvProjectGroups.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvProjectGroups.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProjectGroups.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GroupIndexColumn, Me.GroupColorColumn, Me.GroupsColumn, Me.GroupWellsColumn, Me.GroupModificationsColumn})
        Me.dgvProjectGroups.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dgvProjectGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProjectGroups.IsBuiltInContextMenuEnabled = False
        Me.dgvProjectGroups.Location = New System.Drawing.Point(0, 0)
        Me.dgvProjectGroups.Name = "dgvProjectGroups"
        Me.dgvProjectGroups.RowHeadersVisible = False
        Me.dgvProjectGroups.Size = New System.Drawing.Size(656, 210)
        Me.dgvProjectGroups.TabIndex = 6
        '
        'ProjectGroupsOverridingCheckBox
        '
        Me.ProjectGroupsOverridingCheckBox.AutoSize = True
        Me.ProjectGroupsOverridingCheckBox.Location = New System.Drawing.Point(136, 12)
        Me.ProjectGroupsOverridingCheckBox.Name = "ProjectGroupsOverridingCheckBox"
        Me.ProjectGroupsOverridingCheckBox.Size = New System.Drawing.Size(388, 19)
        Me.ProjectGroupsOverridingCheckBox.TabIndex = 10
        Me.ProjectGroupsOverridingCheckBox.Text = "Allow Wells in the same Project to belong to different Project Groups"
        Me.ProjectGroupsOverridingCheckBox.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 64)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvProjects)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ProjectsGroupBox)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvProjectGroups)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ProjectGroupsGroupBox)
        Me.SplitContainer1.Size = New System.Drawing.Size(768, 440)
        Me.SplitContainer1.SplitterDistance = 220
        Me.SplitContainer1.SplitterWidth = 10
        Me.SplitContainer1.TabIndex = 11
        '
        'ProjectIndexColumn
        '
        Me.ProjectIndexColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Gray
        Me.ProjectIndexColumn.DefaultCellStyle = DataGridViewCellStyle1
        Me.ProjectIndexColumn.HeaderText = "Index"
        Me.ProjectIndexColumn.Name = "ProjectIndexColumn"
        Me.ProjectIndexColumn.ReadOnly = True
        Me.ProjectIndexColumn.Width = 61
        '
        'ProjectColorColumn
        '
        Me.ProjectColorColumn.BrowseButtonType = FUTURES.GUI.DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseColor
        Me.ProjectColorColumn.HeaderText = "Color"
        Me.ProjectColorColumn.Name = "ProjectColorColumn"
        Me.ProjectColorColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'ProjectsColumn
        '
        Me.ProjectsColumn.HeaderText = "Project"
        Me.ProjectsColumn.Name = "ProjectsColumn"
        '
        'ProjectGroupsColumn
        '
        Me.ProjectGroupsColumn.HeaderText = "Project Group"
        Me.ProjectGroupsColumn.Name = "ProjectGroupsColumn"
        Me.ProjectGroupsColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ProjectGroupsColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ProjectWellsColumn
        '
        Me.ProjectWellsColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Gray
        Me.ProjectWellsColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.ProjectWellsColumn.HeaderText = "Well Elements"
        Me.ProjectWellsColumn.Name = "ProjectWellsColumn"
        Me.ProjectWellsColumn.ReadOnly = True
        Me.ProjectWellsColumn.Width = 106
        '
        'ProjectModificationsColumn
        '
        Me.ProjectModificationsColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Gray
        Me.ProjectModificationsColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.ProjectModificationsColumn.HeaderText = "Mods"
        Me.ProjectModificationsColumn.Name = "ProjectModificationsColumn"
        Me.ProjectModificationsColumn.ReadOnly = True
        Me.ProjectModificationsColumn.Width = 62
        '
        'GroupIndexColumn
        '
        Me.GroupIndexColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Gray
        Me.GroupIndexColumn.DefaultCellStyle = DataGridViewCellStyle4
        Me.GroupIndexColumn.HeaderText = "Index"
        Me.GroupIndexColumn.Name = "GroupIndexColumn"
        Me.GroupIndexColumn.ReadOnly = True
        Me.GroupIndexColumn.Width = 61
        '
        'GroupColorColumn
        '
        Me.GroupColorColumn.BrowseButtonType = FUTURES.GUI.DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseColor
        Me.GroupColorColumn.HeaderText = "Color"
        Me.GroupColorColumn.Name = "GroupColorColumn"
        Me.GroupColorColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'GroupsColumn
        '
        Me.GroupsColumn.HeaderText = "Project Groups"
        Me.GroupsColumn.Name = "GroupsColumn"
        '
        'GroupWellsColumn
        '
        Me.GroupWellsColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Gray
        Me.GroupWellsColumn.DefaultCellStyle = DataGridViewCellStyle5
        Me.GroupWellsColumn.HeaderText = "Well Elements"
        Me.GroupWellsColumn.Name = "GroupWellsColumn"
        Me.GroupWellsColumn.ReadOnly = True
        Me.GroupWellsColumn.Width = 106
        '
        'GroupModificationsColumn
        '
        Me.GroupModificationsColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Gray
        Me.GroupModificationsColumn.DefaultCellStyle = DataGridViewCellStyle6
        Me.GroupModificationsColumn.HeaderText = "Mods"
        Me.GroupModificationsColumn.Name = "GroupModificationsColumn"
        Me.GroupModificationsColumn.ReadOnly = True
        Me.GroupModificationsColumn.Width = 62
        '
        'EditProjectsListForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(792, 543)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ProjectGroupsOverridingCheckBox)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.UseProjectGroupsCheckBox)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.UseStandardsButton)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MinimumSize = New System.Drawing.Size(450, 479)
        Me.Name = "EditProjectsListForm"
        Me.Text = "Add/Edit Projects"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ProjectsGroupBox.ResumeLayout(False)
        Me.ProjectsGroupBox.PerformLayout()
        Me.ProjectGroupsGroupBox.ResumeLayout(False)
        Me.ProjectGroupsGroupBox.PerformLayout()
        CType(Me.dgvProjects, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvProjectGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvProjects As EvvezoDataGridView
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteItemsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddProjectButton As System.Windows.Forms.Button
    Friend WithEvents DeleteProjectButton As System.Windows.Forms.Button
    Friend WithEvents MoveProjectUpButton As System.Windows.Forms.Button
    Friend WithEvents MoveProjectDownButton As System.Windows.Forms.Button
    Friend WithEvents UseStandardsButton As System.Windows.Forms.Button
    Friend WithEvents UseProjectGroupsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ProjectsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ProjectGroupsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MoveProjectGroupDownButton As System.Windows.Forms.Button
    Friend WithEvents AddProjectGroupButton As System.Windows.Forms.Button
    Friend WithEvents DeleteProjectGroupButton As System.Windows.Forms.Button
    Friend WithEvents MoveProjectGroupUpButton As System.Windows.Forms.Button
    Friend WithEvents dgvProjectGroups As EvvezoDataGridView
    Friend WithEvents AddItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectGroupsOverridingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents UpdateProjectIndexButton As System.Windows.Forms.Button
    Friend WithEvents UpdateGroupIndexButton As System.Windows.Forms.Button
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FillDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnterValueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ProjectIndexColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProjectColorColumn As FUTURES.GUI.DataGridViewTextBoxBrowseColumn
    Friend WithEvents ProjectsColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProjectGroupsColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ProjectWellsColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProjectModificationsColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupIndexColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupColorColumn As FUTURES.GUI.DataGridViewTextBoxBrowseColumn
    Friend WithEvents GroupsColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupWellsColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupModificationsColumn As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
