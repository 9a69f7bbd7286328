<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReservoirsMap
    Inherits ModelViewControl

    'Libération des ressources utilisées.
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

    'REMARQUE*: la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(ReservoirsMap))
        m_MapGUI = New EntityMapGUI()
        SuspendLayout()
        ' 
        ' m_MapGUI
        ' 
        m_MapGUI.ActivePrimaryEntityOnMap = Nothing
        m_MapGUI.DisplayedMap = Nothing
        m_MapGUI.Dock = DockStyle.Fill
        m_MapGUI.Location = New Point(0, 0)
        m_MapGUI.Name = "m_MapGUI"
        m_MapGUI.Size = New Size(800, 450)
        m_MapGUI.TabIndex = 0
        ' 
        ' ReservoirsMap
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(800, 450)
        Controls.Add(m_MapGUI)
        Name = "ReservoirsMap"
        Text = "newReservoirsMap"
        ResumeLayout(False)
    End Sub

    Friend WithEvents m_MapGUI As EntityMapGUI
End Class
