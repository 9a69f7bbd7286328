<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EditReportingGroupForm
    Inherits FUTURES.GUI.EditRunEntityForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.groupNameBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.selectedWellsDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.columnWellsName = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.columnWellsShareOfProduction = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.selectedHCFieldsDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.columnHCFieldsName = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.columnHCFieldsShareOfProduction = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.selectedReservoirsDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.columnReservoirsName = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.columnReservoirsShareOfProduction = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.selectedNodesDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.columnNodesName = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.columnNodesShareOfProduction = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.selectedProjectsDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.columnProjectsName = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.columnProjectsShareOfProduction = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.MultipleCategoriesGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.AndRadioButton = New System.Windows.Forms.RadioButton()
        Me.OrRadioButton = New System.Windows.Forms.RadioButton()
        Me.CurrentYearCheckBox = New System.Windows.Forms.CheckBox()
        Me.CheckSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IdLabel = New System.Windows.Forms.Label()
        Me.IdTextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupOfNodesRadioButton = New System.Windows.Forms.RadioButton()
        Me.GroupOfWellsRadioButton = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.selectedWellsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.selectedHCFieldsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.selectedReservoirsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.selectedNodesDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.selectedProjectsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MultipleCategoriesGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupNameBox
        '
        Me.groupNameBox.AcceptsReturn = True
        Me.groupNameBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.groupNameBox.Location = New System.Drawing.Point(87, 36)
        Me.groupNameBox.MaxLength = 0
        Me.groupNameBox.Name = "groupNameBox"
        Me.groupNameBox.Size = New System.Drawing.Size(174, 23)
        Me.groupNameBox.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Group Name:"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoScroll = True
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.selectedWellsDGV, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.selectedHCFieldsDGV, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.selectedReservoirsDGV, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.selectedNodesDGV, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.selectedProjectsDGV, 0, 4)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(6, 155)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(652, 529)
        Me.TableLayoutPanel1.TabIndex = 8
        '
        'selectedWellsDGV
        '
        Me.selectedWellsDGV.AllowUserToResizeRows = False
        Me.selectedWellsDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.selectedWellsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.selectedWellsDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.columnWellsName, Me.columnWellsShareOfProduction})
        Me.selectedWellsDGV.ContextMenuStrip = Me.ContextMenuStrip1
        Me.selectedWellsDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.selectedWellsDGV.IsBuiltInContextMenuEnabled = False
        Me.selectedWellsDGV.Location = New System.Drawing.Point(3, 213)
        Me.selectedWellsDGV.Name = "selectedWellsDGV"
        Me.selectedWellsDGV.Size = New System.Drawing.Size(646, 99)
        Me.selectedWellsDGV.TabIndex = 2
        '
        'columnWellsName
        '
        Me.columnWellsName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.columnWellsName.FillWeight = 98.47716!
        Me.columnWellsName.HeaderText = "Wells"
        Me.columnWellsName.Name = "columnWellsName"
        Me.columnWellsName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnWellsName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'columnWellsShareOfProduction
        '
        Me.columnWellsShareOfProduction.FillWeight = 30.0!
        Me.columnWellsShareOfProduction.HeaderText = "Share of Production"
        Me.columnWellsShareOfProduction.Name = "columnWellsShareOfProduction"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.DeleteRowToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(158, 92)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Image = My.Resources.Resources.CutHS
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = My.Resources.Resources.CopyHS
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeyDisplayString = ""
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = My.Resources.Resources.PasteHS
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'DeleteRowToolStripMenuItem
        '
        Me.DeleteRowToolStripMenuItem.Image = My.Resources.Resources.DeleteHS
        Me.DeleteRowToolStripMenuItem.Name = "DeleteRowToolStripMenuItem"
        Me.DeleteRowToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteRowToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.DeleteRowToolStripMenuItem.Text = "Delete Row"
        '
        'selectedHCFieldsDGV
        '
        Me.selectedHCFieldsDGV.AllowUserToResizeRows = False
        Me.selectedHCFieldsDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.selectedHCFieldsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.selectedHCFieldsDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.columnHCFieldsName, Me.columnHCFieldsShareOfProduction})
        Me.selectedHCFieldsDGV.ContextMenuStrip = Me.ContextMenuStrip1
        Me.selectedHCFieldsDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.selectedHCFieldsDGV.IsBuiltInContextMenuEnabled = False
        Me.selectedHCFieldsDGV.Location = New System.Drawing.Point(3, 3)
        Me.selectedHCFieldsDGV.Name = "selectedHCFieldsDGV"
        Me.selectedHCFieldsDGV.Size = New System.Drawing.Size(646, 99)
        Me.selectedHCFieldsDGV.TabIndex = 0
        '
        'columnHCFieldsName
        '
        Me.columnHCFieldsName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.columnHCFieldsName.FillWeight = 98.47716!
        Me.columnHCFieldsName.HeaderText = "Fields"
        Me.columnHCFieldsName.Name = "columnHCFieldsName"
        Me.columnHCFieldsName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnHCFieldsName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'columnHCFieldsShareOfProduction
        '
        Me.columnHCFieldsShareOfProduction.FillWeight = 30.0!
        Me.columnHCFieldsShareOfProduction.HeaderText = "Share of Production"
        Me.columnHCFieldsShareOfProduction.Name = "columnHCFieldsShareOfProduction"
        '
        'selectedReservoirsDGV
        '
        Me.selectedReservoirsDGV.AllowUserToResizeRows = False
        Me.selectedReservoirsDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.selectedReservoirsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.selectedReservoirsDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.columnReservoirsName, Me.columnReservoirsShareOfProduction})
        Me.selectedReservoirsDGV.ContextMenuStrip = Me.ContextMenuStrip1
        Me.selectedReservoirsDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.selectedReservoirsDGV.IsBuiltInContextMenuEnabled = False
        Me.selectedReservoirsDGV.Location = New System.Drawing.Point(3, 108)
        Me.selectedReservoirsDGV.Name = "selectedReservoirsDGV"
        Me.selectedReservoirsDGV.Size = New System.Drawing.Size(646, 99)
        Me.selectedReservoirsDGV.TabIndex = 1
        '
        'columnReservoirsName
        '
        Me.columnReservoirsName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.columnReservoirsName.FillWeight = 98.47716!
        Me.columnReservoirsName.HeaderText = "Reservoirs"
        Me.columnReservoirsName.Name = "columnReservoirsName"
        Me.columnReservoirsName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnReservoirsName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'columnReservoirsShareOfProduction
        '
        Me.columnReservoirsShareOfProduction.FillWeight = 30.0!
        Me.columnReservoirsShareOfProduction.HeaderText = "Share of Production"
        Me.columnReservoirsShareOfProduction.Name = "columnReservoirsShareOfProduction"
        '
        'selectedNodesDGV
        '
        Me.selectedNodesDGV.AllowUserToResizeRows = False
        Me.selectedNodesDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.selectedNodesDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.selectedNodesDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.columnNodesName, Me.columnNodesShareOfProduction})
        Me.selectedNodesDGV.ContextMenuStrip = Me.ContextMenuStrip1
        Me.selectedNodesDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.selectedNodesDGV.IsBuiltInContextMenuEnabled = False
        Me.selectedNodesDGV.Location = New System.Drawing.Point(3, 318)
        Me.selectedNodesDGV.Name = "selectedNodesDGV"
        Me.selectedNodesDGV.Size = New System.Drawing.Size(646, 99)
        Me.selectedNodesDGV.TabIndex = 3
        '
        'columnNodesName
        '
        Me.columnNodesName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.columnNodesName.FillWeight = 98.47716!
        Me.columnNodesName.HeaderText = "Nodes (only Child Wells, not GrandChild etc)"
        Me.columnNodesName.Name = "columnNodesName"
        Me.columnNodesName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnNodesName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'columnNodesShareOfProduction
        '
        Me.columnNodesShareOfProduction.FillWeight = 30.0!
        Me.columnNodesShareOfProduction.HeaderText = "Share of Production"
        Me.columnNodesShareOfProduction.Name = "columnNodesShareOfProduction"
        '
        'selectedProjectsDGV
        '
        Me.selectedProjectsDGV.AllowUserToResizeRows = False
        Me.selectedProjectsDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.selectedProjectsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.selectedProjectsDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.columnProjectsName, Me.columnProjectsShareOfProduction})
        Me.selectedProjectsDGV.ContextMenuStrip = Me.ContextMenuStrip1
        Me.selectedProjectsDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.selectedProjectsDGV.IsBuiltInContextMenuEnabled = False
        Me.selectedProjectsDGV.Location = New System.Drawing.Point(3, 423)
        Me.selectedProjectsDGV.Name = "selectedProjectsDGV"
        Me.selectedProjectsDGV.Size = New System.Drawing.Size(646, 103)
        Me.selectedProjectsDGV.TabIndex = 4
        '
        'columnProjectsName
        '
        Me.columnProjectsName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.columnProjectsName.FillWeight = 98.47716!
        Me.columnProjectsName.HeaderText = "Projects"
        Me.columnProjectsName.Name = "columnProjectsName"
        Me.columnProjectsName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.columnProjectsName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'columnProjectsShareOfProduction
        '
        Me.columnProjectsShareOfProduction.FillWeight = 30.0!
        Me.columnProjectsShareOfProduction.HeaderText = "Share of Production"
        Me.columnProjectsShareOfProduction.Name = "columnProjectsShareOfProduction"
        '
        'Label10
        '
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoEllipsis = True
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point)
        Me.Label10.Location = New System.Drawing.Point(6, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(360, 15)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Note: A Reporting Group has the same membership in all Scenarios."
        '
        'MultipleCategoriesGroupBox
        '
        Me.MultipleCategoriesGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MultipleCategoriesGroupBox.Controls.Add(Me.Label2)
        Me.MultipleCategoriesGroupBox.Controls.Add(Me.AndRadioButton)
        Me.MultipleCategoriesGroupBox.Controls.Add(Me.OrRadioButton)
        Me.MultipleCategoriesGroupBox.Location = New System.Drawing.Point(6, 690)
        Me.MultipleCategoriesGroupBox.Name = "MultipleCategoriesGroupBox"
        Me.MultipleCategoriesGroupBox.Size = New System.Drawing.Size(652, 66)
        Me.MultipleCategoriesGroupBox.TabIndex = 9
        Me.MultipleCategoriesGroupBox.TabStop = False
        Me.MultipleCategoriesGroupBox.Text = "Selection of Wells from multiple categories (e.g. reservoirs A, B and nodes X, Y)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point)
        Me.Label2.Location = New System.Drawing.Point(12, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(557, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Note: If a well is included in multiple categories, the lowest 'Share of Producti" & _
    "on' will be used for that well."
        '
        'AndRadioButton
        '
        Me.AndRadioButton.AutoSize = True
        Me.AndRadioButton.Location = New System.Drawing.Point(307, 21)
        Me.AndRadioButton.Name = "AndRadioButton"
        Me.AndRadioButton.Size = New System.Drawing.Size(273, 19)
        Me.AndRadioButton.TabIndex = 1
        Me.AndRadioButton.Text = "AND - All wells that are in (A or B) AND (X or Y)"
        Me.AndRadioButton.UseVisualStyleBackColor = True
        '
        'OrRadioButton
        '
        Me.OrRadioButton.AutoSize = True
        Me.OrRadioButton.Checked = True
        Me.OrRadioButton.Location = New System.Drawing.Point(15, 21)
        Me.OrRadioButton.Name = "OrRadioButton"
        Me.OrRadioButton.Size = New System.Drawing.Size(255, 19)
        Me.OrRadioButton.TabIndex = 0
        Me.OrRadioButton.TabStop = True
        Me.OrRadioButton.Text = "OR - All wells that are in (A or B) OR (X or Y)"
        Me.OrRadioButton.UseVisualStyleBackColor = True
        '
        'CurrentYearCheckBox
        '
        Me.CurrentYearCheckBox.AutoSize = True
        Me.CurrentYearCheckBox.Location = New System.Drawing.Point(9, 132)
        Me.CurrentYearCheckBox.Name = "CurrentYearCheckBox"
        Me.CurrentYearCheckBox.Size = New System.Drawing.Size(250, 19)
        Me.CurrentYearCheckBox.TabIndex = 7
        Me.CurrentYearCheckBox.Text = "Only wells drilled in current Reporting Year"
        Me.CurrentYearCheckBox.UseVisualStyleBackColor = True
        '
        'CheckSelectedToolStripMenuItem
        '
        Me.CheckSelectedToolStripMenuItem.Name = "CheckSelectedToolStripMenuItem"
        Me.CheckSelectedToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.CheckSelectedToolStripMenuItem.Text = "Check Selected"
        '
        'IdLabel
        '
        Me.IdLabel.AutoSize = True
        Me.IdLabel.Location = New System.Drawing.Point(289, 39)
        Me.IdLabel.Name = "IdLabel"
        Me.IdLabel.Size = New System.Drawing.Size(18, 15)
        Me.IdLabel.TabIndex = 4
        Me.IdLabel.Text = "ID"
        '
        'IdTextBox
        '
        Me.IdTextBox.AcceptsReturn = True
        Me.IdTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.IdTextBox.Location = New System.Drawing.Point(313, 36)
        Me.IdTextBox.MaxLength = 0
        Me.IdTextBox.Name = "IdTextBox"
        Me.IdTextBox.Size = New System.Drawing.Size(338, 23)
        Me.IdTextBox.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupOfNodesRadioButton)
        Me.GroupBox1.Controls.Add(Me.GroupOfWellsRadioButton)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(636, 62)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Type of Group"
        '
        'GroupOfNodesRadioButton
        '
        Me.GroupOfNodesRadioButton.AutoSize = True
        Me.GroupOfNodesRadioButton.Location = New System.Drawing.Point(304, 30)
        Me.GroupOfNodesRadioButton.Name = "GroupOfNodesRadioButton"
        Me.GroupOfNodesRadioButton.Size = New System.Drawing.Size(265, 19)
        Me.GroupOfNodesRadioButton.TabIndex = 1
        Me.GroupOfNodesRadioButton.TabStop = True
        Me.GroupOfNodesRadioButton.Text = "Group of Nodes (double-counting can occur)"
        Me.GroupOfNodesRadioButton.UseVisualStyleBackColor = True
        '
        'GroupOfWellsRadioButton
        '
        Me.GroupOfWellsRadioButton.AutoSize = True
        Me.GroupOfWellsRadioButton.Checked = True
        Me.GroupOfWellsRadioButton.Location = New System.Drawing.Point(12, 30)
        Me.GroupOfWellsRadioButton.Name = "GroupOfWellsRadioButton"
        Me.GroupOfWellsRadioButton.Size = New System.Drawing.Size(274, 19)
        Me.GroupOfWellsRadioButton.TabIndex = 0
        Me.GroupOfWellsRadioButton.TabStop = True
        Me.GroupOfWellsRadioButton.Text = "Group of Wells (double-counting never occurs)"
        Me.GroupOfWellsRadioButton.UseVisualStyleBackColor = True
        '
        'EditReportingGroupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(661, 808)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.IdTextBox)
        Me.Controls.Add(Me.IdLabel)
        Me.Controls.Add(Me.CurrentYearCheckBox)
        Me.Controls.Add(Me.MultipleCategoriesGroupBox)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.groupNameBox)
        Me.Controls.Add(Me.Label1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimumSize = New System.Drawing.Size(466, 713)
        Me.Name = "EditReportingGroupForm"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Text = "EditReportingGroupForm"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.groupNameBox, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.MultipleCategoriesGroupBox, 0)
        Me.Controls.SetChildIndex(Me.CurrentYearCheckBox, 0)
        Me.Controls.SetChildIndex(Me.IdLabel, 0)
        Me.Controls.SetChildIndex(Me.IdTextBox, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.selectedWellsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.selectedHCFieldsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.selectedReservoirsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.selectedNodesDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.selectedProjectsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MultipleCategoriesGroupBox.ResumeLayout(False)
        Me.MultipleCategoriesGroupBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents groupNameBox As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents MultipleCategoriesGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AndRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents OrRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CurrentYearCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents selectedWellsDGV As FUTURES.GUI.EvvezoDataGridView
    Friend WithEvents selectedReservoirsDGV As FUTURES.GUI.EvvezoDataGridView
    Friend WithEvents selectedHCFieldsDGV As FUTURES.GUI.EvvezoDataGridView
    Friend WithEvents selectedNodesDGV As FUTURES.GUI.EvvezoDataGridView
    Friend WithEvents selectedProjectsDGV As FUTURES.GUI.EvvezoDataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents IdLabel As System.Windows.Forms.Label
    Public WithEvents IdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupOfNodesRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GroupOfWellsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents PasteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents columnWellsName As DataGridViewComboBoxColumn
    Friend WithEvents columnWellsShareOfProduction As DataGridViewTextBoxColumn
    Friend WithEvents columnHCFieldsName As DataGridViewComboBoxColumn
    Friend WithEvents columnHCFieldsShareOfProduction As DataGridViewTextBoxColumn
    Friend WithEvents columnReservoirsName As DataGridViewComboBoxColumn
    Friend WithEvents columnReservoirsShareOfProduction As DataGridViewTextBoxColumn
    Friend WithEvents columnNodesName As DataGridViewComboBoxColumn
    Friend WithEvents columnNodesShareOfProduction As DataGridViewTextBoxColumn
    Friend WithEvents columnProjectsName As DataGridViewComboBoxColumn
    Friend WithEvents columnProjectsShareOfProduction As DataGridViewTextBoxColumn
End Class
