Partial Friend Class EditNodeForm
    Inherits FUTURES.GUI.EditRunEntityForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pf1_name = New System.Windows.Forms.TextBox()
        Me.ParentNodeComboBox = New System.Windows.Forms.ComboBox()
        Me.StepParentComboBox = New System.Windows.Forms.ComboBox()
        Me.xCoordinateBox = New System.Windows.Forms.TextBox()
        Me.yCoordinateBox = New System.Windows.Forms.TextBox()
        Me.AllocationCategoryComboBox = New System.Windows.Forms.ComboBox()
        Me.ReversibleStepParentFlowCheckBox = New System.Windows.Forms.CheckBox()
        Me.ReversibleParentFlowCheckBox = New System.Windows.Forms.CheckBox()
        Me.PipelineLinearCoefficentsGroupBox = New System.Windows.Forms.GroupBox()
        Me.dBHP_dTHPLabel = New System.Windows.Forms.Label()
        Me.dBHP_dOilRateLabel = New System.Windows.Forms.Label()
        Me.dBHP_dWaterRateLabel = New System.Windows.Forms.Label()
        Me.dBHP_dGasRateLabel = New System.Windows.Forms.Label()
        Me.BHPconstantLabel = New System.Windows.Forms.Label()
        Me.dBHP_dGasRateTextBox = New System.Windows.Forms.TextBox()
        Me.dBHP_dWaterRateTextBox = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.dBHP_dOilRateTextBox = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.BHPconstantTextBox = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.dBHP_dTHPTextBox = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.pf1_uptime = New System.Windows.Forms.TextBox()
        Me.pf1_activecheck = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pf1_network = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.SettingsTab = New System.Windows.Forms.TabPage()
        Me.BasicDataGroupBox = New System.Windows.Forms.GroupBox()
        Me.CoordinatesGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.WellCountGroupBox = New System.Windows.Forms.GroupBox()
        Me.CurrentWellCountLabel = New System.Windows.Forms.Label()
        Me.MaxWellCountTextBox = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.NetworkNameLabel = New System.Windows.Forms.Label()
        Me.LinkDescriptionLabel = New System.Windows.Forms.Label()
        Me.LinksCountLabel = New System.Windows.Forms.Label()
        Me.ShowOtherLinksButton = New System.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.IsSalesPointCheckBox = New System.Windows.Forms.CheckBox()
        Me.UptimeGroupBox = New System.Windows.Forms.GroupBox()
        Me.MaxChildUptimeRadioButton = New System.Windows.Forms.RadioButton()
        Me.TwoParentUptimeGroupBox = New System.Windows.Forms.GroupBox()
        Me.UptimeMaximumRadioButton = New System.Windows.Forms.RadioButton()
        Me.UptimeMinimumRadioButton = New System.Windows.Forms.RadioButton()
        Me.UptimeFromSplitRadioButton = New System.Windows.Forms.RadioButton()
        Me.IndependentUptimeRadioButton = New System.Windows.Forms.RadioButton()
        Me.DependentUptimeRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.StepParentLabel = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.KeyNodeCheckBox = New System.Windows.Forms.CheckBox()
        Me.otherNetworkCheck = New System.Windows.Forms.CheckBox()
        Me.ConstraintsTabPage = New System.Windows.Forms.TabPage()
        Me.AbandonmentGroupBox = New System.Windows.Forms.GroupBox()
        Me.AbandonmentGasRateTextBox = New System.Windows.Forms.TextBox()
        Me.AbandonmentOilRateTextBox = New System.Windows.Forms.TextBox()
        Me.AbandonmentGasRateUnitsLabel = New System.Windows.Forms.Label()
        Me.AbandonmentOilRateUnitsLabel = New System.Windows.Forms.Label()
        Me.AbandonmentGasRateLabel = New System.Windows.Forms.Label()
        Me.AbandonmentOilRateLabel = New System.Windows.Forms.Label()
        Me.AbandonmentGorTextBox = New System.Windows.Forms.TextBox()
        Me.AbandonmentWaterCutTextBox = New System.Windows.Forms.TextBox()
        Me.AbandonmentGorUnitsLabel = New System.Windows.Forms.Label()
        Me.units6 = New System.Windows.Forms.Label()
        Me.AbandonmentGORLabel = New System.Windows.Forms.Label()
        Me.AbandonmentCutLabel = New System.Windows.Forms.Label()
        Me.ConstraintsGroupBox = New System.Windows.Forms.GroupBox()
        Me.GasLiftTargetTGLRbox = New System.Windows.Forms.TextBox()
        Me.GasLiftTargetTGLRUnitsLabel = New System.Windows.Forms.Label()
        Me.GasLiftTargetTGLRLabel = New System.Windows.Forms.Label()
        Me.LiftGasUsedUnitsLabel = New System.Windows.Forms.Label()
        Me.LiftGasUsedTextBox = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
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
        Me.UdfUnitsLabel = New System.Windows.Forms.Label()
        Me.WaterCutConstraintTextBox = New System.Windows.Forms.TextBox()
        Me.PgorConstraintUnitsLabel = New System.Windows.Forms.Label()
        Me.TgorConstraintUnitsLabel = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.PgorConstraintTextBox = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TgorConstraintTextBox = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.H2SLabel = New System.Windows.Forms.Label()
        Me.H2SFractionTextBox = New System.Windows.Forms.TextBox()
        Me.CO2FractionTextBox = New System.Windows.Forms.TextBox()
        Me.CO2Label = New System.Windows.Forms.Label()
        Me.ConstraintsFromActivitiesGroupBox = New System.Windows.Forms.GroupBox()
        Me.CurbCountLabel = New System.Windows.Forms.Label()
        Me.ShowPlannedChangesButton = New System.Windows.Forms.Button()
        Me.PlannedChangeCountLabel = New System.Windows.Forms.Label()
        Me.ShowCurbsButton = New System.Windows.Forms.Button()
        Me.CalendarOrOperatingDaysGroupBox = New System.Windows.Forms.GroupBox()
        Me.OperatingDayConstraintsRadioButton = New System.Windows.Forms.RadioButton()
        Me.CalendarDayConstraintsRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.UdfConstraintTextBox = New System.Windows.Forms.TextBox()
        Me.UdfLabel = New System.Windows.Forms.Label()
        Me.MinimumConstraintsRadioButton = New System.Windows.Forms.RadioButton()
        Me.EqualitiesConstraintsRadioButton = New System.Windows.Forms.RadioButton()
        Me.MaximumConstraintsRadioButton = New System.Windows.Forms.RadioButton()
        Me.pf1_units6 = New System.Windows.Forms.Label()
        Me._pf1_maxrates_6 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me._pf1_maxrates_1 = New System.Windows.Forms.TextBox()
        Me.pf1_units5 = New System.Windows.Forms.Label()
        Me.pf1_units4 = New System.Windows.Forms.Label()
        Me.pf1_units3 = New System.Windows.Forms.Label()
        Me.pf1_units2 = New System.Windows.Forms.Label()
        Me.pf1_units1 = New System.Windows.Forms.Label()
        Me._pf1_maxrates_4 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me._pf1_maxrates_3 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me._pf1_maxrates_2 = New System.Windows.Forms.TextBox()
        Me._pf1_maxrates_5 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PowerTabPage = New System.Windows.Forms.TabPage()
        Me.FlareEtcGroupBox = New System.Windows.Forms.GroupBox()
        Me.BaseFlareLabel = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.FlarePerUnitTextBox = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.BaseFlareTextBox = New System.Windows.Forms.TextBox()
        Me.FlarePerUnitLabel = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.BaseFuelGasLabel = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.BaseFuelOilTextBox = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.BaseFuelGasTextBox = New System.Windows.Forms.TextBox()
        Me.BaseFuelOilLabel = New System.Windows.Forms.Label()
        Me.powerUsedGroupBox = New System.Windows.Forms.GroupBox()
        Me.powerForLiftGasTextBox = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.powerForLiftGasUnitsLabel = New System.Windows.Forms.Label()
        Me.powerForInjGasTextBox = New System.Windows.Forms.TextBox()
        Me.powerBaseLoadTextBox = New System.Windows.Forms.TextBox()
        Me.powerForInjWaterTextBox = New System.Windows.Forms.TextBox()
        Me.powerForOilTextBox = New System.Windows.Forms.TextBox()
        Me.PowerForWaterTextBox = New System.Windows.Forms.TextBox()
        Me.powerForTotalGasTextBox = New System.Windows.Forms.TextBox()
        Me.powerForInjGasUnitsLabel = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.powerForInjWaterUnitsLabel = New System.Windows.Forms.Label()
        Me.powerForTotalGasUnitsLabel = New System.Windows.Forms.Label()
        Me.powerForWaterUnitsLabel = New System.Windows.Forms.Label()
        Me.powerForOilUnitsLabel = New System.Windows.Forms.Label()
        Me.powerBaseLoadUnitsLabel = New System.Windows.Forms.Label()
        Me.PowerGenerationGroupBox = New System.Windows.Forms.GroupBox()
        Me.GeneratesPowerCheckBox = New System.Windows.Forms.CheckBox()
        Me.powerInfoLabel = New System.Windows.Forms.Label()
        Me.fuelGasUnitsLabel = New System.Windows.Forms.Label()
        Me.fuelOilLabel = New System.Windows.Forms.Label()
        Me.fuelOilTextBox = New System.Windows.Forms.TextBox()
        Me.fuelGasLabel = New System.Windows.Forms.Label()
        Me.fuelGasTextBox = New System.Windows.Forms.TextBox()
        Me.fuelOilUnitsLabel = New System.Windows.Forms.Label()
        Me.PressureTabPage = New System.Windows.Forms.TabPage()
        Me.ConstraintScalingGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.FractionAtZeroPressureTextBox = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.ReferencePressureTextBox = New System.Windows.Forms.TextBox()
        Me.ReferencePressureLabel = New System.Windows.Forms.Label()
        Me.ConstraintScalingCheckBox = New System.Windows.Forms.CheckBox()
        Me.PressureLimitGroupBox = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PipeEndPressureIsMaxRadioButton = New System.Windows.Forms.RadioButton()
        Me.PipeEndPressureUnitsLabel = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.PipeEndPressureTextBox = New System.Windows.Forms.TextBox()
        Me.PipeEndPressureIsEqualityRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.PipeEndPressureIsMinRadioButton = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ManifoldPressureIsMaxRadioButton = New System.Windows.Forms.RadioButton()
        Me.ManifoldPressureUnitsLabel = New System.Windows.Forms.Label()
        Me.ManifoldPressureTextBox = New System.Windows.Forms.TextBox()
        Me.ManifoldPressureIsEqualityRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ManifoldPressureIsMinRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.PressureResidualUnitsLabel = New System.Windows.Forms.Label()
        Me.ControllablePressureDropCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.PressureResidualTextBox = New System.Windows.Forms.TextBox()
        Me.PCalcGroupBox = New System.Windows.Forms.GroupBox()
        Me.PCalcSelectionFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.PCalcVFPTableOption = New System.Windows.Forms.RadioButton()
        Me.VFPInputGroupBox = New System.Windows.Forms.GroupBox()
        Me.AllowVfpExtrapolationCheckBox = New System.Windows.Forms.CheckBox()
        Me.viewVLPChartButton = New System.Windows.Forms.Button()
        Me.PipelineNameLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tubingNameTextBox = New System.Windows.Forms.TextBox()
        Me.tubingNameBrowseButton = New System.Windows.Forms.Button()
        Me.PCalcLinearOption = New System.Windows.Forms.RadioButton()
        Me.PCalcHeadTableOption = New System.Windows.Forms.RadioButton()
        Me.LiquidHeadDGV = New EvvezoDataGridView()
        Me.LiqRateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PressureHeadColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCalcRatioTableOption = New System.Windows.Forms.RadioButton()
        Me.GasCompressionDGV = New EvvezoDataGridView()
        Me.GasRateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CompressionRatioColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FprDataCheckBox = New System.Windows.Forms.CheckBox()
        Me.CalculatePressuresCheckBox = New System.Windows.Forms.CheckBox()
        Me.SplitTabPage = New System.Windows.Forms.TabPage()
        Me.CarryThroughGroupBox = New System.Windows.Forms.GroupBox()
        Me.UdfCarryThroughTextBox = New System.Windows.Forms.TextBox()
        Me.UdfFractionLabel = New System.Windows.Forms.Label()
        Me.SingleVariableFractionRadioButton = New System.Windows.Forms.RadioButton()
        Me.VariableFractionsRadioButton = New System.Windows.Forms.RadioButton()
        Me.FixedFractionsRadioButton = New System.Windows.Forms.RadioButton()
        Me.FractionNotesLabel = New System.Windows.Forms.Label()
        Me.OilCarryThroughTextBox = New System.Windows.Forms.TextBox()
        Me.GasCarryThroughTextBox = New System.Windows.Forms.TextBox()
        Me.OilFractionLabel = New System.Windows.Forms.Label()
        Me.WaterFractionLabel = New System.Windows.Forms.Label()
        Me.WaterCarryThroughTextBox = New System.Windows.Forms.TextBox()
        Me.GasFractionLabel = New System.Windows.Forms.Label()
        Me.ConversionTabPage = New System.Windows.Forms.TabPage()
        Me.GHGEmissionValuesPanel = New System.Windows.Forms.Panel()
        Me.GHGfromGasTextBox = New System.Windows.Forms.TextBox()
        Me.GHGfromOilUnitLabel = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.GHGfromOilTextBox = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.GHGfromGasUnitLabel = New System.Windows.Forms.Label()
        Me.SpecifyGHGValuesRadioButton = New System.Windows.Forms.RadioButton()
        Me.CalculateGHGFromCompositionRadioButton = New System.Windows.Forms.RadioButton()
        Me.GHGSourceCheckBox = New System.Windows.Forms.CheckBox()
        Me.LiftGasMethodGroupBox = New System.Windows.Forms.GroupBox()
        Me.LiftGasFromWellsRadioButton = New System.Windows.Forms.RadioButton()
        Me.LiftGasCompressorRadioButton = New System.Windows.Forms.RadioButton()
        Me.LiftGasSupplyCheckBox = New System.Windows.Forms.CheckBox()
        Me.ConversionCheckBox = New System.Windows.Forms.CheckBox()
        Me.lblMassBalanceField = New System.Windows.Forms.Label()
        Me.lablMassBalancePrmpt = New System.Windows.Forms.Label()
        Me.gridConversionFactors = New EvvezoDataGridView()
        Me.colGas = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOil = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Water = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUdf = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SalesTabPage = New System.Windows.Forms.TabPage()
        Me.SalesObjectiveGroupBox = New System.Windows.Forms.GroupBox()
        Me.salesGhgCostUnitsLabel = New System.Windows.Forms.Label()
        Me.salesPowerCostUnitsLabel = New System.Windows.Forms.Label()
        Me.salesUDFValueUnitLabel = New System.Windows.Forms.Label()
        Me.salesGasValueUnitLabel = New System.Windows.Forms.Label()
        Me.salesWaterValueUnitLabel = New System.Windows.Forms.Label()
        Me.salesOilValueUnitLabel = New System.Windows.Forms.Label()
        Me.salesPowerCostTextBox = New System.Windows.Forms.TextBox()
        Me.salesUDFValueTextBox = New System.Windows.Forms.TextBox()
        Me.salesOilValueTextBox = New System.Windows.Forms.TextBox()
        Me.salesWaterValueTextBox = New System.Windows.Forms.TextBox()
        Me.salesGasValueTextBox = New System.Windows.Forms.TextBox()
        Me.salesGHGCostTextBox = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me._Label45_0 = New System.Windows.Forms.Label()
        Me.Labl4 = New System.Windows.Forms.Label()
        Me.SalesAllocationMethodGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.SalesAllocationByFlowFromWellToNodeRadioButton = New System.Windows.Forms.RadioButton()
        Me.SalesAllocationByWellHeadRatesRadioButton = New System.Windows.Forms.RadioButton()
        Me.DiagramTabPage = New System.Windows.Forms.TabPage()
        Me.DiagramPropertiesEditor = New EvvezoPictogramUserEditControl()
        Me.RemarksTab = New System.Windows.Forms.TabPage()
        Me.RemarksTextBox = New System.Windows.Forms.TextBox()
        Me.PipelineLinearCoefficentsGroupBox.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SettingsTab.SuspendLayout()
        Me.BasicDataGroupBox.SuspendLayout()
        Me.CoordinatesGroupBox.SuspendLayout()
        Me.WellCountGroupBox.SuspendLayout()
        Me.UptimeGroupBox.SuspendLayout()
        Me.TwoParentUptimeGroupBox.SuspendLayout()
        Me.ConstraintsTabPage.SuspendLayout()
        Me.AbandonmentGroupBox.SuspendLayout()
        Me.ConstraintsGroupBox.SuspendLayout()
        Me.ConstraintsFromActivitiesGroupBox.SuspendLayout()
        Me.CalendarOrOperatingDaysGroupBox.SuspendLayout()
        Me.PowerTabPage.SuspendLayout()
        Me.FlareEtcGroupBox.SuspendLayout()
        Me.powerUsedGroupBox.SuspendLayout()
        Me.PowerGenerationGroupBox.SuspendLayout()
        Me.PressureTabPage.SuspendLayout()
        Me.ConstraintScalingGroupBox.SuspendLayout()
        Me.PressureLimitGroupBox.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PCalcGroupBox.SuspendLayout()
        Me.PCalcSelectionFlowLayoutPanel.SuspendLayout()
        Me.VFPInputGroupBox.SuspendLayout()
        CType(Me.LiquidHeadDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GasCompressionDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitTabPage.SuspendLayout()
        Me.CarryThroughGroupBox.SuspendLayout()
        Me.ConversionTabPage.SuspendLayout()
        Me.GHGEmissionValuesPanel.SuspendLayout()
        Me.LiftGasMethodGroupBox.SuspendLayout()
        CType(Me.gridConversionFactors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SalesTabPage.SuspendLayout()
        Me.SalesObjectiveGroupBox.SuspendLayout()
        Me.SalesAllocationMethodGroupBox.SuspendLayout()
        Me.DiagramTabPage.SuspendLayout()
        Me.RemarksTab.SuspendLayout()
        Me.SuspendLayout()
        '
        'pf1_name
        '
        Me.pf1_name.AcceptsReturn = True
        Me.pf1_name.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.pf1_name.Location = New System.Drawing.Point(90, 18)
        Me.pf1_name.MaxLength = 0
        Me.pf1_name.Name = "pf1_name"
        Me.pf1_name.Size = New System.Drawing.Size(246, 23)
        Me.pf1_name.TabIndex = 1
        '
        'ParentNodeComboBox
        '
        Me.ParentNodeComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.ParentNodeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ParentNodeComboBox.Items.AddRange(New Object() {"HEAD Node"})
        Me.ParentNodeComboBox.Location = New System.Drawing.Point(90, 101)
        Me.ParentNodeComboBox.Name = "ParentNodeComboBox"
        Me.ParentNodeComboBox.Size = New System.Drawing.Size(246, 23)
        Me.ParentNodeComboBox.Sorted = True
        Me.ParentNodeComboBox.TabIndex = 6
        '
        'StepParentComboBox
        '
        Me.StepParentComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.StepParentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StepParentComboBox.Items.AddRange(New Object() {"HEAD Node"})
        Me.StepParentComboBox.Location = New System.Drawing.Point(90, 179)
        Me.StepParentComboBox.Name = "StepParentComboBox"
        Me.StepParentComboBox.Size = New System.Drawing.Size(246, 23)
        Me.StepParentComboBox.Sorted = True
        Me.StepParentComboBox.TabIndex = 9
        '
        'xCoordinateBox
        '
        Me.xCoordinateBox.AcceptsReturn = True
        Me.xCoordinateBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.xCoordinateBox.Location = New System.Drawing.Point(84, 18)
        Me.xCoordinateBox.MaxLength = 0
        Me.xCoordinateBox.Name = "xCoordinateBox"
        Me.xCoordinateBox.Size = New System.Drawing.Size(130, 23)
        Me.xCoordinateBox.TabIndex = 1
        Me.xCoordinateBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'yCoordinateBox
        '
        Me.yCoordinateBox.AcceptsReturn = True
        Me.yCoordinateBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.yCoordinateBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.yCoordinateBox.Location = New System.Drawing.Point(84, 47)
        Me.yCoordinateBox.MaxLength = 0
        Me.yCoordinateBox.Name = "yCoordinateBox"
        Me.yCoordinateBox.Size = New System.Drawing.Size(130, 23)
        Me.yCoordinateBox.TabIndex = 4
        Me.yCoordinateBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AllocationCategoryComboBox
        '
        Me.AllocationCategoryComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.AllocationCategoryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AllocationCategoryComboBox.Items.AddRange(New Object() {""})
        Me.AllocationCategoryComboBox.Location = New System.Drawing.Point(164, 87)
        Me.AllocationCategoryComboBox.Name = "AllocationCategoryComboBox"
        Me.AllocationCategoryComboBox.Size = New System.Drawing.Size(219, 23)
        Me.AllocationCategoryComboBox.Sorted = True
        Me.AllocationCategoryComboBox.TabIndex = 7
        '
        'ReversibleStepParentFlowCheckBox
        '
        Me.ReversibleStepParentFlowCheckBox.AutoSize = True
        Me.ReversibleStepParentFlowCheckBox.Location = New System.Drawing.Point(90, 208)
        Me.ReversibleStepParentFlowCheckBox.Name = "ReversibleStepParentFlowCheckBox"
        Me.ReversibleStepParentFlowCheckBox.Size = New System.Drawing.Size(244, 19)
        Me.ReversibleStepParentFlowCheckBox.TabIndex = 21
        Me.ReversibleStepParentFlowCheckBox.Text = "Reversible flow to/from step-parent node"
        Me.ReversibleStepParentFlowCheckBox.UseVisualStyleBackColor = True
        '
        'ReversibleParentFlowCheckBox
        '
        Me.ReversibleParentFlowCheckBox.AutoSize = True
        Me.ReversibleParentFlowCheckBox.Location = New System.Drawing.Point(90, 130)
        Me.ReversibleParentFlowCheckBox.Name = "ReversibleParentFlowCheckBox"
        Me.ReversibleParentFlowCheckBox.Size = New System.Drawing.Size(217, 19)
        Me.ReversibleParentFlowCheckBox.TabIndex = 20
        Me.ReversibleParentFlowCheckBox.Text = "Reversible flow to/from parent node"
        Me.ReversibleParentFlowCheckBox.UseVisualStyleBackColor = True
        '
        'PipelineLinearCoefficentsGroupBox
        '
        Me.PipelineLinearCoefficentsGroupBox.AutoSize = True
        Me.PipelineLinearCoefficentsGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.dBHP_dTHPLabel)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.dBHP_dOilRateLabel)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.dBHP_dWaterRateLabel)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.dBHP_dGasRateLabel)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.BHPconstantLabel)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.dBHP_dGasRateTextBox)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.dBHP_dWaterRateTextBox)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.Label18)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.dBHP_dOilRateTextBox)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.Label20)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.BHPconstantTextBox)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.Label21)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.dBHP_dTHPTextBox)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.Label22)
        Me.PipelineLinearCoefficentsGroupBox.Controls.Add(Me.Label23)
        Me.PipelineLinearCoefficentsGroupBox.Location = New System.Drawing.Point(23, 148)
        Me.PipelineLinearCoefficentsGroupBox.Margin = New System.Windows.Forms.Padding(23, 3, 3, 3)
        Me.PipelineLinearCoefficentsGroupBox.Name = "PipelineLinearCoefficentsGroupBox"
        Me.PipelineLinearCoefficentsGroupBox.Size = New System.Drawing.Size(229, 167)
        Me.PipelineLinearCoefficentsGroupBox.TabIndex = 3
        Me.PipelineLinearCoefficentsGroupBox.TabStop = False
        Me.PipelineLinearCoefficentsGroupBox.Text = "Pipeline Linear Coefficients"
        '
        'dBHP_dTHPLabel
        '
        Me.dBHP_dTHPLabel.AutoSize = True
        Me.dBHP_dTHPLabel.BackColor = System.Drawing.SystemColors.Control
        Me.dBHP_dTHPLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dBHP_dTHPLabel.Location = New System.Drawing.Point(195, 50)
        Me.dBHP_dTHPLabel.Name = "dBHP_dTHPLabel"
        Me.dBHP_dTHPLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dBHP_dTHPLabel.Size = New System.Drawing.Size(28, 15)
        Me.dBHP_dTHPLabel.TabIndex = 5
        Me.dBHP_dTHPLabel.Text = "psia"
        '
        'dBHP_dOilRateLabel
        '
        Me.dBHP_dOilRateLabel.AutoSize = True
        Me.dBHP_dOilRateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.dBHP_dOilRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dBHP_dOilRateLabel.Location = New System.Drawing.Point(195, 77)
        Me.dBHP_dOilRateLabel.Name = "dBHP_dOilRateLabel"
        Me.dBHP_dOilRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dBHP_dOilRateLabel.Size = New System.Drawing.Size(28, 15)
        Me.dBHP_dOilRateLabel.TabIndex = 8
        Me.dBHP_dOilRateLabel.Text = "psia"
        '
        'dBHP_dWaterRateLabel
        '
        Me.dBHP_dWaterRateLabel.AutoSize = True
        Me.dBHP_dWaterRateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.dBHP_dWaterRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dBHP_dWaterRateLabel.Location = New System.Drawing.Point(195, 103)
        Me.dBHP_dWaterRateLabel.Name = "dBHP_dWaterRateLabel"
        Me.dBHP_dWaterRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dBHP_dWaterRateLabel.Size = New System.Drawing.Size(28, 15)
        Me.dBHP_dWaterRateLabel.TabIndex = 11
        Me.dBHP_dWaterRateLabel.Text = "psia"
        '
        'dBHP_dGasRateLabel
        '
        Me.dBHP_dGasRateLabel.AutoSize = True
        Me.dBHP_dGasRateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.dBHP_dGasRateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dBHP_dGasRateLabel.Location = New System.Drawing.Point(195, 125)
        Me.dBHP_dGasRateLabel.Name = "dBHP_dGasRateLabel"
        Me.dBHP_dGasRateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dBHP_dGasRateLabel.Size = New System.Drawing.Size(28, 15)
        Me.dBHP_dGasRateLabel.TabIndex = 14
        Me.dBHP_dGasRateLabel.Text = "psia"
        '
        'BHPconstantLabel
        '
        Me.BHPconstantLabel.AutoSize = True
        Me.BHPconstantLabel.BackColor = System.Drawing.SystemColors.Control
        Me.BHPconstantLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BHPconstantLabel.Location = New System.Drawing.Point(195, 24)
        Me.BHPconstantLabel.Name = "BHPconstantLabel"
        Me.BHPconstantLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BHPconstantLabel.Size = New System.Drawing.Size(28, 15)
        Me.BHPconstantLabel.TabIndex = 2
        Me.BHPconstantLabel.Text = "psia"
        '
        'dBHP_dGasRateTextBox
        '
        Me.dBHP_dGasRateTextBox.Location = New System.Drawing.Point(113, 122)
        Me.dBHP_dGasRateTextBox.Name = "dBHP_dGasRateTextBox"
        Me.dBHP_dGasRateTextBox.Size = New System.Drawing.Size(76, 23)
        Me.dBHP_dGasRateTextBox.TabIndex = 13
        Me.dBHP_dGasRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dBHP_dWaterRateTextBox
        '
        Me.dBHP_dWaterRateTextBox.Location = New System.Drawing.Point(113, 97)
        Me.dBHP_dWaterRateTextBox.Name = "dBHP_dWaterRateTextBox"
        Me.dBHP_dWaterRateTextBox.Size = New System.Drawing.Size(76, 23)
        Me.dBHP_dWaterRateTextBox.TabIndex = 10
        Me.dBHP_dWaterRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(81, 15)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "BHP Constant"
        '
        'dBHP_dOilRateTextBox
        '
        Me.dBHP_dOilRateTextBox.Location = New System.Drawing.Point(113, 71)
        Me.dBHP_dOilRateTextBox.Name = "dBHP_dOilRateTextBox"
        Me.dBHP_dOilRateTextBox.Size = New System.Drawing.Size(76, 23)
        Me.dBHP_dOilRateTextBox.TabIndex = 7
        Me.dBHP_dOilRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 49)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(72, 15)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "dBHP/dTHP"
        '
        'BHPconstantTextBox
        '
        Me.BHPconstantTextBox.Location = New System.Drawing.Point(113, 21)
        Me.BHPconstantTextBox.Name = "BHPconstantTextBox"
        Me.BHPconstantTextBox.Size = New System.Drawing.Size(76, 23)
        Me.BHPconstantTextBox.TabIndex = 1
        Me.BHPconstantTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 74)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(87, 15)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "dBHP/dOilRate"
        '
        'dBHP_dTHPTextBox
        '
        Me.dBHP_dTHPTextBox.Location = New System.Drawing.Point(113, 46)
        Me.dBHP_dTHPTextBox.Name = "dBHP_dTHPTextBox"
        Me.dBHP_dTHPTextBox.Size = New System.Drawing.Size(76, 23)
        Me.dBHP_dTHPTextBox.TabIndex = 4
        Me.dBHP_dTHPTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 100)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(103, 15)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "dBHP/dWaterRate"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(6, 125)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(91, 15)
        Me.Label23.TabIndex = 12
        Me.Label23.Text = "dBHP/dGasRate"
        '
        'pf1_uptime
        '
        Me.pf1_uptime.AcceptsReturn = True
        Me.pf1_uptime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.pf1_uptime.Location = New System.Drawing.Point(84, 103)
        Me.pf1_uptime.MaxLength = 0
        Me.pf1_uptime.Name = "pf1_uptime"
        Me.pf1_uptime.Size = New System.Drawing.Size(130, 23)
        Me.pf1_uptime.TabIndex = 3
        Me.pf1_uptime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pf1_activecheck
        '
        Me.pf1_activecheck.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pf1_activecheck.Checked = True
        Me.pf1_activecheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.pf1_activecheck.Location = New System.Drawing.Point(6, 76)
        Me.pf1_activecheck.Name = "pf1_activecheck"
        Me.pf1_activecheck.Size = New System.Drawing.Size(100, 19)
        Me.pf1_activecheck.TabIndex = 3
        Me.pf1_activecheck.Text = "Enabled: "
        Me.pf1_activecheck.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 15)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Factor:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pf1_network
        '
        Me.pf1_network.Location = New System.Drawing.Point(6, 50)
        Me.pf1_network.Name = "pf1_network"
        Me.pf1_network.Size = New System.Drawing.Size(78, 15)
        Me.pf1_network.TabIndex = 2
        Me.pf1_network.Text = "Network:"
        Me.pf1_network.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Parent:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.SettingsTab)
        Me.TabControl1.Controls.Add(Me.ConstraintsTabPage)
        Me.TabControl1.Controls.Add(Me.PowerTabPage)
        Me.TabControl1.Controls.Add(Me.PressureTabPage)
        Me.TabControl1.Controls.Add(Me.SplitTabPage)
        Me.TabControl1.Controls.Add(Me.ConversionTabPage)
        Me.TabControl1.Controls.Add(Me.SalesTabPage)
        Me.TabControl1.Controls.Add(Me.DiagramTabPage)
        Me.TabControl1.Controls.Add(Me.RemarksTab)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 41)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.ShowToolTips = True
        Me.TabControl1.Size = New System.Drawing.Size(665, 800)
        Me.TabControl1.TabIndex = 0
        '
        'SettingsTab
        '
        Me.SettingsTab.AutoScroll = True
        Me.SettingsTab.Controls.Add(Me.BasicDataGroupBox)
        Me.SettingsTab.Location = New System.Drawing.Point(4, 24)
        Me.SettingsTab.Name = "SettingsTab"
        Me.SettingsTab.Padding = New System.Windows.Forms.Padding(3)
        Me.SettingsTab.Size = New System.Drawing.Size(657, 772)
        Me.SettingsTab.TabIndex = 0
        Me.SettingsTab.Text = "Basic Data"
        '
        'BasicDataGroupBox
        '
        Me.BasicDataGroupBox.Controls.Add(Me.CoordinatesGroupBox)
        Me.BasicDataGroupBox.Controls.Add(Me.WellCountGroupBox)
        Me.BasicDataGroupBox.Controls.Add(Me.ReversibleStepParentFlowCheckBox)
        Me.BasicDataGroupBox.Controls.Add(Me.ReversibleParentFlowCheckBox)
        Me.BasicDataGroupBox.Controls.Add(Me.NetworkNameLabel)
        Me.BasicDataGroupBox.Controls.Add(Me.LinkDescriptionLabel)
        Me.BasicDataGroupBox.Controls.Add(Me.LinksCountLabel)
        Me.BasicDataGroupBox.Controls.Add(Me.ShowOtherLinksButton)
        Me.BasicDataGroupBox.Controls.Add(Me.Label30)
        Me.BasicDataGroupBox.Controls.Add(Me.Label26)
        Me.BasicDataGroupBox.Controls.Add(Me.IsSalesPointCheckBox)
        Me.BasicDataGroupBox.Controls.Add(Me.UptimeGroupBox)
        Me.BasicDataGroupBox.Controls.Add(Me.Label29)
        Me.BasicDataGroupBox.Controls.Add(Me.StepParentComboBox)
        Me.BasicDataGroupBox.Controls.Add(Me.StepParentLabel)
        Me.BasicDataGroupBox.Controls.Add(Me.Label6)
        Me.BasicDataGroupBox.Controls.Add(Me.KeyNodeCheckBox)
        Me.BasicDataGroupBox.Controls.Add(Me.Label1)
        Me.BasicDataGroupBox.Controls.Add(Me.otherNetworkCheck)
        Me.BasicDataGroupBox.Controls.Add(Me.pf1_name)
        Me.BasicDataGroupBox.Controls.Add(Me.pf1_network)
        Me.BasicDataGroupBox.Controls.Add(Me.Label3)
        Me.BasicDataGroupBox.Controls.Add(Me.ParentNodeComboBox)
        Me.BasicDataGroupBox.Controls.Add(Me.pf1_activecheck)
        Me.BasicDataGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.BasicDataGroupBox.Location = New System.Drawing.Point(3, 3)
        Me.BasicDataGroupBox.Name = "BasicDataGroupBox"
        Me.BasicDataGroupBox.Size = New System.Drawing.Size(651, 763)
        Me.BasicDataGroupBox.TabIndex = 0
        Me.BasicDataGroupBox.TabStop = False
        '
        'CoordinatesGroupBox
        '
        Me.CoordinatesGroupBox.Controls.Add(Me.xCoordinateBox)
        Me.CoordinatesGroupBox.Controls.Add(Me.Label5)
        Me.CoordinatesGroupBox.Controls.Add(Me.Label7)
        Me.CoordinatesGroupBox.Controls.Add(Me.yCoordinateBox)
        Me.CoordinatesGroupBox.Controls.Add(Me.Label9)
        Me.CoordinatesGroupBox.Location = New System.Drawing.Point(6, 670)
        Me.CoordinatesGroupBox.Name = "CoordinatesGroupBox"
        Me.CoordinatesGroupBox.Size = New System.Drawing.Size(639, 87)
        Me.CoordinatesGroupBox.TabIndex = 2
        Me.CoordinatesGroupBox.TabStop = False
        Me.CoordinatesGroupBox.Text = "Map Coordinates"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "X-Coordinate"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(2, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(78, 15)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Y-Coordinate"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic)
        Me.Label9.Location = New System.Drawing.Point(267, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(319, 43)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "In the Main Menu, click on 'Window/Move node icons to honour their X and Y coordi" &
    "nates' to display the relative positions of the Nodes in the Network Maps"
        '
        'WellCountGroupBox
        '
        Me.WellCountGroupBox.Controls.Add(Me.CurrentWellCountLabel)
        Me.WellCountGroupBox.Controls.Add(Me.MaxWellCountTextBox)
        Me.WellCountGroupBox.Controls.Add(Me.Label27)
        Me.WellCountGroupBox.Controls.Add(Me.Label16)
        Me.WellCountGroupBox.Location = New System.Drawing.Point(6, 569)
        Me.WellCountGroupBox.Name = "WellCountGroupBox"
        Me.WellCountGroupBox.Size = New System.Drawing.Size(639, 95)
        Me.WellCountGroupBox.TabIndex = 22
        Me.WellCountGroupBox.TabStop = False
        Me.WellCountGroupBox.Text = "Well Count"
        '
        'CurrentWellCountLabel
        '
        Me.CurrentWellCountLabel.Location = New System.Drawing.Point(84, 19)
        Me.CurrentWellCountLabel.Name = "CurrentWellCountLabel"
        Me.CurrentWellCountLabel.Size = New System.Drawing.Size(130, 15)
        Me.CurrentWellCountLabel.TabIndex = 3
        Me.CurrentWellCountLabel.Text = "Label39"
        Me.CurrentWellCountLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MaxWellCountTextBox
        '
        Me.MaxWellCountTextBox.Location = New System.Drawing.Point(84, 52)
        Me.MaxWellCountTextBox.Name = "MaxWellCountTextBox"
        Me.MaxWellCountTextBox.Size = New System.Drawing.Size(130, 23)
        Me.MaxWellCountTextBox.TabIndex = 2
        Me.MaxWellCountTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(5, 45)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(70, 35)
        Me.Label27.TabIndex = 1
        Me.Label27.Text = "Max. Active" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Well Count:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 15)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Current: "
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NetworkNameLabel
        '
        Me.NetworkNameLabel.AutoSize = True
        Me.NetworkNameLabel.Location = New System.Drawing.Point(90, 50)
        Me.NetworkNameLabel.Name = "NetworkNameLabel"
        Me.NetworkNameLabel.Size = New System.Drawing.Size(47, 15)
        Me.NetworkNameLabel.TabIndex = 19
        Me.NetworkNameLabel.Text = "Label16"
        '
        'LinkDescriptionLabel
        '
        Me.LinkDescriptionLabel.Location = New System.Drawing.Point(8, 244)
        Me.LinkDescriptionLabel.Name = "LinkDescriptionLabel"
        Me.LinkDescriptionLabel.Size = New System.Drawing.Size(76, 47)
        Me.LinkDescriptionLabel.TabIndex = 18
        Me.LinkDescriptionLabel.Text = "Links to injection:"
        Me.LinkDescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LinksCountLabel
        '
        Me.LinksCountLabel.AutoSize = True
        Me.LinksCountLabel.Location = New System.Drawing.Point(90, 260)
        Me.LinksCountLabel.Name = "LinksCountLabel"
        Me.LinksCountLabel.Size = New System.Drawing.Size(104, 15)
        Me.LinksCountLabel.TabIndex = 17
        Me.LinksCountLabel.Text = "no additional links"
        '
        'ShowOtherLinksButton
        '
        Me.ShowOtherLinksButton.AutoSize = True
        Me.ShowOtherLinksButton.Location = New System.Drawing.Point(219, 255)
        Me.ShowOtherLinksButton.Name = "ShowOtherLinksButton"
        Me.ShowOtherLinksButton.Size = New System.Drawing.Size(117, 25)
        Me.ShowOtherLinksButton.TabIndex = 16
        Me.ShowOtherLinksButton.Text = "Edit Links"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label30.Location = New System.Drawing.Point(267, 510)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(369, 56)
        Me.Label30.TabIndex = 15
        Me.Label30.Text = "Sales points are designated nodes for use in impact reporting and project roll-up." &
    " They are also used to specifobjectives for the network optimization. "
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label26.Location = New System.Drawing.Point(267, 451)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(369, 56)
        Me.Label26.TabIndex = 13
        Me.Label26.Text = "Key nodes are nodes that always honor their constraints, even in Forecasts that ar" &
    "e set to ""Ignore normal node constraints""."
        '
        'IsSalesPointCheckBox
        '
        Me.IsSalesPointCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.IsSalesPointCheckBox.Location = New System.Drawing.Point(8, 508)
        Me.IsSalesPointCheckBox.Name = "IsSalesPointCheckBox"
        Me.IsSalesPointCheckBox.Size = New System.Drawing.Size(98, 20)
        Me.IsSalesPointCheckBox.TabIndex = 14
        Me.IsSalesPointCheckBox.Text = "Sales Point:"
        Me.IsSalesPointCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UptimeGroupBox
        '
        Me.UptimeGroupBox.Controls.Add(Me.MaxChildUptimeRadioButton)
        Me.UptimeGroupBox.Controls.Add(Me.TwoParentUptimeGroupBox)
        Me.UptimeGroupBox.Controls.Add(Me.IndependentUptimeRadioButton)
        Me.UptimeGroupBox.Controls.Add(Me.DependentUptimeRadioButton)
        Me.UptimeGroupBox.Controls.Add(Me.pf1_uptime)
        Me.UptimeGroupBox.Controls.Add(Me.Label4)
        Me.UptimeGroupBox.Location = New System.Drawing.Point(6, 294)
        Me.UptimeGroupBox.Name = "UptimeGroupBox"
        Me.UptimeGroupBox.Size = New System.Drawing.Size(639, 142)
        Me.UptimeGroupBox.TabIndex = 11
        Me.UptimeGroupBox.TabStop = False
        Me.UptimeGroupBox.Text = "Uptime"
        '
        'MaxChildUptimeRadioButton
        '
        Me.MaxChildUptimeRadioButton.AutoSize = True
        Me.MaxChildUptimeRadioButton.Location = New System.Drawing.Point(8, 22)
        Me.MaxChildUptimeRadioButton.Name = "MaxChildUptimeRadioButton"
        Me.MaxChildUptimeRadioButton.Size = New System.Drawing.Size(217, 19)
        Me.MaxChildUptimeRadioButton.TabIndex = 5
        Me.MaxChildUptimeRadioButton.Text = "Uptime = Max Child Uptime x Factor"
        Me.MaxChildUptimeRadioButton.UseVisualStyleBackColor = True
        '
        'TwoParentUptimeGroupBox
        '
        Me.TwoParentUptimeGroupBox.Controls.Add(Me.UptimeMaximumRadioButton)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

End Class
