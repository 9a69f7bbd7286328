<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TableEditWellDeclineOptionsForm
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        TableLayoutPanel1 = New TableLayoutPanel()
        OK_Button = New Button()
        Cancel_Button = New Button()
        InitialOptionsGroupBox = New GroupBox()
        EnterOnPlateauRadioButton = New RadioButton()
        EnterPredictionStartRadioButton = New RadioButton()
        DeclineRateOrUrGroupBox = New GroupBox()
        EnterDeclineRateRadioButton = New RadioButton()
        EnterUrRadioButton = New RadioButton()
        Label1 = New Label()
        TableLayoutPanel1.SuspendLayout()
        InitialOptionsGroupBox.SuspendLayout()
        DeclineRateOrUrGroupBox.SuspendLayout()
        SuspendLayout()
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.Controls.Add(OK_Button, 0, 0)
        TableLayoutPanel1.Controls.Add(Cancel_Button, 1, 0)
        TableLayoutPanel1.Location = New Point(205, 205)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 1
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.Size = New Size(146, 29)
        TableLayoutPanel1.TabIndex = 0
        ' 
        ' OK_Button
        ' 
        OK_Button.Anchor = AnchorStyles.None
        OK_Button.Location = New Point(3, 3)
        OK_Button.Name = "OK_Button"
        OK_Button.Size = New Size(67, 23)
        OK_Button.TabIndex = 0
        OK_Button.Text = "OK"
        ' 
        ' Cancel_Button
        ' 
        Cancel_Button.Anchor = AnchorStyles.None
        Cancel_Button.DialogResult = DialogResult.Cancel
        Cancel_Button.Location = New Point(76, 3)
        Cancel_Button.Name = "Cancel_Button"
        Cancel_Button.Size = New Size(67, 23)
        Cancel_Button.TabIndex = 1
        Cancel_Button.Text = "Cancel"
        ' 
        ' InitialOptionsGroupBox
        ' 
        InitialOptionsGroupBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        InitialOptionsGroupBox.AutoSize = True
        InitialOptionsGroupBox.Controls.Add(EnterOnPlateauRadioButton)
        InitialOptionsGroupBox.Controls.Add(EnterPredictionStartRadioButton)
        InitialOptionsGroupBox.Location = New Point(11, 74)
        InitialOptionsGroupBox.Name = "InitialOptionsGroupBox"
        InitialOptionsGroupBox.Padding = New Padding(3, 3, 3, 0)
        InitialOptionsGroupBox.RightToLeft = RightToLeft.No
        InitialOptionsGroupBox.Size = New Size(340, 53)
        InitialOptionsGroupBox.TabIndex = 5
        InitialOptionsGroupBox.TabStop = False
        InitialOptionsGroupBox.Text = "Options for entering initial rates, water-cut and decline rate"
        ' 
        ' EnterOnPlateauRadioButton
        ' 
        EnterOnPlateauRadioButton.Location = New Point(176, 16)
        EnterOnPlateauRadioButton.Name = "EnterOnPlateauRadioButton"
        EnterOnPlateauRadioButton.RightToLeft = RightToLeft.No
        EnterOnPlateauRadioButton.Size = New Size(88, 18)
        EnterOnPlateauRadioButton.TabIndex = 1
        EnterOnPlateauRadioButton.TabStop = True
        EnterOnPlateauRadioButton.Text = "On Plateau"
        ' 
        ' EnterPredictionStartRadioButton
        ' 
        EnterPredictionStartRadioButton.Checked = True
        EnterPredictionStartRadioButton.Location = New Point(18, 16)
        EnterPredictionStartRadioButton.Name = "EnterPredictionStartRadioButton"
        EnterPredictionStartRadioButton.RightToLeft = RightToLeft.No
        EnterPredictionStartRadioButton.Size = New Size(152, 18)
        EnterPredictionStartRadioButton.TabIndex = 0
        EnterPredictionStartRadioButton.TabStop = True
        EnterPredictionStartRadioButton.Text = "At Prediction Start"
        ' 
        ' DeclineRateOrUrGroupBox
        ' 
        DeclineRateOrUrGroupBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        DeclineRateOrUrGroupBox.AutoSize = True
        DeclineRateOrUrGroupBox.Controls.Add(EnterDeclineRateRadioButton)
        DeclineRateOrUrGroupBox.Controls.Add(EnterUrRadioButton)
        DeclineRateOrUrGroupBox.Location = New Point(12, 133)
        DeclineRateOrUrGroupBox.Name = "DeclineRateOrUrGroupBox"
        DeclineRateOrUrGroupBox.Padding = New Padding(3, 3, 3, 0)
        DeclineRateOrUrGroupBox.RightToLeft = RightToLeft.No
        DeclineRateOrUrGroupBox.Size = New Size(340, 56)
        DeclineRateOrUrGroupBox.TabIndex = 26
        DeclineRateOrUrGroupBox.TabStop = False
        DeclineRateOrUrGroupBox.Text = "Options for entering UR or Decline Rate"
        ' 
        ' EnterDeclineRateRadioButton
        ' 
        EnterDeclineRateRadioButton.Location = New Point(176, 19)
        EnterDeclineRateRadioButton.Name = "EnterDeclineRateRadioButton"
        EnterDeclineRateRadioButton.RightToLeft = RightToLeft.No
        EnterDeclineRateRadioButton.Size = New Size(121, 18)
        EnterDeclineRateRadioButton.TabIndex = 1
        EnterDeclineRateRadioButton.TabStop = True
        EnterDeclineRateRadioButton.Text = "Decline Rate"
        ' 
        ' EnterUrRadioButton
        ' 
        EnterUrRadioButton.Checked = True
        EnterUrRadioButton.Location = New Point(18, 19)
        EnterUrRadioButton.Name = "EnterUrRadioButton"
        EnterUrRadioButton.RightToLeft = RightToLeft.No
        EnterUrRadioButton.Size = New Size(126, 18)
        EnterUrRadioButton.TabIndex = 0
        EnterUrRadioButton.TabStop = True
        EnterUrRadioButton.Text = "Ultimate Recovery"
        ' 
        ' Label1
        ' 
        Label1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Label1.Font = New Font("Segoe UI", 9F, FontStyle.Italic, GraphicsUnit.Point)
        Label1.Location = New Point(12, 9)
        Label1.Name = "Label1"
        Label1.Size = New Size(340, 45)
        Label1.TabIndex = 27
        Label1.Text = "NB - Changing the options and clicking ""OK"" will cause all the current Table entries to be saved and the Table will be reread."
        ' 
        ' TableEditWellDeclineOptionsForm
        ' 
        AcceptButton = OK_Button
        AutoScaleDimensions = New SizeF(96F, 96F)
        CancelButton = Cancel_Button
        ClientSize = New Size(363, 246)
        Controls.Add(Label1)
        Controls.Add(DeclineRateOrUrGroupBox)
        Controls.Add(InitialOptionsGroupBox)
        Controls.Add(TableLayoutPanel1)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        Name = "TableEditWellDeclineOptionsForm"
        Text = "Decline curve parameter display options"
        TableLayoutPanel1.ResumeLayout(False)
        InitialOptionsGroupBox.ResumeLayout(False)
        DeclineRateOrUrGroupBox.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Public WithEvents InitialOptionsGroupBox As GroupBox
    Public WithEvents EnterOnPlateauRadioButton As RadioButton
    Public WithEvents EnterPredictionStartRadioButton As RadioButton
    Public WithEvents DeclineRateOrUrGroupBox As GroupBox
    Public WithEvents EnterDeclineRateRadioButton As RadioButton
    Public WithEvents EnterUrRadioButton As RadioButton
    Friend WithEvents Label1 As Label

End Class
