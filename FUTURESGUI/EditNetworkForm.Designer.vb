<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditNetworkForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditNetworkForm))
        Me.BoundaryPressureTextBox = New System.Windows.Forms.TextBox()
        Me.typeflag = New System.Windows.Forms.GroupBox()
        Me.WaterInjection = New System.Windows.Forms.RadioButton()
        Me.production = New System.Windows.Forms.RadioButton()
        Me.GasInjection = New System.Windows.Forms.RadioButton()
        Me.networknametext = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.networknamelabel = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PressureUnitsLabel = New System.Windows.Forms.Label()
        Me.grbxLinesBetweenNodes = New System.Windows.Forms.GroupBox()
        Me.rbtnSquaredLines = New System.Windows.Forms.RadioButton()
        Me.rbtnStraightLines = New System.Windows.Forms.RadioButton()
        Me.typeflag.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grbxLinesBetweenNodes.SuspendLayout()
        Me.SuspendLayout()
        '
        'BoundaryPressureTextBox
        '
        Me.BoundaryPressureTextBox.AcceptsReturn = True
        Me.BoundaryPressureTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.BoundaryPressureTextBox.Location = New System.Drawing.Point(128, 164)
        Me.BoundaryPressureTextBox.MaxLength = 0
        Me.BoundaryPressureTextBox.Name = "BoundaryPressureTextBox"
        Me.BoundaryPressureTextBox.Size = New System.Drawing.Size(179, 23)
        Me.BoundaryPressureTextBox.TabIndex = 7
        Me.BoundaryPressureTextBox.Text = "150"
        Me.BoundaryPressureTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'typeflag
        '
        Me.typeflag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.typeflag.Controls.Add(Me.WaterInjection)
        Me.typeflag.Controls.Add(Me.production)
        Me.typeflag.Controls.Add(Me.GasInjection)
        Me.typeflag.Location = New System.Drawing.Point(8, 38)
        Me.typeflag.Name = "typeflag"
        Me.typeflag.Size = New System.Drawing.Size(581, 110)
        Me.typeflag.TabIndex = 2
        Me.typeflag.TabStop = False
        Me.typeflag.Text = "Network Type (applies to all scenarios)"
        '
        'WaterInjection
        '
        Me.WaterInjection.AutoSize = True
        Me.WaterInjection.Location = New System.Drawing.Point(6, 47)
        Me.WaterInjection.Name = "WaterInjection"
        Me.WaterInjection.Size = New System.Drawing.Size(105, 19)
        Me.WaterInjection.TabIndex = 1
        Me.WaterInjection.Text = "Water injection"
        '
        'production
        '
        Me.production.AutoSize = True
        Me.production.Location = New System.Drawing.Point(6, 22)
        Me.production.Name = "production"
        Me.production.Size = New System.Drawing.Size(84, 19)
        Me.production.TabIndex = 0
        Me.production.Text = "Production"
        '
        'GasInjection
        '
        Me.GasInjection.AutoSize = True
        Me.GasInjection.Location = New System.Drawing.Point(6, 72)
        Me.GasInjection.Name = "GasInjection"
        Me.GasInjection.Size = New System.Drawing.Size(93, 19)
        Me.GasInjection.TabIndex = 2
        Me.GasInjection.Text = "Gas injection"
        '
        'networknametext
        '
        Me.networknametext.AcceptsReturn = True
        Me.networknametext.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.networknametext.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.networknametext.Location = New System.Drawing.Point(110, 8)
        Me.networknametext.MaxLength = 0
        Me.networknametext.Name = "networknametext"
        Me.networknametext.Size = New System.Drawing.Size(481, 23)
        Me.networknametext.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 167)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Boundary pressure"
        '
        'networknamelabel
        '
        Me.networknamelabel.AutoSize = True
        Me.networknamelabel.Location = New System.Drawing.Point(5, 11)
        Me.networknamelabel.Name = "networknamelabel"
        Me.networknamelabel.Size = New System.Drawing.Size(99, 15)
        Me.networknamelabel.TabIndex = 0
        Me.networknamelabel.Text = "Name of network"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.PressureUnitsLabel)
        Me.Panel1.Controls.Add(Me.grbxLinesBetweenNodes)
        Me.Panel1.Controls.Add(Me.typeflag)
        Me.Panel1.Controls.Add(Me.networknametext)
        Me.Panel1.Controls.Add(Me.networknamelabel)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.BoundaryPressureTextBox)
        Me.Panel1.Location = New System.Drawing.Point(0, 49)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(598, 306)
        Me.Panel1.TabIndex = 1
        '
        'PressureUnitsLabel
        '
        Me.PressureUnitsLabel.AutoSize = True
        Me.PressureUnitsLabel.Location = New System.Drawing.Point(313, 167)
        Me.PressureUnitsLabel.Name = "PressureUnitsLabel"
        Me.PressureUnitsLabel.Size = New System.Drawing.Size(28, 15)
        Me.PressureUnitsLabel.TabIndex = 14
        Me.PressureUnitsLabel.Text = "psia"
        '
        'grbxLinesBetweenNodes
        '
        Me.grbxLinesBetweenNodes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbxLinesBetweenNodes.Controls.Add(Me.rbtnSquaredLines)
        Me.grbxLinesBetweenNodes.Controls.Add(Me.rbtnStraightLines)
        Me.grbxLinesBetweenNodes.Location = New System.Drawing.Point(13, 213)
        Me.grbxLinesBetweenNodes.Name = "grbxLinesBetweenNodes"
        Me.grbxLinesBetweenNodes.Size = New System.Drawing.Size(579, 74)
        Me.grbxLinesBetweenNodes.TabIndex = 11
        Me.grbxLinesBetweenNodes.TabStop = False
        Me.grbxLinesBetweenNodes.Text = "Display option for lines on network map"
        '
        'rbtnSquaredLines
        '
        Me.rbtnSquaredLines.AutoSize = True
        Me.rbtnSquaredLines.Checked = True
        Me.rbtnSquaredLines.Location = New System.Drawing.Point(6, 47)
        Me.rbtnSquaredLines.Name = "rbtnSquaredLines"
        Me.rbtnSquaredLines.Size = New System.Drawing.Size(95, 19)
        Me.rbtnSquaredLines.TabIndex = 1
        Me.rbtnSquaredLines.TabStop = True
        Me.rbtnSquaredLines.Text = "Squared lines"
        Me.rbtnSquaredLines.UseVisualStyleBackColor = True
        '
        'rbtnStraightLines
        '
        Me.rbtnStraightLines.AutoSize = True
        Me.rbtnStraightLines.Location = New System.Drawing.Point(6, 22)
        Me.rbtnStraightLines.Name = "rbtnStraightLines"
        Me.rbtnStraightLines.Size = New System.Drawing.Size(93, 19)
        Me.rbtnStraightLines.TabIndex = 0
        Me.rbtnStraightLines.Text = "Straight lines"
        Me.rbtnStraightLines.UseVisualStyleBackColor = True
        '
        'EditNetworkForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(604, 405)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(388, 146)
        Me.Name = "EditNetworkForm"
        Me.Text = "Edit Network Properties"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.typeflag.ResumeLayout(False)
        Me.typeflag.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grbxLinesBetweenNodes.ResumeLayout(False)
        Me.grbxLinesBetweenNodes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BoundaryPressureTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WaterInjection As System.Windows.Forms.RadioButton
    Friend WithEvents production As System.Windows.Forms.RadioButton
    Friend WithEvents GasInjection As System.Windows.Forms.RadioButton
    Friend WithEvents typeflag As System.Windows.Forms.GroupBox
    Friend WithEvents networknametext As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents networknamelabel As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grbxLinesBetweenNodes As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnSquaredLines As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnStraightLines As System.Windows.Forms.RadioButton
    Friend WithEvents SetBackgroundImageButton As System.Windows.Forms.Button
    Friend WithEvents RemoveBackgroundImageButton As System.Windows.Forms.Button
    Friend WithEvents PressureUnitsLabel As Label
End Class
