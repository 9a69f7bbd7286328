<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EvvezoFormWithUndockableControls
    Inherits FutureBaseModalForm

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
        Me.UndockableControlContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UndockableCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndockablePasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1ForUndockableCtrlMenuStrip = New System.Windows.Forms.ToolStripSeparator()
        Me.UndockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndockableControlContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'UndockableControlContextMenuStrip
        '
        Me.UndockableControlContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndockableCopyToolStripMenuItem, Me.UndockablePasteToolStripMenuItem, Me.ToolStripSeparator1ForUndockableCtrlMenuStrip, Me.UndockToolStripMenuItem, Me.RedockToolStripMenuItem})
        Me.UndockableControlContextMenuStrip.Name = "UndockableControlContextMenuStrip"
        Me.UndockableControlContextMenuStrip.Size = New System.Drawing.Size(116, 98)
        '
        'UndockableCopyToolStripMenuItem
        '
        Me.UndockableCopyToolStripMenuItem.Image = My.Resources.Resources.CopyHS
        Me.UndockableCopyToolStripMenuItem.Name = "UndockableCopyToolStripMenuItem"
        Me.UndockableCopyToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.UndockableCopyToolStripMenuItem.Text = "&Copy"
        '
        'UndockablePasteToolStripMenuItem
        '
        Me.UndockablePasteToolStripMenuItem.Image = My.Resources.Resources.PasteHS
        Me.UndockablePasteToolStripMenuItem.Name = "UndockablePasteToolStripMenuItem"
        Me.UndockablePasteToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.UndockablePasteToolStripMenuItem.Text = "&Paste"
        '
        'ToolStripSeparator1ForUndockableCtrlMenuStrip
        '
        Me.ToolStripSeparator1ForUndockableCtrlMenuStrip.Name = "ToolStripSeparator1ForUndockableCtrlMenuStrip"
        Me.ToolStripSeparator1ForUndockableCtrlMenuStrip.Size = New System.Drawing.Size(112, 6)
        '
        'UndockToolStripMenuItem
        '
        Me.UndockToolStripMenuItem.Name = "UndockToolStripMenuItem"
        Me.UndockToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.UndockToolStripMenuItem.Text = "Undock"
        '
        'RedockToolStripMenuItem
        '
        Me.RedockToolStripMenuItem.Name = "RedockToolStripMenuItem"
        Me.RedockToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.RedockToolStripMenuItem.Text = "Redock"
        '
        'EvvezoFormWithUndockableControls
        '
        Me.ClientSize = New System.Drawing.Size(289, 264)
        Me.Name = "EvvezoFormWithUndockableControls"
        Me.Text = "EvvezoFormWithUndockableControls"
        Me.UndockableControlContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UndockableControlContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents UndockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndockableCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndockablePasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1ForUndockableCtrlMenuStrip As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RedockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
