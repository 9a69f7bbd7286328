Partial Class EditWellForm
    Inherits EditRunEntityForm
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Me.EnterPredictionStartRadioButton_Gas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EnterPredictionStartRadioButton_Gas.Location = New System.Drawing.Point(18, 16)
        Me.EnterPredictionStartRadioButton_Gas.Name = "EnterPredictionStartRadioButton_Gas"
        Me.EnterPredictionStartRadioButton_Gas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EnterPredictionStartRadioButton_Gas.Size = New System.Drawing.Size(128, 18)
        Me.EnterPredictionStartRadioButton_Gas.TabIndex = 0
        Me.EnterPredictionStartRadioButton_Gas.TabStop = True
        Me.EnterPredictionStartRadioButton_Gas.Text = "At Prediction Start"
        Me.EnterPredictionStartRadioButton_Gas.UseVisualStyleBackColor = False
        '
        'declineFGLRframe
        '
        Me.declineFGLRframe.AutoSize = True
        Me.declineFGLRframe.BackColor = System.Drawing.SystemColors.Control
        Me.declineFGLRframe.Controls.Add(Me.optionGorTrend)
        Me.declineFGLRframe.Controls.Add(Me.optionGasDecline)
        Me.declineFGLRframe.Controls.Add(Me.optionFGLR)
        Me.declineFGLRframe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.declineFGLRframe.Location = New System.Drawing.Point(9, 12)
        Me.declineFGLRframe.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.declineFGLRframe.Name = "declineFGLRframe"
        Me.declineFGLRframe.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.declineFGLRframe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.declineFGLRframe.Size = New System.Drawing.Size(656, 56)
        Me.declineFGLRframe.TabIndex = 0
        Me.declineFGLRframe.TabStop = False
        Me.declineFGLRframe.Text = "Type of gas calculation used in oil/gas/water decline model"
        '
        'optionGorTrend
        '
        Me.optionGorTrend.AutoSize = True
        Me.optionGorTrend.BackColor = System.Drawing.SystemColors.Control
        Me.optionGorTrend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optionGorTrend.Location = New System.Drawing.Point(430, 18)
        Me.optionGorTrend.Name = "optionGorTrend"
        Me.optionGorTrend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optionGorTrend.Size = New System.Drawing.Size(82, 19)
        Me.optionGorTrend.TabIndex = 2
        Me.optionGorTrend.TabStop = True
        Me.optionGorTrend.Text = "GOR Trend"
        Me.optionGorTrend.UseVisualStyleBackColor = False
        '
        'optionGasDecline
        '
        Me.optionGasDecline.AutoSize = True
        Me.optionGasDecline.BackColor = System.Drawing.SystemColors.Control
        Me.optionGasDecline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optionGasDecline.Location = New System.Drawing.Point(256, 18)
        Me.optionGasDecline.Name = "optionGasDecline"
        Me.optionGasDecline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optionGasDecline.Size = New System.Drawing.Size(142, 19)
        Me.optionGasDecline.TabIndex = 1
        Me.optionGasDecline.TabStop = True
        Me.optionGasDecline.Text = "Gas-rate decline curve"
        Me.optionGasDecline.UseVisualStyleBackColor = False
        '
        'optionFGLR
        '
        Me.optionFGLR.AutoSize = True
        Me.optionFGLR.BackColor = System.Drawing.SystemColors.Control
        Me.optionFGLR.Checked = True
        Me.optionFGLR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optionFGLR.Location = New System.Drawing.Point(18, 18)
        Me.optionFGLR.Name = "optionFGLR"
        Me.optionFGLR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optionFGLR.Size = New System.Drawing.Size(221, 19)
        Me.optionFGLR.TabIndex = 0
        Me.optionFGLR.TabStop = True
        Me.optionFGLR.Text = "Free-gas / liquid ratio (FGLR) method"
        Me.optionFGLR.UseVisualStyleBackColor = False
        '
        'gasRateDeclineFrame
        '
        Me.gasRateDeclineFrame.AutoSize = True
        Me.gasRateDeclineFrame.BackColor = System.Drawing.SystemColors.Control
        Me.gasRateDeclineFrame.Controls.Add(Me.GasRateStartOptionBox)
        Me.gasRateDeclineFrame.Controls.Add(Me.urOrDeclineGasRateTextBox)
        Me.gasRateDeclineFrame.Controls.Add(Me.optionGasExponentialRate)
        Me.gasRateDeclineFrame.Controls.Add(Me.optionGasHyperbolicRate)
        Me.gasRateDeclineFrame.Controls.Add(Me.optionGasHarmonicRate)
        Me.gasRateDeclineFrame.Controls.Add(Me.optionGasCcurveRate)
        Me.gasRateDeclineFrame.Controls.Add(Me.Frame9)
        Me.gasRateDeclineFrame.Controls.Add(Me.cumGasAtRateStartTextBox)
        Me.gasRateDeclineFrame.Controls.Add(Me.plateauEnd_GasRateTextBox)
        Me.gasRateDeclineFrame.Controls.Add(Me.a_GasRateTextBox)
        Me.gasRateDeclineFrame.Controls.Add(Me.b_GasRateTextBox)
        Me.gasRateDeclineFrame.Controls.Add(Me.gasUrOrDeclineLabel)
        Me.gasRateDeclineFrame.Controls.Add(Me.GasReservesRateLabel)
        Me.gasRateDeclineFrame.Controls.Add(Me.cumGasAtRateStartLabel)
        Me.gasRateDeclineFrame.Controls.Add(Me.plateauEnd_GasRateLabel)
        Me.gasRateDeclineFrame.Controls.Add(Me.Label45)
        Me.gasRateDeclineFrame.Controls.Add(Me.Label44)
        Me.gasRateDeclineFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gasRateDeclineFrame.Location = New System.Drawing.Point(8, 68)
        Me.gasRateDeclineFrame.Name = "gasRateDeclineFrame"
        Me.gasRateDeclineFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gasRateDeclineFrame.Size = New System.Drawing.Size(657, 276)
        Me.gasRateDeclineFrame.TabIndex = 0
        Me.gasRateDeclineFrame.TabStop = False
        Me.gasRateDeclineFrame.Text = "Gas-rate decline curve"
        '
        'GasRateStartOptionBox
        '
        Me.GasRateStartOptionBox.AutoSize = True
        Me.GasRateStartOptionBox.Controls.Add(Me.GasRateStartHonorLastWellTest)
        Me.GasRateStartOptionBox.Controls.Add(Me.GasRateStartHonorLastHistorical)
        Me.GasRateStartOptionBox.Controls.Add(Me.GasRateStartUserSpecified)
        Me.GasRateStartOptionBox.Controls.Add(Me.GasRateAtDeclineStartTextBox)
        Me.GasRateStartOptionBox.Location = New System.Drawing.Point(13, 196)
        Me.GasRateStartOptionBox.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.GasRateStartOptionBox.Name = "GasRateStartOptionBox"
        Me.GasRateStartOptionBox.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.GasRateStartOptionBox.Size = New System.Drawing.Size(628, 61)
        Me.GasRateStartOptionBox.TabIndex = 22
        Me.GasRateStartOptionBox.TabStop = False
        Me.GasRateStartOptionBox.Text = "Gas rate at prediction start"
        '
        'GasRateStartHonorLastWellTest
        '
        Me.GasRateStartHonorLastWellTest.AutoSize = True
        Me.GasRateStartHonorLastWellTest.Location = New System.Drawing.Point(427, 19)
        Me.GasRateStartHonorLastWellTest.Name = "GasRateStartHonorLastWellTest"
        Me.GasRateStartHonorLastWellTest.Size = New System.Drawing.Size(156, 19)
        Me.GasRateStartHonorLastWellTest.TabIndex = 16
        Me.GasRateStartHonorLastWellTest.TabStop = True
        Me.GasRateStartHonorLastWellTest.Text = "Honor last prior well-test"
        Me.GasRateStartHonorLastWellTest.UseVisualStyleBackColor = True
        '
        'GasRateStartHonorLastHistorical
        '
        Me.GasRateStartHonorLastHistorical.AutoSize = True
        Me.GasRateStartHonorLastHistorical.Location = New System.Drawing.Point(255, 19)
        Me.GasRateStartHonorLastHistorical.Name = "GasRateStartHonorLastHistorical"
        Me.GasRateStartHonorLastHistorical.Size = New System.Drawing.Size(159, 19)
        Me.GasRateStartHonorLastHistorical.TabIndex = 15
        Me.GasRateStartHonorLastHistorical.TabStop = True
        Me.GasRateStartHonorLastHistorical.Text = "Honor last prior historical"
        Me.GasRateStartHonorLastHistorical.UseVisualStyleBackColor = True
        '
        'GasRateStartUserSpecified
        '
        Me.GasRateStartUserSpecified.AutoSize = True
        Me.GasRateStartUserSpecified.Location = New System.Drawing.Point(139, 19)
        Me.GasRateStartUserSpecified.Name = "GasRateStartUserSpecified"
        Me.GasRateStartUserSpecified.Size = New System.Drawing.Size(98, 19)
        Me.GasRateStartUserSpecified.TabIndex = 14
        Me.GasRateStartUserSpecified.TabStop = True
        Me.GasRateStartUserSpecified.Text = "User specified"
        Me.GasRateStartUserSpecified.UseVisualStyleBackColor = True
        '
        'GasRateAtDeclineStartTextBox
        '
        Me.GasRateAtDeclineStartTextBox.AcceptsReturn = True
        Me.GasRateAtDeclineStartTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.GasRateAtDeclineStartTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GasRateAtDeclineStartTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GasRateAtDeclineStartTextBox.Location = New System.Drawing.Point(13, 19)
        Me.GasRateAtDeclineStartTextBox.MaxLength = 0
        Me.GasRateAtDeclineStartTextBox.Name = "GasRateAtDeclineStartTextBox"
        Me.GasRateAtDeclineStartTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GasRateAtDeclineStartTextBox.Size = New System.Drawing.Size(103, 23)
        Me.GasRateAtDeclineStartTextBox.TabIndex = 13
        Me.GasRateAtDeclineStartTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'urOrDeclineGasRateTextBox
        '
        Me.urOrDeclineGasRateTextBox.AcceptsReturn = True
        Me.urOrDeclineGasRateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.urOrDeclineGasRateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.urOrDeclineGasRateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.urOrDeclineGasRateTextBox.Location = New System.Drawing.Point(201, 64)
        Me.urOrDeclineGasRateTextBox.MaxLength = 0
        Me.urOrDeclineGasRateTextBox.Name = "urOrDeclineGasRateTextBox"
        Me.urOrDeclineGasRateTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.urOrDeclineGasRateTextBox.Size = New System.Drawing.Size(165, 23)
        Me.urOrDeclineGasRateTextBox.TabIndex = 5
        Me.urOrDeclineGasRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'optionGasExponentialRate
        '
        Me.optionGasExponentialRate.BackColor = System.Drawing.SystemColors.Control
        Me.optionGasExponentialRate.Checked = True
        Me.optionGasExponentialRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optionGasExponentialRate.Location = New System.Drawing.Point(18, 24)
        Me.optionGasExponentialRate.Name = "optionGasExponentialRate"
        Me.optionGasExponentialRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optionGasExponentialRate.Size = New System.Drawing.Size(111, 25)
        Me.optionGasExponentialRate.TabIndex = 0
        Me.optionGasExponentialRate.TabStop = True
        Me.optionGasExponentialRate.Text = "Exponential"
        Me.optionGasExponentialRate.UseVisualStyleBackColor = False
        '
        'optionGasHyperbolicRate
        '
        Me.optionGasHyperbolicRate.BackColor = System.Drawing.SystemColors.Control
        Me.optionGasHyperbolicRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optionGasHyperbolicRate.Location = New System.Drawing.Point(183, 24)
        Me.optionGasHyperbolicRate.Name = "optionGasHyperbolicRate"
        Me.optionGasHyperbolicRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optionGasHyperbolicRate.Size = New System.Drawing.Size(120, 25)
        Me.optionGasHyperbolicRate.TabIndex = 1
        Me.optionGasHyperbolicRate.TabStop = True
        Me.optionGasHyperbolicRate.Text = "Hyperbolic"
        Me.optionGasHyperbolicRate.UseVisualStyleBackColor = False
        '
        'optionGasHarmonicRate
        '
        Me.optionGasHarmonicRate.BackColor = System.Drawing.SystemColors.Control
        Me.optionGasHarmonicRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optionGasHarmonicRate.Location = New System.Drawing.Point(357, 24)
        Me.optionGasHarmonicRate.Name = "optionGasHarmonicRate"
        Me.optionGasHarmonicRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optionGasHarmonicRate.Size = New System.Drawing.Size(93, 25)
        Me.optionGasHarmonicRate.TabIndex = 2
        Me.optionGasHarmonicRate.TabStop = True
        Me.optionGasHarmonicRate.Text = "Harmonic"
        Me.optionGasHarmonicRate.UseVisualStyleBackColor = False
        '
        'optionGasCcurveRate
        '
        Me.optionGasCcurveRate.BackColor = System.Drawing.SystemColors.Control
        Me.optionGasCcurveRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optionGasCcurveRate.Location = New System.Drawing.Point(503, 24)
        Me.optionGasCcurveRate.Name = "optionGasCcurveRate"
        Me.optionGasCcurveRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optionGasCcurveRate.Size = New System.Drawing.Size(102, 25)
        Me.optionGasCcurveRate.TabIndex = 3
        Me.optionGasCcurveRate.TabStop = True
        Me.optionGasCcurveRate.Text = "C-curve (most flexible option)"
        Me.optionGasCcurveRate.UseVisualStyleBackColor = False
        '
        'Frame9
        '
        Me.Frame9.BackColor = System.Drawing.SystemColors.Control
        Me.Frame9.Controls.Add(Me.NoCutOffsOption_GasRate)
        Me.Frame9.Controls.Add(Me.CutOffOption_GasRate)
        Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame9.Location = New System.Drawing.Point(421, 64)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame9.Size = New System.Drawing.Size(224, 73)
        Me.Frame9.TabIndex = 17
        Me.Frame9.TabStop = False
        Me.Frame9.Text = "UR/reserves given "
        '
        'NoCutOffsOption_GasRate
        '
        Me.NoCutOffsOption_GasRate.BackColor = System.Drawing.SystemColors.Control
        Me.NoCutOffsOption_GasRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NoCutOffsOption_GasRate.Location = New System.Drawing.Point(9, 40)
        Me.NoCutOffsOption_GasRate.Name = "NoCutOffsOption_GasRate"
        Me.NoCutOffsOption_GasRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NoCutOffsOption_GasRate.Size = New System.Drawing.Size(147, 25)
        Me.NoCutOffsOption_GasRate.TabIndex = 1
        Me.NoCutOffsOption_GasRate.TabStop = True
        Me.NoCutOffsOption_GasRate.Text = "Without cut-offs"
        Me.NoCutOffsOption_GasRate.UseVisualStyleBackColor = False
        '
        'CutOffOption_GasRate
        '
        Me.CutOffOption_GasRate.AutoSize = True
        Me.CutOffOption_GasRate.BackColor = System.Drawing.SystemColors.Control
        Me.CutOffOption_GasRate.Checked = True
        Me.CutOffOption_GasRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CutOffOption_GasRate.Location = New System.Drawing.Point(9, 16)
        Me.CutOffOption_GasRate.Name = "CutOffOption_GasRate"
        Me.CutOffOption_GasRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CutOffOption_GasRate.Size = New System.Drawing.Size(140, 19)
        Me.CutOffOption_GasRate.TabIndex = 0
        Me.CutOffOption_GasRate.TabStop = True
        Me.CutOffOption_GasRate.Text = "Up to gas-rate cut-off"
        Me.CutOffOption_GasRate.UseVisualStyleBackColor = False
        '
        'cumGasAtRateStartTextBox
        '
        Me.cumGasAtRateStartTextBox.AcceptsReturn = True
        Me.cumGasAtRateStartTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.cumGasAtRateStartTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.cumGasAtRateStartTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cumGasAtRateStartTextBox.Location = New System.Drawing.Point(209, 144)
        Me.cumGasAtRateStartTextBox.MaxLength = 0
        Me.cumGasAtRateStartTextBox.Name = "cumGasAtRateStartTextBox"
        Me.cumGasAtRateStartTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cumGasAtRateStartTextBox.Size = New System.Drawing.Size(165, 23)
        Me.cumGasAtRateStartTextBox.TabIndex = 10
        Me.cumGasAtRateStartTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'plateauEnd_GasRateTextBox
        '
        Me.plateauEnd_GasRateTextBox.AcceptsReturn = True
        Me.plateauEnd_GasRateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.plateauEnd_GasRateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.plateauEnd_GasRateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.plateauEnd_GasRateTextBox.Location = New System.Drawing.Point(208, 170)
        Me.plateauEnd_GasRateTextBox.MaxLength = 0
        Me.plateauEnd_GasRateTextBox.Name = "plateauEnd_GasRateTextBox"
        Me.plateauEnd_GasRateTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.plateauEnd_GasRateTextBox.Size = New System.Drawing.Size(165, 23)
        Me.plateauEnd_GasRateTextBox.TabIndex = 12
        Me.plateauEnd_GasRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'a_GasRateTextBox
        '
        Me.a_GasRateTextBox.AcceptsReturn = True
        Me.a_GasRateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.a_GasRateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.a_GasRateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.a_GasRateTextBox.Location = New System.Drawing.Point(466, 143)
        Me.a_GasRateTextBox.MaxLength = 0
        Me.a_GasRateTextBox.Name = "a_GasRateTextBox"
        Me.a_GasRateTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.a_GasRateTextBox.Size = New System.Drawing.Size(110, 23)
        Me.a_GasRateTextBox.TabIndex = 19
        Me.a_GasRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'b_GasRateTextBox
        '
        Me.b_GasRateTextBox.AcceptsReturn = True
        Me.b_GasRateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.b_GasRateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.b_GasRateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.b_GasRateTextBox.Location = New System.Drawing.Point(466, 167)
        Me.b_GasRateTextBox.MaxLength = 0
        Me.b_GasRateTextBox.Name = "b_GasRateTextBox"
        Me.b_GasRateTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.b_GasRateTextBox.Size = New System.Drawing.Size(110, 23)
        Me.b_GasRateTextBox.TabIndex = 0
        Me.b_GasRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'gasUrOrDeclineLabel
        '
        Me.gasUrOrDeclineLabel.BackColor = System.Drawing.SystemColors.Control
        Me.gasUrOrDeclineLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gasUrOrDeclineLabel.Location = New System.Drawing.Point(9, 64)
        Me.gasUrOrDeclineLabel.Name = "gasUrOrDeclineLabel"
        Me.gasUrOrDeclineLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gasUrOrDeclineLabel.Size = New System.Drawing.Size(184, 55)
        Me.gasUrOrDeclineLabel.TabIndex = 4
        Me.gasUrOrDeclineLabel.Text = "Gas ultimate recovery (UR) to 0.0 kscf/day gas-rate (Bscf)"
        '
        'GasReservesRateLabel
        '
        Me.GasReservesRateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.GasReservesRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GasReservesRateLabel.Location = New System.Drawing.Point(201, 88)
        Me.GasReservesRateLabel.Name = "GasReservesRateLabel"
        Me.GasReservesRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GasReservesRateLabel.Size = New System.Drawing.Size(205, 41)
        Me.GasReservesRateLabel.TabIndex = 7
        Me.GasReservesRateLabel.Text = "(Reserves = xxx MM stb)"
        '
        'cumGasAtRateStartLabel
        '
        Me.cumGasAtRateStartLabel.BackColor = System.Drawing.SystemColors.Control
        Me.cumGasAtRateStartLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cumGasAtRateStartLabel.Location = New System.Drawing.Point(17, 136)
        Me.cumGasAtRateStartLabel.Name = "cumGasAtRateStartLabel"
        Me.cumGasAtRateStartLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cumGasAtRateStartLabel.Size = New System.Drawing.Size(184, 33)
        Me.cumGasAtRateStartLabel.TabIndex = 9
        Me.cumGasAtRateStartLabel.Text = "Cumulative gas at start of decline curve plateau (Bscf)"
        '
        'plateauEnd_GasRateLabel
        '
        Me.plateauEnd_GasRateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.plateauEnd_GasRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.plateauEnd_GasRateLabel.Location = New System.Drawing.Point(17, 173)
        Me.plateauEnd_GasRateLabel.Name = "plateauEnd_GasRateLabel"
        Me.plateauEnd_GasRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.plateauEnd_GasRateLabel.Size = New System.Drawing.Size(184, 17)
        Me.plateauEnd_GasRateLabel.TabIndex = 11
        Me.plateauEnd_GasRateLabel.Text = "Cum gas at plateau end (Bscf)"
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.SystemColors.Control
        Me.Label45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label45.Location = New System.Drawing.Point(402, 143)
        Me.Label45.Name = "Label45"
        Me.Label45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label45.Size = New System.Drawing.Size(38, 17)
        Me.Label45.TabIndex = 18
        Me.Label45.Text = "a"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.SystemColors.Control
        Me.Label44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label44.Location = New System.Drawing.Point(411, 167)
        Me.Label44.Name = "Label44"
        Me.Label44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label44.Size = New System.Drawing.Size(29, 17)
        Me.Label44.TabIndex = 20
        Me.Label44.Text = "b"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FGLRparametersFrame
        '
        Me.FGLRparametersFrame.AutoSize = True
        Me.FGLRparametersFrame.BackColor = System.Drawing.SystemColors.Control
        Me.FGLRparametersFrame.Controls.Add(Me.Label43)
        Me.FGLRparametersFrame.Controls.Add(Me.gasBreakStartUnitsLabel)
        Me.FGLRparametersFrame.Controls.Add(Me.gasBreakStartTextBox)
        Me.FGLRparametersFrame.Controls.Add(Me.wf1_gasbreakthrough)
        Me.FGLRparametersFrame.Controls.Add(Me.equilFGLRbox)
        Me.FGLRparametersFrame.Controls.Add(Me.wf1_freeglr)
        Me.FGLRparametersFrame.Controls.Add(Me.wf1_units8)
        Me.FGLRparametersFrame.Controls.Add(Me.Label16)
        Me.FGLRparametersFrame.Controls.Add(Me.equilFGLRunits)
        Me.FGLRparametersFrame.Controls.Add(Me.Label35)
        Me.FGLRparametersFrame.Controls.Add(Me.wf1_units7)
        Me.FGLRparametersFrame.Controls.Add(Me.Label9)
        Me.FGLRparametersFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FGLRparametersFrame.Location = New System.Drawing.Point(19, 94)
        Me.FGLRparametersFrame.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.FGLRparametersFrame.Name = "FGLRparametersFrame"
        Me.FGLRparametersFrame.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.FGLRparametersFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FGLRparametersFrame.Size = New System.Drawing.Size(629, 163)
        Me.FGLRparametersFrame.TabIndex = 3
        Me.FGLRparametersFrame.TabStop = False
        Me.FGLRparametersFrame.Text = "Free-gas / liquid parameters"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.SystemColors.Control
        Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label43.Location = New System.Drawing.Point(9, 82)
        Me.Label43.Name = "Label43"
        Me.Label43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label43.Size = New System.Drawing.Size(239, 15)
        Me.Label43.TabIndex = 5
        Me.Label43.Text = "Cumulative liquid at start of change in FGLR"
        '
        'gasBreakStartUnitsLabel
        '
        Me.gasBreakStartUnitsLabel.AutoSize = True
        Me.gasBreakStartUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.gasBreakStartUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gasBreakStartUnitsLabel.Location = New System.Drawing.Point(494, 80)
        Me.gasBreakStartUnitsLabel.Name = "gasBreakStartUnitsLabel"
        Me.gasBreakStartUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gasBreakStartUnitsLabel.Size = New System.Drawing.Size(48, 15)
        Me.gasBreakStartUnitsLabel.TabIndex = 10
        Me.gasBreakStartUnitsLabel.Text = "MM stb"
        '
        'gasBreakStartTextBox
        '
        Me.gasBreakStartTextBox.AcceptsReturn = True
        Me.gasBreakStartTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.gasBreakStartTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.gasBreakStartTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.gasBreakStartTextBox.Location = New System.Drawing.Point(311, 77)
        Me.gasBreakStartTextBox.MaxLength = 0
        Me.gasBreakStartTextBox.Name = "gasBreakStartTextBox"
        Me.gasBreakStartTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gasBreakStartTextBox.Size = New System.Drawing.Size(165, 23)
        Me.gasBreakStartTextBox.TabIndex = 6
        '
        'wf1_gasbreakthrough
        '
        Me.wf1_gasbreakthrough.AcceptsReturn = True
        Me.wf1_gasbreakthrough.BackColor = System.Drawing.SystemColors.Window
        Me.wf1_gasbreakthrough.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.wf1_gasbreakthrough.ForeColor = System.Drawing.SystemColors.WindowText
        Me.wf1_gasbreakthrough.Location = New System.Drawing.Point(311, 110)
        Me.wf1_gasbreakthrough.MaxLength = 0
        Me.wf1_gasbreakthrough.Name = "wf1_gasbreakthrough"
        Me.wf1_gasbreakthrough.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wf1_gasbreakthrough.Size = New System.Drawing.Size(165, 23)
        Me.wf1_gasbreakthrough.TabIndex = 8
        '
        'equilFGLRbox
        '
        Me.equilFGLRbox.AcceptsReturn = True
        Me.equilFGLRbox.BackColor = System.Drawing.SystemColors.Window
        Me.equilFGLRbox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.equilFGLRbox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.equilFGLRbox.Location = New System.Drawing.Point(311, 46)
        Me.equilFGLRbox.MaxLength = 0
        Me.equilFGLRbox.Name = "equilFGLRbox"
        Me.equilFGLRbox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.equilFGLRbox.Size = New System.Drawing.Size(165, 23)
        Me.equilFGLRbox.TabIndex = 3
        '
        'wf1_freeglr
        '
        Me.wf1_freeglr.AcceptsReturn = True
        Me.wf1_freeglr.BackColor = System.Drawing.SystemColors.Window
        Me.wf1_freeglr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.wf1_freeglr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.wf1_freeglr.Location = New System.Drawing.Point(311, 20)
        Me.wf1_freeglr.MaxLength = 0
        Me.wf1_freeglr.Name = "wf1_freeglr"
        Me.wf1_freeglr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wf1_freeglr.Size = New System.Drawing.Size(165, 23)
        Me.wf1_freeglr.TabIndex = 1
        '
        'wf1_units8
        '
        Me.wf1_units8.AutoSize = True
        Me.wf1_units8.BackColor = System.Drawing.SystemColors.Control
        Me.wf1_units8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wf1_units8.Location = New System.Drawing.Point(493, 113)
        Me.wf1_units8.Name = "wf1_units8"
        Me.wf1_units8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wf1_units8.Size = New System.Drawing.Size(48, 15)
        Me.wf1_units8.TabIndex = 11
        Me.wf1_units8.Text = "MM stb"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(9, 102)
        Me.Label16.MaximumSize = New System.Drawing.Size(285, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(277, 45)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "Convergence half-life (gross liquid production required for FGLR to reach value m" &
    "id-way between initial FGLR and equilibrium FGLR)"
        '
        'equilFGLRunits
        '
        Me.equilFGLRunits.AutoSize = True
        Me.equilFGLRunits.BackColor = System.Drawing.SystemColors.Control
        Me.equilFGLRunits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.equilFGLRunits.Location = New System.Drawing.Point(493, 49)
        Me.equilFGLRunits.Name = "equilFGLRunits"
        Me.equilFGLRunits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.equilFGLRunits.Size = New System.Drawing.Size(49, 15)
        Me.equilFGLRunits.TabIndex = 9
        Me.equilFGLRunits.Text = "kscf/stb"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.SystemColors.Control
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(9, 46)
        Me.Label35.MaximumSize = New System.Drawing.Size(285, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(269, 30)
        Me.Label35.TabIndex = 4
        Me.Label35.Text = "Equilibrium free-gas / liquid ratio (leave blank for well to converge to reservoi" &
    "r equilibrium FGLR =  "
        '
        'wf1_units7
        '
        Me.wf1_units7.AutoSize = True
        Me.wf1_units7.BackColor = System.Drawing.SystemColors.Control
        Me.wf1_units7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wf1_units7.Location = New System.Drawing.Point(493, 24)
        Me.wf1_units7.Name = "wf1_units7"
        Me.wf1_units7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wf1_units7.Size = New System.Drawing.Size(49, 15)
        Me.wf1_units7.TabIndex = 2
        Me.wf1_units7.Text = "kscf/stb"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(9, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(150, 15)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Initial free-gas / liquid ratio"
        '
        'gorTrendFrame
        '
        Me.gorTrendFrame.AutoSize = True
        Me.gorTrendFrame.BackColor = System.Drawing.SystemColors.Control
        Me.gorTrendFrame.Controls.Add(Me.gorAtEndTextBox)
        Me.gorTrendFrame.Controls.Add(Me.gorAtStartFrame)
        Me.gorTrendFrame.Controls.Add(Me.gorAtEndLabel)
        Me.gorTrendFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gorTrendFrame.Location = New System.Drawing.Point(9, 100)
        Me.gorTrendFrame.Name = "gorTrendFrame"
        Me.gorTrendFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gorTrendFrame.Size = New System.Drawing.Size(650, 158)
        Me.gorTrendFrame.TabIndex = 1
        Me.gorTrendFrame.TabStop = False
        Me.gorTrendFrame.Text = "GOR trend parameters"
        '
        'gorAtEndTextBox
        '
        Me.gorAtEndTextBox.AcceptsReturn = True
        Me.gorAtEndTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.gorAtEndTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.gorAtEndTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.gorAtEndTextBox.Location = New System.Drawing.Point(212, 112)
        Me.gorAtEndTextBox.MaxLength = 0
        Me.gorAtEndTextBox.Name = "gorAtEndTextBox"
        Me.gorAtEndTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gorAtEndTextBox.Size = New System.Drawing.Size(124, 23)
        Me.gorAtEndTextBox.TabIndex = 10
        '
        'gorAtStartFrame
        '
        Me.gorAtStartFrame.AutoSize = True
        Me.gorAtStartFrame.BackColor = System.Drawing.SystemColors.Control
        Me.gorAtStartFrame.Controls.Add(Me.gorAtStartTextBox)
        Me.gorAtStartFrame.Controls.Add(Me.gorAtStartLabel)
        Me.gorAtStartFrame.Controls.Add(Me.gorAtStartUserSpecifiedOption)
        Me.gorAtStartFrame.Controls.Add(Me.gorAtStartLastWellTestOption)
        Me.gorAtStartFrame.Controls.Add(Me.gorAtStartLastHistoricalOption)
        Me.gorAtStartFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gorAtStartFrame.Location = New System.Drawing.Point(9, 16)
        Me.gorAtStartFrame.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.gorAtStartFrame.Name = "gorAtStartFrame"
        Me.gorAtStartFrame.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.gorAtStartFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gorAtStartFrame.Size = New System.Drawing.Size(632, 80)
        Me.gorAtStartFrame.TabIndex = 0
        Me.gorAtStartFrame.TabStop = False
        Me.gorAtStartFrame.Text = "GOR at prediction start"
        '
        'gorAtStartTextBox
        '
        Me.gorAtStartTextBox.AcceptsReturn = True
        Me.gorAtStartTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.gorAtStartTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.gorAtStartTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.gorAtStartTextBox.Location = New System.Drawing.Point(118, 30)
        Me.gorAtStartTextBox.MaxLength = 0
        Me.gorAtStartTextBox.Name = "gorAtStartTextBox"
        Me.gorAtStartTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gorAtStartTextBox.Size = New System.Drawing.Size(124, 23)
        Me.gorAtStartTextBox.TabIndex = 11
        '
        'gorAtStartLabel
        '
        Me.gorAtStartLabel.BackColor = System.Drawing.SystemColors.Control
        Me.gorAtStartLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gorAtStartLabel.Location = New System.Drawing.Point(13, 30)
        Me.gorAtStartLabel.Name = "gorAtStartLabel"
        Me.gorAtStartLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gorAtStartLabel.Size = New System.Drawing.Size(113, 16)
        Me.gorAtStartLabel.TabIndex = 9
        Me.gorAtStartLabel.Text = "GOR (kscf/stb)"
        '
        'gorAtStartUserSpecifiedOption
        '
        Me.gorAtStartUserSpecifiedOption.BackColor = System.Drawing.SystemColors.Control
        Me.gorAtStartUserSpecifiedOption.Checked = True
        Me.gorAtStartUserSpecifiedOption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gorAtStartUserSpecifiedOption.Location = New System.Drawing.Point(257, 20)
        Me.gorAtStartUserSpecifiedOption.Name = "gorAtStartUserSpecifiedOption"
        Me.gorAtStartUserSpecifiedOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gorAtStartUserSpecifiedOption.Size = New System.Drawing.Size(119, 41)
        Me.gorAtStartUserSpecifiedOption.TabIndex = 0
        Me.gorAtStartUserSpecifiedOption.TabStop = True
        Me.gorAtStartUserSpecifiedOption.Text = "User specified"
        Me.gorAtStartUserSpecifiedOption.UseVisualStyleBackColor = False
        '
        'gorAtStartLastWellTestOption
        '
        Me.gorAtStartLastWellTestOption.BackColor = System.Drawing.SystemColors.Control
        Me.gorAtStartLastWellTestOption.Enabled = False
        Me.gorAtStartLastWellTestOption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gorAtStartLastWellTestOption.Location = New System.Drawing.Point(516, 20)
        Me.gorAtStartLastWellTestOption.Name = "gorAtStartLastWellTestOption"
        Me.gorAtStartLastWellTestOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gorAtStartLastWellTestOption.Size = New System.Drawing.Size(106, 41)
        Me.gorAtStartLastWellTestOption.TabIndex = 2
        Me.gorAtStartLastWellTestOption.TabStop = True
        Me.gorAtStartLastWellTestOption.Text = "Honor last prior well-test"
        Me.gorAtStartLastWellTestOption.UseVisualStyleBackColor = False
        '
        'gorAtStartLastHistoricalOption
        '
        Me.gorAtStartLastHistoricalOption.BackColor = System.Drawing.SystemColors.Control
        Me.gorAtStartLastHistoricalOption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gorAtStartLastHistoricalOption.Location = New System.Drawing.Point(382, 17)
        Me.gorAtStartLastHistoricalOption.Name = "gorAtStartLastHistoricalOption"
        Me.gorAtStartLastHistoricalOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gorAtStartLastHistoricalOption.Size = New System.Drawing.Size(122, 41)
        Me.gorAtStartLastHistoricalOption.TabIndex = 1
        Me.gorAtStartLastHistoricalOption.TabStop = True
        Me.gorAtStartLastHistoricalOption.Text = "Honor last prior historical"
        Me.gorAtStartLastHistoricalOption.UseVisualStyleBackColor = False
        '
        'gorAtEndLabel
        '
        Me.gorAtEndLabel.BackColor = System.Drawing.SystemColors.Control
        Me.gorAtEndLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gorAtEndLabel.Location = New System.Drawing.Point(16, 113)
        Me.gorAtEndLabel.Name = "gorAtEndLabel"
        Me.gorAtEndLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gorAtEndLabel.Size = New System.Drawing.Size(187, 22)
        Me.gorAtEndLabel.TabIndex = 9
        Me.gorAtEndLabel.Text = "GOR at Oil UR (kscf / stb)"
        '
        'ChartsTabPage
        '
        Me.ChartsTabPage.AutoScroll = True
        Me.ChartsTabPage.Controls.Add(Me.SplitContainer1)
        Me.ChartsTabPage.Location = New System.Drawing.Point(4, 28)
        Me.ChartsTabPage.Name = "ChartsTabPage"
        Me.ChartsTabPage.Size = New System.Drawing.Size(768, 684)
        Me.ChartsTabPage.TabIndex = 4
        Me.ChartsTabPage.Text = "Charts"
        Me.ChartsTabPage.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.UndockChartButton)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RateChartContainer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.MainChartBottomPanel)
        Me.SplitContainer1.Panel1MinSize = 0
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2MinSize = 0
        Me.SplitContainer1.Size = New System.Drawing.Size(768, 684)
        Me.SplitContainer1.SplitterDistance = 469
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 6
        '
        'UndockChartButton
        '
        Me.UndockChartButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UndockChartButton.AutoSize = True
        Me.UndockChartButton.Location = New System.Drawing.Point(677, 3)
        Me.UndockChartButton.Name = "UndockChartButton"
        Me.UndockChartButton.Size = New System.Drawing.Size(86, 25)
        Me.UndockChartButton.TabIndex = 1
        Me.UndockChartButton.Text = "Undock ►"
        Me.UndockChartButton.UseVisualStyleBackColor = True
        '
        'RateChartContainer
        '
        Me.RateChartContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RateChartContainer.Location = New System.Drawing.Point(0, 0)
        Me.RateChartContainer.Name = "RateChartContainer"
        Me.RateChartContainer.Size = New System.Drawing.Size(766, 407)
        Me.RateChartContainer.TabIndex = 0
        Me.RateChartContainer.Text = "Rates vs Time"
        Me.RateChartContainer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MainChartBottomPanel
        '
        Me.MainChartBottomPanel.Controls.Add(Me.SwapCurvesWithScenarioCheckBox)
        Me.MainChartBottomPanel.Controls.Add(Me.EditChartButton)
        Me.MainChartBottomPanel.Controls.Add(Me.AutoScaleOnWellChangeCheckBox)
        Me.MainChartBottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MainChartBottomPanel.Location = New System.Drawing.Point(0, 407)
        Me.MainChartBottomPanel.Name = "MainChartBottomPanel"
        Me.MainChartBottomPanel.Size = New System.Drawing.Size(766, 60)
        Me.MainChartBottomPanel.TabIndex = 4
        '
        'SwapCurvesWithScenarioCheckBox
        '
        Me.SwapCurvesWithScenarioCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SwapCurvesWithScenarioCheckBox.AutoSize = True
        Me.SwapCurvesWithScenarioCheckBox.Location = New System.Drawing.Point(480, 13)
        Me.SwapCurvesWithScenarioCheckBox.Name = "SwapCurvesWithScenarioCheckBox"
        Me.SwapCurvesWithScenarioCheckBox.Size = New System.Drawing.Size(276, 19)
        Me.SwapCurvesWithScenarioCheckBox.TabIndex = 4
        Me.SwapCurvesWithScenarioCheckBox.Text = "Update line thickness when switching scenarios"
        Me.SwapCurvesWithScenarioCheckBox.UseVisualStyleBackColor = True
        '
        'EditChartButton
        '
        Me.EditChartButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EditChartButton.AutoSize = True
        Me.EditChartButton.Location = New System.Drawing.Point(2, 32)
        Me.EditChartButton.Name = "EditChartButton"
        Me.EditChartButton.Size = New System.Drawing.Size(86, 25)
        Me.EditChartButton.TabIndex = 2
        Me.EditChartButton.Text = "Edit Chart"
        Me.EditChartButton.UseVisualStyleBackColor = True
        '
        'AutoScaleOnWellChangeCheckBox
        '
        Me.AutoScaleOnWellChangeCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AutoScaleOnWellChangeCheckBox.AutoSize = True
        Me.AutoScaleOnWellChangeCheckBox.Location = New System.Drawing.Point(480, 36)
        Me.AutoScaleOnWellChangeCheckBox.Name = "AutoScaleOnWellChangeCheckBox"
        Me.AutoScaleOnWellChangeCheckBox.Size = New System.Drawing.Size(180, 19)
        Me.AutoScaleOnWellChangeCheckBox.TabIndex = 3
        Me.AutoScaleOnWellChangeCheckBox.Text = "Auto-scale on change of well"
        Me.AutoScaleOnWellChangeCheckBox.UseVisualStyleBackColor = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Panel1MinSize = 0
    End Sub
End Class
