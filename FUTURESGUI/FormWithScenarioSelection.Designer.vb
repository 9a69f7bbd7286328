<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWithScenarioSelection
    Inherits EvvezoFormWithUndockableControls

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
        Me.ScenarioSelection = New FUTURES.GUI.ScenarioSelectionControl()
        Me.SuspendLayout()
        '
        'ScenarioSelection
        '
        Me.ScenarioSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScenarioSelection.Location = New System.Drawing.Point(0, 0)
        Me.ScenarioSelection.Name = "ScenarioSelection"
        Me.ScenarioSelection.Padding = New System.Windows.Forms.Padding(5)
        Me.ScenarioSelection.ParentModel = Nothing
        Me.ScenarioSelection.Size = New System.Drawing.Size(366, 41)
        Me.ScenarioSelection.TabIndex = 1
        '
        'FormWithScenarioSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(366, 228)
        Me.Controls.Add(Me.ScenarioSelection)
        Me.MinimumSize = New System.Drawing.Size(200, 150)
        Me.Name = "FormWithScenarioSelection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "FormWithScenarioSelection"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ScenarioSelection As FUTURES.GUI.ScenarioSelectionControl
End Class
