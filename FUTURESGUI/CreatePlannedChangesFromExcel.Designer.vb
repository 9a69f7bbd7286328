<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreatePlannedChangesFromExcel
    Inherits CreateEntitiesFromExcel

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'DataBox
        '
        Me.DataBox.Text = "Sheet1!A2:C200"
        '
        'TextWorkbook
        '
        Me.TextWorkbook.Text = "C:\New planned changes.xls"
        '
        'LabelColumnContent
        '
        Me.LabelColumnContent.Text = "Data should be in columns arranged  - Name of Planned Change (must be unique), Name of Node or Well which will change (can be repeated), Implementation date, Remarks"
        '
        'LabelOverview
        '
        Me.LabelOverview.Text = "This option creates new planned changes in the currently active run from a list of planned changes in Excel. Each new planned change applies to the specified node or well."
        '
        'LabelRange
        '
        Me.LabelRange.Text = "Excel range containing the list of planned changes - e.g. 'Sheet1'!A2:C200 or named range. Do NOT include header."
        '
        'CreatePlannedChangesFromExcel
        '
        Me.ClientSize = New System.Drawing.Size(645, 229)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "CreatePlannedChangesFromExcel"
        Me.Text = "Create Planned Changes from Excel list"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
