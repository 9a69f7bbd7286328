<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormChatbotAI
    Inherits FutureBaseNonModalForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblGreetingTitle As System.Windows.Forms.Label
    Friend WithEvents lblGreetingSubtitle As Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        lblGreetingTitle = New Label()
        lblGreetingSubtitle = New Label()
        Panel1 = New Panel()
        InputPanel = New Panel()
        InputTextBox = New TextBox()
        SendButton = New Button()
        StatusStrip1 = New StatusStrip()
        StatusLabel = New ToolStripStatusLabel()
        ToolStripProgressBar1 = New ToolStripProgressBar()
        Panel3 = New Panel()
        Panel1.SuspendLayout()
        InputPanel.SuspendLayout()
        StatusStrip1.SuspendLayout()
        SuspendLayout()
        ' 
        ' lblGreetingTitle
        ' 
        lblGreetingTitle.Dock = DockStyle.Top
        lblGreetingTitle.Font = New Font("Segoe UI", 24F, FontStyle.Bold)
        lblGreetingTitle.ForeColor = Color.FromArgb(CByte(44), CByte(0), CByte(102))
        lblGreetingTitle.Location = New Point(5, 5)
        lblGreetingTitle.Name = "lblGreetingTitle"
        lblGreetingTitle.Size = New Size(690, 45)
        lblGreetingTitle.TabIndex = 2
        lblGreetingTitle.Text = "Welcome to FUTURES® AI"
        lblGreetingTitle.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' lblGreetingSubtitle
        ' 
        lblGreetingSubtitle.Dock = DockStyle.Top
        lblGreetingSubtitle.Font = New Font("Segoe UI", 14F)
        lblGreetingSubtitle.ForeColor = Color.FromArgb(CByte(44), CByte(0), CByte(102))
        lblGreetingSubtitle.Location = New Point(5, 50)
        lblGreetingSubtitle.Name = "lblGreetingSubtitle"
        lblGreetingSubtitle.Size = New Size(690, 30)
        lblGreetingSubtitle.TabIndex = 3
        lblGreetingSubtitle.Text = "How can I help you today?"
        lblGreetingSubtitle.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Panel1
        ' 
        Panel1.AutoSize = True
        Panel1.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Panel1.BackColor = Color.White
        Panel1.Controls.Add(lblGreetingSubtitle)
        Panel1.Controls.Add(lblGreetingTitle)
        Panel1.Dock = DockStyle.Top
        Panel1.Location = New Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Padding = New Padding(5)
        Panel1.Size = New Size(700, 85)
        Panel1.TabIndex = 4
        ' 
        ' InputPanel
        ' 
        InputPanel.Controls.Add(InputTextBox)
        InputPanel.Controls.Add(SendButton)
        InputPanel.Dock = DockStyle.Bottom
        InputPanel.Location = New Point(0, 433)
        InputPanel.Name = "InputPanel"
        InputPanel.Size = New Size(700, 93)
        InputPanel.TabIndex = 6
        ' 
        ' InputTextBox
        ' 
        InputTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        InputTextBox.Location = New Point(12, 12)
        InputTextBox.Multiline = True
        InputTextBox.Name = "InputTextBox"
        InputTextBox.Size = New Size(578, 69)
        InputTextBox.TabIndex = 0
        ' 
        ' SendButton
        ' 
        SendButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        SendButton.Location = New Point(596, 11)
        SendButton.Name = "SendButton"
        SendButton.Size = New Size(92, 70)
        SendButton.TabIndex = 1
        SendButton.Text = "Send"
        SendButton.UseVisualStyleBackColor = True
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.BackColor = SystemColors.ControlLight
        StatusStrip1.Items.AddRange(New ToolStripItem() {StatusLabel, ToolStripProgressBar1})
        StatusStrip1.Location = New Point(0, 526)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Size = New Size(700, 22)
        StatusStrip1.TabIndex = 2
        StatusStrip1.Text = "StatusStrip1"
        ' 
        ' StatusLabel
        ' 
        StatusLabel.Name = "StatusLabel"
        StatusLabel.Size = New Size(39, 17)
        StatusLabel.Text = "Ready"
        ' 
        ' ToolStripProgressBar1
        ' 
        ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        ToolStripProgressBar1.Size = New Size(100, 16)
        ToolStripProgressBar1.Style = ProgressBarStyle.Marquee
        ToolStripProgressBar1.Value = 100
        ToolStripProgressBar1.Visible = False
        ' 
        ' Panel3
        ' 
        Panel3.BackColor = Color.White
        Panel3.BorderStyle = BorderStyle.FixedSingle
        Panel3.Dock = DockStyle.Fill
        Panel3.Location = New Point(0, 85)
        Panel3.Name = "Panel3"
        Panel3.Size = New Size(700, 348)
        Panel3.TabIndex = 9
        ' 
        ' FormChatbotAI
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        ClientSize = New Size(700, 548)
        Controls.Add(Panel3)
        Controls.Add(InputPanel)
        Controls.Add(Panel1)
        Controls.Add(StatusStrip1)
        Name = "FormChatbotAI"
        Text = "FUTURES AI"
        Panel1.ResumeLayout(False)
        InputPanel.ResumeLayout(False)
        InputPanel.PerformLayout()
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents InputPanel As Panel
    Friend WithEvents SendButton As Button
    Friend WithEvents InputTextBox As TextBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents StatusLabel As ToolStripStatusLabel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents ToolStripProgressBar1 As ToolStripProgressBar
End Class
