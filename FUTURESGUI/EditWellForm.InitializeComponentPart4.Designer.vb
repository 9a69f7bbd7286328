Partial Class EditWellForm
    Inherits EditRunEntityForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        '
        'UnstableFlowUptimeLossLabel
        '
        Me.UnstableFlowUptimeLossLabel.Name = "UnstableFlowUptimeLossLabel"
        Me.UnstableFlowUptimeLossLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UnstableFlowUptimeLossLabel.Size = New System.Drawing.Size(224, 15)
        Me.UnstableFlowUptimeLossLabel.TabIndex = 8
        Me.UnstableFlowUptimeLossLabel.Text = "Uptime loss from unstable flow (fraction)"
        '
        'AllowVfpExtrapolationCheckBox
        '
        Me.AllowVfpExtrapolationCheckBox.AutoSize = True
        Me.AllowVfpExtrapolationCheckBox.Location = New System.Drawing.Point(8, 58)
        Me.AllowVfpExtrapolationCheckBox.Name = "AllowVfpExtrapolationCheckBox"
        Me.AllowVfpExtrapolationCheckBox.Size = New System.Drawing.Size(321, 19)
        Me.AllowVfpExtrapolationCheckBox.TabIndex = 7
        Me.AllowVfpExtrapolationCheckBox.Text = "Allow extrapolation of VFP Table water and gas fractions"
        Me.AllowVfpExtrapolationCheckBox.UseVisualStyleBackColor = True
        '
        'viewVLPChartButton
        '
        Me.viewVLPChartButton.AutoSize = True
        Me.viewVLPChartButton.Location = New System.Drawing.Point(490, 47)
        Me.viewVLPChartButton.Name = "viewVLPChartButton"
        Me.viewVLPChartButton.Size = New System.Drawing.Size(74, 25)
        Me.viewVLPChartButton.TabIndex = 4
        Me.viewVLPChartButton.Text = "View chart"
        Me.viewVLPChartButton.UseVisualStyleBackColor = True
        '
        'PipelineNameLabel
        '
        Me.PipelineNameLabel.Location = New System.Drawing.Point(6, 15)
        Me.PipelineNameLabel.Name = "PipelineNameLabel"
        Me.PipelineNameLabel.Size = New System.Drawing.Size(100, 22)
        Me.PipelineNameLabel.TabIndex = 0
        Me.PipelineNameLabel.Text = "Tubing VFP Table"
        Me.PipelineNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic)
        Me.Label6.Location = New System.Drawing.Point(109, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(296, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = " as previously loaded using Main Menu > Import > VFP Table"
        '
        'tubingNameTextBox
        '
        Me.tubingNameTextBox.AcceptsReturn = True
        Me.tubingNameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.tubingNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tubingNameTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tubingNameTextBox.Location = New System.Drawing.Point(112, 15)
        Me.tubingNameTextBox.MaxLength = 0
        Me.tubingNameTextBox.Name = "tubingNameTextBox"
        Me.tubingNameTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tubingNameTextBox.Size = New System.Drawing.Size(374, 23)
        Me.tubingNameTextBox.TabIndex = 1
        Me.tubingNameTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tubingNameBrowseButton
        '
        Me.tubingNameBrowseButton.AutoSize = True
        Me.tubingNameBrowseButton.Location = New System.Drawing.Point(490, 16)
        Me.tubingNameBrowseButton.Name = "tubingNameBrowseButton"
        Me.tubingNameBrowseButton.Size = New System.Drawing.Size(74, 25)
        Me.tubingNameBrowseButton.TabIndex = 2
        Me.tubingNameBrowseButton.Text = "Browse..."
        Me.tubingNameBrowseButton.UseVisualStyleBackColor = True
        '
        'CalculateThpCheckBox
        '
        Me.CalculateThpCheckBox.AutoSize = True
        Me.CalculateThpCheckBox.Location = New System.Drawing.Point(6, 21)
        Me.CalculateThpCheckBox.Name = "CalculateThpCheckBox"
        Me.CalculateThpCheckBox.Size = New System.Drawing.Size(228, 19)
        Me.CalculateThpCheckBox.TabIndex = 0
        Me.CalculateThpCheckBox.Text = "Calculate Tubing Head Pressure (THP)"
        Me.CalculateThpCheckBox.UseVisualStyleBackColor = True
        '
        'FprDataCheckBox
        '
        Me.FprDataCheckBox.AutoSize = True
        Me.FprDataCheckBox.Location = New System.Drawing.Point(8, 167)
        Me.FprDataCheckBox.Name = "FprDataCheckBox"
        Me.FprDataCheckBox.Size = New System.Drawing.Size(237, 19)
        Me.FprDataCheckBox.TabIndex = 3
        Me.FprDataCheckBox.Text = "Report Flow-Pressure Relationship (FPR)"
        Me.FprDataCheckBox.UseVisualStyleBackColor = True
        '
        'ControllablePressureDropCheckBox
        '
        Me.ControllablePressureDropCheckBox.AutoSize = True
        Me.ControllablePressureDropCheckBox.Location = New System.Drawing.Point(240, 21)
        Me.ControllablePressureDropCheckBox.Name = "ControllablePressureDropCheckBox"
        Me.ControllablePressureDropCheckBox.Size = New System.Drawing.Size(371, 19)
        Me.ControllablePressureDropCheckBox.TabIndex = 2
        Me.ControllablePressureDropCheckBox.Text = "Controllable pressure drop (choke) between well and parent node"
        Me.ControllablePressureDropCheckBox.UseVisualStyleBackColor = True
        '
        'LocalReservoirGroupBox
        '
        Me.LocalReservoirGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LocalReservoirGroupBox.Controls.Add(Me.FlowLayoutPanel2)
        Me.LocalReservoirGroupBox.Location = New System.Drawing.Point(6, 6)
        Me.LocalReservoirGroupBox.Name = "LocalReservoirGroupBox"
        Me.LocalReservoirGroupBox.Size = New System.Drawing.Size(618, 58)
        Me.LocalReservoirGroupBox.TabIndex = 0
        Me.LocalReservoirGroupBox.TabStop = False
        Me.LocalReservoirGroupBox.Text = "Reservoir Pressure"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoScroll = True
        Me.FlowLayoutPanel2.Controls.Add(Me.PResFromReservoirOption)
        Me.FlowLayoutPanel2.Controls.Add(Me.PResFromTHPOption)
        Me.FlowLayoutPanel2.Controls.Add(Me.PResFromBHPOption)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(3, 19)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(612, 36)
        Me.FlowLayoutPanel2.TabIndex = 0
        Me.FlowLayoutPanel2.WrapContents = False
        '
        'PResFromReservoirOption
        '
        Me.PResFromReservoirOption.AutoSize = True
        Me.PResFromReservoirOption.Checked = True
        Me.PResFromReservoirOption.Location = New System.Drawing.Point(3, 3)
        Me.PResFromReservoirOption.Name = "PResFromReservoirOption"
        Me.PResFromReservoirOption.Size = New System.Drawing.Size(102, 19)
        Me.PResFromReservoirOption.TabIndex = 0
        Me.PResFromReservoirOption.TabStop = True
        Me.PResFromReservoirOption.Text = "from Reservoir"
        Me.PResFromReservoirOption.UseVisualStyleBackColor = True
        '
        'PResFromTHPOption
        '
        Me.PResFromTHPOption.AutoSize = True
        Me.PResFromTHPOption.Location = New System.Drawing.Point(111, 3)
        Me.PResFromTHPOption.Name = "PResFromTHPOption"
        Me.PResFromTHPOption.Size = New System.Drawing.Size(134, 19)
        Me.PResFromTHPOption.TabIndex = 3
        Me.PResFromTHPOption.Text = "from Well Table THP"
        Me.PResFromTHPOption.UseVisualStyleBackColor = True
        '
        'PResFromBHPOption
        '
        Me.PResFromBHPOption.AutoSize = True
        Me.PResFromBHPOption.Location = New System.Drawing.Point(251, 3)
        Me.PResFromBHPOption.Name = "PResFromBHPOption"
        Me.PResFromBHPOption.Size = New System.Drawing.Size(134, 19)
        Me.PResFromBHPOption.TabIndex = 2
        Me.PResFromBHPOption.Text = "from Well Table BHP"
        Me.PResFromBHPOption.UseVisualStyleBackColor = True
        '
        'InflowEquationGroupBox
        '
        Me.InflowEquationGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InflowEquationGroupBox.Controls.Add(Me.FlowLayoutPanel1)
        Me.InflowEquationGroupBox.Location = New System.Drawing.Point(6, 95)
        Me.InflowEquationGroupBox.Margin = New System.Windows.Forms.Padding(3, 13, 3, 3)
        Me.InflowEquationGroupBox.Name = "InflowEquationGroupBox"
        Me.InflowEquationGroupBox.Size = New System.Drawing.Size(618, 163)
        Me.InflowEquationGroupBox.TabIndex = 1
        Me.InflowEquationGroupBox.TabStop = False
        Me.InflowEquationGroupBox.Text = "Inflow equation"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Controls.Add(Me.LinearInflowRadioButton)
        Me.FlowLayoutPanel1.Controls.Add(Me.LinearInflowGroupBox)
        Me.FlowLayoutPanel1.Controls.Add(Me.GppRadioButton)
        Me.FlowLayoutPanel1.Controls.Add(Me.GppFactorsGroupBox)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 19)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(612, 141)
        Me.FlowLayoutPanel1.TabIndex = 51
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'LinearInflowRadioButton
        '
        Me.LinearInflowRadioButton.AutoSize = True
        Me.LinearInflowRadioButton.Checked = True
        Me.LinearInflowRadioButton.Location = New System.Drawing.Point(3, 3)
        Me.LinearInflowRadioButton.Name = "LinearInflowRadioButton"
        Me.LinearInflowRadioButton.Size = New System.Drawing.Size(91, 19)
        Me.LinearInflowRadioButton.TabIndex = 0
        Me.LinearInflowRadioButton.TabStop = True
        Me.LinearInflowRadioButton.Text = "Linear/Vogel"
        Me.LinearInflowRadioButton.UseVisualStyleBackColor = True
        '
        'LinearInflowGroupBox
        '
        Me.LinearInflowGroupBox.AutoSize = True
        Me.LinearInflowGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LinearInflowGroupBox.Controls.Add(Me.CalculateLinearInflowParametersButton)
        Me.LinearInflowGroupBox.Controls.Add(Me.wf1_pi)
        Me.LinearInflowGroupBox.Controls.Add(Me.PI_label)
        Me.LinearInflowGroupBox.Controls.Add(Me.PIunitsLabel)
        Me.LinearInflowGroupBox.Location = New System.Drawing.Point(23, 28)
        Me.LinearInflowGroupBox.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.LinearInflowGroupBox.Name = "LinearInflowGroupBox"
        Me.LinearInflowGroupBox.Size = New System.Drawing.Size(426, 66)
        Me.LinearInflowGroupBox.TabIndex = 1
        Me.LinearInflowGroupBox.TabStop = False
        '
        'CalculateLinearInflowParametersButton
        '
        Me.CalculateLinearInflowParametersButton.AutoSize = True
        Me.CalculateLinearInflowParametersButton.Location = New System.Drawing.Point(345, 18)
        Me.CalculateLinearInflowParametersButton.Name = "CalculateLinearInflowParametersButton"
        Me.CalculateLinearInflowParametersButton.Size = New System.Drawing.Size(75, 25)
        Me.CalculateLinearInflowParametersButton.TabIndex = 3
        Me.CalculateLinearInflowParametersButton.Text = "Calculate..."
        Me.CalculateLinearInflowParametersButton.UseVisualStyleBackColor = True
        '
        'wf1_pi
        '
        Me.wf1_pi.AcceptsReturn = True
        Me.wf1_pi.BackColor = System.Drawing.SystemColors.Window
        Me.wf1_pi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.wf1_pi.ForeColor = System.Drawing.SystemColors.WindowText
        Me.wf1_pi.Location = New System.Drawing.Point(142, 21)
        Me.wf1_pi.MaxLength = 0
        Me.wf1_pi.Name = "wf1_pi"
        Me.wf1_pi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wf1_pi.Size = New System.Drawing.Size(101, 23)
        Me.wf1_pi.TabIndex = 1
        Me.wf1_pi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PI_label
        '
        Me.PI_label.AutoSize = True
        Me.PI_label.BackColor = System.Drawing.SystemColors.Control
        Me.PI_label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PI_label.Location = New System.Drawing.Point(6, 24)
        Me.PI_label.Name = "PI_label"
        Me.PI_label.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PI_label.Size = New System.Drawing.Size(134, 15)
        Me.PI_label.TabIndex = 0
        Me.PI_label.Text = "Initial Productivity Index"
        '
        'PIunitsLabel
        '
        Me.PIunitsLabel.AutoSize = True
        Me.PIunitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.PIunitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PIunitsLabel.Location = New System.Drawing.Point(249, 24)
        Me.PIunitsLabel.Name = "PIunitsLabel"
        Me.PIunitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PIunitsLabel.Size = New System.Drawing.Size(67, 15)
        Me.PIunitsLabel.TabIndex = 2
        Me.PIunitsLabel.Text = "stb/day/psi"
        '
        'GppRadioButton
        '
        Me.GppRadioButton.AutoSize = True
        Me.GppRadioButton.Location = New System.Drawing.Point(3, 100)
        Me.GppRadioButton.Name = "GppRadioButton"
        Me.GppRadioButton.Size = New System.Drawing.Size(135, 19)
        Me.GppRadioButton.TabIndex = 2
        Me.GppRadioButton.Text = "Gas pseudo-pressure"
        Me.GppRadioButton.UseVisualStyleBackColor = True
        '
        'GppFactorsGroupBox
        '
        Me.GppFactorsGroupBox.Controls.Add(Me.Gpp_F_TextBox)
        Me.GppFactorsGroupBox.Controls.Add(Me.Gpp_A_TextBox)
        Me.GppFactorsGroupBox.Controls.Add(Me.Gpp_F_UnitsLabel)
        Me.GppFactorsGroupBox.Controls.Add(Me.CalculateInflowParametersButton)
        Me.GppFactorsGroupBox.Controls.Add(Me.Gpp_A_UnitLabel)
        Me.GppFactorsGroupBox.Controls.Add(Me.Gpp_F_Label)
        Me.GppFactorsGroupBox.Controls.Add(Me.Gpp_A_Label)
        Me.GppFactorsGroupBox.Location = New System.Drawing.Point(23, 125)
        Me.GppFactorsGroupBox.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.GppFactorsGroupBox.Name = "GppFactorsGroupBox"
        Me.GppFactorsGroupBox.Size = New System.Drawing.Size(426, 69)
        Me.GppFactorsGroupBox.TabIndex = 3
        Me.GppFactorsGroupBox.TabStop = False
        '
        'Gpp_F_TextBox
        '
        Me.Gpp_F_TextBox.AcceptsReturn = True
        Me.Gpp_F_TextBox.BackColor = System.Drawing.SystemColors.Window
        Me.Gpp_F_TextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Gpp_F_TextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Gpp_F_TextBox.Location = New System.Drawing.Point(35, 39)
        Me.Gpp_F_TextBox.MaxLength = 0
        Me.Gpp_F_TextBox.Name = "Gpp_F_TextBox"
        Me.Gpp_F_TextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Gpp_F_TextBox.Size = New System.Drawing.Size(101, 23)
        Me.Gpp_F_TextBox.TabIndex = 4
        Me.Gpp_F_TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Gpp_A_TextBox
        '
        Me.Gpp_A_TextBox.AcceptsReturn = True
        Me.Gpp_A_TextBox.BackColor = System.Drawing.SystemColors.Window
        Me.Gpp_A_TextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Gpp_A_TextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Gpp_A_TextBox.Location = New System.Drawing.Point(35, 15)
        Me.Gpp_A_TextBox.MaxLength = 0
        Me.Gpp_A_TextBox.Name = "Gpp_A_TextBox"
        Me.Gpp_A_TextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Gpp_A_TextBox.Size = New System.Drawing.Size(101, 23)
        Me.Gpp_A_TextBox.TabIndex = 1
        Me.Gpp_A_TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Gpp_F_UnitsLabel
        '
        Me.Gpp_F_UnitsLabel.AutoSize = True
        Me.Gpp_F_UnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.Gpp_F_UnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Gpp_F_UnitsLabel.Location = New System.Drawing.Point(142, 42)
        Me.Gpp_F_UnitsLabel.Name = "Gpp_F_UnitsLabel"
        Me.Gpp_F_UnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Gpp_F_UnitsLabel.Size = New System.Drawing.Size(130, 15)
        Me.Gpp_F_UnitsLabel.TabIndex = 5
        Me.Gpp_F_UnitsLabel.Text = "(psi.day^2)/(cp.kscf^2)"
        '
        'CalculateInflowParametersButton
        '
        Me.CalculateInflowParametersButton.AutoSize = True
        Me.CalculateInflowParametersButton.Location = New System.Drawing.Point(340, 37)
        Me.CalculateInflowParametersButton.Name = "CalculateInflowParametersButton"
        Me.CalculateInflowParametersButton.Size = New System.Drawing.Size(75, 25)
        Me.CalculateInflowParametersButton.TabIndex = 6
        Me.CalculateInflowParametersButton.Text = "Calculate..."
        Me.CalculateInflowParametersButton.UseVisualStyleBackColor = True
        '
        'Gpp_A_UnitLabel
        '
        Me.Gpp_A_UnitLabel.AutoSize = True
        Me.Gpp_A_UnitLabel.BackColor = System.Drawing.SystemColors.Control
        Me.Gpp_A_UnitLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Gpp_A_UnitLabel.Location = New System.Drawing.Point(142, 18)
        Me.Gpp_A_UnitLabel.Name = "Gpp_A_UnitLabel"
        Me.Gpp_A_UnitLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Gpp_A_UnitLabel.Size = New System.Drawing.Size(102, 15)
        Me.Gpp_A_UnitLabel.TabIndex = 2
        Me.Gpp_A_UnitLabel.Text = "(psi.day)/(cp.kscf)"
        '
        'Gpp_F_Label
        '
        Me.Gpp_F_Label.BackColor = System.Drawing.SystemColors.Control
        Me.Gpp_F_Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Gpp_F_Label.Location = New System.Drawing.Point(6, 35)
        Me.Gpp_F_Label.Name = "Gpp_F_Label"
        Me.Gpp_F_Label.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Gpp_F_Label.Size = New System.Drawing.Size(21, 20)
        Me.Gpp_F_Label.TabIndex = 3
        Me.Gpp_F_Label.Text = "F"
        Me.Gpp_F_Label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Gpp_A_Label
        '
        Me.Gpp_A_Label.BackColor = System.Drawing.SystemColors.Control
        Me.Gpp_A_Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Gpp_A_Label.Location = New System.Drawing.Point(3, 13)
        Me.Gpp_A_Label.Name = "Gpp_A_Label"
        Me.Gpp_A_Label.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Gpp_A_Label.Size = New System.Drawing.Size(24, 22)
        Me.Gpp_A_Label.TabIndex = 0
        Me.Gpp_A_Label.Text = "A"
        Me.Gpp_A_Label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MultipliersTabPage
        '
        Me.MultipliersTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.MultipliersTabPage.Controls.Add(Me.UdfWeightsGroupBox)
        Me.MultipliersTabPage.Controls.Add(Me.OilDensityGroupBox)
        Me.MultipliersTabPage.Controls.Add(Me.wellCountTextBox)
        Me.MultipliersTabPage.Controls.Add(Me.wellCountLabel)
        Me.MultipliersTabPage.Controls.Add(Me.Frame4)
        Me.MultipliersTabPage.Location = New System.Drawing.Point(4, 28)
        Me.MultipliersTabPage.Name = "MultipliersTabPage"
        Me.MultipliersTabPage.Size = New System.Drawing.Size(768, 684)
        Me.MultipliersTabPage.TabIndex = 9
        Me.MultipliersTabPage.Text = "Fluids/Multipliers"
        '
        'UdfWeightsGroupBox
        '
        Me.UdfWeightsGroupBox.Controls.Add(Me.UdfWaterWeightTextBox)
        Me.UdfWeightsGroupBox.Controls.Add(Me.UdfOilWeightTextBox)
        Me.UdfWeightsGroupBox.Controls.Add(Me.UdfWaterWeightUnitsLabel)
        Me.UdfWeightsGroupBox.Controls.Add(Me.Label13)
        Me.UdfWeightsGroupBox.Controls.Add(Me.Label19)
        Me.UdfWeightsGroupBox.Controls.Add(Me.UdfLiftGasWeightUnitsLabel)
        Me.UdfWeightsGroupBox.Controls.Add(Me.UdfProdGasWeightUnitsLabel)
        Me.UdfWeightsGroupBox.Controls.Add(Me.UdfOilWeightUnitsLabel)
        Me.UdfWeightsGroupBox.Controls.Add(Me.UdfLiftGasWeightTextBox)
        Me.UdfWeightsGroupBox.Controls.Add(Me.UdfPGasWeightTextBox)
        Me.UdfWeightsGroupBox.Controls.Add(Me.Label26)
        Me.UdfWeightsGroupBox.Controls.Add(Me.Label28)
        Me.UdfWeightsGroupBox.Location = New System.Drawing.Point(8, 149)
        Me.UdfWeightsGroupBox.Name = "UdfWeightsGroupBox"
        Me.UdfWeightsGroupBox.Size = New System.Drawing.Size(489, 128)
        Me.UdfWeightsGroupBox.TabIndex = 47
        Me.UdfWeightsGroupBox.TabStop = False
        Me.UdfWeightsGroupBox.Text = "Calculation of User-Defined Fluid"
        '
        'UdfWaterWeightTextBox
        '
        Me.UdfWaterWeightTextBox.AcceptsReturn = True
        Me.UdfWaterWeightTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.UdfWaterWeightTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UdfWaterWeightTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.UdfWaterWeightTextBox.Location = New System.Drawing.Point(129, 47)
        Me.UdfWaterWeightTextBox.MaxLength = 0
        Me.UdfWaterWeightTextBox.Name = "UdfWaterWeightTextBox"
        Me.UdfWaterWeightTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UdfWaterWeightTextBox.Size = New System.Drawing.Size(116, 23)
        Me.UdfWaterWeightTextBox.TabIndex = 49
        Me.UdfWaterWeightTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UdfOilWeightTextBox
        '
        Me.UdfOilWeightTextBox.AcceptsReturn = True
        Me.UdfOilWeightTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.UdfOilWeightTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UdfOilWeightTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.UdfOilWeightTextBox.Location = New System.Drawing.Point(129, 21)
        Me.UdfOilWeightTextBox.MaxLength = 0
        Me.UdfOilWeightTextBox.Name = "UdfOilWeightTextBox"
        Me.UdfOilWeightTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UdfOilWeightTextBox.Size = New System.Drawing.Size(116, 23)
        Me.UdfOilWeightTextBox.TabIndex = 46
        Me.UdfOilWeightTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UdfWaterWeightUnitsLabel
        '
        Me.UdfWaterWeightUnitsLabel.AutoSize = True
        Me.UdfWaterWeightUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.UdfWaterWeightUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UdfWaterWeightUnitsLabel.Location = New System.Drawing.Point(251, 49)
        Me.UdfWaterWeightUnitsLabel.Name = "UdfWaterWeightUnitsLabel"
        Me.UdfWaterWeightUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UdfWaterWeightUnitsLabel.Size = New System.Drawing.Size(43, 15)
        Me.UdfWaterWeightUnitsLabel.TabIndex = 50
        Me.UdfWaterWeightUnitsLabel.Text = "per stb"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(21, 49)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(79, 15)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "Water Weight"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(21, 23)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(63, 15)
        Me.Label19.TabIndex = 45
        Me.Label19.Text = "Oil Weight"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UdfLiftGasWeightUnitsLabel
        '
        Me.UdfLiftGasWeightUnitsLabel.AutoSize = True
        Me.UdfLiftGasWeightUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.UdfLiftGasWeightUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UdfLiftGasWeightUnitsLabel.Location = New System.Drawing.Point(251, 101)
        Me.UdfLiftGasWeightUnitsLabel.Name = "UdfLiftGasWeightUnitsLabel"
        Me.UdfLiftGasWeightUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UdfLiftGasWeightUnitsLabel.Size = New System.Drawing.Size(48, 15)
        Me.UdfLiftGasWeightUnitsLabel.TabIndex = 44
        Me.UdfLiftGasWeightUnitsLabel.Text = "per kscf"
        '
        'UdfProdGasWeightUnitsLabel
        '
        Me.UdfProdGasWeightUnitsLabel.AutoSize = True
        Me.UdfProdGasWeightUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.UdfProdGasWeightUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UdfProdGasWeightUnitsLabel.Location = New System.Drawing.Point(251, 75)
        Me.UdfProdGasWeightUnitsLabel.Name = "UdfProdGasWeightUnitsLabel"
        Me.UdfProdGasWeightUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UdfProdGasWeightUnitsLabel.Size = New System.Drawing.Size(48, 15)
        Me.UdfProdGasWeightUnitsLabel.TabIndex = 41
        Me.UdfProdGasWeightUnitsLabel.Text = "per kscf"
        '
        'UdfOilWeightUnitsLabel
        '
        Me.UdfOilWeightUnitsLabel.AutoSize = True
        Me.UdfOilWeightUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.UdfOilWeightUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UdfOilWeightUnitsLabel.Location = New System.Drawing.Point(251, 23)
        Me.UdfOilWeightUnitsLabel.Name = "UdfOilWeightUnitsLabel"
        Me.UdfOilWeightUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UdfOilWeightUnitsLabel.Size = New System.Drawing.Size(43, 15)
        Me.UdfOilWeightUnitsLabel.TabIndex = 47
        Me.UdfOilWeightUnitsLabel.Text = "per stb"
        '
        'UdfLiftGasWeightTextBox
        '
        Me.UdfLiftGasWeightTextBox.AcceptsReturn = True
        Me.UdfLiftGasWeightTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.UdfLiftGasWeightTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UdfLiftGasWeightTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.UdfLiftGasWeightTextBox.Location = New System.Drawing.Point(129, 99)
        Me.UdfLiftGasWeightTextBox.MaxLength = 0
        Me.UdfLiftGasWeightTextBox.Name = "UdfLiftGasWeightTextBox"
        Me.UdfLiftGasWeightTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UdfLiftGasWeightTextBox.Size = New System.Drawing.Size(116, 23)
        Me.UdfLiftGasWeightTextBox.TabIndex = 43
        Me.UdfLiftGasWeightTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UdfPGasWeightTextBox
        '
        Me.UdfPGasWeightTextBox.AcceptsReturn = True
        Me.UdfPGasWeightTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.UdfPGasWeightTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UdfPGasWeightTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.UdfPGasWeightTextBox.Location = New System.Drawing.Point(129, 73)
        Me.UdfPGasWeightTextBox.MaxLength = 0
        Me.UdfPGasWeightTextBox.Name = "UdfPGasWeightTextBox"
        Me.UdfPGasWeightTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UdfPGasWeightTextBox.Size = New System.Drawing.Size(116, 23)
        Me.UdfPGasWeightTextBox.TabIndex = 40
        Me.UdfPGasWeightTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(21, 101)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(87, 15)
        Me.Label26.TabIndex = 42
        Me.Label26.Text = "Lift Gas Weight"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(21, 75)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(95, 15)
        Me.Label28.TabIndex = 39
        Me.Label28.Text = "Prod Gas Weight"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OilDensityGroupBox
        '
        Me.OilDensityGroupBox.AutoSize = True
        Me.OilDensityGroupBox.Controls.Add(Me.dDensity_dCumUnitsLabel)
        Me.OilDensityGroupBox.Controls.Add(Me.OriginalOilDensityUnitsLabel)
        Me.OilDensityGroupBox.Controls.Add(Me.dDensity_dCumTextBox)
        Me.OilDensityGroupBox.Controls.Add(Me.dDensity_dCumLabel)
        Me.OilDensityGroupBox.Controls.Add(Me.OriginalOilDensityTextBox)
        Me.OilDensityGroupBox.Controls.Add(Me.OriginalOilDensityLabel)
        Me.OilDensityGroupBox.Location = New System.Drawing.Point(8, 15)
        Me.OilDensityGroupBox.Name = "OilDensityGroupBox"
        Me.OilDensityGroupBox.Size = New System.Drawing.Size(489, 119)
        Me.OilDensityGroupBox.TabIndex = 46
        Me.OilDensityGroupBox.TabStop = False
        Me.OilDensityGroupBox.Text = "Oil density at surface conditions (leave blank to use reservoir value)"
        '
        'dDensity_dCumUnitsLabel
        '
        Me.dDensity_dCumUnitsLabel.AutoSize = True
        Me.dDensity_dCumUnitsLabel.Location = New System.Drawing.Point(251, 66)
        Me.dDensity_dCumUnitsLabel.Name = "dDensity_dCumUnitsLabel"
        Me.dDensity_dCumUnitsLabel.Size = New System.Drawing.Size(100, 15)
        Me.dDensity_dCumUnitsLabel.TabIndex = 5
        Me.dDensity_dCumUnitsLabel.Text = "deg API / MM stb"
        '
        'OriginalOilDensityUnitsLabel
        '
        Me.OriginalOilDensityUnitsLabel.AutoSize = True
        Me.OriginalOilDensityUnitsLabel.Location = New System.Drawing.Point(251, 25)
        Me.OriginalOilDensityUnitsLabel.Name = "OriginalOilDensityUnitsLabel"
        Me.OriginalOilDensityUnitsLabel.Size = New System.Drawing.Size(48, 15)
        Me.OriginalOilDensityUnitsLabel.TabIndex = 4
        Me.OriginalOilDensityUnitsLabel.Text = "deg API"
        '
        'dDensity_dCumTextBox
        '
        Me.dDensity_dCumTextBox.Location = New System.Drawing.Point(129, 63)
        Me.dDensity_dCumTextBox.Name = "dDensity_dCumTextBox"
        Me.dDensity_dCumTextBox.Size = New System.Drawing.Size(116, 23)
        Me.dDensity_dCumTextBox.TabIndex = 3
        Me.dDensity_dCumTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dDensity_dCumLabel
        '
        Me.dDensity_dCumLabel.AutoSize = True
        Me.dDensity_dCumLabel.Location = New System.Drawing.Point(7, 66)
        Me.dDensity_dCumLabel.MaximumSize = New System.Drawing.Size(107, 0)
        Me.dDensity_dCumLabel.Name = "dDensity_dCumLabel"
        Me.dDensity_dCumLabel.Size = New System.Drawing.Size(105, 30)
        Me.dDensity_dCumLabel.TabIndex = 2
        Me.dDensity_dCumLabel.Text = "Change in density with production"
        '
        'OriginalOilDensityTextBox
        '
        Me.OriginalOilDensityTextBox.Location = New System.Drawing.Point(129, 22)
        Me.OriginalOilDensityTextBox.Name = "OriginalOilDensityTextBox"
        Me.OriginalOilDensityTextBox.Size = New System.Drawing.Size(116, 23)
        Me.OriginalOilDensityTextBox.TabIndex = 1
        Me.OriginalOilDensityTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OriginalOilDensityLabel
        '
        Me.OriginalOilDensityLabel.AutoSize = True
        Me.OriginalOilDensityLabel.Location = New System.Drawing.Point(7, 22)
        Me.OriginalOilDensityLabel.MaximumSize = New System.Drawing.Size(115, 0)
        Me.OriginalOilDensityLabel.Name = "OriginalOilDensityLabel"
        Me.OriginalOilDensityLabel.Size = New System.Drawing.Size(109, 30)
        Me.OriginalOilDensityLabel.TabIndex = 0
        Me.OriginalOilDensityLabel.Text = "Original oil density (cum oil = 0)"
        '
        'wellCountTextBox
        '
        Me.wellCountTextBox.AcceptsReturn = True
        Me.wellCountTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.wellCountTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.wellCountTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.wellCountTextBox.Location = New System.Drawing.Point(137, 425)
        Me.wellCountTextBox.MaxLength = 0
        Me.wellCountTextBox.Name = "wellCountTextBox"
        Me.wellCountTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wellCountTextBox.Size = New System.Drawing.Size(116, 23)
        Me.wellCountTextBox.TabIndex = 44
        Me.wellCountTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.ValueMultiplierTextBox)
        Me.Frame4.Controls.Add(Me.ValueMultiplierLabel)
        Me.Frame4.Controls.Add(Me.reservesMultiplierTextBox)
        Me.Frame4.Controls.Add(Me.ratesMultiplierTextbox)
        Me.Frame4.Controls.Add(Me.ReservesMultiplierLabel)
        Me.Frame4.Controls.Add(Me.RatesMultiplierLabel)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(8, 296)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(489, 108)
        Me.Frame4.TabIndex = 23
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Multipliers to well potentials (not shown in Decline Charts )"
        '
        'ValueMultiplierTextBox
        '
        Me.ValueMultiplierTextBox.AcceptsReturn = True
        Me.ValueMultiplierTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.ValueMultiplierTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ValueMultiplierTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ValueMultiplierTextBox.Location = New System.Drawing.Point(129, 74)
        Me.ValueMultiplierTextBox.MaxLength = 0
        Me.ValueMultiplierTextBox.Name = "ValueMultiplierTextBox"
        Me.ValueMultiplierTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ValueMultiplierTextBox.Size = New System.Drawing.Size(116, 23)
        Me.ValueMultiplierTextBox.TabIndex = 3
        Me.ValueMultiplierTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ValueMultiplierLabel
        '
        Me.ValueMultiplierLabel.AutoSize = True
        Me.ValueMultiplierLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ValueMultiplierLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ValueMultiplierLabel.Location = New System.Drawing.Point(21, 76)
        Me.ValueMultiplierLabel.Name = "ValueMultiplierLabel"
        Me.ValueMultiplierLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ValueMultiplierLabel.Size = New System.Drawing.Size(89, 15)
        Me.ValueMultiplierLabel.TabIndex = 4
        Me.ValueMultiplierLabel.Text = "Value multiplier"
        '
        'reservesMultiplierTextBox
        '
        Me.reservesMultiplierTextBox.AcceptsReturn = True
        Me.reservesMultiplierTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.reservesMultiplierTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.reservesMultiplierTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.reservesMultiplierTextBox.Location = New System.Drawing.Point(129, 48)
        Me.reservesMultiplierTextBox.MaxLength = 0
        Me.reservesMultiplierTextBox.Name = "reservesMultiplierTextBox"
        Me.reservesMultiplierTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.reservesMultiplierTextBox.Size = New System.Drawing.Size(116, 23)
        Me.reservesMultiplierTextBox.TabIndex = 2
        Me.reservesMultiplierTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ratesMultiplierTextbox
        '
        Me.ratesMultiplierTextbox.AcceptsReturn = True
        Me.ratesMultiplierTextbox.BackColor = System.Drawing.SystemColors.Window
        Me.ratesMultiplierTextbox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ratesMultiplierTextbox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ratesMultiplierTextbox.Location = New System.Drawing.Point(129, 22)
        Me.ratesMultiplierTextbox.MaxLength = 0
        Me.ratesMultiplierTextbox.Name = "ratesMultiplierTextbox"
        Me.ratesMultiplierTextbox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ratesMultiplierTextbox.Size = New System.Drawing.Size(116, 23)
        Me.ratesMultiplierTextbox.TabIndex = 1
        Me.ratesMultiplierTextbox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ReservesMultiplierLabel
        '
        Me.ReservesMultiplierLabel.AutoSize = True
        Me.ReservesMultiplierLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ReservesMultiplierLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ReservesMultiplierLabel.Location = New System.Drawing.Point(21, 50)
        Me.ReservesMultiplierLabel.Name = "ReservesMultiplierLabel"
        Me.ReservesMultiplierLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ReservesMultiplierLabel.Size = New System.Drawing.Size(106, 15)
        Me.ReservesMultiplierLabel.TabIndex = 2
        Me.ReservesMultiplierLabel.Text = "Reserves multiplier"
        '
        'RatesMultiplierLabel
        '
        Me.RatesMultiplierLabel.AutoSize = True
        Me.RatesMultiplierLabel.BackColor = System.Drawing.SystemColors.Control
        Me.RatesMultiplierLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RatesMultiplierLabel.Location = New System.Drawing.Point(21, 24)
        Me.RatesMultiplierLabel.Name = "RatesMultiplierLabel"
        Me.RatesMultiplierLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RatesMultiplierLabel.Size = New System.Drawing.Size(89, 15)
        Me.RatesMultiplierLabel.TabIndex = 0
        Me.RatesMultiplierLabel.Text = "Rates multiplier"
        '
        'TableTabPage
        '
        Me.TableTabPage.AutoScroll = True
        Me.TableTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.TableTabPage.Controls.Add(Me.TableTypeGroupBox)
        Me.TableTabPage.Controls.Add(Me.wf1_weight)
        Me.TableTabPage.Controls.Add(Me.Label21)
        Me.TableTabPage.Controls.Add(Me.Label7)
        Me.TableTabPage.Controls.Add(Me.Label38)
        Me.TableTabPage.Location = New System.Drawing.Point(4, 28)
        Me.TableTabPage.Name = "TableTabPage"
        Me.TableTabPage.Size = New System.Drawing.Size(768, 684)
        Me.TableTabPage.TabIndex = 1
        Me.TableTabPage.Text = "Table"
        '
        'TableTypeGroupBox
        '
        Me.TableTypeGroupBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableTypeGroupBox.BackColor = System.Drawing.SystemColors.Control
        Me.TableTypeGroupBox.Controls.Add(Me.FlowLayoutPanel3)
        Me.TableTypeGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TableTypeGroupBox.Location = New System.Drawing.Point(11, 91)
        Me.TableTypeGroupBox.Name = "TableTypeGroupBox"
        Me.TableTypeGroupBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TableTypeGroupBox.Size = New System.Drawing.Size(721, 590)
        Me.TableTypeGroupBox.TabIndex = 18
        Me.TableTypeGroupBox.TabStop = False
        Me.TableTypeGroupBox.Text = "Type of table"
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoScroll = True
        Me.FlowLayoutPanel3.Controls.Add(Me.SpectreTableRadioButton)
        Me.FlowLayoutPanel3.Controls.Add(Me.SpectreTablePanel)
        Me.FlowLayoutPanel3.Controls.Add(Me.AdjustableTableRadioButton)
        Me.FlowLayoutPanel3.Controls.Add(Me.Panel1)
        Me.FlowLayoutPanel3.Controls.Add(Me.AdjustableTablePanel)
        Me.FlowLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel3.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(3, 19)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(715, 568)
        Me.FlowLayoutPanel3.TabIndex = 21
        Me.FlowLayoutPanel3.WrapContents = False
        '
        'SpectreTableRadioButton
        '
        Me.SpectreTableRadioButton.AutoSize = True
        Me.SpectreTableRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me.SpectreTableRadioButton.Checked = True
        Me.SpectreTableRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SpectreTableRadioButton.Location = New System.Drawing.Point(3, 3)
        Me.SpectreTableRadioButton.Name = "SpectreTableRadioButton"
        Me.SpectreTableRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SpectreTableRadioButton.Size = New System.Drawing.Size(162, 19)
        Me.SpectreTableRadioButton.TabIndex = 0
        Me.SpectreTableRadioButton.TabStop = True
        Me.SpectreTableRadioButton.Text = "Spectre or run in database"
        Me.SpectreTableRadioButton.UseVisualStyleBackColor = False
        '
        'SpectreTablePanel
        '
        Me.SpectreTablePanel.Controls.Add(Me.honourTableShutInPeriodsCheckBox)
        Me.SpectreTablePanel.Controls.Add(Me.viewChartButton)
        Me.SpectreTablePanel.Controls.Add(Me.TableLookupGroupBox1)
        Me.SpectreTablePanel.Controls.Add(Me.tableBrowse)
        Me.SpectreTablePanel.Controls.Add(Me.tableJoinFrame)
        Me.SpectreTablePanel.Controls.Add(Me.tableRunNameBox)
        Me.SpectreTablePanel.Controls.Add(Me.Label15)
        Me.SpectreTablePanel.Controls.Add(Me.Label17)
        Me.SpectreTablePanel.Controls.Add(Me.tableEntityNameCombo)
        Me.SpectreTablePanel.Location = New System.Drawing.Point(15, 28)
        Me.SpectreTablePanel.Margin = New System.Windows.Forms.Padding(15, 3, 3, 3)
        Me.SpectreTablePanel.Name = "SpectreTablePanel"
        Me.SpectreTablePanel.Size = New System.Drawing.Size(670, 426)
        Me.SpectreTablePanel.TabIndex = 11
        '
        'honourTableShutInPeriodsCheckBox
        '
        Me.honourTableShutInPeriodsCheckBox.AutoSize = True
        Me.honourTableShutInPeriodsCheckBox.BackColor = System.Drawing.SystemColors.Control
        Me.honourTableShutInPeriodsCheckBox.Checked = True
        Me.honourTableShutInPeriodsCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.honourTableShutInPeriodsCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.honourTableShutInPeriodsCheckBox.Location = New System.Drawing.Point(13, 391)
        Me.honourTableShutInPeriodsCheckBox.Name = "honourTableShutInPeriodsCheckBox"
        Me.honourTableShutInPeriodsCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.honourTableShutInPeriodsCheckBox.Size = New System.Drawing.Size(292, 19)
        Me.honourTableShutInPeriodsCheckBox.TabIndex = 20
    End Sub

End Class
