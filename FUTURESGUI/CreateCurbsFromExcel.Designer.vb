<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateCurbsFromExcel
    Inherits CreateEntitiesFromExcel

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'TextWorkbook
        '
        Me.MainTableLayoutPanel.SetColumnSpan(Me.TextWorkbook, 2)
        '
        'LabelColumnContent
        '
        Me.MainTableLayoutPanel.SetColumnSpan(Me.LabelColumnContent, 4)
        '
        'LabelOverview
        '
        Me.MainTableLayoutPanel.SetColumnSpan(Me.LabelOverview, 4)
        '
        'CreateCurbsFromExcel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(404, 161)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "CreateCurbsFromExcel"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
