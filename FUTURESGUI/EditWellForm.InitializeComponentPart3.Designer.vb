Partial Class EditWellForm
    Inherits EditRunEntityForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.AbandonmentCutLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentCutLabel.Size = New System.Drawing.Size(82, 20)
        Me.AbandonmentCutLabel.TabIndex = 39
        Me.AbandonmentCutLabel.Text = "Water-cut >"
        Me.AbandonmentCutLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me._wf1_maxrates_6)
        Me.Frame2.Controls.Add(Me.maxProdGasLabel)
        Me.Frame2.Controls.Add(Me.wf1_units6)
        Me.Frame2.Controls.Add(Me._wf1_maxrates_1)
        Me.Frame2.Controls.Add(Me._wf1_maxrates_5)
        Me.Frame2.Controls.Add(Me._wf1_maxrates_2)
        Me.Frame2.Controls.Add(Me._wf1_maxrates_3)
        Me.Frame2.Controls.Add(Me._wf1_maxrates_4)
        Me.Frame2.Controls.Add(Me.maxOilRateLabel)
        Me.Frame2.Controls.Add(Me.maxWaterRateLabel)
        Me.Frame2.Controls.Add(Me.maxLiquidRateLabel)
        Me.Frame2.Controls.Add(Me.maxTotalGasLabel)
        Me.Frame2.Controls.Add(Me.maxLiftGasLabel)
        Me.Frame2.Controls.Add(Me.wf1_units5)
        Me.Frame2.Controls.Add(Me.wf1_units4)
        Me.Frame2.Controls.Add(Me.wf1_units3)
        Me.Frame2.Controls.Add(Me.wf1_units2)
        Me.Frame2.Controls.Add(Me.wf1_units1)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 6)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(352, 218)
        Me.Frame2.TabIndex = 22
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Capacity Constraints (peak rates i.e. per operating day)"
        '
        '_wf1_maxrates_6
        '
        Me._wf1_maxrates_6.AcceptsReturn = True
        Me._wf1_maxrates_6.BackColor = System.Drawing.SystemColors.Window
        Me._wf1_maxrates_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._wf1_maxrates_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._wf1_maxrates_6.Location = New System.Drawing.Point(146, 146)
        Me._wf1_maxrates_6.MaxLength = 0
        Me._wf1_maxrates_6.Name = "_wf1_maxrates_6"
        Me._wf1_maxrates_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._wf1_maxrates_6.Size = New System.Drawing.Size(101, 23)
        Me._wf1_maxrates_6.TabIndex = 27
        Me._wf1_maxrates_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'maxProdGasLabel
        '
        Me.maxProdGasLabel.AutoSize = True
        Me.maxProdGasLabel.BackColor = System.Drawing.SystemColors.Control
        Me.maxProdGasLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.maxProdGasLabel.Location = New System.Drawing.Point(6, 149)
        Me.maxProdGasLabel.Name = "maxProdGasLabel"
        Me.maxProdGasLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.maxProdGasLabel.Size = New System.Drawing.Size(82, 15)
        Me.maxProdGasLabel.TabIndex = 26
        Me.maxProdGasLabel.Text = "Max. Prod Gas"
        '
        'wf1_units6
        '
        Me.wf1_units6.AutoSize = True
        Me.wf1_units6.BackColor = System.Drawing.SystemColors.Control
        Me.wf1_units6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wf1_units6.Location = New System.Drawing.Point(253, 149)
        Me.wf1_units6.Name = "wf1_units6"
        Me.wf1_units6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wf1_units6.Size = New System.Drawing.Size(52, 15)
        Me.wf1_units6.TabIndex = 28
        Me.wf1_units6.Text = "kscf/day"
        '
        '_wf1_maxrates_1
        '
        Me._wf1_maxrates_1.AcceptsReturn = True
        Me._wf1_maxrates_1.BackColor = System.Drawing.SystemColors.Window
        Me._wf1_maxrates_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._wf1_maxrates_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._wf1_maxrates_1.Location = New System.Drawing.Point(146, 30)
        Me._wf1_maxrates_1.MaxLength = 0
        Me._wf1_maxrates_1.Name = "_wf1_maxrates_1"
        Me._wf1_maxrates_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._wf1_maxrates_1.Size = New System.Drawing.Size(101, 23)
        Me._wf1_maxrates_1.TabIndex = 1
        Me._wf1_maxrates_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_wf1_maxrates_5
        '
        Me._wf1_maxrates_5.AcceptsReturn = True
        Me._wf1_maxrates_5.BackColor = System.Drawing.SystemColors.Window
        Me._wf1_maxrates_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._wf1_maxrates_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._wf1_maxrates_5.Location = New System.Drawing.Point(146, 176)
        Me._wf1_maxrates_5.MaxLength = 0
        Me._wf1_maxrates_5.Name = "_wf1_maxrates_5"
        Me._wf1_maxrates_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._wf1_maxrates_5.Size = New System.Drawing.Size(101, 23)
        Me._wf1_maxrates_5.TabIndex = 19
        Me._wf1_maxrates_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_wf1_maxrates_2
        '
        Me._wf1_maxrates_2.AcceptsReturn = True
        Me._wf1_maxrates_2.BackColor = System.Drawing.SystemColors.Window
        Me._wf1_maxrates_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._wf1_maxrates_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._wf1_maxrates_2.Location = New System.Drawing.Point(146, 59)
        Me._wf1_maxrates_2.MaxLength = 0
        Me._wf1_maxrates_2.Name = "_wf1_maxrates_2"
        Me._wf1_maxrates_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._wf1_maxrates_2.Size = New System.Drawing.Size(101, 23)
        Me._wf1_maxrates_2.TabIndex = 4
        Me._wf1_maxrates_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_wf1_maxrates_3
        '
        Me._wf1_maxrates_3.AcceptsReturn = True
        Me._wf1_maxrates_3.BackColor = System.Drawing.SystemColors.Window
        Me._wf1_maxrates_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._wf1_maxrates_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._wf1_maxrates_3.Location = New System.Drawing.Point(146, 88)
        Me._wf1_maxrates_3.MaxLength = 0
        Me._wf1_maxrates_3.Name = "_wf1_maxrates_3"
        Me._wf1_maxrates_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._wf1_maxrates_3.Size = New System.Drawing.Size(101, 23)
        Me._wf1_maxrates_3.TabIndex = 7
        Me._wf1_maxrates_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_wf1_maxrates_4
        '
        Me._wf1_maxrates_4.AcceptsReturn = True
        Me._wf1_maxrates_4.BackColor = System.Drawing.SystemColors.Window
        Me._wf1_maxrates_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._wf1_maxrates_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._wf1_maxrates_4.Location = New System.Drawing.Point(146, 117)
        Me._wf1_maxrates_4.MaxLength = 0
        Me._wf1_maxrates_4.Name = "_wf1_maxrates_4"
        Me._wf1_maxrates_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._wf1_maxrates_4.Size = New System.Drawing.Size(101, 23)
        Me._wf1_maxrates_4.TabIndex = 10
        Me._wf1_maxrates_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'maxOilRateLabel
        '
        Me.maxOilRateLabel.AutoSize = True
        Me.maxOilRateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.maxOilRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.maxOilRateLabel.Location = New System.Drawing.Point(6, 33)
        Me.maxOilRateLabel.Name = "maxOilRateLabel"
        Me.maxOilRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.maxOilRateLabel.Size = New System.Drawing.Size(76, 15)
        Me.maxOilRateLabel.TabIndex = 0
        Me.maxOilRateLabel.Text = "Max. Oil Rate"
        '
        'maxWaterRateLabel
        '
        Me.maxWaterRateLabel.AutoSize = True
        Me.maxWaterRateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.maxWaterRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.maxWaterRateLabel.Location = New System.Drawing.Point(6, 62)
        Me.maxWaterRateLabel.Name = "maxWaterRateLabel"
        Me.maxWaterRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.maxWaterRateLabel.Size = New System.Drawing.Size(92, 15)
        Me.maxWaterRateLabel.TabIndex = 3
        Me.maxWaterRateLabel.Text = "Max. Water Rate"
        '
        'maxLiquidRateLabel
        '
        Me.maxLiquidRateLabel.AutoSize = True
        Me.maxLiquidRateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.maxLiquidRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.maxLiquidRateLabel.Location = New System.Drawing.Point(6, 91)
        Me.maxLiquidRateLabel.Name = "maxLiquidRateLabel"
        Me.maxLiquidRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.maxLiquidRateLabel.Size = New System.Drawing.Size(94, 15)
        Me.maxLiquidRateLabel.TabIndex = 6
        Me.maxLiquidRateLabel.Text = "Max. Liquid Rate"
        '
        'maxTotalGasLabel
        '
        Me.maxTotalGasLabel.AutoSize = True
        Me.maxTotalGasLabel.BackColor = System.Drawing.SystemColors.Control
        Me.maxTotalGasLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.maxTotalGasLabel.Location = New System.Drawing.Point(6, 120)
        Me.maxTotalGasLabel.Name = "maxTotalGasLabel"
        Me.maxTotalGasLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.maxTotalGasLabel.Size = New System.Drawing.Size(109, 15)
        Me.maxTotalGasLabel.TabIndex = 9
        Me.maxTotalGasLabel.Text = "Max. Total Gas Rate"
        '
        'maxLiftGasLabel
        '
        Me.maxLiftGasLabel.AutoSize = True
        Me.maxLiftGasLabel.BackColor = System.Drawing.SystemColors.Control
        Me.maxLiftGasLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.maxLiftGasLabel.Location = New System.Drawing.Point(6, 179)
        Me.maxLiftGasLabel.Name = "maxLiftGasLabel"
        Me.maxLiftGasLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.maxLiftGasLabel.Size = New System.Drawing.Size(97, 15)
        Me.maxLiftGasLabel.TabIndex = 18
        Me.maxLiftGasLabel.Text = "Max. LiftGas Rate"
        '
        'wf1_units5
        '
        Me.wf1_units5.AutoSize = True
        Me.wf1_units5.BackColor = System.Drawing.SystemColors.Control
        Me.wf1_units5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wf1_units5.Location = New System.Drawing.Point(253, 179)
        Me.wf1_units5.Name = "wf1_units5"
        Me.wf1_units5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wf1_units5.Size = New System.Drawing.Size(52, 15)
        Me.wf1_units5.TabIndex = 20
        Me.wf1_units5.Text = "kscf/day"
        '
        'wf1_units4
        '
        Me.wf1_units4.AutoSize = True
        Me.wf1_units4.BackColor = System.Drawing.SystemColors.Control
        Me.wf1_units4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wf1_units4.Location = New System.Drawing.Point(253, 120)
        Me.wf1_units4.Name = "wf1_units4"
        Me.wf1_units4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wf1_units4.Size = New System.Drawing.Size(52, 15)
        Me.wf1_units4.TabIndex = 11
        Me.wf1_units4.Text = "kscf/day"
        '
        'wf1_units3
        '
        Me.wf1_units3.AutoSize = True
        Me.wf1_units3.BackColor = System.Drawing.SystemColors.Control
        Me.wf1_units3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wf1_units3.Location = New System.Drawing.Point(253, 91)
        Me.wf1_units3.Name = "wf1_units3"
        Me.wf1_units3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wf1_units3.Size = New System.Drawing.Size(47, 15)
        Me.wf1_units3.TabIndex = 8
        Me.wf1_units3.Text = "stb/day"
        '
        'wf1_units2
        '
        Me.wf1_units2.AutoSize = True
        Me.wf1_units2.BackColor = System.Drawing.SystemColors.Control
        Me.wf1_units2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wf1_units2.Location = New System.Drawing.Point(253, 62)
        Me.wf1_units2.Name = "wf1_units2"
        Me.wf1_units2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wf1_units2.Size = New System.Drawing.Size(47, 15)
        Me.wf1_units2.TabIndex = 5
        Me.wf1_units2.Text = "stb/day"
        '
        'wf1_units1
        '
        Me.wf1_units1.AutoSize = True
        Me.wf1_units1.BackColor = System.Drawing.SystemColors.Control
        Me.wf1_units1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wf1_units1.Location = New System.Drawing.Point(253, 33)
        Me.wf1_units1.Name = "wf1_units1"
        Me.wf1_units1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wf1_units1.Size = New System.Drawing.Size(47, 15)
        Me.wf1_units1.TabIndex = 2
        Me.wf1_units1.Text = "stb/day"
        '
        'PowerTabPage
        '
        Me.PowerTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.PowerTabPage.Controls.Add(Me.powerUsedGroupBox)
        Me.PowerTabPage.Location = New System.Drawing.Point(4, 28)
        Me.PowerTabPage.Name = "PowerTabPage"
        Me.PowerTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.PowerTabPage.Size = New System.Drawing.Size(768, 684)
        Me.PowerTabPage.TabIndex = 8
        Me.PowerTabPage.Text = "Power"
        '
        'powerUsedGroupBox
        '
        Me.powerUsedGroupBox.AutoSize = True
        Me.powerUsedGroupBox.BackColor = System.Drawing.SystemColors.Control
        Me.powerUsedGroupBox.Controls.Add(Me.powerForLiftGasTextBox)
        Me.powerUsedGroupBox.Controls.Add(Me.Label5)
        Me.powerUsedGroupBox.Controls.Add(Me.powerForLiftGasUnitsLabel)
        Me.powerUsedGroupBox.Controls.Add(Me.powerForInjGasTextBox)
        Me.powerUsedGroupBox.Controls.Add(Me.powerBaseLoadTextBox)
        Me.powerUsedGroupBox.Controls.Add(Me.powerForInjWaterTextBox)
        Me.powerUsedGroupBox.Controls.Add(Me.powerForOilTextBox)
        Me.powerUsedGroupBox.Controls.Add(Me.PowerForWaterTextBox)
        Me.powerUsedGroupBox.Controls.Add(Me.powerForTotalGasTextBox)
        Me.powerUsedGroupBox.Controls.Add(Me.powerForInjGasUnitsLabel)
        Me.powerUsedGroupBox.Controls.Add(Me.Label20)
        Me.powerUsedGroupBox.Controls.Add(Me.Label22)
        Me.powerUsedGroupBox.Controls.Add(Me.Label25)
        Me.powerUsedGroupBox.Controls.Add(Me.Label29)
        Me.powerUsedGroupBox.Controls.Add(Me.Label30)
        Me.powerUsedGroupBox.Controls.Add(Me.Label32)
        Me.powerUsedGroupBox.Controls.Add(Me.powerForInjWaterUnitsLabel)
        Me.powerUsedGroupBox.Controls.Add(Me.powerForTotalGasUnitsLabel)
        Me.powerUsedGroupBox.Controls.Add(Me.powerForWaterUnitsLabel)
        Me.powerUsedGroupBox.Controls.Add(Me.powerForOilUnitsLabel)
        Me.powerUsedGroupBox.Controls.Add(Me.powerBaseLoadUnitsLabel)
        Me.powerUsedGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.powerUsedGroupBox.Location = New System.Drawing.Point(8, 6)
        Me.powerUsedGroupBox.Name = "powerUsedGroupBox"
        Me.powerUsedGroupBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerUsedGroupBox.Size = New System.Drawing.Size(321, 226)
        Me.powerUsedGroupBox.TabIndex = 23
        Me.powerUsedGroupBox.TabStop = False
        Me.powerUsedGroupBox.Text = "Power Requirement"
        '
        'powerForLiftGasTextBox
        '
        Me.powerForLiftGasTextBox.AcceptsReturn = True
        Me.powerForLiftGasTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.powerForLiftGasTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.powerForLiftGasTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.powerForLiftGasTextBox.Location = New System.Drawing.Point(118, 123)
        Me.powerForLiftGasTextBox.MaxLength = 0
        Me.powerForLiftGasTextBox.Name = "powerForLiftGasTextBox"
        Me.powerForLiftGasTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerForLiftGasTextBox.Size = New System.Drawing.Size(101, 23)
        Me.powerForLiftGasTextBox.TabIndex = 27
        Me.powerForLiftGasTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(50, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(64, 15)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "for Lift Gas"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'powerForLiftGasUnitsLabel
        '
        Me.powerForLiftGasUnitsLabel.AutoSize = True
        Me.powerForLiftGasUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.powerForLiftGasUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.powerForLiftGasUnitsLabel.Location = New System.Drawing.Point(225, 126)
        Me.powerForLiftGasUnitsLabel.Name = "powerForLiftGasUnitsLabel"
        Me.powerForLiftGasUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerForLiftGasUnitsLabel.Size = New System.Drawing.Size(32, 15)
        Me.powerForLiftGasUnitsLabel.TabIndex = 28
        Me.powerForLiftGasUnitsLabel.Text = "label"
        '
        'powerForInjGasTextBox
        '
        Me.powerForInjGasTextBox.AcceptsReturn = True
        Me.powerForInjGasTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.powerForInjGasTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.powerForInjGasTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.powerForInjGasTextBox.Location = New System.Drawing.Point(118, 175)
        Me.powerForInjGasTextBox.MaxLength = 0
        Me.powerForInjGasTextBox.Name = "powerForInjGasTextBox"
        Me.powerForInjGasTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerForInjGasTextBox.Size = New System.Drawing.Size(101, 23)
        Me.powerForInjGasTextBox.TabIndex = 22
        Me.powerForInjGasTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'powerBaseLoadTextBox
        '
        Me.powerBaseLoadTextBox.AcceptsReturn = True
        Me.powerBaseLoadTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.powerBaseLoadTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.powerBaseLoadTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.powerBaseLoadTextBox.Location = New System.Drawing.Point(118, 19)
        Me.powerBaseLoadTextBox.MaxLength = 0
        Me.powerBaseLoadTextBox.Name = "powerBaseLoadTextBox"
        Me.powerBaseLoadTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerBaseLoadTextBox.Size = New System.Drawing.Size(101, 23)
        Me.powerBaseLoadTextBox.TabIndex = 1
        Me.powerBaseLoadTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'powerForInjWaterTextBox
        '
        Me.powerForInjWaterTextBox.AcceptsReturn = True
        Me.powerForInjWaterTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.powerForInjWaterTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.powerForInjWaterTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.powerForInjWaterTextBox.Location = New System.Drawing.Point(118, 149)
        Me.powerForInjWaterTextBox.MaxLength = 0
        Me.powerForInjWaterTextBox.Name = "powerForInjWaterTextBox"
        Me.powerForInjWaterTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerForInjWaterTextBox.Size = New System.Drawing.Size(101, 23)
        Me.powerForInjWaterTextBox.TabIndex = 19
        Me.powerForInjWaterTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'powerForOilTextBox
        '
        Me.powerForOilTextBox.AcceptsReturn = True
        Me.powerForOilTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.powerForOilTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.powerForOilTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.powerForOilTextBox.Location = New System.Drawing.Point(118, 45)
        Me.powerForOilTextBox.MaxLength = 0
        Me.powerForOilTextBox.Name = "powerForOilTextBox"
        Me.powerForOilTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerForOilTextBox.Size = New System.Drawing.Size(101, 23)
        Me.powerForOilTextBox.TabIndex = 4
        Me.powerForOilTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PowerForWaterTextBox
        '
        Me.PowerForWaterTextBox.AcceptsReturn = True
        Me.PowerForWaterTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.PowerForWaterTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PowerForWaterTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PowerForWaterTextBox.Location = New System.Drawing.Point(118, 71)
        Me.PowerForWaterTextBox.MaxLength = 0
        Me.PowerForWaterTextBox.Name = "PowerForWaterTextBox"
        Me.PowerForWaterTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PowerForWaterTextBox.Size = New System.Drawing.Size(101, 23)
        Me.PowerForWaterTextBox.TabIndex = 7
        Me.PowerForWaterTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'powerForTotalGasTextBox
        '
        Me.powerForTotalGasTextBox.AcceptsReturn = True
        Me.powerForTotalGasTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.powerForTotalGasTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.powerForTotalGasTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.powerForTotalGasTextBox.Location = New System.Drawing.Point(118, 97)
        Me.powerForTotalGasTextBox.MaxLength = 0
        Me.powerForTotalGasTextBox.Name = "powerForTotalGasTextBox"
        Me.powerForTotalGasTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerForTotalGasTextBox.Size = New System.Drawing.Size(101, 23)
        Me.powerForTotalGasTextBox.TabIndex = 10
        Me.powerForTotalGasTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'powerForInjGasUnitsLabel
        '
        Me.powerForInjGasUnitsLabel.AutoSize = True
        Me.powerForInjGasUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.powerForInjGasUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.powerForInjGasUnitsLabel.Location = New System.Drawing.Point(225, 178)
        Me.powerForInjGasUnitsLabel.Name = "powerForInjGasUnitsLabel"
        Me.powerForInjGasUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerForInjGasUnitsLabel.Size = New System.Drawing.Size(32, 15)
        Me.powerForInjGasUnitsLabel.TabIndex = 23
        Me.powerForInjGasUnitsLabel.Text = "label"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(19, 178)
        Me.Label20.MaximumSize = New System.Drawing.Size(131, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(93, 15)
        Me.Label20.TabIndex = 21
        Me.Label20.Text = "for Injection Gas"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(58, 22)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(57, 15)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "base load"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(76, 48)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(40, 15)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "for Oil"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.SystemColors.Control
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(59, 74)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(56, 15)
        Me.Label29.TabIndex = 6
        Me.Label29.Text = "for Water"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.SystemColors.Control
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(43, 100)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(73, 15)
        Me.Label30.TabIndex = 9
        Me.Label30.Text = "for Total Gas"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(7, 152)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(105, 15)
        Me.Label32.TabIndex = 18
        Me.Label32.Text = "for Injection Water"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'powerForInjWaterUnitsLabel
        '
        Me.powerForInjWaterUnitsLabel.AutoSize = True
        Me.powerForInjWaterUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.powerForInjWaterUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.powerForInjWaterUnitsLabel.Location = New System.Drawing.Point(225, 152)
        Me.powerForInjWaterUnitsLabel.Name = "powerForInjWaterUnitsLabel"
        Me.powerForInjWaterUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerForInjWaterUnitsLabel.Size = New System.Drawing.Size(32, 15)
        Me.powerForInjWaterUnitsLabel.TabIndex = 20
        Me.powerForInjWaterUnitsLabel.Text = "label"
        '
        'powerForTotalGasUnitsLabel
        '
        Me.powerForTotalGasUnitsLabel.AutoSize = True
        Me.powerForTotalGasUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.powerForTotalGasUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.powerForTotalGasUnitsLabel.Location = New System.Drawing.Point(225, 100)
        Me.powerForTotalGasUnitsLabel.Name = "powerForTotalGasUnitsLabel"
        Me.powerForTotalGasUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerForTotalGasUnitsLabel.Size = New System.Drawing.Size(32, 15)
        Me.powerForTotalGasUnitsLabel.TabIndex = 11
        Me.powerForTotalGasUnitsLabel.Text = "label"
        '
        'powerForWaterUnitsLabel
        '
        Me.powerForWaterUnitsLabel.AutoSize = True
        Me.powerForWaterUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.powerForWaterUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.powerForWaterUnitsLabel.Location = New System.Drawing.Point(225, 74)
        Me.powerForWaterUnitsLabel.Name = "powerForWaterUnitsLabel"
        Me.powerForWaterUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerForWaterUnitsLabel.Size = New System.Drawing.Size(32, 15)
        Me.powerForWaterUnitsLabel.TabIndex = 8
        Me.powerForWaterUnitsLabel.Text = "label"
        '
        'powerForOilUnitsLabel
        '
        Me.powerForOilUnitsLabel.AutoSize = True
        Me.powerForOilUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.powerForOilUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.powerForOilUnitsLabel.Location = New System.Drawing.Point(225, 48)
        Me.powerForOilUnitsLabel.Name = "powerForOilUnitsLabel"
        Me.powerForOilUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerForOilUnitsLabel.Size = New System.Drawing.Size(32, 15)
        Me.powerForOilUnitsLabel.TabIndex = 5
        Me.powerForOilUnitsLabel.Text = "label"
        '
        'powerBaseLoadUnitsLabel
        '
        Me.powerBaseLoadUnitsLabel.AutoSize = True
        Me.powerBaseLoadUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.powerBaseLoadUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.powerBaseLoadUnitsLabel.Location = New System.Drawing.Point(225, 22)
        Me.powerBaseLoadUnitsLabel.Name = "powerBaseLoadUnitsLabel"
        Me.powerBaseLoadUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.powerBaseLoadUnitsLabel.Size = New System.Drawing.Size(32, 15)
        Me.powerBaseLoadUnitsLabel.TabIndex = 2
        Me.powerBaseLoadUnitsLabel.Text = "label"
        '
        'PressuresTabPage
        '
        Me.PressuresTabPage.AutoScroll = True
        Me.PressuresTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.PressuresTabPage.Controls.Add(Me.DatumShiftsGroupBox)
        Me.PressuresTabPage.Controls.Add(Me.ThpConstraintGroupBox)
        Me.PressuresTabPage.Controls.Add(Me.THPGroupBox)
        Me.PressuresTabPage.Controls.Add(Me.BhpLimitUnitsLabel)
        Me.PressuresTabPage.Controls.Add(Me.LocalReservoirGroupBox)
        Me.PressuresTabPage.Controls.Add(Me.BhpLimitTextBox)
        Me.PressuresTabPage.Controls.Add(Me.InflowEquationGroupBox)
        Me.PressuresTabPage.Controls.Add(Me.BhpLimitLabel)
        Me.PressuresTabPage.Location = New System.Drawing.Point(4, 28)
        Me.PressuresTabPage.Name = "PressuresTabPage"
        Me.PressuresTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.PressuresTabPage.Size = New System.Drawing.Size(768, 684)
        Me.PressuresTabPage.TabIndex = 7
        Me.PressuresTabPage.Text = "Pressure"
        '
        'DatumShiftsGroupBox
        '
        Me.DatumShiftsGroupBox.Controls.Add(Me.DatumShiftLastWellTestRadioButton)
        Me.DatumShiftsGroupBox.Controls.Add(Me.DatumShiftLastHistoricalRadioButton)
        Me.DatumShiftsGroupBox.Controls.Add(Me.ReservoirToWellShiftTextBox)
        Me.DatumShiftsGroupBox.Controls.Add(Me.DatumShiftUserSpecifiedRadioButton)
        Me.DatumShiftsGroupBox.Controls.Add(Me.WellToTubingShiftTextBox)
        Me.DatumShiftsGroupBox.Controls.Add(Me.WellToTubingShiftLabel)
        Me.DatumShiftsGroupBox.Controls.Add(Me.ReservoirToWellShiftLabel)
        Me.DatumShiftsGroupBox.Location = New System.Drawing.Point(3, 284)
        Me.DatumShiftsGroupBox.Name = "DatumShiftsGroupBox"
        Me.DatumShiftsGroupBox.Size = New System.Drawing.Size(621, 70)
        Me.DatumShiftsGroupBox.TabIndex = 7
        Me.DatumShiftsGroupBox.TabStop = False
        Me.DatumShiftsGroupBox.Text = "Pressure datum shifts (+ve values increase production or reduce injection)"
        '
        'DatumShiftLastWellTestRadioButton
        '
        Me.DatumShiftLastWellTestRadioButton.Location = New System.Drawing.Point(492, 16)
        Me.DatumShiftLastWellTestRadioButton.Name = "DatumShiftLastWellTestRadioButton"
        Me.DatumShiftLastWellTestRadioButton.Size = New System.Drawing.Size(113, 48)
        Me.DatumShiftLastWellTestRadioButton.TabIndex = 19
        Me.DatumShiftLastWellTestRadioButton.Text = "Honor last prior well-test"
        Me.DatumShiftLastWellTestRadioButton.UseVisualStyleBackColor = True
        '
        'DatumShiftLastHistoricalRadioButton
        '
        Me.DatumShiftLastHistoricalRadioButton.Location = New System.Drawing.Point(376, 16)
        Me.DatumShiftLastHistoricalRadioButton.Name = "DatumShiftLastHistoricalRadioButton"
        Me.DatumShiftLastHistoricalRadioButton.Size = New System.Drawing.Size(110, 48)
        Me.DatumShiftLastHistoricalRadioButton.TabIndex = 18
        Me.DatumShiftLastHistoricalRadioButton.Text = "Honor last prior historical"
        Me.DatumShiftLastHistoricalRadioButton.UseVisualStyleBackColor = True
        '
        'DatumShiftUserSpecifiedRadioButton
        '
        Me.DatumShiftUserSpecifiedRadioButton.AutoSize = True
        Me.DatumShiftUserSpecifiedRadioButton.Checked = True
        Me.DatumShiftUserSpecifiedRadioButton.Location = New System.Drawing.Point(273, 32)
        Me.DatumShiftUserSpecifiedRadioButton.Name = "DatumShiftUserSpecifiedRadioButton"
        Me.DatumShiftUserSpecifiedRadioButton.Size = New System.Drawing.Size(98, 19)
        Me.DatumShiftUserSpecifiedRadioButton.TabIndex = 17
        Me.DatumShiftUserSpecifiedRadioButton.TabStop = True
        Me.DatumShiftUserSpecifiedRadioButton.Text = "User specified"
        Me.DatumShiftUserSpecifiedRadioButton.UseVisualStyleBackColor = True
        '
        'WellToTubingShiftTextBox
        '
        Me.WellToTubingShiftTextBox.AcceptsReturn = True
        Me.WellToTubingShiftTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.WellToTubingShiftTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.WellToTubingShiftTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.WellToTubingShiftTextBox.Location = New System.Drawing.Point(159, 42)
        Me.WellToTubingShiftTextBox.MaxLength = 0
        Me.WellToTubingShiftTextBox.Name = "WellToTubingShiftTextBox"
        Me.WellToTubingShiftTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WellToTubingShiftTextBox.Size = New System.Drawing.Size(102, 23)
        Me.WellToTubingShiftTextBox.TabIndex = 11
        Me.WellToTubingShiftTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'WellToTubingShiftLabel
        '
        Me.WellToTubingShiftLabel.BackColor = System.Drawing.SystemColors.Control
        Me.WellToTubingShiftLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WellToTubingShiftLabel.Location = New System.Drawing.Point(7, 45)
        Me.WellToTubingShiftLabel.Name = "WellToTubingShiftLabel"
        Me.WellToTubingShiftLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WellToTubingShiftLabel.Size = New System.Drawing.Size(117, 14)
        Me.WellToTubingShiftLabel.TabIndex = 9
        Me.WellToTubingShiftLabel.Text = "Well to Tubing (psi)"
        '
        'ReservoirToWellShiftLabel
        '
        Me.ReservoirToWellShiftLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ReservoirToWellShiftLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ReservoirToWellShiftLabel.Location = New System.Drawing.Point(7, 20)
        Me.ReservoirToWellShiftLabel.Name = "ReservoirToWellShiftLabel"
        Me.ReservoirToWellShiftLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ReservoirToWellShiftLabel.Size = New System.Drawing.Size(146, 15)
        Me.ReservoirToWellShiftLabel.TabIndex = 8
        Me.ReservoirToWellShiftLabel.Text = "Reservoir to Well (psi)"
        '
        'ThpConstraintGroupBox
        '
        Me.ThpConstraintGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ThpConstraintGroupBox.Controls.Add(Me.ThpLastWellTestRadioButton)
        Me.ThpConstraintGroupBox.Controls.Add(Me.ThpLastHistoricalRadioButton)
        Me.ThpConstraintGroupBox.Controls.Add(Me.ThpUserSpecifiedRadioButton)
        Me.ThpConstraintGroupBox.Controls.Add(Me.ThpLimitsUnitsLabel)
        Me.ThpConstraintGroupBox.Controls.Add(Me.ThpLimitTextBox)
        Me.ThpConstraintGroupBox.Location = New System.Drawing.Point(6, 609)
        Me.ThpConstraintGroupBox.Margin = New System.Windows.Forms.Padding(3, 13, 3, 3)
        Me.ThpConstraintGroupBox.Name = "ThpConstraintGroupBox"
        Me.ThpConstraintGroupBox.Size = New System.Drawing.Size(617, 70)
        Me.ThpConstraintGroupBox.TabIndex = 3
        Me.ThpConstraintGroupBox.TabStop = False
        Me.ThpConstraintGroupBox.Text = "Minimum THP"
        '
        'ThpLimitsUnitsLabel
        '
        Me.ThpLimitsUnitsLabel.AutoSize = True
        Me.ThpLimitsUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ThpLimitsUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ThpLimitsUnitsLabel.Location = New System.Drawing.Point(215, 24)
        Me.ThpLimitsUnitsLabel.Name = "ThpLimitsUnitsLabel"
        Me.ThpLimitsUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ThpLimitsUnitsLabel.Size = New System.Drawing.Size(28, 15)
        Me.ThpLimitsUnitsLabel.TabIndex = 5
        Me.ThpLimitsUnitsLabel.Text = "psia"
        '
        'ThpLimitTextBox
        '
        Me.ThpLimitTextBox.AcceptsReturn = True
        Me.ThpLimitTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.ThpLimitTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ThpLimitTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ThpLimitTextBox.Location = New System.Drawing.Point(102, 22)
        Me.ThpLimitTextBox.MaxLength = 0
        Me.ThpLimitTextBox.Name = "ThpLimitTextBox"
        Me.ThpLimitTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ThpLimitTextBox.Size = New System.Drawing.Size(101, 23)
        Me.ThpLimitTextBox.TabIndex = 4
        Me.ThpLimitTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BhpLimitUnitsLabel
        '
        Me.BhpLimitUnitsLabel.AutoSize = True
        Me.BhpLimitUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.BhpLimitUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BhpLimitUnitsLabel.Location = New System.Drawing.Point(222, 586)
        Me.BhpLimitUnitsLabel.Name = "BhpLimitUnitsLabel"
        Me.BhpLimitUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BhpLimitUnitsLabel.Size = New System.Drawing.Size(28, 15)
        Me.BhpLimitUnitsLabel.TabIndex = 2
        Me.BhpLimitUnitsLabel.Text = "psia"
        '
        'BhpLimitTextBox
        '
        Me.BhpLimitTextBox.AcceptsReturn = True
        Me.BhpLimitTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.BhpLimitTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.BhpLimitTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.BhpLimitTextBox.Location = New System.Drawing.Point(109, 583)
        Me.BhpLimitTextBox.MaxLength = 0
        Me.BhpLimitTextBox.Name = "BhpLimitTextBox"
        Me.BhpLimitTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BhpLimitTextBox.Size = New System.Drawing.Size(101, 23)
        Me.BhpLimitTextBox.TabIndex = 1
        Me.BhpLimitTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BhpLimitLabel
        '
        Me.BhpLimitLabel.BackColor = System.Drawing.SystemColors.Control
        Me.BhpLimitLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BhpLimitLabel.Location = New System.Drawing.Point(9, 586)
        Me.BhpLimitLabel.Name = "BhpLimitLabel"
        Me.BhpLimitLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BhpLimitLabel.Size = New System.Drawing.Size(87, 19)
        Me.BhpLimitLabel.TabIndex = 0
        Me.BhpLimitLabel.Text = "Minimum BHP"
        Me.BhpLimitLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'THPGroupBox
        '
        Me.THPGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.THPGroupBox.Controls.Add(Me.VFPInputGroupBox)
        Me.THPGroupBox.Controls.Add(Me.CalculateThpCheckBox)
        Me.THPGroupBox.Controls.Add(Me.FprDataCheckBox)
        Me.THPGroupBox.Controls.Add(Me.ControllablePressureDropCheckBox)
        Me.THPGroupBox.Location = New System.Drawing.Point(6, 374)
        Me.THPGroupBox.Margin = New System.Windows.Forms.Padding(3, 13, 3, 3)
        Me.THPGroupBox.Name = "THPGroupBox"
        Me.THPGroupBox.Size = New System.Drawing.Size(618, 197)
        Me.THPGroupBox.TabIndex = 2
        Me.THPGroupBox.TabStop = False
        Me.THPGroupBox.Text = "Tubing Pressure Drop"
        '
        'VFPInputGroupBox
        '
        Me.VFPInputGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.VFPInputGroupBox.Controls.Add(Me.UnstableFlowUptimeLossTextBox)
        Me.VFPInputGroupBox.Controls.Add(Me.UnstableFlowUptimeLossLabel)
        Me.VFPInputGroupBox.Controls.Add(Me.AllowVfpExtrapolationCheckBox)
        Me.VFPInputGroupBox.Controls.Add(Me.viewVLPChartButton)
        Me.VFPInputGroupBox.Controls.Add(Me.PipelineNameLabel)
        Me.VFPInputGroupBox.Controls.Add(Me.Label6)
        Me.VFPInputGroupBox.Controls.Add(Me.tubingNameTextBox)
        Me.VFPInputGroupBox.Controls.Add(Me.tubingNameBrowseButton)
        Me.VFPInputGroupBox.Location = New System.Drawing.Point(24, 44)
        Me.VFPInputGroupBox.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.VFPInputGroupBox.Name = "VFPInputGroupBox"
        Me.VFPInputGroupBox.Size = New System.Drawing.Size(575, 117)
        Me.VFPInputGroupBox.TabIndex = 1
        Me.VFPInputGroupBox.TabStop = False
        '
        'UnstableFlowUptimeLossTextBox
        '
        Me.UnstableFlowUptimeLossTextBox.AcceptsReturn = True
        Me.UnstableFlowUptimeLossTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.UnstableFlowUptimeLossTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UnstableFlowUptimeLossTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.UnstableFlowUptimeLossTextBox.Location = New System.Drawing.Point(236, 83)
        Me.UnstableFlowUptimeLossTextBox.MaxLength = 0
        Me.UnstableFlowUptimeLossTextBox.Name = "UnstableFlowUptimeLossTextBox"
        Me.UnstableFlowUptimeLossTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UnstableFlowUptimeLossTextBox.Size = New System.Drawing.Size(101, 23)
        Me.UnstableFlowUptimeLossTextBox.TabIndex = 9
        Me.UnstableFlowUptimeLossTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UnstableFlowUptimeLossLabel
        '
        Me.UnstableFlowUptimeLossLabel.AutoSize = True
        Me.UnstableFlowUptimeLossLabel.BackColor = System.Drawing.SystemColors.Control
        Me.UnstableFlowUptimeLossLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UnstableFlowUptimeLossLabel.Location = New System.Drawing.Point(6, 86)
    End Sub
End Class
