Partial Class EditNodeForm
    Inherits EditRunEntityForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Me.TwoParentUptimeGroupBox.Controls.Add(Me.UptimeMinimumRadioButton)
        Me.TwoParentUptimeGroupBox.Controls.Add(Me.UptimeFromSplitRadioButton)
        Me.TwoParentUptimeGroupBox.Location = New System.Drawing.Point(267, 22)
        Me.TwoParentUptimeGroupBox.Name = "TwoParentUptimeGroupBox"
        Me.TwoParentUptimeGroupBox.Size = New System.Drawing.Size(347, 114)
        Me.TwoParentUptimeGroupBox.TabIndex = 4
        Me.TwoParentUptimeGroupBox.TabStop = False
        Me.TwoParentUptimeGroupBox.Text = "Parental Uptime (with Step-Parent)"
        '
        'UptimeMaximumRadioButton
        '
        Me.UptimeMaximumRadioButton.AutoSize = True
        Me.UptimeMaximumRadioButton.Location = New System.Drawing.Point(6, 75)
        Me.UptimeMaximumRadioButton.Name = "UptimeMaximumRadioButton"
        Me.UptimeMaximumRadioButton.Size = New System.Drawing.Size(260, 19)
        Me.UptimeMaximumRadioButton.TabIndex = 2
        Me.UptimeMaximumRadioButton.Text = "Maximum of Parent and Step-Parent Uptime"
        Me.UptimeMaximumRadioButton.UseVisualStyleBackColor = True
        '
        'UptimeMinimumRadioButton
        '
        Me.UptimeMinimumRadioButton.AutoSize = True
        Me.UptimeMinimumRadioButton.Location = New System.Drawing.Point(6, 50)
        Me.UptimeMinimumRadioButton.Name = "UptimeMinimumRadioButton"
        Me.UptimeMinimumRadioButton.Size = New System.Drawing.Size(259, 19)
        Me.UptimeMinimumRadioButton.TabIndex = 1
        Me.UptimeMinimumRadioButton.TabStop = True
        Me.UptimeMinimumRadioButton.Text = "Minimum of Parent and Step-Parent Uptime"
        Me.UptimeMinimumRadioButton.UseVisualStyleBackColor = True
        '
        'UptimeFromSplitRadioButton
        '
        Me.UptimeFromSplitRadioButton.AutoSize = True
        Me.UptimeFromSplitRadioButton.Checked = True
        Me.UptimeFromSplitRadioButton.Location = New System.Drawing.Point(6, 25)
        Me.UptimeFromSplitRadioButton.Name = "UptimeFromSplitRadioButton"
        Me.UptimeFromSplitRadioButton.Size = New System.Drawing.Size(305, 19)
        Me.UptimeFromSplitRadioButton.TabIndex = 0
        Me.UptimeFromSplitRadioButton.TabStop = True
        Me.UptimeFromSplitRadioButton.Text = "From Split (minimum for Fixed; maximum otherwise)"
        Me.UptimeFromSplitRadioButton.UseVisualStyleBackColor = True
        '
        'IndependentUptimeRadioButton
        '
        Me.IndependentUptimeRadioButton.AutoSize = True
        Me.IndependentUptimeRadioButton.Location = New System.Drawing.Point(6, 72)
        Me.IndependentUptimeRadioButton.Name = "IndependentUptimeRadioButton"
        Me.IndependentUptimeRadioButton.Size = New System.Drawing.Size(111, 19)
        Me.IndependentUptimeRadioButton.TabIndex = 1
        Me.IndependentUptimeRadioButton.Text = "Uptime = Factor"
        Me.IndependentUptimeRadioButton.UseVisualStyleBackColor = True
        '
        'DependentUptimeRadioButton
        '
        Me.DependentUptimeRadioButton.AutoSize = True
        Me.DependentUptimeRadioButton.Checked = True
        Me.DependentUptimeRadioButton.Location = New System.Drawing.Point(7, 47)
        Me.DependentUptimeRadioButton.Name = "DependentUptimeRadioButton"
        Me.DependentUptimeRadioButton.Size = New System.Drawing.Size(207, 19)
        Me.DependentUptimeRadioButton.TabIndex = 0
        Me.DependentUptimeRadioButton.TabStop = True
        Me.DependentUptimeRadioButton.Text = "Uptime = Parental Uptime x Factor"
        Me.DependentUptimeRadioButton.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(6, 182)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(78, 15)
        Me.Label29.TabIndex = 8
        Me.Label29.Text = "Step-Parent:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StepParentLabel
        '
        Me.StepParentLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.StepParentLabel.Location = New System.Drawing.Point(354, 179)
        Me.StepParentLabel.Name = "StepParentLabel"
        Me.StepParentLabel.Size = New System.Drawing.Size(265, 34)
        Me.StepParentLabel.TabIndex = 10
        Me.StepParentLabel.Text = "Step-Parent Node receives flow not carried through to Parent Node; can be left bla" &
    "nk"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label6.Location = New System.Drawing.Point(354, 61)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(265, 34)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "If disabled, the whole branch will be ignored in calculations"
        '
        'KeyNodeCheckBox
        '
        Me.KeyNodeCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.KeyNodeCheckBox.Location = New System.Drawing.Point(8, 449)
        Me.KeyNodeCheckBox.Name = "KeyNodeCheckBox"
        Me.KeyNodeCheckBox.Size = New System.Drawing.Size(98, 20)
        Me.KeyNodeCheckBox.TabIndex = 12
        Me.KeyNodeCheckBox.Text = "Key Node:"
        Me.KeyNodeCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'otherNetworkCheck
        '
        Me.otherNetworkCheck.AutoSize = True
        Me.otherNetworkCheck.BackColor = System.Drawing.SystemColors.Control
        Me.otherNetworkCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.otherNetworkCheck.Location = New System.Drawing.Point(354, 103)
        Me.otherNetworkCheck.Name = "otherNetworkCheck"
        Me.otherNetworkCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.otherNetworkCheck.Size = New System.Drawing.Size(294, 19)
        Me.otherNetworkCheck.TabIndex = 7
        Me.otherNetworkCheck.Text = "Show Nodes from other networks of the same type"
        Me.otherNetworkCheck.UseVisualStyleBackColor = False
        '
        'ConstraintsTabPage
        '
        Me.ConstraintsTabPage.AutoScroll = True
        Me.ConstraintsTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.ConstraintsTabPage.Controls.Add(Me.AbandonmentGroupBox)
        Me.ConstraintsTabPage.Controls.Add(Me.ConstraintsGroupBox)
        Me.ConstraintsTabPage.Location = New System.Drawing.Point(4, 24)
        Me.ConstraintsTabPage.Name = "ConstraintsTabPage"
        Me.ConstraintsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.ConstraintsTabPage.Size = New System.Drawing.Size(657, 772)
        Me.ConstraintsTabPage.TabIndex = 5
        Me.ConstraintsTabPage.Text = "Constraints"
        '
        'AbandonmentGroupBox
        '
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentGasRateTextBox)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentOilRateTextBox)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentGasRateUnitsLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentOilRateUnitsLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentGasRateLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentOilRateLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentGorTextBox)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentWaterCutTextBox)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentGorUnitsLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.units6)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentGORLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentCutLabel)
        Me.AbandonmentGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.AbandonmentGroupBox.Location = New System.Drawing.Point(3, 606)
        Me.AbandonmentGroupBox.Name = "AbandonmentGroupBox"
        Me.AbandonmentGroupBox.Size = New System.Drawing.Size(651, 123)
        Me.AbandonmentGroupBox.TabIndex = 42
        Me.AbandonmentGroupBox.TabStop = False
        Me.AbandonmentGroupBox.Text = "Abandon when one or more criteria hit"
        '
        'AbandonmentGasRateTextBox
        '
        Me.AbandonmentGasRateTextBox.AcceptsReturn = True
        Me.AbandonmentGasRateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.AbandonmentGasRateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AbandonmentGasRateTextBox.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.AbandonmentGasRateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AbandonmentGasRateTextBox.Location = New System.Drawing.Point(144, 47)
        Me.AbandonmentGasRateTextBox.MaxLength = 0
        Me.AbandonmentGasRateTextBox.Name = "AbandonmentGasRateTextBox"
        Me.AbandonmentGasRateTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentGasRateTextBox.Size = New System.Drawing.Size(101, 20)
        Me.AbandonmentGasRateTextBox.TabIndex = 49
        Me.AbandonmentGasRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AbandonmentOilRateTextBox
        '
        Me.AbandonmentOilRateTextBox.AcceptsReturn = True
        Me.AbandonmentOilRateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.AbandonmentOilRateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AbandonmentOilRateTextBox.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.AbandonmentOilRateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AbandonmentOilRateTextBox.Location = New System.Drawing.Point(144, 23)
        Me.AbandonmentOilRateTextBox.MaxLength = 0
        Me.AbandonmentOilRateTextBox.Name = "AbandonmentOilRateTextBox"
        Me.AbandonmentOilRateTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentOilRateTextBox.Size = New System.Drawing.Size(101, 20)
        Me.AbandonmentOilRateTextBox.TabIndex = 46
        Me.AbandonmentOilRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AbandonmentGasRateUnitsLabel
        '
        Me.AbandonmentGasRateUnitsLabel.AutoSize = True
        Me.AbandonmentGasRateUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AbandonmentGasRateUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AbandonmentGasRateUnitsLabel.Location = New System.Drawing.Point(253, 50)
        Me.AbandonmentGasRateUnitsLabel.Name = "AbandonmentGasRateUnitsLabel"
        Me.AbandonmentGasRateUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentGasRateUnitsLabel.Size = New System.Drawing.Size(52, 15)
        Me.AbandonmentGasRateUnitsLabel.TabIndex = 50
        Me.AbandonmentGasRateUnitsLabel.Text = "kscf/day"
        '
        'AbandonmentOilRateUnitsLabel
        '
        Me.AbandonmentOilRateUnitsLabel.AutoSize = True
        Me.AbandonmentOilRateUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AbandonmentOilRateUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AbandonmentOilRateUnitsLabel.Location = New System.Drawing.Point(253, 26)
        Me.AbandonmentOilRateUnitsLabel.Name = "AbandonmentOilRateUnitsLabel"
        Me.AbandonmentOilRateUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentOilRateUnitsLabel.Size = New System.Drawing.Size(47, 15)
        Me.AbandonmentOilRateUnitsLabel.TabIndex = 47
        Me.AbandonmentOilRateUnitsLabel.Text = "stb/day"
        '
        'AbandonmentGasRateLabel
        '
        Me.AbandonmentGasRateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AbandonmentGasRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AbandonmentGasRateLabel.Location = New System.Drawing.Point(37, 43)
        Me.AbandonmentGasRateLabel.Name = "AbandonmentGasRateLabel"
        Me.AbandonmentGasRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentGasRateLabel.Size = New System.Drawing.Size(99, 20)
        Me.AbandonmentGasRateLabel.TabIndex = 48
        Me.AbandonmentGasRateLabel.Text = "Prod Gas Rate <"
        Me.AbandonmentGasRateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbandonmentOilRateLabel
        '
        Me.AbandonmentOilRateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AbandonmentOilRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AbandonmentOilRateLabel.Location = New System.Drawing.Point(68, 21)
        Me.AbandonmentOilRateLabel.Name = "AbandonmentOilRateLabel"
        Me.AbandonmentOilRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentOilRateLabel.Size = New System.Drawing.Size(68, 22)
        Me.AbandonmentOilRateLabel.TabIndex = 45
        Me.AbandonmentOilRateLabel.Text = "Oil Rate <"
        Me.AbandonmentOilRateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbandonmentGorTextBox
        '
        Me.AbandonmentGorTextBox.AcceptsReturn = True
        Me.AbandonmentGorTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.AbandonmentGorTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AbandonmentGorTextBox.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.AbandonmentGorTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AbandonmentGorTextBox.Location = New System.Drawing.Point(143, 98)
        Me.AbandonmentGorTextBox.MaxLength = 0
        Me.AbandonmentGorTextBox.Name = "AbandonmentGorTextBox"
        Me.AbandonmentGorTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentGorTextBox.Size = New System.Drawing.Size(102, 20)
        Me.AbandonmentGorTextBox.TabIndex = 43
        Me.AbandonmentGorTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AbandonmentWaterCutTextBox
        '
        Me.AbandonmentWaterCutTextBox.AcceptsReturn = True
        Me.AbandonmentWaterCutTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.AbandonmentWaterCutTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AbandonmentWaterCutTextBox.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.AbandonmentWaterCutTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AbandonmentWaterCutTextBox.Location = New System.Drawing.Point(143, 74)
        Me.AbandonmentWaterCutTextBox.MaxLength = 0
        Me.AbandonmentWaterCutTextBox.Name = "AbandonmentWaterCutTextBox"
        Me.AbandonmentWaterCutTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentWaterCutTextBox.Size = New System.Drawing.Size(102, 20)
        Me.AbandonmentWaterCutTextBox.TabIndex = 40
        Me.AbandonmentWaterCutTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AbandonmentGorUnitsLabel
        '
        Me.AbandonmentGorUnitsLabel.AutoSize = True
        Me.AbandonmentGorUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AbandonmentGorUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AbandonmentGorUnitsLabel.Location = New System.Drawing.Point(253, 101)
        Me.AbandonmentGorUnitsLabel.Name = "AbandonmentGorUnitsLabel"
        Me.AbandonmentGorUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentGorUnitsLabel.Size = New System.Drawing.Size(49, 15)
        Me.AbandonmentGorUnitsLabel.TabIndex = 44
        Me.AbandonmentGorUnitsLabel.Text = "kscf/stb"
        '
        'units6
        '
        Me.units6.AutoSize = True
        Me.units6.BackColor = System.Drawing.SystemColors.Control
        Me.units6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.units6.Location = New System.Drawing.Point(253, 77)
        Me.units6.Name = "units6"
        Me.units6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.units6.Size = New System.Drawing.Size(48, 15)
        Me.units6.TabIndex = 41
        Me.units6.Text = "fraction"
        '
        'AbandonmentGORLabel
        '
        Me.AbandonmentGORLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AbandonmentGORLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AbandonmentGORLabel.Location = New System.Drawing.Point(47, 97)
        Me.AbandonmentGORLabel.Name = "AbandonmentGORLabel"
        Me.AbandonmentGORLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentGORLabel.Size = New System.Drawing.Size(90, 20)
        Me.AbandonmentGORLabel.TabIndex = 42
        Me.AbandonmentGORLabel.Text = "Prod. GOR >"
        Me.AbandonmentGORLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbandonmentCutLabel
        '
        Me.AbandonmentCutLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AbandonmentCutLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AbandonmentCutLabel.Location = New System.Drawing.Point(54, 73)
        Me.AbandonmentCutLabel.Name = "AbandonmentCutLabel"
        Me.AbandonmentCutLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentCutLabel.Size = New System.Drawing.Size(82, 20)
        Me.AbandonmentCutLabel.TabIndex = 39
        Me.AbandonmentCutLabel.Text = "Water-cut >"
        Me.AbandonmentCutLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ConstraintsGroupBox
        '
        Me.ConstraintsGroupBox.Controls.Add(Me.GasLiftTargetTGLRbox)
        Me.ConstraintsGroupBox.Controls.Add(Me.GasLiftTargetTGLRUnitsLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.GasLiftTargetTGLRLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.LiftGasUsedUnitsLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.LiftGasUsedTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label55)
        Me.ConstraintsGroupBox.Controls.Add(Me.injGasUnitLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.injGasConstraintTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label53)
        Me.ConstraintsGroupBox.Controls.Add(Me.injWaterUnitLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label51)
        Me.ConstraintsGroupBox.Controls.Add(Me.injWaterConstraintTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.PowerConstraintUnitsLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.powerConstraintTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label44)
        Me.ConstraintsGroupBox.Controls.Add(Me.GHGConstraintUnitsLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.GHGConstraintTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label38)
        Me.ConstraintsGroupBox.Controls.Add(Me.UdfUnitsLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.WaterCutConstraintTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.PgorConstraintUnitsLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.TgorConstraintUnitsLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label40)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label41)
        Me.ConstraintsGroupBox.Controls.Add(Me.PgorConstraintTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label42)
        Me.ConstraintsGroupBox.Controls.Add(Me.TgorConstraintTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label43)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label37)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label36)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label19)
        Me.ConstraintsGroupBox.Controls.Add(Me.H2SLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.H2SFractionTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.CO2FractionTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.CO2Label)
        Me.ConstraintsGroupBox.Controls.Add(Me.ConstraintsFromActivitiesGroupBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.CalendarOrOperatingDaysGroupBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label14)
        Me.ConstraintsGroupBox.Controls.Add(Me.UdfConstraintTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.UdfLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.MinimumConstraintsRadioButton)
        Me.ConstraintsGroupBox.Controls.Add(Me.EqualitiesConstraintsRadioButton)
        Me.ConstraintsGroupBox.Controls.Add(Me.MaximumConstraintsRadioButton)
        Me.ConstraintsGroupBox.Controls.Add(Me.pf1_units6)
        Me.ConstraintsGroupBox.Controls.Add(Me._pf1_maxrates_6)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label15)
        Me.ConstraintsGroupBox.Controls.Add(Me._pf1_maxrates_1)
        Me.ConstraintsGroupBox.Controls.Add(Me.pf1_units5)
        Me.ConstraintsGroupBox.Controls.Add(Me.pf1_units4)
        Me.ConstraintsGroupBox.Controls.Add(Me.pf1_units3)
        Me.ConstraintsGroupBox.Controls.Add(Me.pf1_units2)
        Me.ConstraintsGroupBox.Controls.Add(Me.pf1_units1)
        Me.ConstraintsGroupBox.Controls.Add(Me._pf1_maxrates_4)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label8)
        Me.ConstraintsGroupBox.Controls.Add(Me._pf1_maxrates_3)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label10)
        Me.ConstraintsGroupBox.Controls.Add(Me._pf1_maxrates_2)
        Me.ConstraintsGroupBox.Controls.Add(Me._pf1_maxrates_5)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label11)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label12)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label13)
        Me.ConstraintsGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.ConstraintsGroupBox.Location = New System.Drawing.Point(3, 3)
        Me.ConstraintsGroupBox.Name = "ConstraintsGroupBox"
        Me.ConstraintsGroupBox.Size = New System.Drawing.Size(651, 603)
        Me.ConstraintsGroupBox.TabIndex = 1
        Me.ConstraintsGroupBox.TabStop = False
        Me.ConstraintsGroupBox.Text = "Capacity Constraints"
        '
        'GasLiftTargetTGLRbox
        '
        Me.GasLiftTargetTGLRbox.AcceptsReturn = True
        Me.GasLiftTargetTGLRbox.BackColor = System.Drawing.SystemColors.Window
        Me.GasLiftTargetTGLRbox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GasLiftTargetTGLRbox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GasLiftTargetTGLRbox.Location = New System.Drawing.Point(146, 255)
        Me.GasLiftTargetTGLRbox.MaxLength = 0
        Me.GasLiftTargetTGLRbox.Name = "GasLiftTargetTGLRbox"
        Me.GasLiftTargetTGLRbox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GasLiftTargetTGLRbox.Size = New System.Drawing.Size(101, 23)
        Me.GasLiftTargetTGLRbox.TabIndex = 26
        Me.GasLiftTargetTGLRbox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GasLiftTargetTGLRUnitsLabel
        '
        Me.GasLiftTargetTGLRUnitsLabel.AutoSize = True
        Me.GasLiftTargetTGLRUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.GasLiftTargetTGLRUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GasLiftTargetTGLRUnitsLabel.Location = New System.Drawing.Point(253, 258)
        Me.GasLiftTargetTGLRUnitsLabel.Name = "GasLiftTargetTGLRUnitsLabel"
        Me.GasLiftTargetTGLRUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GasLiftTargetTGLRUnitsLabel.Size = New System.Drawing.Size(49, 15)
        Me.GasLiftTargetTGLRUnitsLabel.TabIndex = 27
        Me.GasLiftTargetTGLRUnitsLabel.Text = "kscf/stb"
        '
        'GasLiftTargetTGLRLabel
        '
        Me.GasLiftTargetTGLRLabel.BackColor = System.Drawing.SystemColors.Control
        Me.GasLiftTargetTGLRLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GasLiftTargetTGLRLabel.Location = New System.Drawing.Point(9, 258)
        Me.GasLiftTargetTGLRLabel.MaximumSize = New System.Drawing.Size(131, 0)
        Me.GasLiftTargetTGLRLabel.Name = "GasLiftTargetTGLRLabel"
        Me.GasLiftTargetTGLRLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GasLiftTargetTGLRLabel.Size = New System.Drawing.Size(131, 30)
        Me.GasLiftTargetTGLRLabel.TabIndex = 25
        Me.GasLiftTargetTGLRLabel.Text = "Min. Total Gas : Liquid Ratio (with gas-lift)"
        Me.GasLiftTargetTGLRLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LiftGasUsedUnitsLabel
        '
        Me.LiftGasUsedUnitsLabel.AutoSize = True
        Me.LiftGasUsedUnitsLabel.Location = New System.Drawing.Point(253, 231)
        Me.LiftGasUsedUnitsLabel.Name = "LiftGasUsedUnitsLabel"
        Me.LiftGasUsedUnitsLabel.Size = New System.Drawing.Size(52, 15)
        Me.LiftGasUsedUnitsLabel.TabIndex = 24
        Me.LiftGasUsedUnitsLabel.Text = "kscf/day"
        '
        'LiftGasUsedTextBox
        '
        Me.LiftGasUsedTextBox.AcceptsReturn = True
        Me.LiftGasUsedTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.LiftGasUsedTextBox.Location = New System.Drawing.Point(146, 228)
        Me.LiftGasUsedTextBox.MaxLength = 0
        Me.LiftGasUsedTextBox.Name = "LiftGasUsedTextBox"
        Me.LiftGasUsedTextBox.Size = New System.Drawing.Size(101, 23)
        Me.LiftGasUsedTextBox.TabIndex = 23
        Me.LiftGasUsedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(6, 231)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(134, 15)
        Me.Label55.TabIndex = 22
        Me.Label55.Text = "LiftGas Used Rate"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'injGasUnitLabel
        '
        Me.injGasUnitLabel.AutoSize = True
        Me.injGasUnitLabel.Location = New System.Drawing.Point(253, 423)
        Me.injGasUnitLabel.Name = "injGasUnitLabel"
        Me.injGasUnitLabel.Size = New System.Drawing.Size(52, 15)
        Me.injGasUnitLabel.TabIndex = 44
        Me.injGasUnitLabel.Text = "kscf/day"
        '
        'injGasConstraintTextBox
        '
        Me.injGasConstraintTextBox.AcceptsReturn = True
        Me.injGasConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.injGasConstraintTextBox.Location = New System.Drawing.Point(146, 420)
        Me.injGasConstraintTextBox.MaxLength = 0
        Me.injGasConstraintTextBox.Name = "injGasConstraintTextBox"
        Me.injGasConstraintTextBox.Size = New System.Drawing.Size(101, 23)
        Me.injGasConstraintTextBox.TabIndex = 43
        Me.injGasConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(6, 423)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(134, 15)
        Me.Label53.TabIndex = 42
        Me.Label53.Text = "Injection Gas Rate"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'injWaterUnitLabel
        '
        Me.injWaterUnitLabel.AutoSize = True
        Me.injWaterUnitLabel.Location = New System.Drawing.Point(253, 397)
        Me.injWaterUnitLabel.Name = "injWaterUnitLabel"
        Me.injWaterUnitLabel.Size = New System.Drawing.Size(48, 15)
        Me.injWaterUnitLabel.TabIndex = 41
        Me.injWaterUnitLabel.Text = "bbl/day"
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(6, 397)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(134, 15)
        Me.Label51.TabIndex = 39
        Me.Label51.Text = "Injection Water Rate"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'injWaterConstraintTextBox
        '
        Me.injWaterConstraintTextBox.AcceptsReturn = True
        Me.injWaterConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.injWaterConstraintTextBox.Location = New System.Drawing.Point(146, 394)
        Me.injWaterConstraintTextBox.MaxLength = 0
        Me.injWaterConstraintTextBox.Name = "injWaterConstraintTextBox"
        Me.injWaterConstraintTextBox.Size = New System.Drawing.Size(101, 23)
        Me.injWaterConstraintTextBox.TabIndex = 40
        Me.injWaterConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PowerConstraintUnitsLabel
        '
        Me.PowerConstraintUnitsLabel.AutoSize = True
        Me.PowerConstraintUnitsLabel.Location = New System.Drawing.Point(253, 468)
        Me.PowerConstraintUnitsLabel.Name = "PowerConstraintUnitsLabel"
        Me.PowerConstraintUnitsLabel.Size = New System.Drawing.Size(24, 15)
        Me.PowerConstraintUnitsLabel.TabIndex = 47
        Me.PowerConstraintUnitsLabel.Text = "kW"
        '
        'powerConstraintTextBox
        '
        Me.powerConstraintTextBox.AcceptsReturn = True
        Me.powerConstraintTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.powerConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.powerConstraintTextBox.Location = New System.Drawing.Point(146, 465)
        Me.powerConstraintTextBox.MaxLength = 0
        Me.powerConstraintTextBox.Name = "powerConstraintTextBox"
        Me.powerConstraintTextBox.Size = New System.Drawing.Size(101, 23)
        Me.powerConstraintTextBox.TabIndex = 46
        Me.powerConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(6, 468)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(134, 15)
        Me.Label44.TabIndex = 45
        Me.Label44.Text = "Power Supplied"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GHGConstraintUnitsLabel
        '
        Me.GHGConstraintUnitsLabel.AutoSize = True
        Me.GHGConstraintUnitsLabel.Location = New System.Drawing.Point(253, 493)
        Me.GHGConstraintUnitsLabel.Name = "GHGConstraintUnitsLabel"
        Me.GHGConstraintUnitsLabel.Size = New System.Drawing.Size(147, 15)
        Me.GHGConstraintUnitsLabel.TabIndex = 50
        Me.GHGConstraintUnitsLabel.Text = "tonne CO₂ equivalent /day"
        '
        'GHGConstraintTextBox
        '
        Me.GHGConstraintTextBox.AcceptsReturn = True
        Me.GHGConstraintTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.GHGConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GHGConstraintTextBox.Location = New System.Drawing.Point(146, 490)
        Me.GHGConstraintTextBox.MaxLength = 0
        Me.GHGConstraintTextBox.Name = "GHGConstraintTextBox"
        Me.GHGConstraintTextBox.Size = New System.Drawing.Size(101, 23)
        Me.GHGConstraintTextBox.TabIndex = 49
        Me.GHGConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(6, 493)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(134, 15)
        Me.Label38.TabIndex = 48
        Me.Label38.Text = "Greenhouse Gases"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UdfUnitsLabel
        '
        Me.UdfUnitsLabel.AutoSize = True
        Me.UdfUnitsLabel.Location = New System.Drawing.Point(253, 173)
        Me.UdfUnitsLabel.Name = "UdfUnitsLabel"
        Me.UdfUnitsLabel.Size = New System.Drawing.Size(52, 15)
        Me.UdfUnitsLabel.TabIndex = 18
        Me.UdfUnitsLabel.Text = "kscf/day"
        '
        'WaterCutConstraintTextBox
        '
        Me.WaterCutConstraintTextBox.AcceptsReturn = True
        Me.WaterCutConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.WaterCutConstraintTextBox.Location = New System.Drawing.Point(146, 304)
        Me.WaterCutConstraintTextBox.MaxLength = 0
        Me.WaterCutConstraintTextBox.Name = "WaterCutConstraintTextBox"
        Me.WaterCutConstraintTextBox.Size = New System.Drawing.Size(101, 23)
        Me.WaterCutConstraintTextBox.TabIndex = 30
        Me.WaterCutConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PgorConstraintUnitsLabel
        '
        Me.PgorConstraintUnitsLabel.AutoSize = True
        Me.PgorConstraintUnitsLabel.Location = New System.Drawing.Point(253, 355)
        Me.PgorConstraintUnitsLabel.Name = "PgorConstraintUnitsLabel"
        Me.PgorConstraintUnitsLabel.Size = New System.Drawing.Size(48, 15)
        Me.PgorConstraintUnitsLabel.TabIndex = 38
        Me.PgorConstraintUnitsLabel.Text = "bbl/day"
        '
        'TgorConstraintUnitsLabel
        '
        Me.TgorConstraintUnitsLabel.AutoSize = True
        Me.TgorConstraintUnitsLabel.Location = New System.Drawing.Point(253, 331)
        Me.TgorConstraintUnitsLabel.Name = "TgorConstraintUnitsLabel"
        Me.TgorConstraintUnitsLabel.Size = New System.Drawing.Size(48, 15)
        Me.TgorConstraintUnitsLabel.TabIndex = 35
        Me.TgorConstraintUnitsLabel.Text = "bbl/day"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(253, 306)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(50, 15)
        Me.Label40.TabIndex = 31
        Me.Label40.Text = "Fraction"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(6, 306)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(134, 15)
        Me.Label41.TabIndex = 29
        Me.Label41.Text = "Water-cut"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PgorConstraintTextBox
        '
        Me.PgorConstraintTextBox.AcceptsReturn = True
        Me.PgorConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PgorConstraintTextBox.Location = New System.Drawing.Point(146, 352)
        Me.PgorConstraintTextBox.MaxLength = 0
        Me.PgorConstraintTextBox.Name = "PgorConstraintTextBox"
        Me.PgorConstraintTextBox.Size = New System.Drawing.Size(101, 23)
        Me.PgorConstraintTextBox.TabIndex = 37
        Me.PgorConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(6, 331)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(134, 15)
        Me.Label42.TabIndex = 32
        Me.Label42.Text = "TotalGas : Oil Ratio"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TgorConstraintTextBox
        '
        Me.TgorConstraintTextBox.AcceptsReturn = True
        Me.TgorConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TgorConstraintTextBox.Location = New System.Drawing.Point(146, 328)
        Me.TgorConstraintTextBox.MaxLength = 0
        Me.TgorConstraintTextBox.Name = "TgorConstraintTextBox"
        Me.TgorConstraintTextBox.Size = New System.Drawing.Size(101, 23)
        Me.TgorConstraintTextBox.TabIndex = 34
        Me.TgorConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(6, 355)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(134, 15)
        Me.Label43.TabIndex = 36
        Me.Label43.Text = "ProducedGas : Oil Ratio"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(253, 559)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(32, 15)
        Me.Label37.TabIndex = 57
        Me.Label37.Text = "ppm"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(253, 534)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(80, 15)
        Me.Label36.TabIndex = 53
        Me.Label36.Text = "Mole Fraction"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label19.Location = New System.Drawing.Point(351, 531)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(253, 65)
        Me.Label19.TabIndex = 54
        Me.Label19.Text = "Note - From the Model Settings (on the Home tab), select ""Other Options"" and ensu" &
    "re that the ""Track composition"" option is selected."
        '
        'H2SLabel
        '
        Me.H2SLabel.Location = New System.Drawing.Point(6, 559)
        Me.H2SLabel.Name = "H2SLabel"
        Me.H2SLabel.Size = New System.Drawing.Size(134, 15)
        Me.H2SLabel.TabIndex = 55
        Me.H2SLabel.Text = "H₂S Fraction"
        Me.H2SLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'H2SFractionTextBox
        '
        Me.H2SFractionTextBox.AcceptsReturn = True
        Me.H2SFractionTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.H2SFractionTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.H2SFractionTextBox.Location = New System.Drawing.Point(146, 556)
        Me.H2SFractionTextBox.MaxLength = 0
        Me.H2SFractionTextBox.Name = "H2SFractionTextBox"
        Me.H2SFractionTextBox.Size = New System.Drawing.Size(101, 23)
        Me.H2SFractionTextBox.TabIndex = 56
        Me.H2SFractionTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CO2FractionTextBox
        '
        Me.CO2FractionTextBox.AcceptsReturn = True
        Me.CO2FractionTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.CO2FractionTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CO2FractionTextBox.Location = New System.Drawing.Point(146, 531)
        Me.CO2FractionTextBox.MaxLength = 0
        Me.CO2FractionTextBox.Name = "CO2FractionTextBox"
        Me.CO2FractionTextBox.Size = New System.Drawing.Size(101, 23)
        Me.CO2FractionTextBox.TabIndex = 52
        Me.CO2FractionTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CO2Label
        '
        Me.CO2Label.Location = New System.Drawing.Point(6, 534)
        Me.CO2Label.Name = "CO2Label"
        Me.CO2Label.Size = New System.Drawing.Size(134, 15)
        Me.CO2Label.TabIndex = 51
        Me.CO2Label.Text = "CO₂ Fraction"
        Me.CO2Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ConstraintsFromActivitiesGroupBox
        '
        Me.ConstraintsFromActivitiesGroupBox.Controls.Add(Me.CurbCountLabel)
        Me.ConstraintsFromActivitiesGroupBox.Controls.Add(Me.ShowPlannedChangesButton)
        Me.ConstraintsFromActivitiesGroupBox.Controls.Add(Me.PlannedChangeCountLabel)
        Me.ConstraintsFromActivitiesGroupBox.Controls.Add(Me.ShowCurbsButton)
        Me.ConstraintsFromActivitiesGroupBox.Location = New System.Drawing.Point(350, 184)
        Me.ConstraintsFromActivitiesGroupBox.Name = "ConstraintsFromActivitiesGroupBox"
        Me.ConstraintsFromActivitiesGroupBox.Size = New System.Drawing.Size(280, 89)
        Me.ConstraintsFromActivitiesGroupBox.TabIndex = 28
        Me.ConstraintsFromActivitiesGroupBox.TabStop = False
        Me.ConstraintsFromActivitiesGroupBox.Text = "Node Constraints from Activities"
        '
        'CurbCountLabel
        '
        Me.CurbCountLabel.AutoSize = True
        Me.CurbCountLabel.Location = New System.Drawing.Point(6, 58)
        Me.CurbCountLabel.Name = "CurbCountLabel"
        Me.CurbCountLabel.Size = New System.Drawing.Size(38, 15)
        Me.CurbCountLabel.TabIndex = 2
        Me.CurbCountLabel.Text = "Curbs"
        '
        'ShowPlannedChangesButton
        '
        Me.ShowPlannedChangesButton.AutoSize = True
        Me.ShowPlannedChangesButton.Location = New System.Drawing.Point(133, 22)
        Me.ShowPlannedChangesButton.Name = "ShowPlannedChangesButton"
        Me.ShowPlannedChangesButton.Size = New System.Drawing.Size(141, 25)
        Me.ShowPlannedChangesButton.TabIndex = 1
        Me.ShowPlannedChangesButton.Text = "Edit Planned Changes"
        '
        'PlannedChangeCountLabel
        '
        Me.PlannedChangeCountLabel.AutoSize = True
        Me.PlannedChangeCountLabel.Location = New System.Drawing.Point(6, 27)
        Me.PlannedChangeCountLabel.Name = "PlannedChangeCountLabel"
        Me.PlannedChangeCountLabel.Size = New System.Drawing.Size(99, 15)
        Me.PlannedChangeCountLabel.TabIndex = 0
        Me.PlannedChangeCountLabel.Text = "Planned Changes"
        '
        'ShowCurbsButton
        '
        Me.ShowCurbsButton.AutoSize = True
        Me.ShowCurbsButton.Location = New System.Drawing.Point(133, 53)
        Me.ShowCurbsButton.Name = "ShowCurbsButton"
        Me.ShowCurbsButton.Size = New System.Drawing.Size(141, 25)
        Me.ShowCurbsButton.TabIndex = 3
        Me.ShowCurbsButton.Text = "Edit Curbs"
        '
        'CalendarOrOperatingDaysGroupBox
        '
        Me.CalendarOrOperatingDaysGroupBox.Controls.Add(Me.OperatingDayConstraintsRadioButton)
        Me.CalendarOrOperatingDaysGroupBox.Controls.Add(Me.CalendarDayConstraintsRadioButton)
        Me.CalendarOrOperatingDaysGroupBox.Location = New System.Drawing.Point(350, 75)
        Me.CalendarOrOperatingDaysGroupBox.Name = "CalendarOrOperatingDaysGroupBox"
        Me.CalendarOrOperatingDaysGroupBox.Size = New System.Drawing.Size(280, 77)
        Me.CalendarOrOperatingDaysGroupBox.TabIndex = 12
        Me.CalendarOrOperatingDaysGroupBox.TabStop = False
        '
        'OperatingDayConstraintsRadioButton
        '
        Me.OperatingDayConstraintsRadioButton.AutoSize = True
        Me.OperatingDayConstraintsRadioButton.Location = New System.Drawing.Point(6, 45)
        Me.OperatingDayConstraintsRadioButton.Name = "OperatingDayConstraintsRadioButton"
        Me.OperatingDayConstraintsRadioButton.Size = New System.Drawing.Size(200, 19)
        Me.OperatingDayConstraintsRadioButton.TabIndex = 1
        Me.OperatingDayConstraintsRadioButton.TabStop = True
        Me.OperatingDayConstraintsRadioButton.Text = "Apply to Rates per Operating Day"
        Me.OperatingDayConstraintsRadioButton.UseVisualStyleBackColor = True
        '
        'CalendarDayConstraintsRadioButton
        '
        Me.CalendarDayConstraintsRadioButton.AutoSize = True
        Me.CalendarDayConstraintsRadioButton.Location = New System.Drawing.Point(6, 20)
        Me.CalendarDayConstraintsRadioButton.Name = "CalendarDayConstraintsRadioButton"
        Me.CalendarDayConstraintsRadioButton.Size = New System.Drawing.Size(194, 19)
        Me.CalendarDayConstraintsRadioButton.TabIndex = 0
        Me.CalendarDayConstraintsRadioButton.TabStop = True
        Me.CalendarDayConstraintsRadioButton.Text = "Apply to Rates per Calendar Day"
        Me.CalendarDayConstraintsRadioButton.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label14.Location = New System.Drawing.Point(347, 18)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(236, 35)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "NB - Node will be shut-in if equality or minimum rate constraints cannot be met" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'UdfConstraintTextBox
        '
        Me.UdfConstraintTextBox.AcceptsReturn = True
        Me.UdfConstraintTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.UdfConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UdfConstraintTextBox.Location = New System.Drawing.Point(146, 170)
        Me.UdfConstraintTextBox.MaxLength = 0
        Me.UdfConstraintTextBox.Name = "UdfConstraintTextBox"
        Me.UdfConstraintTextBox.Size = New System.Drawing.Size(101, 23)
        Me.UdfConstraintTextBox.TabIndex = 17
        Me.UdfConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UdfLabel
        '
        Me.UdfLabel.Location = New System.Drawing.Point(6, 173)
        Me.UdfLabel.Name = "UdfLabel"
        Me.UdfLabel.Size = New System.Drawing.Size(134, 15)
        Me.UdfLabel.TabIndex = 16
        Me.UdfLabel.Text = "User-Defined Rate"
        Me.UdfLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MinimumConstraintsRadioButton
        '
        Me.MinimumConstraintsRadioButton.AutoSize = True
        Me.MinimumConstraintsRadioButton.Location = New System.Drawing.Point(210, 19)
        Me.MinimumConstraintsRadioButton.Name = "MinimumConstraintsRadioButton"
        Me.MinimumConstraintsRadioButton.Size = New System.Drawing.Size(83, 19)
        Me.MinimumConstraintsRadioButton.TabIndex = 2
        Me.MinimumConstraintsRadioButton.Text = "Minimums"
        Me.MinimumConstraintsRadioButton.UseVisualStyleBackColor = True
        '
        'EqualitiesConstraintsRadioButton
        '
        Me.EqualitiesConstraintsRadioButton.AutoSize = True
        Me.EqualitiesConstraintsRadioButton.Location = New System.Drawing.Point(117, 19)
    End Sub
End Class
