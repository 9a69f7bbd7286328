Imports FUTURES.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectPlannedChangeForm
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
        CurrentAndDescendantsOption = New RadioButton()
        FilterGroupBox.SuspendLayout()
        TableLayoutPanel2.SuspendLayout()
        SuspendLayout()
        ' 
        ' ParentControlsPanel
        ' 
        ParentControlsPanel.Location = New Point(0, 103)
        ParentControlsPanel.Size = New Size(302, 279)
        ' 
        ' FilterGroupBox
        ' 
        FilterGroupBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        FilterGroupBox.AutoSize = True
        FilterGroupBox.Controls.Add(TableLayoutPanel2)
        FilterGroupBox.Location = New Point(3, 3)
        FilterGroupBox.Name = "FilterGroupBox"
        FilterGroupBox.Size = New Size(296, 100)
        FilterGroupBox.TabIndex = 0
        FilterGroupBox.TabStop = False
        FilterGroupBox.Text = "Filter Planned Changes"
        ' 
        ' TableLayoutPanel2
        ' 
        TableLayoutPanel2.AutoSize = True
        TableLayoutPanel2.ColumnCount = 1
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel2.Controls.Add(currentNodeOption, 0, 0)
        TableLayoutPanel2.Controls.Add(listAllOption, 0, 2)
        TableLayoutPanel2.Controls.Add(CurrentAndDescendantsOption, 0, 1)
        TableLayoutPanel2.Dock = DockStyle.Fill
        TableLayoutPanel2.Location = New Point(3, 19)
        TableLayoutPanel2.Name = "TableLayoutPanel2"
        TableLayoutPanel2.RowCount = 3
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33333F))
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33333F))
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33333F))
        TableLayoutPanel2.Size = New Size(290, 78)
        TableLayoutPanel2.TabIndex = 5
        ' 
        ' currentNodeOption
        ' 
        currentNodeOption.AutoEllipsis = True
        currentNodeOption.Checked = True
        currentNodeOption.Dock = DockStyle.Fill
        currentNodeOption.Location = New Point(3, 3)
        currentNodeOption.Name = "currentNodeOption"
        currentNodeOption.Size = New Size(284, 20)
        currentNodeOption.TabIndex = 0
        currentNodeOption.TabStop = True
        currentNodeOption.Text = "Current node"
        ' 
        ' listAllOption
        ' 
        listAllOption.AutoEllipsis = True
        listAllOption.Dock = DockStyle.Fill
        listAllOption.Location = New Point(3, 55)
        listAllOption.Name = "listAllOption"
        listAllOption.Size = New Size(284, 20)
        listAllOption.TabIndex = 2
        listAllOption.Text = "List all"
        ' 
        ' CurrentAndDescendantsOption
        ' 
        CurrentAndDescendantsOption.AutoEllipsis = True
        CurrentAndDescendantsOption.Dock = DockStyle.Fill
        CurrentAndDescendantsOption.Location = New Point(3, 29)
        CurrentAndDescendantsOption.Name = "CurrentAndDescendantsOption"
        CurrentAndDescendantsOption.Size = New Size(284, 20)
        CurrentAndDescendantsOption.TabIndex = 1
        CurrentAndDescendantsOption.TabStop = True
        CurrentAndDescendantsOption.Text = "Current node and nodes and wells above and below it"
        ' 
        ' SelectPlannedChangeForm
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        ClientSize = New Size(302, 394)
        Controls.Add(FilterGroupBox)
        Name = "SelectPlannedChangeForm"
        Text = "Select Planned Changes To Edit"
        Controls.SetChildIndex(ParentControlsPanel, 0)
        Controls.SetChildIndex(FilterGroupBox, 0)
        FilterGroupBox.ResumeLayout(False)
        FilterGroupBox.PerformLayout()
        TableLayoutPanel2.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents FilterGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents listAllOption As System.Windows.Forms.RadioButton
    Friend WithEvents currentNodeOption As System.Windows.Forms.RadioButton
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CurrentAndDescendantsOption As RadioButton
End Class
