<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ScenariosForm
    Inherits EditNonEntityInModelForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScenariosForm))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddNewItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CheckSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UncheckSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.addItemButton = New System.Windows.Forms.Button()
        Me.deleteItemButton = New System.Windows.Forms.Button()
        Me.moveDownButton = New System.Windows.Forms.Button()
        Me.moveUpButton = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.NoteExplainingVariants = New System.Windows.Forms.Label()
        Me.dgvScenarios = New EvvezoDataGridView()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvScenarios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewItemToolStripMenuItem, Me.DeleteItemToolStripMenuItem, Me.ToolStripSeparator1, Me.CheckSelectedToolStripMenuItem, Me.UncheckSelectedToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(172, 98)
        '
        'AddNewItemToolStripMenuItem
        '
        Me.AddNewItemToolStripMenuItem.Name = "AddNewItemToolStripMenuItem"
        Me.AddNewItemToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.AddNewItemToolStripMenuItem.Text = "Add New Scenario"
        '
        'DeleteItemToolStripMenuItem
        '
        Me.DeleteItemToolStripMenuItem.Name = "DeleteItemToolStripMenuItem"
        Me.DeleteItemToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.DeleteItemToolStripMenuItem.Text = "Delete Scenario"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(168, 6)
        '
        'CheckSelectedToolStripMenuItem
        '
        Me.CheckSelectedToolStripMenuItem.Name = "CheckSelectedToolStripMenuItem"
        Me.CheckSelectedToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.CheckSelectedToolStripMenuItem.Text = "Check Selected"
        '
        'UncheckSelectedToolStripMenuItem
        '
        Me.UncheckSelectedToolStripMenuItem.Name = "UncheckSelectedToolStripMenuItem"
        Me.UncheckSelectedToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.UncheckSelectedToolStripMenuItem.Text = "Uncheck Selected"
        '
        'addItemButton
        '
        Me.addItemButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.addItemButton.AutoSize = True
        Me.addItemButton.Location = New System.Drawing.Point(225, 269)
        Me.addItemButton.Name = "addItemButton"
        Me.addItemButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.addItemButton.Size = New System.Drawing.Size(111, 25)
        Me.addItemButton.TabIndex = 2
        Me.addItemButton.Text = "Add new scenario"
        Me.addItemButton.UseVisualStyleBackColor = True
        '
        'deleteItemButton
        '
        Me.deleteItemButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.deleteItemButton.AutoSize = True
        Me.deleteItemButton.Location = New System.Drawing.Point(576, 269)
        Me.deleteItemButton.Name = "deleteItemButton"
        Me.deleteItemButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.deleteItemButton.Size = New System.Drawing.Size(111, 25)
        Me.deleteItemButton.TabIndex = 5
        Me.deleteItemButton.Text = "Delete scenario"
        Me.deleteItemButton.UseVisualStyleBackColor = True
        '
        'moveDownButton
        '
        Me.moveDownButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.moveDownButton.AutoSize = True
        Me.moveDownButton.Location = New System.Drawing.Point(459, 269)
        Me.moveDownButton.Name = "moveDownButton"
        Me.moveDownButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.moveDownButton.Size = New System.Drawing.Size(111, 25)
        Me.moveDownButton.TabIndex = 4
        Me.moveDownButton.Text = "Move item down"
        Me.moveDownButton.UseVisualStyleBackColor = True
        '
        'moveUpButton
        '
        Me.moveUpButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.moveUpButton.AutoSize = True
        Me.moveUpButton.Location = New System.Drawing.Point(342, 269)
        Me.moveUpButton.Name = "moveUpButton"
        Me.moveUpButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.moveUpButton.Size = New System.Drawing.Size(111, 25)
        Me.moveUpButton.TabIndex = 3
        Me.moveUpButton.Text = "Move item up"
        Me.moveUpButton.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.NoteExplainingVariants)
        Me.Panel1.Controls.Add(Me.addItemButton)
        Me.Panel1.Controls.Add(Me.deleteItemButton)
        Me.Panel1.Controls.Add(Me.moveDownButton)
        Me.Panel1.Controls.Add(Me.moveUpButton)
        Me.Panel1.Controls.Add(Me.dgvScenarios)
        Me.Panel1.Location = New System.Drawing.Point(0, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(912, 397)
        Me.Panel1.TabIndex = 1
        '
        'NoteExplainingVariants
        '
        Me.NoteExplainingVariants.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NoteExplainingVariants.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point)
        Me.NoteExplainingVariants.Location = New System.Drawing.Point(9, 308)
        Me.NoteExplainingVariants.Name = "NoteExplainingVariants"
        Me.NoteExplainingVariants.Size = New System.Drawing.Size(872, 78)
        Me.NoteExplainingVariants.TabIndex = 4
        Me.NoteExplainingVariants.Text = resources.GetString("NoteExplainingVariants.Text")
        '
        'dgvScenarios
        '
        Me.dgvScenarios.AllowUserToAddRows = False
        Me.dgvScenarios.AllowUserToDeleteRows = False
        Me.dgvScenarios.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvScenarios.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dgvScenarios.IsBuiltInContextMenuEnabled = False
        Me.dgvScenarios.Location = New System.Drawing.Point(12, 9)
        Me.dgvScenarios.Name = "dgvScenarios"
        Me.dgvScenarios.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvScenarios.Size = New System.Drawing.Size(888, 254)
        Me.dgvScenarios.TabIndex = 1
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOk.Location = New System.Drawing.Point(365, 406)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(81, 25)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(468, 406)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(81, 25)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.FillWeight = 72.7802!
        Me.DataGridViewTextBoxColumn1.HeaderText = ""
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.FillWeight = 72.7802!
        Me.DataGridViewTextBoxColumn2.HeaderText = "Uncertainty Scenarios"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.FillWeight = 72.7802!
        Me.DataGridViewTextBoxColumn3.HeaderText = "Project Groups"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.FillWeight = 72.7802!
        Me.DataGridViewTextBoxColumn4.HeaderText = "Ungrouped Projects"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.FillWeight = 208.8792!
        Me.DataGridViewTextBoxColumn5.HeaderText = ""
        Me.DataGridViewTextBoxColumn5.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Width = 287
        '
        'ScenariosForm
        '
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(912, 443)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Name = "ScenariosForm"
        Me.Text = "Add/Edit Scenarios"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvScenarios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents addItemButton As System.Windows.Forms.Button
    Public WithEvents deleteItemButton As System.Windows.Forms.Button
    Public WithEvents moveDownButton As System.Windows.Forms.Button
    Public WithEvents moveUpButton As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddNewItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UncheckSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NoteExplainingVariants As System.Windows.Forms.Label
    Friend WithEvents dgvScenarios As EvvezoDataGridView
End Class
