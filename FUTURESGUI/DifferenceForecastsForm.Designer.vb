<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DifferenceForecastsForm
    Inherits EditNonEntityInModelForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DifferenceForecastsForm))
        Me.ContextMenuStrip1 = New ContextMenuStrip(Me.components)
        Me.AddNewForecastToolStripMenuItem = New ToolStripMenuItem()
        Me.DeleteForecastToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator1 = New ToolStripSeparator()
        Me.CheckSelectedToolStripMenuItem = New ToolStripMenuItem()
        Me.UncheckSelectedToolStripMenuItem = New ToolStripMenuItem()
        Me.addItemButton = New System.Windows.Forms.Button()
        Me.deleteItemButton = New System.Windows.Forms.Button()
        Me.moveDownButton = New System.Windows.Forms.Button()
        Me.moveUpButton = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.HelpLabel = New System.Windows.Forms.Label()
        Me.dgvForecasts = New GUI.EvvezoDataGridView()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvForecasts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New ToolStripItem() {Me.AddNewForecastToolStripMenuItem, Me.DeleteForecastToolStripMenuItem, Me.ToolStripSeparator1, Me.CheckSelectedToolStripMenuItem, Me.UncheckSelectedToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(171, 98)
        '
        'AddNewForecastToolStripMenuItem
        '
        Me.AddNewForecastToolStripMenuItem.Name = "AddNewForecastToolStripMenuItem"
        Me.AddNewForecastToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.AddNewForecastToolStripMenuItem.Text = "Add New Forecast"
        '
        'DeleteForecastToolStripMenuItem
        '
        Me.DeleteForecastToolStripMenuItem.Name = "DeleteForecastToolStripMenuItem"
        Me.DeleteForecastToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.DeleteForecastToolStripMenuItem.Text = "Delete Forecast"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(167, 6)
        '
        'CheckSelectedToolStripMenuItem
        '
        Me.CheckSelectedToolStripMenuItem.Name = "CheckSelectedToolStripMenuItem"
        Me.CheckSelectedToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.CheckSelectedToolStripMenuItem.Text = "Check Selected"
        '
        'UncheckSelectedToolStripMenuItem
        '
        Me.UncheckSelectedToolStripMenuItem.Name = "UncheckSelectedToolStripMenuItem"
        Me.UncheckSelectedToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.UncheckSelectedToolStripMenuItem.Text = "Uncheck Selected"
        '
        'addItemButton
        '
        Me.addItemButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.addItemButton.AutoSize = True
        Me.addItemButton.Location = New System.Drawing.Point(157, 254)
        Me.addItemButton.Name = "addItemButton"
        Me.addItemButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.addItemButton.Size = New System.Drawing.Size(106, 25)
        Me.addItemButton.TabIndex = 2
        Me.addItemButton.Text = "Add new forecast"
        '
        'deleteItemButton
        '
        Me.deleteItemButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.deleteItemButton.AutoSize = True
        Me.deleteItemButton.Location = New System.Drawing.Point(491, 254)
        Me.deleteItemButton.Name = "deleteItemButton"
        Me.deleteItemButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.deleteItemButton.Size = New System.Drawing.Size(97, 25)
        Me.deleteItemButton.TabIndex = 5
        Me.deleteItemButton.Text = "Delete forecast"
        '
        'moveDownButton
        '
        Me.moveDownButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.moveDownButton.AutoSize = True
        Me.moveDownButton.Location = New System.Drawing.Point(384, 254)
        Me.moveDownButton.Name = "moveDownButton"
        Me.moveDownButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.moveDownButton.Size = New System.Drawing.Size(97, 25)
        Me.moveDownButton.TabIndex = 4
        Me.moveDownButton.Text = "Move item down"
        '
        'moveUpButton
        '
        Me.moveUpButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.moveUpButton.AutoSize = True
        Me.moveUpButton.Location = New System.Drawing.Point(273, 254)
        Me.moveUpButton.Name = "moveUpButton"
        Me.moveUpButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.moveUpButton.Size = New System.Drawing.Size(97, 25)
        Me.moveUpButton.TabIndex = 3
        Me.moveUpButton.Text = "Move item up"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.HelpLabel)
        Me.Panel1.Controls.Add(Me.addItemButton)
        Me.Panel1.Controls.Add(Me.deleteItemButton)
        Me.Panel1.Controls.Add(Me.moveDownButton)
        Me.Panel1.Controls.Add(Me.moveUpButton)
        Me.Panel1.Controls.Add(Me.dgvForecasts)
        Me.Panel1.Location = New System.Drawing.Point(0, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(754, 291)
        Me.Panel1.TabIndex = 1
        '
        'HelpLabel
        '
        Me.HelpLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpLabel.AutoSize = True
        Me.HelpLabel.Location = New System.Drawing.Point(347, 6)
        Me.HelpLabel.Name = "HelpLabel"
        Me.HelpLabel.Size = New System.Drawing.Size(349, 13)
        Me.HelpLabel.TabIndex = 6
        Me.HelpLabel.Text = "Note on terms: (Difference Forecast) = (Head Forecast) - (Base Forecast)"
        Me.HelpLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dgvForecasts
        '
        Me.dgvForecasts.AllowUserToAddRows = False
        Me.dgvForecasts.AllowUserToResizeColumns = False
        Me.dgvForecasts.AllowUserToResizeRows = False
        Me.dgvForecasts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvForecasts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvForecasts.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dgvForecasts.Location = New System.Drawing.Point(12, 35)
        Me.dgvForecasts.Name = "dgvForecasts"
        Me.dgvForecasts.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvForecasts.Size = New System.Drawing.Size(730, 213)
        Me.dgvForecasts.TabIndex = 1
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOk.AutoSize = True
        Me.btnOk.Location = New System.Drawing.Point(289, 306)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(81, 25)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.AutoSize = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(384, 306)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(81, 25)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = ""
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Uncertainty Scenarios"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Project Groups"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Ungrouped Projects"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = ""
        Me.DataGridViewTextBoxColumn5.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Width = 287
        '
        'DifferenceForecastsForm
        '
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(754, 343)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Name = "DifferenceForecastsForm"
        Me.ShowInTaskbar = False
        Me.Text = "Add/Edit Difference Forecasts"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvForecasts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvForecasts As EvvezoDataGridView
    Public WithEvents addItemButton As System.Windows.Forms.Button
    Public WithEvents deleteItemButton As System.Windows.Forms.Button
    Public WithEvents moveDownButton As System.Windows.Forms.Button
    Public WithEvents moveUpButton As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddNewForecastToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteForecastToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UncheckSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HelpLabel As System.Windows.Forms.Label
End Class
