Partial Class EditWellForm
    Inherits EditRunEntityForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        optionCcurveCut.ForeColor = System.Drawing.SystemColors.ControlText
        optionCcurveCut.Location = New System.Drawing.Point(430, 19)
        optionCcurveCut.Name = "optionCcurveCut"
        optionCcurveCut.RightToLeft = System.Windows.Forms.RightToLeft.No
        optionCcurveCut.Size = New System.Drawing.Size(183, 19)
        optionCcurveCut.TabIndex = 3
        optionCcurveCut.TabStop = True
        optionCcurveCut.Text = "C-curve (most flexible option)"
        optionCcurveCut.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Frame1.AutoSize = True
        Frame1.BackColor = System.Drawing.SystemColors.Control
        Frame1.Controls.Add(NoCutOffsOption_Cut)
        Frame1.Controls.Add(CutOffOption_Cut)
        Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Frame1.Location = New System.Drawing.Point(421, 51)
        Frame1.Name = "Frame1"
        Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Frame1.Size = New System.Drawing.Size(211, 83)
        Frame1.TabIndex = 14
        Frame1.TabStop = False
        Frame1.Text = "UR/reserves given "
        '
        'NoCutOffsOption_Cut
        '
        NoCutOffsOption_Cut.AutoSize = True
        NoCutOffsOption_Cut.BackColor = System.Drawing.SystemColors.Control
        NoCutOffsOption_Cut.ForeColor = System.Drawing.SystemColors.ControlText
        NoCutOffsOption_Cut.Location = New System.Drawing.Point(9, 42)
        NoCutOffsOption_Cut.Name = "NoCutOffsOption_Cut"
        NoCutOffsOption_Cut.RightToLeft = System.Windows.Forms.RightToLeft.No
        NoCutOffsOption_Cut.Size = New System.Drawing.Size(113, 19)
        NoCutOffsOption_Cut.TabIndex = 1
        NoCutOffsOption_Cut.TabStop = True
        NoCutOffsOption_Cut.Text = "Without cut-offs"
        NoCutOffsOption_Cut.UseVisualStyleBackColor = False
        '
        'CutOffOption_Cut
        '
        CutOffOption_Cut.AutoSize = True
        CutOffOption_Cut.BackColor = System.Drawing.SystemColors.Control
        CutOffOption_Cut.Checked = True
        CutOffOption_Cut.ForeColor = System.Drawing.SystemColors.ControlText
        CutOffOption_Cut.Location = New System.Drawing.Point(9, 18)
        CutOffOption_Cut.Name = "CutOffOption_Cut"
        CutOffOption_Cut.RightToLeft = System.Windows.Forms.RightToLeft.No
        CutOffOption_Cut.Size = New System.Drawing.Size(148, 19)
        CutOffOption_Cut.TabIndex = 0
        CutOffOption_Cut.TabStop = True
        CutOffOption_Cut.Text = "Up to water-cut cut-off"
        CutOffOption_Cut.UseVisualStyleBackColor = False
        '
        'cumOilAtCutStartTextBox
        '
        cumOilAtCutStartTextBox.AcceptsReturn = True
        cumOilAtCutStartTextBox.BackColor = System.Drawing.SystemColors.Window
        cumOilAtCutStartTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        cumOilAtCutStartTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        cumOilAtCutStartTextBox.Location = New System.Drawing.Point(207, 136)
        cumOilAtCutStartTextBox.MaxLength = 0
        cumOilAtCutStartTextBox.Name = "cumOilAtCutStartTextBox"
        cumOilAtCutStartTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        cumOilAtCutStartTextBox.Size = New System.Drawing.Size(165, 23)
        cumOilAtCutStartTextBox.TabIndex = 8
        cumOilAtCutStartTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'plateauEnd_CutTextBox
        '
        plateauEnd_CutTextBox.AcceptsReturn = True
        plateauEnd_CutTextBox.BackColor = System.Drawing.SystemColors.Window
        plateauEnd_CutTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        plateauEnd_CutTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        plateauEnd_CutTextBox.Location = New System.Drawing.Point(207, 160)
        plateauEnd_CutTextBox.MaxLength = 0
        plateauEnd_CutTextBox.Name = "plateauEnd_CutTextBox"
        plateauEnd_CutTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        plateauEnd_CutTextBox.Size = New System.Drawing.Size(165, 23)
        plateauEnd_CutTextBox.TabIndex = 10
        plateauEnd_CutTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'a_cutTextBox
        '
        a_cutTextBox.AcceptsReturn = True
        a_cutTextBox.BackColor = System.Drawing.SystemColors.Window
        a_cutTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        a_cutTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        a_cutTextBox.Location = New System.Drawing.Point(466, 136)
        a_cutTextBox.MaxLength = 0
        a_cutTextBox.Name = "a_cutTextBox"
        a_cutTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        a_cutTextBox.Size = New System.Drawing.Size(110, 23)
        a_cutTextBox.TabIndex = 16
        a_cutTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'b_cutTextBox
        '
        b_cutTextBox.AcceptsReturn = True
        b_cutTextBox.BackColor = System.Drawing.SystemColors.Window
        b_cutTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        b_cutTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        b_cutTextBox.Location = New System.Drawing.Point(466, 162)
        b_cutTextBox.MaxLength = 0
        b_cutTextBox.Name = "b_cutTextBox"
        b_cutTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        b_cutTextBox.Size = New System.Drawing.Size(110, 23)
        b_cutTextBox.TabIndex = 18
        b_cutTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OilUrOrDeclineCutLabel
        '
        OilUrOrDeclineCutLabel.AutoSize = True
        OilUrOrDeclineCutLabel.BackColor = System.Drawing.SystemColors.Control
        OilUrOrDeclineCutLabel.ForeColor = System.Drawing.SystemColors.ControlText
        OilUrOrDeclineCutLabel.Location = New System.Drawing.Point(9, 51)
        OilUrOrDeclineCutLabel.MaximumSize = New System.Drawing.Size(184, 0)
        OilUrOrDeclineCutLabel.Name = "OilUrOrDeclineCutLabel"
        OilUrOrDeclineCutLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        OilUrOrDeclineCutLabel.Size = New System.Drawing.Size(160, 30)
        OilUrOrDeclineCutLabel.TabIndex = 4
        OilUrOrDeclineCutLabel.Text = "Oil ultimate recovery (UR) to 100% WC (MM stb)"
        '
        'reservesEtcCutLabel
        '
        reservesEtcCutLabel.AutoSize = True
        reservesEtcCutLabel.BackColor = System.Drawing.SystemColors.Control
        reservesEtcCutLabel.ForeColor = System.Drawing.SystemColors.ControlText
        reservesEtcCutLabel.Location = New System.Drawing.Point(198, 77)
        reservesEtcCutLabel.Name = "reservesEtcCutLabel"
        reservesEtcCutLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        reservesEtcCutLabel.Size = New System.Drawing.Size(133, 15)
        reservesEtcCutLabel.TabIndex = 6
        reservesEtcCutLabel.Text = "(Reserves = xxx MM stb)"
        '
        'Label27
        '
        Label27.AutoSize = True
        Label27.BackColor = System.Drawing.SystemColors.Control
        Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Label27.Location = New System.Drawing.Point(15, 136)
        Label27.MaximumSize = New System.Drawing.Size(184, 0)
        Label27.Name = "Label27"
        Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label27.Size = New System.Drawing.Size(182, 15)
        Label27.TabIndex = 7
        Label27.Text = "Cum oil at plateau start (MM stb)"
        '
        'PlateauEnd_CutLabel
        '
        PlateauEnd_CutLabel.AutoSize = True
        PlateauEnd_CutLabel.BackColor = System.Drawing.SystemColors.Control
        PlateauEnd_CutLabel.ForeColor = System.Drawing.SystemColors.ControlText
        PlateauEnd_CutLabel.Location = New System.Drawing.Point(15, 163)
        PlateauEnd_CutLabel.Name = "PlateauEnd_CutLabel"
        PlateauEnd_CutLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        PlateauEnd_CutLabel.Size = New System.Drawing.Size(179, 15)
        PlateauEnd_CutLabel.TabIndex = 9
        PlateauEnd_CutLabel.Text = "Cum oil at plateau end (MM stb)"
        '
        'Label24
        '
        Label24.AutoSize = True
        Label24.BackColor = System.Drawing.SystemColors.Control
        Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Label24.Location = New System.Drawing.Point(437, 139)
        Label24.Name = "Label24"
        Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label24.Size = New System.Drawing.Size(13, 15)
        Label24.TabIndex = 15
        Label24.Text = "a"
        Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label23
        '
        Label23.AutoSize = True
        Label23.BackColor = System.Drawing.SystemColors.Control
        Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Label23.Location = New System.Drawing.Point(437, 165)
        Label23.Name = "Label23"
        Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label23.Size = New System.Drawing.Size(14, 15)
        Label23.TabIndex = 17
        Label23.Text = "b"
        Label23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LiquidCalculationTypeFrame
        '
        LiquidCalculationTypeFrame.AutoSize = True
        LiquidCalculationTypeFrame.BackColor = System.Drawing.SystemColors.Control
        LiquidCalculationTypeFrame.Controls.Add(rateDeclineWithLiquidTrendRadioButton)
        LiquidCalculationTypeFrame.Controls.Add(twoDeclineCurvesRadioButton)
        LiquidCalculationTypeFrame.Controls.Add(cutDeclineWithLiquidTrendRadioButton)
        LiquidCalculationTypeFrame.ForeColor = System.Drawing.SystemColors.ControlText
        LiquidCalculationTypeFrame.Location = New System.Drawing.Point(3, 3)
        LiquidCalculationTypeFrame.Name = "LiquidCalculationTypeFrame"
        LiquidCalculationTypeFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        LiquidCalculationTypeFrame.Size = New System.Drawing.Size(651, 60)
        LiquidCalculationTypeFrame.TabIndex = 0
        LiquidCalculationTypeFrame.TabStop = False
        LiquidCalculationTypeFrame.Text = "Oil/Water Equations (all charts can be used with any option)"
        '
        'rateDeclineWithLiquidTrendRadioButton
        '
        rateDeclineWithLiquidTrendRadioButton.AutoSize = True
        rateDeclineWithLiquidTrendRadioButton.BackColor = System.Drawing.SystemColors.Control
        rateDeclineWithLiquidTrendRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        rateDeclineWithLiquidTrendRadioButton.Location = New System.Drawing.Point(219, 19)
        rateDeclineWithLiquidTrendRadioButton.Name = "rateDeclineWithLiquidTrendRadioButton"
        rateDeclineWithLiquidTrendRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        rateDeclineWithLiquidTrendRadioButton.Size = New System.Drawing.Size(106, 19)
        rateDeclineWithLiquidTrendRadioButton.TabIndex = 2
        rateDeclineWithLiquidTrendRadioButton.Text = "Oil-rate decline"
        rateDeclineWithLiquidTrendRadioButton.UseVisualStyleBackColor = False
        '
        'twoDeclineCurvesRadioButton
        '
        twoDeclineCurvesRadioButton.BackColor = System.Drawing.SystemColors.Control
        twoDeclineCurvesRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        twoDeclineCurvesRadioButton.Location = New System.Drawing.Point(429, 20)
        twoDeclineCurvesRadioButton.Name = "twoDeclineCurvesRadioButton"
        twoDeclineCurvesRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        twoDeclineCurvesRadioButton.Size = New System.Drawing.Size(216, 17)
        twoDeclineCurvesRadioButton.TabIndex = 1
        twoDeclineCurvesRadioButton.Text = "Independent oil-rate and oil-cut declines"
        twoDeclineCurvesRadioButton.UseVisualStyleBackColor = False
        '
        'cutDeclineWithLiquidTrendRadioButton
        '
        cutDeclineWithLiquidTrendRadioButton.AutoSize = True
        cutDeclineWithLiquidTrendRadioButton.BackColor = System.Drawing.SystemColors.Control
        cutDeclineWithLiquidTrendRadioButton.Checked = True
        cutDeclineWithLiquidTrendRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        cutDeclineWithLiquidTrendRadioButton.Location = New System.Drawing.Point(17, 19)
        cutDeclineWithLiquidTrendRadioButton.Name = "cutDeclineWithLiquidTrendRadioButton"
        cutDeclineWithLiquidTrendRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        cutDeclineWithLiquidTrendRadioButton.Size = New System.Drawing.Size(103, 19)
        cutDeclineWithLiquidTrendRadioButton.TabIndex = 0
        cutDeclineWithLiquidTrendRadioButton.TabStop = True
        cutDeclineWithLiquidTrendRadioButton.Text = "Oil-cut decline"
        cutDeclineWithLiquidTrendRadioButton.UseVisualStyleBackColor = False
        '
        'rateDeclineFrame
        '
        rateDeclineFrame.BackColor = System.Drawing.SystemColors.Control
        rateDeclineFrame.Controls.Add(OilRateStartOptionBox)
        rateDeclineFrame.Controls.Add(b_rateTextBox)
        rateDeclineFrame.Controls.Add(a_rateTextBox)
        rateDeclineFrame.Controls.Add(plateauEnd_RateTextBox)
        rateDeclineFrame.Controls.Add(cumOilAtRateStartTextBox)
        rateDeclineFrame.Controls.Add(Frame8)
        rateDeclineFrame.Controls.Add(optionCcurveRate)
        rateDeclineFrame.Controls.Add(optionHarmonicRate)
        rateDeclineFrame.Controls.Add(optionHyperbolicRate)
        rateDeclineFrame.Controls.Add(optionExponentialRate)
        rateDeclineFrame.Controls.Add(urOrDeclineRateTextBox)
        rateDeclineFrame.Controls.Add(Label37)
        rateDeclineFrame.Controls.Add(Label36)
        rateDeclineFrame.Controls.Add(PlateauEnd_RateLabel)
        rateDeclineFrame.Controls.Add(Label31)
        rateDeclineFrame.Controls.Add(ReservesEtcRateLabel)
        rateDeclineFrame.Controls.Add(OilUrOrDeclineRateLabel)
        rateDeclineFrame.ForeColor = System.Drawing.SystemColors.ControlText
        rateDeclineFrame.Location = New System.Drawing.Point(2, 325)
        rateDeclineFrame.Name = "rateDeclineFrame"
        rateDeclineFrame.Padding = New System.Windows.Forms.Padding(3, 3, 3, 0)
        rateDeclineFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        rateDeclineFrame.Size = New System.Drawing.Size(650, 253)
        rateDeclineFrame.TabIndex = 3
        rateDeclineFrame.TabStop = False
        rateDeclineFrame.Text = "Oil-rate decline curve"
        '
        'OilRateStartOptionBox
        '
        OilRateStartOptionBox.AutoSize = True
        OilRateStartOptionBox.Controls.Add(OilRateStartHonorLastWellTest)
        OilRateStartOptionBox.Controls.Add(OilRateStartHonorLastHistorical)
        OilRateStartOptionBox.Controls.Add(OilRateStartUserSpecified)
        OilRateStartOptionBox.Controls.Add(OilRateAtDeclineStartTextBox)
        OilRateStartOptionBox.Location = New System.Drawing.Point(19, 172)
        OilRateStartOptionBox.Name = "OilRateStartOptionBox"
        OilRateStartOptionBox.Size = New System.Drawing.Size(610, 64)
        OilRateStartOptionBox.TabIndex = 21
        OilRateStartOptionBox.TabStop = False
        OilRateStartOptionBox.Text = "Oil rate at prediction start"
        '
        'OilRateStartHonorLastWellTest
        '
        OilRateStartHonorLastWellTest.AutoSize = True
        OilRateStartHonorLastWellTest.Location = New System.Drawing.Point(427, 19)
        OilRateStartHonorLastWellTest.Name = "OilRateStartHonorLastWellTest"
        OilRateStartHonorLastWellTest.Size = New System.Drawing.Size(156, 19)
        OilRateStartHonorLastWellTest.TabIndex = 16
        OilRateStartHonorLastWellTest.TabStop = True
        OilRateStartHonorLastWellTest.Text = "Honor last prior well-test"
        OilRateStartHonorLastWellTest.UseVisualStyleBackColor = True
        '
        'OilRateStartHonorLastHistorical
        '
        OilRateStartHonorLastHistorical.AutoSize = True
        OilRateStartHonorLastHistorical.Location = New System.Drawing.Point(255, 19)
        OilRateStartHonorLastHistorical.Name = "OilRateStartHonorLastHistorical"
        OilRateStartHonorLastHistorical.Size = New System.Drawing.Size(159, 19)
        OilRateStartHonorLastHistorical.TabIndex = 15
        OilRateStartHonorLastHistorical.TabStop = True
        OilRateStartHonorLastHistorical.Text = "Honor last prior historical"
        OilRateStartHonorLastHistorical.UseVisualStyleBackColor = True
        '
        'OilRateStartUserSpecified
        '
        OilRateStartUserSpecified.AutoSize = True
        OilRateStartUserSpecified.Location = New System.Drawing.Point(139, 19)
        OilRateStartUserSpecified.Name = "OilRateStartUserSpecified"
        OilRateStartUserSpecified.Size = New System.Drawing.Size(98, 19)
        OilRateStartUserSpecified.TabIndex = 14
        OilRateStartUserSpecified.TabStop = True
        OilRateStartUserSpecified.Text = "User specified"
        OilRateStartUserSpecified.UseVisualStyleBackColor = True
        '
        'OilRateAtDeclineStartTextBox
        '
        OilRateAtDeclineStartTextBox.AcceptsReturn = True
        OilRateAtDeclineStartTextBox.BackColor = System.Drawing.SystemColors.Window
        OilRateAtDeclineStartTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        OilRateAtDeclineStartTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        OilRateAtDeclineStartTextBox.Location = New System.Drawing.Point(13, 19)
        OilRateAtDeclineStartTextBox.MaxLength = 0
        OilRateAtDeclineStartTextBox.Name = "OilRateAtDeclineStartTextBox"
        OilRateAtDeclineStartTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        OilRateAtDeclineStartTextBox.Size = New System.Drawing.Size(103, 23)
        OilRateAtDeclineStartTextBox.TabIndex = 13
        OilRateAtDeclineStartTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'b_rateTextBox
        '
        b_rateTextBox.AcceptsReturn = True
        b_rateTextBox.BackColor = System.Drawing.SystemColors.Window
        b_rateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        b_rateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        b_rateTextBox.Location = New System.Drawing.Point(466, 146)
        b_rateTextBox.MaxLength = 0
        b_rateTextBox.Name = "b_rateTextBox"
        b_rateTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        b_rateTextBox.Size = New System.Drawing.Size(110, 23)
        b_rateTextBox.TabIndex = 18
        b_rateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'a_rateTextBox
        '
        a_rateTextBox.AcceptsReturn = True
        a_rateTextBox.BackColor = System.Drawing.SystemColors.Window
        a_rateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        a_rateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        a_rateTextBox.Location = New System.Drawing.Point(466, 122)
        a_rateTextBox.MaxLength = 0
        a_rateTextBox.Name = "a_rateTextBox"
        a_rateTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        a_rateTextBox.Size = New System.Drawing.Size(110, 23)
        a_rateTextBox.TabIndex = 16
        a_rateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'plateauEnd_RateTextBox
        '
        plateauEnd_RateTextBox.AcceptsReturn = True
        plateauEnd_RateTextBox.BackColor = System.Drawing.SystemColors.Window
        plateauEnd_RateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        plateauEnd_RateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        plateauEnd_RateTextBox.Location = New System.Drawing.Point(201, 139)
        plateauEnd_RateTextBox.MaxLength = 0
        plateauEnd_RateTextBox.Name = "plateauEnd_RateTextBox"
        plateauEnd_RateTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        plateauEnd_RateTextBox.Size = New System.Drawing.Size(165, 23)
        plateauEnd_RateTextBox.TabIndex = 10
        plateauEnd_RateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cumOilAtRateStartTextBox
        '
        cumOilAtRateStartTextBox.AcceptsReturn = True
        cumOilAtRateStartTextBox.BackColor = System.Drawing.SystemColors.Window
        cumOilAtRateStartTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        cumOilAtRateStartTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        cumOilAtRateStartTextBox.Location = New System.Drawing.Point(201, 105)
        cumOilAtRateStartTextBox.MaxLength = 0
        cumOilAtRateStartTextBox.Name = "cumOilAtRateStartTextBox"
        cumOilAtRateStartTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        cumOilAtRateStartTextBox.Size = New System.Drawing.Size(165, 23)
        cumOilAtRateStartTextBox.TabIndex = 8
        cumOilAtRateStartTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Frame8
        '
        Frame8.BackColor = System.Drawing.SystemColors.Control
        Frame8.Controls.Add(CutOffOption_Rate)
        Frame8.Controls.Add(NoCutOffsOption_Rate)
        Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Frame8.Location = New System.Drawing.Point(400, 44)
        Frame8.Name = "Frame8"
        Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Frame8.Size = New System.Drawing.Size(244, 72)
        Frame8.TabIndex = 14
        Frame8.TabStop = False
        Frame8.Text = "UR/reserves given "
        '
        'CutOffOption_Rate
        '
        CutOffOption_Rate.AutoSize = True
        CutOffOption_Rate.BackColor = System.Drawing.SystemColors.Control
        CutOffOption_Rate.Checked = True
        CutOffOption_Rate.ForeColor = System.Drawing.SystemColors.ControlText
        CutOffOption_Rate.Location = New System.Drawing.Point(9, 16)
        CutOffOption_Rate.Name = "CutOffOption_Rate"
        CutOffOption_Rate.RightToLeft = System.Windows.Forms.RightToLeft.No
        CutOffOption_Rate.Size = New System.Drawing.Size(135, 19)
        CutOffOption_Rate.TabIndex = 0
        CutOffOption_Rate.TabStop = True
        CutOffOption_Rate.Text = "Up to oil-rate cut-off"
        CutOffOption_Rate.UseVisualStyleBackColor = False
        '
        'NoCutOffsOption_Rate
        '
        NoCutOffsOption_Rate.BackColor = System.Drawing.SystemColors.Control
        NoCutOffsOption_Rate.ForeColor = System.Drawing.SystemColors.ControlText
        NoCutOffsOption_Rate.Location = New System.Drawing.Point(9, 40)
        NoCutOffsOption_Rate.Name = "NoCutOffsOption_Rate"
        NoCutOffsOption_Rate.RightToLeft = System.Windows.Forms.RightToLeft.No
        NoCutOffsOption_Rate.Size = New System.Drawing.Size(129, 27)
        NoCutOffsOption_Rate.TabIndex = 1
        NoCutOffsOption_Rate.TabStop = True
        NoCutOffsOption_Rate.Text = "Without cut-offs"
        NoCutOffsOption_Rate.UseVisualStyleBackColor = False
        '
        'optionCcurveRate
        '
        optionCcurveRate.AutoSize = True
        optionCcurveRate.BackColor = System.Drawing.SystemColors.Control
        optionCcurveRate.ForeColor = System.Drawing.SystemColors.ControlText
        optionCcurveRate.Location = New System.Drawing.Point(430, 18)
        optionCcurveRate.Name = "optionCcurveRate"
        optionCcurveRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        optionCcurveRate.Size = New System.Drawing.Size(183, 19)
        optionCcurveRate.TabIndex = 3
        optionCcurveRate.TabStop = True
        optionCcurveRate.Text = "C-curve (most flexible option)"
        optionCcurveRate.UseVisualStyleBackColor = False
        '
        'optionHarmonicRate
        '
        optionHarmonicRate.AutoSize = True
        optionHarmonicRate.BackColor = System.Drawing.SystemColors.Control
        optionHarmonicRate.ForeColor = System.Drawing.SystemColors.ControlText
        optionHarmonicRate.Location = New System.Drawing.Point(312, 18)
        optionHarmonicRate.Name = "optionHarmonicRate"
        optionHarmonicRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        optionHarmonicRate.Size = New System.Drawing.Size(78, 19)
        optionHarmonicRate.TabIndex = 2
        optionHarmonicRate.TabStop = True
        optionHarmonicRate.Text = "Harmonic"
        optionHarmonicRate.UseVisualStyleBackColor = False
        '
        'optionHyperbolicRate
        '
        optionHyperbolicRate.AutoSize = True
        optionHyperbolicRate.BackColor = System.Drawing.SystemColors.Control
        optionHyperbolicRate.ForeColor = System.Drawing.SystemColors.ControlText
        optionHyperbolicRate.Location = New System.Drawing.Point(169, 18)
        optionHyperbolicRate.Name = "optionHyperbolicRate"
        optionHyperbolicRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        optionHyperbolicRate.Size = New System.Drawing.Size(83, 19)
        optionHyperbolicRate.TabIndex = 1
        optionHyperbolicRate.TabStop = True
        optionHyperbolicRate.Text = "Hyperbolic"
        optionHyperbolicRate.UseVisualStyleBackColor = False
        '
        'optionExponentialRate
        '
        optionExponentialRate.AutoSize = True
        optionExponentialRate.BackColor = System.Drawing.SystemColors.Control
        optionExponentialRate.Checked = True
        optionExponentialRate.ForeColor = System.Drawing.SystemColors.ControlText
        optionExponentialRate.Location = New System.Drawing.Point(18, 18)
        optionExponentialRate.Name = "optionExponentialRate"
        optionExponentialRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        optionExponentialRate.Size = New System.Drawing.Size(86, 19)
        optionExponentialRate.TabIndex = 0
        optionExponentialRate.TabStop = True
        optionExponentialRate.Text = "Exponential"
        optionExponentialRate.UseVisualStyleBackColor = False
        '
        'urOrDeclineRateTextBox
        '
        urOrDeclineRateTextBox.AcceptsReturn = True
        urOrDeclineRateTextBox.BackColor = System.Drawing.SystemColors.Window
        urOrDeclineRateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        urOrDeclineRateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        urOrDeclineRateTextBox.Location = New System.Drawing.Point(201, 41)
        urOrDeclineRateTextBox.MaxLength = 0
        urOrDeclineRateTextBox.Name = "urOrDeclineRateTextBox"
        urOrDeclineRateTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        urOrDeclineRateTextBox.Size = New System.Drawing.Size(165, 23)
        urOrDeclineRateTextBox.TabIndex = 5
        urOrDeclineRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label37
        '
        Label37.AutoSize = True
        Label37.BackColor = System.Drawing.SystemColors.Control
        Label37.ForeColor = System.Drawing.SystemColors.ControlText
        Label37.Location = New System.Drawing.Point(444, 149)
        Label37.Name = "Label37"
        Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label37.Size = New System.Drawing.Size(14, 15)
        Label37.TabIndex = 17
        Label37.Text = "b"
        Label37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label36
        '
        Label36.AutoSize = True
        Label36.BackColor = System.Drawing.SystemColors.Control
        Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Label36.Location = New System.Drawing.Point(444, 127)
        Label36.Name = "Label36"
        Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label36.Size = New System.Drawing.Size(13, 15)
        Label36.TabIndex = 15
        Label36.Text = "a"
        Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PlateauEnd_RateLabel
        '
        PlateauEnd_RateLabel.BackColor = System.Drawing.SystemColors.Control
        PlateauEnd_RateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        PlateauEnd_RateLabel.Location = New System.Drawing.Point(9, 142)
        PlateauEnd_RateLabel.Name = "PlateauEnd_RateLabel"
        PlateauEnd_RateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        PlateauEnd_RateLabel.Size = New System.Drawing.Size(184, 17)
        PlateauEnd_RateLabel.TabIndex = 9
        PlateauEnd_RateLabel.Text = "Cum oil at plateau end (MM stb)"
        '
        'Label31
        '
        Label31.AutoSize = True
        Label31.BackColor = System.Drawing.SystemColors.Control
        Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Label31.Location = New System.Drawing.Point(9, 108)
        Label31.MaximumSize = New System.Drawing.Size(184, 0)
        Label31.Name = "Label31"
        Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label31.Size = New System.Drawing.Size(182, 15)
        Label31.TabIndex = 7
        Label31.Text = "Cum oil at plateau start (MM stb)"
        '
        'ReservesEtcRateLabel
        '
        ReservesEtcRateLabel.BackColor = System.Drawing.SystemColors.Control
        ReservesEtcRateLabel.Font = New System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Italic)
        ReservesEtcRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        ReservesEtcRateLabel.Location = New System.Drawing.Point(198, 64)
        ReservesEtcRateLabel.Name = "ReservesEtcRateLabel"
        ReservesEtcRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        ReservesEtcRateLabel.Size = New System.Drawing.Size(222, 25)
        ReservesEtcRateLabel.TabIndex = 6
        ReservesEtcRateLabel.Text = "(Reserves = xxx MM stb)"
        '
        'OilUrOrDeclineRateLabel
        '
        OilUrOrDeclineRateLabel.AutoSize = True
        OilUrOrDeclineRateLabel.BackColor = System.Drawing.SystemColors.Control
        OilUrOrDeclineRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        OilUrOrDeclineRateLabel.Location = New System.Drawing.Point(9, 44)
        OilUrOrDeclineRateLabel.MaximumSize = New System.Drawing.Size(184, 0)
        OilUrOrDeclineRateLabel.Name = "OilUrOrDeclineRateLabel"
        OilUrOrDeclineRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        OilUrOrDeclineRateLabel.Size = New System.Drawing.Size(178, 30)
        OilUrOrDeclineRateLabel.TabIndex = 4
        OilUrOrDeclineRateLabel.Text = "Oil ultimate recovery (UR) to 0.0 stb/day oil-rate (MM stb)"
        '
        '_SSTab1_GasTabPage
        '
        _SSTab1_GasTabPage.AutoScroll = True
        _SSTab1_GasTabPage.BackColor = System.Drawing.SystemColors.Control
        _SSTab1_GasTabPage.Controls.Add(CgrWgrAtEndGroupBox)
        _SSTab1_GasTabPage.Controls.Add(CgrWgrAtStartGroupBox)
        _SSTab1_GasTabPage.Controls.Add(InitialOptionsGroupBox_Gas)
        _SSTab1_GasTabPage.Controls.Add(declineFGLRframe)
        _SSTab1_GasTabPage.Controls.Add(gasRateDeclineFrame)
        _SSTab1_GasTabPage.Controls.Add(FGLRparametersFrame)
        _SSTab1_GasTabPage.Controls.Add(gorTrendFrame)
        _SSTab1_GasTabPage.Location = New System.Drawing.Point(4, 28)
        _SSTab1_GasTabPage.Name = "_SSTab1_GasTabPage"
        _SSTab1_GasTabPage.Size = New System.Drawing.Size(768, 684)
        _SSTab1_GasTabPage.TabIndex = 3
        _SSTab1_GasTabPage.Text = "Gas Decline"
        '
        'CgrWgrAtEndGroupBox
        '
        CgrWgrAtEndGroupBox.Controls.Add(CgrChangingInPlateauCheckBox)
        CgrWgrAtEndGroupBox.Controls.Add(WgrAtEndTextBox)
        CgrWgrAtEndGroupBox.Controls.Add(CgrAtEndTextBox)
        CgrWgrAtEndGroupBox.Controls.Add(WgrAtEndLabel)
        CgrWgrAtEndGroupBox.Controls.Add(CgrAtEndLabel)
        CgrWgrAtEndGroupBox.Location = New System.Drawing.Point(21, 452)
        CgrWgrAtEndGroupBox.Name = "CgrWgrAtEndGroupBox"
        CgrWgrAtEndGroupBox.Size = New System.Drawing.Size(644, 70)
        CgrWgrAtEndGroupBox.TabIndex = 7
        CgrWgrAtEndGroupBox.TabStop = False
        CgrWgrAtEndGroupBox.Text = "Oil- and Water-Gas Ratios (OGR, WGR) at UR"
        '
        'CgrChangingInPlateauCheckBox
        '
        CgrChangingInPlateauCheckBox.Location = New System.Drawing.Point(328, 16)
        CgrChangingInPlateauCheckBox.Name = "CgrChangingInPlateauCheckBox"
        CgrChangingInPlateauCheckBox.Size = New System.Drawing.Size(211, 41)
        CgrChangingInPlateauCheckBox.TabIndex = 8
        CgrChangingInPlateauCheckBox.Text = "OGR changing in Plateau (i.e. trend in OGR starts at Plateau Start)"
        CgrChangingInPlateauCheckBox.UseVisualStyleBackColor = True
        '
        'WgrAtEndTextBox
        '
        WgrAtEndTextBox.AcceptsReturn = True
        WgrAtEndTextBox.BackColor = System.Drawing.SystemColors.Window
        WgrAtEndTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        WgrAtEndTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        WgrAtEndTextBox.Location = New System.Drawing.Point(137, 42)
        WgrAtEndTextBox.MaxLength = 0
        WgrAtEndTextBox.Name = "WgrAtEndTextBox"
        WgrAtEndTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        WgrAtEndTextBox.Size = New System.Drawing.Size(124, 23)
        WgrAtEndTextBox.TabIndex = 11
        WgrAtEndTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CgrAtEndTextBox
        '
        CgrAtEndTextBox.AcceptsReturn = True
        CgrAtEndTextBox.BackColor = System.Drawing.SystemColors.Window
        CgrAtEndTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        CgrAtEndTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        CgrAtEndTextBox.Location = New System.Drawing.Point(137, 16)
        CgrAtEndTextBox.MaxLength = 0
        CgrAtEndTextBox.Name = "CgrAtEndTextBox"
        CgrAtEndTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        CgrAtEndTextBox.Size = New System.Drawing.Size(124, 23)
        CgrAtEndTextBox.TabIndex = 10
        CgrAtEndTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'WgrAtEndLabel
        '
        WgrAtEndLabel.BackColor = System.Drawing.SystemColors.Control
        WgrAtEndLabel.ForeColor = System.Drawing.SystemColors.ControlText
        WgrAtEndLabel.Location = New System.Drawing.Point(7, 45)
        WgrAtEndLabel.Name = "WgrAtEndLabel"
        WgrAtEndLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        WgrAtEndLabel.Size = New System.Drawing.Size(117, 14)
        WgrAtEndLabel.TabIndex = 9
        WgrAtEndLabel.Text = "WGR (stb / MM scf)"
        '
        'CgrAtEndLabel
        '
        CgrAtEndLabel.BackColor = System.Drawing.SystemColors.Control
        CgrAtEndLabel.ForeColor = System.Drawing.SystemColors.ControlText
        CgrAtEndLabel.Location = New System.Drawing.Point(7, 20)
        CgrAtEndLabel.Name = "CgrAtEndLabel"
        CgrAtEndLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        CgrAtEndLabel.Size = New System.Drawing.Size(113, 14)
        CgrAtEndLabel.TabIndex = 8
        CgrAtEndLabel.Text = "OGR (stb / MM scf)"
        '
        'CgrWgrAtStartGroupBox
        '
        CgrWgrAtStartGroupBox.Controls.Add(CgrWgrStartOptionWellTestRadioButton)
        CgrWgrAtStartGroupBox.Controls.Add(CgrWgrStartOptionHistoricalsRadioButton)
        CgrWgrAtStartGroupBox.Controls.Add(CgrWgrStartUserSpecifiedRadioButton)
        CgrWgrAtStartGroupBox.Controls.Add(WgrAtStartTextBox)
        CgrWgrAtStartGroupBox.Controls.Add(CgrAtStartTextBox)
        CgrWgrAtStartGroupBox.Controls.Add(WgrAtStartLabel)
        CgrWgrAtStartGroupBox.Controls.Add(CgrAtStartLabel)
        CgrWgrAtStartGroupBox.Location = New System.Drawing.Point(20, 357)
        CgrWgrAtStartGroupBox.Name = "CgrWgrAtStartGroupBox"
        CgrWgrAtStartGroupBox.Size = New System.Drawing.Size(645, 70)
        CgrWgrAtStartGroupBox.TabIndex = 6
        CgrWgrAtStartGroupBox.TabStop = False
        CgrWgrAtStartGroupBox.Text = "Oil- and Water-Gas Ratios (OGR, WGR) at Prediction Start"
        '
        'CgrWgrStartOptionWellTestRadioButton
        '
        CgrWgrStartOptionWellTestRadioButton.Location = New System.Drawing.Point(492, 16)
        CgrWgrStartOptionWellTestRadioButton.Name = "CgrWgrStartOptionWellTestRadioButton"
        CgrWgrStartOptionWellTestRadioButton.Size = New System.Drawing.Size(113, 48)
        CgrWgrStartOptionWellTestRadioButton.TabIndex = 19
        CgrWgrStartOptionWellTestRadioButton.Text = "Honor last prior well-test"
        CgrWgrStartOptionWellTestRadioButton.UseVisualStyleBackColor = True
        '
        'CgrWgrStartOptionHistoricalsRadioButton
        '
        CgrWgrStartOptionHistoricalsRadioButton.Location = New System.Drawing.Point(376, 16)
        CgrWgrStartOptionHistoricalsRadioButton.Name = "CgrWgrStartOptionHistoricalsRadioButton"
        CgrWgrStartOptionHistoricalsRadioButton.Size = New System.Drawing.Size(110, 48)
        CgrWgrStartOptionHistoricalsRadioButton.TabIndex = 18
        CgrWgrStartOptionHistoricalsRadioButton.Text = "Honor last prior historical"
        CgrWgrStartOptionHistoricalsRadioButton.UseVisualStyleBackColor = True
        '
        'CgrWgrStartUserSpecifiedRadioButton
        '
        CgrWgrStartUserSpecifiedRadioButton.AutoSize = True
        CgrWgrStartUserSpecifiedRadioButton.Checked = True
        CgrWgrStartUserSpecifiedRadioButton.Location = New System.Drawing.Point(273, 32)
        CgrWgrStartUserSpecifiedRadioButton.Name = "CgrWgrStartUserSpecifiedRadioButton"
        CgrWgrStartUserSpecifiedRadioButton.Size = New System.Drawing.Size(98, 19)
        CgrWgrStartUserSpecifiedRadioButton.TabIndex = 17
        CgrWgrStartUserSpecifiedRadioButton.TabStop = True
        CgrWgrStartUserSpecifiedRadioButton.Text = "User specified"
        CgrWgrStartUserSpecifiedRadioButton.UseVisualStyleBackColor = True
        '
        'WgrAtStartTextBox
        '
        WgrAtStartTextBox.AcceptsReturn = True
        WgrAtStartTextBox.BackColor = System.Drawing.SystemColors.Window
        WgrAtStartTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        WgrAtStartTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        WgrAtStartTextBox.Location = New System.Drawing.Point(137, 42)
        WgrAtStartTextBox.MaxLength = 0
        WgrAtStartTextBox.Name = "WgrAtStartTextBox"
        WgrAtStartTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        WgrAtStartTextBox.Size = New System.Drawing.Size(124, 23)
        WgrAtStartTextBox.TabIndex = 11
        WgrAtStartTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CgrAtStartTextBox
        '
        CgrAtStartTextBox.AcceptsReturn = True
        CgrAtStartTextBox.BackColor = System.Drawing.SystemColors.Window
        CgrAtStartTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        CgrAtStartTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        CgrAtStartTextBox.Location = New System.Drawing.Point(137, 16)
        CgrAtStartTextBox.MaxLength = 0
        CgrAtStartTextBox.Name = "CgrAtStartTextBox"
        CgrAtStartTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        CgrAtStartTextBox.Size = New System.Drawing.Size(124, 23)
        CgrAtStartTextBox.TabIndex = 10
        CgrAtStartTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'WgrAtStartLabel
        '
        WgrAtStartLabel.BackColor = System.Drawing.SystemColors.Control
        WgrAtStartLabel.ForeColor = System.Drawing.SystemColors.ControlText
        WgrAtStartLabel.Location = New System.Drawing.Point(7, 45)
        WgrAtStartLabel.Name = "WgrAtStartLabel"
        WgrAtStartLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        WgrAtStartLabel.Size = New System.Drawing.Size(117, 14)
        WgrAtStartLabel.TabIndex = 9
        WgrAtStartLabel.Text = "WGR (stb / MM scf)"
        '
        'CgrAtStartLabel
        '
        CgrAtStartLabel.BackColor = System.Drawing.SystemColors.Control
        CgrAtStartLabel.ForeColor = System.Drawing.SystemColors.ControlText
        CgrAtStartLabel.Location = New System.Drawing.Point(7, 20)
        CgrAtStartLabel.Name = "CgrAtStartLabel"
        CgrAtStartLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        CgrAtStartLabel.Size = New System.Drawing.Size(113, 14)
        CgrAtStartLabel.TabIndex = 8
        CgrAtStartLabel.Text = "OGR (stb / MM scf)"
        '
        'InitialOptionsGroupBox_Gas
        '
        InitialOptionsGroupBox_Gas.BackColor = System.Drawing.SystemColors.Control
        InitialOptionsGroupBox_Gas.Controls.Add(EnterOnPlateauRadioButton_Gas)
        InitialOptionsGroupBox_Gas.Controls.Add(EnterPredictionStartRadioButton_Gas)
        InitialOptionsGroupBox_Gas.ForeColor = System.Drawing.SystemColors.ControlText
        InitialOptionsGroupBox_Gas.Location = New System.Drawing.Point(9, 543)
        InitialOptionsGroupBox_Gas.Name = "InitialOptionsGroupBox_Gas"
        InitialOptionsGroupBox_Gas.RightToLeft = System.Windows.Forms.RightToLeft.No
        InitialOptionsGroupBox_Gas.Size = New System.Drawing.Size(294, 41)
        InitialOptionsGroupBox_Gas.TabIndex = 5
        InitialOptionsGroupBox_Gas.TabStop = False
        InitialOptionsGroupBox_Gas.Text = "Options for entering above initial gas rate"
        '
        'EnterOnPlateauRadioButton_Gas
        '
        EnterOnPlateauRadioButton_Gas.BackColor = System.Drawing.SystemColors.Control
        EnterOnPlateauRadioButton_Gas.ForeColor = System.Drawing.SystemColors.ControlText
        EnterOnPlateauRadioButton_Gas.Location = New System.Drawing.Point(183, 16)
        EnterOnPlateauRadioButton_Gas.Name = "EnterOnPlateauRadioButton_Gas"
        EnterOnPlateauRadioButton_Gas.RightToLeft = System.Windows.Forms.RightToLeft.No
        EnterOnPlateauRadioButton_Gas.Size = New System.Drawing.Size(88, 18)
        EnterOnPlateauRadioButton_Gas.TabIndex = 1
        EnterOnPlateauRadioButton_Gas.TabStop = True
        EnterOnPlateauRadioButton_Gas.Text = "On Plateau"
        EnterOnPlateauRadioButton_Gas.UseVisualStyleBackColor = False
        '
        'EnterPredictionStartRadioButton_Gas
        '
        EnterPredictionStartRadioButton_Gas.BackColor = System.Drawing.SystemColors.Control
        EnterPredictionStartRadioButton_Gas.Checked = True
    End Sub

End Class
