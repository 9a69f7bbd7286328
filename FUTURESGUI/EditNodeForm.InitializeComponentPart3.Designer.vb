Partial Class EditNodeForm
    Inherits EditRunEntityForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> 
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditNodeForm))
        EqualitiesConstraintsRadioButton.Name = "EqualitiesConstraintsRadioButton"
        EqualitiesConstraintsRadioButton.Size = New System.Drawing.Size(75, 19)
        EqualitiesConstraintsRadioButton.TabIndex = 1
        EqualitiesConstraintsRadioButton.Text = "Equalities"
        EqualitiesConstraintsRadioButton.UseVisualStyleBackColor = True
        MaximumConstraintsRadioButton.AutoSize = True
        MaximumConstraintsRadioButton.Location = New System.Drawing.Point(11, 19)
        MaximumConstraintsRadioButton.Name = "MaximumConstraintsRadioButton"
        MaximumConstraintsRadioButton.Size = New System.Drawing.Size(84, 19)
        MaximumConstraintsRadioButton.TabIndex = 0
        MaximumConstraintsRadioButton.Text = "Maximums"
        MaximumConstraintsRadioButton.UseVisualStyleBackColor = True
        pf1_units6.AutoSize = True
        pf1_units6.Location = New System.Drawing.Point(253, 147)
        pf1_units6.Name = "pf1_units6"
        pf1_units6.Size = New System.Drawing.Size(52, 15)
        pf1_units6.TabIndex = 15
        pf1_units6.Text = "kscf/day"
        _pf1_maxrates_6.AcceptsReturn = True
        _pf1_maxrates_6.BackColor = System.Drawing.SystemColors.Window
        _pf1_maxrates_6.Cursor = System.Windows.Forms.Cursors.IBeam
        _pf1_maxrates_6.Location = New System.Drawing.Point(146, 144)
        _pf1_maxrates_6.MaxLength = 0
        _pf1_maxrates_6.Name = "_pf1_maxrates_6"
        _pf1_maxrates_6.Size = New System.Drawing.Size(101, 23)
        _pf1_maxrates_6.TabIndex = 14
        _pf1_maxrates_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Label15.Location = New System.Drawing.Point(6, 147)
        Label15.Name = "Label15"
        Label15.Size = New System.Drawing.Size(134, 15)
        Label15.TabIndex = 13
        Label15.Text = "Produced Gas Rate"
        Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        _pf1_maxrates_1.AcceptsReturn = True
        _pf1_maxrates_1.Cursor = System.Windows.Forms.Cursors.IBeam
        _pf1_maxrates_1.Location = New System.Drawing.Point(146, 48)
        _pf1_maxrates_1.MaxLength = 0
        _pf1_maxrates_1.Name = "_pf1_maxrates_1"
        _pf1_maxrates_1.Size = New System.Drawing.Size(101, 23)
        _pf1_maxrates_1.TabIndex = 1
        _pf1_maxrates_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        pf1_units5.AutoSize = True
        pf1_units5.Location = New System.Drawing.Point(253, 207)
        pf1_units5.Name = "pf1_units5"
        pf1_units5.Size = New System.Drawing.Size(52, 15)
        pf1_units5.TabIndex = 21
        pf1_units5.Text = "kscf/day"
        pf1_units4.AutoSize = True
        pf1_units4.Location = New System.Drawing.Point(253, 123)
        pf1_units4.Name = "pf1_units4"
        pf1_units4.Size = New System.Drawing.Size(52, 15)
        pf1_units4.TabIndex = 11
        pf1_units4.Text = "kscf/day"
        pf1_units3.AutoSize = True
        pf1_units3.Location = New System.Drawing.Point(253, 99)
        pf1_units3.Name = "pf1_units3"
        pf1_units3.Size = New System.Drawing.Size(48, 15)
        pf1_units3.TabIndex = 8
        pf1_units3.Text = "bbl/day"
        pf1_units2.AutoSize = True
        pf1_units2.Location = New System.Drawing.Point(253, 75)
        pf1_units2.Name = "pf1_units2"
        pf1_units2.Size = New System.Drawing.Size(48, 15)
        pf1_units2.TabIndex = 5
        pf1_units2.Text = "bbl/day"
        pf1_units1.AutoSize = True
        pf1_units1.Location = New System.Drawing.Point(253, 50)
        pf1_units1.Name = "pf1_units1"
        pf1_units1.Size = New System.Drawing.Size(48, 15)
        pf1_units1.TabIndex = 2
        pf1_units1.Text = "bbl/day"
        _pf1_maxrates_4.AcceptsReturn = True
        _pf1_maxrates_4.Cursor = System.Windows.Forms.Cursors.IBeam
        _pf1_maxrates_4.Location = New System.Drawing.Point(146, 120)
        _pf1_maxrates_4.MaxLength = 0
        _pf1_maxrates_4.Name = "_pf1_maxrates_4"
        _pf1_maxrates_4.Size = New System.Drawing.Size(101, 23)
        _pf1_maxrates_4.TabIndex = 10
        _pf1_maxrates_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Label8.Location = New System.Drawing.Point(6, 50)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(134, 15)
        Label8.TabIndex = 0
        Label8.Text = "Oil Rate"
        Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        _pf1_maxrates_3.AcceptsReturn = True
        _pf1_maxrates_3.Cursor = System.Windows.Forms.Cursors.IBeam
        _pf1_maxrates_3.Location = New System.Drawing.Point(146, 96)
        _pf1_maxrates_3.MaxLength = 0
        _pf1_maxrates_3.Name = "_pf1_maxrates_3"
        _pf1_maxrates_3.Size = New System.Drawing.Size(101, 23)
        _pf1_maxrates_3.TabIndex = 7
        _pf1_maxrates_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Label10.Location = New System.Drawing.Point(6, 75)
        Label10.Name = "Label10"
        Label10.Size = New System.Drawing.Size(134, 15)
        Label10.TabIndex = 3
        Label10.Text = "Water Rate"
        Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        _pf1_maxrates_2.AcceptsReturn = True
        _pf1_maxrates_2.Cursor = System.Windows.Forms.Cursors.IBeam
        _pf1_maxrates_2.Location = New System.Drawing.Point(146, 72)
        _pf1_maxrates_2.MaxLength = 0
        _pf1_maxrates_2.Name = "_pf1_maxrates_2"
        _pf1_maxrates_2.Size = New System.Drawing.Size(101, 23)
        _pf1_maxrates_2.TabIndex = 4
        _pf1_maxrates_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        _pf1_maxrates_5.AcceptsReturn = True
        _pf1_maxrates_5.Cursor = System.Windows.Forms.Cursors.IBeam
        _pf1_maxrates_5.Location = New System.Drawing.Point(146, 204)
        _pf1_maxrates_5.MaxLength = 0
        _pf1_maxrates_5.Name = "_pf1_maxrates_5"
        _pf1_maxrates_5.Size = New System.Drawing.Size(101, 23)
        _pf1_maxrates_5.TabIndex = 20
        _pf1_maxrates_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Label11.Location = New System.Drawing.Point(6, 99)
        Label11.Name = "Label11"
        Label11.Size = New System.Drawing.Size(134, 15)
        Label11.TabIndex = 6
        Label11.Text = "Liquid Rate"
        Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        Label12.Location = New System.Drawing.Point(6, 123)
        Label12.Name = "Label12"
        Label12.Size = New System.Drawing.Size(134, 15)
        Label12.TabIndex = 9
        Label12.Text = "Total Gas Rate"
        Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        Label13.Location = New System.Drawing.Point(6, 207)
        Label13.Name = "Label13"
        Label13.Size = New System.Drawing.Size(134, 15)
        Label13.TabIndex = 19
        Label13.Text = "LiftGas Supplied Rate"
        Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        PowerTabPage.AutoScroll = True
        PowerTabPage.BackColor = System.Drawing.SystemColors.Control
        PowerTabPage.Controls.Add(FlareEtcGroupBox)
        PowerTabPage.Controls.Add(powerUsedGroupBox)
        PowerTabPage.Controls.Add(PowerGenerationGroupBox)
        PowerTabPage.Location = New System.Drawing.Point(4, 24)
        PowerTabPage.Name = "PowerTabPage"
        PowerTabPage.Padding = New System.Windows.Forms.Padding(3)
        PowerTabPage.Size = New System.Drawing.Size(192, 72)
        PowerTabPage.TabIndex = 9
        PowerTabPage.Text = "Power, Fuel, Flare"
        FlareEtcGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        FlareEtcGroupBox.Controls.Add(BaseFlareLabel)
        FlareEtcGroupBox.Controls.Add(Label65)
        FlareEtcGroupBox.Controls.Add(FlarePerUnitTextBox)
        FlareEtcGroupBox.Controls.Add(Label66)
        FlareEtcGroupBox.Controls.Add(BaseFlareTextBox)
        FlareEtcGroupBox.Controls.Add(FlarePerUnitLabel)
        FlareEtcGroupBox.Controls.Add(Label39)
        FlareEtcGroupBox.Controls.Add(BaseFuelGasLabel)
        FlareEtcGroupBox.Controls.Add(Label58)
        FlareEtcGroupBox.Controls.Add(BaseFuelOilTextBox)
        FlareEtcGroupBox.Controls.Add(Label59)
        FlareEtcGroupBox.Controls.Add(BaseFuelGasTextBox)
        FlareEtcGroupBox.Controls.Add(BaseFuelOilLabel)
        FlareEtcGroupBox.Location = New System.Drawing.Point(0, 429)
        FlareEtcGroupBox.Name = "FlareEtcGroupBox"
        FlareEtcGroupBox.Size = New System.Drawing.Size(155, 185)
        FlareEtcGroupBox.TabIndex = 26
        FlareEtcGroupBox.TabStop = False
        FlareEtcGroupBox.Text = "Flare and Base Fuel (no-load consumption)"
        BaseFlareLabel.AutoSize = True
        BaseFlareLabel.BackColor = System.Drawing.SystemColors.Control
        BaseFlareLabel.ForeColor = System.Drawing.SystemColors.ControlText
        BaseFlareLabel.Location = New System.Drawing.Point(259, 107)
        BaseFlareLabel.Name = "BaseFlareLabel"
        BaseFlareLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        BaseFlareLabel.Size = New System.Drawing.Size(52, 15)
        BaseFlareLabel.TabIndex = 51
        BaseFlareLabel.Text = "kscf/day"
        Label65.Location = New System.Drawing.Point(5, 135)
        Label65.Name = "Label65"
        Label65.Size = New System.Drawing.Size(138, 20)
        Label65.TabIndex = 49
        Label65.Text = "Flare per unit Total Gas"
        Label65.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        FlarePerUnitTextBox.AcceptsReturn = True
        FlarePerUnitTextBox.BackColor = System.Drawing.SystemColors.Window
        FlarePerUnitTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        FlarePerUnitTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        FlarePerUnitTextBox.Location = New System.Drawing.Point(152, 132)
        FlarePerUnitTextBox.MaxLength = 0
        FlarePerUnitTextBox.Name = "FlarePerUnitTextBox"
        FlarePerUnitTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        FlarePerUnitTextBox.Size = New System.Drawing.Size(101, 23)
        FlarePerUnitTextBox.TabIndex = 50
        FlarePerUnitTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Label66.Location = New System.Drawing.Point(8, 107)
        Label66.Name = "Label66"
        Label66.Size = New System.Drawing.Size(138, 15)
        Label66.TabIndex = 46
        Label66.Text = "Base Flare Rate"
        Label66.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        BaseFlareTextBox.AcceptsReturn = True
        BaseFlareTextBox.BackColor = System.Drawing.SystemColors.Window
        BaseFlareTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        BaseFlareTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        BaseFlareTextBox.Location = New System.Drawing.Point(152, 103)
        BaseFlareTextBox.MaxLength = 0
        BaseFlareTextBox.Name = "BaseFlareTextBox"
        BaseFlareTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        BaseFlareTextBox.Size = New System.Drawing.Size(101, 23)
        BaseFlareTextBox.TabIndex = 47
        BaseFlareTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        FlarePerUnitLabel.AutoSize = True
        FlarePerUnitLabel.BackColor = System.Drawing.SystemColors.Control
        FlarePerUnitLabel.ForeColor = System.Drawing.SystemColors.ControlText
        FlarePerUnitLabel.Location = New System.Drawing.Point(259, 135)
        FlarePerUnitLabel.Name = "FlarePerUnitLabel"
        FlarePerUnitLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        FlarePerUnitLabel.Size = New System.Drawing.Size(26, 15)
        FlarePerUnitLabel.TabIndex = 48
        FlarePerUnitLabel.Text = "V/V"
        Label39.BackColor = System.Drawing.SystemColors.Control
        Label39.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Label39.Location = New System.Drawing.Point(358, 79)
        Label39.Name = "Label39"
        Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label39.Size = New System.Drawing.Size(248, 103)
        Label39.TabIndex = 45
        Label39.Text = "Flare per unit Total Gas is applied to total gas remaining after the removal of fu" &
    "el gas and base flare." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If Flare per unit Total" &
    " Gas is set to 1, then all the remaining gas is flared." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        BaseFuelGasLabel.AutoSize = True
        BaseFuelGasLabel.BackColor = System.Drawing.SystemColors.Control
        BaseFuelGasLabel.ForeColor = System.Drawing.SystemColors.ControlText
        BaseFuelGasLabel.Location = New System.Drawing.Point(259, 34)
        BaseFuelGasLabel.Name = "BaseFuelGasLabel"
        BaseFuelGasLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        BaseFuelGasLabel.Size = New System.Drawing.Size(52, 15)
        BaseFuelGasLabel.TabIndex = 44
        BaseFuelGasLabel.Text = "kscf/day"
        Label58.Location = New System.Drawing.Point(5, 62)
        Label58.Name = "Label58"
        Label58.Size = New System.Drawing.Size(138, 15)
        Label58.TabIndex = 42
        Label58.Text = "Base Fuel Oil Rate"
        Label58.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        BaseFuelOilTextBox.AcceptsReturn = True
        BaseFuelOilTextBox.BackColor = System.Drawing.SystemColors.Window
        BaseFuelOilTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        BaseFuelOilTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        BaseFuelOilTextBox.Location = New System.Drawing.Point(152, 59)
        BaseFuelOilTextBox.MaxLength = 0
        BaseFuelOilTextBox.Name = "BaseFuelOilTextBox"
        BaseFuelOilTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        BaseFuelOilTextBox.Size = New System.Drawing.Size(101, 23)
        BaseFuelOilTextBox.TabIndex = 43
        BaseFuelOilTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Label59.Location = New System.Drawing.Point(8, 34)
        Label59.Name = "Label59"
        Label59.Size = New System.Drawing.Size(138, 15)
        Label59.TabIndex = 39
        Label59.Text = "Base Fuel Gas Rate"
        Label59.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        BaseFuelGasTextBox.AcceptsReturn = True
        BaseFuelGasTextBox.BackColor = System.Drawing.SystemColors.Window
        BaseFuelGasTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        BaseFuelGasTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        BaseFuelGasTextBox.Location = New System.Drawing.Point(152, 30)
        BaseFuelGasTextBox.MaxLength = 0
        BaseFuelGasTextBox.Name = "BaseFuelGasTextBox"
        BaseFuelGasTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        BaseFuelGasTextBox.Size = New System.Drawing.Size(101, 23)
        BaseFuelGasTextBox.TabIndex = 40
        BaseFuelGasTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        BaseFuelOilLabel.AutoSize = True
        BaseFuelOilLabel.BackColor = System.Drawing.SystemColors.Control
        BaseFuelOilLabel.ForeColor = System.Drawing.SystemColors.ControlText
        BaseFuelOilLabel.Location = New System.Drawing.Point(259, 62)
        BaseFuelOilLabel.Name = "BaseFuelOilLabel"
        BaseFuelOilLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        BaseFuelOilLabel.Size = New System.Drawing.Size(47, 15)
        BaseFuelOilLabel.TabIndex = 41
        BaseFuelOilLabel.Text = "stb/day"
        powerUsedGroupBox.AutoSize = True
        powerUsedGroupBox.BackColor = System.Drawing.SystemColors.Control
        powerUsedGroupBox.Controls.Add(powerForLiftGasTextBox)
        powerUsedGroupBox.Controls.Add(Label45)
        powerUsedGroupBox.Controls.Add(powerForLiftGasUnitsLabel)
        powerUsedGroupBox.Controls.Add(powerForInjGasTextBox)
        powerUsedGroupBox.Controls.Add(powerBaseLoadTextBox)
        powerUsedGroupBox.Controls.Add(powerForInjWaterTextBox)
        powerUsedGroupBox.Controls.Add(powerForOilTextBox)
        powerUsedGroupBox.Controls.Add(PowerForWaterTextBox)
        powerUsedGroupBox.Controls.Add(powerForTotalGasTextBox)
        powerUsedGroupBox.Controls.Add(powerForInjGasUnitsLabel)
        powerUsedGroupBox.Controls.Add(Label57)
        powerUsedGroupBox.Controls.Add(Label60)
        powerUsedGroupBox.Controls.Add(Label61)
        powerUsedGroupBox.Controls.Add(Label62)
        powerUsedGroupBox.Controls.Add(Label63)
        powerUsedGroupBox.Controls.Add(Label64)
        powerUsedGroupBox.Controls.Add(powerForInjWaterUnitsLabel)
        powerUsedGroupBox.Controls.Add(powerForTotalGasUnitsLabel)
        powerUsedGroupBox.Controls.Add(powerForWaterUnitsLabel)
        powerUsedGroupBox.Controls.Add(powerForOilUnitsLabel)
        powerUsedGroupBox.Controls.Add(powerBaseLoadUnitsLabel)
        powerUsedGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        powerUsedGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        powerUsedGroupBox.Location = New System.Drawing.Point(3, 3)
        powerUsedGroupBox.Name = "powerUsedGroupBox"
        powerUsedGroupBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerUsedGroupBox.Size = New System.Drawing.Size(169, 220)
        powerUsedGroupBox.TabIndex = 24
        powerUsedGroupBox.TabStop = False
        powerUsedGroupBox.Text = "Power Requirement"
        powerForLiftGasTextBox.AcceptsReturn = True
        powerForLiftGasTextBox.BackColor = System.Drawing.SystemColors.Window
        powerForLiftGasTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        powerForLiftGasTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        powerForLiftGasTextBox.Location = New System.Drawing.Point(150, 123)
        powerForLiftGasTextBox.MaxLength = 0
        powerForLiftGasTextBox.Name = "powerForLiftGasTextBox"
        powerForLiftGasTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerForLiftGasTextBox.Size = New System.Drawing.Size(101, 23)
        powerForLiftGasTextBox.TabIndex = 27
        powerForLiftGasTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Label45.BackColor = System.Drawing.SystemColors.Control
        Label45.ForeColor = System.Drawing.SystemColors.ControlText
        Label45.Location = New System.Drawing.Point(6, 126)
        Label45.Name = "Label45"
        Label45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label45.Size = New System.Drawing.Size(138, 15)
        Label45.TabIndex = 26
        Label45.Text = "for Lift Gas"
        Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        powerForLiftGasUnitsLabel.AutoSize = True
        powerForLiftGasUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        powerForLiftGasUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        powerForLiftGasUnitsLabel.Location = New System.Drawing.Point(257, 126)
        powerForLiftGasUnitsLabel.Name = "powerForLiftGasUnitsLabel"
        powerForLiftGasUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerForLiftGasUnitsLabel.Size = New System.Drawing.Size(32, 15)
        powerForLiftGasUnitsLabel.TabIndex = 28
        powerForLiftGasUnitsLabel.Text = "label"
        powerForInjGasTextBox.AcceptsReturn = True
        powerForInjGasTextBox.BackColor = System.Drawing.SystemColors.Window
        powerForInjGasTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        powerForInjGasTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        powerForInjGasTextBox.Location = New System.Drawing.Point(150, 175)
        powerForInjGasTextBox.MaxLength = 0
        powerForInjGasTextBox.Name = "powerForInjGasTextBox"
        powerForInjGasTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerForInjGasTextBox.Size = New System.Drawing.Size(101, 23)
        powerForInjGasTextBox.TabIndex = 22
        powerForInjGasTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        powerBaseLoadTextBox.AcceptsReturn = True
        powerBaseLoadTextBox.BackColor = System.Drawing.SystemColors.Window
        powerBaseLoadTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        powerBaseLoadTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        powerBaseLoadTextBox.Location = New System.Drawing.Point(150, 19)
        powerBaseLoadTextBox.MaxLength = 0
        powerBaseLoadTextBox.Name = "powerBaseLoadTextBox"
        powerBaseLoadTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerBaseLoadTextBox.Size = New System.Drawing.Size(101, 23)
        powerBaseLoadTextBox.TabIndex = 1
        powerBaseLoadTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        powerForInjWaterTextBox.AcceptsReturn = True
        powerForInjWaterTextBox.BackColor = System.Drawing.SystemColors.Window
        powerForInjWaterTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        powerForInjWaterTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        powerForInjWaterTextBox.Location = New System.Drawing.Point(150, 149)
        powerForInjWaterTextBox.MaxLength = 0
        powerForInjWaterTextBox.Name = "powerForInjWaterTextBox"
        powerForInjWaterTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerForInjWaterTextBox.Size = New System.Drawing.Size(101, 23)
        powerForInjWaterTextBox.TabIndex = 19
        powerForInjWaterTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        powerForOilTextBox.AcceptsReturn = True
        powerForOilTextBox.BackColor = System.Drawing.SystemColors.Window
        powerForOilTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        powerForOilTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        powerForOilTextBox.Location = New System.Drawing.Point(150, 45)
        powerForOilTextBox.MaxLength = 0
        powerForOilTextBox.Name = "powerForOilTextBox"
        powerForOilTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerForOilTextBox.Size = New System.Drawing.Size(101, 23)
        powerForOilTextBox.TabIndex = 4
        powerForOilTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        PowerForWaterTextBox.AcceptsReturn = True
        PowerForWaterTextBox.BackColor = System.Drawing.SystemColors.Window
        PowerForWaterTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        PowerForWaterTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        PowerForWaterTextBox.Location = New System.Drawing.Point(150, 71)
        PowerForWaterTextBox.MaxLength = 0
        PowerForWaterTextBox.Name = "PowerForWaterTextBox"
        PowerForWaterTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        PowerForWaterTextBox.Size = New System.Drawing.Size(101, 23)
        PowerForWaterTextBox.TabIndex = 7
        PowerForWaterTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        powerForTotalGasTextBox.AcceptsReturn = True
        powerForTotalGasTextBox.BackColor = System.Drawing.SystemColors.Window
        powerForTotalGasTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        powerForTotalGasTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        powerForTotalGasTextBox.Location = New System.Drawing.Point(150, 97)
        powerForTotalGasTextBox.MaxLength = 0
        powerForTotalGasTextBox.Name = "powerForTotalGasTextBox"
        powerForTotalGasTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerForTotalGasTextBox.Size = New System.Drawing.Size(101, 23)
        powerForTotalGasTextBox.TabIndex = 10
        powerForTotalGasTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        powerForInjGasUnitsLabel.AutoSize = True
        powerForInjGasUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        powerForInjGasUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        powerForInjGasUnitsLabel.Location = New System.Drawing.Point(257, 178)
        powerForInjGasUnitsLabel.Name = "powerForInjGasUnitsLabel"
        powerForInjGasUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerForInjGasUnitsLabel.Size = New System.Drawing.Size(32, 15)
        powerForInjGasUnitsLabel.TabIndex = 23
        powerForInjGasUnitsLabel.Text = "label"
        Label57.BackColor = System.Drawing.SystemColors.Control
        Label57.ForeColor = System.Drawing.SystemColors.ControlText
        Label57.Location = New System.Drawing.Point(13, 178)
        Label57.MaximumSize = New System.Drawing.Size(131, 0)
        Label57.Name = "Label57"
        Label57.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label57.Size = New System.Drawing.Size(131, 15)
        Label57.TabIndex = 21
        Label57.Text = "for Injection Gas"
        Label57.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label60.BackColor = System.Drawing.SystemColors.Control
        Label60.ForeColor = System.Drawing.SystemColors.ControlText
        Label60.Location = New System.Drawing.Point(6, 22)
        Label60.Name = "Label60"
        Label60.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label60.Size = New System.Drawing.Size(138, 15)
        Label60.TabIndex = 0
        Label60.Text = "base load"
        Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label61.BackColor = System.Drawing.SystemColors.Control
        Label61.ForeColor = System.Drawing.SystemColors.ControlText
        Label61.Location = New System.Drawing.Point(6, 48)
        Label61.Name = "Label61"
        Label61.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label61.Size = New System.Drawing.Size(138, 15)
        Label61.TabIndex = 3
        Label61.Text = "for Oil"
        Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label62.BackColor = System.Drawing.SystemColors.Control
        Label62.ForeColor = System.Drawing.SystemColors.ControlText
        Label62.Location = New System.Drawing.Point(6, 74)
        Label62.Name = "Label62"
        Label62.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label62.Size = New System.Drawing.Size(138, 15)
        Label62.TabIndex = 6
        Label62.Text = "for Water"
        Label62.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label63.BackColor = System.Drawing.SystemColors.Control
        Label63.ForeColor = System.Drawing.SystemColors.ControlText
        Label63.Location = New System.Drawing.Point(6, 100)
        Label63.Name = "Label63"
        Label63.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label63.Size = New System.Drawing.Size(138, 15)
        Label63.TabIndex = 9
        Label63.Text = "for Total Gas"
        Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Label64.BackColor = System.Drawing.SystemColors.Control
        Label64.ForeColor = System.Drawing.SystemColors.ControlText
        Label64.Location = New System.Drawing.Point(6, 152)
        Label64.Name = "Label64"
        Label64.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label64.Size = New System.Drawing.Size(138, 15)
        Label64.TabIndex = 18
        Label64.Text = "for Injection Water"
        Label64.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        powerForInjWaterUnitsLabel.AutoSize = True
        powerForInjWaterUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        powerForInjWaterUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        powerForInjWaterUnitsLabel.Location = New System.Drawing.Point(257, 152)
        powerForInjWaterUnitsLabel.Name = "powerForInjWaterUnitsLabel"
        powerForInjWaterUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerForInjWaterUnitsLabel.Size = New System.Drawing.Size(32, 15)
        powerForInjWaterUnitsLabel.TabIndex = 20
        powerForInjWaterUnitsLabel.Text = "label"
        powerForTotalGasUnitsLabel.AutoSize = True
        powerForTotalGasUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        powerForTotalGasUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        powerForTotalGasUnitsLabel.Location = New System.Drawing.Point(257, 100)
        powerForTotalGasUnitsLabel.Name = "powerForTotalGasUnitsLabel"
        powerForTotalGasUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerForTotalGasUnitsLabel.Size = New System.Drawing.Size(32, 15)
        powerForTotalGasUnitsLabel.TabIndex = 11
        powerForTotalGasUnitsLabel.Text = "label"
        powerForWaterUnitsLabel.AutoSize = True
        powerForWaterUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        powerForWaterUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        powerForWaterUnitsLabel.Location = New System.Drawing.Point(257, 74)
        powerForWaterUnitsLabel.Name = "powerForWaterUnitsLabel"
        powerForWaterUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerForWaterUnitsLabel.Size = New System.Drawing.Size(32, 15)
        powerForWaterUnitsLabel.TabIndex = 8
        powerForWaterUnitsLabel.Text = "label"
        powerForOilUnitsLabel.AutoSize = True
        powerForOilUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        powerForOilUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        powerForOilUnitsLabel.Location = New System.Drawing.Point(257, 48)
        powerForOilUnitsLabel.Name = "powerForOilUnitsLabel"
        powerForOilUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerForOilUnitsLabel.Size = New System.Drawing.Size(32, 15)
        powerForOilUnitsLabel.TabIndex = 5
        powerForOilUnitsLabel.Text = "label"
        powerBaseLoadUnitsLabel.AutoSize = True
        powerBaseLoadUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        powerBaseLoadUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        powerBaseLoadUnitsLabel.Location = New System.Drawing.Point(257, 22)
        powerBaseLoadUnitsLabel.Name = "powerBaseLoadUnitsLabel"
        powerBaseLoadUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerBaseLoadUnitsLabel.Size = New System.Drawing.Size(151, 15)
        powerBaseLoadUnitsLabel.TabIndex = 2
        powerBaseLoadUnitsLabel.Text = "kW (during operating time)"
        PowerGenerationGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        PowerGenerationGroupBox.Controls.Add(GeneratesPowerCheckBox)
        PowerGenerationGroupBox.Controls.Add(powerInfoLabel)
        PowerGenerationGroupBox.Controls.Add(fuelGasUnitsLabel)
        PowerGenerationGroupBox.Controls.Add(fuelOilLabel)
        PowerGenerationGroupBox.Controls.Add(fuelOilTextBox)
        PowerGenerationGroupBox.Controls.Add(fuelGasLabel)
        PowerGenerationGroupBox.Controls.Add(fuelGasTextBox)
        PowerGenerationGroupBox.Controls.Add(fuelOilUnitsLabel)
        PowerGenerationGroupBox.Location = New System.Drawing.Point(0, 238)
        PowerGenerationGroupBox.Name = "PowerGenerationGroupBox"
        PowerGenerationGroupBox.Size = New System.Drawing.Size(155, 185)
        PowerGenerationGroupBox.TabIndex = 25
        PowerGenerationGroupBox.TabStop = False
        PowerGenerationGroupBox.Text = "Power Generation"
        GeneratesPowerCheckBox.AutoSize = True
        GeneratesPowerCheckBox.Location = New System.Drawing.Point(13, 22)
        GeneratesPowerCheckBox.Name = "GeneratesPowerCheckBox"
        GeneratesPowerCheckBox.Size = New System.Drawing.Size(317, 19)
        GeneratesPowerCheckBox.TabIndex = 46
        GeneratesPowerCheckBox.Text = "Generates power (or imports from outside the network)"
        GeneratesPowerCheckBox.UseVisualStyleBackColor = True
        powerInfoLabel.BackColor = System.Drawing.SystemColors.Control
        powerInfoLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        powerInfoLabel.ForeColor = System.Drawing.SystemColors.ControlText
        powerInfoLabel.Location = New System.Drawing.Point(375, 23)
        powerInfoLabel.Name = "powerInfoLabel"
        powerInfoLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        powerInfoLabel.Size = New System.Drawing.Size(248, 146)
        powerInfoLabel.TabIndex = 45
        powerInfoLabel.Text = resources.GetString("powerInfoLabel.Text")
        fuelGasUnitsLabel.AutoSize = True
        fuelGasUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        fuelGasUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        fuelGasUnitsLabel.Location = New System.Drawing.Point(257, 62)
        fuelGasUnitsLabel.Name = "fuelGasUnitsLabel"
        fuelGasUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        fuelGasUnitsLabel.Size = New System.Drawing.Size(92, 15)
        fuelGasUnitsLabel.TabIndex = 44
        fuelGasUnitsLabel.Text = "kscf/day per kW"
        fuelOilLabel.Location = New System.Drawing.Point(3, 90)
        fuelOilLabel.Name = "fuelOilLabel"
        fuelOilLabel.Size = New System.Drawing.Size(138, 15)
        fuelOilLabel.TabIndex = 42
        fuelOilLabel.Text = "Fuel oil consumption"
        fuelOilLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        fuelOilTextBox.AcceptsReturn = True
        fuelOilTextBox.BackColor = System.Drawing.SystemColors.Window
        fuelOilTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        fuelOilTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        fuelOilTextBox.Location = New System.Drawing.Point(150, 87)
        fuelOilTextBox.MaxLength = 0
        fuelOilTextBox.Name = "fuelOilTextBox"
        fuelOilTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        fuelOilTextBox.Size = New System.Drawing.Size(101, 23)
        fuelOilTextBox.TabIndex = 43
        fuelOilTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        fuelGasLabel.Location = New System.Drawing.Point(6, 62)
        fuelGasLabel.Name = "fuelGasLabel"
        fuelGasLabel.Size = New System.Drawing.Size(138, 15)
        fuelGasLabel.TabIndex = 39
        fuelGasLabel.Text = "Fuel gas consumption"
        fuelGasLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        fuelGasTextBox.AcceptsReturn = True
        fuelGasTextBox.BackColor = System.Drawing.SystemColors.Window
        fuelGasTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        fuelGasTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        fuelGasTextBox.Location = New System.Drawing.Point(150, 58)
        fuelGasTextBox.MaxLength = 0
        fuelGasTextBox.Name = "fuelGasTextBox"
        fuelGasTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        fuelGasTextBox.Size = New System.Drawing.Size(101, 23)
        fuelGasTextBox.TabIndex = 40
        fuelGasTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        fuelOilUnitsLabel.AutoSize = True
        fuelOilUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        fuelOilUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        fuelOilUnitsLabel.Location = New System.Drawing.Point(257, 90)
        fuelOilUnitsLabel.Name = "fuelOilUnitsLabel"
        fuelOilUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        fuelOilUnitsLabel.Size = New System.Drawing.Size(87, 15)
        fuelOilUnitsLabel.TabIndex = 41
        fuelOilUnitsLabel.Text = "stb/day per kW"
        PressureTabPage.AutoScroll = True
        PressureTabPage.BackColor = System.Drawing.SystemColors.Control
        PressureTabPage.Controls.Add(ConstraintScalingGroupBox)
        PressureTabPage.Controls.Add(PressureLimitGroupBox)
        PressureTabPage.Controls.Add(PCalcGroupBox)
        PressureTabPage.Controls.Add(FprDataCheckBox)
        PressureTabPage.Controls.Add(CalculatePressuresCheckBox)
        PressureTabPage.Location = New System.Drawing.Point(4, 24)
        PressureTabPage.Name = "PressureTabPage"
        PressureTabPage.Size = New System.Drawing.Size(192, 72)
        PressureTabPage.TabIndex = 7
        PressureTabPage.Text = "Pressure"
        ConstraintScalingGroupBox.Controls.Add(Label35)
        ConstraintScalingGroupBox.Controls.Add(Label33)
        ConstraintScalingGroupBox.Controls.Add(FractionAtZeroPressureTextBox)
        ConstraintScalingGroupBox.Controls.Add(Label32)
        ConstraintScalingGroupBox.Controls.Add(ReferencePressureTextBox)
        ConstraintScalingGroupBox.Controls.Add(ReferencePressureLabel)
        ConstraintScalingGroupBox.Controls.Add(ConstraintScalingCheckBox)
        ConstraintScalingGroupBox.Location = New System.Drawing.Point(8, 609)
        ConstraintScalingGroupBox.Name = "ConstraintScalingGroupBox"
        ConstraintScalingGroupBox.Size = New System.Drawing.Size(640, 113)
        ConstraintScalingGroupBox.TabIndex = 4
        ConstraintScalingGroupBox.TabStop = False
        ConstraintScalingGroupBox.Text = "Rate Constraint Scaling (e.g. for velocity limits)"
        Label35.AutoSize = True
        Label35.BackColor = System.Drawing.SystemColors.Control
        Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Label35.Location = New System.Drawing.Point(281, 79)
        Label35.Name = "Label35"
        Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label35.Size = New System.Drawing.Size(85, 15)
        Label35.TabIndex = 6
        Label35.Text = "fraction of Lref"
        Label33.Location = New System.Drawing.Point(6, 78)
        Label33.Name = "Label33"
        Label33.Size = New System.Drawing.Size(155, 17)
        Label33.TabIndex = 4
        Label33.Text = "Limit at zero pressure, F"
        Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        FractionAtZeroPressureTextBox.AcceptsReturn = True
        FractionAtZeroPressureTextBox.BackColor = System.Drawing.SystemColors.Window
        FractionAtZeroPressureTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        FractionAtZeroPressureTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        FractionAtZeroPressureTextBox.Location = New System.Drawing.Point(167, 76)
        FractionAtZeroPressureTextBox.MaxLength = 0
        FractionAtZeroPressureTextBox.Name = "FractionAtZeroPressureTextBox"
        FractionAtZeroPressureTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        FractionAtZeroPressureTextBox.Size = New System.Drawing.Size(108, 23)
        FractionAtZeroPressureTextBox.TabIndex = 5
        Label32.Location = New System.Drawing.Point(23, 50)
        Label32.Name = "Label32"
        Label32.Size = New System.Drawing.Size(138, 17)
        Label32.TabIndex = 1
        Label32.Text = "Reference pressure, Pref"
        Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        ReferencePressureTextBox.AcceptsReturn = True
        ReferencePressureTextBox.BackColor = System.Drawing.SystemColors.Window
        ReferencePressureTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        ReferencePressureTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        ReferencePressureTextBox.Location = New System.Drawing.Point(167, 47)
        ReferencePressureTextBox.MaxLength = 0
        ReferencePressureTextBox.Name = "ReferencePressureTextBox"
        ReferencePressureTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        ReferencePressureTextBox.Size = New System.Drawing.Size(108, 23)

    End Sub

End Class
