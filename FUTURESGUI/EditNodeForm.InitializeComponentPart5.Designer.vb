Partial Class EditNodeForm
    Inherits EditRunEntityForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditNodeForm))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblMassBalanceField.TabIndex = 2
        Me.lblMassBalanceField.Text = "Mass balance"
        Me.lablMassBalancePrmpt.AutoSize = True
        Me.lablMassBalancePrmpt.Location = New System.Drawing.Point(61, 41)
        Me.lablMassBalancePrmpt.Name = "lablMassBalancePrmpt"
        Me.lablMassBalancePrmpt.Size = New System.Drawing.Size(334, 15)
        Me.lablMassBalancePrmpt.TabIndex = 1
        Me.lablMassBalancePrmpt.Text = "For Gas: Approximate (Mass of output) / (Mass of gas input) ="
        Me.gridConversionFactors.AllowUserToAddRows = False
        Me.gridConversionFactors.AllowUserToDeleteRows = False
        Me.gridConversionFactors.AllowUserToResizeRows = False
        Me.gridConversionFactors.BackgroundColor = System.Drawing.SystemColors.Control
        Me.gridConversionFactors.ColumnHeadersHeight = 40
        Me.gridConversionFactors.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colGas, Me.colOil, Me.Water, Me.colUdf})
        Me.gridConversionFactors.IsBuiltInContextMenuEnabled = False
        Me.gridConversionFactors.Location = New System.Drawing.Point(61, 59)
        Me.gridConversionFactors.Name = "gridConversionFactors"
        Me.gridConversionFactors.RowHeadersWidth = 120
        Me.gridConversionFactors.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.gridConversionFactors.Size = New System.Drawing.Size(385, 191)
        Me.gridConversionFactors.TabIndex = 3
        DataGridViewCellStyle1.NullValue = Nothing
        Me.colGas.DefaultCellStyle = DataGridViewCellStyle1
        Me.colGas.FillWeight = 142.132!
        Me.colGas.HeaderText = "To gas"
        Me.colGas.MaxInputLength = 30
        Me.colGas.Name = "colGas"
        Me.colGas.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colGas.Width = 65
        DataGridViewCellStyle2.NullValue = Nothing
        Me.colOil.DefaultCellStyle = DataGridViewCellStyle2
        Me.colOil.FillWeight = 85.95602!
        Me.colOil.HeaderText = "To oil"
        Me.colOil.MaxInputLength = 30
        Me.colOil.Name = "colOil"
        Me.colOil.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colOil.Width = 65
        DataGridViewCellStyle3.NullValue = Nothing
        Me.Water.DefaultCellStyle = DataGridViewCellStyle3
        Me.Water.FillWeight = 85.95602!
        Me.Water.HeaderText = "To water"
        Me.Water.MaxInputLength = 30
        Me.Water.Name = "Water"
        Me.Water.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Water.Width = 65
        Me.colUdf.FillWeight = 85.95602!
        Me.colUdf.HeaderText = "To Udf"
        Me.colUdf.MaxInputLength = 30
        Me.colUdf.Name = "colUdf"
        Me.colUdf.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colUdf.Width = 65
        '
        'SalesTabPage
        '
        Me.SalesTabPage.AutoScroll = True
        Me.SalesTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.SalesTabPage.Controls.Add(Me.SalesObjectiveGroupBox)
        Me.SalesTabPage.Controls.Add(Me.SalesAllocationMethodGroupBox)
        Me.SalesTabPage.Location = New System.Drawing.Point(4, 24)
        Me.SalesTabPage.Name = "SalesTabPage"
        Me.SalesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SalesTabPage.Size = New System.Drawing.Size(192, 72)
        Me.SalesTabPage.TabIndex = 8
        Me.SalesTabPage.Text = "Sales Point"
        '
        'SalesObjectiveGroupBox
        '
        Me.SalesObjectiveGroupBox.Controls.Add(Me.salesGhgCostUnitsLabel)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.salesPowerCostUnitsLabel)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.salesUDFValueUnitLabel)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.salesGasValueUnitLabel)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.salesWaterValueUnitLabel)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.salesOilValueUnitLabel)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.salesPowerCostTextBox)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.salesUDFValueTextBox)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.salesOilValueTextBox)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.salesWaterValueTextBox)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.salesGasValueTextBox)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.salesGHGCostTextBox)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.Label50)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.Label49)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.Label48)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.Label47)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.Label46)
        Me.SalesObjectiveGroupBox.Controls.Add(Me._Label45_0)
        Me.SalesObjectiveGroupBox.Controls.Add(Me.Labl4)
        Me.SalesObjectiveGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.SalesObjectiveGroupBox.Location = New System.Drawing.Point(3, 138)
        Me.SalesObjectiveGroupBox.Name = "SalesObjectiveGroupBox"
        Me.SalesObjectiveGroupBox.Size = New System.Drawing.Size(169, 313)
        Me.SalesObjectiveGroupBox.TabIndex = 23
        Me.SalesObjectiveGroupBox.TabStop = False
        Me.SalesObjectiveGroupBox.Text = "Objective Functions"
        '
        'salesGhgCostUnitsLabel
        '
        Me.salesGhgCostUnitsLabel.AutoSize = True
        Me.salesGhgCostUnitsLabel.Location = New System.Drawing.Point(260, 184)
        Me.salesGhgCostUnitsLabel.Name = "salesGhgCostUnitsLabel"
        Me.salesGhgCostUnitsLabel.Size = New System.Drawing.Size(170, 15)
        Me.salesGhgCostUnitsLabel.TabIndex = 33
        Me.salesGhgCostUnitsLabel.Text = "per metric ton CO2 equivalenrt"
        '
        'salesPowerCostUnitsLabel
        '
        Me.salesPowerCostUnitsLabel.AutoSize = True
        Me.salesPowerCostUnitsLabel.Location = New System.Drawing.Point(260, 155)
        Me.salesPowerCostUnitsLabel.Name = "salesPowerCostUnitsLabel"
        Me.salesPowerCostUnitsLabel.Size = New System.Drawing.Size(44, 15)
        Me.salesPowerCostUnitsLabel.TabIndex = 32
        Me.salesPowerCostUnitsLabel.Text = "per kW"
        '
        'salesUDFValueUnitLabel
        '
        Me.salesUDFValueUnitLabel.AutoSize = True
        Me.salesUDFValueUnitLabel.Location = New System.Drawing.Point(260, 112)
        Me.salesUDFValueUnitLabel.Name = "salesUDFValueUnitLabel"
        Me.salesUDFValueUnitLabel.Size = New System.Drawing.Size(47, 15)
        Me.salesUDFValueUnitLabel.TabIndex = 31
        Me.salesUDFValueUnitLabel.Text = "Label57"
        '
        'salesGasValueUnitLabel
        '
        Me.salesGasValueUnitLabel.AutoSize = True
        Me.salesGasValueUnitLabel.Location = New System.Drawing.Point(260, 83)
        Me.salesGasValueUnitLabel.Name = "salesGasValueUnitLabel"
        Me.salesGasValueUnitLabel.Size = New System.Drawing.Size(48, 15)
        Me.salesGasValueUnitLabel.TabIndex = 30
        Me.salesGasValueUnitLabel.Text = "per kscf"
        '
        'salesWaterValueUnitLabel
        '
        Me.salesWaterValueUnitLabel.AutoSize = True
        Me.salesWaterValueUnitLabel.Location = New System.Drawing.Point(260, 54)
        Me.salesWaterValueUnitLabel.Name = "salesWaterValueUnitLabel"
        Me.salesWaterValueUnitLabel.Size = New System.Drawing.Size(43, 15)
        Me.salesWaterValueUnitLabel.TabIndex = 29
        Me.salesWaterValueUnitLabel.Text = "per stb"
        '
        'salesOilValueUnitLabel
        '
        Me.salesOilValueUnitLabel.AutoSize = True
        Me.salesOilValueUnitLabel.Location = New System.Drawing.Point(260, 25)
        Me.salesOilValueUnitLabel.Name = "salesOilValueUnitLabel"
        Me.salesOilValueUnitLabel.Size = New System.Drawing.Size(43, 15)
        Me.salesOilValueUnitLabel.TabIndex = 28
        Me.salesOilValueUnitLabel.Text = "per stb"
        '
        'salesPowerCostTextBox
        '
        Me.salesPowerCostTextBox.AcceptsReturn = True
        Me.salesPowerCostTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.salesPowerCostTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.salesPowerCostTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.salesPowerCostTextBox.Location = New System.Drawing.Point(162, 152)
        Me.salesPowerCostTextBox.MaxLength = 0
        Me.salesPowerCostTextBox.Name = "salesPowerCostTextBox"
        Me.salesPowerCostTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.salesPowerCostTextBox.Size = New System.Drawing.Size(92, 23)
        Me.salesPowerCostTextBox.TabIndex = 23
        Me.salesPowerCostTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'salesUDFValueTextBox
        '
        Me.salesUDFValueTextBox.AcceptsReturn = True
        Me.salesUDFValueTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.salesUDFValueTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.salesUDFValueTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.salesUDFValueTextBox.Location = New System.Drawing.Point(162, 109)
        Me.salesUDFValueTextBox.MaxLength = 0
        Me.salesUDFValueTextBox.Name = "salesUDFValueTextBox"
        Me.salesUDFValueTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.salesUDFValueTextBox.Size = New System.Drawing.Size(92, 23)
        Me.salesUDFValueTextBox.TabIndex = 21
        Me.salesUDFValueTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'salesOilValueTextBox
        '
        Me.salesOilValueTextBox.AcceptsReturn = True
        Me.salesOilValueTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.salesOilValueTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.salesOilValueTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.salesOilValueTextBox.Location = New System.Drawing.Point(162, 22)
        Me.salesOilValueTextBox.MaxLength = 0
        Me.salesOilValueTextBox.Name = "salesOilValueTextBox"
        Me.salesOilValueTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.salesOilValueTextBox.Size = New System.Drawing.Size(92, 23)
        Me.salesOilValueTextBox.TabIndex = 15
        Me.salesOilValueTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'salesWaterValueTextBox
        '
        Me.salesWaterValueTextBox.AcceptsReturn = True
        Me.salesWaterValueTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.salesWaterValueTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.salesWaterValueTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.salesWaterValueTextBox.Location = New System.Drawing.Point(162, 51)
        Me.salesWaterValueTextBox.MaxLength = 0
        Me.salesWaterValueTextBox.Name = "salesWaterValueTextBox"
        Me.salesWaterValueTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.salesWaterValueTextBox.Size = New System.Drawing.Size(92, 23)
        Me.salesWaterValueTextBox.TabIndex = 17
        Me.salesWaterValueTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'salesGasValueTextBox
        '
        Me.salesGasValueTextBox.AcceptsReturn = True
        Me.salesGasValueTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.salesGasValueTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.salesGasValueTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.salesGasValueTextBox.Location = New System.Drawing.Point(162, 80)
        Me.salesGasValueTextBox.MaxLength = 0
        Me.salesGasValueTextBox.Name = "salesGasValueTextBox"
        Me.salesGasValueTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.salesGasValueTextBox.Size = New System.Drawing.Size(92, 23)
        Me.salesGasValueTextBox.TabIndex = 19
        Me.salesGasValueTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'salesGHGCostTextBox
        '
        Me.salesGHGCostTextBox.AcceptsReturn = True
        Me.salesGHGCostTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.salesGHGCostTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.salesGHGCostTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.salesGHGCostTextBox.Location = New System.Drawing.Point(162, 181)
        Me.salesGHGCostTextBox.MaxLength = 0
        Me.salesGHGCostTextBox.Name = "salesGHGCostTextBox"
        Me.salesGHGCostTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.salesGHGCostTextBox.Size = New System.Drawing.Size(92, 23)
        Me.salesGHGCostTextBox.TabIndex = 25
        Me.salesGHGCostTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.SystemColors.Control
        Me.Label50.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label50.Location = New System.Drawing.Point(6, 225)
        Me.Label50.Name = "Label50"
        Me.Label50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label50.Size = New System.Drawing.Size(628, 76)
        Me.Label50.TabIndex = 26
        Me.Label50.Text = resources.GetString("Label50.Text")
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.SystemColors.Control
        Me.Label49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label49.Location = New System.Drawing.Point(6, 155)
        Me.Label49.Name = "Label49"
        Me.Label49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label49.Size = New System.Drawing.Size(150, 15)
        Me.Label49.TabIndex = 22
        Me.Label49.Text = "Power Cost"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.SystemColors.Control
        Me.Label48.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label48.Location = New System.Drawing.Point(6, 112)
        Me.Label48.Name = "Label48"
        Me.Label48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label48.Size = New System.Drawing.Size(150, 15)
        Me.Label48.TabIndex = 20
        Me.Label48.Text = "User-define fluid value"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.SystemColors.Control
        Me.Label47.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label47.Location = New System.Drawing.Point(6, 25)
        Me.Label47.Name = "Label47"
        Me.Label47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label47.Size = New System.Drawing.Size(150, 15)
        Me.Label47.TabIndex = 14
        Me.Label47.Text = "Oil value"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.SystemColors.Control
        Me.Label46.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label46.Location = New System.Drawing.Point(6, 54)
        Me.Label46.Name = "Label46"
        Me.Label46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label46.Size = New System.Drawing.Size(150, 15)
        Me.Label46.TabIndex = 16
        Me.Label46.Text = "Water production value"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_Label45_0
        '
        Me._Label45_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label45_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label45_0.Location = New System.Drawing.Point(6, 83)
        Me._Label45_0.Name = "_Label45_0"
        Me._Label45_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label45_0.Size = New System.Drawing.Size(150, 15)
        Me._Label45_0.TabIndex = 18
        Me._Label45_0.Text = "Gas production value"
        Me._Label45_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Labl4
        '
        Me.Labl4.BackColor = System.Drawing.SystemColors.Control
        Me.Labl4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Labl4.Location = New System.Drawing.Point(6, 184)
        Me.Labl4.Name = "Labl4"
        Me.Labl4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Labl4.Size = New System.Drawing.Size(150, 15)
        Me.Labl4.TabIndex = 24
        Me.Labl4.Text = "Greenhouse Gas Cost"
        Me.Labl4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SalesAllocationMethodGroupBox
        '
        Me.SalesAllocationMethodGroupBox.Controls.Add(Me.AllocationCategoryComboBox)
        Me.SalesAllocationMethodGroupBox.Controls.Add(Me.Label17)
        Me.SalesAllocationMethodGroupBox.Controls.Add(Me.SalesAllocationByFlowFromWellToNodeRadioButton)
        Me.SalesAllocationMethodGroupBox.Controls.Add(Me.SalesAllocationByWellHeadRatesRadioButton)
        Me.SalesAllocationMethodGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.SalesAllocationMethodGroupBox.Location = New System.Drawing.Point(3, 3)
        Me.SalesAllocationMethodGroupBox.Name = "SalesAllocationMethodGroupBox"
        Me.SalesAllocationMethodGroupBox.Size = New System.Drawing.Size(169, 135)
        Me.SalesAllocationMethodGroupBox.TabIndex = 21
        Me.SalesAllocationMethodGroupBox.TabStop = False
        Me.SalesAllocationMethodGroupBox.Text = "Sales allocated to wells in proportion to"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 90)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(139, 15)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Only to wells in Category"
        '
        'SalesAllocationByFlowFromWellToNodeRadioButton
        '
        Me.SalesAllocationByFlowFromWellToNodeRadioButton.Location = New System.Drawing.Point(6, 47)
        Me.SalesAllocationByFlowFromWellToNodeRadioButton.Name = "SalesAllocationByFlowFromWellToNodeRadioButton"
        Me.SalesAllocationByFlowFromWellToNodeRadioButton.Size = New System.Drawing.Size(165, 19)
        Me.SalesAllocationByFlowFromWellToNodeRadioButton.TabIndex = 1
        Me.SalesAllocationByFlowFromWellToNodeRadioButton.TabStop = True
        Me.SalesAllocationByFlowFromWellToNodeRadioButton.Text = "Flow from Well to Node"
        Me.SalesAllocationByFlowFromWellToNodeRadioButton.UseVisualStyleBackColor = True
        '
        'SalesAllocationByWellHeadRatesRadioButton
        '
        Me.SalesAllocationByWellHeadRatesRadioButton.Location = New System.Drawing.Point(6, 22)
        Me.SalesAllocationByWellHeadRatesRadioButton.Name = "SalesAllocationByWellHeadRatesRadioButton"
        Me.SalesAllocationByWellHeadRatesRadioButton.Size = New System.Drawing.Size(131, 19)
        Me.SalesAllocationByWellHeadRatesRadioButton.TabIndex = 0
        Me.SalesAllocationByWellHeadRatesRadioButton.TabStop = True
        Me.SalesAllocationByWellHeadRatesRadioButton.Text = "Wellhead Rates"
        Me.SalesAllocationByWellHeadRatesRadioButton.UseVisualStyleBackColor = True
        '
        'DiagramTabPage
        '
        Me.DiagramTabPage.AutoScroll = True
        Me.DiagramTabPage.Controls.Add(Me.DiagramPropertiesEditor)
        Me.DiagramTabPage.Location = New System.Drawing.Point(4, 24)
        Me.DiagramTabPage.Name = "DiagramTabPage"
        Me.DiagramTabPage.Size = New System.Drawing.Size(192, 72)
        Me.DiagramTabPage.TabIndex = 6
        Me.DiagramTabPage.Text = "Diagram"
        '
        'DiagramPropertiesEditor
        '
        Me.DiagramPropertiesEditor.AutoScroll = True
        Me.DiagramPropertiesEditor.AutoSize = True
        Me.DiagramPropertiesEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DiagramPropertiesEditor.Location = New System.Drawing.Point(0, 0)
        Me.DiagramPropertiesEditor.Margin = New System.Windows.Forms.Padding(3, 50, 3, 3)
        Me.DiagramPropertiesEditor.Name = "DiagramPropertiesEditor"
        Me.DiagramPropertiesEditor.PictogramPropsDisplayed = Nothing
        Me.DiagramPropertiesEditor.Size = New System.Drawing.Size(192, 72)
        Me.DiagramPropertiesEditor.TabIndex = 0
        '
        'RemarksTab
        '
        Me.RemarksTab.AutoScroll = True
        Me.RemarksTab.BackColor = System.Drawing.SystemColors.Control
        Me.RemarksTab.Controls.Add(Me.RemarksTextBox)
        Me.RemarksTab.Location = New System.Drawing.Point(4, 24)
        Me.RemarksTab.Name = "RemarksTab"
        Me.RemarksTab.Padding = New System.Windows.Forms.Padding(3)
        Me.RemarksTab.Size = New System.Drawing.Size(192, 72)
        Me.RemarksTab.TabIndex = 1
        Me.RemarksTab.Text = "Remarks"
        '
        'RemarksTextBox
        '
        Me.RemarksTextBox.AcceptsReturn = True
        Me.RemarksTextBox.AcceptsTab = True
        Me.RemarksTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RemarksTextBox.Location = New System.Drawing.Point(6, 9)
        Me.RemarksTextBox.Multiline = True
        Me.RemarksTextBox.Name = "RemarksTextBox"
        Me.RemarksTextBox.Size = New System.Drawing.Size(178, 57)
        Me.RemarksTextBox.TabIndex = 0
        '
        'EditNodeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(665, 890)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "EditNodeForm"
        Me.Text = "Edit Node Properties"
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.PipelineLinearCoefficentsGroupBox.ResumeLayout(False)
        Me.PipelineLinearCoefficentsGroupBox.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.SettingsTab.ResumeLayout(False)
        Me.BasicDataGroupBox.ResumeLayout(False)
        Me.BasicDataGroupBox.PerformLayout()
        Me.CoordinatesGroupBox.ResumeLayout(False)
        Me.CoordinatesGroupBox.PerformLayout()
        Me.WellCountGroupBox.ResumeLayout(False)
        Me.WellCountGroupBox.PerformLayout()
        Me.UptimeGroupBox.ResumeLayout(False)
        Me.UptimeGroupBox.PerformLayout()
        Me.TwoParentUptimeGroupBox.ResumeLayout(False)
        Me.TwoParentUptimeGroupBox.PerformLayout()
        Me.ConstraintsTabPage.ResumeLayout(False)
        Me.AbandonmentGroupBox.ResumeLayout(False)
        Me.AbandonmentGroupBox.PerformLayout()
        Me.ConstraintsGroupBox.ResumeLayout(False)
        Me.ConstraintsGroupBox.PerformLayout()
        Me.ConstraintsFromActivitiesGroupBox.ResumeLayout(False)
        Me.ConstraintsFromActivitiesGroupBox.PerformLayout()
        Me.CalendarOrOperatingDaysGroupBox.ResumeLayout(False)
        Me.CalendarOrOperatingDaysGroupBox.PerformLayout()
        Me.PowerTabPage.ResumeLayout(False)
        Me.PowerTabPage.PerformLayout()
        Me.FlareEtcGroupBox.ResumeLayout(False)
        Me.FlareEtcGroupBox.PerformLayout()
        Me.powerUsedGroupBox.ResumeLayout(False)
        Me.powerUsedGroupBox.PerformLayout()
        Me.PowerGenerationGroupBox.ResumeLayout(False)
        Me.PowerGenerationGroupBox.PerformLayout()
        Me.PressureTabPage.ResumeLayout(False)
        Me.PressureTabPage.PerformLayout()
        Me.ConstraintScalingGroupBox.ResumeLayout(False)
        Me.ConstraintScalingGroupBox.PerformLayout()
        Me.PressureLimitGroupBox.ResumeLayout(False)
        Me.PressureLimitGroupBox.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PCalcGroupBox.ResumeLayout(False)
        Me.PCalcSelectionFlowLayoutPanel.ResumeLayout(False)
        Me.PCalcSelectionFlowLayoutPanel.PerformLayout()
        Me.VFPInputGroupBox.ResumeLayout(False)
        Me.VFPInputGroupBox.PerformLayout()
        CType(Me.LiquidHeadDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GasCompressionDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitTabPage.ResumeLayout(False)
        Me.SplitTabPage.PerformLayout()
        Me.CarryThroughGroupBox.ResumeLayout(False)
        Me.CarryThroughGroupBox.PerformLayout()
        Me.ConversionTabPage.ResumeLayout(False)
        Me.ConversionTabPage.PerformLayout()
        Me.GHGEmissionValuesPanel.ResumeLayout(False)
        Me.GHGEmissionValuesPanel.PerformLayout()
        Me.LiftGasMethodGroupBox.ResumeLayout(False)
        CType(Me.gridConversionFactors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SalesTabPage.ResumeLayout(False)
        Me.SalesObjectiveGroupBox.ResumeLayout(False)
        Me.SalesObjectiveGroupBox.PerformLayout()
        Me.SalesAllocationMethodGroupBox.ResumeLayout(False)
        Me.SalesAllocationMethodGroupBox.PerformLayout()
        Me.DiagramTabPage.ResumeLayout(False)
        Me.DiagramTabPage.PerformLayout()
        Me.RemarksTab.ResumeLayout(False)
        Me.RemarksTab.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


End Class
