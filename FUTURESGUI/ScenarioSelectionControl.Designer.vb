<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ScenarioSelectionControl
    Inherits System.Windows.Forms.UserControl

    'Control overrides dispose to clean up the component list.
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

    Private components As System.ComponentModel.IContainer

    'Required by the Control Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ScenariosButton = New System.Windows.Forms.Button()
        Me.ScenariosComboBox = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'ScenariosButton
        '
        Me.ScenariosButton.AutoSize = True
        Me.ScenariosButton.Location = New System.Drawing.Point(8, 8)
        Me.ScenariosButton.Name = "ScenariosButton"
        Me.ScenariosButton.Size = New System.Drawing.Size(78, 25)
        Me.ScenariosButton.TabIndex = 4
        Me.ScenariosButton.Text = "Scenario"
        Me.ScenariosButton.UseVisualStyleBackColor = True
        '
        'ScenariosComboBox
        '
        Me.ScenariosComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScenariosComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScenariosComboBox.FormattingEnabled = True
        Me.ScenariosComboBox.Location = New System.Drawing.Point(92, 10)
        Me.ScenariosComboBox.Name = "ScenariosComboBox"
        Me.ScenariosComboBox.Size = New System.Drawing.Size(410, 23)
        Me.ScenariosComboBox.TabIndex = 3
        '
        'ScenarioSelectionControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ScenariosButton)
        Me.Controls.Add(Me.ScenariosComboBox)
        Me.Name = "ScenarioSelectionControl"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(510, 41)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ScenariosButton As Button
    Friend WithEvents ScenariosComboBox As ComboBox
End Class
