Partial Class EditNodeForm
    Inherits FUTURES.GUI.EditRunEntityForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        '
        'ReferencePressureTextBox
        '
        Me.ReferencePressureTextBox.TabIndex = 2
        '
        'ReferencePressureLabel
        '
        Me.ReferencePressureLabel.AutoSize = True
        Me.ReferencePressureLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ReferencePressureLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ReferencePressureLabel.Location = New System.Drawing.Point(281, 50)
        Me.ReferencePressureLabel.Name = "ReferencePressureLabel"
        Me.ReferencePressureLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ReferencePressureLabel.Size = New System.Drawing.Size(28, 15)
        Me.ReferencePressureLabel.TabIndex = 3
        Me.ReferencePressureLabel.Text = "psia"
        '
        'ConstraintScalingCheckBox
        '
        Me.ConstraintScalingCheckBox.Location = New System.Drawing.Point(6, 22)
        Me.ConstraintScalingCheckBox.Name = "ConstraintScalingCheckBox"
        Me.ConstraintScalingCheckBox.Size = New System.Drawing.Size(592, 19)
        Me.ConstraintScalingCheckBox.TabIndex = 0
        Me.ConstraintScalingCheckBox.Text = "Scale constraint limits with pipe-end Pressure, i.e. Limit, L(P) = (F · Lref) + [(" &
    "1-F) · Lref/Pref] · P" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " "
        Me.ConstraintScalingCheckBox.UseVisualStyleBackColor = True
        '
        'PressureLimitGroupBox
        '
        Me.PressureLimitGroupBox.Controls.Add(Me.Panel2)
        Me.PressureLimitGroupBox.Controls.Add(Me.Panel1)
        Me.PressureLimitGroupBox.Controls.Add(Me.PressureResidualUnitsLabel)
        Me.PressureLimitGroupBox.Controls.Add(Me.ControllablePressureDropCheckBox)
        Me.PressureLimitGroupBox.Controls.Add(Me.Label34)
        Me.PressureLimitGroupBox.Controls.Add(Me.PressureResidualTextBox)
        Me.PressureLimitGroupBox.Location = New System.Drawing.Point(8, 360)
        Me.PressureLimitGroupBox.Name = "PressureLimitGroupBox"
        Me.PressureLimitGroupBox.Size = New System.Drawing.Size(640, 238)
        Me.PressureLimitGroupBox.TabIndex = 3
        Me.PressureLimitGroupBox.TabStop = False
        Me.PressureLimitGroupBox.Text = "Pressure Constraints"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PipeEndPressureIsMaxRadioButton)
        Me.Panel2.Controls.Add(Me.PipeEndPressureUnitsLabel)
        Me.Panel2.Controls.Add(Me.Label25)
        Me.Panel2.Controls.Add(Me.PipeEndPressureTextBox)
        Me.Panel2.Controls.Add(Me.PipeEndPressureIsEqualityRadioButton)
        Me.Panel2.Controls.Add(Me.Label28)
        Me.Panel2.Controls.Add(Me.PipeEndPressureIsMinRadioButton)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 89)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(634, 70)
        Me.Panel2.TabIndex = 1
        '
        'PipeEndPressureIsMaxRadioButton
        '
        Me.PipeEndPressureIsMaxRadioButton.AutoSize = True
        Me.PipeEndPressureIsMaxRadioButton.Location = New System.Drawing.Point(3, 6)
        Me.PipeEndPressureIsMaxRadioButton.Name = "PipeEndPressureIsMaxRadioButton"
        Me.PipeEndPressureIsMaxRadioButton.Size = New System.Drawing.Size(79, 19)
        Me.PipeEndPressureIsMaxRadioButton.TabIndex = 0
        Me.PipeEndPressureIsMaxRadioButton.Text = "Maximum"
        Me.PipeEndPressureIsMaxRadioButton.UseVisualStyleBackColor = True
        '
        'PipeEndPressureUnitsLabel
        '
        Me.PipeEndPressureUnitsLabel.AutoSize = True
        Me.PipeEndPressureUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.PipeEndPressureUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PipeEndPressureUnitsLabel.Location = New System.Drawing.Point(279, 32)
        Me.PipeEndPressureUnitsLabel.Name = "PipeEndPressureUnitsLabel"
        Me.PipeEndPressureUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PipeEndPressureUnitsLabel.Size = New System.Drawing.Size(28, 15)
        Me.PipeEndPressureUnitsLabel.TabIndex = 5
        Me.PipeEndPressureUnitsLabel.Text = "psia"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(317, 32)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(152, 15)
        Me.Label25.TabIndex = 6
        Me.Label25.Text = "(junction with parent node)"
        '
        'PipeEndPressureTextBox
        '
        Me.PipeEndPressureTextBox.AcceptsReturn = True
        Me.PipeEndPressureTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.PipeEndPressureTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PipeEndPressureTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PipeEndPressureTextBox.Location = New System.Drawing.Point(123, 29)
        Me.PipeEndPressureTextBox.MaxLength = 0
        Me.PipeEndPressureTextBox.Name = "PipeEndPressureTextBox"
        Me.PipeEndPressureTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PipeEndPressureTextBox.Size = New System.Drawing.Size(150, 23)
        Me.PipeEndPressureTextBox.TabIndex = 4
        Me.PipeEndPressureTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PipeEndPressureIsEqualityRadioButton
        '
        Me.PipeEndPressureIsEqualityRadioButton.AutoSize = True
        Me.PipeEndPressureIsEqualityRadioButton.Location = New System.Drawing.Point(106, 6)
        Me.PipeEndPressureIsEqualityRadioButton.Name = "PipeEndPressureIsEqualityRadioButton"
        Me.PipeEndPressureIsEqualityRadioButton.Size = New System.Drawing.Size(59, 19)
        Me.PipeEndPressureIsEqualityRadioButton.TabIndex = 1
        Me.PipeEndPressureIsEqualityRadioButton.Text = "Equals"
        Me.PipeEndPressureIsEqualityRadioButton.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(18, 32)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(102, 15)
        Me.Label28.TabIndex = 3
        Me.Label28.Text = "Pipe-end Pressure"
        '
        'PipeEndPressureIsMinRadioButton
        '
        Me.PipeEndPressureIsMinRadioButton.AutoSize = True
        Me.PipeEndPressureIsMinRadioButton.Location = New System.Drawing.Point(197, 6)
        Me.PipeEndPressureIsMinRadioButton.Name = "PipeEndPressureIsMinRadioButton"
        Me.PipeEndPressureIsMinRadioButton.Size = New System.Drawing.Size(78, 19)
        Me.PipeEndPressureIsMinRadioButton.TabIndex = 2
        Me.PipeEndPressureIsMinRadioButton.Text = "Minimum"
        Me.PipeEndPressureIsMinRadioButton.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ManifoldPressureIsMaxRadioButton)
        Me.Panel1.Controls.Add(Me.ManifoldPressureUnitsLabel)
        Me.Panel1.Controls.Add(Me.ManifoldPressureTextBox)
        Me.Panel1.Controls.Add(Me.ManifoldPressureIsEqualityRadioButton)
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.ManifoldPressureIsMinRadioButton)
        Me.Panel1.Controls.Add(Me.Label31)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(634, 70)
        Me.Panel1.TabIndex = 0
        '
        'ManifoldPressureIsMaxRadioButton
        '
        Me.ManifoldPressureIsMaxRadioButton.AutoSize = True
        Me.ManifoldPressureIsMaxRadioButton.Location = New System.Drawing.Point(3, 5)
        Me.ManifoldPressureIsMaxRadioButton.Name = "ManifoldPressureIsMaxRadioButton"
        Me.ManifoldPressureIsMaxRadioButton.Size = New System.Drawing.Size(79, 19)
        Me.ManifoldPressureIsMaxRadioButton.TabIndex = 0
        Me.ManifoldPressureIsMaxRadioButton.Text = "Maximum"
        Me.ManifoldPressureIsMaxRadioButton.UseVisualStyleBackColor = True
        '
        'ManifoldPressureUnitsLabel
        '
        Me.ManifoldPressureUnitsLabel.AutoSize = True
        Me.ManifoldPressureUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ManifoldPressureUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ManifoldPressureUnitsLabel.Location = New System.Drawing.Point(279, 31)
        Me.ManifoldPressureUnitsLabel.Name = "ManifoldPressureUnitsLabel"
        Me.ManifoldPressureUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ManifoldPressureUnitsLabel.Size = New System.Drawing.Size(28, 15)
        Me.ManifoldPressureUnitsLabel.TabIndex = 5
        Me.ManifoldPressureUnitsLabel.Text = "psia"
        '
        'ManifoldPressureTextBox
        '
        Me.ManifoldPressureTextBox.AcceptsReturn = True
        Me.ManifoldPressureTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.ManifoldPressureTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ManifoldPressureTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ManifoldPressureTextBox.Location = New System.Drawing.Point(123, 28)
        Me.ManifoldPressureTextBox.MaxLength = 0
        Me.ManifoldPressureTextBox.Name = "ManifoldPressureTextBox"
        Me.ManifoldPressureTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ManifoldPressureTextBox.Size = New System.Drawing.Size(150, 23)
        Me.ManifoldPressureTextBox.TabIndex = 4
        Me.ManifoldPressureTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ManifoldPressureIsEqualityRadioButton
        '
        Me.ManifoldPressureIsEqualityRadioButton.AutoSize = True
        Me.ManifoldPressureIsEqualityRadioButton.Location = New System.Drawing.Point(103, 5)
        Me.ManifoldPressureIsEqualityRadioButton.Name = "ManifoldPressureIsEqualityRadioButton"
        Me.ManifoldPressureIsEqualityRadioButton.Size = New System.Drawing.Size(59, 19)
        Me.ManifoldPressureIsEqualityRadioButton.TabIndex = 1
        Me.ManifoldPressureIsEqualityRadioButton.Text = "Equals"
        Me.ManifoldPressureIsEqualityRadioButton.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(317, 31)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(137, 15)
        Me.Label24.TabIndex = 6
        Me.Label24.Text = "(junction of child nodes)"
        '
        'ManifoldPressureIsMinRadioButton
        '
        Me.ManifoldPressureIsMinRadioButton.AutoSize = True
        Me.ManifoldPressureIsMinRadioButton.Location = New System.Drawing.Point(194, 5)
        Me.ManifoldPressureIsMinRadioButton.Name = "ManifoldPressureIsMinRadioButton"
        Me.ManifoldPressureIsMinRadioButton.Size = New System.Drawing.Size(78, 19)
        Me.ManifoldPressureIsMinRadioButton.TabIndex = 2
        Me.ManifoldPressureIsMinRadioButton.Text = "Minimum"
        Me.ManifoldPressureIsMinRadioButton.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(17, 31)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(102, 15)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "Manifold Pressure"
        '
        'PressureResidualUnitsLabel
        '
        Me.PressureResidualUnitsLabel.AutoSize = True
        Me.PressureResidualUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.PressureResidualUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PressureResidualUnitsLabel.Location = New System.Drawing.Point(399, 181)
        Me.PressureResidualUnitsLabel.Name = "PressureResidualUnitsLabel"
        Me.PressureResidualUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PressureResidualUnitsLabel.Size = New System.Drawing.Size(28, 15)
        Me.PressureResidualUnitsLabel.TabIndex = 4
        Me.PressureResidualUnitsLabel.Text = "psia"
        '
        'ControllablePressureDropCheckBox
        '
        Me.ControllablePressureDropCheckBox.Location = New System.Drawing.Point(6, 202)
        Me.ControllablePressureDropCheckBox.Name = "ControllablePressureDropCheckBox"
        Me.ControllablePressureDropCheckBox.Size = New System.Drawing.Size(288, 30)
        Me.ControllablePressureDropCheckBox.TabIndex = 5
        Me.ControllablePressureDropCheckBox.Text = "Controllable pressure drop (choke) at Pipe-End"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(3, 170)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(234, 37)
        Me.Label34.TabIndex = 2
        Me.Label34.Text = "Maximum pressure convergence error"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PressureResidualTextBox
        '
        Me.PressureResidualTextBox.Location = New System.Drawing.Point(243, 178)
        Me.PressureResidualTextBox.Name = "PressureResidualTextBox"
        Me.PressureResidualTextBox.Size = New System.Drawing.Size(150, 23)
        Me.PressureResidualTextBox.TabIndex = 3
        Me.PressureResidualTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PCalcGroupBox
        '
        Me.PCalcGroupBox.Controls.Add(Me.PCalcSelectionFlowLayoutPanel)
        Me.PCalcGroupBox.Location = New System.Drawing.Point(8, 49)
        Me.PCalcGroupBox.Name = "PCalcGroupBox"
        Me.PCalcGroupBox.Size = New System.Drawing.Size(640, 300)
        Me.PCalcGroupBox.TabIndex = 2
        Me.PCalcGroupBox.TabStop = False
        Me.PCalcGroupBox.Text = "Flowrate - Pressure Correlation"
        '
        'PCalcSelectionFlowLayoutPanel
        '
        Me.PCalcSelectionFlowLayoutPanel.AutoScroll = True
        Me.PCalcSelectionFlowLayoutPanel.Controls.Add(Me.PCalcVFPTableOption)
        Me.PCalcSelectionFlowLayoutPanel.Controls.Add(Me.VFPInputGroupBox)
        Me.PCalcSelectionFlowLayoutPanel.Controls.Add(Me.PCalcLinearOption)
        Me.PCalcSelectionFlowLayoutPanel.Controls.Add(Me.PipelineLinearCoefficentsGroupBox)
        Me.PCalcSelectionFlowLayoutPanel.Controls.Add(Me.PCalcHeadTableOption)
        Me.PCalcSelectionFlowLayoutPanel.Controls.Add(Me.LiquidHeadDGV)
        Me.PCalcSelectionFlowLayoutPanel.Controls.Add(Me.PCalcRatioTableOption)
        Me.PCalcSelectionFlowLayoutPanel.Controls.Add(Me.GasCompressionDGV)
        Me.PCalcSelectionFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PCalcSelectionFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.PCalcSelectionFlowLayoutPanel.Location = New System.Drawing.Point(3, 19)
        Me.PCalcSelectionFlowLayoutPanel.Name = "PCalcSelectionFlowLayoutPanel"
        Me.PCalcSelectionFlowLayoutPanel.Size = New System.Drawing.Size(634, 278)
        Me.PCalcSelectionFlowLayoutPanel.TabIndex = 12
        Me.PCalcSelectionFlowLayoutPanel.WrapContents = False
        '
        'PCalcVFPTableOption
        '
        Me.PCalcVFPTableOption.AutoSize = True
        Me.PCalcVFPTableOption.Checked = True
        Me.PCalcVFPTableOption.Location = New System.Drawing.Point(3, 3)
        Me.PCalcVFPTableOption.Name = "PCalcVFPTableOption"
        Me.PCalcVFPTableOption.Size = New System.Drawing.Size(200, 19)
        Me.PCalcVFPTableOption.TabIndex = 0
        Me.PCalcVFPTableOption.TabStop = True
        Me.PCalcVFPTableOption.Text = "Use pressure drop from VFP table"
        Me.PCalcVFPTableOption.UseVisualStyleBackColor = True
        '
        'VFPInputGroupBox
        '
        Me.VFPInputGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.VFPInputGroupBox.Controls.Add(Me.AllowVfpExtrapolationCheckBox)
        Me.VFPInputGroupBox.Controls.Add(Me.viewVLPChartButton)
        Me.VFPInputGroupBox.Controls.Add(Me.PipelineNameLabel)
        Me.VFPInputGroupBox.Controls.Add(Me.Label2)
        Me.VFPInputGroupBox.Controls.Add(Me.tubingNameTextBox)
        Me.VFPInputGroupBox.Controls.Add(Me.tubingNameBrowseButton)
        Me.VFPInputGroupBox.Location = New System.Drawing.Point(23, 28)
        Me.VFPInputGroupBox.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.VFPInputGroupBox.Name = "VFPInputGroupBox"
        Me.VFPInputGroupBox.Size = New System.Drawing.Size(575, 89)
        Me.VFPInputGroupBox.TabIndex = 1
        Me.VFPInputGroupBox.TabStop = False
        Me.VFPInputGroupBox.Text = "VFP Table"
        '
        'AllowVfpExtrapolationCheckBox
        '
        Me.AllowVfpExtrapolationCheckBox.AutoSize = True
        Me.AllowVfpExtrapolationCheckBox.Location = New System.Drawing.Point(6, 64)
        Me.AllowVfpExtrapolationCheckBox.Name = "AllowVfpExtrapolationCheckBox"
        Me.AllowVfpExtrapolationCheckBox.Size = New System.Drawing.Size(321, 19)
        Me.AllowVfpExtrapolationCheckBox.TabIndex = 6
        Me.AllowVfpExtrapolationCheckBox.Text = "Allow extrapolation of VFP Table water and gas fractions"
        Me.AllowVfpExtrapolationCheckBox.UseVisualStyleBackColor = True
        '
        'viewVLPChartButton
        '
        Me.viewVLPChartButton.AutoSize = True
        Me.viewVLPChartButton.Location = New System.Drawing.Point(490, 44)
        Me.viewVLPChartButton.Name = "viewVLPChartButton"
        Me.viewVLPChartButton.Size = New System.Drawing.Size(74, 25)
        Me.viewVLPChartButton.TabIndex = 5
        Me.viewVLPChartButton.Text = "View chart"
        Me.viewVLPChartButton.UseVisualStyleBackColor = True
        '
        'PipelineNameLabel
        '
        Me.PipelineNameLabel.Location = New System.Drawing.Point(6, 15)
        Me.PipelineNameLabel.Name = "PipelineNameLabel"
        Me.PipelineNameLabel.Size = New System.Drawing.Size(100, 22)
        Me.PipelineNameLabel.TabIndex = 0
        Me.PipelineNameLabel.Text = "Pipeline VFP Table"
        Me.PipelineNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic)
        Me.Label2.Location = New System.Drawing.Point(109, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(296, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = " as previously loaded using Main Menu > Import > VFP Table" & Global.Microsoft.VisualBasic.vbCrLf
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
        Me.tubingNameTextBox.Size = New System.Drawing.Size(372, 23)
        Me.tubingNameTextBox.TabIndex = 1
        Me.tubingNameTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tubingNameBrowseButton
        '
        Me.tubingNameBrowseButton.AutoSize = True
        Me.tubingNameBrowseButton.Location = New System.Drawing.Point(490, 13)
        Me.tubingNameBrowseButton.Name = "tubingNameBrowseButton"
        Me.tubingNameBrowseButton.Size = New System.Drawing.Size(74, 25)
        Me.tubingNameBrowseButton.TabIndex = 2
        Me.tubingNameBrowseButton.Text = "Browse..."
        Me.tubingNameBrowseButton.UseVisualStyleBackColor = True
        '
        'PCalcLinearOption
        '
        Me.PCalcLinearOption.AutoSize = True
        Me.PCalcLinearOption.Location = New System.Drawing.Point(3, 123)
        Me.PCalcLinearOption.Name = "PCalcLinearOption"
        Me.PCalcLinearOption.Size = New System.Drawing.Size(140, 19)
        Me.PCalcLinearOption.TabIndex = 2
        Me.PCalcLinearOption.Text = "Use linear coefficients"
        Me.PCalcLinearOption.UseVisualStyleBackColor = True
        '
        'PCalcHeadTableOption
        '
        Me.PCalcHeadTableOption.AutoSize = True
        Me.PCalcHeadTableOption.Location = New System.Drawing.Point(3, 321)
        Me.PCalcHeadTableOption.Name = "PCalcHeadTableOption"
        Me.PCalcHeadTableOption.Size = New System.Drawing.Size(163, 19)
        Me.PCalcHeadTableOption.TabIndex = 4
        Me.PCalcHeadTableOption.Text = "Use table of pressure head"
        Me.PCalcHeadTableOption.UseVisualStyleBackColor = True
        '
        'LiquidHeadDGV
        '
        Me.LiquidHeadDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.LiquidHeadDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.LiquidHeadDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LiquidHeadDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LiqRateColumn, Me.PressureHeadColumn})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.LiquidHeadDGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.LiquidHeadDGV.IsBuiltInContextMenuEnabled = False
        Me.LiquidHeadDGV.Location = New System.Drawing.Point(23, 346)
        Me.LiquidHeadDGV.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.LiquidHeadDGV.Name = "LiquidHeadDGV"
        Me.LiquidHeadDGV.Size = New System.Drawing.Size(347, 150)
        Me.LiquidHeadDGV.TabIndex = 5
        '
        'LiqRateColumn
        '
        Me.LiqRateColumn.HeaderText = "Liquid Rate"
        Me.LiqRateColumn.Name = "LiqRateColumn"
        Me.LiqRateColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PressureHeadColumn
        '
        Me.PressureHeadColumn.HeaderText = "Pressure Head"
        Me.PressureHeadColumn.Name = "PressureHeadColumn"
        Me.PressureHeadColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PCalcRatioTableOption
        '
        Me.PCalcRatioTableOption.AutoSize = True
        Me.PCalcRatioTableOption.Location = New System.Drawing.Point(3, 502)
        Me.PCalcRatioTableOption.Name = "PCalcRatioTableOption"
        Me.PCalcRatioTableOption.Size = New System.Drawing.Size(190, 19)
        Me.PCalcRatioTableOption.TabIndex = 6
        Me.PCalcRatioTableOption.Text = "Use table of compression ratios"
        Me.PCalcRatioTableOption.UseVisualStyleBackColor = True
        '
        'GasCompressionDGV
        '
        Me.GasCompressionDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GasCompressionDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.GasCompressionDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GasCompressionDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GasRateColumn, Me.CompressionRatioColumn})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GasCompressionDGV.DefaultCellStyle = DataGridViewCellStyle4
        Me.GasCompressionDGV.IsBuiltInContextMenuEnabled = False
        Me.GasCompressionDGV.Location = New System.Drawing.Point(23, 527)
        Me.GasCompressionDGV.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.GasCompressionDGV.Name = "GasCompressionDGV"
        Me.GasCompressionDGV.Size = New System.Drawing.Size(347, 150)
        Me.GasCompressionDGV.TabIndex = 7
        '
        'GasRateColumn
        '
        Me.GasRateColumn.HeaderText = "Gas Rate"
        Me.GasRateColumn.Name = "GasRateColumn"
        Me.GasRateColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CompressionRatioColumn
        '
        Me.CompressionRatioColumn.HeaderText = "Compression Ratio"
        Me.CompressionRatioColumn.Name = "CompressionRatioColumn"
        Me.CompressionRatioColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'FprDataCheckBox
        '
        Me.FprDataCheckBox.AutoSize = True
        Me.FprDataCheckBox.Location = New System.Drawing.Point(8, 26)
        Me.FprDataCheckBox.Name = "FprDataCheckBox"
        Me.FprDataCheckBox.Size = New System.Drawing.Size(237, 19)
        Me.FprDataCheckBox.TabIndex = 1
        Me.FprDataCheckBox.Text = "Report Flow-Pressure Relationship (FPR)"
        Me.FprDataCheckBox.UseVisualStyleBackColor = True
        '
        'CalculatePressuresCheckBox
        '
        Me.CalculatePressuresCheckBox.Location = New System.Drawing.Point(8, 3)
        Me.CalculatePressuresCheckBox.Name = "CalculatePressuresCheckBox"
        Me.CalculatePressuresCheckBox.Size = New System.Drawing.Size(146, 17)
        Me.CalculatePressuresCheckBox.TabIndex = 0
        Me.CalculatePressuresCheckBox.Text = "Calculate Pressures"
        Me.CalculatePressuresCheckBox.UseVisualStyleBackColor = True
        '
        'SplitTabPage
        '
        Me.SplitTabPage.AutoScroll = True
        Me.SplitTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.SplitTabPage.Controls.Add(Me.CarryThroughGroupBox)
        Me.SplitTabPage.Location = New System.Drawing.Point(4, 24)
        Me.SplitTabPage.Name = "SplitTabPage"
        Me.SplitTabPage.Size = New System.Drawing.Size(192, 72)
        Me.SplitTabPage.TabIndex = 2
        Me.SplitTabPage.Text = "Split"
        '
        'CarryThroughGroupBox
        '
        Me.CarryThroughGroupBox.AutoSize = True
        Me.CarryThroughGroupBox.Controls.Add(Me.UdfCarryThroughTextBox)
        Me.CarryThroughGroupBox.Controls.Add(Me.UdfFractionLabel)
        Me.CarryThroughGroupBox.Controls.Add(Me.SingleVariableFractionRadioButton)
        Me.CarryThroughGroupBox.Controls.Add(Me.VariableFractionsRadioButton)
        Me.CarryThroughGroupBox.Controls.Add(Me.FixedFractionsRadioButton)
        Me.CarryThroughGroupBox.Controls.Add(Me.FractionNotesLabel)
        Me.CarryThroughGroupBox.Controls.Add(Me.OilCarryThroughTextBox)
        Me.CarryThroughGroupBox.Controls.Add(Me.GasCarryThroughTextBox)
        Me.CarryThroughGroupBox.Controls.Add(Me.OilFractionLabel)
        Me.CarryThroughGroupBox.Controls.Add(Me.WaterFractionLabel)
        Me.CarryThroughGroupBox.Controls.Add(Me.WaterCarryThroughTextBox)
        Me.CarryThroughGroupBox.Controls.Add(Me.GasFractionLabel)
        Me.CarryThroughGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.CarryThroughGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.CarryThroughGroupBox.Name = "CarryThroughGroupBox"
        Me.CarryThroughGroupBox.Size = New System.Drawing.Size(175, 209)
        Me.CarryThroughGroupBox.TabIndex = 0
        Me.CarryThroughGroupBox.TabStop = False
        Me.CarryThroughGroupBox.Text = "Fraction Diverted to Step-Parent Node"
        '
        'UdfCarryThroughTextBox
        '
        Me.UdfCarryThroughTextBox.AcceptsReturn = True
        Me.UdfCarryThroughTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UdfCarryThroughTextBox.Location = New System.Drawing.Point(183, 164)
        Me.UdfCarryThroughTextBox.MaxLength = 0
        Me.UdfCarryThroughTextBox.Name = "UdfCarryThroughTextBox"
        Me.UdfCarryThroughTextBox.Size = New System.Drawing.Size(136, 23)
        Me.UdfCarryThroughTextBox.TabIndex = 10
        Me.UdfCarryThroughTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UdfFractionLabel
        '
        Me.UdfFractionLabel.AutoSize = True
        Me.UdfFractionLabel.Location = New System.Drawing.Point(6, 167)
        Me.UdfFractionLabel.Name = "UdfFractionLabel"
        Me.UdfFractionLabel.Size = New System.Drawing.Size(150, 15)
        Me.UdfFractionLabel.TabIndex = 9
        Me.UdfFractionLabel.Text = "User-defined Fluid Fraction"
        '
        'SingleVariableFractionRadioButton
        '
        Me.SingleVariableFractionRadioButton.AutoSize = True
        Me.SingleVariableFractionRadioButton.Location = New System.Drawing.Point(363, 21)
        Me.SingleVariableFractionRadioButton.Name = "SingleVariableFractionRadioButton"
        Me.SingleVariableFractionRadioButton.Size = New System.Drawing.Size(248, 34)
        Me.SingleVariableFractionRadioButton.TabIndex = 2
        Me.SingleVariableFractionRadioButton.Text = "Single variable fraction" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(same for oil, gas, water) APPROXIMATELY"
        Me.SingleVariableFractionRadioButton.UseVisualStyleBackColor = True
        '
        'VariableFractionsRadioButton
        '
        Me.VariableFractionsRadioButton.AutoSize = True
        Me.VariableFractionsRadioButton.Location = New System.Drawing.Point(138, 21)
        Me.VariableFractionsRadioButton.Name = "VariableFractionsRadioButton"
        Me.VariableFractionsRadioButton.Size = New System.Drawing.Size(205, 34)
        Me.VariableFractionsRadioButton.TabIndex = 1
        Me.VariableFractionsRadioButton.Text = "Variable fractions determined by" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "network solver using values below"
        Me.VariableFractionsRadioButton.UseVisualStyleBackColor = True
        '
        'FixedFractionsRadioButton
        '
        Me.FixedFractionsRadioButton.AutoSize = True
        Me.FixedFractionsRadioButton.Checked = True
        Me.FixedFractionsRadioButton.Location = New System.Drawing.Point(6, 21)
        Me.FixedFractionsRadioButton.Name = "FixedFractionsRadioButton"
        Me.FixedFractionsRadioButton.Size = New System.Drawing.Size(121, 34)
        Me.FixedFractionsRadioButton.TabIndex = 0
        Me.FixedFractionsRadioButton.TabStop = True
        Me.FixedFractionsRadioButton.Text = "Fixed fractions" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "as specified below"
        Me.FixedFractionsRadioButton.UseVisualStyleBackColor = True
        '
        'FractionNotesLabel
        '
        Me.FractionNotesLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.FractionNotesLabel.Location = New System.Drawing.Point(384, 86)
        Me.FractionNotesLabel.Name = "FractionNotesLabel"
        Me.FractionNotesLabel.Size = New System.Drawing.Size(248, 62)
        Me.FractionNotesLabel.TabIndex = 11
        Me.FractionNotesLabel.Text = "Specify values between zero and one" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(e.g. Set 'Total Gas " &
    "Fraction' = 1 if the gas is separated and sent to the Step-Parent Node"
        '
        'OilCarryThroughTextBox
        '
        Me.OilCarryThroughTextBox.AcceptsReturn = True
        Me.OilCarryThroughTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.OilCarryThroughTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.OilCarryThroughTextBox.Location = New System.Drawing.Point(183, 77)
        Me.OilCarryThroughTextBox.MaxLength = 0
        Me.OilCarryThroughTextBox.Name = "OilCarryThroughTextBox"
        Me.OilCarryThroughTextBox.Size = New System.Drawing.Size(136, 23)
        Me.OilCarryThroughTextBox.TabIndex = 4
        Me.OilCarryThroughTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GasCarryThroughTextBox
        '
        Me.GasCarryThroughTextBox.AcceptsReturn = True
        Me.GasCarryThroughTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GasCarryThroughTextBox.Location = New System.Drawing.Point(183, 125)
        Me.GasCarryThroughTextBox.MaxLength = 0
        Me.GasCarryThroughTextBox.Name = "GasCarryThroughTextBox"
        Me.GasCarryThroughTextBox.Size = New System.Drawing.Size(136, 23)
        Me.GasCarryThroughTextBox.TabIndex = 8
        Me.GasCarryThroughTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OilFractionLabel
        '
        Me.OilFractionLabel.AutoSize = True
        Me.OilFractionLabel.Location = New System.Drawing.Point(6, 80)
        Me.OilFractionLabel.Name = "OilFractionLabel"
        Me.OilFractionLabel.Size = New System.Drawing.Size(68, 15)
        Me.OilFractionLabel.TabIndex = 3
        Me.OilFractionLabel.Text = "Oil Fraction"
        '
        'WaterFractionLabel
        '
        Me.WaterFractionLabel.AutoSize = True
        Me.WaterFractionLabel.Location = New System.Drawing.Point(6, 104)
        Me.WaterFractionLabel.Name = "WaterFractionLabel"
        Me.WaterFractionLabel.Size = New System.Drawing.Size(84, 15)
        Me.WaterFractionLabel.TabIndex = 5
        Me.WaterFractionLabel.Text = "Water Fraction"
        '
        'WaterCarryThroughTextBox
        '
        Me.WaterCarryThroughTextBox.AcceptsReturn = True
        Me.WaterCarryThroughTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.WaterCarryThroughTextBox.Location = New System.Drawing.Point(183, 101)
        Me.WaterCarryThroughTextBox.MaxLength = 0
        Me.WaterCarryThroughTextBox.Name = "WaterCarryThroughTextBox"
        Me.WaterCarryThroughTextBox.Size = New System.Drawing.Size(136, 23)
        Me.WaterCarryThroughTextBox.TabIndex = 6
        Me.WaterCarryThroughTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GasFractionLabel
        '
        Me.GasFractionLabel.AutoSize = True
        Me.GasFractionLabel.Location = New System.Drawing.Point(6, 128)
        Me.GasFractionLabel.Name = "GasFractionLabel"
        Me.GasFractionLabel.Size = New System.Drawing.Size(101, 15)
        Me.GasFractionLabel.TabIndex = 7
        Me.GasFractionLabel.Text = "Total Gas Fraction"
        '
        'ConversionTabPage
        '
        Me.ConversionTabPage.AutoScroll = True
        Me.ConversionTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.ConversionTabPage.Controls.Add(Me.GHGEmissionValuesPanel)
        Me.ConversionTabPage.Controls.Add(Me.SpecifyGHGValuesRadioButton)
        Me.ConversionTabPage.Controls.Add(Me.CalculateGHGFromCompositionRadioButton)
        Me.ConversionTabPage.Controls.Add(Me.GHGSourceCheckBox)
        Me.ConversionTabPage.Controls.Add(Me.LiftGasMethodGroupBox)
        Me.ConversionTabPage.Controls.Add(Me.LiftGasSupplyCheckBox)
        Me.ConversionTabPage.Controls.Add(Me.ConversionCheckBox)
        Me.ConversionTabPage.Controls.Add(Me.lblMassBalanceField)
        Me.ConversionTabPage.Controls.Add(Me.lablMassBalancePrmpt)
        Me.ConversionTabPage.Controls.Add(Me.gridConversionFactors)
        Me.ConversionTabPage.Location = New System.Drawing.Point(4, 24)
        Me.ConversionTabPage.Name = "ConversionTabPage"
        Me.ConversionTabPage.Size = New System.Drawing.Size(192, 72)
        Me.ConversionTabPage.TabIndex = 3
        Me.ConversionTabPage.Text = "Fluid Conversion"
        '
        'GHGEmissionValuesPanel
        '
        Me.GHGEmissionValuesPanel.Controls.Add(Me.GHGfromGasTextBox)
        Me.GHGEmissionValuesPanel.Controls.Add(Me.GHGfromOilUnitLabel)
        Me.GHGEmissionValuesPanel.Controls.Add(Me.Label54)
        Me.GHGEmissionValuesPanel.Controls.Add(Me.GHGfromOilTextBox)
        Me.GHGEmissionValuesPanel.Controls.Add(Me.Label52)
        Me.GHGEmissionValuesPanel.Controls.Add(Me.GHGfromGasUnitLabel)
        Me.GHGEmissionValuesPanel.Location = New System.Drawing.Point(91, 510)
        Me.GHGEmissionValuesPanel.Name = "GHGEmissionValuesPanel"
        Me.GHGEmissionValuesPanel.Size = New System.Drawing.Size(369, 63)
        Me.GHGEmissionValuesPanel.TabIndex = 56
        '
        'GHGfromGasTextBox
        '
        Me.GHGfromGasTextBox.AcceptsReturn = True
        Me.GHGfromGasTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.GHGfromGasTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GHGfromGasTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GHGfromGasTextBox.Location = New System.Drawing.Point(99, 3)
        Me.GHGfromGasTextBox.MaxLength = 0
        Me.GHGfromGasTextBox.Name = "GHGfromGasTextBox"
        Me.GHGfromGasTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GHGfromGasTextBox.Size = New System.Drawing.Size(76, 23)
        Me.GHGfromGasTextBox.TabIndex = 32
        Me.GHGfromGasTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GHGfromOilUnitLabel
        '
        Me.GHGfromOilUnitLabel.AutoSize = True
        Me.GHGfromOilUnitLabel.BackColor = System.Drawing.SystemColors.Control
        Me.GHGfromOilUnitLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GHGfromOilUnitLabel.Location = New System.Drawing.Point(181, 35)
        Me.GHGfromOilUnitLabel.Name = "GHGfromOilUnitLabel"
        Me.GHGfromOilUnitLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GHGfromOilUnitLabel.Size = New System.Drawing.Size(147, 15)
        Me.GHGfromOilUnitLabel.TabIndex = 33
        Me.GHGfromOilUnitLabel.Text = "tonne CO₂ equivalent / stb"
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(7, 6)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(86, 15)
        Me.Label54.TabIndex = 31
        Me.Label54.Text = "from Gas"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GHGfromOilTextBox
        '
        Me.GHGfromOilTextBox.AcceptsReturn = True
        Me.GHGfromOilTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.GHGfromOilTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GHGfromOilTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GHGfromOilTextBox.Location = New System.Drawing.Point(99, 32)
        Me.GHGfromOilTextBox.MaxLength = 0
        Me.GHGfromOilTextBox.Name = "GHGfromOilTextBox"
        Me.GHGfromOilTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GHGfromOilTextBox.Size = New System.Drawing.Size(76, 23)
        Me.GHGfromOilTextBox.TabIndex = 35
        Me.GHGfromOilTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(7, 35)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(86, 15)
        Me.Label52.TabIndex = 34
        Me.Label52.Text = "from Oil"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GHGfromGasUnitLabel
        '
        Me.GHGfromGasUnitLabel.AutoSize = True
        Me.GHGfromGasUnitLabel.BackColor = System.Drawing.SystemColors.Control
        Me.GHGfromGasUnitLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GHGfromGasUnitLabel.Location = New System.Drawing.Point(181, 6)
        Me.GHGfromGasUnitLabel.Name = "GHGfromGasUnitLabel"
        Me.GHGfromGasUnitLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GHGfromGasUnitLabel.Size = New System.Drawing.Size(152, 15)
        Me.GHGfromGasUnitLabel.TabIndex = 36
        Me.GHGfromGasUnitLabel.Text = "tonne CO₂ equivalent / kscf"
        '
        'SpecifyGHGValuesRadioButton
        '
        Me.SpecifyGHGValuesRadioButton.AutoSize = True
        Me.SpecifyGHGValuesRadioButton.Location = New System.Drawing.Point(45, 485)
        Me.SpecifyGHGValuesRadioButton.Name = "SpecifyGHGValuesRadioButton"
        Me.SpecifyGHGValuesRadioButton.Size = New System.Drawing.Size(149, 19)
        Me.SpecifyGHGValuesRadioButton.TabIndex = 54
        Me.SpecifyGHGValuesRadioButton.TabStop = True
        Me.SpecifyGHGValuesRadioButton.Text = "Specify emission values"
        Me.SpecifyGHGValuesRadioButton.UseVisualStyleBackColor = True
        '
        'CalculateGHGFromCompositionRadioButton
        '
        Me.CalculateGHGFromCompositionRadioButton.AutoSize = True
        Me.CalculateGHGFromCompositionRadioButton.Location = New System.Drawing.Point(45, 460)
        Me.CalculateGHGFromCompositionRadioButton.Name = "CalculateGHGFromCompositionRadioButton"
        Me.CalculateGHGFromCompositionRadioButton.Size = New System.Drawing.Size(223, 19)
        Me.CalculateGHGFromCompositionRadioButton.TabIndex = 53
        Me.CalculateGHGFromCompositionRadioButton.TabStop = True
        Me.CalculateGHGFromCompositionRadioButton.Text = "Calculate emission from composition"
        Me.CalculateGHGFromCompositionRadioButton.UseVisualStyleBackColor = True
        '
        'GHGSourceCheckBox
        '
        Me.GHGSourceCheckBox.AutoSize = True
        Me.GHGSourceCheckBox.Location = New System.Drawing.Point(17, 435)
        Me.GHGSourceCheckBox.Name = "GHGSourceCheckBox"
        Me.GHGSourceCheckBox.Size = New System.Drawing.Size(175, 19)
        Me.GHGSourceCheckBox.TabIndex = 30
        Me.GHGSourceCheckBox.Text = "Source of Greenhouse Gases"
        Me.GHGSourceCheckBox.UseVisualStyleBackColor = True
        '
        'LiftGasMethodGroupBox
        '
        Me.LiftGasMethodGroupBox.Controls.Add(Me.LiftGasFromWellsRadioButton)
        Me.LiftGasMethodGroupBox.Controls.Add(Me.LiftGasCompressorRadioButton)
        Me.LiftGasMethodGroupBox.Location = New System.Drawing.Point(39, 306)
        Me.LiftGasMethodGroupBox.Name = "LiftGasMethodGroupBox"
        Me.LiftGasMethodGroupBox.Size = New System.Drawing.Size(407, 81)
        Me.LiftGasMethodGroupBox.TabIndex = 20
        Me.LiftGasMethodGroupBox.TabStop = False
        Me.LiftGasMethodGroupBox.Text = "Type of Lift-gas Source"
        '
        'LiftGasFromWellsRadioButton
        '
        Me.LiftGasFromWellsRadioButton.Location = New System.Drawing.Point(6, 47)
        Me.LiftGasFromWellsRadioButton.Name = "LiftGasFromWellsRadioButton"
        Me.LiftGasFromWellsRadioButton.Size = New System.Drawing.Size(385, 19)
        Me.LiftGasFromWellsRadioButton.TabIndex = 1
        Me.LiftGasFromWellsRadioButton.TabStop = True
        Me.LiftGasFromWellsRadioButton.Text = "High-pressure gas wells (this Node's Parent distributes lift-gas)"
        Me.LiftGasFromWellsRadioButton.UseVisualStyleBackColor = True
        '
        'LiftGasCompressorRadioButton
        '
        Me.LiftGasCompressorRadioButton.Location = New System.Drawing.Point(6, 22)
        Me.LiftGasCompressorRadioButton.Name = "LiftGasCompressorRadioButton"
        Me.LiftGasCompressorRadioButton.Size = New System.Drawing.Size(279, 19)
        Me.LiftGasCompressorRadioButton.TabIndex = 0
        Me.LiftGasCompressorRadioButton.TabStop = True
        Me.LiftGasCompressorRadioButton.Text = "Compressor (this Node distributes lift-gas)"
        Me.LiftGasCompressorRadioButton.UseVisualStyleBackColor = True
        '
        'LiftGasSupplyCheckBox
        '
        Me.LiftGasSupplyCheckBox.AutoSize = True
        Me.LiftGasSupplyCheckBox.Location = New System.Drawing.Point(17, 281)
        Me.LiftGasSupplyCheckBox.Name = "LiftGasSupplyCheckBox"
        Me.LiftGasSupplyCheckBox.Size = New System.Drawing.Size(254, 19)
        Me.LiftGasSupplyCheckBox.TabIndex = 12
        Me.LiftGasSupplyCheckBox.Text = "Source of Lift-gas (removed from TotalGas)"
        Me.LiftGasSupplyCheckBox.UseVisualStyleBackColor = True
        '
        'ConversionCheckBox
        '
        Me.ConversionCheckBox.AutoSize = True
        Me.ConversionCheckBox.Location = New System.Drawing.Point(19, 19)
        Me.ConversionCheckBox.Name = "ConversionCheckBox"
        Me.ConversionCheckBox.Size = New System.Drawing.Size(427, 19)
        Me.ConversionCheckBox.TabIndex = 0
        Me.ConversionCheckBox.Text = "Apply fluid conversion (e.g. chilling wet gas to give dry gas and condensate)"
        Me.ConversionCheckBox.UseVisualStyleBackColor = True
        '
        'lblMassBalanceField
        '
        Me.lblMassBalanceField.AutoSize = True
        Me.lblMassBalanceField.Location = New System.Drawing.Point(402, 41)
        Me.lblMassBalanceField.Name = "lblMassBalanceField"
        Me.lblMassBalanceField.Size = New System.Drawing.Size(78, 15)
    End Sub

End Class
