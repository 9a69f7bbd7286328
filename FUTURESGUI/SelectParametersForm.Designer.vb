<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SelectParametersForm
    Inherits FUTURES.GUI.FutureBaseModalForm

    'Form overrides dispose to Get rid Of the Component list.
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
    Private components As ComponentModel.IContainer

    'NOTE: The following procedure Is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do Not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        ParametersDGV = New EvvezoDataGridView()
        AcceptButton = New Button()
        Cancel_Button = New Button()
        TableLayoutPanel1 = New TableLayoutPanel()
        CType(ParametersDGV, ComponentModel.ISupportInitialize).BeginInit()
        TableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' ParametersDGV
        ' 
        ParametersDGV.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ParametersDGV.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        ParametersDGV.IsBuiltInContextMenuEnabled = False
        ParametersDGV.Location = New Point(12, 12)
        ParametersDGV.Name = "ParametersDGV"
        ParametersDGV.Size = New Size(800, 392)
        ParametersDGV.TabIndex = 0
        ' 
        ' AcceptButton
        ' 
        AcceptButton.Location = New Point(3, 3)
        AcceptButton.Name = "AcceptButton"
        AcceptButton.Size = New Size(75, 23)
        AcceptButton.TabIndex = 1
        AcceptButton.Text = "Accept"
        AcceptButton.UseVisualStyleBackColor = True
        ' 
        ' Cancel_Button
        ' 
        Cancel_Button.Location = New Point(84, 3)
        Cancel_Button.Name = "Cancel_Button"
        Cancel_Button.Size = New Size(75, 23)
        Cancel_Button.TabIndex = 2
        Cancel_Button.Text = "Cancel"
        Cancel_Button.UseVisualStyleBackColor = True
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.Anchor = AnchorStyles.Bottom
        TableLayoutPanel1.AutoSize = True
        TableLayoutPanel1.AutoSizeMode = AutoSizeMode.GrowAndShrink
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.Controls.Add(Cancel_Button, 1, 0)
        TableLayoutPanel1.Controls.Add(AcceptButton, 0, 0)
        TableLayoutPanel1.Location = New Point(331, 416)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 1
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 20F))
        TableLayoutPanel1.Size = New Size(162, 29)
        TableLayoutPanel1.TabIndex = 3
        ' 
        ' SelectParametersForm
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        ClientSize = New Size(824, 457)
        Controls.Add(TableLayoutPanel1)
        Controls.Add(ParametersDGV)
        Name = "SelectParametersForm"
        Text = "Select Parameters"
        CType(ParametersDGV, ComponentModel.ISupportInitialize).EndInit()
        TableLayoutPanel1.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents ParametersDGV As EvvezoDataGridView
    Friend WithEvents AcceptButton As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
End Class
