<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileDetailsForm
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
		Me.Button1 = New System.Windows.Forms.Button()
		Me.EvvezoDataGridView1 = New FUTURES.GUI.EvvezoDataGridView()
		Me.DescriptionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.LocationColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		CType(Me.EvvezoDataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ContextMenuStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Button1
		'
		Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.Button1.Location = New System.Drawing.Point(486, 208)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(75, 23)
		Me.Button1.TabIndex = 0
		Me.Button1.Text = "Close"
		Me.Button1.UseVisualStyleBackColor = True
		'
		'EvvezoDataGridView1
		'
		Me.EvvezoDataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.EvvezoDataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.EvvezoDataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DescriptionColumn, Me.LocationColumn})
		Me.EvvezoDataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
		Me.EvvezoDataGridView1.IsBuiltInContextMenuEnabled = False
		Me.EvvezoDataGridView1.Location = New System.Drawing.Point(12, 12)
		Me.EvvezoDataGridView1.Name = "EvvezoDataGridView1"
		Me.EvvezoDataGridView1.ReadOnly = True
		Me.EvvezoDataGridView1.Size = New System.Drawing.Size(1022, 190)
		Me.EvvezoDataGridView1.TabIndex = 1
		'
		'DescriptionColumn
		'
		Me.DescriptionColumn.FillWeight = 20.0!
		Me.DescriptionColumn.HeaderText = "Description"
		Me.DescriptionColumn.Name = "DescriptionColumn"
		Me.DescriptionColumn.ReadOnly = True
		Me.DescriptionColumn.Width = 212
		'
		'LocationColumn
		'
		Me.LocationColumn.FillWeight = 80.0!
		Me.LocationColumn.HeaderText = "Location"
		Me.LocationColumn.Name = "LocationColumn"
		Me.LocationColumn.ReadOnly = True
		Me.LocationColumn.Width = 848
		'
		'ContextMenuStrip1
		'
		Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem})
		Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
		Me.ContextMenuStrip1.Size = New System.Drawing.Size(181, 48)
		'
		'CopyToolStripMenuItem
		'
		Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
		Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
		Me.CopyToolStripMenuItem.Text = "Copy"
		'
		'FileDetailsForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1046, 243)
		Me.Controls.Add(Me.EvvezoDataGridView1)
		Me.Controls.Add(Me.Button1)
		Me.MaximizeBox = False
		Me.Name = "FileDetailsForm"
		Me.Text = "FileDetailsForm"
		CType(Me.EvvezoDataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ContextMenuStrip1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents EvvezoDataGridView1 As EvvezoDataGridView
    Friend WithEvents DescriptionColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocationColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
	Friend WithEvents CopyToolStripMenuItem As ToolStripMenuItem
End Class
