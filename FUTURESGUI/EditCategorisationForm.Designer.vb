<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditCategorisationForm
    Inherits EditRunEntityForm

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
        Me.groupNameBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.MultipleCategorisationsGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.AndRadioButton = New System.Windows.Forms.RadioButton()
        Me.OrRadioButton = New System.Windows.Forms.RadioButton()
        Me.ColumnInApprovalManagerCheckBox = New System.Windows.Forms.CheckBox()
        Me.CheckSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IdLabel = New System.Windows.Forms.Label()
        Me.IdTextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.WellMembershipRadioButton = New System.Windows.Forms.RadioButton()
        Me.ReservoirMembershipRadioButton = New System.Windows.Forms.RadioButton()
        Me.FieldMembershipRadioButton = New System.Windows.Forms.RadioButton()
        Me.NodeMembershipRadioButton = New System.Windows.Forms.RadioButton()
        Me.categoriesDGV = New EvvezoDataGridView()
        Me.CategoryNameDgvColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MainTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.NameIDTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.VisualStyleLabel = New System.Windows.Forms.Label()
        Me.VisualStylesButton = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MultipleCategorisationsGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.categoriesDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainTableLayoutPanel.SuspendLayout()
        Me.NameIDTableLayoutPanel.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupNameBox
        '
        Me.groupNameBox.AcceptsReturn = True
        Me.groupNameBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.groupNameBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupNameBox.Location = New System.Drawing.Point(127, 3)
        Me.groupNameBox.MaxLength = 0
        Me.groupNameBox.Name = "groupNameBox"
        Me.groupNameBox.Size = New System.Drawing.Size(402, 22)
        Me.groupNameBox.TabIndex = 30
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 22)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Categorisation Name:"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteRowToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(134, 26)
        '
        'DeleteRowToolStripMenuItem
        '
        Me.DeleteRowToolStripMenuItem.Name = "DeleteRowToolStripMenuItem"
        Me.DeleteRowToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.DeleteRowToolStripMenuItem.Text = "Delete Row"
        '
        'Label10
        '
        Me.Label10.AutoEllipsis = True
        Me.Label10.AutoSize = True
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic)
        Me.Label10.Location = New System.Drawing.Point(3, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(532, 13)
        Me.Label10.TabIndex = 59
        Me.Label10.Text = "Categorisations (e.g. ""Asset"", or ""Licence"") allow wells to be put into categorie" &
    "s and category profiles calculated. "
        '
        'MultipleCategorisationsGroupBox
        '
        Me.MultipleCategorisationsGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MultipleCategorisationsGroupBox.Controls.Add(Me.Label2)
        Me.MultipleCategorisationsGroupBox.Controls.Add(Me.AndRadioButton)
        Me.MultipleCategorisationsGroupBox.Controls.Add(Me.OrRadioButton)
        Me.MultipleCategorisationsGroupBox.Location = New System.Drawing.Point(6, 614)
        Me.MultipleCategorisationsGroupBox.Name = "MultipleCategorisationsGroupBox"
        Me.MultipleCategorisationsGroupBox.Size = New System.Drawing.Size(535, 66)
        Me.MultipleCategorisationsGroupBox.TabIndex = 60
        Me.MultipleCategorisationsGroupBox.TabStop = False
        Me.MultipleCategorisationsGroupBox.Text = "Selection of Wells from multiple Categorisations (e.g. reservoirs A, B and nodes X" &
    ", Y)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic)
        Me.Label2.Location = New System.Drawing.Point(12, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(530, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Note: If a well is included in multiple Categorisations, the lowest 'Share of Pro" &
    "duction' will be used for that well."
        '
        'AndRadioButton
        '
        Me.AndRadioButton.AutoSize = True
        Me.AndRadioButton.Location = New System.Drawing.Point(307, 21)
        Me.AndRadioButton.Name = "AndRadioButton"
        Me.AndRadioButton.Size = New System.Drawing.Size(258, 17)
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
        Me.OrRadioButton.Size = New System.Drawing.Size(244, 17)
        Me.OrRadioButton.TabIndex = 0
        Me.OrRadioButton.TabStop = True
        Me.OrRadioButton.Text = "OR - All wells that are in (A or B) OR (X or Y)"
        Me.OrRadioButton.UseVisualStyleBackColor = True
        '
        'ColumnInApprovalManagerCheckBox
        '
        Me.ColumnInApprovalManagerCheckBox.AutoSize = True
        Me.ColumnInApprovalManagerCheckBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ColumnInApprovalManagerCheckBox.Location = New System.Drawing.Point(3, 197)
        Me.ColumnInApprovalManagerCheckBox.Name = "ColumnInApprovalManagerCheckBox"
        Me.ColumnInApprovalManagerCheckBox.Size = New System.Drawing.Size(532, 17)
        Me.ColumnInApprovalManagerCheckBox.TabIndex = 61
        Me.ColumnInApprovalManagerCheckBox.Text = "Display in Approval Manager"
        Me.ColumnInApprovalManagerCheckBox.UseVisualStyleBackColor = True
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
        Me.IdLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.IdLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IdLabel.Location = New System.Drawing.Point(3, 31)
        Me.IdLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.IdLabel.Name = "IdLabel"
        Me.IdLabel.Size = New System.Drawing.Size(118, 22)
        Me.IdLabel.TabIndex = 62
        Me.IdLabel.Text = "ID:"
        '
        'IdTextBox
        '
        Me.IdTextBox.AcceptsReturn = True
        Me.IdTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.IdTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IdTextBox.Location = New System.Drawing.Point(127, 31)
        Me.IdTextBox.MaxLength = 0
        Me.IdTextBox.Name = "IdTextBox"
        Me.IdTextBox.Size = New System.Drawing.Size(402, 22)
        Me.IdTextBox.TabIndex = 63
        Me.IdTextBox.WordWrap = False
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSize = True
        Me.GroupBox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox1.Controls.Add(Me.FlowLayoutPanel1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 78)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(532, 113)
        Me.GroupBox1.TabIndex = 64
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Specification of Membership"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel1.Controls.Add(Me.WellMembershipRadioButton)
        Me.FlowLayoutPanel1.Controls.Add(Me.ReservoirMembershipRadioButton)
        Me.FlowLayoutPanel1.Controls.Add(Me.FieldMembershipRadioButton)
        Me.FlowLayoutPanel1.Controls.Add(Me.NodeMembershipRadioButton)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 18)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(526, 92)
        Me.FlowLayoutPanel1.TabIndex = 76
        '
        'WellMembershipRadioButton
        '
        Me.WellMembershipRadioButton.AutoSize = True
        Me.WellMembershipRadioButton.Checked = True
        Me.WellMembershipRadioButton.Location = New System.Drawing.Point(3, 3)
        Me.WellMembershipRadioButton.Margin = New System.Windows.Forms.Padding(3, 3, 23, 3)
        Me.WellMembershipRadioButton.Name = "WellMembershipRadioButton"
        Me.WellMembershipRadioButton.Size = New System.Drawing.Size(62, 17)
        Me.WellMembershipRadioButton.TabIndex = 0
        Me.WellMembershipRadioButton.TabStop = True
        Me.WellMembershipRadioButton.Text = "By Well"
        Me.WellMembershipRadioButton.UseVisualStyleBackColor = True
        '
        'ReservoirMembershipRadioButton
        '
        Me.ReservoirMembershipRadioButton.AutoSize = True
        Me.ReservoirMembershipRadioButton.Location = New System.Drawing.Point(3, 26)
        Me.ReservoirMembershipRadioButton.Margin = New System.Windows.Forms.Padding(3, 3, 23, 3)
        Me.ReservoirMembershipRadioButton.Name = "ReservoirMembershipRadioButton"
        Me.ReservoirMembershipRadioButton.Size = New System.Drawing.Size(186, 17)
        Me.ReservoirMembershipRadioButton.TabIndex = 1
        Me.ReservoirMembershipRadioButton.Text = "By Reservoir (inherited by wells)"
        Me.ReservoirMembershipRadioButton.UseVisualStyleBackColor = True
        '
        'FieldMembershipRadioButton
        '
        Me.FieldMembershipRadioButton.AutoSize = True
        Me.FieldMembershipRadioButton.Location = New System.Drawing.Point(3, 49)
        Me.FieldMembershipRadioButton.Margin = New System.Windows.Forms.Padding(3, 3, 23, 3)
        Me.FieldMembershipRadioButton.Name = "FieldMembershipRadioButton"
        Me.FieldMembershipRadioButton.Size = New System.Drawing.Size(239, 17)
        Me.FieldMembershipRadioButton.TabIndex = 2
        Me.FieldMembershipRadioButton.Text = "By Field (inherited by reservoirs and wells)"
        Me.FieldMembershipRadioButton.UseVisualStyleBackColor = True
        '
        'NodeMembershipRadioButton
        '
        Me.NodeMembershipRadioButton.AutoSize = True
        Me.NodeMembershipRadioButton.Location = New System.Drawing.Point(268, 3)
        Me.NodeMembershipRadioButton.Margin = New System.Windows.Forms.Padding(3, 3, 23, 3)
        Me.NodeMembershipRadioButton.Name = "NodeMembershipRadioButton"
        Me.NodeMembershipRadioButton.Size = New System.Drawing.Size(371, 17)
        Me.NodeMembershipRadioButton.TabIndex = 3
        Me.NodeMembershipRadioButton.Text = "By Node (N.B. - profile is simple sum, so double counting can occur)"
        Me.NodeMembershipRadioButton.UseVisualStyleBackColor = True
        '
        'categoriesDGV
        '
        Me.categoriesDGV.AllowUserToResizeRows = False
        Me.categoriesDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.categoriesDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CategoryNameDgvColumn})
        Me.categoriesDGV.ContextMenuStrip = Me.ContextMenuStrip1
        Me.categoriesDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.categoriesDGV.Location = New System.Drawing.Point(3, 255)
        Me.categoriesDGV.Name = "categoriesDGV"
        Me.categoriesDGV.Size = New System.Drawing.Size(532, 179)
        Me.categoriesDGV.TabIndex = 74
        '
        'CategoryNameDgvColumn
        '
        Me.CategoryNameDgvColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.CategoryNameDgvColumn.HeaderText = "Categories within this Categorisation (e.g. ""West Asset "", ""East Asset"")"
        Me.CategoryNameDgvColumn.Name = "CategoryNameDgvColumn"
        '
        'MainTableLayoutPanel
        '
        Me.MainTableLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.MainTableLayoutPanel.ColumnCount = 1
        Me.MainTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainTableLayoutPanel.Controls.Add(Me.GroupBox1, 0, 2)
        Me.MainTableLayoutPanel.Controls.Add(Me.Label10, 0, 0)
        Me.MainTableLayoutPanel.Controls.Add(Me.categoriesDGV, 0, 5)
        Me.MainTableLayoutPanel.Controls.Add(Me.NameIDTableLayoutPanel, 0, 1)
        Me.MainTableLayoutPanel.Controls.Add(Me.ColumnInApprovalManagerCheckBox, 0, 3)
        Me.MainTableLayoutPanel.Controls.Add(Me.FlowLayoutPanel2, 0, 4)
        Me.MainTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTableLayoutPanel.Location = New System.Drawing.Point(3, 36)
        Me.MainTableLayoutPanel.Name = "MainTableLayoutPanel"
        Me.MainTableLayoutPanel.RowCount = 6
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainTableLayoutPanel.Size = New System.Drawing.Size(538, 437)
        Me.MainTableLayoutPanel.TabIndex = 75
        '
        'NameIDTableLayoutPanel
        '
        Me.NameIDTableLayoutPanel.AutoSize = True
        Me.NameIDTableLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.NameIDTableLayoutPanel.ColumnCount = 2
        Me.NameIDTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.NameIDTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.NameIDTableLayoutPanel.Controls.Add(Me.IdLabel, 0, 1)
        Me.NameIDTableLayoutPanel.Controls.Add(Me.groupNameBox, 1, 0)
        Me.NameIDTableLayoutPanel.Controls.Add(Me.IdTextBox, 1, 1)
        Me.NameIDTableLayoutPanel.Controls.Add(Me.Label1, 0, 0)
        Me.NameIDTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NameIDTableLayoutPanel.Location = New System.Drawing.Point(3, 16)
        Me.NameIDTableLayoutPanel.Name = "NameIDTableLayoutPanel"
        Me.NameIDTableLayoutPanel.RowCount = 2
        Me.NameIDTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.NameIDTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.NameIDTableLayoutPanel.Size = New System.Drawing.Size(532, 56)
        Me.NameIDTableLayoutPanel.TabIndex = 77
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoSize = True
        Me.FlowLayoutPanel2.Controls.Add(Me.VisualStyleLabel)
        Me.FlowLayoutPanel2.Controls.Add(Me.VisualStylesButton)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(3, 220)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(532, 29)
        Me.FlowLayoutPanel2.TabIndex = 78
        '
        'VisualStyleLabel
        '
        Me.VisualStyleLabel.AutoSize = True
        Me.VisualStyleLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.VisualStyleLabel.Location = New System.Drawing.Point(3, 0)
        Me.VisualStyleLabel.Name = "VisualStyleLabel"
        Me.VisualStyleLabel.Size = New System.Drawing.Size(129, 29)
        Me.VisualStyleLabel.TabIndex = 0
        Me.VisualStyleLabel.Text = "No visual style assigned"
        Me.VisualStyleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'VisualStylesButton
        '
        Me.VisualStylesButton.AutoSize = True
        Me.VisualStylesButton.Location = New System.Drawing.Point(138, 3)
        Me.VisualStylesButton.Name = "VisualStylesButton"
        Me.VisualStylesButton.Size = New System.Drawing.Size(117, 23)
        Me.VisualStylesButton.TabIndex = 1
        Me.VisualStylesButton.Text = "Assign Visual Styles"
        Me.VisualStylesButton.UseVisualStyleBackColor = True
        Me.VisualStylesButton.Visible = False
        '
        'EditCategorisationForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(544, 519)
        Me.Controls.Add(Me.MainTableLayoutPanel)
        Me.Controls.Add(Me.MultipleCategorisationsGroupBox)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "EditCategorisationForm"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Text = "EditCategorisationForm"
        Me.Controls.SetChildIndex(Me.MultipleCategorisationsGroupBox, 0)
        Me.Controls.SetChildIndex(Me.MainTableLayoutPanel, 0)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MultipleCategorisationsGroupBox.ResumeLayout(False)
        Me.MultipleCategorisationsGroupBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        CType(Me.categoriesDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTableLayoutPanel.ResumeLayout(False)
        Me.MainTableLayoutPanel.PerformLayout()
        Me.NameIDTableLayoutPanel.ResumeLayout(False)
        Me.NameIDTableLayoutPanel.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents groupNameBox As TextBox
    Public WithEvents Label1 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents MultipleCategorisationsGroupBox As GroupBox
    Friend WithEvents AndRadioButton As RadioButton
    Friend WithEvents OrRadioButton As RadioButton
    Friend WithEvents ColumnInApprovalManagerCheckBox As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents CheckSelectedToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents DeleteRowToolStripMenuItem As ToolStripMenuItem
    Public WithEvents IdLabel As Label
    Public WithEvents IdTextBox As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ReservoirMembershipRadioButton As RadioButton
    Friend WithEvents WellMembershipRadioButton As RadioButton
    Friend WithEvents FieldMembershipRadioButton As RadioButton
    Friend WithEvents categoriesDGV As EvvezoDataGridView
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents CategoryNameDgvColumn As DataGridViewTextBoxColumn
    Friend WithEvents MainTableLayoutPanel As TableLayoutPanel
    Friend WithEvents NameIDTableLayoutPanel As TableLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As FlowLayoutPanel
    Friend WithEvents VisualStyleLabel As Label
    Friend WithEvents VisualStylesButton As Button
    Friend WithEvents NodeMembershipRadioButton As RadioButton
End Class
