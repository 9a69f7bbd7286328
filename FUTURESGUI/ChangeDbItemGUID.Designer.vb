Partial Class ChangeDbItemGUID
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents newGuidBox As System.Windows.Forms.TextBox
    Public WithEvents spectreNameBox As System.Windows.Forms.TextBox
    Public WithEvents browseButton As System.Windows.Forms.Button
    Public WithEvents DBLocationBox As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents BrowseSpectreButton As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChangeDbItemGUID))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cancelButton_Renamed = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.newGuidBox = New System.Windows.Forms.TextBox()
        Me.spectreNameBox = New System.Windows.Forms.TextBox()
        Me.browseButton = New System.Windows.Forms.Button()
        Me.DBLocationBox = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BrowseSpectreButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cancelButton_Renamed
        '
        Me.cancelButton_Renamed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.cancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.cancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cancelButton_Renamed.Location = New System.Drawing.Point(309, 242)
        Me.cancelButton_Renamed.Name = "cancelButton_Renamed"
        Me.cancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cancelButton_Renamed.Size = New System.Drawing.Size(81, 25)
        Me.cancelButton_Renamed.TabIndex = 9
        Me.cancelButton_Renamed.Text = "Cancel"
        Me.cancelButton_Renamed.UseVisualStyleBackColor = False
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(205, 242)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(81, 25)
        Me.OKButton.TabIndex = 8
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'newGuidBox
        '
        Me.newGuidBox.AcceptsReturn = True
        Me.newGuidBox.BackColor = System.Drawing.SystemColors.Window
        Me.newGuidBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.newGuidBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.newGuidBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.newGuidBox.Location = New System.Drawing.Point(135, 104)
        Me.newGuidBox.MaxLength = 0
        Me.newGuidBox.Name = "newGuidBox"
        Me.newGuidBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.newGuidBox.Size = New System.Drawing.Size(378, 20)
        Me.newGuidBox.TabIndex = 6
        '
        'spectreNameBox
        '
        Me.spectreNameBox.AcceptsReturn = True
        Me.spectreNameBox.BackColor = System.Drawing.SystemColors.Window
        Me.spectreNameBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.spectreNameBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spectreNameBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.spectreNameBox.Location = New System.Drawing.Point(135, 72)
        Me.spectreNameBox.MaxLength = 0
        Me.spectreNameBox.Name = "spectreNameBox"
        Me.spectreNameBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spectreNameBox.Size = New System.Drawing.Size(378, 20)
        Me.spectreNameBox.TabIndex = 4
        '
        'browseButton
        '
        Me.browseButton.BackColor = System.Drawing.SystemColors.Control
        Me.browseButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.browseButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.browseButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.browseButton.Location = New System.Drawing.Point(528, 19)
        Me.browseButton.Name = "browseButton"
        Me.browseButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.browseButton.Size = New System.Drawing.Size(65, 25)
        Me.browseButton.TabIndex = 2
        Me.browseButton.Text = "Browse..."
        Me.browseButton.UseVisualStyleBackColor = False
        '
        'DBLocationBox
        '
        Me.DBLocationBox.AcceptsReturn = True
        Me.DBLocationBox.BackColor = System.Drawing.SystemColors.Window
        Me.DBLocationBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DBLocationBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DBLocationBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DBLocationBox.Location = New System.Drawing.Point(135, 21)
        Me.DBLocationBox.MaxLength = 0
        Me.DBLocationBox.Name = "DBLocationBox"
        Me.DBLocationBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DBLocationBox.Size = New System.Drawing.Size(378, 20)
        Me.DBLocationBox.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(13, 150)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(577, 89)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = resources.GetString("Label4.Text")
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(113, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "New GUID"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(105, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Spectre to change"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(113, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Database"
        '
        'BrowseSpectreButton
        '
        Me.BrowseSpectreButton.BackColor = System.Drawing.SystemColors.Control
        Me.BrowseSpectreButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.BrowseSpectreButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrowseSpectreButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BrowseSpectreButton.Location = New System.Drawing.Point(528, 70)
        Me.BrowseSpectreButton.Name = "BrowseSpectreButton"
        Me.BrowseSpectreButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BrowseSpectreButton.Size = New System.Drawing.Size(65, 25)
        Me.BrowseSpectreButton.TabIndex = 10
        Me.BrowseSpectreButton.Text = "Browse..."
        Me.BrowseSpectreButton.UseVisualStyleBackColor = False
        '
        'ChangeDbItemGUID
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cancelButton_Renamed
        Me.ClientSize = New System.Drawing.Size(602, 279)
        Me.Controls.Add(Me.BrowseSpectreButton)
        Me.Controls.Add(Me.cancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.newGuidBox)
        Me.Controls.Add(Me.spectreNameBox)
        Me.Controls.Add(Me.browseButton)
        Me.Controls.Add(Me.DBLocationBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChangeDbItemGUID"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Change the GUID of a Spectre in a FUTURES database"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
