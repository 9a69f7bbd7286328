<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditConnectorForm
    Inherits FUTURES.GUI.EditRunEntityForm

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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TransfersPowerCheckBox = New System.Windows.Forms.CheckBox()
        Me.TransfersInjectionCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LinkNameTextBox = New System.Windows.Forms.TextBox()
        Me.SourceNodeComboBox = New System.Windows.Forms.ComboBox()
        Me.DestinationNodeComboBox = New System.Windows.Forms.ComboBox()
        Me.RemarksTextBox = New System.Windows.Forms.TextBox()
        Me.InjectionTypeLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(90, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Link Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(79, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Source Node"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(55, 121)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Destination Node"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TransfersPowerCheckBox
        '
        Me.TransfersPowerCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TransfersPowerCheckBox.Location = New System.Drawing.Point(62, 147)
        Me.TransfersPowerCheckBox.Name = "TransfersPowerCheckBox"
        Me.TransfersPowerCheckBox.Size = New System.Drawing.Size(115, 19)
        Me.TransfersPowerCheckBox.TabIndex = 5
        Me.TransfersPowerCheckBox.Text = "Transfers Power"
        Me.TransfersPowerCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TransfersPowerCheckBox.UseVisualStyleBackColor = True
        '
        'TransfersInjectionCheckBox
        '
        Me.TransfersInjectionCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TransfersInjectionCheckBox.Location = New System.Drawing.Point(12, 172)
        Me.TransfersInjectionCheckBox.Name = "TransfersInjectionCheckBox"
        Me.TransfersInjectionCheckBox.Size = New System.Drawing.Size(165, 19)
        Me.TransfersInjectionCheckBox.TabIndex = 6
        Me.TransfersInjectionCheckBox.Text = "Transfers Injection Fluid"
        Me.TransfersInjectionCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TransfersInjectionCheckBox.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(66, 203)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Remarks"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LinkNameTextBox
        '
        Me.LinkNameTextBox.Location = New System.Drawing.Point(160, 60)
        Me.LinkNameTextBox.Name = "LinkNameTextBox"
        Me.LinkNameTextBox.Size = New System.Drawing.Size(153, 23)
        Me.LinkNameTextBox.TabIndex = 9
        '
        'SourceNodeComboBox
        '
        Me.SourceNodeComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SourceNodeComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SourceNodeComboBox.FormattingEnabled = True
        Me.SourceNodeComboBox.Location = New System.Drawing.Point(160, 89)
        Me.SourceNodeComboBox.Name = "SourceNodeComboBox"
        Me.SourceNodeComboBox.Size = New System.Drawing.Size(153, 23)
        Me.SourceNodeComboBox.Sorted = True
        Me.SourceNodeComboBox.TabIndex = 10
        '
        'DestinationNodeComboBox
        '
        Me.DestinationNodeComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.DestinationNodeComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.DestinationNodeComboBox.FormattingEnabled = True
        Me.DestinationNodeComboBox.Location = New System.Drawing.Point(160, 118)
        Me.DestinationNodeComboBox.Name = "DestinationNodeComboBox"
        Me.DestinationNodeComboBox.Size = New System.Drawing.Size(153, 23)
        Me.DestinationNodeComboBox.Sorted = True
        Me.DestinationNodeComboBox.TabIndex = 11
        '
        'RemarksTextBox
        '
        Me.RemarksTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RemarksTextBox.Location = New System.Drawing.Point(160, 203)
        Me.RemarksTextBox.Multiline = True
        Me.RemarksTextBox.Name = "RemarksTextBox"
        Me.RemarksTextBox.Size = New System.Drawing.Size(385, 182)
        Me.RemarksTextBox.TabIndex = 13
        '
        'InjectionTypeLabel
        '
        Me.InjectionTypeLabel.AutoSize = True
        Me.InjectionTypeLabel.Location = New System.Drawing.Point(183, 173)
        Me.InjectionTypeLabel.Name = "InjectionTypeLabel"
        Me.InjectionTypeLabel.Size = New System.Drawing.Size(41, 15)
        Me.InjectionTypeLabel.TabIndex = 14
        Me.InjectionTypeLabel.Text = "Label4"
        '
        'EditConnectorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(558, 450)
        Me.Controls.Add(Me.InjectionTypeLabel)
        Me.Controls.Add(Me.RemarksTextBox)
        Me.Controls.Add(Me.DestinationNodeComboBox)
        Me.Controls.Add(Me.SourceNodeComboBox)
        Me.Controls.Add(Me.LinkNameTextBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TransfersInjectionCheckBox)
        Me.Controls.Add(Me.TransfersPowerCheckBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "EditConnectorForm"
        Me.Text = "EditConnectorForm"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.TransfersPowerCheckBox, 0)
        Me.Controls.SetChildIndex(Me.TransfersInjectionCheckBox, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.LinkNameTextBox, 0)
        Me.Controls.SetChildIndex(Me.SourceNodeComboBox, 0)
        Me.Controls.SetChildIndex(Me.DestinationNodeComboBox, 0)
        Me.Controls.SetChildIndex(Me.RemarksTextBox, 0)
        Me.Controls.SetChildIndex(Me.InjectionTypeLabel, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TransfersPowerCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TransfersInjectionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LinkNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SourceNodeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DestinationNodeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents RemarksTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InjectionTypeLabel As System.Windows.Forms.Label
End Class
