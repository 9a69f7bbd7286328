<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EditSpreadsheetExportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditSpreadsheetExportForm))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.AddSSEButton = New System.Windows.Forms.Button()
        Me.DeleteSSEButton = New System.Windows.Forms.Button()
        Me.MoveSSEUpButton = New System.Windows.Forms.Button()
        Me.MoveSSEDownButton = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SdgvSpreadsheetExports = New FUTURES.GUI.EvvezoDataGridView()
        CType(Me.SdgvSpreadsheetExports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.AutoSize = True
        Me.btnOK.Location = New System.Drawing.Point(426, 518)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(81, 25)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.AutoSize = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(513, 518)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(81, 25)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'AddSSEButton
        '
        Me.AddSSEButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddSSEButton.AutoSize = True
        Me.AddSSEButton.Location = New System.Drawing.Point(900, 83)
        Me.AddSSEButton.Name = "AddSSEButton"
        Me.AddSSEButton.Size = New System.Drawing.Size(95, 25)
        Me.AddSSEButton.TabIndex = 0
        Me.AddSSEButton.Text = "Add"
        Me.AddSSEButton.UseVisualStyleBackColor = True
        '
        'DeleteSSEButton
        '
        Me.DeleteSSEButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteSSEButton.AutoSize = True
        Me.DeleteSSEButton.Location = New System.Drawing.Point(900, 112)
        Me.DeleteSSEButton.Name = "DeleteSSEButton"
        Me.DeleteSSEButton.Size = New System.Drawing.Size(95, 25)
        Me.DeleteSSEButton.TabIndex = 1
        Me.DeleteSSEButton.Text = "Delete"
        Me.DeleteSSEButton.UseVisualStyleBackColor = True
        '
        'MoveSSEUpButton
        '
        Me.MoveSSEUpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoveSSEUpButton.AutoSize = True
        Me.MoveSSEUpButton.Location = New System.Drawing.Point(900, 141)
        Me.MoveSSEUpButton.Name = "MoveSSEUpButton"
        Me.MoveSSEUpButton.Size = New System.Drawing.Size(95, 25)
        Me.MoveSSEUpButton.TabIndex = 2
        Me.MoveSSEUpButton.Text = "Move Up"
        Me.MoveSSEUpButton.UseVisualStyleBackColor = True
        '
        'MoveSSEDownButton
        '
        Me.MoveSSEDownButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoveSSEDownButton.AutoSize = True
        Me.MoveSSEDownButton.Location = New System.Drawing.Point(900, 170)
        Me.MoveSSEDownButton.Name = "MoveSSEDownButton"
        Me.MoveSSEDownButton.Size = New System.Drawing.Size(95, 25)
        Me.MoveSSEDownButton.TabIndex = 3
        Me.MoveSSEDownButton.Text = "Move Down"
        Me.MoveSSEDownButton.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label6.Location = New System.Drawing.Point(12, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(857, 60)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'SdgvSpreadsheetExports
        '
        Me.SdgvSpreadsheetExports.AllowUserToAddRows = False
        Me.SdgvSpreadsheetExports.AllowUserToDeleteRows = False
        Me.SdgvSpreadsheetExports.AllowUserToResizeColumns = False
        Me.SdgvSpreadsheetExports.AllowUserToResizeRows = False
        Me.SdgvSpreadsheetExports.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SdgvSpreadsheetExports.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.SdgvSpreadsheetExports.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.SdgvSpreadsheetExports.IsBuiltInContextMenuEnabled = False
        Me.SdgvSpreadsheetExports.Location = New System.Drawing.Point(15, 72)
        Me.SdgvSpreadsheetExports.Name = "SdgvSpreadsheetExports"
        Me.SdgvSpreadsheetExports.RowHeadersVisible = False
        Me.SdgvSpreadsheetExports.Size = New System.Drawing.Size(854, 440)
        Me.SdgvSpreadsheetExports.TabIndex = 4
        '
        'EditSpreadsheetExportForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(1019, 551)
        Me.Controls.Add(Me.SdgvSpreadsheetExports)
        Me.Controls.Add(Me.AddSSEButton)
        Me.Controls.Add(Me.MoveSSEDownButton)
        Me.Controls.Add(Me.DeleteSSEButton)
        Me.Controls.Add(Me.MoveSSEUpButton)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MinimumSize = New System.Drawing.Size(450, 479)
        Me.Name = "EditSpreadsheetExportForm"
        Me.Text = "Add/Edit Spreadsheet Exports"
        CType(Me.SdgvSpreadsheetExports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SdgvSpreadsheetExports As EvvezoDataGridView
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents AddSSEButton As Button
    Friend WithEvents DeleteSSEButton As Button
    Friend WithEvents MoveSSEUpButton As Button
    Friend WithEvents MoveSSEDownButton As Button
    Friend WithEvents Label6 As Label
End Class
