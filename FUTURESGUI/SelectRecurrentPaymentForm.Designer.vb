<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectRecurrentPaymentForm
    Inherits FUTURES.GUI.SelectEntityForm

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
        FilterGroupBox = New GroupBox()
        TableLayoutPanel2 = New TableLayoutPanel()
        currentNodeOption = New RadioButton()
        listAllOption = New RadioButton()
        CurrentAndParentsOption = New RadioButton()
        FilterGroupBox.SuspendLayout()
        TableLayoutPanel2.SuspendLayout()
        SuspendLayout()
        ' 
        ' ParentControlsPanel
        ' 
        ParentControlsPanel.Location = New Point(0, 103)
        ParentControlsPanel.Size = New Size(310, 279)
        ' 
        ' FilterGroupBox
        ' 
        FilterGroupBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        FilterGroupBox.AutoSize = True
        FilterGroupBox.Controls.Add(TableLayoutPanel2)
        FilterGroupBox.Location = New Point(3, 3)
        FilterGroupBox.Name = "FilterGroupBox"
        FilterGroupBox.Size = New Size(304, 94)
        FilterGroupBox.TabIndex = 0
        FilterGroupBox.TabStop = False
        FilterGroupBox.Text = "Filter Recurrent Payments"
        ' 
        ' TableLayoutPanel2
        ' 
        TableLayoutPanel2.ColumnCount = 1
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel2.Controls.Add(currentNodeOption, 0, 0)
        TableLayoutPanel2.Controls.Add(listAllOption, 0, 2)
        TableLayoutPanel2.Controls.Add(CurrentAndParentsOption, 0, 1)
        TableLayoutPanel2.Dock = DockStyle.Fill
        TableLayoutPanel2.Location = New Point(3, 19)
        TableLayoutPanel2.Name = "TableLayoutPanel2"
        TableLayoutPanel2.RowCount = 3
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33333F))
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33333F))
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33333F))
        TableLayoutPanel2.Size = New Size(298, 72)
        TableLayoutPanel2.TabIndex = 5
        ' 
        ' currentNodeOption
        ' 
        currentNodeOption.AutoEllipsis = True
        currentNodeOption.Checked = True
        currentNodeOption.Dock = DockStyle.Fill
        currentNodeOption.Location = New Point(3, 3)
        currentNodeOption.Name = "currentNodeOption"
        currentNodeOption.Size = New Size(292, 17)
        currentNodeOption.TabIndex = 0
        currentNodeOption.TabStop = True
        currentNodeOption.Text = "Current Node"
        ' 
        ' listAllOption
        ' 
        listAllOption.AutoEllipsis = True
        listAllOption.Dock = DockStyle.Fill
        listAllOption.Location = New Point(3, 49)
        listAllOption.Name = "listAllOption"
        listAllOption.Size = New Size(292, 20)
        listAllOption.TabIndex = 2
        listAllOption.Text = "List All"
        ' 
        ' CurrentAndParentsOption
        ' 
        CurrentAndParentsOption.AutoEllipsis = True
        CurrentAndParentsOption.Dock = DockStyle.Fill
        CurrentAndParentsOption.Location = New Point(3, 26)
        CurrentAndParentsOption.Name = "CurrentAndParentsOption"
        CurrentAndParentsOption.Size = New Size(292, 17)
        CurrentAndParentsOption.TabIndex = 1
        CurrentAndParentsOption.TabStop = True
        CurrentAndParentsOption.Text = "Current node and nodes and wells above and below it"
        ' 
        ' SelectRecurrentPaymentForm
        ' 
        ClientSize = New Size(310, 394)
        Controls.Add(FilterGroupBox)
        Name = "SelectRecurrentPaymentForm"
        Text = "Select Recurrent Payments To Edit"
        Controls.SetChildIndex(ParentControlsPanel, 0)
        Controls.SetChildIndex(FilterGroupBox, 0)
        FilterGroupBox.ResumeLayout(False)
        TableLayoutPanel2.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents FilterGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents listAllOption As System.Windows.Forms.RadioButton
    Friend WithEvents currentNodeOption As System.Windows.Forms.RadioButton
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CurrentAndParentsOption As RadioButton
End Class
