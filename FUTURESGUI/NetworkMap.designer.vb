<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class NetworkMap
    Inherits ModelViewControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Control Designer
    'Do not modify the following code. You can modify the contents of InitializeComponent by using the BinderForm designer.  
    'Use the BinderForm designer to modify this method.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(NetworkMap))
        Me.m_MapGUI = New FUTURES.GUI.EntityMapGUI()
        Me.SuspendLayout()
        '
        'm_MapGUI
        '
        Me.m_MapGUI.ActivePrimaryEntityOnMap = Nothing
        Me.m_MapGUI.DisplayedMap = Nothing
        Me.m_MapGUI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.m_MapGUI.Location = New System.Drawing.Point(0, 0)
        Me.m_MapGUI.Name = "m_MapGUI"
        Me.m_MapGUI.Size = New System.Drawing.Size(800, 450)
        Me.m_MapGUI.TabIndex = 0
        '
        'newNetworkMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.m_MapGUI)
        Me.Name = "newNetworkMap"
        Me.Text = "newNetworkMap"
        Me.ResumeLayout(False)

    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents m_MapGUI As FUTURES.GUI.EntityMapGUI
End Class
