<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EvvezoForecastProfilesSelection
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.forecastsDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.IsSelectedColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ForecastNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IncludeAllItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveAllItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoProfilesFoundLabel = New System.Windows.Forms.Label()
        CType(Me.forecastsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'forecastsDGV
        '
        Me.forecastsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.forecastsDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IsSelectedColumn, Me.ForecastNameColumn})
        Me.forecastsDGV.ContextMenuStrip = Me.ContextMenuStrip1
        Me.forecastsDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.forecastsDGV.IsBuiltInContextMenuEnabled = False
        Me.forecastsDGV.Location = New System.Drawing.Point(0, 0)
        Me.forecastsDGV.Name = "forecastsDGV"
        Me.forecastsDGV.RowTemplate.Height = 25
        Me.forecastsDGV.Size = New System.Drawing.Size(369, 171)
        Me.forecastsDGV.TabIndex = 0
        '
        'IsSelectedColumn
        '
        Me.IsSelectedColumn.HeaderText = "Selected"
        Me.IsSelectedColumn.Name = "IsSelectedColumn"
        Me.IsSelectedColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ForecastNameColumn
        '
        Me.ForecastNameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ForecastNameColumn.HeaderText = "Name"
        Me.ForecastNameColumn.Name = "ForecastNameColumn"
        Me.ForecastNameColumn.ReadOnly = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IncludeAllItemsToolStripMenuItem, Me.RemoveAllItemsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(165, 48)
        '
        'IncludeAllItemsToolStripMenuItem
        '
        Me.IncludeAllItemsToolStripMenuItem.Name = "IncludeAllItemsToolStripMenuItem"
        Me.IncludeAllItemsToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.IncludeAllItemsToolStripMenuItem.Text = "Include all items"
        '
        'RemoveAllItemsToolStripMenuItem
        '
        Me.RemoveAllItemsToolStripMenuItem.Name = "RemoveAllItemsToolStripMenuItem"
        Me.RemoveAllItemsToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.RemoveAllItemsToolStripMenuItem.Text = "Remove all items"
        '
        'NoProfilesFoundLabel
        '
        Me.NoProfilesFoundLabel.AutoSize = True
        Me.NoProfilesFoundLabel.BackColor = System.Drawing.SystemColors.ControlDark
        Me.NoProfilesFoundLabel.Location = New System.Drawing.Point(13, 35)
        Me.NoProfilesFoundLabel.Name = "NoProfilesFoundLabel"
        Me.NoProfilesFoundLabel.Size = New System.Drawing.Size(102, 15)
        Me.NoProfilesFoundLabel.TabIndex = 1
        Me.NoProfilesFoundLabel.Text = "No Profiles Found"
        '
        'EvvezoForecastProfilesSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.NoProfilesFoundLabel)
        Me.Controls.Add(Me.forecastsDGV)
        Me.Name = "EvvezoForecastProfilesSelection"
        Me.Size = New System.Drawing.Size(369, 171)
        CType(Me.forecastsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents forecastsDGV As EvvezoDataGridView
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents IncludeAllItemsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RemoveAllItemsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IsSelectedColumn As DataGridViewCheckBoxColumn
    Friend WithEvents ForecastNameColumn As DataGridViewTextBoxColumn
    Friend WithEvents NoProfilesFoundLabel As Label
End Class
