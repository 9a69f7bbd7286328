<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DBItemPropertiesWindow
    Inherits FutureBaseModalForm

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
        Me.components = New System.ComponentModel.Container()
        Me.spacerLabel1 = New System.Windows.Forms.Label()
        Me.IconPictureBox = New System.Windows.Forms.PictureBox()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ReadPermissionCheckBox = New System.Windows.Forms.CheckBox()
        Me.WritePermissionCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ApprovedCheckBox = New System.Windows.Forms.CheckBox()
        Me.EndorsedCheckBox = New System.Windows.Forms.CheckBox()
        Me.ModifyPermissionsButton = New System.Windows.Forms.Button()
        Me.ModifyApprovalsButton = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TypeOfFileTextBox = New System.Windows.Forms.TextBox()
        Me.ItemIDTextBox = New System.Windows.Forms.TextBox()
        Me.FullPathTextBox = New System.Windows.Forms.TextBox()
        Me.SizeTextBox = New System.Windows.Forms.TextBox()
        Me.DateCreatedTextBox = New System.Windows.Forms.TextBox()
        Me.DateModifiedTextBox = New System.Windows.Forms.TextBox()
        Me.OwnerTextBox = New System.Windows.Forms.TextBox()
        Me.ReadPermissionRuleLabel = New System.Windows.Forms.Label()
        Me.WritePermissionRuleLabel = New System.Windows.Forms.Label()
        CType(Me.IconPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'spacerLabel1
        '
        Me.spacerLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spacerLabel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.spacerLabel1.Location = New System.Drawing.Point(15, 75)
        Me.spacerLabel1.Margin = New System.Windows.Forms.Padding(6)
        Me.spacerLabel1.Name = "spacerLabel1"
        Me.spacerLabel1.Size = New System.Drawing.Size(334, 2)
        Me.spacerLabel1.TabIndex = 0
        '
        'IconPictureBox
        '
        Me.IconPictureBox.Location = New System.Drawing.Point(15, 15)
        Me.IconPictureBox.Margin = New System.Windows.Forms.Padding(6)
        Me.IconPictureBox.Name = "IconPictureBox"
        Me.IconPictureBox.Size = New System.Drawing.Size(48, 48)
        Me.IconPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.IconPictureBox.TabIndex = 1
        Me.IconPictureBox.TabStop = False
        '
        'NameTextBox
        '
        Me.NameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameTextBox.Location = New System.Drawing.Point(97, 40)
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(252, 23)
        Me.NameTextBox.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(15, 146)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(334, 2)
        Me.Label1.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(15, 214)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(334, 2)
        Me.Label2.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(15, 309)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(334, 2)
        Me.Label3.TabIndex = 5
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CloseButton.Location = New System.Drawing.Point(145, 472)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 6
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 89)
        Me.Label4.Margin = New System.Windows.Forms.Padding(6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 15)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Type of file:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 160)
        Me.Label5.Margin = New System.Windows.Forms.Padding(6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 15)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Full Path:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 187)
        Me.Label6.Margin = New System.Windows.Forms.Padding(6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 15)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Size:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 228)
        Me.Label7.Margin = New System.Windows.Forms.Padding(6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 15)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Created:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 255)
        Me.Label8.Margin = New System.Windows.Forms.Padding(6)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 15)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Modified:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(15, 282)
        Me.Label9.Margin = New System.Windows.Forms.Padding(6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 15)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Owner:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 323)
        Me.Label10.Margin = New System.Windows.Forms.Padding(6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(73, 15)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Permissions:"
        '
        'ReadPermissionCheckBox
        '
        Me.ReadPermissionCheckBox.AutoCheck = False
        Me.ReadPermissionCheckBox.AutoSize = True
        Me.ReadPermissionCheckBox.Location = New System.Drawing.Point(97, 322)
        Me.ReadPermissionCheckBox.Name = "ReadPermissionCheckBox"
        Me.ReadPermissionCheckBox.Size = New System.Drawing.Size(52, 19)
        Me.ReadPermissionCheckBox.TabIndex = 22
        Me.ReadPermissionCheckBox.Text = "Read"
        Me.ToolTip1.SetToolTip(Me.ReadPermissionCheckBox, "Click on the ""Modify"" button to edit the value.")
        Me.ReadPermissionCheckBox.UseVisualStyleBackColor = True
        '
        'WritePermissionCheckBox
        '
        Me.WritePermissionCheckBox.AutoCheck = False
        Me.WritePermissionCheckBox.AutoSize = True
        Me.WritePermissionCheckBox.Location = New System.Drawing.Point(97, 347)
        Me.WritePermissionCheckBox.Name = "WritePermissionCheckBox"
        Me.WritePermissionCheckBox.Size = New System.Drawing.Size(54, 19)
        Me.WritePermissionCheckBox.TabIndex = 23
        Me.WritePermissionCheckBox.Text = "Write"
        Me.ToolTip1.SetToolTip(Me.WritePermissionCheckBox, "Click on the ""Modify"" button to edit the value.")
        Me.WritePermissionCheckBox.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.Location = New System.Drawing.Point(15, 375)
        Me.Label11.Margin = New System.Windows.Forms.Padding(6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(334, 2)
        Me.Label11.TabIndex = 24
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(15, 389)
        Me.Label12.Margin = New System.Windows.Forms.Padding(6)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 15)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Approvals:"
        '
        'ApprovedCheckBox
        '
        Me.ApprovedCheckBox.AutoCheck = False
        Me.ApprovedCheckBox.AutoSize = True
        Me.ApprovedCheckBox.Location = New System.Drawing.Point(97, 388)
        Me.ApprovedCheckBox.Name = "ApprovedCheckBox"
        Me.ApprovedCheckBox.Size = New System.Drawing.Size(139, 19)
        Me.ApprovedCheckBox.TabIndex = 26
        Me.ApprovedCheckBox.Text = "Approved and Frozen"
        Me.ToolTip1.SetToolTip(Me.ApprovedCheckBox, "Click on the ""Modify"" button to edit the value.")
        Me.ApprovedCheckBox.UseVisualStyleBackColor = True
        '
        'EndorsedCheckBox
        '
        Me.EndorsedCheckBox.AutoCheck = False
        Me.EndorsedCheckBox.AutoSize = True
        Me.EndorsedCheckBox.Location = New System.Drawing.Point(97, 413)
        Me.EndorsedCheckBox.Name = "EndorsedCheckBox"
        Me.EndorsedCheckBox.Size = New System.Drawing.Size(75, 19)
        Me.EndorsedCheckBox.TabIndex = 27
        Me.EndorsedCheckBox.Text = "Endorsed"
        Me.ToolTip1.SetToolTip(Me.EndorsedCheckBox, "Click on the ""Modify"" button to edit the value.")
        Me.EndorsedCheckBox.UseVisualStyleBackColor = True
        '
        'ModifyPermissionsButton
        '
        Me.ModifyPermissionsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ModifyPermissionsButton.Location = New System.Drawing.Point(274, 343)
        Me.ModifyPermissionsButton.Name = "ModifyPermissionsButton"
        Me.ModifyPermissionsButton.Size = New System.Drawing.Size(75, 23)
        Me.ModifyPermissionsButton.TabIndex = 28
        Me.ModifyPermissionsButton.Text = "Modify..."
        Me.ModifyPermissionsButton.UseVisualStyleBackColor = True
        '
        'ModifyApprovalsButton
        '
        Me.ModifyApprovalsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ModifyApprovalsButton.Location = New System.Drawing.Point(274, 409)
        Me.ModifyApprovalsButton.Name = "ModifyApprovalsButton"
        Me.ModifyApprovalsButton.Size = New System.Drawing.Size(75, 23)
        Me.ModifyApprovalsButton.TabIndex = 29
        Me.ModifyApprovalsButton.Text = "Modify..."
        Me.ModifyApprovalsButton.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(15, 116)
        Me.Label14.Margin = New System.Windows.Forms.Padding(6)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(21, 15)
        Me.Label14.TabIndex = 30
        Me.Label14.Text = "ID:"
        '
        'TypeOfFileTextBox
        '
        Me.TypeOfFileTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TypeOfFileTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.TypeOfFileTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TypeOfFileTextBox.Location = New System.Drawing.Point(97, 89)
        Me.TypeOfFileTextBox.Margin = New System.Windows.Forms.Padding(6)
        Me.TypeOfFileTextBox.Name = "TypeOfFileTextBox"
        Me.TypeOfFileTextBox.ReadOnly = True
        Me.TypeOfFileTextBox.Size = New System.Drawing.Size(252, 16)
        Me.TypeOfFileTextBox.TabIndex = 32
        Me.TypeOfFileTextBox.Text = "text"
        '
        'ItemIDTextBox
        '
        Me.ItemIDTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ItemIDTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.ItemIDTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ItemIDTextBox.Location = New System.Drawing.Point(97, 116)
        Me.ItemIDTextBox.Margin = New System.Windows.Forms.Padding(6)
        Me.ItemIDTextBox.Name = "ItemIDTextBox"
        Me.ItemIDTextBox.ReadOnly = True
        Me.ItemIDTextBox.Size = New System.Drawing.Size(252, 16)
        Me.ItemIDTextBox.TabIndex = 33
        Me.ItemIDTextBox.Text = "text"
        '
        'FullPathTextBox
        '
        Me.FullPathTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FullPathTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.FullPathTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.FullPathTextBox.Location = New System.Drawing.Point(97, 160)
        Me.FullPathTextBox.Margin = New System.Windows.Forms.Padding(6)
        Me.FullPathTextBox.Name = "FullPathTextBox"
        Me.FullPathTextBox.ReadOnly = True
        Me.FullPathTextBox.Size = New System.Drawing.Size(252, 16)
        Me.FullPathTextBox.TabIndex = 34
        Me.FullPathTextBox.Text = "text"
        '
        'SizeTextBox
        '
        Me.SizeTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SizeTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.SizeTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SizeTextBox.Location = New System.Drawing.Point(97, 186)
        Me.SizeTextBox.Margin = New System.Windows.Forms.Padding(6)
        Me.SizeTextBox.Name = "SizeTextBox"
        Me.SizeTextBox.ReadOnly = True
        Me.SizeTextBox.Size = New System.Drawing.Size(252, 16)
        Me.SizeTextBox.TabIndex = 35
        Me.SizeTextBox.Text = "text"
        '
        'DateCreatedTextBox
        '
        Me.DateCreatedTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DateCreatedTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.DateCreatedTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DateCreatedTextBox.Location = New System.Drawing.Point(97, 228)
        Me.DateCreatedTextBox.Margin = New System.Windows.Forms.Padding(6)
        Me.DateCreatedTextBox.Name = "DateCreatedTextBox"
        Me.DateCreatedTextBox.ReadOnly = True
        Me.DateCreatedTextBox.Size = New System.Drawing.Size(252, 16)
        Me.DateCreatedTextBox.TabIndex = 36
        Me.DateCreatedTextBox.Text = "text"
        '
        'DateModifiedTextBox
        '
        Me.DateModifiedTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DateModifiedTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.DateModifiedTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DateModifiedTextBox.Location = New System.Drawing.Point(97, 254)
        Me.DateModifiedTextBox.Margin = New System.Windows.Forms.Padding(6)
        Me.DateModifiedTextBox.Name = "DateModifiedTextBox"
        Me.DateModifiedTextBox.ReadOnly = True
        Me.DateModifiedTextBox.Size = New System.Drawing.Size(252, 16)
        Me.DateModifiedTextBox.TabIndex = 37
        Me.DateModifiedTextBox.Text = "text"
        '
        'OwnerTextBox
        '
        Me.OwnerTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OwnerTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.OwnerTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.OwnerTextBox.Location = New System.Drawing.Point(97, 281)
        Me.OwnerTextBox.Margin = New System.Windows.Forms.Padding(6)
        Me.OwnerTextBox.Name = "OwnerTextBox"
        Me.OwnerTextBox.ReadOnly = True
        Me.OwnerTextBox.Size = New System.Drawing.Size(252, 16)
        Me.OwnerTextBox.TabIndex = 38
        Me.OwnerTextBox.Text = "text"
        '
        'ReadPermissionRuleLabel
        '
        Me.ReadPermissionRuleLabel.AutoSize = True
        Me.ReadPermissionRuleLabel.Location = New System.Drawing.Point(157, 323)
        Me.ReadPermissionRuleLabel.Name = "ReadPermissionRuleLabel"
        Me.ReadPermissionRuleLabel.Size = New System.Drawing.Size(47, 15)
        Me.ReadPermissionRuleLabel.TabIndex = 39
        Me.ReadPermissionRuleLabel.Text = "Label13"
        '
        'WritePermissionRuleLabel
        '
        Me.WritePermissionRuleLabel.AutoSize = True
        Me.WritePermissionRuleLabel.Location = New System.Drawing.Point(157, 348)
        Me.WritePermissionRuleLabel.Name = "WritePermissionRuleLabel"
        Me.WritePermissionRuleLabel.Size = New System.Drawing.Size(47, 15)
        Me.WritePermissionRuleLabel.TabIndex = 40
        Me.WritePermissionRuleLabel.Text = "Label15"
        '
        'DBItemPropertiesWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(364, 507)
        Me.Controls.Add(Me.WritePermissionRuleLabel)
        Me.Controls.Add(Me.ReadPermissionRuleLabel)
        Me.Controls.Add(Me.OwnerTextBox)
        Me.Controls.Add(Me.DateModifiedTextBox)
        Me.Controls.Add(Me.DateCreatedTextBox)
        Me.Controls.Add(Me.SizeTextBox)
        Me.Controls.Add(Me.FullPathTextBox)
        Me.Controls.Add(Me.ItemIDTextBox)
        Me.Controls.Add(Me.TypeOfFileTextBox)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.ModifyApprovalsButton)
        Me.Controls.Add(Me.ModifyPermissionsButton)
        Me.Controls.Add(Me.EndorsedCheckBox)
        Me.Controls.Add(Me.ApprovedCheckBox)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.WritePermissionCheckBox)
        Me.Controls.Add(Me.ReadPermissionCheckBox)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NameTextBox)
        Me.Controls.Add(Me.IconPictureBox)
        Me.Controls.Add(Me.spacerLabel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "DBItemPropertiesWindow"
        Me.Text = "DBItemPropertiesWindow"
        CType(Me.IconPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents spacerLabel1 As System.Windows.Forms.Label
    Friend WithEvents IconPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ReadPermissionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents WritePermissionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ApprovedCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EndorsedCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ModifyPermissionsButton As System.Windows.Forms.Button
    Friend WithEvents ModifyApprovalsButton As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TypeOfFileTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ItemIDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FullPathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SizeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DateCreatedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DateModifiedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OwnerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ReadPermissionRuleLabel As System.Windows.Forms.Label
    Friend WithEvents WritePermissionRuleLabel As System.Windows.Forms.Label
End Class
