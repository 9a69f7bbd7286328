Partial Class EditModificationForm
    Inherits EditRunEntityForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditModificationForm))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.BasicDataTabPage = New System.Windows.Forms.TabPage()
        Me.ProjectFromActivityGroupLabel = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OmitFromImpactReportCheckBox = New System.Windows.Forms.CheckBox()
        Me.ProjectGroupInfoLabel = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.MaxWellCountTextBox = New System.Windows.Forms.TextBox()
        Me.UptimeLabel = New System.Windows.Forms.Label()
        Me.change_uptime = New System.Windows.Forms.TextBox()
        Me.ActivityGroupBox = New System.Windows.Forms.GroupBox()
        Me.ActivityGroupTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ActivityGroupEndLagTextBox = New System.Windows.Forms.TextBox()
        Me.ActivityGroupEndLinkComboBox = New System.Windows.Forms.ComboBox()
        Me.ActivityGroupStartLagTextBox = New System.Windows.Forms.TextBox()
        Me.ActivityGroupStartLinkComboBox = New System.Windows.Forms.ComboBox()
        Me.EndLagLabel = New System.Windows.Forms.Label()
        Me.ActivityGroupComboBox = New System.Windows.Forms.ComboBox()
        Me.StartLagLabel = New System.Windows.Forms.Label()
        Me.CostGroupBox = New System.Windows.Forms.GroupBox()
        Me.currencyComboBox = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CashFlowComboBox = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CostTextBox = New System.Windows.Forms.TextBox()
        Me.CostLabel = New System.Windows.Forms.Label()
        Me.BasicDataGroupBox = New System.Windows.Forms.GroupBox()
        Me.ProjectGroupOverridingComboBox = New System.Windows.Forms.ComboBox()
        Me.ProjectGroupLabel = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ProjectsComboBox = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ProjectLabel = New System.Windows.Forms.Label()
        Me.entityModifiedComboBox = New System.Windows.Forms.ComboBox()
        Me.NameOfChangeBox = New System.Windows.Forms.TextBox()
        Me.DatesGroupBox = New System.Windows.Forms.GroupBox()
        Me.HasRepeatEndDateCheckBox = New System.Windows.Forms.CheckBox()
        Me.RepeatEndDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.StartDateLabel = New System.Windows.Forms.Label()
        Me.EndDateLabel = New System.Windows.Forms.Label()
        Me.RepeatIntervalBox = New System.Windows.Forms.TextBox()
        Me.RepeatLabel = New System.Windows.Forms.Label()
        Me.IntervalUnitComboBox = New System.Windows.Forms.ComboBox()
        Me.EndDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.StartDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.ConstraintsTabPage = New System.Windows.Forms.TabPage()
        Me.minTGLRGroupBox = New System.Windows.Forms.GroupBox()
        Me.minTGLRLabel = New System.Windows.Forms.Label()
        Me.minTGLRunitsLabel = New System.Windows.Forms.Label()
        Me.minTGLRbox = New System.Windows.Forms.TextBox()
        Me.ConstraintsGroupBox = New System.Windows.Forms.GroupBox()
        Me.LiftGasUsedTextBox = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.LiftGasUsedUnitsLabel = New System.Windows.Forms.Label()
        Me.injGasUnitLabel = New System.Windows.Forms.Label()
        Me.injGasConstraintTextBox = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.injWaterUnitLabel = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.injWaterConstraintTextBox = New System.Windows.Forms.TextBox()
        Me.PowerConstraintUnitsLabel = New System.Windows.Forms.Label()
        Me.powerConstraintTextBox = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.GHGConstraintUnitsLabel = New System.Windows.Forms.Label()
        Me.GHGConstraintTextBox = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.udfUnitsLabel = New System.Windows.Forms.Label()
        Me.WaterCutConstraintTextBox = New System.Windows.Forms.TextBox()
        Me.PgorConstraintUnitsLabel = New System.Windows.Forms.Label()
        Me.TgorConstraintUnitsLabel = New System.Windows.Forms.Label()
        Me.WaterCutConstraintUnitsLabel = New System.Windows.Forms.Label()
        Me.WaterCutConstraintLabel = New System.Windows.Forms.Label()
        Me.PgorConstraintTextBox = New System.Windows.Forms.TextBox()
        Me.TgorConstraintLabel = New System.Windows.Forms.Label()
        Me.TgorConstraintTextBox = New System.Windows.Forms.TextBox()
        Me.PgorConstraintLabel = New System.Windows.Forms.Label()
        Me.CompositionPanel = New System.Windows.Forms.Panel()
        Me.CompositionLabel = New System.Windows.Forms.Label()
        Me.H2SFractionTextBox = New System.Windows.Forms.TextBox()
        Me.CO2Label = New System.Windows.Forms.Label()
        Me.H2SLabel = New System.Windows.Forms.Label()
        Me.CO2FractionTextBox = New System.Windows.Forms.TextBox()
        Me.UdfConstraintTextBox = New System.Windows.Forms.TextBox()
        Me.udfLabel = New System.Windows.Forms.Label()
        Me.CapacityNoteLabel = New System.Windows.Forms.Label()
        Me._change_maxrates_6 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.change_units6 = New System.Windows.Forms.Label()
        Me._change_maxrates_4 = New System.Windows.Forms.TextBox()
        Me._change_maxrates_3 = New System.Windows.Forms.TextBox()
        Me._change_maxrates_2 = New System.Windows.Forms.TextBox()
        Me._change_maxrates_5 = New System.Windows.Forms.TextBox()
        Me._change_maxrates_1 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.change_units1 = New System.Windows.Forms.Label()
        Me.change_units2 = New System.Windows.Forms.Label()
        Me.change_units3 = New System.Windows.Forms.Label()
        Me.change_units4 = New System.Windows.Forms.Label()
        Me.change_units5 = New System.Windows.Forms.Label()
        Me.AbandonmentGroupBox = New System.Windows.Forms.GroupBox()
        Me.AbandonmentGasRateTextBox = New System.Windows.Forms.TextBox()
        Me.AbandonmentOilRateTextBox = New System.Windows.Forms.TextBox()
        Me.AbandonmentGasRateUnitsLabel = New System.Windows.Forms.Label()
        Me.AbandonmentOilRateUnitsLabel = New System.Windows.Forms.Label()
        Me.AbandonmentGasRateLabel = New System.Windows.Forms.Label()
        Me.AbandonmentOilRateLabel = New System.Windows.Forms.Label()
        Me.AbandonmentPgorTextBox = New System.Windows.Forms.TextBox()
        Me.AbandonmentWaterCutTextBox = New System.Windows.Forms.TextBox()
        Me.AbandonmentPgorUnitsLabel = New System.Windows.Forms.Label()
        Me.AbandonmentWaterCutUnitsLabel = New System.Windows.Forms.Label()
        Me.AbandonmentGORLabel = New System.Windows.Forms.Label()
        Me.AbandonmentCutLabel = New System.Windows.Forms.Label()
        Me.PressureTabPage = New System.Windows.Forms.TabPage()
        Me.PressureConstraintsGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ThpTextBox = New System.Windows.Forms.TextBox()
        Me.BhpTextBox = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.BhpUnitsLabel = New System.Windows.Forms.Label()
        Me.ThpUnitsLabel = New System.Windows.Forms.Label()
        Me.PipelineGroupBox = New System.Windows.Forms.GroupBox()
        Me.tubingNameBrowseButton = New System.Windows.Forms.Button()
        Me.tubingNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.MultipliersTabPage = New System.Windows.Forms.TabPage()
        Me.FuelConsumptionMultiplierTextBox = New System.Windows.Forms.TextBox()
        Me.FuelConsumptionMultiplierLabel = New System.Windows.Forms.Label()
        Me.GHGMultiplierTextBox = New System.Windows.Forms.TextBox()
        Me.GHGMultiplierLabel = New System.Windows.Forms.Label()
        Me.PowerUsedMultiplierTextBox = New System.Windows.Forms.TextBox()
        Me.PowerUsedMultiplierLabel = New System.Windows.Forms.Label()
        Me.MultipliersGroupBox = New System.Windows.Forms.GroupBox()
        Me.UseRampingCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ValueMultiplierTextBox = New System.Windows.Forms.TextBox()
        Me.ValueMultiplierLabel = New System.Windows.Forms.Label()
        Me.reservesMultiplierTextBox = New System.Windows.Forms.TextBox()
        Me.ratesMultiplierTextbox = New System.Windows.Forms.TextBox()
        Me.ReservesMultiplierLabel = New System.Windows.Forms.Label()
        Me.RatesMultiplierLabel = New System.Windows.Forms.Label()
        Me.ParentEtcTabPage = New System.Windows.Forms.TabPage()
        Me.CarryThroughGroupBox = New System.Windows.Forms.GroupBox()
        Me.UdfFractionToStepParentTextBox = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.OilFractionToStepParentTextBox = New System.Windows.Forms.TextBox()
        Me.GasFractionToStepParentTextBox = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.WaterFractionToStepParentTextBox = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.DestinationGroupBox = New System.Windows.Forms.GroupBox()
        Me.changeStepparentComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.changeParentComboBox = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RemarksTabPage = New System.Windows.Forms.TabPage()
        Me.RemarksTextBox = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.BasicDataTabPage.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ActivityGroupBox.SuspendLayout()
        Me.ActivityGroupTableLayoutPanel.SuspendLayout()
        Me.CostGroupBox.SuspendLayout()
        Me.BasicDataGroupBox.SuspendLayout()
        Me.DatesGroupBox.SuspendLayout()
        Me.ConstraintsTabPage.SuspendLayout()
        Me.minTGLRGroupBox.SuspendLayout()
        Me.ConstraintsGroupBox.SuspendLayout()
        Me.CompositionPanel.SuspendLayout()
        Me.AbandonmentGroupBox.SuspendLayout()
        Me.PressureTabPage.SuspendLayout()
        Me.PressureConstraintsGroupBox.SuspendLayout()
        Me.PipelineGroupBox.SuspendLayout()
        Me.MultipliersTabPage.SuspendLayout()
        Me.MultipliersGroupBox.SuspendLayout()
        Me.ParentEtcTabPage.SuspendLayout()
        Me.CarryThroughGroupBox.SuspendLayout()
        Me.DestinationGroupBox.SuspendLayout()
        Me.RemarksTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.BasicDataTabPage)
        Me.TabControl1.Controls.Add(Me.ConstraintsTabPage)
        Me.TabControl1.Controls.Add(Me.PressureTabPage)
        Me.TabControl1.Controls.Add(Me.MultipliersTabPage)
        Me.TabControl1.Controls.Add(Me.ParentEtcTabPage)
        Me.TabControl1.Controls.Add(Me.RemarksTabPage)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 41)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(731, 594)
        Me.TabControl1.TabIndex = 37
        '
        'BasicDataTabPage
        '
        Me.BasicDataTabPage.AutoScroll = True
        Me.BasicDataTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.BasicDataTabPage.Controls.Add(Me.ProjectFromActivityGroupLabel)
        Me.BasicDataTabPage.Controls.Add(Me.GroupBox1)
        Me.BasicDataTabPage.Controls.Add(Me.ProjectGroupInfoLabel)
        Me.BasicDataTabPage.Controls.Add(Me.Panel1)
        Me.BasicDataTabPage.Controls.Add(Me.ActivityGroupBox)
        Me.BasicDataTabPage.Controls.Add(Me.CostGroupBox)
        Me.BasicDataTabPage.Controls.Add(Me.BasicDataGroupBox)
        Me.BasicDataTabPage.Controls.Add(Me.DatesGroupBox)
        Me.BasicDataTabPage.Location = New System.Drawing.Point(4, 24)
        Me.BasicDataTabPage.Name = "BasicDataTabPage"
        Me.BasicDataTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.BasicDataTabPage.Size = New System.Drawing.Size(723, 566)
        Me.BasicDataTabPage.TabIndex = 0
        Me.BasicDataTabPage.Text = "Basic Settings"
        '
        'ProjectFromActivityGroupLabel
        '
        Me.ProjectFromActivityGroupLabel.Location = New System.Drawing.Point(393, 92)
        Me.ProjectFromActivityGroupLabel.Name = "ProjectFromActivityGroupLabel"
        Me.ProjectFromActivityGroupLabel.Size = New System.Drawing.Size(267, 25)
        Me.ProjectFromActivityGroupLabel.TabIndex = 49
        Me.ProjectFromActivityGroupLabel.Text = "(Set in Activity Group)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OmitFromImpactReportCheckBox)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 470)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(387, 56)
        Me.GroupBox1.TabIndex = 48
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Impact Report"
        '
        'OmitFromImpactReportCheckBox
        '
        Me.OmitFromImpactReportCheckBox.AutoSize = True
        Me.OmitFromImpactReportCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OmitFromImpactReportCheckBox.Location = New System.Drawing.Point(6, 22)
        Me.OmitFromImpactReportCheckBox.Name = "OmitFromImpactReportCheckBox"
        Me.OmitFromImpactReportCheckBox.Size = New System.Drawing.Size(157, 19)
        Me.OmitFromImpactReportCheckBox.TabIndex = 0
        Me.OmitFromImpactReportCheckBox.Text = "Omit from impact report"
        Me.OmitFromImpactReportCheckBox.UseVisualStyleBackColor = True
        '
        'ProjectGroupInfoLabel
        '
        Me.ProjectGroupInfoLabel.Location = New System.Drawing.Point(393, 117)
        Me.ProjectGroupInfoLabel.Name = "ProjectGroupInfoLabel"
        Me.ProjectGroupInfoLabel.Size = New System.Drawing.Size(212, 36)
        Me.ProjectGroupInfoLabel.TabIndex = 41
        Me.ProjectGroupInfoLabel.Text = "(e.g. ""Producing"", while rest of the Project is still ""Approved"")"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.MaxWellCountTextBox)
        Me.Panel1.Controls.Add(Me.UptimeLabel)
        Me.Panel1.Controls.Add(Me.change_uptime)
        Me.Panel1.Location = New System.Drawing.Point(399, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(289, 81)
        Me.Panel1.TabIndex = 47
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(6, 36)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(101, 32)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Max. Active" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Well Count"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MaxWellCountTextBox
        '
        Me.MaxWellCountTextBox.Location = New System.Drawing.Point(113, 39)
        Me.MaxWellCountTextBox.Name = "MaxWellCountTextBox"
        Me.MaxWellCountTextBox.Size = New System.Drawing.Size(117, 23)
        Me.MaxWellCountTextBox.TabIndex = 16
        Me.MaxWellCountTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UptimeLabel
        '
        Me.UptimeLabel.BackColor = System.Drawing.SystemColors.Control
        Me.UptimeLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UptimeLabel.Location = New System.Drawing.Point(6, 8)
        Me.UptimeLabel.Name = "UptimeLabel"
        Me.UptimeLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UptimeLabel.Size = New System.Drawing.Size(101, 15)
        Me.UptimeLabel.TabIndex = 14
        Me.UptimeLabel.Text = "New Uptime"
        Me.UptimeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'change_uptime
        '
        Me.change_uptime.AcceptsReturn = True
        Me.change_uptime.BackColor = System.Drawing.SystemColors.Window
        Me.change_uptime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.change_uptime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.change_uptime.Location = New System.Drawing.Point(113, 5)
        Me.change_uptime.MaxLength = 0
        Me.change_uptime.Name = "change_uptime"
        Me.change_uptime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.change_uptime.Size = New System.Drawing.Size(117, 23)
        Me.change_uptime.TabIndex = 15
        Me.change_uptime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ActivityGroupBox
        '
        Me.ActivityGroupBox.Controls.Add(Me.ActivityGroupTableLayoutPanel)
        Me.ActivityGroupBox.Location = New System.Drawing.Point(399, 167)
        Me.ActivityGroupBox.Name = "ActivityGroupBox"
        Me.ActivityGroupBox.Size = New System.Drawing.Size(289, 108)
        Me.ActivityGroupBox.TabIndex = 46
        Me.ActivityGroupBox.TabStop = False
        Me.ActivityGroupBox.Text = "Activity Group (that sets date on stream)"
        '
        'ActivityGroupTableLayoutPanel
        '
        Me.ActivityGroupTableLayoutPanel.ColumnCount = 3
        Me.ActivityGroupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ActivityGroupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.ActivityGroupTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.ActivityGroupTableLayoutPanel.Controls.Add(Me.ActivityGroupEndLagTextBox, 2, 2)
        Me.ActivityGroupTableLayoutPanel.Controls.Add(Me.ActivityGroupEndLinkComboBox, 0, 2)
        Me.ActivityGroupTableLayoutPanel.Controls.Add(Me.ActivityGroupStartLagTextBox, 2, 1)
        Me.ActivityGroupTableLayoutPanel.Controls.Add(Me.ActivityGroupStartLinkComboBox, 0, 1)
        Me.ActivityGroupTableLayoutPanel.Controls.Add(Me.EndLagLabel, 1, 2)
        Me.ActivityGroupTableLayoutPanel.Controls.Add(Me.ActivityGroupComboBox, 0, 0)
        Me.ActivityGroupTableLayoutPanel.Controls.Add(Me.StartLagLabel, 1, 1)
        Me.ActivityGroupTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActivityGroupTableLayoutPanel.Location = New System.Drawing.Point(3, 19)
        Me.ActivityGroupTableLayoutPanel.Name = "ActivityGroupTableLayoutPanel"
        Me.ActivityGroupTableLayoutPanel.RowCount = 4
        Me.ActivityGroupTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.ActivityGroupTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.ActivityGroupTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.ActivityGroupTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.ActivityGroupTableLayoutPanel.Size = New System.Drawing.Size(283, 86)
        Me.ActivityGroupTableLayoutPanel.TabIndex = 0
        '
        'ActivityGroupEndLagTextBox
        '
        Me.ActivityGroupEndLagTextBox.AcceptsReturn = True
        Me.ActivityGroupEndLagTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.ActivityGroupEndLagTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ActivityGroupEndLagTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActivityGroupEndLagTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ActivityGroupEndLagTextBox.Location = New System.Drawing.Point(211, 58)
        Me.ActivityGroupEndLagTextBox.MaxLength = 0
        Me.ActivityGroupEndLagTextBox.Name = "ActivityGroupEndLagTextBox"
        Me.ActivityGroupEndLagTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ActivityGroupEndLagTextBox.Size = New System.Drawing.Size(69, 23)
        Me.ActivityGroupEndLagTextBox.TabIndex = 44
        Me.ActivityGroupEndLagTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ActivityGroupEndLinkComboBox
        '
        Me.ActivityGroupEndLinkComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.ActivityGroupEndLinkComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActivityGroupEndLinkComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ActivityGroupEndLinkComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ActivityGroupEndLinkComboBox.Location = New System.Drawing.Point(3, 58)
        Me.ActivityGroupEndLinkComboBox.Name = "ActivityGroupEndLinkComboBox"
        Me.ActivityGroupEndLinkComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ActivityGroupEndLinkComboBox.Size = New System.Drawing.Size(129, 23)
        Me.ActivityGroupEndLinkComboBox.Sorted = True
        Me.ActivityGroupEndLinkComboBox.TabIndex = 42
        '
        'ActivityGroupStartLagTextBox
        '
        Me.ActivityGroupStartLagTextBox.AcceptsReturn = True
        Me.ActivityGroupStartLagTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.ActivityGroupStartLagTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ActivityGroupStartLagTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActivityGroupStartLagTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ActivityGroupStartLagTextBox.Location = New System.Drawing.Point(211, 33)
        Me.ActivityGroupStartLagTextBox.MaxLength = 0
        Me.ActivityGroupStartLagTextBox.Name = "ActivityGroupStartLagTextBox"
        Me.ActivityGroupStartLagTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ActivityGroupStartLagTextBox.Size = New System.Drawing.Size(69, 23)
        Me.ActivityGroupStartLagTextBox.TabIndex = 44
        Me.ActivityGroupStartLagTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ActivityGroupStartLinkComboBox
        '
        Me.ActivityGroupStartLinkComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.ActivityGroupStartLinkComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActivityGroupStartLinkComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ActivityGroupStartLinkComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ActivityGroupStartLinkComboBox.Location = New System.Drawing.Point(3, 33)
        Me.ActivityGroupStartLinkComboBox.Name = "ActivityGroupStartLinkComboBox"
        Me.ActivityGroupStartLinkComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ActivityGroupStartLinkComboBox.Size = New System.Drawing.Size(129, 23)
        Me.ActivityGroupStartLinkComboBox.Sorted = True
        Me.ActivityGroupStartLinkComboBox.TabIndex = 42
        '
        'EndLagLabel
        '
        Me.EndLagLabel.AutoSize = True
        Me.EndLagLabel.BackColor = System.Drawing.SystemColors.Control
        Me.EndLagLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EndLagLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EndLagLabel.Location = New System.Drawing.Point(138, 55)
        Me.EndLagLabel.Name = "EndLagLabel"
        Me.EndLagLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EndLagLabel.Size = New System.Drawing.Size(67, 25)
        Me.EndLagLabel.TabIndex = 43
        Me.EndLagLabel.Text = "  Lag (days)"
        Me.EndLagLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ActivityGroupComboBox
        '
        Me.ActivityGroupComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.ActivityGroupTableLayoutPanel.SetColumnSpan(Me.ActivityGroupComboBox, 3)
        Me.ActivityGroupComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActivityGroupComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ActivityGroupComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ActivityGroupComboBox.Location = New System.Drawing.Point(3, 3)
        Me.ActivityGroupComboBox.Name = "ActivityGroupComboBox"
        Me.ActivityGroupComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ActivityGroupComboBox.Size = New System.Drawing.Size(277, 23)
        Me.ActivityGroupComboBox.Sorted = True
        Me.ActivityGroupComboBox.TabIndex = 41
        '
        'StartLagLabel
        '
        Me.StartLagLabel.AutoSize = True
        Me.StartLagLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StartLagLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StartLagLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StartLagLabel.Location = New System.Drawing.Point(138, 30)
        Me.StartLagLabel.Name = "StartLagLabel"
        Me.StartLagLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartLagLabel.Size = New System.Drawing.Size(67, 25)
        Me.StartLagLabel.TabIndex = 43
        Me.StartLagLabel.Text = "Lag (days)"
        Me.StartLagLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CostGroupBox
        '
        Me.CostGroupBox.Controls.Add(Me.currencyComboBox)
        Me.CostGroupBox.Controls.Add(Me.Label15)
        Me.CostGroupBox.Controls.Add(Me.CashFlowComboBox)
        Me.CostGroupBox.Controls.Add(Me.Label9)
        Me.CostGroupBox.Controls.Add(Me.CostTextBox)
        Me.CostGroupBox.Controls.Add(Me.CostLabel)
        Me.CostGroupBox.Location = New System.Drawing.Point(6, 344)
        Me.CostGroupBox.Name = "CostGroupBox"
        Me.CostGroupBox.Size = New System.Drawing.Size(387, 113)
        Me.CostGroupBox.TabIndex = 42
        Me.CostGroupBox.TabStop = False
        Me.CostGroupBox.Text = "Cost"
        '
        'currencyComboBox
        '
        Me.currencyComboBox.FormattingEnabled = True
        Me.currencyComboBox.Location = New System.Drawing.Point(139, 22)
        Me.currencyComboBox.Name = "currencyComboBox"
        Me.currencyComboBox.Size = New System.Drawing.Size(242, 23)
        Me.currencyComboBox.TabIndex = 18
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(78, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(55, 15)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Currency"
        '
        'CashFlowComboBox
        '
        Me.CashFlowComboBox.FormattingEnabled = True
        Me.CashFlowComboBox.Location = New System.Drawing.Point(139, 80)
        Me.CashFlowComboBox.Name = "CashFlowComboBox"
        Me.CashFlowComboBox.Size = New System.Drawing.Size(242, 23)
        Me.CashFlowComboBox.TabIndex = 20
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(75, 83)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(58, 15)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "CashFlow"
        '
        'CostTextBox
        '
        Me.CostTextBox.AcceptsReturn = True
        Me.CostTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.CostTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CostTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CostTextBox.Location = New System.Drawing.Point(139, 51)
        Me.CostTextBox.MaxLength = 0
        Me.CostTextBox.Name = "CostTextBox"
        Me.CostTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CostTextBox.Size = New System.Drawing.Size(242, 23)
        Me.CostTextBox.TabIndex = 39
        Me.CostTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CostLabel
        '
        Me.CostLabel.AutoSize = True
        Me.CostLabel.BackColor = System.Drawing.SystemColors.Control
        Me.CostLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CostLabel.Location = New System.Drawing.Point(69, 54)
        Me.CostLabel.Name = "CostLabel"
        Me.CostLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CostLabel.Size = New System.Drawing.Size(64, 15)
        Me.CostLabel.TabIndex = 37
        Me.CostLabel.Text = "Cost (MM)"
        '
        'BasicDataGroupBox
        '
        Me.BasicDataGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BasicDataGroupBox.Controls.Add(Me.ProjectGroupOverridingComboBox)
        Me.BasicDataGroupBox.Controls.Add(Me.ProjectGroupLabel)
        Me.BasicDataGroupBox.Controls.Add(Me.Label5)
        Me.BasicDataGroupBox.Controls.Add(Me.ProjectsComboBox)
        Me.BasicDataGroupBox.Controls.Add(Me.Label2)
        Me.BasicDataGroupBox.Controls.Add(Me.ProjectLabel)
        Me.BasicDataGroupBox.Controls.Add(Me.entityModifiedComboBox)
        Me.BasicDataGroupBox.Controls.Add(Me.NameOfChangeBox)
        Me.BasicDataGroupBox.Location = New System.Drawing.Point(6, 8)
        Me.BasicDataGroupBox.Name = "BasicDataGroupBox"
        Me.BasicDataGroupBox.Size = New System.Drawing.Size(387, 153)
        Me.BasicDataGroupBox.TabIndex = 21
        Me.BasicDataGroupBox.TabStop = False
        '
        'ProjectGroupOverridingComboBox
        '
        Me.ProjectGroupOverridingComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectGroupOverridingComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProjectGroupOverridingComboBox.FormattingEnabled = True
        Me.ProjectGroupOverridingComboBox.Location = New System.Drawing.Point(139, 106)
        Me.ProjectGroupOverridingComboBox.Name = "ProjectGroupOverridingComboBox"
        Me.ProjectGroupOverridingComboBox.Size = New System.Drawing.Size(242, 23)
        Me.ProjectGroupOverridingComboBox.TabIndex = 36
        '
        'ProjectGroupLabel
        '
        Me.ProjectGroupLabel.AutoSize = True
        Me.ProjectGroupLabel.Location = New System.Drawing.Point(34, 109)
        Me.ProjectGroupLabel.MaximumSize = New System.Drawing.Size(121, 0)
        Me.ProjectGroupLabel.Name = "ProjectGroupLabel"
        Me.ProjectGroupLabel.Size = New System.Drawing.Size(100, 30)
        Me.ProjectGroupLabel.TabIndex = 35
        Me.ProjectGroupLabel.Text = "Group overriding Project's Group"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(40, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(97, 15)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Name of Change"
        '
        'ProjectsComboBox
        '
        Me.ProjectsComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProjectsComboBox.FormattingEnabled = True
        Me.ProjectsComboBox.Location = New System.Drawing.Point(139, 78)
        Me.ProjectsComboBox.Name = "ProjectsComboBox"
        Me.ProjectsComboBox.Size = New System.Drawing.Size(242, 23)
        Me.ProjectsComboBox.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(4, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(130, 15)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Well or node to change"
        '
        'ProjectLabel
        '
        Me.ProjectLabel.Location = New System.Drawing.Point(2, 74)
        Me.ProjectLabel.Name = "ProjectLabel"
        Me.ProjectLabel.Size = New System.Drawing.Size(131, 35)
        Me.ProjectLabel.TabIndex = 1
        Me.ProjectLabel.Text = "No projects found." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use Add/Edit proje" & _
    "cts."
        Me.ProjectLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'entityModifiedComboBox
        '
        Me.entityModifiedComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.entityModifiedComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.entityModifiedComboBox.DisplayMember = "Name"
        Me.entityModifiedComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.entityModifiedComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.entityModifiedComboBox.Location = New System.Drawing.Point(139, 50)
        Me.entityModifiedComboBox.Name = "entityModifiedComboBox"
        Me.entityModifiedComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.entityModifiedComboBox.Size = New System.Drawing.Size(242, 23)
        Me.entityModifiedComboBox.Sorted = True
        Me.entityModifiedComboBox.TabIndex = 9
        '
        'NameOfChangeBox
        '
        Me.NameOfChangeBox.AcceptsReturn = True
        Me.NameOfChangeBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameOfChangeBox.BackColor = System.Drawing.SystemColors.Window
        Me.NameOfChangeBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.NameOfChangeBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NameOfChangeBox.Location = New System.Drawing.Point(139, 19)
        Me.NameOfChangeBox.MaxLength = 0
        Me.NameOfChangeBox.Name = "NameOfChangeBox"
        Me.NameOfChangeBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NameOfChangeBox.Size = New System.Drawing.Size(242, 23)
        Me.NameOfChangeBox.TabIndex = 3
        Me.NameOfChangeBox.Text = "Facilities upgrade 1"
        '
        'DatesGroupBox
        '
        Me.DatesGroupBox.Controls.Add(Me.HasRepeatEndDateCheckBox)
        Me.DatesGroupBox.Controls.Add(Me.RepeatEndDatePicker)
        Me.DatesGroupBox.Controls.Add(Me.StartDateLabel)
        Me.DatesGroupBox.Controls.Add(Me.EndDateLabel)
        Me.DatesGroupBox.Controls.Add(Me.RepeatIntervalBox)
        Me.DatesGroupBox.Controls.Add(Me.RepeatLabel)
        Me.DatesGroupBox.Controls.Add(Me.IntervalUnitComboBox)
        Me.DatesGroupBox.Controls.Add(Me.EndDatePicker)
        Me.DatesGroupBox.Controls.Add(Me.StartDatePicker)
        Me.DatesGroupBox.Location = New System.Drawing.Point(6, 167)
        Me.DatesGroupBox.Name = "DatesGroupBox"
        Me.DatesGroupBox.Size = New System.Drawing.Size(387, 171)
        Me.DatesGroupBox.TabIndex = 39
        Me.DatesGroupBox.TabStop = False
        Me.DatesGroupBox.Text = "Dates"
        '
        'HasRepeatEndDateCheckBox
        '
        Me.HasRepeatEndDateCheckBox.AutoSize = True
        Me.HasRepeatEndDateCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.HasRepeatEndDateCheckBox.Location = New System.Drawing.Point(42, 113)
        Me.HasRepeatEndDateCheckBox.Name = "HasRepeatEndDateCheckBox"
        Me.HasRepeatEndDateCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HasRepeatEndDateCheckBox.Size = New System.Drawing.Size(112, 19)
        Me.HasRepeatEndDateCheckBox.TabIndex = 46
        Me.HasRepeatEndDateCheckBox.Text = "Repeat End Date"
        Me.HasRepeatEndDateCheckBox.UseVisualStyleBackColor = True
        '
        'RepeatEndDatePicker
        '
        Me.RepeatEndDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.RepeatEndDatePicker.Location = New System.Drawing.Point(139, 138)
        Me.RepeatEndDatePicker.Name = "RepeatEndDatePicker"
        Me.RepeatEndDatePicker.Size = New System.Drawing.Size(242, 23)
        Me.RepeatEndDatePicker.TabIndex = 42
        '
        'StartDateLabel
        '
        Me.StartDateLabel.AutoSize = True
        Me.StartDateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StartDateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StartDateLabel.Location = New System.Drawing.Point(75, 28)
        Me.StartDateLabel.Name = "StartDateLabel"
        Me.StartDateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartDateLabel.Size = New System.Drawing.Size(58, 15)
        Me.StartDateLabel.TabIndex = 12
        Me.StartDateLabel.Text = "Start Date"
        Me.StartDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EndDateLabel
        '
        Me.EndDateLabel.AutoSize = True
        Me.EndDateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.EndDateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EndDateLabel.Location = New System.Drawing.Point(36, 55)
        Me.EndDateLabel.Name = "EndDateLabel"
        Me.EndDateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EndDateLabel.Size = New System.Drawing.Size(97, 15)
        Me.EndDateLabel.TabIndex = 44
        Me.EndDateLabel.Text = "Completion Date"
        Me.EndDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RepeatIntervalBox
        '
        Me.RepeatIntervalBox.AcceptsReturn = True
        Me.RepeatIntervalBox.BackColor = System.Drawing.SystemColors.Window
        Me.RepeatIntervalBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.RepeatIntervalBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RepeatIntervalBox.Location = New System.Drawing.Point(139, 80)
        Me.RepeatIntervalBox.MaxLength = 0
        Me.RepeatIntervalBox.Name = "RepeatIntervalBox"
        Me.RepeatIntervalBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RepeatIntervalBox.Size = New System.Drawing.Size(117, 23)
        Me.RepeatIntervalBox.TabIndex = 0
        Me.RepeatIntervalBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RepeatLabel
        '
        Me.RepeatLabel.AutoSize = True
        Me.RepeatLabel.BackColor = System.Drawing.SystemColors.Control
        Me.RepeatLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RepeatLabel.Location = New System.Drawing.Point(59, 75)
        Me.RepeatLabel.MaximumSize = New System.Drawing.Size(106, 0)
        Me.RepeatLabel.Name = "RepeatLabel"
        Me.RepeatLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RepeatLabel.Size = New System.Drawing.Size(74, 30)
        Me.RepeatLabel.TabIndex = 20
        Me.RepeatLabel.Text = "Repeat every (optional)"
        Me.RepeatLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IntervalUnitComboBox
        '
        Me.IntervalUnitComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.IntervalUnitComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.IntervalUnitComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.IntervalUnitComboBox.FormattingEnabled = True
        Me.IntervalUnitComboBox.Location = New System.Drawing.Point(262, 80)
        Me.IntervalUnitComboBox.Name = "IntervalUnitComboBox"
        Me.IntervalUnitComboBox.Size = New System.Drawing.Size(119, 23)
        Me.IntervalUnitComboBox.TabIndex = 40
        '
        'EndDatePicker
        '
        Me.EndDatePicker.CustomFormat = ""
        Me.EndDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EndDatePicker.Location = New System.Drawing.Point(139, 51)
        Me.EndDatePicker.Name = "EndDatePicker"
        Me.EndDatePicker.Size = New System.Drawing.Size(242, 23)
        Me.EndDatePicker.TabIndex = 45
        Me.EndDatePicker.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'StartDatePicker
        '
        Me.StartDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.StartDatePicker.Location = New System.Drawing.Point(139, 22)
        Me.StartDatePicker.Name = "StartDatePicker"
        Me.StartDatePicker.Size = New System.Drawing.Size(242, 23)
        Me.StartDatePicker.TabIndex = 38
        Me.StartDatePicker.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'ConstraintsTabPage
        '
        Me.ConstraintsTabPage.AutoScroll = True
        Me.ConstraintsTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.ConstraintsTabPage.Controls.Add(Me.minTGLRGroupBox)
        Me.ConstraintsTabPage.Controls.Add(Me.ConstraintsGroupBox)
        Me.ConstraintsTabPage.Controls.Add(Me.AbandonmentGroupBox)
        Me.ConstraintsTabPage.Location = New System.Drawing.Point(4, 24)
        Me.ConstraintsTabPage.Name = "ConstraintsTabPage"
        Me.ConstraintsTabPage.Size = New System.Drawing.Size(723, 566)
        Me.ConstraintsTabPage.TabIndex = 5
        Me.ConstraintsTabPage.Text = "Constraints"
        '
        'minTGLRGroupBox
        '
        Me.minTGLRGroupBox.AutoSize = True
        Me.minTGLRGroupBox.Controls.Add(Me.minTGLRLabel)
        Me.minTGLRGroupBox.Controls.Add(Me.minTGLRunitsLabel)
        Me.minTGLRGroupBox.Controls.Add(Me.minTGLRbox)
        Me.minTGLRGroupBox.Location = New System.Drawing.Point(8, 588)
        Me.minTGLRGroupBox.Name = "minTGLRGroupBox"
        Me.minTGLRGroupBox.Size = New System.Drawing.Size(684, 73)
        Me.minTGLRGroupBox.TabIndex = 44
        Me.minTGLRGroupBox.TabStop = False
        Me.minTGLRGroupBox.Text = "Total Gas to Liquid Ratio (TGLR)"
        '
        'minTGLRLabel
        '
        Me.minTGLRLabel.AutoSize = True
        Me.minTGLRLabel.BackColor = System.Drawing.SystemColors.Control
        Me.minTGLRLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.minTGLRLabel.Location = New System.Drawing.Point(58, 24)
        Me.minTGLRLabel.Name = "minTGLRLabel"
        Me.minTGLRLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.minTGLRLabel.Size = New System.Drawing.Size(90, 30)
        Me.minTGLRLabel.TabIndex = 15
        Me.minTGLRLabel.Text = "Minimum TGLR" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(with gas-lift)"
        '
        'minTGLRunitsLabel
        '
        Me.minTGLRunitsLabel.AutoSize = True
        Me.minTGLRunitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.minTGLRunitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.minTGLRunitsLabel.Location = New System.Drawing.Point(262, 24)
        Me.minTGLRunitsLabel.Name = "minTGLRunitsLabel"
        Me.minTGLRunitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.minTGLRunitsLabel.Size = New System.Drawing.Size(49, 15)
        Me.minTGLRunitsLabel.TabIndex = 17
        Me.minTGLRunitsLabel.Text = "kscf/stb"
        '
        'minTGLRbox
        '
        Me.minTGLRbox.AcceptsReturn = True
        Me.minTGLRbox.BackColor = System.Drawing.SystemColors.Window
        Me.minTGLRbox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.minTGLRbox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.minTGLRbox.Location = New System.Drawing.Point(156, 22)
        Me.minTGLRbox.MaxLength = 0
        Me.minTGLRbox.Name = "minTGLRbox"
        Me.minTGLRbox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.minTGLRbox.Size = New System.Drawing.Size(100, 23)
        Me.minTGLRbox.TabIndex = 16
        Me.minTGLRbox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ConstraintsGroupBox
        '
        Me.ConstraintsGroupBox.Controls.Add(Me.LiftGasUsedTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label24)
        Me.ConstraintsGroupBox.Controls.Add(Me.LiftGasUsedUnitsLabel)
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
        Me.ConstraintsGroupBox.Controls.Add(Me.udfUnitsLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.WaterCutConstraintTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.PgorConstraintUnitsLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.TgorConstraintUnitsLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.WaterCutConstraintUnitsLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.WaterCutConstraintLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.PgorConstraintTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.TgorConstraintLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.TgorConstraintTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.PgorConstraintLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.CompositionPanel)
        Me.ConstraintsGroupBox.Controls.Add(Me.UdfConstraintTextBox)
        Me.ConstraintsGroupBox.Controls.Add(Me.udfLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me.CapacityNoteLabel)
        Me.ConstraintsGroupBox.Controls.Add(Me._change_maxrates_6)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label14)
        Me.ConstraintsGroupBox.Controls.Add(Me.change_units6)
        Me.ConstraintsGroupBox.Controls.Add(Me._change_maxrates_4)
        Me.ConstraintsGroupBox.Controls.Add(Me._change_maxrates_3)
        Me.ConstraintsGroupBox.Controls.Add(Me._change_maxrates_2)
        Me.ConstraintsGroupBox.Controls.Add(Me._change_maxrates_5)
        Me.ConstraintsGroupBox.Controls.Add(Me._change_maxrates_1)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label13)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label12)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label11)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label10)
        Me.ConstraintsGroupBox.Controls.Add(Me.Label8)
        Me.ConstraintsGroupBox.Controls.Add(Me.change_units1)
        Me.ConstraintsGroupBox.Controls.Add(Me.change_units2)
        Me.ConstraintsGroupBox.Controls.Add(Me.change_units3)
        Me.ConstraintsGroupBox.Controls.Add(Me.change_units4)
        Me.ConstraintsGroupBox.Controls.Add(Me.change_units5)
        Me.ConstraintsGroupBox.Location = New System.Drawing.Point(8, 10)
        Me.ConstraintsGroupBox.Name = "ConstraintsGroupBox"
        Me.ConstraintsGroupBox.Size = New System.Drawing.Size(684, 572)
        Me.ConstraintsGroupBox.TabIndex = 0
        Me.ConstraintsGroupBox.TabStop = False
        Me.ConstraintsGroupBox.Text = "Capacity Constraints"
        '
        'LiftGasUsedTextBox
        '
        Me.LiftGasUsedTextBox.AcceptsReturn = True
        Me.LiftGasUsedTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.LiftGasUsedTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.LiftGasUsedTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LiftGasUsedTextBox.Location = New System.Drawing.Point(156, 220)
        Me.LiftGasUsedTextBox.MaxLength = 0
        Me.LiftGasUsedTextBox.Name = "LiftGasUsedTextBox"
        Me.LiftGasUsedTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LiftGasUsedTextBox.Size = New System.Drawing.Size(100, 23)
        Me.LiftGasUsedTextBox.TabIndex = 22
        Me.LiftGasUsedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(52, 223)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label24.Size = New System.Drawing.Size(98, 15)
        Me.Label24.TabIndex = 21
        Me.Label24.Text = "LiftGas Used Rate"
        '
        'LiftGasUsedUnitsLabel
        '
        Me.LiftGasUsedUnitsLabel.AutoSize = True
        Me.LiftGasUsedUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.LiftGasUsedUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LiftGasUsedUnitsLabel.Location = New System.Drawing.Point(262, 223)
        Me.LiftGasUsedUnitsLabel.Name = "LiftGasUsedUnitsLabel"
        Me.LiftGasUsedUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LiftGasUsedUnitsLabel.Size = New System.Drawing.Size(68, 15)
        Me.LiftGasUsedUnitsLabel.TabIndex = 23
        Me.LiftGasUsedUnitsLabel.Text = "MMscf/day"
        '
        'injGasUnitLabel
        '
        Me.injGasUnitLabel.AutoSize = True
        Me.injGasUnitLabel.Location = New System.Drawing.Point(262, 387)
        Me.injGasUnitLabel.Name = "injGasUnitLabel"
        Me.injGasUnitLabel.Size = New System.Drawing.Size(52, 15)
        Me.injGasUnitLabel.TabIndex = 66
        Me.injGasUnitLabel.Text = "kscf/day"
        '
        'injGasConstraintTextBox
        '
        Me.injGasConstraintTextBox.AcceptsReturn = True
        Me.injGasConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.injGasConstraintTextBox.Location = New System.Drawing.Point(156, 384)
        Me.injGasConstraintTextBox.MaxLength = 0
        Me.injGasConstraintTextBox.Name = "injGasConstraintTextBox"
        Me.injGasConstraintTextBox.Size = New System.Drawing.Size(100, 23)
        Me.injGasConstraintTextBox.TabIndex = 65
        Me.injGasConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(49, 387)
        Me.Label53.Name = "Label53"
        Me.Label53.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label53.Size = New System.Drawing.Size(101, 15)
        Me.Label53.TabIndex = 64
        Me.Label53.Text = "Injection Gas Rate"
        '
        'injWaterUnitLabel
        '
        Me.injWaterUnitLabel.AutoSize = True
        Me.injWaterUnitLabel.Location = New System.Drawing.Point(262, 361)
        Me.injWaterUnitLabel.Name = "injWaterUnitLabel"
        Me.injWaterUnitLabel.Size = New System.Drawing.Size(48, 15)
        Me.injWaterUnitLabel.TabIndex = 63
        Me.injWaterUnitLabel.Text = "bbl/day"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(37, 361)
        Me.Label51.Name = "Label51"
        Me.Label51.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label51.Size = New System.Drawing.Size(113, 15)
        Me.Label51.TabIndex = 61
        Me.Label51.Text = "Injection Water Rate"
        '
        'injWaterConstraintTextBox
        '
        Me.injWaterConstraintTextBox.AcceptsReturn = True
        Me.injWaterConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.injWaterConstraintTextBox.Location = New System.Drawing.Point(156, 358)
        Me.injWaterConstraintTextBox.MaxLength = 0
        Me.injWaterConstraintTextBox.Name = "injWaterConstraintTextBox"
        Me.injWaterConstraintTextBox.Size = New System.Drawing.Size(100, 23)
        Me.injWaterConstraintTextBox.TabIndex = 62
        Me.injWaterConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PowerConstraintUnitsLabel
        '
        Me.PowerConstraintUnitsLabel.AutoSize = True
        Me.PowerConstraintUnitsLabel.Location = New System.Drawing.Point(262, 427)
        Me.PowerConstraintUnitsLabel.Name = "PowerConstraintUnitsLabel"
        Me.PowerConstraintUnitsLabel.Size = New System.Drawing.Size(24, 15)
        Me.PowerConstraintUnitsLabel.TabIndex = 60
        Me.PowerConstraintUnitsLabel.Text = "kW"
        '
        'powerConstraintTextBox
        '
        Me.powerConstraintTextBox.AcceptsReturn = True
        Me.powerConstraintTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.powerConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.powerConstraintTextBox.Location = New System.Drawing.Point(156, 424)
        Me.powerConstraintTextBox.MaxLength = 0
        Me.powerConstraintTextBox.Name = "powerConstraintTextBox"
        Me.powerConstraintTextBox.Size = New System.Drawing.Size(100, 23)
        Me.powerConstraintTextBox.TabIndex = 59
        Me.powerConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(61, 427)
        Me.Label44.Name = "Label44"
        Me.Label44.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label44.Size = New System.Drawing.Size(89, 15)
        Me.Label44.TabIndex = 58
        Me.Label44.Text = "Power Supplied"
        '
        'GHGConstraintUnitsLabel
        '
        Me.GHGConstraintUnitsLabel.AutoSize = True
        Me.GHGConstraintUnitsLabel.Location = New System.Drawing.Point(262, 453)
        Me.GHGConstraintUnitsLabel.Name = "GHGConstraintUnitsLabel"
        Me.GHGConstraintUnitsLabel.Size = New System.Drawing.Size(147, 15)
        Me.GHGConstraintUnitsLabel.TabIndex = 57
        Me.GHGConstraintUnitsLabel.Text = "tonne CO₂ equivalent /day"
        '
        'GHGConstraintTextBox
        '
        Me.GHGConstraintTextBox.AcceptsReturn = True
        Me.GHGConstraintTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.GHGConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GHGConstraintTextBox.Location = New System.Drawing.Point(156, 450)
        Me.GHGConstraintTextBox.MaxLength = 0
        Me.GHGConstraintTextBox.Name = "GHGConstraintTextBox"
        Me.GHGConstraintTextBox.Size = New System.Drawing.Size(100, 23)
        Me.GHGConstraintTextBox.TabIndex = 56
        Me.GHGConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(47, 453)
        Me.Label38.Name = "Label38"
        Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label38.Size = New System.Drawing.Size(103, 15)
        Me.Label38.TabIndex = 55
        Me.Label38.Text = "Greenhouse Gases"
        '
        'udfUnitsLabel
        '
        Me.udfUnitsLabel.AutoSize = True
        Me.udfUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.udfUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.udfUnitsLabel.Location = New System.Drawing.Point(262, 171)
        Me.udfUnitsLabel.Name = "udfUnitsLabel"
        Me.udfUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.udfUnitsLabel.Size = New System.Drawing.Size(55, 15)
        Me.udfUnitsLabel.TabIndex = 17
        Me.udfUnitsLabel.Text = "k scf/day"
        '
        'WaterCutConstraintTextBox
        '
        Me.WaterCutConstraintTextBox.AcceptsReturn = True
        Me.WaterCutConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.WaterCutConstraintTextBox.Location = New System.Drawing.Point(156, 263)
        Me.WaterCutConstraintTextBox.MaxLength = 0
        Me.WaterCutConstraintTextBox.Name = "WaterCutConstraintTextBox"
        Me.WaterCutConstraintTextBox.Size = New System.Drawing.Size(100, 23)
        Me.WaterCutConstraintTextBox.TabIndex = 25
        Me.WaterCutConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PgorConstraintUnitsLabel
        '
        Me.PgorConstraintUnitsLabel.AutoSize = True
        Me.PgorConstraintUnitsLabel.Location = New System.Drawing.Point(262, 318)
        Me.PgorConstraintUnitsLabel.Name = "PgorConstraintUnitsLabel"
        Me.PgorConstraintUnitsLabel.Size = New System.Drawing.Size(48, 15)
        Me.PgorConstraintUnitsLabel.TabIndex = 32
        Me.PgorConstraintUnitsLabel.Text = "bbl/day"
        '
        'TgorConstraintUnitsLabel
        '
        Me.TgorConstraintUnitsLabel.AutoSize = True
        Me.TgorConstraintUnitsLabel.Location = New System.Drawing.Point(262, 292)
        Me.TgorConstraintUnitsLabel.Name = "TgorConstraintUnitsLabel"
        Me.TgorConstraintUnitsLabel.Size = New System.Drawing.Size(48, 15)
        Me.TgorConstraintUnitsLabel.TabIndex = 29
        Me.TgorConstraintUnitsLabel.Text = "bbl/day"
        '
        'WaterCutConstraintUnitsLabel
        '
        Me.WaterCutConstraintUnitsLabel.AutoSize = True
        Me.WaterCutConstraintUnitsLabel.Location = New System.Drawing.Point(262, 266)
        Me.WaterCutConstraintUnitsLabel.Name = "WaterCutConstraintUnitsLabel"
        Me.WaterCutConstraintUnitsLabel.Size = New System.Drawing.Size(50, 15)
        Me.WaterCutConstraintUnitsLabel.TabIndex = 26
        Me.WaterCutConstraintUnitsLabel.Text = "Fraction"
        '
        'WaterCutConstraintLabel
        '
        Me.WaterCutConstraintLabel.AutoSize = True
        Me.WaterCutConstraintLabel.Location = New System.Drawing.Point(90, 266)
        Me.WaterCutConstraintLabel.Name = "WaterCutConstraintLabel"
        Me.WaterCutConstraintLabel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.WaterCutConstraintLabel.Size = New System.Drawing.Size(60, 15)
        Me.WaterCutConstraintLabel.TabIndex = 24
        Me.WaterCutConstraintLabel.Text = "Water-cut"
        '
        'PgorConstraintTextBox
        '
        Me.PgorConstraintTextBox.AcceptsReturn = True
        Me.PgorConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PgorConstraintTextBox.Location = New System.Drawing.Point(156, 315)
        Me.PgorConstraintTextBox.MaxLength = 0
        Me.PgorConstraintTextBox.Name = "PgorConstraintTextBox"
        Me.PgorConstraintTextBox.Size = New System.Drawing.Size(100, 23)
        Me.PgorConstraintTextBox.TabIndex = 31
        Me.PgorConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TgorConstraintLabel
        '
        Me.TgorConstraintLabel.AutoSize = True
        Me.TgorConstraintLabel.Location = New System.Drawing.Point(45, 292)
        Me.TgorConstraintLabel.Name = "TgorConstraintLabel"
        Me.TgorConstraintLabel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TgorConstraintLabel.Size = New System.Drawing.Size(106, 15)
        Me.TgorConstraintLabel.TabIndex = 27
        Me.TgorConstraintLabel.Text = "TotalGas : Oil Ratio"
        '
        'TgorConstraintTextBox
        '
        Me.TgorConstraintTextBox.AcceptsReturn = True
        Me.TgorConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TgorConstraintTextBox.Location = New System.Drawing.Point(156, 289)
        Me.TgorConstraintTextBox.MaxLength = 0
        Me.TgorConstraintTextBox.Name = "TgorConstraintTextBox"
        Me.TgorConstraintTextBox.Size = New System.Drawing.Size(100, 23)
        Me.TgorConstraintTextBox.TabIndex = 28
        Me.TgorConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PgorConstraintLabel
        '
        Me.PgorConstraintLabel.AutoSize = True
        Me.PgorConstraintLabel.Location = New System.Drawing.Point(19, 318)
        Me.PgorConstraintLabel.Name = "PgorConstraintLabel"
        Me.PgorConstraintLabel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.PgorConstraintLabel.Size = New System.Drawing.Size(131, 15)
        Me.PgorConstraintLabel.TabIndex = 30
        Me.PgorConstraintLabel.Text = "ProducedGas : Oil Ratio"
        '
        'CompositionPanel
        '
        Me.CompositionPanel.Controls.Add(Me.CompositionLabel)
        Me.CompositionPanel.Controls.Add(Me.H2SFractionTextBox)
        Me.CompositionPanel.Controls.Add(Me.CO2Label)
        Me.CompositionPanel.Controls.Add(Me.H2SLabel)
        Me.CompositionPanel.Controls.Add(Me.CO2FractionTextBox)
        Me.CompositionPanel.Location = New System.Drawing.Point(39, 479)
        Me.CompositionPanel.Name = "CompositionPanel"
        Me.CompositionPanel.Size = New System.Drawing.Size(503, 77)
        Me.CompositionPanel.TabIndex = 32
        '
        'CompositionLabel
        '
        Me.CompositionLabel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic)
        Me.CompositionLabel.Location = New System.Drawing.Point(223, 8)
        Me.CompositionLabel.Name = "CompositionLabel"
        Me.CompositionLabel.Size = New System.Drawing.Size(253, 65)
        Me.CompositionLabel.TabIndex = 31
        Me.CompositionLabel.Text = "Note - From the main menu, choose ""View / Settings for current model"" and ensure " & _
    "that the ""Track composition"" option is selected."
        '
        'H2SFractionTextBox
        '
        Me.H2SFractionTextBox.AcceptsReturn = True
        Me.H2SFractionTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.H2SFractionTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.H2SFractionTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.H2SFractionTextBox.Location = New System.Drawing.Point(117, 36)
        Me.H2SFractionTextBox.MaxLength = 0
        Me.H2SFractionTextBox.Name = "H2SFractionTextBox"
        Me.H2SFractionTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.H2SFractionTextBox.Size = New System.Drawing.Size(100, 23)
        Me.H2SFractionTextBox.TabIndex = 27
        Me.H2SFractionTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CO2Label
        '
        Me.CO2Label.AutoSize = True
        Me.CO2Label.BackColor = System.Drawing.SystemColors.Control
        Me.CO2Label.Location = New System.Drawing.Point(37, 11)
        Me.CO2Label.Name = "CO2Label"
        Me.CO2Label.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CO2Label.Size = New System.Drawing.Size(74, 15)
        Me.CO2Label.TabIndex = 24
        Me.CO2Label.Text = "CO₂ Fraction"
        '
        'H2SLabel
        '
        Me.H2SLabel.AutoSize = True
        Me.H2SLabel.BackColor = System.Drawing.SystemColors.Control
        Me.H2SLabel.Location = New System.Drawing.Point(39, 39)
        Me.H2SLabel.Name = "H2SLabel"
        Me.H2SLabel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.H2SLabel.Size = New System.Drawing.Size(72, 15)
        Me.H2SLabel.TabIndex = 26
        Me.H2SLabel.Text = "H₂S Fraction"
        '
        'CO2FractionTextBox
        '
        Me.CO2FractionTextBox.AcceptsReturn = True
        Me.CO2FractionTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.CO2FractionTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CO2FractionTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CO2FractionTextBox.Location = New System.Drawing.Point(117, 8)
        Me.CO2FractionTextBox.MaxLength = 0
        Me.CO2FractionTextBox.Name = "CO2FractionTextBox"
        Me.CO2FractionTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CO2FractionTextBox.Size = New System.Drawing.Size(100, 23)
        Me.CO2FractionTextBox.TabIndex = 25
        Me.CO2FractionTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UdfConstraintTextBox
        '
        Me.UdfConstraintTextBox.AcceptsReturn = True
        Me.UdfConstraintTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.UdfConstraintTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UdfConstraintTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.UdfConstraintTextBox.Location = New System.Drawing.Point(156, 168)
        Me.UdfConstraintTextBox.MaxLength = 0
        Me.UdfConstraintTextBox.Name = "UdfConstraintTextBox"
        Me.UdfConstraintTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UdfConstraintTextBox.Size = New System.Drawing.Size(100, 23)
        Me.UdfConstraintTextBox.TabIndex = 16
        Me.UdfConstraintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'udfLabel
        '
        Me.udfLabel.BackColor = System.Drawing.SystemColors.Control
        Me.udfLabel.Location = New System.Drawing.Point(17, 171)
        Me.udfLabel.Name = "udfLabel"
        Me.udfLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.udfLabel.Size = New System.Drawing.Size(133, 15)
        Me.udfLabel.TabIndex = 15
        Me.udfLabel.Text = "UDF (do not autosize)"
        Me.udfLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CapacityNoteLabel
        '
        Me.CapacityNoteLabel.AutoSize = True
        Me.CapacityNoteLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.CapacityNoteLabel.Location = New System.Drawing.Point(17, 20)
        Me.CapacityNoteLabel.Name = "CapacityNoteLabel"
        Me.CapacityNoteLabel.Size = New System.Drawing.Size(371, 15)
        Me.CapacityNoteLabel.TabIndex = 0
        Me.CapacityNoteLabel.Text = "Leave blank for no constraint; 'Unchanged' to keep existing constraint"
        '
        '_change_maxrates_6
        '
        Me._change_maxrates_6.AcceptsReturn = True
        Me._change_maxrates_6.BackColor = System.Drawing.SystemColors.Window
        Me._change_maxrates_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._change_maxrates_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._change_maxrates_6.Location = New System.Drawing.Point(156, 142)
        Me._change_maxrates_6.MaxLength = 0
        Me._change_maxrates_6.Name = "_change_maxrates_6"
        Me._change_maxrates_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._change_maxrates_6.Size = New System.Drawing.Size(100, 23)
        Me._change_maxrates_6.TabIndex = 13
        Me._change_maxrates_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Location = New System.Drawing.Point(44, 145)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label14.Size = New System.Drawing.Size(106, 15)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Produced Gas Rate"
        '
        'change_units6
        '
        Me.change_units6.AutoSize = True
        Me.change_units6.BackColor = System.Drawing.SystemColors.Control
        Me.change_units6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.change_units6.Location = New System.Drawing.Point(262, 145)
        Me.change_units6.Name = "change_units6"
        Me.change_units6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.change_units6.Size = New System.Drawing.Size(68, 15)
        Me.change_units6.TabIndex = 14
        Me.change_units6.Text = "MMscf/day"
        '
        '_change_maxrates_4
        '
        Me._change_maxrates_4.AcceptsReturn = True
        Me._change_maxrates_4.BackColor = System.Drawing.SystemColors.Window
        Me._change_maxrates_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._change_maxrates_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._change_maxrates_4.Location = New System.Drawing.Point(156, 116)
        Me._change_maxrates_4.MaxLength = 0
        Me._change_maxrates_4.Name = "_change_maxrates_4"
        Me._change_maxrates_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._change_maxrates_4.Size = New System.Drawing.Size(100, 23)
        Me._change_maxrates_4.TabIndex = 10
        Me._change_maxrates_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_change_maxrates_3
        '
        Me._change_maxrates_3.AcceptsReturn = True
        Me._change_maxrates_3.BackColor = System.Drawing.SystemColors.Window
        Me._change_maxrates_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._change_maxrates_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._change_maxrates_3.Location = New System.Drawing.Point(156, 90)
        Me._change_maxrates_3.MaxLength = 0
        Me._change_maxrates_3.Name = "_change_maxrates_3"
        Me._change_maxrates_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._change_maxrates_3.Size = New System.Drawing.Size(100, 23)
        Me._change_maxrates_3.TabIndex = 7
        Me._change_maxrates_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_change_maxrates_2
        '
        Me._change_maxrates_2.AcceptsReturn = True
        Me._change_maxrates_2.BackColor = System.Drawing.SystemColors.Window
        Me._change_maxrates_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._change_maxrates_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._change_maxrates_2.Location = New System.Drawing.Point(156, 64)
        Me._change_maxrates_2.MaxLength = 0
        Me._change_maxrates_2.Name = "_change_maxrates_2"
        Me._change_maxrates_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._change_maxrates_2.Size = New System.Drawing.Size(100, 23)
        Me._change_maxrates_2.TabIndex = 4
        Me._change_maxrates_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_change_maxrates_5
        '
        Me._change_maxrates_5.AcceptsReturn = True
        Me._change_maxrates_5.BackColor = System.Drawing.SystemColors.Window
        Me._change_maxrates_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._change_maxrates_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._change_maxrates_5.Location = New System.Drawing.Point(156, 194)
        Me._change_maxrates_5.MaxLength = 0
        Me._change_maxrates_5.Name = "_change_maxrates_5"
        Me._change_maxrates_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._change_maxrates_5.Size = New System.Drawing.Size(100, 23)
        Me._change_maxrates_5.TabIndex = 19
        Me._change_maxrates_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_change_maxrates_1
        '
        Me._change_maxrates_1.AcceptsReturn = True
        Me._change_maxrates_1.BackColor = System.Drawing.SystemColors.Window
        Me._change_maxrates_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._change_maxrates_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._change_maxrates_1.Location = New System.Drawing.Point(156, 38)
        Me._change_maxrates_1.MaxLength = 0
        Me._change_maxrates_1.Name = "_change_maxrates_1"
        Me._change_maxrates_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._change_maxrates_1.Size = New System.Drawing.Size(100, 23)
        Me._change_maxrates_1.TabIndex = 1
        Me._change_maxrates_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(32, 197)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label13.Size = New System.Drawing.Size(118, 15)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "LiftGas Supplied Rate"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(70, 119)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label12.Size = New System.Drawing.Size(81, 15)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "Total Gas Rate"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(84, 93)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label11.Size = New System.Drawing.Size(66, 15)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Liquid Rate"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(86, 67)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label10.Size = New System.Drawing.Size(64, 15)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Water Rate"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(102, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label8.Size = New System.Drawing.Size(48, 15)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Oil Rate"
        '
        'change_units1
        '
        Me.change_units1.AutoSize = True
        Me.change_units1.BackColor = System.Drawing.SystemColors.Control
        Me.change_units1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.change_units1.Location = New System.Drawing.Point(262, 41)
        Me.change_units1.Name = "change_units1"
        Me.change_units1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.change_units1.Size = New System.Drawing.Size(47, 15)
        Me.change_units1.TabIndex = 2
        Me.change_units1.Text = "stb/day"
        '
        'change_units2
        '
        Me.change_units2.AutoSize = True
        Me.change_units2.BackColor = System.Drawing.SystemColors.Control
        Me.change_units2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.change_units2.Location = New System.Drawing.Point(262, 67)
        Me.change_units2.Name = "change_units2"
        Me.change_units2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.change_units2.Size = New System.Drawing.Size(47, 15)
        Me.change_units2.TabIndex = 5
        Me.change_units2.Text = "stb/day"
        '
        'change_units3
        '
        Me.change_units3.AutoSize = True
        Me.change_units3.BackColor = System.Drawing.SystemColors.Control
        Me.change_units3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.change_units3.Location = New System.Drawing.Point(262, 93)
        Me.change_units3.Name = "change_units3"
        Me.change_units3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.change_units3.Size = New System.Drawing.Size(47, 15)
        Me.change_units3.TabIndex = 8
        Me.change_units3.Text = "stb/day"
        '
        'change_units4
        '
        Me.change_units4.AutoSize = True
        Me.change_units4.BackColor = System.Drawing.SystemColors.Control
        Me.change_units4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.change_units4.Location = New System.Drawing.Point(262, 119)
        Me.change_units4.Name = "change_units4"
        Me.change_units4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.change_units4.Size = New System.Drawing.Size(68, 15)
        Me.change_units4.TabIndex = 11
        Me.change_units4.Text = "MMscf/day"
        '
        'change_units5
        '
        Me.change_units5.AutoSize = True
        Me.change_units5.BackColor = System.Drawing.SystemColors.Control
        Me.change_units5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.change_units5.Location = New System.Drawing.Point(262, 197)
        Me.change_units5.Name = "change_units5"
        Me.change_units5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.change_units5.Size = New System.Drawing.Size(68, 15)
        Me.change_units5.TabIndex = 20
        Me.change_units5.Text = "MMscf/day"
        '
        'AbandonmentGroupBox
        '
        Me.AbandonmentGroupBox.AutoSize = True
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentGasRateTextBox)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentOilRateTextBox)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentGasRateUnitsLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentOilRateUnitsLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentGasRateLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentOilRateLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentPgorTextBox)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentWaterCutTextBox)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentPgorUnitsLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentWaterCutUnitsLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentGORLabel)
        Me.AbandonmentGroupBox.Controls.Add(Me.AbandonmentCutLabel)
        Me.AbandonmentGroupBox.Location = New System.Drawing.Point(8, 667)
        Me.AbandonmentGroupBox.Name = "AbandonmentGroupBox"
        Me.AbandonmentGroupBox.Size = New System.Drawing.Size(684, 143)
        Me.AbandonmentGroupBox.TabIndex = 42
        Me.AbandonmentGroupBox.TabStop = False
        Me.AbandonmentGroupBox.Text = "Abandon when one or more criteria hit"
        '
        'AbandonmentGasRateTextBox
        '
        Me.AbandonmentGasRateTextBox.AcceptsReturn = True
        Me.AbandonmentGasRateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.AbandonmentGasRateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AbandonmentGasRateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AbandonmentGasRateTextBox.Location = New System.Drawing.Point(156, 47)
        Me.AbandonmentGasRateTextBox.MaxLength = 0
        Me.AbandonmentGasRateTextBox.Name = "AbandonmentGasRateTextBox"
        Me.AbandonmentGasRateTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentGasRateTextBox.Size = New System.Drawing.Size(100, 23)
        Me.AbandonmentGasRateTextBox.TabIndex = 49
        Me.AbandonmentGasRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AbandonmentOilRateTextBox
        '
        Me.AbandonmentOilRateTextBox.AcceptsReturn = True
        Me.AbandonmentOilRateTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.AbandonmentOilRateTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AbandonmentOilRateTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AbandonmentOilRateTextBox.Location = New System.Drawing.Point(156, 23)
        Me.AbandonmentOilRateTextBox.MaxLength = 0
        Me.AbandonmentOilRateTextBox.Name = "AbandonmentOilRateTextBox"
        Me.AbandonmentOilRateTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentOilRateTextBox.Size = New System.Drawing.Size(100, 23)
        Me.AbandonmentOilRateTextBox.TabIndex = 46
        Me.AbandonmentOilRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AbandonmentGasRateUnitsLabel
        '
        Me.AbandonmentGasRateUnitsLabel.AutoSize = True
        Me.AbandonmentGasRateUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AbandonmentGasRateUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AbandonmentGasRateUnitsLabel.Location = New System.Drawing.Point(262, 48)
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
        Me.AbandonmentOilRateUnitsLabel.Location = New System.Drawing.Point(262, 25)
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
        Me.AbandonmentGasRateLabel.Location = New System.Drawing.Point(48, 43)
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
        Me.AbandonmentOilRateLabel.Location = New System.Drawing.Point(79, 21)
        Me.AbandonmentOilRateLabel.Name = "AbandonmentOilRateLabel"
        Me.AbandonmentOilRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentOilRateLabel.Size = New System.Drawing.Size(68, 22)
        Me.AbandonmentOilRateLabel.TabIndex = 45
        Me.AbandonmentOilRateLabel.Text = "Oil Rate <"
        Me.AbandonmentOilRateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AbandonmentPgorTextBox
        '
        Me.AbandonmentPgorTextBox.AcceptsReturn = True
        Me.AbandonmentPgorTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.AbandonmentPgorTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AbandonmentPgorTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AbandonmentPgorTextBox.Location = New System.Drawing.Point(156, 98)
        Me.AbandonmentPgorTextBox.MaxLength = 0
        Me.AbandonmentPgorTextBox.Name = "AbandonmentPgorTextBox"
        Me.AbandonmentPgorTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentPgorTextBox.Size = New System.Drawing.Size(100, 23)
        Me.AbandonmentPgorTextBox.TabIndex = 43
        Me.AbandonmentPgorTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AbandonmentWaterCutTextBox
        '
        Me.AbandonmentWaterCutTextBox.AcceptsReturn = True
        Me.AbandonmentWaterCutTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.AbandonmentWaterCutTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AbandonmentWaterCutTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AbandonmentWaterCutTextBox.Location = New System.Drawing.Point(156, 74)
        Me.AbandonmentWaterCutTextBox.MaxLength = 0
        Me.AbandonmentWaterCutTextBox.Name = "AbandonmentWaterCutTextBox"
        Me.AbandonmentWaterCutTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentWaterCutTextBox.Size = New System.Drawing.Size(100, 23)
        Me.AbandonmentWaterCutTextBox.TabIndex = 40
        Me.AbandonmentWaterCutTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AbandonmentPgorUnitsLabel
        '
        Me.AbandonmentPgorUnitsLabel.AutoSize = True
        Me.AbandonmentPgorUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AbandonmentPgorUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AbandonmentPgorUnitsLabel.Location = New System.Drawing.Point(262, 100)
        Me.AbandonmentPgorUnitsLabel.Name = "AbandonmentPgorUnitsLabel"
        Me.AbandonmentPgorUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentPgorUnitsLabel.Size = New System.Drawing.Size(49, 15)
        Me.AbandonmentPgorUnitsLabel.TabIndex = 44
        Me.AbandonmentPgorUnitsLabel.Text = "kscf/stb"
        '
        'AbandonmentWaterCutUnitsLabel
        '
        Me.AbandonmentWaterCutUnitsLabel.AutoSize = True
        Me.AbandonmentWaterCutUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AbandonmentWaterCutUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AbandonmentWaterCutUnitsLabel.Location = New System.Drawing.Point(262, 76)
        Me.AbandonmentWaterCutUnitsLabel.Name = "AbandonmentWaterCutUnitsLabel"
        Me.AbandonmentWaterCutUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentWaterCutUnitsLabel.Size = New System.Drawing.Size(48, 15)
        Me.AbandonmentWaterCutUnitsLabel.TabIndex = 41
        Me.AbandonmentWaterCutUnitsLabel.Text = "fraction"
        '
        'AbandonmentGORLabel
        '
        Me.AbandonmentGORLabel.BackColor = System.Drawing.SystemColors.Control
        Me.AbandonmentGORLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AbandonmentGORLabel.Location = New System.Drawing.Point(58, 97)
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
        Me.AbandonmentCutLabel.Location = New System.Drawing.Point(65, 73)
        Me.AbandonmentCutLabel.Name = "AbandonmentCutLabel"
        Me.AbandonmentCutLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AbandonmentCutLabel.Size = New System.Drawing.Size(82, 20)
        Me.AbandonmentCutLabel.TabIndex = 39
        Me.AbandonmentCutLabel.Text = "Water-cut >"
        Me.AbandonmentCutLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PressureTabPage
        '
        Me.PressureTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.PressureTabPage.Controls.Add(Me.PressureConstraintsGroupBox)
        Me.PressureTabPage.Controls.Add(Me.PipelineGroupBox)
        Me.PressureTabPage.Location = New System.Drawing.Point(4, 24)
        Me.PressureTabPage.Name = "PressureTabPage"
        Me.PressureTabPage.Size = New System.Drawing.Size(723, 566)
        Me.PressureTabPage.TabIndex = 7
        Me.PressureTabPage.Text = "Pressure"
        '
        'PressureConstraintsGroupBox
        '
        Me.PressureConstraintsGroupBox.AutoSize = True
        Me.PressureConstraintsGroupBox.Controls.Add(Me.Label16)
        Me.PressureConstraintsGroupBox.Controls.Add(Me.ThpTextBox)
        Me.PressureConstraintsGroupBox.Controls.Add(Me.BhpTextBox)
        Me.PressureConstraintsGroupBox.Controls.Add(Me.Label18)
        Me.PressureConstraintsGroupBox.Controls.Add(Me.Label21)
        Me.PressureConstraintsGroupBox.Controls.Add(Me.BhpUnitsLabel)
        Me.PressureConstraintsGroupBox.Controls.Add(Me.ThpUnitsLabel)
        Me.PressureConstraintsGroupBox.Location = New System.Drawing.Point(8, 100)
        Me.PressureConstraintsGroupBox.Name = "PressureConstraintsGroupBox"
        Me.PressureConstraintsGroupBox.Size = New System.Drawing.Size(426, 119)
        Me.PressureConstraintsGroupBox.TabIndex = 26
        Me.PressureConstraintsGroupBox.TabStop = False
        Me.PressureConstraintsGroupBox.Text = "Pressure Constraints"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic)
        Me.Label16.Location = New System.Drawing.Point(6, 28)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(334, 13)
        Me.Label16.TabIndex = 28
        Me.Label16.Text = "Leave blank for no constraint; 'Unchanged' to keep existing constraint"
        '
        'ThpTextBox
        '
        Me.ThpTextBox.AcceptsReturn = True
        Me.ThpTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.ThpTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ThpTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ThpTextBox.Location = New System.Drawing.Point(153, 74)
        Me.ThpTextBox.MaxLength = 0
        Me.ThpTextBox.Name = "ThpTextBox"
        Me.ThpTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ThpTextBox.Size = New System.Drawing.Size(145, 23)
        Me.ThpTextBox.TabIndex = 26
        Me.ThpTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BhpTextBox
        '
        Me.BhpTextBox.AcceptsReturn = True
        Me.BhpTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.BhpTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.BhpTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.BhpTextBox.Location = New System.Drawing.Point(153, 48)
        Me.BhpTextBox.MaxLength = 0
        Me.BhpTextBox.Name = "BhpTextBox"
        Me.BhpTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BhpTextBox.Size = New System.Drawing.Size(145, 23)
        Me.BhpTextBox.TabIndex = 23
        Me.BhpTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(70, 77)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(83, 15)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "Pipe-end/THP"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(69, 51)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(83, 15)
        Me.Label21.TabIndex = 22
        Me.Label21.Text = "Manifold/BHP"
        '
        'BhpUnitsLabel
        '
        Me.BhpUnitsLabel.AutoSize = True
        Me.BhpUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.BhpUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BhpUnitsLabel.Location = New System.Drawing.Point(304, 51)
        Me.BhpUnitsLabel.Name = "BhpUnitsLabel"
        Me.BhpUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BhpUnitsLabel.Size = New System.Drawing.Size(28, 15)
        Me.BhpUnitsLabel.TabIndex = 24
        Me.BhpUnitsLabel.Text = "psia"
        '
        'ThpUnitsLabel
        '
        Me.ThpUnitsLabel.AutoSize = True
        Me.ThpUnitsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ThpUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ThpUnitsLabel.Location = New System.Drawing.Point(304, 77)
        Me.ThpUnitsLabel.Name = "ThpUnitsLabel"
        Me.ThpUnitsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ThpUnitsLabel.Size = New System.Drawing.Size(28, 15)
        Me.ThpUnitsLabel.TabIndex = 27
        Me.ThpUnitsLabel.Text = "psia"
        '
        'PipelineGroupBox
        '
        Me.PipelineGroupBox.AutoSize = True
        Me.PipelineGroupBox.Controls.Add(Me.tubingNameBrowseButton)
        Me.PipelineGroupBox.Controls.Add(Me.tubingNameTextBox)
        Me.PipelineGroupBox.Controls.Add(Me.Label7)
        Me.PipelineGroupBox.Location = New System.Drawing.Point(8, 18)
        Me.PipelineGroupBox.Name = "PipelineGroupBox"
        Me.PipelineGroupBox.Size = New System.Drawing.Size(426, 64)
        Me.PipelineGroupBox.TabIndex = 25
        Me.PipelineGroupBox.TabStop = False
        Me.PipelineGroupBox.Text = "Pipeline"
        '
        'tubingNameBrowseButton
        '
        Me.tubingNameBrowseButton.AutoSize = True
        Me.tubingNameBrowseButton.Location = New System.Drawing.Point(346, 16)
        Me.tubingNameBrowseButton.Name = "tubingNameBrowseButton"
        Me.tubingNameBrowseButton.Size = New System.Drawing.Size(74, 25)
        Me.tubingNameBrowseButton.TabIndex = 49
        Me.tubingNameBrowseButton.Text = "Browse..."
        Me.tubingNameBrowseButton.UseVisualStyleBackColor = True
        '
        'tubingNameTextBox
        '
        Me.tubingNameTextBox.AcceptsReturn = True
        Me.tubingNameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.tubingNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tubingNameTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tubingNameTextBox.Location = New System.Drawing.Point(119, 19)
        Me.tubingNameTextBox.MaxLength = 0
        Me.tubingNameTextBox.Name = "tubingNameTextBox"
        Me.tubingNameTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tubingNameTextBox.Size = New System.Drawing.Size(221, 23)
        Me.tubingNameTextBox.TabIndex = 48
        Me.tubingNameTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(9, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(107, 15)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "New Pipeline Table"
        '
        'MultipliersTabPage
        '
        Me.MultipliersTabPage.AutoScroll = True
        Me.MultipliersTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.MultipliersTabPage.Controls.Add(Me.FuelConsumptionMultiplierTextBox)
        Me.MultipliersTabPage.Controls.Add(Me.FuelConsumptionMultiplierLabel)
        Me.MultipliersTabPage.Controls.Add(Me.GHGMultiplierTextBox)
        Me.MultipliersTabPage.Controls.Add(Me.GHGMultiplierLabel)
        Me.MultipliersTabPage.Controls.Add(Me.PowerUsedMultiplierTextBox)
        Me.MultipliersTabPage.Controls.Add(Me.PowerUsedMultiplierLabel)
        Me.MultipliersTabPage.Controls.Add(Me.MultipliersGroupBox)
        Me.MultipliersTabPage.Location = New System.Drawing.Point(4, 24)
        Me.MultipliersTabPage.Name = "MultipliersTabPage"
        Me.MultipliersTabPage.Size = New System.Drawing.Size(723, 566)
        Me.MultipliersTabPage.TabIndex = 2
        Me.MultipliersTabPage.Text = "Multipliers"
        '
        'FuelConsumptionMultiplierTextBox
        '
        Me.FuelConsumptionMultiplierTextBox.AcceptsReturn = True
        Me.FuelConsumptionMultiplierTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.FuelConsumptionMultiplierTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.FuelConsumptionMultiplierTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FuelConsumptionMultiplierTextBox.Location = New System.Drawing.Point(195, 173)
        Me.FuelConsumptionMultiplierTextBox.MaxLength = 0
        Me.FuelConsumptionMultiplierTextBox.Name = "FuelConsumptionMultiplierTextBox"
        Me.FuelConsumptionMultiplierTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FuelConsumptionMultiplierTextBox.Size = New System.Drawing.Size(73, 23)
        Me.FuelConsumptionMultiplierTextBox.TabIndex = 29
        Me.FuelConsumptionMultiplierTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FuelConsumptionMultiplierLabel
        '
        Me.FuelConsumptionMultiplierLabel.AutoSize = True
        Me.FuelConsumptionMultiplierLabel.BackColor = System.Drawing.SystemColors.Control
        Me.FuelConsumptionMultiplierLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FuelConsumptionMultiplierLabel.Location = New System.Drawing.Point(32, 176)
        Me.FuelConsumptionMultiplierLabel.Name = "FuelConsumptionMultiplierLabel"
        Me.FuelConsumptionMultiplierLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FuelConsumptionMultiplierLabel.Size = New System.Drawing.Size(157, 15)
        Me.FuelConsumptionMultiplierLabel.TabIndex = 28
        Me.FuelConsumptionMultiplierLabel.Text = "Fuel consumption multiplier"
        '
        'GHGMultiplierTextBox
        '
        Me.GHGMultiplierTextBox.AcceptsReturn = True
        Me.GHGMultiplierTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.GHGMultiplierTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GHGMultiplierTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GHGMultiplierTextBox.Location = New System.Drawing.Point(196, 231)
        Me.GHGMultiplierTextBox.MaxLength = 0
        Me.GHGMultiplierTextBox.Name = "GHGMultiplierTextBox"
        Me.GHGMultiplierTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GHGMultiplierTextBox.Size = New System.Drawing.Size(73, 23)
        Me.GHGMultiplierTextBox.TabIndex = 26
        Me.GHGMultiplierTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GHGMultiplierLabel
        '
        Me.GHGMultiplierLabel.AutoSize = True
        Me.GHGMultiplierLabel.BackColor = System.Drawing.SystemColors.Control
        Me.GHGMultiplierLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GHGMultiplierLabel.Location = New System.Drawing.Point(43, 234)
        Me.GHGMultiplierLabel.Name = "GHGMultiplierLabel"
        Me.GHGMultiplierLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GHGMultiplierLabel.Size = New System.Drawing.Size(145, 15)
        Me.GHGMultiplierLabel.TabIndex = 27
        Me.GHGMultiplierLabel.Text = "Greenhouse gas multiplier"
        '
        'PowerUsedMultiplierTextBox
        '
        Me.PowerUsedMultiplierTextBox.AcceptsReturn = True
        Me.PowerUsedMultiplierTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.PowerUsedMultiplierTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PowerUsedMultiplierTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PowerUsedMultiplierTextBox.Location = New System.Drawing.Point(196, 202)
        Me.PowerUsedMultiplierTextBox.MaxLength = 0
        Me.PowerUsedMultiplierTextBox.Name = "PowerUsedMultiplierTextBox"
        Me.PowerUsedMultiplierTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PowerUsedMultiplierTextBox.Size = New System.Drawing.Size(73, 23)
        Me.PowerUsedMultiplierTextBox.TabIndex = 24
        Me.PowerUsedMultiplierTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PowerUsedMultiplierLabel
        '
        Me.PowerUsedMultiplierLabel.AutoSize = True
        Me.PowerUsedMultiplierLabel.BackColor = System.Drawing.SystemColors.Control
        Me.PowerUsedMultiplierLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PowerUsedMultiplierLabel.Location = New System.Drawing.Point(67, 205)
        Me.PowerUsedMultiplierLabel.Name = "PowerUsedMultiplierLabel"
        Me.PowerUsedMultiplierLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PowerUsedMultiplierLabel.Size = New System.Drawing.Size(122, 15)
        Me.PowerUsedMultiplierLabel.TabIndex = 25
        Me.PowerUsedMultiplierLabel.Text = "Power used multiplier"
        '
        'MultipliersGroupBox
        '
        Me.MultipliersGroupBox.AutoSize = True
        Me.MultipliersGroupBox.BackColor = System.Drawing.SystemColors.Control
        Me.MultipliersGroupBox.Controls.Add(Me.UseRampingCheckBox)
        Me.MultipliersGroupBox.Controls.Add(Me.Label17)
        Me.MultipliersGroupBox.Controls.Add(Me.ValueMultiplierTextBox)
        Me.MultipliersGroupBox.Controls.Add(Me.ValueMultiplierLabel)
        Me.MultipliersGroupBox.Controls.Add(Me.reservesMultiplierTextBox)
        Me.MultipliersGroupBox.Controls.Add(Me.ratesMultiplierTextbox)
        Me.MultipliersGroupBox.Controls.Add(Me.ReservesMultiplierLabel)
        Me.MultipliersGroupBox.Controls.Add(Me.RatesMultiplierLabel)
        Me.MultipliersGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.MultipliersGroupBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MultipliersGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.MultipliersGroupBox.Name = "MultipliersGroupBox"
        Me.MultipliersGroupBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MultipliersGroupBox.Size = New System.Drawing.Size(723, 147)
        Me.MultipliersGroupBox.TabIndex = 23
        Me.MultipliersGroupBox.TabStop = False
        Me.MultipliersGroupBox.Text = "Multipliers to well potentials"
        '
        'UseRampingCheckBox
        '
        Me.UseRampingCheckBox.AutoSize = True
        Me.UseRampingCheckBox.Location = New System.Drawing.Point(296, 51)
        Me.UseRampingCheckBox.Name = "UseRampingCheckBox"
        Me.UseRampingCheckBox.Size = New System.Drawing.Size(207, 19)
        Me.UseRampingCheckBox.TabIndex = 6
        Me.UseRampingCheckBox.Text = "Apply Ramping to Rates multiplier"
        Me.UseRampingCheckBox.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label17.Location = New System.Drawing.Point(7, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(331, 15)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "Applied in multiplication of existing multipliers; 1 = no change"
        '
        'ValueMultiplierTextBox
        '
        Me.ValueMultiplierTextBox.AcceptsReturn = True
        Me.ValueMultiplierTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.ValueMultiplierTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ValueMultiplierTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ValueMultiplierTextBox.Location = New System.Drawing.Point(195, 102)
        Me.ValueMultiplierTextBox.MaxLength = 0
        Me.ValueMultiplierTextBox.Name = "ValueMultiplierTextBox"
        Me.ValueMultiplierTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ValueMultiplierTextBox.Size = New System.Drawing.Size(73, 23)
        Me.ValueMultiplierTextBox.TabIndex = 3
        Me.ValueMultiplierTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ValueMultiplierLabel
        '
        Me.ValueMultiplierLabel.AutoSize = True
        Me.ValueMultiplierLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ValueMultiplierLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ValueMultiplierLabel.Location = New System.Drawing.Point(100, 104)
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
        Me.reservesMultiplierTextBox.Location = New System.Drawing.Point(195, 76)
        Me.reservesMultiplierTextBox.MaxLength = 0
        Me.reservesMultiplierTextBox.Name = "reservesMultiplierTextBox"
        Me.reservesMultiplierTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.reservesMultiplierTextBox.Size = New System.Drawing.Size(73, 23)
        Me.reservesMultiplierTextBox.TabIndex = 2
        Me.reservesMultiplierTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ratesMultiplierTextbox
        '
        Me.ratesMultiplierTextbox.AcceptsReturn = True
        Me.ratesMultiplierTextbox.BackColor = System.Drawing.SystemColors.Window
        Me.ratesMultiplierTextbox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ratesMultiplierTextbox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ratesMultiplierTextbox.Location = New System.Drawing.Point(195, 50)
        Me.ratesMultiplierTextbox.MaxLength = 0
        Me.ratesMultiplierTextbox.Name = "ratesMultiplierTextbox"
        Me.ratesMultiplierTextbox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ratesMultiplierTextbox.Size = New System.Drawing.Size(73, 23)
        Me.ratesMultiplierTextbox.TabIndex = 1
        Me.ratesMultiplierTextbox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ReservesMultiplierLabel
        '
        Me.ReservesMultiplierLabel.AutoSize = True
        Me.ReservesMultiplierLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ReservesMultiplierLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ReservesMultiplierLabel.Location = New System.Drawing.Point(83, 78)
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
        Me.RatesMultiplierLabel.Location = New System.Drawing.Point(100, 52)
        Me.RatesMultiplierLabel.Name = "RatesMultiplierLabel"
        Me.RatesMultiplierLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RatesMultiplierLabel.Size = New System.Drawing.Size(89, 15)
        Me.RatesMultiplierLabel.TabIndex = 0
        Me.RatesMultiplierLabel.Text = "Rates multiplier"
        '
        'ParentEtcTabPage
        '
        Me.ParentEtcTabPage.AutoScroll = True
        Me.ParentEtcTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.ParentEtcTabPage.Controls.Add(Me.CarryThroughGroupBox)
        Me.ParentEtcTabPage.Controls.Add(Me.DestinationGroupBox)
        Me.ParentEtcTabPage.Location = New System.Drawing.Point(4, 24)
        Me.ParentEtcTabPage.Name = "ParentEtcTabPage"
        Me.ParentEtcTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.ParentEtcTabPage.Size = New System.Drawing.Size(723, 566)
        Me.ParentEtcTabPage.TabIndex = 1
        Me.ParentEtcTabPage.Text = "Parent & Step-Parent"
        '
        'CarryThroughGroupBox
        '
        Me.CarryThroughGroupBox.Controls.Add(Me.UdfFractionToStepParentTextBox)
        Me.CarryThroughGroupBox.Controls.Add(Me.Label4)
        Me.CarryThroughGroupBox.Controls.Add(Me.Label23)
        Me.CarryThroughGroupBox.Controls.Add(Me.OilFractionToStepParentTextBox)
        Me.CarryThroughGroupBox.Controls.Add(Me.GasFractionToStepParentTextBox)
        Me.CarryThroughGroupBox.Controls.Add(Me.Label19)
        Me.CarryThroughGroupBox.Controls.Add(Me.Label20)
        Me.CarryThroughGroupBox.Controls.Add(Me.WaterFractionToStepParentTextBox)
        Me.CarryThroughGroupBox.Controls.Add(Me.Label22)
        Me.CarryThroughGroupBox.Location = New System.Drawing.Point(12, 154)
        Me.CarryThroughGroupBox.Name = "CarryThroughGroupBox"
        Me.CarryThroughGroupBox.Size = New System.Drawing.Size(425, 220)
        Me.CarryThroughGroupBox.TabIndex = 36
        Me.CarryThroughGroupBox.TabStop = False
        Me.CarryThroughGroupBox.Text = "Fraction Diverted to Step-Parent (changeable if originally ""Fixed"")"
        '
        'UdfFractionToStepParentTextBox
        '
        Me.UdfFractionToStepParentTextBox.AcceptsReturn = True
        Me.UdfFractionToStepParentTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.UdfFractionToStepParentTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UdfFractionToStepParentTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.UdfFractionToStepParentTextBox.Location = New System.Drawing.Point(171, 161)
        Me.UdfFractionToStepParentTextBox.MaxLength = 0
        Me.UdfFractionToStepParentTextBox.Name = "UdfFractionToStepParentTextBox"
        Me.UdfFractionToStepParentTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UdfFractionToStepParentTextBox.Size = New System.Drawing.Size(136, 23)
        Me.UdfFractionToStepParentTextBox.TabIndex = 26
        Me.UdfFractionToStepParentTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(7, 164)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(140, 15)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "UserDefinedRate Fraction"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label23.Location = New System.Drawing.Point(6, 27)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(413, 44)
        Me.Label23.TabIndex = 24
        Me.Label23.Text = "Specify new values between zero (all to Parent Node) and one (all to Step_Parent)" & _
    " or ""<Unchanged>"" if you wish to keep the original values." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'OilFractionToStepParentTextBox
        '
        Me.OilFractionToStepParentTextBox.AcceptsReturn = True
        Me.OilFractionToStepParentTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.OilFractionToStepParentTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.OilFractionToStepParentTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.OilFractionToStepParentTextBox.Location = New System.Drawing.Point(171, 74)
        Me.OilFractionToStepParentTextBox.MaxLength = 0
        Me.OilFractionToStepParentTextBox.Name = "OilFractionToStepParentTextBox"
        Me.OilFractionToStepParentTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OilFractionToStepParentTextBox.Size = New System.Drawing.Size(136, 23)
        Me.OilFractionToStepParentTextBox.TabIndex = 13
        Me.OilFractionToStepParentTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GasFractionToStepParentTextBox
        '
        Me.GasFractionToStepParentTextBox.AcceptsReturn = True
        Me.GasFractionToStepParentTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.GasFractionToStepParentTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GasFractionToStepParentTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GasFractionToStepParentTextBox.Location = New System.Drawing.Point(171, 132)
        Me.GasFractionToStepParentTextBox.MaxLength = 0
        Me.GasFractionToStepParentTextBox.Name = "GasFractionToStepParentTextBox"
        Me.GasFractionToStepParentTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GasFractionToStepParentTextBox.Size = New System.Drawing.Size(136, 23)
        Me.GasFractionToStepParentTextBox.TabIndex = 22
        Me.GasFractionToStepParentTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(79, 77)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(68, 15)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "Oil Fraction"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(63, 106)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(84, 15)
        Me.Label20.TabIndex = 15
        Me.Label20.Text = "Water Fraction"
        '
        'WaterFractionToStepParentTextBox
        '
        Me.WaterFractionToStepParentTextBox.AcceptsReturn = True
        Me.WaterFractionToStepParentTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.WaterFractionToStepParentTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.WaterFractionToStepParentTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.WaterFractionToStepParentTextBox.Location = New System.Drawing.Point(171, 103)
        Me.WaterFractionToStepParentTextBox.MaxLength = 0
        Me.WaterFractionToStepParentTextBox.Name = "WaterFractionToStepParentTextBox"
        Me.WaterFractionToStepParentTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WaterFractionToStepParentTextBox.Size = New System.Drawing.Size(136, 23)
        Me.WaterFractionToStepParentTextBox.TabIndex = 16
        Me.WaterFractionToStepParentTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(47, 135)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(101, 15)
        Me.Label22.TabIndex = 21
        Me.Label22.Text = "Total Gas Fraction"
        '
        'DestinationGroupBox
        '
        Me.DestinationGroupBox.AutoSize = True
        Me.DestinationGroupBox.Controls.Add(Me.changeStepparentComboBox)
        Me.DestinationGroupBox.Controls.Add(Me.Label1)
        Me.DestinationGroupBox.Controls.Add(Me.changeParentComboBox)
        Me.DestinationGroupBox.Controls.Add(Me.Label3)
        Me.DestinationGroupBox.Location = New System.Drawing.Point(6, 12)
        Me.DestinationGroupBox.Name = "DestinationGroupBox"
        Me.DestinationGroupBox.Size = New System.Drawing.Size(426, 97)
        Me.DestinationGroupBox.TabIndex = 23
        Me.DestinationGroupBox.TabStop = False
        Me.DestinationGroupBox.Text = "Destination"
        '
        'changeStepparentComboBox
        '
        Me.changeStepparentComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.changeStepparentComboBox.DisplayMember = "Name"
        Me.changeStepparentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.changeStepparentComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.changeStepparentComboBox.Location = New System.Drawing.Point(140, 51)
        Me.changeStepparentComboBox.Name = "changeStepparentComboBox"
        Me.changeStepparentComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.changeStepparentComboBox.Size = New System.Drawing.Size(228, 23)
        Me.changeStepparentComboBox.Sorted = True
        Me.changeStepparentComboBox.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(128, 15)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "New Step-parent Node"
        '
        'changeParentComboBox
        '
        Me.changeParentComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.changeParentComboBox.DisplayMember = "Name"
        Me.changeParentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.changeParentComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.changeParentComboBox.Location = New System.Drawing.Point(140, 22)
        Me.changeParentComboBox.Name = "changeParentComboBox"
        Me.changeParentComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.changeParentComboBox.Size = New System.Drawing.Size(228, 23)
        Me.changeParentComboBox.Sorted = True
        Me.changeParentComboBox.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(34, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(100, 15)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "New Parent Node"
        '
        'RemarksTabPage
        '
        Me.RemarksTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.RemarksTabPage.Controls.Add(Me.RemarksTextBox)
        Me.RemarksTabPage.Location = New System.Drawing.Point(4, 24)
        Me.RemarksTabPage.Name = "RemarksTabPage"
        Me.RemarksTabPage.Size = New System.Drawing.Size(723, 566)
        Me.RemarksTabPage.TabIndex = 4
        Me.RemarksTabPage.Text = "Remarks"
        '
        'RemarksTextBox
        '
        Me.RemarksTextBox.AcceptsReturn = True
        Me.RemarksTextBox.AcceptsTab = True
        Me.RemarksTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RemarksTextBox.Location = New System.Drawing.Point(0, 0)
        Me.RemarksTextBox.Multiline = True
        Me.RemarksTextBox.Name = "RemarksTextBox"
        Me.RemarksTextBox.Size = New System.Drawing.Size(723, 566)
        Me.RemarksTextBox.TabIndex = 1
        '
        'EditModificationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(731, 684)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimumSize = New System.Drawing.Size(655, 200)
        Me.Name = "EditModificationForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Edit Planned Change Properties"
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.BasicDataTabPage.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ActivityGroupBox.ResumeLayout(False)
        Me.ActivityGroupTableLayoutPanel.ResumeLayout(False)
        Me.ActivityGroupTableLayoutPanel.PerformLayout()
        Me.CostGroupBox.ResumeLayout(False)
        Me.CostGroupBox.PerformLayout()
        Me.BasicDataGroupBox.ResumeLayout(False)
        Me.BasicDataGroupBox.PerformLayout()
        Me.DatesGroupBox.ResumeLayout(False)
        Me.DatesGroupBox.PerformLayout()
        Me.ConstraintsTabPage.ResumeLayout(False)
        Me.ConstraintsTabPage.PerformLayout()
        Me.minTGLRGroupBox.ResumeLayout(False)
        Me.minTGLRGroupBox.PerformLayout()
        Me.ConstraintsGroupBox.ResumeLayout(False)
        Me.ConstraintsGroupBox.PerformLayout()
        Me.CompositionPanel.ResumeLayout(False)
        Me.CompositionPanel.PerformLayout()
        Me.AbandonmentGroupBox.ResumeLayout(False)
        Me.AbandonmentGroupBox.PerformLayout()
        Me.PressureTabPage.ResumeLayout(False)
        Me.PressureTabPage.PerformLayout()
        Me.PressureConstraintsGroupBox.ResumeLayout(False)
        Me.PressureConstraintsGroupBox.PerformLayout()
        Me.PipelineGroupBox.ResumeLayout(False)
        Me.PipelineGroupBox.PerformLayout()
        Me.MultipliersTabPage.ResumeLayout(False)
        Me.MultipliersTabPage.PerformLayout()
        Me.MultipliersGroupBox.ResumeLayout(False)
        Me.MultipliersGroupBox.PerformLayout()
        Me.ParentEtcTabPage.ResumeLayout(False)
        Me.ParentEtcTabPage.PerformLayout()
        Me.CarryThroughGroupBox.ResumeLayout(False)
        Me.CarryThroughGroupBox.PerformLayout()
        Me.DestinationGroupBox.ResumeLayout(False)
        Me.DestinationGroupBox.PerformLayout()
        Me.RemarksTabPage.ResumeLayout(False)
        Me.RemarksTabPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
