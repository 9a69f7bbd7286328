<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnterPinForm
	Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EnterPinForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.versionLabel = New System.Windows.Forms.Label()
        Me.LicenceKeyGroupBox = New System.Windows.Forms.GroupBox()
        Me.CopyIdButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CodeTextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.IDlabel = New System.Windows.Forms.Label()
        Me.DatabaseLabel = New System.Windows.Forms.Label()
        Me.DatabaseTextBox = New System.Windows.Forms.TextBox()
        Me.DatabaseBrowseButton = New System.Windows.Forms.Button()
        Me.DatabaseRadioButton = New System.Windows.Forms.RadioButton()
        Me.MachineRadioButton = New System.Windows.Forms.RadioButton()
        Me.LicenceTermsRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.LicenceTermsCheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CommunityLicenceRadioButton = New System.Windows.Forms.RadioButton()
        Me.ProfessionalLicenseRadioButton = New System.Windows.Forms.RadioButton()
        Me.EnterpriseLicenceRadioButton = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LicenceKeyGroupBox.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'versionLabel
        '
        Me.versionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.versionLabel.AutoSize = True
        Me.versionLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.versionLabel.Location = New System.Drawing.Point(18, 9)
        Me.versionLabel.Name = "versionLabel"
        Me.versionLabel.Size = New System.Drawing.Size(190, 15)
        Me.versionLabel.TabIndex = 1
        Me.versionLabel.Text = "Evvezo FUTURES version x.x.x.x"
        '
        'LicenceKeyGroupBox
        '
        Me.LicenceKeyGroupBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LicenceKeyGroupBox.Controls.Add(Me.CopyIdButton)
        Me.LicenceKeyGroupBox.Controls.Add(Me.Label1)
        Me.LicenceKeyGroupBox.Controls.Add(Me.CodeTextBox)
        Me.LicenceKeyGroupBox.Controls.Add(Me.Label3)
        Me.LicenceKeyGroupBox.Controls.Add(Me.IDlabel)
        Me.LicenceKeyGroupBox.Controls.Add(Me.DatabaseLabel)
        Me.LicenceKeyGroupBox.Controls.Add(Me.DatabaseTextBox)
        Me.LicenceKeyGroupBox.Controls.Add(Me.DatabaseBrowseButton)
        Me.LicenceKeyGroupBox.Controls.Add(Me.DatabaseRadioButton)
        Me.LicenceKeyGroupBox.Controls.Add(Me.MachineRadioButton)
        Me.LicenceKeyGroupBox.Enabled = False
        Me.LicenceKeyGroupBox.Location = New System.Drawing.Point(18, 154)
        Me.LicenceKeyGroupBox.Name = "LicenceKeyGroupBox"
        Me.LicenceKeyGroupBox.Size = New System.Drawing.Size(452, 267)
        Me.LicenceKeyGroupBox.TabIndex = 7
        Me.LicenceKeyGroupBox.TabStop = False
        Me.LicenceKeyGroupBox.Text = "Type of licence key"
        '
        'CopyIdButton
        '
        Me.CopyIdButton.AutoSize = True
        Me.CopyIdButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CopyIdButton.Location = New System.Drawing.Point(222, 195)
        Me.CopyIdButton.Name = "CopyIdButton"
        Me.CopyIdButton.Size = New System.Drawing.Size(128, 25)
        Me.CopyIdButton.TabIndex = 59
        Me.CopyIdButton.Text = "Copy ID to Clipboard"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Label1.Location = New System.Drawing.Point(6, 141)
        Me.Label1.MaximumSize = New System.Drawing.Size(556, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(428, 50)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Please contact Evvezo Ltd (email licensing@vendor.example, or phone +44 20 7946 012" &
    "3) and provide the ID below to obtain your licence key. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'CodeTextBox
        '
        Me.CodeTextBox.AcceptsReturn = True
        Me.CodeTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CodeTextBox.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.CodeTextBox.Location = New System.Drawing.Point(95, 232)
        Me.CodeTextBox.MaxLength = 0
        Me.CodeTextBox.Name = "CodeTextBox"
        Me.CodeTextBox.Size = New System.Drawing.Size(121, 25)
        Me.CodeTextBox.TabIndex = 56
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(6, 235)
        Me.Label3.MaximumSize = New System.Drawing.Size(90, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 17)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "Licence Key:"
        '
        'IDlabel
        '
        Me.IDlabel.AutoSize = True
        Me.IDlabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.IDlabel.Location = New System.Drawing.Point(6, 198)
        Me.IDlabel.Name = "IDlabel"
        Me.IDlabel.Size = New System.Drawing.Size(86, 17)
        Me.IDlabel.TabIndex = 54
        Me.IDlabel.Text = "Machine ID: "
        '
        'DatabaseLabel
        '
        Me.DatabaseLabel.AutoSize = True
        Me.DatabaseLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Italic)
        Me.DatabaseLabel.Location = New System.Drawing.Point(46, 99)
        Me.DatabaseLabel.Name = "DatabaseLabel"
        Me.DatabaseLabel.Size = New System.Drawing.Size(304, 14)
        Me.DatabaseLabel.TabIndex = 53
        Me.DatabaseLabel.Text = "Specify .ftrl file with login for Oracle or SQL Server database"
        '
        'DatabaseTextBox
        '
        Me.DatabaseTextBox.AcceptsReturn = True
        Me.DatabaseTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatabaseTextBox.Location = New System.Drawing.Point(46, 73)
        Me.DatabaseTextBox.MaxLength = 0
        Me.DatabaseTextBox.Name = "DatabaseTextBox"
        Me.DatabaseTextBox.Size = New System.Drawing.Size(249, 23)
        Me.DatabaseTextBox.TabIndex = 50
        '
        'DatabaseBrowseButton
        '
        Me.DatabaseBrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatabaseBrowseButton.AutoSize = True
        Me.DatabaseBrowseButton.Location = New System.Drawing.Point(301, 71)
        Me.DatabaseBrowseButton.Name = "DatabaseBrowseButton"
        Me.DatabaseBrowseButton.Size = New System.Drawing.Size(75, 25)
        Me.DatabaseBrowseButton.TabIndex = 52
        Me.DatabaseBrowseButton.Text = "Browse..."
        '
        'DatabaseRadioButton
        '
        Me.DatabaseRadioButton.AutoSize = True
        Me.DatabaseRadioButton.Location = New System.Drawing.Point(6, 47)
        Me.DatabaseRadioButton.Name = "DatabaseRadioButton"
        Me.DatabaseRadioButton.Size = New System.Drawing.Size(92, 19)
        Me.DatabaseRadioButton.TabIndex = 1
        Me.DatabaseRadioButton.Text = "For database"
        '
        'MachineRadioButton
        '
        Me.MachineRadioButton.AutoSize = True
        Me.MachineRadioButton.Checked = True
        Me.MachineRadioButton.Location = New System.Drawing.Point(6, 22)
        Me.MachineRadioButton.Name = "MachineRadioButton"
        Me.MachineRadioButton.Size = New System.Drawing.Size(113, 19)
        Me.MachineRadioButton.TabIndex = 0
        Me.MachineRadioButton.TabStop = True
        Me.MachineRadioButton.Text = "For this machine"
        '
        'LicenceTermsRichTextBox
        '
        Me.LicenceTermsRichTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LicenceTermsRichTextBox.Location = New System.Drawing.Point(18, 427)
        Me.LicenceTermsRichTextBox.Name = "LicenceTermsRichTextBox"
        Me.LicenceTermsRichTextBox.ReadOnly = True
        Me.LicenceTermsRichTextBox.Size = New System.Drawing.Size(452, 109)
        Me.LicenceTermsRichTextBox.TabIndex = 8
        Me.LicenceTermsRichTextBox.Text = resources.GetString("LicenceTermsRichTextBox.Text")
        '
        'LicenceTermsCheckBox
        '
        Me.LicenceTermsCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LicenceTermsCheckBox.AutoSize = True
        Me.LicenceTermsCheckBox.Location = New System.Drawing.Point(18, 542)
        Me.LicenceTermsCheckBox.Name = "LicenceTermsCheckBox"
        Me.LicenceTermsCheckBox.Size = New System.Drawing.Size(160, 19)
        Me.LicenceTermsCheckBox.TabIndex = 9
        Me.LicenceTermsCheckBox.Text = "I accept the licence terms"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox2.Controls.Add(Me.CommunityLicenceRadioButton)
        Me.GroupBox2.Controls.Add(Me.ProfessionalLicenseRadioButton)
        Me.GroupBox2.Controls.Add(Me.EnterpriseLicenceRadioButton)
        Me.GroupBox2.Location = New System.Drawing.Point(18, 35)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(452, 113)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Type of Licence"
        '
        'CommunityLicenceRadioButton
        '
        Me.CommunityLicenceRadioButton.AutoSize = True
        Me.CommunityLicenceRadioButton.Location = New System.Drawing.Point(6, 72)
        Me.CommunityLicenceRadioButton.Name = "CommunityLicenceRadioButton"
        Me.CommunityLicenceRadioButton.Size = New System.Drawing.Size(274, 19)
        Me.CommunityLicenceRadioButton.TabIndex = 0
        Me.CommunityLicenceRadioButton.Text = "Community (free of charge; limited to 25 wells)"
        '
        'ProfessionalLicenseRadioButton
        '
        Me.ProfessionalLicenseRadioButton.AutoSize = True
        Me.ProfessionalLicenseRadioButton.Location = New System.Drawing.Point(6, 47)
        Me.ProfessionalLicenseRadioButton.Name = "ProfessionalLicenseRadioButton"
        Me.ProfessionalLicenseRadioButton.Size = New System.Drawing.Size(392, 19)
        Me.ProfessionalLicenseRadioButton.TabIndex = 1
        Me.ProfessionalLicenseRadioButton.Text = "Professional (pressure, risk & incremental sales calcs limited to 25 wells)"
        '
        'EnterpriseLicenceRadioButton
        '
        Me.EnterpriseLicenceRadioButton.AutoSize = True
        Me.EnterpriseLicenceRadioButton.Checked = True
        Me.EnterpriseLicenceRadioButton.Location = New System.Drawing.Point(6, 22)
        Me.EnterpriseLicenceRadioButton.Name = "EnterpriseLicenceRadioButton"
        Me.EnterpriseLicenceRadioButton.Size = New System.Drawing.Size(175, 19)
        Me.EnterpriseLicenceRadioButton.TabIndex = 1
        Me.EnterpriseLicenceRadioButton.TabStop = True
        Me.EnterpriseLicenceRadioButton.Text = "Enterprise (full functionality)"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OkButton, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 567)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(5)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(488, 41)
        Me.TableLayoutPanel1.TabIndex = 12
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(166, 8)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 25)
        Me.OkButton.TabIndex = 1
        Me.OkButton.Text = "Update"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Location = New System.Drawing.Point(247, 8)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 25)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Cancel"
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.LicenceTermsCheckBox)
        Me.Panel1.Controls.Add(Me.LicenceTermsRichTextBox)
        Me.Panel1.Controls.Add(Me.LicenceKeyGroupBox)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.versionLabel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(15, 0, 15, 0)
        Me.Panel1.Size = New System.Drawing.Size(488, 567)
        Me.Panel1.TabIndex = 13
        '
        'EnterPinForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(488, 608)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Location = New System.Drawing.Point(184, 250)
        Me.MinimumSize = New System.Drawing.Size(430, 600)
        Me.Name = "EnterPinForm"
        Me.ShowInTaskbar = True
        Me.Text = "Evvezo FUTURES Licensing"
        Me.LicenceKeyGroupBox.ResumeLayout(False)
        Me.LicenceKeyGroupBox.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LicenceTermsRichTextBox As RichTextBox
    Friend WithEvents LicenceTermsCheckBox As CheckBox
    Public WithEvents Label1 As Label
    Public WithEvents CodeTextBox As TextBox
    Public WithEvents Label3 As Label
    Public WithEvents IDlabel As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents EnterpriseLicenceRadioButton As RadioButton
    Friend WithEvents CommunityLicenceRadioButton As RadioButton
    Friend WithEvents CopyIdButton As Button
    Friend WithEvents ProfessionalLicenseRadioButton As RadioButton
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OkButton As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents FlowLayoutPanel2 As FlowLayoutPanel
    Friend WithEvents Panel1 As Panel
	Friend WithEvents versionLabel As System.Windows.Forms.Label
	Friend WithEvents LicenceKeyGroupBox As System.Windows.Forms.GroupBox
	Friend WithEvents DatabaseRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MachineRadioButton As System.Windows.Forms.RadioButton
	Public WithEvents DatabaseTextBox As System.Windows.Forms.TextBox
	Public WithEvents DatabaseBrowseButton As System.Windows.Forms.Button
	Public WithEvents DatabaseLabel As System.Windows.Forms.Label
End Class
