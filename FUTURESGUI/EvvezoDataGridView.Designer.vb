Partial Class EvvezoDataGridView

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        _columnGroups.Clear()
        DisabledCells.Clear()
        DisabledColumns.Clear()
        DisabledRows.Clear()
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents DGVContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FillDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FillWithValueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InsertRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyWithHeadersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.DGVContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyWithHeadersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FillDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FillWithValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DGVContextMenuStrip.SuspendLayout()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGVContextMenuStrip
        '
        Me.DGVContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.CopyWithHeadersToolStripMenuItem, Me.PasteToolStripMenuItem, Me.ToolStripSeparator1, Me.FillDownToolStripMenuItem, Me.FillWithValueToolStripMenuItem, Me.ToolStripSeparator2, Me.InsertRowToolStripMenuItem, Me.DeleteRowToolStripMenuItem})
        Me.DGVContextMenuStrip.Name = "DGVContextMenuStrip"
        Me.DGVContextMenuStrip.Size = New System.Drawing.Size(184, 192)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Enabled = False
        Me.CutToolStripMenuItem.Image = My.Resources.Resources.CutHS
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = My.Resources.Resources.CopyHS
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'CopyWithHeadersToolStripMenuItem
        '
        Me.CopyWithHeadersToolStripMenuItem.Name = "CopyWithHeadersToolStripMenuItem"
        Me.CopyWithHeadersToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.CopyWithHeadersToolStripMenuItem.Text = "Copy With Headers"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = My.Resources.Resources.PasteHS
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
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
        'FillWithValueToolStripMenuItem
        '
        Me.FillWithValueToolStripMenuItem.Name = "FillWithValueToolStripMenuItem"
        Me.FillWithValueToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.FillWithValueToolStripMenuItem.Text = "Fill Cells with Value..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(180, 6)
        '
        'InsertRowToolStripMenuItem
        '
        Me.InsertRowToolStripMenuItem.Name = "InsertRowToolStripMenuItem"
        Me.InsertRowToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.InsertRowToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.InsertRowToolStripMenuItem.Text = "Insert Row"
        '
        'DeleteRowToolStripMenuItem
        '
        Me.DeleteRowToolStripMenuItem.Name = "DeleteRowToolStripMenuItem"
        Me.DeleteRowToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.DeleteRowToolStripMenuItem.Text = "Delete Row(s)"
        '
        'EvvezoDataGridView
        '
        Me.DGVContextMenuStrip.ResumeLayout(False)
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
