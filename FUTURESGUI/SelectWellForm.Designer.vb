<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectWellForm
    Inherits SelectEntityForm

    'Form overrides dispose to clean up the component list.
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
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.listAllOption = New System.Windows.Forms.RadioButton()
        Me.currentNodeOption = New System.Windows.Forms.RadioButton()
        Me.currentReservoirOption = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.showDisabledCheckBox = New System.Windows.Forms.CheckBox()
        Me.showEnabledCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'ParentControlsPanel
        '
        Me.ParentControlsPanel.Location = New System.Drawing.Point(0, 103)
        Me.ParentControlsPanel.Size = New System.Drawing.Size(288, 366)
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Inset
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel5, 0, 1)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 25)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 0.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(282, 76)
        Me.TableLayoutPanel3.TabIndex = 2
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.listAllOption, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.currentNodeOption, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.currentReservoirOption, 0, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(2, 2)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 3
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(278, 70)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'listAllOption
        '
        Me.listAllOption.AutoEllipsis = True
        Me.listAllOption.Checked = True
        Me.listAllOption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listAllOption.Location = New System.Drawing.Point(3, 49)
        Me.listAllOption.Name = "listAllOption"
        Me.listAllOption.Size = New System.Drawing.Size(272, 18)
        Me.listAllOption.TabIndex = 2
        Me.listAllOption.TabStop = True
        Me.listAllOption.Text = "List All"
        '
        'currentNodeOption
        '
        Me.currentNodeOption.AutoEllipsis = True
        Me.currentNodeOption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.currentNodeOption.Location = New System.Drawing.Point(3, 3)
        Me.currentNodeOption.Name = "currentNodeOption"
        Me.currentNodeOption.Size = New System.Drawing.Size(272, 17)
        Me.currentNodeOption.TabIndex = 0
        Me.currentNodeOption.Text = "Current Node"
        '
        'currentReservoirOption
        '
        Me.currentReservoirOption.AutoEllipsis = True
        Me.currentReservoirOption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.currentReservoirOption.Location = New System.Drawing.Point(3, 26)
        Me.currentReservoirOption.Name = "currentReservoirOption"
        Me.currentReservoirOption.Size = New System.Drawing.Size(272, 17)
        Me.currentReservoirOption.TabIndex = 1
        Me.currentReservoirOption.Text = "Current Reservoir"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.showDisabledCheckBox, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.showEnabledCheckBox, 0, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(2, 74)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 3
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.333332!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.333332!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.333332!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(278, 1)
        Me.TableLayoutPanel5.TabIndex = 1
        '
        'showDisabledCheckBox
        '
        Me.showDisabledCheckBox.AutoEllipsis = True
        Me.showDisabledCheckBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.showDisabledCheckBox.Location = New System.Drawing.Point(3, 3)
        Me.showDisabledCheckBox.Name = "showDisabledCheckBox"
        Me.showDisabledCheckBox.Size = New System.Drawing.Size(272, 1)
        Me.showDisabledCheckBox.TabIndex = 4
        Me.showDisabledCheckBox.Text = "Show Disabled Wells"
        '
        'showEnabledCheckBox
        '
        Me.showEnabledCheckBox.AutoEllipsis = True
        Me.showEnabledCheckBox.Checked = True
        Me.showEnabledCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.showEnabledCheckBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.showEnabledCheckBox.Location = New System.Drawing.Point(3, 3)
        Me.showEnabledCheckBox.Name = "showEnabledCheckBox"
        Me.showEnabledCheckBox.Size = New System.Drawing.Size(272, 1)
        Me.showEnabledCheckBox.TabIndex = 3
        Me.showEnabledCheckBox.Text = "Show Enabled Wells"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Filter Wells"
        '
        'SelectWellForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(288, 481)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TableLayoutPanel3)
        Me.Name = "SelectWellForm"
        Me.Text = "Select Wells To Edit"
        Me.Controls.SetChildIndex(Me.ParentControlsPanel, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel3, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents listAllOption As System.Windows.Forms.RadioButton
    Friend WithEvents currentReservoirOption As System.Windows.Forms.RadioButton
    Friend WithEvents currentNodeOption As System.Windows.Forms.RadioButton
    Friend WithEvents showDisabledCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents showEnabledCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
