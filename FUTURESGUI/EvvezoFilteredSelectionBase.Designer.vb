<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EvvezoFilteredSelectionBase
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.EvvezoCollapsibleSplitContainer1 = New FUTURES.GUI.EvvezoCollapsibleSplitContainer()
        Me.NoEntitiesFoundLabel = New System.Windows.Forms.Label()
        Me.AvailableDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.AvailableEntityNameDGVColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SelectButtonDGVColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ChooseSelectedRowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveSelectedItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveItemsUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveItemsDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadSelectionFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.AddSelectedButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FilterTextBox = New System.Windows.Forms.TextBox()
        Me.ClearFilterButton = New System.Windows.Forms.Button()
        Me.ChosenDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RemoveSelectedButton = New System.Windows.Forms.Button()
        Me.AllTermsOptionButton = New System.Windows.Forms.RadioButton()
        Me.AnyTermOptionButton = New System.Windows.Forms.RadioButton()
        Me.ChosenCountLabel = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DisplayOptionPanel = New System.Windows.Forms.Panel()
        Me.SingleColumnOption = New System.Windows.Forms.RadioButton()
        Me.DualColumnOption = New System.Windows.Forms.RadioButton()
        Me.AutoDualColumnOption = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ChosenOrderDGVColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ChosenEntityNameDGVColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RemoveButtonDGVColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        CType(Me.EvvezoCollapsibleSplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EvvezoCollapsibleSplitContainer1.Panel1.SuspendLayout()
        Me.EvvezoCollapsibleSplitContainer1.Panel2.SuspendLayout()
        Me.EvvezoCollapsibleSplitContainer1.SuspendLayout()
        CType(Me.AvailableDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ChosenDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.DisplayOptionPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'EvvezoCollapsibleSplitContainer1
        '
        Me.EvvezoCollapsibleSplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EvvezoCollapsibleSplitContainer1.IsCollapsed = False
        Me.EvvezoCollapsibleSplitContainer1.IsCollapsingEnabled = True
        Me.EvvezoCollapsibleSplitContainer1.Location = New System.Drawing.Point(0, 55)
        Me.EvvezoCollapsibleSplitContainer1.Name = "EvvezoCollapsibleSplitContainer1"
        '
        'EvvezoCollapsibleSplitContainer1.Panel1
        '
        Me.EvvezoCollapsibleSplitContainer1.Panel1.Controls.Add(Me.NoEntitiesFoundLabel)
        Me.EvvezoCollapsibleSplitContainer1.Panel1.Controls.Add(Me.AvailableDGV)
        Me.EvvezoCollapsibleSplitContainer1.Panel1.Controls.Add(Me.Panel1)
        '
        'EvvezoCollapsibleSplitContainer1.Panel2
        '
        Me.EvvezoCollapsibleSplitContainer1.Panel2.Controls.Add(Me.ChosenDGV)
        Me.EvvezoCollapsibleSplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.EvvezoCollapsibleSplitContainer1.PanelToCollapse = Me.EvvezoCollapsibleSplitContainer1.Panel1
        Me.EvvezoCollapsibleSplitContainer1.Size = New System.Drawing.Size(521, 222)
        Me.EvvezoCollapsibleSplitContainer1.SplitterDistance = 257
        Me.EvvezoCollapsibleSplitContainer1.TabIndex = 0
        '
        'NoEntitiesFoundLabel
        '
        Me.NoEntitiesFoundLabel.AutoSize = True
        Me.NoEntitiesFoundLabel.BackColor = System.Drawing.SystemColors.ControlDark
        Me.NoEntitiesFoundLabel.Location = New System.Drawing.Point(11, 94)
        Me.NoEntitiesFoundLabel.Name = "NoEntitiesFoundLabel"
        Me.NoEntitiesFoundLabel.Size = New System.Drawing.Size(92, 15)
        Me.NoEntitiesFoundLabel.TabIndex = 2
        Me.NoEntitiesFoundLabel.Text = "No Items Found"
        '
        'AvailableDGV
        '
        Me.AvailableDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.AvailableDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.AvailableEntityNameDGVColumn, Me.SelectButtonDGVColumn})
        Me.AvailableDGV.ContextMenuStrip = Me.ContextMenuStrip1
        Me.AvailableDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AvailableDGV.IsBuiltInContextMenuEnabled = False
        Me.AvailableDGV.Location = New System.Drawing.Point(0, 67)
        Me.AvailableDGV.Name = "AvailableDGV"
        Me.AvailableDGV.Size = New System.Drawing.Size(257, 155)
        Me.AvailableDGV.TabIndex = 0
        '
        'AvailableEntityNameDGVColumn
        '
        Me.AvailableEntityNameDGVColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.AvailableEntityNameDGVColumn.HeaderText = "Name"
        Me.AvailableEntityNameDGVColumn.Name = "AvailableEntityNameDGVColumn"
        '
        'SelectButtonDGVColumn
        '
        Me.SelectButtonDGVColumn.HeaderText = ""
        Me.SelectButtonDGVColumn.Name = "SelectButtonDGVColumn"
        Me.SelectButtonDGVColumn.Text = "+"
        Me.SelectButtonDGVColumn.UseColumnTextForButtonValue = True
        Me.SelectButtonDGVColumn.Width = 25
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChooseSelectedRowsToolStripMenuItem, Me.RemoveSelectedItemsToolStripMenuItem, Me.ToolStripSeparator1, Me.MoveItemsUpToolStripMenuItem, Me.MoveItemsDownToolStripMenuItem, Me.ToolStripSeparator2, Me.SaveToolStripMenuItem, Me.ReadSelectionFromFileToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(208, 148)
        '
        'ChooseSelectedRowsToolStripMenuItem
        '
        Me.ChooseSelectedRowsToolStripMenuItem.Name = "ChooseSelectedRowsToolStripMenuItem"
        Me.ChooseSelectedRowsToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ChooseSelectedRowsToolStripMenuItem.Text = "Include selected items"
        '
        'RemoveSelectedItemsToolStripMenuItem
        '
        Me.RemoveSelectedItemsToolStripMenuItem.Name = "RemoveSelectedItemsToolStripMenuItem"
        Me.RemoveSelectedItemsToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.RemoveSelectedItemsToolStripMenuItem.Text = "Remove selected items"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(204, 6)
        '
        'MoveItemsUpToolStripMenuItem
        '
        Me.MoveItemsUpToolStripMenuItem.Name = "MoveItemsUpToolStripMenuItem"
        Me.MoveItemsUpToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.MoveItemsUpToolStripMenuItem.Text = "Move selection Up"
        '
        'MoveItemsDownToolStripMenuItem
        '
        Me.MoveItemsDownToolStripMenuItem.Name = "MoveItemsDownToolStripMenuItem"
        Me.MoveItemsDownToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.MoveItemsDownToolStripMenuItem.Text = "Move selection Down "
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(204, 6)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.SaveToolStripMenuItem.Text = "Save selection to file..."
        '
        'ReadSelectionFromFileToolStripMenuItem
        '
        Me.ReadSelectionFromFileToolStripMenuItem.Name = "ReadSelectionFromFileToolStripMenuItem"
        Me.ReadSelectionFromFileToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ReadSelectionFromFileToolStripMenuItem.Text = "Read selection from file..."
        '
        'Panel1
        '
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.AddSelectedButton)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.FilterTextBox)
        Me.Panel1.Controls.Add(Me.ClearFilterButton)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(257, 67)
        Me.Panel1.TabIndex = 1
        '
        'AddSelectedButton
        '
        Me.AddSelectedButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddSelectedButton.Location = New System.Drawing.Point(149, 35)
        Me.AddSelectedButton.Name = "AddSelectedButton"
        Me.AddSelectedButton.Size = New System.Drawing.Size(105, 23)
        Me.AddSelectedButton.TabIndex = 6
        Me.AddSelectedButton.Text = "Add Selected"
        Me.AddSelectedButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Filter terms:"
        '
        'FilterTextBox
        '
        Me.FilterTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterTextBox.Location = New System.Drawing.Point(78, 6)
        Me.FilterTextBox.Name = "FilterTextBox"
        Me.FilterTextBox.Size = New System.Drawing.Size(96, 23)
        Me.FilterTextBox.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.FilterTextBox, "Use "","" to specify multiple ""OR"" filters")
        '
        'ClearFilterButton
        '
        Me.ClearFilterButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClearFilterButton.Location = New System.Drawing.Point(179, 5)
        Me.ClearFilterButton.Name = "ClearFilterButton"
        Me.ClearFilterButton.Size = New System.Drawing.Size(75, 23)
        Me.ClearFilterButton.TabIndex = 0
        Me.ClearFilterButton.Text = "Clear" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Filters"
        Me.ClearFilterButton.UseVisualStyleBackColor = True
        '
        'ChosenDGV
        '
        Me.ChosenDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ChosenDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ChosenOrderDGVColumn, Me.ChosenEntityNameDGVColumn, Me.RemoveButtonDGVColumn})
        Me.ChosenDGV.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ChosenDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChosenDGV.IsBuiltInContextMenuEnabled = False
        Me.ChosenDGV.Location = New System.Drawing.Point(0, 67)
        Me.ChosenDGV.Name = "ChosenDGV"
        Me.ChosenDGV.Size = New System.Drawing.Size(260, 155)
        Me.ChosenDGV.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel2.Controls.Add(Me.RemoveSelectedButton)
        Me.Panel2.Controls.Add(Me.AllTermsOptionButton)
        Me.Panel2.Controls.Add(Me.AnyTermOptionButton)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(260, 67)
        Me.Panel2.TabIndex = 1
        '
        'RemoveSelectedButton
        '
        Me.RemoveSelectedButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RemoveSelectedButton.Location = New System.Drawing.Point(152, 35)
        Me.RemoveSelectedButton.Name = "RemoveSelectedButton"
        Me.RemoveSelectedButton.Size = New System.Drawing.Size(105, 23)
        Me.RemoveSelectedButton.TabIndex = 0
        Me.RemoveSelectedButton.Text = "Remove Selected"
        Me.RemoveSelectedButton.UseVisualStyleBackColor = True
        '
        'AllTermsOptionButton
        '
        Me.AllTermsOptionButton.AutoSize = True
        Me.AllTermsOptionButton.Enabled = False
        Me.AllTermsOptionButton.Location = New System.Drawing.Point(118, 10)
        Me.AllTermsOptionButton.Name = "AllTermsOptionButton"
        Me.AllTermsOptionButton.Size = New System.Drawing.Size(108, 19)
        Me.AllTermsOptionButton.TabIndex = 5
        Me.AllTermsOptionButton.TabStop = True
        Me.AllTermsOptionButton.Text = "All terms (AND)"
        Me.AllTermsOptionButton.UseVisualStyleBackColor = True
        '
        'AnyTermOptionButton
        '
        Me.AnyTermOptionButton.AutoSize = True
        Me.AnyTermOptionButton.Checked = True
        Me.AnyTermOptionButton.Enabled = False
        Me.AnyTermOptionButton.Location = New System.Drawing.Point(5, 10)
        Me.AnyTermOptionButton.Name = "AnyTermOptionButton"
        Me.AnyTermOptionButton.Size = New System.Drawing.Size(101, 19)
        Me.AnyTermOptionButton.TabIndex = 4
        Me.AnyTermOptionButton.TabStop = True
        Me.AnyTermOptionButton.Text = "Any term (OR)"
        Me.AnyTermOptionButton.UseVisualStyleBackColor = True
        '
        'ChosenCountLabel
        '
        Me.ChosenCountLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChosenCountLabel.AutoSize = True
        Me.ChosenCountLabel.Location = New System.Drawing.Point(416, 30)
        Me.ChosenCountLabel.Name = "ChosenCountLabel"
        Me.ChosenCountLabel.Size = New System.Drawing.Size(86, 15)
        Me.ChosenCountLabel.TabIndex = 1
        Me.ChosenCountLabel.Text = "0 items chosen"
        '
        'DisplayOptionPanel
        '
        Me.DisplayOptionPanel.Controls.Add(Me.ChosenCountLabel)
        Me.DisplayOptionPanel.Controls.Add(Me.SingleColumnOption)
        Me.DisplayOptionPanel.Controls.Add(Me.DualColumnOption)
        Me.DisplayOptionPanel.Controls.Add(Me.AutoDualColumnOption)
        Me.DisplayOptionPanel.Controls.Add(Me.Label2)
        Me.DisplayOptionPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DisplayOptionPanel.Location = New System.Drawing.Point(0, 0)
        Me.DisplayOptionPanel.Name = "DisplayOptionPanel"
        Me.DisplayOptionPanel.Size = New System.Drawing.Size(521, 55)
        Me.DisplayOptionPanel.TabIndex = 3
        '
        'SingleColumnOption
        '
        Me.SingleColumnOption.AutoSize = True
        Me.SingleColumnOption.Location = New System.Drawing.Point(402, 7)
        Me.SingleColumnOption.Name = "SingleColumnOption"
        Me.SingleColumnOption.Size = New System.Drawing.Size(41, 19)
        Me.SingleColumnOption.TabIndex = 3
        Me.SingleColumnOption.Text = "No"
        Me.SingleColumnOption.UseVisualStyleBackColor = True
        '
        'DualColumnOption
        '
        Me.DualColumnOption.AutoSize = True
        Me.DualColumnOption.Location = New System.Drawing.Point(317, 7)
        Me.DualColumnOption.Name = "DualColumnOption"
        Me.DualColumnOption.Size = New System.Drawing.Size(42, 19)
        Me.DualColumnOption.TabIndex = 2
        Me.DualColumnOption.Text = "Yes"
        Me.DualColumnOption.UseVisualStyleBackColor = True
        '
        'AutoDualColumnOption
        '
        Me.AutoDualColumnOption.AutoSize = True
        Me.AutoDualColumnOption.Checked = True
        Me.AutoDualColumnOption.Location = New System.Drawing.Point(243, 7)
        Me.AutoDualColumnOption.Name = "AutoDualColumnOption"
        Me.AutoDualColumnOption.Size = New System.Drawing.Size(51, 19)
        Me.AutoDualColumnOption.TabIndex = 1
        Me.AutoDualColumnOption.TabStop = True
        Me.AutoDualColumnOption.Text = "Auto"
        Me.AutoDualColumnOption.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(234, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Display chosen items in a separate column:"
        '
        'ChosenOrderDGVColumn
        '
        Me.ChosenOrderDGVColumn.HeaderText = "Order"
        Me.ChosenOrderDGVColumn.Name = "ChosenOrderDGVColumn"
        Me.ChosenOrderDGVColumn.Width = 62
        '
        'ChosenEntityNameDGVColumn
        '
        Me.ChosenEntityNameDGVColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ChosenEntityNameDGVColumn.HeaderText = "Chosen"
        Me.ChosenEntityNameDGVColumn.Name = "ChosenEntityNameDGVColumn"
        '
        'RemoveButtonDGVColumn
        '
        Me.RemoveButtonDGVColumn.HeaderText = ""
        Me.RemoveButtonDGVColumn.Name = "RemoveButtonDGVColumn"
        Me.RemoveButtonDGVColumn.Text = "-"
        Me.RemoveButtonDGVColumn.UseColumnTextForButtonValue = True
        Me.RemoveButtonDGVColumn.Width = 25
        '
        'EvvezoFilteredSelectionBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.EvvezoCollapsibleSplitContainer1)
        Me.Controls.Add(Me.DisplayOptionPanel)
        Me.Name = "EvvezoFilteredSelectionBase"
        Me.Size = New System.Drawing.Size(521, 277)
        Me.EvvezoCollapsibleSplitContainer1.Panel1.ResumeLayout(False)
        Me.EvvezoCollapsibleSplitContainer1.Panel1.PerformLayout()
        Me.EvvezoCollapsibleSplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.EvvezoCollapsibleSplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EvvezoCollapsibleSplitContainer1.ResumeLayout(False)
        CType(Me.AvailableDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.ChosenDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.DisplayOptionPanel.ResumeLayout(False)
        Me.DisplayOptionPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EvvezoCollapsibleSplitContainer1 As GUI.EvvezoCollapsibleSplitContainer
    Friend WithEvents AvailableDGV As FUTURES.GUI.EvvezoDataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents ChosenDGV As FUTURES.GUI.EvvezoDataGridView
    Friend WithEvents Panel2 As Panel
    Friend WithEvents ChosenCountLabel As Label
    Friend WithEvents ClearFilterButton As Button
    Friend WithEvents RemoveSelectedButton As Button
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents SaveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ReadSelectionFromFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FilterTextBox As TextBox
    Friend WithEvents ChooseSelectedRowsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents NoEntitiesFoundLabel As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents AvailableEntityNameDGVColumn As DataGridViewTextBoxColumn
    Friend WithEvents SelectButtonDGVColumn As DataGridViewButtonColumn
    Friend WithEvents MoveItemsDownToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MoveItemsUpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents AllTermsOptionButton As RadioButton
    Friend WithEvents AnyTermOptionButton As RadioButton
    Friend WithEvents RemoveSelectedItemsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddSelectedButton As Button
    Friend WithEvents DisplayOptionPanel As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents SingleColumnOption As RadioButton
    Friend WithEvents DualColumnOption As RadioButton
    Friend WithEvents AutoDualColumnOption As RadioButton
    Friend WithEvents ChosenOrderDGVColumn As DataGridViewTextBoxColumn
    Friend WithEvents ChosenEntityNameDGVColumn As DataGridViewTextBoxColumn
    Friend WithEvents RemoveButtonDGVColumn As DataGridViewButtonColumn
End Class
