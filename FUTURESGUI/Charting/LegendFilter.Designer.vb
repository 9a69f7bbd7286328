Namespace Charting
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LegendFilter
    Inherits System.Windows.Forms.UserControl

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.FilterLabel = New System.Windows.Forms.Label()
        Me.FilterComboBox = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'FilterLabel
        '
        Me.FilterLabel.Location = New System.Drawing.Point(5, 7)
        Me.FilterLabel.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.FilterLabel.Name = "FilterLabel"
        Me.FilterLabel.Size = New System.Drawing.Size(44, 24)
        Me.FilterLabel.TabIndex = 0
        Me.FilterLabel.Text = "Filter:"
        '
        'FilterComboBox
        '
        Me.FilterComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FilterComboBox.FormattingEnabled = True
        Me.FilterComboBox.Location = New System.Drawing.Point(55, 3)
        Me.FilterComboBox.Name = "FilterComboBox"
        Me.FilterComboBox.Size = New System.Drawing.Size(312, 24)
        Me.FilterComboBox.TabIndex = 1
        '
        'LegendFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.FilterComboBox)
        Me.Controls.Add(Me.FilterLabel)
        Me.Name = "LegendFilter"
        Me.Size = New System.Drawing.Size(370, 27)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FilterLabel As Label
    Friend WithEvents FilterComboBox As ComboBox
End Class
End Namespace
