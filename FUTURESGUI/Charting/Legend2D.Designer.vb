Namespace Charting
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Legend2D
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
        Me.components = New System.ComponentModel.Container()
        Me.ViewPanel = New System.Windows.Forms.Panel()
        Me.EditPanel = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ShadowPanel = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'ViewPanel
        '
        Me.ViewPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ViewPanel.BackColor = System.Drawing.Color.White
        Me.ViewPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ViewPanel.Location = New System.Drawing.Point(0, 0)
        Me.ViewPanel.Name = "ViewPanel"
        Me.ViewPanel.Size = New System.Drawing.Size(147, 147)
        Me.ViewPanel.TabIndex = 0
        '
        'EditPanel
        '
        Me.EditPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.EditPanel.BackColor = System.Drawing.Color.White
        Me.EditPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditPanel.Location = New System.Drawing.Point(0, 0)
        Me.EditPanel.Name = "EditPanel"
        Me.EditPanel.Size = New System.Drawing.Size(147, 147)
        Me.EditPanel.TabIndex = 1
        Me.EditPanel.Visible = False
        '
        'ShadowPanel
        '
        Me.ShadowPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ShadowPanel.BackColor = System.Drawing.Color.Black
        Me.ShadowPanel.Location = New System.Drawing.Point(3, 3)
        Me.ShadowPanel.Name = "ShadowPanel"
        Me.ShadowPanel.Size = New System.Drawing.Size(147, 147)
        Me.ShadowPanel.TabIndex = 0
        '
        'Legend2D
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.EditPanel)
        Me.Controls.Add(Me.ViewPanel)
        Me.Controls.Add(Me.ShadowPanel)
        Me.Name = "Legend2D"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ViewPanel As System.Windows.Forms.Panel
    Friend WithEvents EditPanel As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ShadowPanel As Panel
End Class
End Namespace
