Partial Class DbLoginSpecificationForm
    Inherits FutureBaseModalForm

    Friend WithEvents PreventUseofCopiesCheckBox As CheckBox
    Friend WithEvents PreventUnlistedUsersCheckBox As CheckBox
    Friend WithEvents MicrosoftAuthenticationGroupBox As GroupBox
    Friend WithEvents WindowsAuthenticationRadioButton As RadioButton
    Friend WithEvents SqlServerAuthRadioButton As RadioButton
    Friend WithEvents AzureAuthenticationModeLabel As Label
    Friend WithEvents AzureAuthenticationModeComboBox As ComboBox
    Friend WithEvents AuthInfoLabel As Label

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents DatabaseGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents UserNameTextBox As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DatabaseTypeComboBox As System.Windows.Forms.ComboBox
    Public WithEvents dbPassLabel As System.Windows.Forms.Label
    Public WithEvents DbPasswordTextBox As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents ServerNameTextBox As System.Windows.Forms.TextBox
    Public WithEvents databaseNameLabel As System.Windows.Forms.Label
    Public WithEvents DatabaseNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FtrlFileSecurityGroupBox As System.Windows.Forms.GroupBox
    Public WithEvents reenterPassLabel As System.Windows.Forms.Label
    Public WithEvents reenterFtrlPassTextBox As System.Windows.Forms.TextBox
    Public WithEvents ftrlPasswordLabel As System.Windows.Forms.Label
    Public WithEvents ftrlPasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DisplayPasswordCheckBox As System.Windows.Forms.CheckBox
    Public WithEvents PortLabel As System.Windows.Forms.Label
    Friend WithEvents PortOrDirectModeCheckBox As System.Windows.Forms.CheckBox
    Public WithEvents PortTextBox As System.Windows.Forms.TextBox
    Public WithEvents userNameLabel As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DbLoginSpecificationForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PreventUnlistedUsersCheckBox = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.DatabaseGroupBox = New System.Windows.Forms.GroupBox()
        Me.MicrosoftAuthenticationGroupBox = New System.Windows.Forms.GroupBox()
        Me.AzureAuthenticationModeLabel = New System.Windows.Forms.Label()
        Me.AzureAuthenticationModeComboBox = New System.Windows.Forms.ComboBox()
        Me.AuthInfoLabel = New System.Windows.Forms.Label()
        Me.WindowsAuthenticationRadioButton = New System.Windows.Forms.RadioButton()
        Me.SqlServerAuthRadioButton = New System.Windows.Forms.RadioButton()
        Me.PortTextBox = New System.Windows.Forms.TextBox()
        Me.PortLabel = New System.Windows.Forms.Label()
        Me.PortOrDirectModeCheckBox = New System.Windows.Forms.CheckBox()
        Me.databaseNameLabel = New System.Windows.Forms.Label()
        Me.DatabaseNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ServerNameTextBox = New System.Windows.Forms.TextBox()
        Me.DatabaseTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.dbPassLabel = New System.Windows.Forms.Label()
        Me.DbPasswordTextBox = New System.Windows.Forms.TextBox()
        Me.UserNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.userNameLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FtrlFileSecurityGroupBox = New System.Windows.Forms.GroupBox()
        Me.PreventUseofCopiesCheckBox = New System.Windows.Forms.CheckBox()
        Me.reenterPassLabel = New System.Windows.Forms.Label()
        Me.reenterFtrlPassTextBox = New System.Windows.Forms.TextBox()
        Me.ftrlPasswordLabel = New System.Windows.Forms.Label()
        Me.ftrlPasswordTextBox = New System.Windows.Forms.TextBox()
        Me.DisplayPasswordCheckBox = New System.Windows.Forms.CheckBox()
        Me.DatabaseGroupBox.SuspendLayout()
        Me.MicrosoftAuthenticationGroupBox.SuspendLayout()
        Me.FtrlFileSecurityGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'PreventUnlistedUsersCheckBox
        '
        Me.PreventUnlistedUsersCheckBox.AutoSize = True
        Me.PreventUnlistedUsersCheckBox.Location = New System.Drawing.Point(9, 73)
        Me.PreventUnlistedUsersCheckBox.Name = "PreventUnlistedUsersCheckBox"
        Me.PreventUnlistedUsersCheckBox.Size = New System.Drawing.Size(194, 19)
        Me.PreventUnlistedUsersCheckBox.TabIndex = 16
        Me.PreventUnlistedUsersCheckBox.Text = "Prevent access by unlisted users"
        Me.ToolTip1.SetToolTip(Me.PreventUnlistedUsersCheckBox, "If checked, then access to a FUTURES database is restricted to users specified in FUTURES Main Menu > Database > Users and Administrators")
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdOK.AutoSize = True
        Me.cmdOK.Location = New System.Drawing.Point(175, 628)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(76, 26)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdCancel.AutoSize = True
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(275, 628)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(76, 26)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Cancel"
        '
        'DatabaseGroupBox
        '
        Me.DatabaseGroupBox.AutoSize = True
        Me.DatabaseGroupBox.Controls.Add(Me.MicrosoftAuthenticationGroupBox)
        Me.DatabaseGroupBox.Controls.Add(Me.PortTextBox)
        Me.DatabaseGroupBox.Controls.Add(Me.PortLabel)
        Me.DatabaseGroupBox.Controls.Add(Me.PortOrDirectModeCheckBox)
        Me.DatabaseGroupBox.Controls.Add(Me.databaseNameLabel)
        Me.DatabaseGroupBox.Controls.Add(Me.DatabaseNameTextBox)
        Me.DatabaseGroupBox.Controls.Add(Me.Label3)
        Me.DatabaseGroupBox.Controls.Add(Me.ServerNameTextBox)
        Me.DatabaseGroupBox.Controls.Add(Me.DatabaseTypeComboBox)
        Me.DatabaseGroupBox.Controls.Add(Me.dbPassLabel)
        Me.DatabaseGroupBox.Controls.Add(Me.DbPasswordTextBox)
        Me.DatabaseGroupBox.Controls.Add(Me.UserNameTextBox)
        Me.DatabaseGroupBox.Controls.Add(Me.Label2)
        Me.DatabaseGroupBox.Controls.Add(Me.userNameLabel)
        Me.DatabaseGroupBox.Location = New System.Drawing.Point(12, 111)
        Me.DatabaseGroupBox.Name = "DatabaseGroupBox"
        Me.DatabaseGroupBox.Size = New System.Drawing.Size(506, 379)
        Me.DatabaseGroupBox.TabIndex = 11
        Me.DatabaseGroupBox.TabStop = False
        Me.DatabaseGroupBox.Text = "Database login"
        '
        'MicrosoftAuthenticationGroupBox
        '
        Me.MicrosoftAuthenticationGroupBox.Controls.Add(Me.AzureAuthenticationModeLabel)
        Me.MicrosoftAuthenticationGroupBox.Controls.Add(Me.AzureAuthenticationModeComboBox)
        Me.MicrosoftAuthenticationGroupBox.Controls.Add(Me.AuthInfoLabel)
        Me.MicrosoftAuthenticationGroupBox.Controls.Add(Me.WindowsAuthenticationRadioButton)
        Me.MicrosoftAuthenticationGroupBox.Controls.Add(Me.SqlServerAuthRadioButton)
        Me.MicrosoftAuthenticationGroupBox.Location = New System.Drawing.Point(10, 125)
        Me.MicrosoftAuthenticationGroupBox.Name = "MicrosoftAuthenticationGroupBox"
        Me.MicrosoftAuthenticationGroupBox.Size = New System.Drawing.Size(464, 155)
        Me.MicrosoftAuthenticationGroupBox.TabIndex = 14
        Me.MicrosoftAuthenticationGroupBox.TabStop = False
        Me.MicrosoftAuthenticationGroupBox.Text = "Microsoft Authentication Mode"
        '
        'AzureAuthenticationModeLabel
        '
        Me.AzureAuthenticationModeLabel.AutoSize = True
        Me.AzureAuthenticationModeLabel.Location = New System.Drawing.Point(15, 119)
        Me.AzureAuthenticationModeLabel.Name = "AzureAuthenticationModeLabel"
        Me.AzureAuthenticationModeLabel.Size = New System.Drawing.Size(148, 15)
        Me.AzureAuthenticationModeLabel.TabIndex = 3
        Me.AzureAuthenticationModeLabel.Text = "Entra authentication mode"
        '
        'AzureAuthenticationModeComboBox
        '
        Me.AzureAuthenticationModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AzureAuthenticationModeComboBox.FormattingEnabled = True
        Me.AzureAuthenticationModeComboBox.Items.AddRange(New Object() {"Interactive", "Integrated", "Default"})
        Me.AzureAuthenticationModeComboBox.Location = New System.Drawing.Point(173, 116)
        Me.AzureAuthenticationModeComboBox.Name = "AzureAuthenticationModeComboBox"
        Me.AzureAuthenticationModeComboBox.Size = New System.Drawing.Size(275, 23)
        Me.AzureAuthenticationModeComboBox.TabIndex = 4
        '
        'AuthInfoLabel
        '
        Me.AuthInfoLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AuthInfoLabel.Location = New System.Drawing.Point(15, 56)
        Me.AuthInfoLabel.Name = "AuthInfoLabel"
        Me.AuthInfoLabel.Size = New System.Drawing.Size(433, 49)
        Me.AuthInfoLabel.TabIndex = 2
        Me.AuthInfoLabel.Text = resources.GetString("AuthInfoLabel.Text")
        '
        'WindowsAuthenticationRadioButton
        '
        Me.WindowsAuthenticationRadioButton.AutoSize = True
        Me.WindowsAuthenticationRadioButton.Location = New System.Drawing.Point(279, 22)
        Me.WindowsAuthenticationRadioButton.Name = "WindowsAuthenticationRadioButton"
        Me.WindowsAuthenticationRadioButton.Size = New System.Drawing.Size(183, 19)
        Me.WindowsAuthenticationRadioButton.TabIndex = 1
        Me.WindowsAuthenticationRadioButton.Text = "Windows (AD) Authentication"
        Me.WindowsAuthenticationRadioButton.UseVisualStyleBackColor = True
        '
        'SqlServerAuthRadioButton
        '
        Me.SqlServerAuthRadioButton.AutoSize = True
        Me.SqlServerAuthRadioButton.Checked = True
        Me.SqlServerAuthRadioButton.Location = New System.Drawing.Point(15, 22)
        Me.SqlServerAuthRadioButton.Name = "SqlServerAuthRadioButton"
        Me.SqlServerAuthRadioButton.Size = New System.Drawing.Size(163, 19)
        Me.SqlServerAuthRadioButton.TabIndex = 0
        Me.SqlServerAuthRadioButton.TabStop = True
        Me.SqlServerAuthRadioButton.Text = "SQL Server Authentication"
        Me.SqlServerAuthRadioButton.UseVisualStyleBackColor = True
        '
        'PortTextBox
        '
        Me.PortTextBox.Location = New System.Drawing.Point(396, 96)
        Me.PortTextBox.MaxLength = 0
        Me.PortTextBox.Name = "PortTextBox"
        Me.PortTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortTextBox.Size = New System.Drawing.Size(75, 23)
        Me.PortTextBox.TabIndex = 13
        '
        'PortLabel
        '
        Me.PortLabel.AutoSize = True
        Me.PortLabel.Location = New System.Drawing.Point(355, 97)
        Me.PortLabel.Name = "PortLabel"
        Me.PortLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortLabel.Size = New System.Drawing.Size(29, 15)
        Me.PortLabel.TabIndex = 12
        Me.PortLabel.Text = "Port"
        '
        'PortOrDirectModeCheckBox
        '
        Me.PortOrDirectModeCheckBox.AutoSize = True
        Me.PortOrDirectModeCheckBox.Location = New System.Drawing.Point(9, 96)
        Me.PortOrDirectModeCheckBox.Name = "PortOrDirectModeCheckBox"
        Me.PortOrDirectModeCheckBox.Size = New System.Drawing.Size(287, 19)
        Me.PortOrDirectModeCheckBox.TabIndex = 11
        Me.PortOrDirectModeCheckBox.Text = "Oracle Direct Mode (need to specify SID and Port)"
        '
        'databaseNameLabel
        '
        Me.databaseNameLabel.AutoSize = True
        Me.databaseNameLabel.Location = New System.Drawing.Point(6, 70)
        Me.databaseNameLabel.Name = "databaseNameLabel"
        Me.databaseNameLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.databaseNameLabel.Size = New System.Drawing.Size(116, 15)
        Me.databaseNameLabel.TabIndex = 10
        Me.databaseNameLabel.Text = "Database name / SID"
        '
        'DatabaseNameTextBox
        '
        Me.DatabaseNameTextBox.Location = New System.Drawing.Point(127, 70)
        Me.DatabaseNameTextBox.MaxLength = 0
        Me.DatabaseNameTextBox.Name = "DatabaseNameTextBox"
        Me.DatabaseNameTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DatabaseNameTextBox.Size = New System.Drawing.Size(345, 23)
        Me.DatabaseNameTextBox.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(72, 15)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Server name"
        '
        'ServerNameTextBox
        '
        Me.ServerNameTextBox.Location = New System.Drawing.Point(127, 44)
        Me.ServerNameTextBox.MaxLength = 0
        Me.ServerNameTextBox.Name = "ServerNameTextBox"
        Me.ServerNameTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ServerNameTextBox.Size = New System.Drawing.Size(346, 23)
        Me.ServerNameTextBox.TabIndex = 7
        '
        'DatabaseTypeComboBox
        '
        Me.DatabaseTypeComboBox.FormattingEnabled = True
        Me.DatabaseTypeComboBox.Items.AddRange(New Object() {"Oracle", "Microsoft SQL Server"})
        Me.DatabaseTypeComboBox.Location = New System.Drawing.Point(127, 16)
        Me.DatabaseTypeComboBox.Name = "DatabaseTypeComboBox"
        Me.DatabaseTypeComboBox.Size = New System.Drawing.Size(346, 23)
        Me.DatabaseTypeComboBox.TabIndex = 6
        Me.DatabaseTypeComboBox.Text = "Microsoft SQL Server"
        '
        'dbPassLabel
        '
        Me.dbPassLabel.AutoSize = True
        Me.dbPassLabel.Location = New System.Drawing.Point(10, 334)
        Me.dbPassLabel.Name = "dbPassLabel"
        Me.dbPassLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dbPassLabel.Size = New System.Drawing.Size(57, 15)
        Me.dbPassLabel.TabIndex = 5
        Me.dbPassLabel.Text = "&Password"
        '
        'DbPasswordTextBox
        '
        Me.DbPasswordTextBox.AcceptsReturn = True
        Me.DbPasswordTextBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DbPasswordTextBox.Location = New System.Drawing.Point(124, 334)
        Me.DbPasswordTextBox.MaxLength = 0
        Me.DbPasswordTextBox.Name = "DbPasswordTextBox"
        Me.DbPasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.DbPasswordTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DbPasswordTextBox.Size = New System.Drawing.Size(346, 23)
        Me.DbPasswordTextBox.TabIndex = 4
        '
        'UserNameTextBox
        '
        Me.UserNameTextBox.AcceptsReturn = True
        Me.UserNameTextBox.Location = New System.Drawing.Point(125, 305)
        Me.UserNameTextBox.MaxLength = 0
        Me.UserNameTextBox.Name = "UserNameTextBox"
        Me.UserNameTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UserNameTextBox.Size = New System.Drawing.Size(346, 23)
        Me.UserNameTextBox.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(81, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Database type"
        '
        'userNameLabel
        '
        Me.userNameLabel.AutoSize = True
        Me.userNameLabel.Location = New System.Drawing.Point(10, 305)
        Me.userNameLabel.Name = "userNameLabel"
        Me.userNameLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.userNameLabel.Size = New System.Drawing.Size(63, 15)
        Me.userNameLabel.TabIndex = 1
        Me.userNameLabel.Text = "&User name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.MaximumSize = New System.Drawing.Size(490, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(483, 90)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'FtrlFileSecurityGroupBox
        '
        Me.FtrlFileSecurityGroupBox.AutoSize = True
        Me.FtrlFileSecurityGroupBox.Controls.Add(Me.PreventUnlistedUsersCheckBox)
        Me.FtrlFileSecurityGroupBox.Controls.Add(Me.PreventUseofCopiesCheckBox)
        Me.FtrlFileSecurityGroupBox.Controls.Add(Me.reenterPassLabel)
        Me.FtrlFileSecurityGroupBox.Controls.Add(Me.reenterFtrlPassTextBox)
        Me.FtrlFileSecurityGroupBox.Controls.Add(Me.ftrlPasswordLabel)
        Me.FtrlFileSecurityGroupBox.Controls.Add(Me.ftrlPasswordTextBox)
        Me.FtrlFileSecurityGroupBox.Location = New System.Drawing.Point(12, 487)
        Me.FtrlFileSecurityGroupBox.Name = "FtrlFileSecurityGroupBox"
        Me.FtrlFileSecurityGroupBox.Size = New System.Drawing.Size(488, 114)
        Me.FtrlFileSecurityGroupBox.TabIndex = 13
        Me.FtrlFileSecurityGroupBox.TabStop = False
        Me.FtrlFileSecurityGroupBox.Text = "Ftrl file security"
        '
        'PreventUseofCopiesCheckBox
        '
        Me.PreventUseofCopiesCheckBox.AutoSize = True
        Me.PreventUseofCopiesCheckBox.Location = New System.Drawing.Point(290, 73)
        Me.PreventUseofCopiesCheckBox.Name = "PreventUseofCopiesCheckBox"
        Me.PreventUseofCopiesCheckBox.Size = New System.Drawing.Size(192, 19)
        Me.PreventUseofCopiesCheckBox.TabIndex = 15
        Me.PreventUseofCopiesCheckBox.Text = "Prevent use of copies of .ftrl file"
        '
        'reenterPassLabel
        '
        Me.reenterPassLabel.Location = New System.Drawing.Point(7, 48)
        Me.reenterPassLabel.Name = "reenterPassLabel"
        Me.reenterPassLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.reenterPassLabel.Size = New System.Drawing.Size(116, 20)
        Me.reenterPassLabel.TabIndex = 10
        Me.reenterPassLabel.Text = "Confirm password"
        '
        'reenterFtrlPassTextBox
        '
        Me.reenterFtrlPassTextBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.reenterFtrlPassTextBox.Location = New System.Drawing.Point(127, 45)
        Me.reenterFtrlPassTextBox.MaxLength = 0
        Me.reenterFtrlPassTextBox.Name = "reenterFtrlPassTextBox"
        Me.reenterFtrlPassTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.reenterFtrlPassTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.reenterFtrlPassTextBox.Size = New System.Drawing.Size(344, 23)
        Me.reenterFtrlPassTextBox.TabIndex = 9
        '
        'ftrlPasswordLabel
        '
        Me.ftrlPasswordLabel.AutoSize = True
        Me.ftrlPasswordLabel.Location = New System.Drawing.Point(6, 19)
        Me.ftrlPasswordLabel.Name = "ftrlPasswordLabel"
        Me.ftrlPasswordLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ftrlPasswordLabel.Size = New System.Drawing.Size(77, 15)
        Me.ftrlPasswordLabel.TabIndex = 8
        Me.ftrlPasswordLabel.Text = "Ftrl password"
        '
        'ftrlPasswordTextBox
        '
        Me.ftrlPasswordTextBox.AcceptsReturn = True
        Me.ftrlPasswordTextBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ftrlPasswordTextBox.Location = New System.Drawing.Point(127, 19)
        Me.ftrlPasswordTextBox.MaxLength = 0
        Me.ftrlPasswordTextBox.Name = "ftrlPasswordTextBox"
        Me.ftrlPasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ftrlPasswordTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ftrlPasswordTextBox.Size = New System.Drawing.Size(344, 23)
        Me.ftrlPasswordTextBox.TabIndex = 7
        '
        'DisplayPasswordCheckBox
        '
        Me.DisplayPasswordCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DisplayPasswordCheckBox.AutoSize = True
        Me.DisplayPasswordCheckBox.Location = New System.Drawing.Point(18, 632)
        Me.DisplayPasswordCheckBox.Name = "DisplayPasswordCheckBox"
        Me.DisplayPasswordCheckBox.Size = New System.Drawing.Size(122, 19)
        Me.DisplayPasswordCheckBox.TabIndex = 14
        Me.DisplayPasswordCheckBox.Text = "Display passwords"
        '
        'DbLoginSpecificationForm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(524, 662)
        Me.Controls.Add(Me.DisplayPasswordCheckBox)
        Me.Controls.Add(Me.FtrlFileSecurityGroupBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DatabaseGroupBox)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Location = New System.Drawing.Point(189, 232)
        Me.MaximizeBox = False
        Me.Name = "DbLoginSpecificationForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Create .ftrl file for logging on to a database"
        Me.DatabaseGroupBox.ResumeLayout(False)
        Me.DatabaseGroupBox.PerformLayout()
        Me.MicrosoftAuthenticationGroupBox.ResumeLayout(False)
        Me.MicrosoftAuthenticationGroupBox.PerformLayout()
        Me.FtrlFileSecurityGroupBox.ResumeLayout(False)
        Me.FtrlFileSecurityGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
