<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XMLEditorForm
    Inherits FUTURES.GUI.FutureBaseModalForm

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
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.SaveToDatabaseButton = New System.Windows.Forms.Button()
        Me.SaveToFileButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.LoadFromDatabaseButton = New System.Windows.Forms.Button()
        Me.LoadFromFileButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(12, 41)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(723, 352)
        Me.TextBox1.TabIndex = 1
        '
        'SaveToDatabaseButton
        '
        Me.SaveToDatabaseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SaveToDatabaseButton.Location = New System.Drawing.Point(12, 399)
        Me.SaveToDatabaseButton.Name = "SaveToDatabaseButton"
        Me.SaveToDatabaseButton.Size = New System.Drawing.Size(130, 23)
        Me.SaveToDatabaseButton.TabIndex = 2
        Me.SaveToDatabaseButton.Text = "Save to Database"
        Me.SaveToDatabaseButton.UseVisualStyleBackColor = True
        '
        'SaveToFileButton
        '
        Me.SaveToFileButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SaveToFileButton.Location = New System.Drawing.Point(148, 399)
        Me.SaveToFileButton.Name = "SaveToFileButton"
        Me.SaveToFileButton.Size = New System.Drawing.Size(130, 23)
        Me.SaveToFileButton.TabIndex = 3
        Me.SaveToFileButton.Text = "Save to File"
        Me.SaveToFileButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(605, 399)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(130, 23)
        Me.CloseButton.TabIndex = 4
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'LoadFromDatabaseButton
        '
        Me.LoadFromDatabaseButton.Location = New System.Drawing.Point(12, 12)
        Me.LoadFromDatabaseButton.Name = "LoadFromDatabaseButton"
        Me.LoadFromDatabaseButton.Size = New System.Drawing.Size(130, 23)
        Me.LoadFromDatabaseButton.TabIndex = 5
        Me.LoadFromDatabaseButton.Text = "Load from Database"
        Me.LoadFromDatabaseButton.UseVisualStyleBackColor = True
        '
        'LoadFromFileButton
        '
        Me.LoadFromFileButton.Location = New System.Drawing.Point(148, 12)
        Me.LoadFromFileButton.Name = "LoadFromFileButton"
        Me.LoadFromFileButton.Size = New System.Drawing.Size(130, 23)
        Me.LoadFromFileButton.TabIndex = 6
        Me.LoadFromFileButton.Text = "Load from File"
        Me.LoadFromFileButton.UseVisualStyleBackColor = True
        '
        'XMLEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(747, 434)
        Me.Controls.Add(Me.LoadFromFileButton)
        Me.Controls.Add(Me.LoadFromDatabaseButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.SaveToFileButton)
        Me.Controls.Add(Me.SaveToDatabaseButton)
        Me.Controls.Add(Me.TextBox1)
        Me.Name = "XMLEditorForm"
        Me.Text = "Text Editor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents SaveToDatabaseButton As System.Windows.Forms.Button
    Friend WithEvents SaveToFileButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents LoadFromDatabaseButton As System.Windows.Forms.Button
    Friend WithEvents LoadFromFileButton As System.Windows.Forms.Button
End Class
