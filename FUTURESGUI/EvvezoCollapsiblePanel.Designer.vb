<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EvvezoCollapsiblePanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        HeaderLabel = New Label()
        MainPanel = New Panel()
        SuspendLayout()
        ' 
        ' HeaderLabel
        ' 
        HeaderLabel.BackColor = Color.Red
        HeaderLabel.BorderStyle = BorderStyle.FixedSingle
        HeaderLabel.Dock = DockStyle.Top
        HeaderLabel.Location = New Point(0, 0)
        HeaderLabel.Name = "HeaderLabel"
        HeaderLabel.Size = New Size(675, 30)
        HeaderLabel.TabIndex = 0
        HeaderLabel.Text = "Label1"
        HeaderLabel.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' MainPanel
        ' 
        MainPanel.BackColor = Color.LightCoral
        MainPanel.Dock = DockStyle.Fill
        MainPanel.Location = New Point(0, 30)
        MainPanel.Name = "MainPanel"
        MainPanel.Size = New Size(675, 504)
        MainPanel.TabIndex = 1
        ' 
        ' EvvezoCollapsiblePanel
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(MainPanel)
        Controls.Add(HeaderLabel)
        Name = "EvvezoCollapsiblePanel"
        Size = New Size(675, 534)
        ResumeLayout(False)
    End Sub

    Friend WithEvents HeaderLabel As Label
    Friend WithEvents MainPanel As Panel
End Class
