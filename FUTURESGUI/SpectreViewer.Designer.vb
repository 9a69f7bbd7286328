<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SpectreViewer
    Inherits FutureGUIDockableControl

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
        Me.SpectreViewerSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.SpectreDataGridView = New EvvezoDataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MergeAndSaveAsButton = New System.Windows.Forms.Button()
        Me.SourceRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.LockLabel = New System.Windows.Forms.Label()
        Me.UnitsLabel = New System.Windows.Forms.Label()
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
        Me.Cancel_Button = New System.Windows.Forms.Button()
        CType(Me.SpectreViewerSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SpectreViewerSplitContainer.Panel1.SuspendLayout()
        Me.SpectreViewerSplitContainer.Panel2.SuspendLayout()
        Me.SpectreViewerSplitContainer.SuspendLayout()
        CType(Me.SpectreDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpectreViewerSplitContainer
        '
        Me.SpectreViewerSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpectreViewerSplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SpectreViewerSplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SpectreViewerSplitContainer.Name = "SpectreViewerSplitContainer"
        '
        'SpectreViewerSplitContainer.Panel1
        '
        Me.SpectreViewerSplitContainer.Panel1.Controls.Add(Me.SpectreDataGridView)
        '
        'SpectreViewerSplitContainer.Panel2
        '
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.MergeAndSaveAsButton)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.SourceRichTextBox)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.LockLabel)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.UnitsLabel)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.LockTitleLabel)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.DateAddedLabel)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.UnitsTitleLabel)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.SourceTitleLabel)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.AuthorLabel)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.DateAddedTitleLabel)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.AuthorTitleLabel)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.PlotProfileButton)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.SelectEntityLabel)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.EntitiesListBox)
        Me.SpectreViewerSplitContainer.Panel2.Controls.Add(Me.Cancel_Button)
        Me.SpectreViewerSplitContainer.Panel2MinSize = 200
        Me.SpectreViewerSplitContainer.Size = New System.Drawing.Size(708, 521)
        Me.SpectreViewerSplitContainer.SplitterDistance = 504
        Me.SpectreViewerSplitContainer.TabIndex = 1
        '
        'SpectreDataGridView
        '
        Me.SpectreDataGridView.AllowUserToAddRows = False
        Me.SpectreDataGridView.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.SpectreDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SpectreDataGridView.ContextMenuStrip = Me.ContextMenuStrip1
        Me.SpectreDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpectreDataGridView.IsBuiltInContextMenuEnabled = False
        Me.SpectreDataGridView.Location = New System.Drawing.Point(0, 0)
        Me.SpectreDataGridView.Name = "SpectreDataGridView"
        Me.SpectreDataGridView.Size = New System.Drawing.Size(504, 521)
        Me.SpectreDataGridView.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(145, 70)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = My.Resources.Resources.CopyHS
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.PasteToolStripMenuItem.Text = "&Paste"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete Rows"
        '
        'MergeAndSaveAsButton
        '
        Me.MergeAndSaveAsButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MergeAndSaveAsButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.MergeAndSaveAsButton.Location = New System.Drawing.Point(17, 443)
        Me.MergeAndSaveAsButton.Name = "MergeAndSaveAsButton"
        Me.MergeAndSaveAsButton.Size = New System.Drawing.Size(171, 37)
        Me.MergeAndSaveAsButton.TabIndex = 16
        Me.MergeAndSaveAsButton.Text = "Merge time steps" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and Save as..."
        Me.MergeAndSaveAsButton.UseVisualStyleBackColor = True
        '
        'SourceRichTextBox
        '
        Me.SourceRichTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SourceRichTextBox.Location = New System.Drawing.Point(17, 227)
        Me.SourceRichTextBox.Name = "SourceRichTextBox"
        Me.SourceRichTextBox.Size = New System.Drawing.Size(171, 60)
        Me.SourceRichTextBox.TabIndex = 15
        Me.SourceRichTextBox.Text = ""
        '
        'LockLabel
        '
        Me.LockLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LockLabel.AutoSize = True
        Me.LockLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.LockLabel.ForeColor = System.Drawing.SystemColors.Highlight
        Me.LockLabel.Location = New System.Drawing.Point(14, 360)
        Me.LockLabel.Name = "LockLabel"
        Me.LockLabel.Size = New System.Drawing.Size(29, 15)
        Me.LockLabel.TabIndex = 11
        Me.LockLabel.Text = "test"
        '
        'UnitsLabel
        '
        Me.UnitsLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsLabel.AutoSize = True
        Me.UnitsLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.UnitsLabel.ForeColor = System.Drawing.SystemColors.Highlight
        Me.UnitsLabel.Location = New System.Drawing.Point(14, 317)
        Me.UnitsLabel.Name = "UnitsLabel"
        Me.UnitsLabel.Size = New System.Drawing.Size(29, 15)
        Me.UnitsLabel.TabIndex = 9
        Me.UnitsLabel.Text = "test"
        '
        'LockTitleLabel
        '
        Me.LockTitleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LockTitleLabel.AutoSize = True
        Me.LockTitleLabel.Location = New System.Drawing.Point(14, 343)
        Me.LockTitleLabel.Name = "LockTitleLabel"
        Me.LockTitleLabel.Size = New System.Drawing.Size(35, 15)
        Me.LockTitleLabel.TabIndex = 10
        Me.LockTitleLabel.Text = "Lock:"
        '
        'DateAddedLabel
        '
        Me.DateAddedLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DateAddedLabel.AutoSize = True
        Me.DateAddedLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.DateAddedLabel.ForeColor = System.Drawing.SystemColors.Highlight
        Me.DateAddedLabel.Location = New System.Drawing.Point(14, 184)
        Me.DateAddedLabel.Name = "DateAddedLabel"
        Me.DateAddedLabel.Size = New System.Drawing.Size(29, 15)
        Me.DateAddedLabel.TabIndex = 5
        Me.DateAddedLabel.Text = "test"
        '
        'UnitsTitleLabel
        '
        Me.UnitsTitleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnitsTitleLabel.AutoSize = True
        Me.UnitsTitleLabel.Location = New System.Drawing.Point(14, 299)
        Me.UnitsTitleLabel.Name = "UnitsTitleLabel"
        Me.UnitsTitleLabel.Size = New System.Drawing.Size(37, 15)
        Me.UnitsTitleLabel.TabIndex = 8
        Me.UnitsTitleLabel.Text = "Units:"
        '
        'SourceTitleLabel
        '
        Me.SourceTitleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SourceTitleLabel.AutoSize = True
        Me.SourceTitleLabel.Location = New System.Drawing.Point(14, 211)
        Me.SourceTitleLabel.Name = "SourceTitleLabel"
        Me.SourceTitleLabel.Size = New System.Drawing.Size(46, 15)
        Me.SourceTitleLabel.TabIndex = 6
        Me.SourceTitleLabel.Text = "Source:"
        '
        'AuthorLabel
        '
        Me.AuthorLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AuthorLabel.AutoSize = True
        Me.AuthorLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.AuthorLabel.ForeColor = System.Drawing.SystemColors.Highlight
        Me.AuthorLabel.Location = New System.Drawing.Point(14, 143)
        Me.AuthorLabel.Name = "AuthorLabel"
        Me.AuthorLabel.Size = New System.Drawing.Size(29, 15)
        Me.AuthorLabel.TabIndex = 3
        Me.AuthorLabel.Text = "test"
        '
        'DateAddedTitleLabel
        '
        Me.DateAddedTitleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DateAddedTitleLabel.AutoSize = True
        Me.DateAddedTitleLabel.Location = New System.Drawing.Point(14, 167)
        Me.DateAddedTitleLabel.Name = "DateAddedTitleLabel"
        Me.DateAddedTitleLabel.Size = New System.Drawing.Size(70, 15)
        Me.DateAddedTitleLabel.TabIndex = 4
        Me.DateAddedTitleLabel.Text = "Date added:"
        '
        'AuthorTitleLabel
        '
        Me.AuthorTitleLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AuthorTitleLabel.AutoSize = True
        Me.AuthorTitleLabel.Location = New System.Drawing.Point(14, 128)
        Me.AuthorTitleLabel.Name = "AuthorTitleLabel"
        Me.AuthorTitleLabel.Size = New System.Drawing.Size(47, 15)
        Me.AuthorTitleLabel.TabIndex = 2
        Me.AuthorTitleLabel.Text = "Author:"
        '
        'PlotProfileButton
        '
        Me.PlotProfileButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlotProfileButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.PlotProfileButton.Location = New System.Drawing.Point(17, 408)
        Me.PlotProfileButton.Name = "PlotProfileButton"
        Me.PlotProfileButton.Size = New System.Drawing.Size(171, 29)
        Me.PlotProfileButton.TabIndex = 12
        Me.PlotProfileButton.Text = "Plot"
        Me.PlotProfileButton.UseVisualStyleBackColor = True
        '
        'SelectEntityLabel
        '
        Me.SelectEntityLabel.AutoSize = True
        Me.SelectEntityLabel.Location = New System.Drawing.Point(14, 9)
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
        Me.EntitiesListBox.Location = New System.Drawing.Point(17, 25)
        Me.EntitiesListBox.Name = "EntitiesListBox"
        Me.EntitiesListBox.Size = New System.Drawing.Size(171, 94)
        Me.EntitiesListBox.TabIndex = 1
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancel_Button.Location = New System.Drawing.Point(17, 486)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(171, 29)
        Me.Cancel_Button.TabIndex = 14
        Me.Cancel_Button.Text = "Close"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'SpectreViewer
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(708, 521)
        Me.Controls.Add(Me.SpectreViewerSplitContainer)
        Me.Name = "SpectreViewer"
        Me.Text = "SpectreViewer"
        Me.SpectreViewerSplitContainer.Panel1.ResumeLayout(False)
        Me.SpectreViewerSplitContainer.Panel2.ResumeLayout(False)
        Me.SpectreViewerSplitContainer.Panel2.PerformLayout()
        CType(Me.SpectreViewerSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SpectreViewerSplitContainer.ResumeLayout(False)
        CType(Me.SpectreDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SpectreViewerSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents SpectreDataGridView As EvvezoDataGridView
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents EntitiesListBox As System.Windows.Forms.ListBox
    Friend WithEvents SelectEntityLabel As System.Windows.Forms.Label
    Friend WithEvents PlotProfileButton As System.Windows.Forms.Button
    Friend WithEvents AuthorTitleLabel As System.Windows.Forms.Label
    Friend WithEvents DateAddedLabel As System.Windows.Forms.Label
    Friend WithEvents SourceTitleLabel As System.Windows.Forms.Label
    Friend WithEvents AuthorLabel As System.Windows.Forms.Label
    Friend WithEvents DateAddedTitleLabel As System.Windows.Forms.Label
    Friend WithEvents LockLabel As System.Windows.Forms.Label
    Friend WithEvents UnitsLabel As System.Windows.Forms.Label
    Friend WithEvents LockTitleLabel As System.Windows.Forms.Label
    Friend WithEvents UnitsTitleLabel As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SourceRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MergeAndSaveAsButton As System.Windows.Forms.Button
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
