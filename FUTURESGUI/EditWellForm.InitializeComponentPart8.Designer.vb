Partial Class EditWellForm
    Inherits FUTURES.GUI.EditRunEntityForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart8()

        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer2.Panel2MinSize = 0
        Me.SplitContainer2.Size = New System.Drawing.Size(766, 208)
        Me.SplitContainer2.SplitterDistance = 378
        Me.SplitContainer2.SplitterWidth = 5
        Me.SplitContainer2.TabIndex = 0
        '
        'SplitContainer3
        '
        Me.SplitContainer3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.UndockButton1)
        Me.SplitContainer3.Panel1.Controls.Add(Me.EnlargeButton1)
        Me.SplitContainer3.Panel1.Controls.Add(Me.RateCumChartContainer)
        Me.SplitContainer3.Panel1MinSize = 0
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.UndockButton2)
        Me.SplitContainer3.Panel2.Controls.Add(Me.EnlargeButton2)
        Me.SplitContainer3.Panel2.Controls.Add(Me.WcCumChartContainer)
        Me.SplitContainer3.Panel2MinSize = 0
        Me.SplitContainer3.Size = New System.Drawing.Size(378, 208)
        Me.SplitContainer3.SplitterDistance = 185
        Me.SplitContainer3.SplitterWidth = 5
        Me.SplitContainer3.TabIndex = 0
        '
        'UndockButton1
        '
        Me.UndockButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UndockButton1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UndockButton1.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.UndockButton1.Location = New System.Drawing.Point(155, 3)
        Me.UndockButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.UndockButton1.Name = "UndockButton1"
        Me.UndockButton1.Size = New System.Drawing.Size(25, 25)
        Me.UndockButton1.TabIndex = 4
        Me.UndockButton1.Text = "►"
        Me.UndockButton1.UseVisualStyleBackColor = True
        '
        'EnlargeButton1
        '
        Me.EnlargeButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnlargeButton1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EnlargeButton1.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.EnlargeButton1.Location = New System.Drawing.Point(130, 3)
        Me.EnlargeButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.EnlargeButton1.Name = "EnlargeButton1"
        Me.EnlargeButton1.Size = New System.Drawing.Size(25, 25)
        Me.EnlargeButton1.TabIndex = 3
        Me.EnlargeButton1.Text = "▲"
        Me.EnlargeButton1.UseVisualStyleBackColor = True
        '
        'RateCumChartContainer
        '
        Me.RateCumChartContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RateCumChartContainer.Location = New System.Drawing.Point(0, 0)
        Me.RateCumChartContainer.Name = "RateCumChartContainer"
        Me.RateCumChartContainer.Size = New System.Drawing.Size(183, 206)
        Me.RateCumChartContainer.TabIndex = 2
        Me.RateCumChartContainer.Text = "Rates vs Cumulatives"
        Me.RateCumChartContainer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UndockButton2
        '
        Me.UndockButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UndockButton2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UndockButton2.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.UndockButton2.Location = New System.Drawing.Point(138, 3)
        Me.UndockButton2.Margin = New System.Windows.Forms.Padding(0)
        Me.UndockButton2.Name = "UndockButton2"
        Me.UndockButton2.Size = New System.Drawing.Size(25, 25)
        Me.UndockButton2.TabIndex = 5
        Me.UndockButton2.Text = "►"
        Me.UndockButton2.UseVisualStyleBackColor = True
        '
        'EnlargeButton2
        '
        Me.EnlargeButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnlargeButton2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EnlargeButton2.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.EnlargeButton2.Location = New System.Drawing.Point(113, 3)
        Me.EnlargeButton2.Margin = New System.Windows.Forms.Padding(0)
        Me.EnlargeButton2.Name = "EnlargeButton2"
        Me.EnlargeButton2.Size = New System.Drawing.Size(25, 25)
        Me.EnlargeButton2.TabIndex = 4
        Me.EnlargeButton2.Text = "▲"
        Me.EnlargeButton2.UseVisualStyleBackColor = True
        '
        'WcCumChartContainer
        '
        Me.WcCumChartContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WcCumChartContainer.Location = New System.Drawing.Point(0, 0)
        Me.WcCumChartContainer.Name = "WcCumChartContainer"
        Me.WcCumChartContainer.Size = New System.Drawing.Size(186, 206)
        Me.WcCumChartContainer.TabIndex = 1
        Me.WcCumChartContainer.Text = "Water-cut, WOR, GOR vs Cumulative Oil"
        Me.WcCumChartContainer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SplitContainer4
        '
        Me.SplitContainer4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.UndockButton3)
        Me.SplitContainer4.Panel1.Controls.Add(Me.EnlargeButton3)
        Me.SplitContainer4.Panel1.Controls.Add(Me.PZChartContainer)
        Me.SplitContainer4.Panel1MinSize = 0
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.UndockButton4)
        Me.SplitContainer4.Panel2.Controls.Add(Me.EnlargeButton4)
        Me.SplitContainer4.Panel2.Controls.Add(Me.FGLRChartContainer)
        Me.SplitContainer4.Panel2MinSize = 0
        Me.SplitContainer4.Size = New System.Drawing.Size(383, 208)
        Me.SplitContainer4.SplitterDistance = 184
        Me.SplitContainer4.SplitterWidth = 5
        Me.SplitContainer4.TabIndex = 0
        '
        'UndockButton3
        '
        Me.UndockButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UndockButton3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UndockButton3.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.UndockButton3.Location = New System.Drawing.Point(154, 3)
        Me.UndockButton3.Margin = New System.Windows.Forms.Padding(0)
        Me.UndockButton3.Name = "UndockButton3"
        Me.UndockButton3.Size = New System.Drawing.Size(25, 25)
        Me.UndockButton3.TabIndex = 6
        Me.UndockButton3.Text = "►"
        Me.UndockButton3.UseVisualStyleBackColor = True
        '
        'EnlargeButton3
        '
        Me.EnlargeButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnlargeButton3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EnlargeButton3.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.EnlargeButton3.Location = New System.Drawing.Point(129, 3)
        Me.EnlargeButton3.Margin = New System.Windows.Forms.Padding(0)
        Me.EnlargeButton3.Name = "EnlargeButton3"
        Me.EnlargeButton3.Size = New System.Drawing.Size(25, 25)
        Me.EnlargeButton3.TabIndex = 5
        Me.EnlargeButton3.Text = "▲"
        Me.EnlargeButton3.UseVisualStyleBackColor = True
        '
        'PZChartContainer
        '
        Me.PZChartContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PZChartContainer.Location = New System.Drawing.Point(0, 0)
        Me.PZChartContainer.Name = "PZChartContainer"
        Me.PZChartContainer.Size = New System.Drawing.Size(182, 206)
        Me.PZChartContainer.TabIndex = 4
        Me.PZChartContainer.Text = "Gas Rate vs Cumulative"
        Me.PZChartContainer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UndockButton4
        '
        Me.UndockButton4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UndockButton4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UndockButton4.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.UndockButton4.Location = New System.Drawing.Point(145, 3)
        Me.UndockButton4.Margin = New System.Windows.Forms.Padding(0)
        Me.UndockButton4.Name = "UndockButton4"
        Me.UndockButton4.Size = New System.Drawing.Size(25, 25)
        Me.UndockButton4.TabIndex = 5
        Me.UndockButton4.Text = "►"
        Me.UndockButton4.UseVisualStyleBackColor = True
        '
        'EnlargeButton4
        '
        Me.EnlargeButton4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnlargeButton4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EnlargeButton4.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.EnlargeButton4.Location = New System.Drawing.Point(120, 3)
        Me.EnlargeButton4.Margin = New System.Windows.Forms.Padding(0)
        Me.EnlargeButton4.Name = "EnlargeButton4"
        Me.EnlargeButton4.Size = New System.Drawing.Size(25, 25)
        Me.EnlargeButton4.TabIndex = 4
        Me.EnlargeButton4.Text = "▲"
        Me.EnlargeButton4.UseVisualStyleBackColor = True
        '
        'FGLRChartContainer
        '
        Me.FGLRChartContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FGLRChartContainer.Location = New System.Drawing.Point(0, 0)
        Me.FGLRChartContainer.Name = "FGLRChartContainer"
        Me.FGLRChartContainer.Size = New System.Drawing.Size(192, 206)
        Me.FGLRChartContainer.TabIndex = 3
        Me.FGLRChartContainer.Text = "FGLR vs Cumulative Liquid"
        Me.FGLRChartContainer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_SSTab1_TabPage5
        '
        Me._SSTab1_TabPage5.AutoScroll = True
        Me._SSTab1_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage5.Controls.Add(Me.RemarksTextBox)
        Me._SSTab1_TabPage5.Location = New System.Drawing.Point(4, 28)
        Me._SSTab1_TabPage5.Name = "_SSTab1_TabPage5"
        Me._SSTab1_TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me._SSTab1_TabPage5.Size = New System.Drawing.Size(768, 684)
        Me._SSTab1_TabPage5.TabIndex = 5
        Me._SSTab1_TabPage5.Text = "Remarks"
        '
        'RemarksTextBox
        '
        Me.RemarksTextBox.AcceptsReturn = True
        Me.RemarksTextBox.AcceptsTab = True
        Me.RemarksTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RemarksTextBox.Location = New System.Drawing.Point(14, 27)
        Me.RemarksTextBox.Multiline = True
        Me.RemarksTextBox.Name = "RemarksTextBox"
        Me.RemarksTextBox.Size = New System.Drawing.Size(745, 554)
        Me.RemarksTextBox.TabIndex = 0
        '
        'ContentContainer
        '
        Me.ContentContainer.AutoScroll = True
        Me.ContentContainer.Controls.Add(Me.SSTab1)
        Me.ContentContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentContainer.Location = New System.Drawing.Point(0, 41)
        Me.ContentContainer.Name = "ContentContainer"
        Me.ContentContainer.Size = New System.Drawing.Size(776, 716)
        Me.ContentContainer.TabIndex = 2
        '
        'ThpLastWellTestRadioButton
        '
        Me.ThpLastWellTestRadioButton.Location = New System.Drawing.Point(488, 8)
        Me.ThpLastWellTestRadioButton.Name = "ThpLastWellTestRadioButton"
        Me.ThpLastWellTestRadioButton.Size = New System.Drawing.Size(113, 48)
        Me.ThpLastWellTestRadioButton.TabIndex = 22
        Me.ThpLastWellTestRadioButton.Text = "Honor last prior well-test"
        Me.ThpLastWellTestRadioButton.UseVisualStyleBackColor = True
        '
        'ThpLastHistoricalRadioButton
        '
        Me.ThpLastHistoricalRadioButton.Location = New System.Drawing.Point(372, 8)
        Me.ThpLastHistoricalRadioButton.Name = "ThpLastHistoricalRadioButton"
        Me.ThpLastHistoricalRadioButton.Size = New System.Drawing.Size(110, 48)
        Me.ThpLastHistoricalRadioButton.TabIndex = 21
        Me.ThpLastHistoricalRadioButton.Text = "Honor last prior historical"
        Me.ThpLastHistoricalRadioButton.UseVisualStyleBackColor = True
        '
        'ThpUserSpecifiedRadioButton
        '
        Me.ThpUserSpecifiedRadioButton.AutoSize = True
        Me.ThpUserSpecifiedRadioButton.Checked = True
        Me.ThpUserSpecifiedRadioButton.Location = New System.Drawing.Point(269, 24)
        Me.ThpUserSpecifiedRadioButton.Name = "ThpUserSpecifiedRadioButton"
        Me.ThpUserSpecifiedRadioButton.Size = New System.Drawing.Size(98, 19)
        Me.ThpUserSpecifiedRadioButton.TabIndex = 20
        Me.ThpUserSpecifiedRadioButton.TabStop = True
        Me.ThpUserSpecifiedRadioButton.Text = "User specified"
        Me.ThpUserSpecifiedRadioButton.UseVisualStyleBackColor = True
        '
        'EditWellForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(776, 806)
        Me.Controls.Add(Me.ContentContainer)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "EditWellForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Edit Well Element Properties"
        Me.Controls.SetChildIndex(Me.ContentContainer, 0)
        Me.SSTab1.ResumeLayout(False)
        Me.BasicSettingsTab.ResumeLayout(False)
        Me.BasicSettingsTab.PerformLayout()
        Me.ActivityGroupBox.ResumeLayout(False)
        Me.ActivityGroupBox.PerformLayout()
        Me.ProfileTypeGroupBox.ResumeLayout(False)
        Me.ProfileTypeGroupBox.PerformLayout()
        Me.IncrementGroupBox.ResumeLayout(False)
        Me.IncrementGroupBox.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.DrillingGroupBox.ResumeLayout(False)
        Me.DrillingGroupBox.PerformLayout()
        Me.PrimaryControlGroupBox.ResumeLayout(False)
        Me.PrimaryControlGroupBox.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.ConstraintsTab.ResumeLayout(False)
        Me.MinTglrGroupBox.ResumeLayout(False)
        Me.MinTglrGroupBox.PerformLayout()
        Me.TGLRrequirementGroupBox.ResumeLayout(False)
        Me.TGLRrequirementGroupBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.AbandonmentGroupBox.ResumeLayout(False)
        Me.AbandonmentGroupBox.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.PowerTabPage.ResumeLayout(False)
        Me.PowerTabPage.PerformLayout()
        Me.powerUsedGroupBox.ResumeLayout(False)
        Me.powerUsedGroupBox.PerformLayout()
        Me.PressuresTabPage.ResumeLayout(False)
        Me.PressuresTabPage.PerformLayout()
        Me.DatumShiftsGroupBox.ResumeLayout(False)
        Me.DatumShiftsGroupBox.PerformLayout()
        Me.ThpConstraintGroupBox.ResumeLayout(False)
        Me.ThpConstraintGroupBox.PerformLayout()
        Me.THPGroupBox.ResumeLayout(False)
        Me.THPGroupBox.PerformLayout()
        Me.VFPInputGroupBox.ResumeLayout(False)
        Me.VFPInputGroupBox.PerformLayout()
        Me.LocalReservoirGroupBox.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.InflowEquationGroupBox.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.LinearInflowGroupBox.ResumeLayout(False)
        Me.LinearInflowGroupBox.PerformLayout()
        Me.GppFactorsGroupBox.ResumeLayout(False)
        Me.GppFactorsGroupBox.PerformLayout()
        Me.MultipliersTabPage.ResumeLayout(False)
        Me.MultipliersTabPage.PerformLayout()
        Me.UdfWeightsGroupBox.ResumeLayout(False)
        Me.UdfWeightsGroupBox.PerformLayout()
        Me.OilDensityGroupBox.ResumeLayout(False)
        Me.OilDensityGroupBox.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.TableTabPage.ResumeLayout(False)
        Me.TableTabPage.PerformLayout()
        Me.TableTypeGroupBox.ResumeLayout(False)
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        Me.SpectreTablePanel.ResumeLayout(False)
        Me.SpectreTablePanel.PerformLayout()
        Me.TableLookupGroupBox1.ResumeLayout(False)
        Me.TableLookupGroupBox1.PerformLayout()
        Me.tableJoinFrame.ResumeLayout(False)
        Me.tableJoinFrame.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.AdjustableTablePanel.ResumeLayout(False)
        CType(Me.dgvAdjTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab1_OilDeclineTabPage.ResumeLayout(False)
        Me._SSTab1_OilDeclineTabPage.PerformLayout()
        Me.DeclineRateOrUrGroupBox.ResumeLayout(False)
        Me.LiquidRateAtEndGroupBox.ResumeLayout(False)
        Me.LiquidRateAtEndGroupBox.PerformLayout()
        Me.InitialOptionsGroupBox.ResumeLayout(False)
        Me.LiquidRateAtStartGroupBox.ResumeLayout(False)
        Me.LiquidRateAtStartGroupBox.PerformLayout()
        Me.cutDeclineFrame.ResumeLayout(False)
        Me.cutDeclineFrame.PerformLayout()
        Me.WcStartOptionBox.ResumeLayout(False)
        Me.WcStartOptionBox.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.LiquidCalculationTypeFrame.ResumeLayout(False)
        Me.LiquidCalculationTypeFrame.PerformLayout()
        Me.rateDeclineFrame.ResumeLayout(False)
        Me.rateDeclineFrame.PerformLayout()
        Me.OilRateStartOptionBox.ResumeLayout(False)
        Me.OilRateStartOptionBox.PerformLayout()
        Me.Frame8.ResumeLayout(False)
        Me.Frame8.PerformLayout()
        Me._SSTab1_GasTabPage.ResumeLayout(False)
        Me._SSTab1_GasTabPage.PerformLayout()
        Me.CgrWgrAtEndGroupBox.ResumeLayout(False)
        Me.CgrWgrAtEndGroupBox.PerformLayout()
        Me.CgrWgrAtStartGroupBox.ResumeLayout(False)
        Me.CgrWgrAtStartGroupBox.PerformLayout()
        Me.InitialOptionsGroupBox_Gas.ResumeLayout(False)
        Me.declineFGLRframe.ResumeLayout(False)
        Me.declineFGLRframe.PerformLayout()
        Me.gasRateDeclineFrame.ResumeLayout(False)
        Me.gasRateDeclineFrame.PerformLayout()
        Me.GasRateStartOptionBox.ResumeLayout(False)
        Me.GasRateStartOptionBox.PerformLayout()
        Me.Frame9.ResumeLayout(False)
        Me.Frame9.PerformLayout()
        Me.FGLRparametersFrame.ResumeLayout(False)
        Me.FGLRparametersFrame.PerformLayout()
        Me.gorTrendFrame.ResumeLayout(False)
        Me.gorTrendFrame.PerformLayout()
        Me.gorAtStartFrame.ResumeLayout(False)
        Me.gorAtStartFrame.PerformLayout()
        Me.ChartsTabPage.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.MainChartBottomPanel.ResumeLayout(False)
        Me.MainChartBottomPanel.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me._SSTab1_TabPage5.ResumeLayout(False)
        Me._SSTab1_TabPage5.PerformLayout()
        Me.ContentContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
