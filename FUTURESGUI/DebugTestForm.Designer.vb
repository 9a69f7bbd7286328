<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DebugTestForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.ForecastProfilesSelection1 = New FUTURES.GUI.EvvezoForecastProfilesSelection()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.EvvezoCollapsiblePanel1 = New FUTURES.GUI.EvvezoCollapsiblePanel()
        Me.SuspendLayout()
        '
        'ForecastProfilesSelection1
        '
        Me.ForecastProfilesSelection1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ForecastProfilesSelection1.Location = New System.Drawing.Point(436, 222)
        Me.ForecastProfilesSelection1.Name = "ForecastProfilesSelection1"
        Me.ForecastProfilesSelection1.ParentDBRun = Nothing
        Me.ForecastProfilesSelection1.Size = New System.Drawing.Size(328, 177)
        Me.ForecastProfilesSelection1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(551, 79)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(136, 93)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'EvvezoCollapsiblePanel1
        '
        Me.EvvezoCollapsiblePanel1.HeaderText = ""
        Me.EvvezoCollapsiblePanel1.Location = New System.Drawing.Point(46, 134)
        Me.EvvezoCollapsiblePanel1.Name = "EvvezoCollapsiblePanel1"
        Me.EvvezoCollapsiblePanel1.Size = New System.Drawing.Size(100, 100)
        Me.EvvezoCollapsiblePanel1.TabIndex = 3
        '
        'DebugTestForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.EvvezoCollapsiblePanel1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ForecastProfilesSelection1)
        Me.Name = "DebugTestForm"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ForecastProfilesSelection1 As FUTURES.GUI.EvvezoForecastProfilesSelection
    Friend WithEvents Button1 As Button
    Friend WithEvents EvvezoCollapsiblePanel1 As EvvezoCollapsiblePanel
End Class
