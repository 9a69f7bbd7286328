<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmFutureVLPChart
    Inherits FUTURES.GUI.frmFutureBaseChart

    'Form overrides dispose to clean up the component list.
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
        FamilyIndexComboBox = New ComboBox()
        Label2 = New Label()
        TableLayoutPanel1 = New TableLayoutPanel()
        AutoScaleYAxisCheckBox = New CheckBox()
        DerivedFormsPanel.SuspendLayout()
        TableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.Location = New Point(603, 32)
        ' 
        ' DerivedFormsPanel
        ' 
        DerivedFormsPanel.Controls.Add(TableLayoutPanel1)
        DerivedFormsPanel.Controls.SetChildIndex(Label1, 0)
        DerivedFormsPanel.Controls.SetChildIndex(TableLayoutPanel1, 0)
        ' 
        ' FamilyIndexComboBox
        ' 
        FamilyIndexComboBox.Dock = DockStyle.Fill
        FamilyIndexComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        FamilyIndexComboBox.FormattingEnabled = True
        FamilyIndexComboBox.Location = New Point(659, 41)
        FamilyIndexComboBox.Name = "FamilyIndexComboBox"
        FamilyIndexComboBox.Size = New Size(161, 23)
        FamilyIndexComboBox.TabIndex = 1
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Dock = DockStyle.Fill
        Label2.Location = New Point(659, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(161, 38)
        Label2.TabIndex = 6
        Label2.Text = "Variable Family"
        Label2.TextAlign = ContentAlignment.BottomLeft
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 5
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 20F))
        TableLayoutPanel1.Controls.Add(Label2, 4, 0)
        TableLayoutPanel1.Controls.Add(FamilyIndexComboBox, 4, 1)
        TableLayoutPanel1.Controls.Add(AutoScaleYAxisCheckBox, 0, 0)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 2
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.Size = New Size(823, 76)
        TableLayoutPanel1.TabIndex = 7
        ' 
        ' AutoScaleYAxisCheckBox
        ' 
        AutoScaleYAxisCheckBox.AutoSize = True
        AutoScaleYAxisCheckBox.Dock = DockStyle.Fill
        AutoScaleYAxisCheckBox.Location = New Point(3, 3)
        AutoScaleYAxisCheckBox.Name = "AutoScaleYAxisCheckBox"
        AutoScaleYAxisCheckBox.Size = New Size(158, 32)
        AutoScaleYAxisCheckBox.TabIndex = 7
        AutoScaleYAxisCheckBox.Text = "Auto-scale Y-axis "
        AutoScaleYAxisCheckBox.UseVisualStyleBackColor = True
        ' 
        ' frmFutureVLPChart
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        ClientSize = New Size(823, 460)
        Location = New Point(0, 0)
        Name = "frmFutureVLPChart"
        Text = "frmFutureVLPChart"
        DerivedFormsPanel.ResumeLayout(False)
        DerivedFormsPanel.PerformLayout()
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents FamilyIndexComboBox As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents AutoScaleYAxisCheckBox As System.Windows.Forms.CheckBox

End Class
