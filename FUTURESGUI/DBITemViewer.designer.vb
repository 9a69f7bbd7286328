<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DBItemViewer
    Inherits FutureGUIDockableControl

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.DBItemViewerSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.DBItemDataGridView = New EvvezoDataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnitsDropDownComboBox = New System.Windows.Forms.ComboBox()
        Me.MergeAndSaveAsButton = New System.Windows.Forms.Button()
        Me.SourceRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.LockLabel = New System.Windows.Forms.Label()
        Me.LockTitleLabel = New System.Windows.Forms.Label()
        Me.DateAddedLabel = New System.Windows.Forms.Label()
        Me.UnitsTitleLabel = New System.Windows.Forms.Label()
        Me.SourceTitleLabel = New System.Windows.Forms.Label()
        Me.AuthorLabel = New System.Windows.Forms.Label()
        Me.DateAddedTitleLabel = New System.Windows.Forms.Label()
        Me.AuthorTitleLabel = New System.Windows.Forms.Label()
        Me.PlotProfileButton = New System.Windows.Forms.Button()
        Me.SelectEntityLabel = New System.Windows.Forms.Label()
        Me.EntitiesListBox = New System.Windows.Forms.ListBox()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        CType(Me.DBItemViewerSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DBItemViewerSplitContainer.Panel1.SuspendLayout()
        Me.DBItemViewerSplitContainer.Panel2.SuspendLayout()
        Me.DBItemViewerSplitContainer.SuspendLayout()
        CType(Me.DBItemDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DBItemViewerSplitContainer
        '
        Me.DBItemViewerSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBItemViewerSplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.DBItemViewerSplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.DBItemViewerSplitContainer.Name = "DBItemViewerSplitContainer"
        '
        'DBItemViewerSplitContainer.Panel1
        '
        Me.DBItemViewerSplitContainer.Panel1.Controls.Add(Me.DBItemDataGridView)
        '
        'DBItemViewerSplitContainer.Panel2
        '
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.UnitsDropDownComboBox)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.MergeAndSaveAsButton)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.SourceRichTextBox)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.LockLabel)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.LockTitleLabel)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.DateAddedLabel)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.UnitsTitleLabel)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.SourceTitleLabel)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.AuthorLabel)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.DateAddedTitleLabel)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.AuthorTitleLabel)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.PlotProfileButton)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.SelectEntityLabel)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.EntitiesListBox)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.SaveButton)
        Me.DBItemViewerSplitContainer.Panel2.Controls.Add(Me.Cancel_Button)
        Me.DBItemViewerSplitContainer.Panel2MinSize = 200
        Me.DBItemViewerSplitContainer.Size = New System.Drawing.Size(717, 541)
        Me.DBItemViewerSplitContainer.SplitterDistance = 512
        Me.DBItemViewerSplitContainer.TabIndex = 1
        '
        'DBItemDataGridView
        '
        Me.DBItemDataGridView.AllowUserToAddRows = False
        Me.DBItemDataGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DBItemDataGridView.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DBItemDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DBItemDataGridView.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DBItemDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBItemDataGridView.IsBuiltInContextMenuEnabled = False
        Me.DBItemDataGridView.Location = New System.Drawing.Point(0, 0)
        Me.DBItemDataGridView.Name = "DBItemDataGridView"
        Me.DBItemDataGridView.Size = New System.Drawing.Size(512, 541)
        Me.DBItemDataGridView.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(149, 82)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = My.Resources.Resources.CopyHS
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(148, 26)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(148, 26)
        Me.PasteToolStripMenuItem.Text = "&Paste"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(148, 26)
        Me.DeleteToolStripMenuItem.Text = "Delete Rows"
        '
        'UnitsDropDownComboBox
        '
        Me.UnitsDropDownComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UnitsDropDownComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.UnitsDropDownComboBox.FormattingEnabled = True
        Me.UnitsDropDownComboBox.Items.AddRange(New Object() {"Field", "Metric"})
        Me.UnitsDropDownComboBox.Location = New System.Drawing.Point(11, 317)
        Me.UnitsDropDownComboBox.Name = "UnitsDropDownComboBox"
        Me.UnitsDropDownComboBox.Size = New System.Drawing.Size(178, 23)
        Me.UnitsDropDownComboBox.TabIndex = 17
        '
        'MergeAndSaveAsButton
        '
        Me.MergeAndSaveAsButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MergeAndSaveAsButton.Enabled = False
        Me.MergeAndSaveAsButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.MergeAndSaveAsButton.Location = New System.Drawing.Point(8, 465)
        Me.MergeAndSaveAsButton.Name = "MergeAndSaveAsButton"
        Me.MergeAndSaveAsButton.Size = New System.Drawing.Size(184, 29)
        Me.MergeAndSaveAsButton.TabIndex = 16
        Me.MergeAndSaveAsButton.Text = "Merge time steps and Save as..."
        Me.MergeAndSaveAsButton.UseVisualStyleBackColor = True
        '
        'SourceRichTextBox
        '
        Me.SourceRichTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SourceRichTextBox.Enabled = False
        Me.SourceRichTextBox.Location = New System.Drawing.Point(11, 230)
        Me.SourceRichTextBox.Name = "SourceRichTextBox"
        Me.SourceRichTextBox.Size = New System.Drawing.Size(178, 60)
        Me.SourceRichTextBox.TabIndex = 15
        Me.SourceRichTextBox.Text = ""
        '
        'LockLabel
        '
        Me.LockLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LockLabel.AutoSize = True
        Me.LockLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.LockLabel.ForeColor = System.Drawing.SystemColors.Highlight
        Me.LockLabel.Location = New System.Drawing.Point(11, 364)
        Me.LockLabel.Name = "LockLabel"
        Me.LockLabel.Size = New System.Drawing.Size(28, 13)
        Me.LockLabel.TabIndex = 11
        Me.LockLabel.Text = "test"
        '
        'LockTitleLabel
        '
        Me.LockTitleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LockTitleLabel.AutoSize = True
        Me.LockTitleLabel.Location = New System.Drawing.Point(11, 349)
        Me.LockTitleLabel.Name = "LockTitleLabel"
        Me.LockTitleLabel.Size = New System.Drawing.Size(35, 15)
        Me.LockTitleLabel.TabIndex = 10
        Me.LockTitleLabel.Text = "Lock:"
        '
        'DateAddedLabel
        '
        Me.DateAddedLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DateAddedLabel.AutoSize = True
        Me.DateAddedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.DateAddedLabel.ForeColor = System.Drawing.SystemColors.Highlight
        Me.DateAddedLabel.Location = New System.Drawing.Point(11, 190)
        Me.DateAddedLabel.Name = "DateAddedLabel"
        Me.DateAddedLabel.Size = New System.Drawing.Size(28, 13)
        Me.DateAddedLabel.TabIndex = 5
        Me.DateAddedLabel.Text = "test"
        '
        'UnitsTitleLabel
        '
        Me.UnitsTitleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsTitleLabel.AutoSize = True
        Me.UnitsTitleLabel.Location = New System.Drawing.Point(11, 299)
        Me.UnitsTitleLabel.Name = "UnitsTitleLabel"
        Me.UnitsTitleLabel.Size = New System.Drawing.Size(37, 15)
        Me.UnitsTitleLabel.TabIndex = 8
        Me.UnitsTitleLabel.Text = "Units:"
        '
        'SourceTitleLabel
        '
        Me.SourceTitleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SourceTitleLabel.AutoSize = True
        Me.SourceTitleLabel.Location = New System.Drawing.Point(11, 212)
        Me.SourceTitleLabel.Name = "SourceTitleLabel"
        Me.SourceTitleLabel.Size = New System.Drawing.Size(46, 15)
        Me.SourceTitleLabel.TabIndex = 6
        Me.SourceTitleLabel.Text = "Source:"
        '
        'AuthorLabel
        '
        Me.AuthorLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AuthorLabel.AutoSize = True
        Me.AuthorLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.AuthorLabel.ForeColor = System.Drawing.SystemColors.Highlight
        Me.AuthorLabel.Location = New System.Drawing.Point(11, 150)
        Me.AuthorLabel.Name = "AuthorLabel"
        Me.AuthorLabel.Size = New System.Drawing.Size(28, 13)
        Me.AuthorLabel.TabIndex = 3
        Me.AuthorLabel.Text = "test"
        '
        'DateAddedTitleLabel
        '
        Me.DateAddedTitleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DateAddedTitleLabel.AutoSize = True
        Me.DateAddedTitleLabel.Location = New System.Drawing.Point(11, 175)
        Me.DateAddedTitleLabel.Name = "DateAddedTitleLabel"
        Me.DateAddedTitleLabel.Size = New System.Drawing.Size(70, 15)
        Me.DateAddedTitleLabel.TabIndex = 4
        Me.DateAddedTitleLabel.Text = "Date added:"
        '
        'AuthorTitleLabel
        '
        Me.AuthorTitleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AuthorTitleLabel.AutoSize = True
        Me.AuthorTitleLabel.Location = New System.Drawing.Point(11, 135)
        Me.AuthorTitleLabel.Name = "AuthorTitleLabel"
        Me.AuthorTitleLabel.Size = New System.Drawing.Size(47, 15)
        Me.AuthorTitleLabel.TabIndex = 2
        Me.AuthorTitleLabel.Text = "Author:"
        '
        'PlotProfileButton
        '
        Me.PlotProfileButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlotProfileButton.Enabled = False
        Me.PlotProfileButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.PlotProfileButton.Location = New System.Drawing.Point(8, 395)
        Me.PlotProfileButton.MinimumSize = New System.Drawing.Size(172, 29)
        Me.PlotProfileButton.Name = "PlotProfileButton"
        Me.PlotProfileButton.Size = New System.Drawing.Size(184, 29)
        Me.PlotProfileButton.TabIndex = 12
        Me.PlotProfileButton.Text = "Plot"
        Me.PlotProfileButton.UseVisualStyleBackColor = True
        '
        'SelectEntityLabel
        '
        Me.SelectEntityLabel.AutoSize = True
        Me.SelectEntityLabel.Location = New System.Drawing.Point(11, 9)
        Me.SelectEntityLabel.Name = "SelectEntityLabel"
        Me.SelectEntityLabel.Size = New System.Drawing.Size(103, 15)
        Me.SelectEntityLabel.TabIndex = 0
        Me.SelectEntityLabel.Text = "Display results for:"
        '
        'EntitiesListBox
        '
        Me.EntitiesListBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EntitiesListBox.FormattingEnabled = True
        Me.EntitiesListBox.ItemHeight = 15
        Me.EntitiesListBox.Location = New System.Drawing.Point(11, 27)
        Me.EntitiesListBox.Name = "EntitiesListBox"
        Me.EntitiesListBox.Size = New System.Drawing.Size(178, 94)
        Me.EntitiesListBox.TabIndex = 1
        '
        'SaveButton
        '
        Me.SaveButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveButton.Enabled = False
        Me.SaveButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SaveButton.Location = New System.Drawing.Point(8, 430)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(184, 29)
        Me.SaveButton.TabIndex = 13
        Me.SaveButton.Text = "Save as..."
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancel_Button.Location = New System.Drawing.Point(8, 500)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(184, 29)
        Me.Cancel_Button.TabIndex = 14
        Me.Cancel_Button.Text = "Close"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'DBItemViewer
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(717, 541)
        Me.Controls.Add(Me.DBItemViewerSplitContainer)
        Me.Name = "DBItemViewer"
        Me.Text = "DBItemViewer"
        Me.DBItemViewerSplitContainer.Panel1.ResumeLayout(False)
        Me.DBItemViewerSplitContainer.Panel2.ResumeLayout(False)
        Me.DBItemViewerSplitContainer.Panel2.PerformLayout()
        CType(Me.DBItemViewerSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DBItemViewerSplitContainer.ResumeLayout(False)
        CType(Me.DBItemDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DBItemViewerSplitContainer As SplitContainer
    Friend WithEvents DBItemDataGridView As EvvezoDataGridView
    Friend WithEvents SaveButton As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents EntitiesListBox As ListBox
    Friend WithEvents SelectEntityLabel As Label
    Friend WithEvents PlotProfileButton As Button
    Friend WithEvents AuthorTitleLabel As Label
    Friend WithEvents DateAddedLabel As Label
    Friend WithEvents SourceTitleLabel As Label
    Friend WithEvents AuthorLabel As Label
    Friend WithEvents DateAddedTitleLabel As Label
    Friend WithEvents LockLabel As Label
    Friend WithEvents LockTitleLabel As Label
    Friend WithEvents UnitsTitleLabel As Label
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SourceRichTextBox As RichTextBox
    Friend WithEvents PasteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MergeAndSaveAsButton As Button
    Friend WithEvents DeleteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UnitsDropDownComboBox As ComboBox
End Class
