<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FutureGUIDockableControl
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not Me.m_parentDock Is Nothing Then
                Me.m_parentDock.RemoveDockedControl(Me)
                Me.m_parentDock = Nothing
            End If

            If disposing Then
                If Not components Is Nothing Then components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try

    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        '
        'FutureGUIDockableControl
        '
        Me.SuspendLayout()
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(740, 416)
        Me.Name = "FutureGUIDockableControl"
        Me.ResumeLayout(False)

    End Sub

End Class
