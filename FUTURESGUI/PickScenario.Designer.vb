<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PickScenario
    Inherits FutureBaseModalForm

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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.ScenariosListBox = New System.Windows.Forms.ListBox()
        Me.SelectAllButton = New System.Windows.Forms.Button()
        Me.DoNotShowAgainCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OK_Button.AutoSize = True
        Me.OK_Button.Location = New System.Drawing.Point(154, 216)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 25)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "OK"
        '
        'ScenariosListBox
        '
        Me.ScenariosListBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScenariosListBox.FormattingEnabled = True
        Me.ScenariosListBox.ItemHeight = 15
        Me.ScenariosListBox.Location = New System.Drawing.Point(12, 12)
        Me.ScenariosListBox.Name = "ScenariosListBox"
        Me.ScenariosListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ScenariosListBox.Size = New System.Drawing.Size(367, 184)
        Me.ScenariosListBox.TabIndex = 0
        '
        'SelectAllButton
        '
        Me.SelectAllButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SelectAllButton.AutoSize = True
        Me.SelectAllButton.Location = New System.Drawing.Point(12, 216)
        Me.SelectAllButton.Name = "SelectAllButton"
        Me.SelectAllButton.Size = New System.Drawing.Size(75, 25)
        Me.SelectAllButton.TabIndex = 1
        Me.SelectAllButton.Text = "Select All"
        Me.SelectAllButton.UseVisualStyleBackColor = True
        '
        'DoNotShowAgainCheckBox
        '
        Me.DoNotShowAgainCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DoNotShowAgainCheckBox.AutoSize = True
        Me.DoNotShowAgainCheckBox.Location = New System.Drawing.Point(254, 220)
        Me.DoNotShowAgainCheckBox.Name = "DoNotShowAgainCheckBox"
        Me.DoNotShowAgainCheckBox.Size = New System.Drawing.Size(125, 19)
        Me.DoNotShowAgainCheckBox.TabIndex = 3
        Me.DoNotShowAgainCheckBox.Text = "Do not show again"
        Me.DoNotShowAgainCheckBox.UseVisualStyleBackColor = True
        '
        'PickScenario
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(391, 255)
        Me.Controls.Add(Me.DoNotShowAgainCheckBox)
        Me.Controls.Add(Me.SelectAllButton)
        Me.Controls.Add(Me.ScenariosListBox)
        Me.Controls.Add(Me.OK_Button)
        Me.MaximizeBox = False
        Me.Name = "PickScenario"
        Me.Text = "Select Scenarios For Table Edit"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents ScenariosListBox As System.Windows.Forms.ListBox
    Friend WithEvents SelectAllButton As System.Windows.Forms.Button
    Friend WithEvents DoNotShowAgainCheckBox As System.Windows.Forms.CheckBox
End Class
