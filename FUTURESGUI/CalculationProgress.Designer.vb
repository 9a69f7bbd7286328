<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalculationProgress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label


    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    Friend WithEvents cancelBtn As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        lblMessage = New System.Windows.Forms.Label()
        cancelBtn = New System.Windows.Forms.Button()
        ProgressBar1 = New System.Windows.Forms.ProgressBar()
        SuspendLayout()
        ' 
        ' lblMessage
        ' 
        lblMessage.AutoSize = True
        lblMessage.Location = New System.Drawing.Point(12, 45)
        lblMessage.Name = "lblMessage"
        lblMessage.Size = New System.Drawing.Size(320, 15)
        lblMessage.TabIndex = 1
        lblMessage.Text = "Initializing wells and reservoirs, prior to starting calculations"
        ' 
        ' cancelBtn
        ' 
        cancelBtn.AutoSize = True
        cancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        cancelBtn.Location = New System.Drawing.Point(438, 56)
        cancelBtn.Name = "cancelBtn"
        cancelBtn.Size = New System.Drawing.Size(75, 25)
        cancelBtn.TabIndex = 2
        cancelBtn.Text = "Cancel"
        ' 
        ' ProgressBar1
        ' 
        ProgressBar1.Location = New System.Drawing.Point(12, 9)
        ProgressBar1.Maximum = 1000
        ProgressBar1.Name = "ProgressBar1"
        ProgressBar1.Size = New System.Drawing.Size(501, 24)
        ProgressBar1.TabIndex = 3
        ' 
        ' CalculationProgress
        ' 
        CancelButton = cancelBtn
        ClientSize = New System.Drawing.Size(530, 91)
        ControlBox = False
        Controls.Add(ProgressBar1)
        Controls.Add(cancelBtn)
        Controls.Add(lblMessage)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Name = "CalculationProgress"
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Text = "FUTURES - calculation in progress"
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
