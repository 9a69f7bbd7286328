Partial Class EditWellForm
    Inherits EditRunEntityForm


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        ReservoirToWellShiftTextBox = New TextBox()
        wellCountLabel = New Label()
        SSTab1 = New TabControl()
        BasicSettingsTab = New TabPage()
        ProjectFromActivityGroupLabel = New Label()
        WorkSequenceLabel = New Label()
        ActivityGroupBox = New GroupBox()
        ActivityGroupLagTextBox = New TextBox()
        LagLabel = New Label()
        ActivityGroupLinkComboBox = New ComboBox()
        ActivityGroupComboBox = New ComboBox()
        ProjectGroupLabel = New Label()
        ProfileTypeGroupBox = New GroupBox()
        ProfileType_Increment_RadioButton = New RadioButton()
        ProfileType_Infill_RadioButton = New RadioButton()
        ProfileType_Simple_RadioButton = New RadioButton()
        IncrementGroupBox = New GroupBox()
        IncrementToSingleWellComboBox = New ComboBox()
        IncrementToSingleWellRadioButton = New RadioButton()
        IncrementToSameParentNodeAndSameReservoirRadioButton = New RadioButton()
        IncrementToLowerWellsWithSameReservoirRadioButton = New RadioButton()
        IncrementToNodeDirectWellsRadioButton = New RadioButton()
        IncrementToNodeAllWellsRadioButton = New RadioButton()
        IncrementToReservoirRadioButton = New RadioButton()
        Frame5 = New GroupBox()
        DeclineFitComboBox = New ComboBox()
        ConstantPIOption = New RadioButton()
        wf2_opt_res = New RadioButton()
        wf2_opt_gas = New RadioButton()
        wf2_opt_decline = New RadioButton()
        wf2_opt_table = New RadioButton()
        DrillingGroupBox = New GroupBox()
        CostTextBox = New TextBox()
        OnstreamDatePicker = New DateTimePicker()
        CostLabel = New Label()
        CashFlowComboBox = New ComboBox()
        Label11 = New Label()
        currencyComboBox = New ComboBox()
        Label12 = New Label()
        OnstreamDateLabel = New Label()
        ProjectGroupOverridingComboBox = New ComboBox()
        ProjectGroupInfoLabel = New Label()
        ProjectsComboBox = New ComboBox()
        PrimaryControlGroupBox = New GroupBox()
        PrimaryControlByPressuresRadioButton = New RadioButton()
        PrimaryControlByRatesRadioButton = New RadioButton()
        ProjectLabel = New Label()
        AddReservoirButton = New Button()
        Label3 = New Label()
        Label2 = New Label()
        Label1 = New Label()
        Label18 = New Label()
        wf1_activecheck = New CheckBox()
        wf1_par = New ComboBox()
        wf1_res = New ComboBox()
        wf1_name = New TextBox()
        wf1_uptime = New TextBox()
        Frame6 = New GroupBox()
        waterCumAtStartTextBox = New TextBox()
        gasCumAtStartTextBox = New TextBox()
        oilCumAtStartTextBox = New TextBox()
        readCumsFromHistCheck = New CheckBox()
        waterCumAtStartLabel = New Label()
        gasCumAtStartLabel = New Label()
        oilCumAtStartLabel = New Label()
        otherNetworkCheck = New CheckBox()
        ConstraintsTab = New TabPage()
        MinTglrGroupBox = New GroupBox()
        MinTglrFromWellTestRadioButton = New RadioButton()
        TGLRrequirementGroupBox = New GroupBox()
        TGLRonlyBelowMaxRadioButton = New RadioButton()
        TGLRalwaysRadioButton = New RadioButton()
        MinTglrFromHistoricalRadioButton = New RadioButton()
        MinTglrUserSpecifiedRadioButton = New RadioButton()
        MinTglrTextBox = New TextBox()
        GroupBox1 = New GroupBox()
        CurbCountLabel = New Label()
        ShowPlannedChangesButton = New Button()
        ShowCurbsButton = New Button()
        PlannedChangeCountLabel = New Label()
        AbandonmentGroupBox = New GroupBox()
        AbandonmentGasRateTextBox = New TextBox()
        AbandonmentOilRateTextBox = New TextBox()
        AbandonmentGasRateUnitsLabel = New Label()
        AbandonmentOilRateUnitsLabel = New Label()
        AbandonmentGasRateLabel = New Label()
        AbandonmentOilRateLabel = New Label()
        wf1_gor = New TextBox()
        wf1_watercut = New TextBox()
        units7 = New Label()
        units6 = New Label()
        AbandonmentGORLabel = New Label()
        AbandonmentCutLabel = New Label()
        Frame2 = New GroupBox()
        _wf1_maxrates_6 = New TextBox()
        maxProdGasLabel = New Label()
        wf1_units6 = New Label()
        _wf1_maxrates_1 = New TextBox()
        _wf1_maxrates_5 = New TextBox()
        _wf1_maxrates_2 = New TextBox()
        _wf1_maxrates_3 = New TextBox()
        _wf1_maxrates_4 = New TextBox()
        maxOilRateLabel = New Label()
        maxWaterRateLabel = New Label()
        maxLiquidRateLabel = New Label()
        maxTotalGasLabel = New Label()
        maxLiftGasLabel = New Label()
        wf1_units5 = New Label()
        wf1_units4 = New Label()
        wf1_units3 = New Label()
        wf1_units2 = New Label()
        wf1_units1 = New Label()
        PowerTabPage = New TabPage()
        powerUsedGroupBox = New GroupBox()
        powerForLiftGasTextBox = New TextBox()
        Label5 = New Label()
        powerForLiftGasUnitsLabel = New Label()
        powerForInjGasTextBox = New TextBox()
        powerBaseLoadTextBox = New TextBox()
        powerForInjWaterTextBox = New TextBox()
        powerForOilTextBox = New TextBox()
        PowerForWaterTextBox = New TextBox()
        powerForTotalGasTextBox = New TextBox()
        powerForInjGasUnitsLabel = New Label()
        Label20 = New Label()
        Label22 = New Label()
        Label25 = New Label()
        Label29 = New Label()
        Label30 = New Label()
        Label32 = New Label()
        powerForInjWaterUnitsLabel = New Label()
        powerForTotalGasUnitsLabel = New Label()
        powerForWaterUnitsLabel = New Label()
        powerForOilUnitsLabel = New Label()
        powerBaseLoadUnitsLabel = New Label()
        PressuresTabPage = New TabPage()
        DatumShiftsGroupBox = New GroupBox()
        DatumShiftLastWellTestRadioButton = New RadioButton()
        DatumShiftLastHistoricalRadioButton = New RadioButton()
        DatumShiftUserSpecifiedRadioButton = New RadioButton()
        WellToTubingShiftTextBox = New TextBox()
        WellToTubingShiftLabel = New Label()
        ReservoirToWellShiftLabel = New Label()
        ThpConstraintGroupBox = New GroupBox()
        ThpLimitsUnitsLabel = New Label()
        ThpLimitTextBox = New TextBox()
        BhpLimitUnitsLabel = New Label()
        BhpLimitTextBox = New TextBox()
        BhpLimitLabel = New Label()
        THPGroupBox = New GroupBox()
        VFPInputGroupBox = New GroupBox()
        UnstableFlowUptimeLossTextBox = New TextBox()
        UnstableFlowUptimeLossLabel = New Label()
        AllowVfpExtrapolationCheckBox = New CheckBox()
        viewVLPChartButton = New Button()
        PipelineNameLabel = New Label()
        Label6 = New Label()
        tubingNameTextBox = New TextBox()
        tubingNameBrowseButton = New Button()
        CalculateThpCheckBox = New CheckBox()
        FprDataCheckBox = New CheckBox()
        ControllablePressureDropCheckBox = New CheckBox()
        LocalReservoirGroupBox = New GroupBox()
        FlowLayoutPanel2 = New FlowLayoutPanel()
        PResFromReservoirOption = New RadioButton()
        PResFromTHPOption = New RadioButton()
        PResFromBHPOption = New RadioButton()
        InflowEquationGroupBox = New GroupBox()
        FlowLayoutPanel1 = New FlowLayoutPanel()
        LinearInflowRadioButton = New RadioButton()
        LinearInflowGroupBox = New GroupBox()
        CalculateLinearInflowParametersButton = New Button()
        wf1_pi = New TextBox()
        PI_label = New Label()
        PIunitsLabel = New Label()
        GppRadioButton = New RadioButton()
        GppFactorsGroupBox = New GroupBox()
        Gpp_F_TextBox = New TextBox()
        Gpp_A_TextBox = New TextBox()
        Gpp_F_UnitsLabel = New Label()
        CalculateInflowParametersButton = New Button()
        Gpp_A_UnitLabel = New Label()
        Gpp_F_Label = New Label()
        Gpp_A_Label = New Label()
        MultipliersTabPage = New TabPage()
        UdfWeightsGroupBox = New GroupBox()
        UdfWaterWeightTextBox = New TextBox()
        UdfOilWeightTextBox = New TextBox()
        UdfWaterWeightUnitsLabel = New Label()
        Label13 = New Label()
        Label19 = New Label()
        UdfLiftGasWeightUnitsLabel = New Label()
        UdfProdGasWeightUnitsLabel = New Label()
        UdfOilWeightUnitsLabel = New Label()
        UdfLiftGasWeightTextBox = New TextBox()
        UdfPGasWeightTextBox = New TextBox()
        Label26 = New Label()
        Label28 = New Label()
        OilDensityGroupBox = New GroupBox()
        dDensity_dCumUnitsLabel = New Label()
        OriginalOilDensityUnitsLabel = New Label()
        dDensity_dCumTextBox = New TextBox()
        dDensity_dCumLabel = New Label()
        OriginalOilDensityTextBox = New TextBox()
        OriginalOilDensityLabel = New Label()
        wellCountTextBox = New TextBox()
        Frame4 = New GroupBox()
        ValueMultiplierTextBox = New TextBox()
        ValueMultiplierLabel = New Label()
        reservesMultiplierTextBox = New TextBox()
        ratesMultiplierTextbox = New TextBox()
        ReservesMultiplierLabel = New Label()
        RatesMultiplierLabel = New Label()
        TableTabPage = New TabPage()
        TableTypeGroupBox = New GroupBox()
        FlowLayoutPanel3 = New FlowLayoutPanel()
        SpectreTableRadioButton = New RadioButton()
        SpectreTablePanel = New Panel()
        honourTableShutInPeriodsCheckBox = New CheckBox()
        viewChartButton = New Button()
        TableLookupGroupBox1 = New GroupBox()
        TableLookupByInjectionWater = New RadioButton()
        TableLookupByInjectionGas = New RadioButton()
        TableLookupByOpDaysOption = New RadioButton()
        TableLookupByGasOption = New RadioButton()
        TableLookupByOilOption = New RadioButton()
        tableBrowse = New Button()
        tableJoinFrame = New GroupBox()
        SetJoinHistToPredStartButton = New Button()
        PointInHistoryLabel = New Label()
        JoinHistoryDateTimePicker = New DateTimePicker()
        JoinHistoryCumText = New TextBox()
        JoinHistoryCumUnitsLabel = New Label()
        JoinCumLabel = New Label()
        PointInTableLabel = New Label()
        JoinDateLabel = New Label()
        JoinTableDateTimePicker = New DateTimePicker()
        TableJoinStandardRadioButton = New RadioButton()
        TableJoinSpecifiedRadioButton = New RadioButton()
        JoinTableCumText = New TextBox()
        JoinTableCumUnitsLabel = New Label()
        tableRunNameBox = New TextBox()
        Label15 = New Label()
        Label17 = New Label()
        tableEntityNameCombo = New ComboBox()
        AdjustableTableRadioButton = New RadioButton()
        Panel1 = New Panel()
        Label10 = New Label()
        AdjustableTableBehaviorButton = New Button()
        AdjustableTablePointsBox = New TextBox()
        AdjustableTablePanel = New Panel()
        dgvAdjTable = New EvvezoDataGridView()
        DateColumn = New DataGridViewTextBoxColumn()
        Xvals = New DataGridViewTextBoxColumn()
        MainFluidRate = New DataGridViewTextBoxColumn()
        LiquidRate = New DataGridViewTextBoxColumn()
        GOR = New DataGridViewTextBoxColumn()
        WC = New DataGridViewTextBoxColumn()
        wf1_weight = New TextBox()
        Label21 = New Label()
        Label7 = New Label()
        Label38 = New Label()
        _SSTab1_OilDeclineTabPage = New TabPage()
        DeclineRateOrUrGroupBox = New GroupBox()
        EnterDeclineRateRadioButton = New RadioButton()
        EnterUrRadioButton = New RadioButton()
        LiquidRateAtEndGroupBox = New GroupBox()
        LiquidRateAtEndTextBox = New TextBox()
        InitialOptionsGroupBox = New GroupBox()
        EnterOnPlateauRadioButton = New RadioButton()
        EnterPredictionStartRadioButton = New RadioButton()
        LiquidRateAtStartGroupBox = New GroupBox()
        LiquidRateAtStartLastWelltestRadioButton = New RadioButton()
        LiquidRateAtStartLastHistoricalRadioButton = New RadioButton()
        LiquidRateAtStartUserSpecifiedRadioButton = New RadioButton()
        LiquidRateAtStartTextBox = New TextBox()
        cutDeclineFrame = New GroupBox()
        WcStartOptionBox = New GroupBox()
        WcStartHonorLastWellTest = New RadioButton()
        WcStartHonorLastHistorical = New RadioButton()
        WcStartUserSpecified = New RadioButton()
        WcAtStartTextBox = New TextBox()
        urOrDeclineCutTextBox = New TextBox()
        optionExponentialCut = New RadioButton()
        optionHyperbolicCut = New RadioButton()
        optionHarmonicCut = New RadioButton()
        optionCcurveCut = New RadioButton()
        Frame1 = New GroupBox()
        NoCutOffsOption_Cut = New RadioButton()
        CutOffOption_Cut = New RadioButton()
        cumOilAtCutStartTextBox = New TextBox()
        plateauEnd_CutTextBox = New TextBox()
        a_cutTextBox = New TextBox()
        b_cutTextBox = New TextBox()
        OilUrOrDeclineCutLabel = New Label()
        reservesEtcCutLabel = New Label()
        Label27 = New Label()
        PlateauEnd_CutLabel = New Label()
        Label24 = New Label()
        Label23 = New Label()
        LiquidCalculationTypeFrame = New GroupBox()
        rateDeclineWithLiquidTrendRadioButton = New RadioButton()
        twoDeclineCurvesRadioButton = New RadioButton()
        cutDeclineWithLiquidTrendRadioButton = New RadioButton()
        rateDeclineFrame = New GroupBox()
        OilRateStartOptionBox = New GroupBox()
        OilRateStartHonorLastWellTest = New RadioButton()
        OilRateStartHonorLastHistorical = New RadioButton()
        OilRateStartUserSpecified = New RadioButton()
        OilRateAtDeclineStartTextBox = New TextBox()
        b_rateTextBox = New TextBox()
        a_rateTextBox = New TextBox()
        plateauEnd_RateTextBox = New TextBox()
        cumOilAtRateStartTextBox = New TextBox()
        Frame8 = New GroupBox()
        CutOffOption_Rate = New RadioButton()
        NoCutOffsOption_Rate = New RadioButton()
        optionCcurveRate = New RadioButton()
        optionHarmonicRate = New RadioButton()
        optionHyperbolicRate = New RadioButton()
        optionExponentialRate = New RadioButton()
        urOrDeclineRateTextBox = New TextBox()
        Label37 = New Label()
        Label36 = New Label()
        PlateauEnd_RateLabel = New Label()
        Label31 = New Label()
        ReservesEtcRateLabel = New Label()
        OilUrOrDeclineRateLabel = New Label()
        _SSTab1_GasTabPage = New TabPage()
        CgrWgrAtEndGroupBox = New GroupBox()
        CgrChangingInPlateauCheckBox = New CheckBox()
        WgrAtEndTextBox = New TextBox()
        CgrAtEndTextBox = New TextBox()
        WgrAtEndLabel = New Label()
        CgrAtEndLabel = New Label()
        CgrWgrAtStartGroupBox = New GroupBox()
        CgrWgrStartOptionWellTestRadioButton = New RadioButton()
        CgrWgrStartOptionHistoricalsRadioButton = New RadioButton()
        CgrWgrStartUserSpecifiedRadioButton = New RadioButton()
        WgrAtStartTextBox = New TextBox()
        CgrAtStartTextBox = New TextBox()
        WgrAtStartLabel = New Label()
        CgrAtStartLabel = New Label()
        InitialOptionsGroupBox_Gas = New GroupBox()
        EnterOnPlateauRadioButton_Gas = New RadioButton()
        EnterPredictionStartRadioButton_Gas = New RadioButton()
        declineFGLRframe = New GroupBox()
        optionGorTrend = New RadioButton()
        optionGasDecline = New RadioButton()
        optionFGLR = New RadioButton()
        gasRateDeclineFrame = New GroupBox()
        GasRateStartOptionBox = New GroupBox()
        GasRateStartHonorLastWellTest = New RadioButton()
        GasRateStartHonorLastHistorical = New RadioButton()
        GasRateStartUserSpecified = New RadioButton()
        GasRateAtDeclineStartTextBox = New TextBox()
        urOrDeclineGasRateTextBox = New TextBox()
        optionGasExponentialRate = New RadioButton()
        optionGasHyperbolicRate = New RadioButton()
        optionGasHarmonicRate = New RadioButton()
        optionGasCcurveRate = New RadioButton()
        Frame9 = New GroupBox()
        NoCutOffsOption_GasRate = New RadioButton()
        CutOffOption_GasRate = New RadioButton()
        cumGasAtRateStartTextBox = New TextBox()
        plateauEnd_GasRateTextBox = New TextBox()
        a_GasRateTextBox = New TextBox()
        b_GasRateTextBox = New TextBox()
        gasUrOrDeclineLabel = New Label()
        GasReservesRateLabel = New Label()
        cumGasAtRateStartLabel = New Label()
        plateauEnd_GasRateLabel = New Label()
        Label45 = New Label()
        Label44 = New Label()
        FGLRparametersFrame = New GroupBox()
        Label43 = New Label()
        gasBreakStartUnitsLabel = New Label()
        gasBreakStartTextBox = New TextBox()
        wf1_gasbreakthrough = New TextBox()
        equilFGLRbox = New TextBox()
        wf1_freeglr = New TextBox()
        wf1_units8 = New Label()
        Label16 = New Label()
        equilFGLRunits = New Label()
        Label35 = New Label()
        wf1_units7 = New Label()
        Label9 = New Label()
        gorTrendFrame = New GroupBox()
        gorAtEndTextBox = New TextBox()
        gorAtStartFrame = New GroupBox()
        gorAtStartTextBox = New TextBox()
        gorAtStartLabel = New Label()
        gorAtStartUserSpecifiedOption = New RadioButton()
        gorAtStartLastWellTestOption = New RadioButton()
        gorAtStartLastHistoricalOption = New RadioButton()
        gorAtEndLabel = New Label()
        ChartsTabPage = New TabPage()
        SplitContainer1 = New SplitContainer()
        UndockChartButton = New Button()
        RateChartContainer = New Label()
        MainChartBottomPanel = New Panel()
        SwapCurvesWithScenarioCheckBox = New CheckBox()
        EditChartButton = New Button()
        AutoScaleOnWellChangeCheckBox = New CheckBox()
        SplitContainer2 = New SplitContainer()
        SplitContainer3 = New SplitContainer()
        UndockButton1 = New Button()
        EnlargeButton1 = New Button()
        RateCumChartContainer = New Label()
        UndockButton2 = New Button()
        EnlargeButton2 = New Button()
        WcCumChartContainer = New Label()
        SplitContainer4 = New SplitContainer()
        UndockButton3 = New Button()
        EnlargeButton3 = New Button()
        PZChartContainer = New Label()
        UndockButton4 = New Button()
        EnlargeButton4 = New Button()
        FGLRChartContainer = New Label()
        _SSTab1_TabPage5 = New TabPage()
        RemarksTextBox = New TextBox()
        ContentContainer = New Panel()
        ThpLastWellTestRadioButton = New RadioButton()
        ThpLastHistoricalRadioButton = New RadioButton()
        ThpUserSpecifiedRadioButton = New RadioButton()
        SSTab1.SuspendLayout()
        BasicSettingsTab.SuspendLayout()
        ActivityGroupBox.SuspendLayout()
        ProfileTypeGroupBox.SuspendLayout()
        IncrementGroupBox.SuspendLayout()
        Frame5.SuspendLayout()
        DrillingGroupBox.SuspendLayout()
        PrimaryControlGroupBox.SuspendLayout()
        Frame6.SuspendLayout()
        ConstraintsTab.SuspendLayout()
        MinTglrGroupBox.SuspendLayout()
        TGLRrequirementGroupBox.SuspendLayout()
        GroupBox1.SuspendLayout()
        AbandonmentGroupBox.SuspendLayout()
        Frame2.SuspendLayout()
        PowerTabPage.SuspendLayout()
        powerUsedGroupBox.SuspendLayout()
        PressuresTabPage.SuspendLayout()
        DatumShiftsGroupBox.SuspendLayout()
        ThpConstraintGroupBox.SuspendLayout()
        THPGroupBox.SuspendLayout()
        VFPInputGroupBox.SuspendLayout()
        LocalReservoirGroupBox.SuspendLayout()
        FlowLayoutPanel2.SuspendLayout()
        InflowEquationGroupBox.SuspendLayout()
        FlowLayoutPanel1.SuspendLayout()
        LinearInflowGroupBox.SuspendLayout()
        GppFactorsGroupBox.SuspendLayout()
        MultipliersTabPage.SuspendLayout()
        UdfWeightsGroupBox.SuspendLayout()
        OilDensityGroupBox.SuspendLayout()
        Frame4.SuspendLayout()
        TableTabPage.SuspendLayout()
        TableTypeGroupBox.SuspendLayout()
        FlowLayoutPanel3.SuspendLayout()
        SpectreTablePanel.SuspendLayout()
        TableLookupGroupBox1.SuspendLayout()
        tableJoinFrame.SuspendLayout()
        Panel1.SuspendLayout()
        AdjustableTablePanel.SuspendLayout()
        CType(dgvAdjTable, System.ComponentModel.ISupportInitialize).BeginInit()
        _SSTab1_OilDeclineTabPage.SuspendLayout()
        DeclineRateOrUrGroupBox.SuspendLayout()
        LiquidRateAtEndGroupBox.SuspendLayout()
        InitialOptionsGroupBox.SuspendLayout()
        LiquidRateAtStartGroupBox.SuspendLayout()
        cutDeclineFrame.SuspendLayout()
        WcStartOptionBox.SuspendLayout()
        Frame1.SuspendLayout()
        LiquidCalculationTypeFrame.SuspendLayout()
        rateDeclineFrame.SuspendLayout()
        OilRateStartOptionBox.SuspendLayout()
        Frame8.SuspendLayout()
        _SSTab1_GasTabPage.SuspendLayout()
        CgrWgrAtEndGroupBox.SuspendLayout()
        CgrWgrAtStartGroupBox.SuspendLayout()
        InitialOptionsGroupBox_Gas.SuspendLayout()
        declineFGLRframe.SuspendLayout()
        gasRateDeclineFrame.SuspendLayout()
        GasRateStartOptionBox.SuspendLayout()
        Frame9.SuspendLayout()
        FGLRparametersFrame.SuspendLayout()
        gorTrendFrame.SuspendLayout()
        gorAtStartFrame.SuspendLayout()
        ChartsTabPage.SuspendLayout()
        CType(SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        MainChartBottomPanel.SuspendLayout()
        CType(SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer2.Panel1.SuspendLayout()
        SplitContainer2.Panel2.SuspendLayout()
        SplitContainer2.SuspendLayout()
        CType(SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer3.Panel1.SuspendLayout()
        SplitContainer3.Panel2.SuspendLayout()
        SplitContainer3.SuspendLayout()
        CType(SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer4.Panel1.SuspendLayout()
        SplitContainer4.Panel2.SuspendLayout()
        SplitContainer4.SuspendLayout()
        _SSTab1_TabPage5.SuspendLayout()
        ContentContainer.SuspendLayout()
        SuspendLayout()
        ' 
        ' ReservoirToWellShiftTextBox
        ' 
        ReservoirToWellShiftTextBox.AcceptsReturn = True
        ReservoirToWellShiftTextBox.BackColor = SystemColors.Window
        ReservoirToWellShiftTextBox.Cursor = Cursors.IBeam
        ReservoirToWellShiftTextBox.ForeColor = SystemColors.WindowText
        ReservoirToWellShiftTextBox.Location = New Point(159, 16)
        ReservoirToWellShiftTextBox.MaxLength = 0
        ReservoirToWellShiftTextBox.Name = "ReservoirToWellShiftTextBox"
        ReservoirToWellShiftTextBox.RightToLeft = RightToLeft.No
        ReservoirToWellShiftTextBox.Size = New Size(102, 23)
        ReservoirToWellShiftTextBox.TabIndex = 1
        ReservoirToWellShiftTextBox.TextAlign = HorizontalAlignment.Right
        ' 
        ' wellCountLabel
        ' 
        wellCountLabel.AutoSize = True
        wellCountLabel.BackColor = SystemColors.Control
        wellCountLabel.ForeColor = SystemColors.ControlText
        wellCountLabel.Location = New Point(29, 428)
        wellCountLabel.Name = "wellCountLabel"
        wellCountLabel.RightToLeft = RightToLeft.No
        wellCountLabel.Size = New Size(75, 30)
        wellCountLabel.TabIndex = 43
        wellCountLabel.Text = "Well Count" & vbCrLf & "Contribution"
        ' 
        ' SSTab1
        ' 
        SSTab1.Controls.Add(BasicSettingsTab)
        SSTab1.Controls.Add(ConstraintsTab)
        SSTab1.Controls.Add(PowerTabPage)
        SSTab1.Controls.Add(PressuresTabPage)
        SSTab1.Controls.Add(MultipliersTabPage)
        SSTab1.Controls.Add(TableTabPage)
        SSTab1.Controls.Add(_SSTab1_OilDeclineTabPage)
        SSTab1.Controls.Add(_SSTab1_GasTabPage)
        SSTab1.Controls.Add(ChartsTabPage)
        SSTab1.Controls.Add(_SSTab1_TabPage5)
        SSTab1.Dock = DockStyle.Fill
        SSTab1.HotTrack = True
        SSTab1.ItemSize = New Size(42, 24)
        SSTab1.Location = New Point(0, 0)
        SSTab1.Name = "SSTab1"
        SSTab1.SelectedIndex = 0
        SSTab1.Size = New Size(776, 716)
        SSTab1.TabIndex = 1
        ' 
        ' BasicSettingsTab
        ' 
        BasicSettingsTab.AutoScroll = True
        BasicSettingsTab.BackColor = SystemColors.Control
        BasicSettingsTab.Controls.Add(ProjectFromActivityGroupLabel)
        BasicSettingsTab.Controls.Add(WorkSequenceLabel)
        BasicSettingsTab.Controls.Add(ActivityGroupBox)
        BasicSettingsTab.Controls.Add(ProjectGroupLabel)
        BasicSettingsTab.Controls.Add(ProfileTypeGroupBox)
        BasicSettingsTab.Controls.Add(IncrementGroupBox)
        BasicSettingsTab.Controls.Add(Frame5)
        BasicSettingsTab.Controls.Add(DrillingGroupBox)
        BasicSettingsTab.Controls.Add(ProjectGroupOverridingComboBox)
        BasicSettingsTab.Controls.Add(ProjectGroupInfoLabel)
        BasicSettingsTab.Controls.Add(ProjectsComboBox)
        BasicSettingsTab.Controls.Add(PrimaryControlGroupBox)
        BasicSettingsTab.Controls.Add(ProjectLabel)
        BasicSettingsTab.Controls.Add(AddReservoirButton)
        BasicSettingsTab.Controls.Add(Label3)
        BasicSettingsTab.Controls.Add(Label2)
        BasicSettingsTab.Controls.Add(Label1)
        BasicSettingsTab.Controls.Add(Label18)
        BasicSettingsTab.Controls.Add(wf1_activecheck)
        BasicSettingsTab.Controls.Add(wf1_par)
        BasicSettingsTab.Controls.Add(wf1_res)
        BasicSettingsTab.Controls.Add(wf1_name)
        BasicSettingsTab.Controls.Add(wf1_uptime)
        BasicSettingsTab.Controls.Add(Frame6)
        BasicSettingsTab.Controls.Add(otherNetworkCheck)
        BasicSettingsTab.Location = New Point(4, 28)
        BasicSettingsTab.Name = "BasicSettingsTab"
        BasicSettingsTab.Size = New Size(768, 684)
        BasicSettingsTab.TabIndex = 0
        BasicSettingsTab.Text = "Basic Data"
        ' 
        ' ProjectFromActivityGroupLabel
        ' 
        ProjectFromActivityGroupLabel.AutoSize = True
        ProjectFromActivityGroupLabel.Enabled = False
        ProjectFromActivityGroupLabel.Font = New Font("Segoe UI", 9F, FontStyle.Italic)
        ProjectFromActivityGroupLabel.Location = New Point(297, 132)
        ProjectFromActivityGroupLabel.MaximumSize = New Size(208, 0)
        ProjectFromActivityGroupLabel.Name = "ProjectFromActivityGroupLabel"
        ProjectFromActivityGroupLabel.Size = New Size(120, 15)
        ProjectFromActivityGroupLabel.TabIndex = 49
        ProjectFromActivityGroupLabel.Text = "(set in Activity Group)"
        ' 
        ' WorkSequenceLabel
        ' 
        WorkSequenceLabel.AutoSize = True
        WorkSequenceLabel.Location = New Point(307, 207)
        WorkSequenceLabel.Name = "WorkSequenceLabel"
        WorkSequenceLabel.Size = New Size(194, 15)
        WorkSequenceLabel.TabIndex = 48
        WorkSequenceLabel.Text = "Well is not part of a Work Sequence"
        ' 
        ' ActivityGroupBox
        ' 
        ActivityGroupBox.Controls.Add(ActivityGroupLagTextBox)
        ActivityGroupBox.Controls.Add(LagLabel)
        ActivityGroupBox.Controls.Add(ActivityGroupLinkComboBox)
        ActivityGroupBox.Controls.Add(ActivityGroupComboBox)
        ActivityGroupBox.Location = New Point(307, 239)
        ActivityGroupBox.Name = "ActivityGroupBox"
        ActivityGroupBox.Size = New Size(325, 96)
        ActivityGroupBox.TabIndex = 45
        ActivityGroupBox.TabStop = False
        ActivityGroupBox.Text = "Activity Group (that sets date on stream)"
        ' 
        ' ActivityGroupLagTextBox
        ' 
        ActivityGroupLagTextBox.AcceptsReturn = True
        ActivityGroupLagTextBox.BackColor = SystemColors.Window
        ActivityGroupLagTextBox.Cursor = Cursors.IBeam
        ActivityGroupLagTextBox.ForeColor = SystemColors.WindowText
        ActivityGroupLagTextBox.Location = New Point(221, 51)
        ActivityGroupLagTextBox.MaxLength = 0
        ActivityGroupLagTextBox.Name = "ActivityGroupLagTextBox"
        ActivityGroupLagTextBox.RightToLeft = RightToLeft.No
        ActivityGroupLagTextBox.Size = New Size(95, 23)
        ActivityGroupLagTextBox.TabIndex = 44
        ActivityGroupLagTextBox.TextAlign = HorizontalAlignment.Right
        ' 
        ' LagLabel
        ' 
        LagLabel.AutoSize = True
        LagLabel.BackColor = SystemColors.Control
        LagLabel.ForeColor = SystemColors.ControlText
        LagLabel.Location = New Point(158, 55)
        LagLabel.Name = "LagLabel"
        LagLabel.RightToLeft = RightToLeft.No
        LagLabel.Size = New Size(61, 15)
        LagLabel.TabIndex = 43
        LagLabel.Text = "Lag (days)"
        ' 
        ' ActivityGroupLinkComboBox
        ' 
        ActivityGroupLinkComboBox.BackColor = SystemColors.Window
        ActivityGroupLinkComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        ActivityGroupLinkComboBox.ForeColor = SystemColors.WindowText
        ActivityGroupLinkComboBox.Location = New Point(6, 52)
        ActivityGroupLinkComboBox.Name = "ActivityGroupLinkComboBox"
        ActivityGroupLinkComboBox.RightToLeft = RightToLeft.No
        ActivityGroupLinkComboBox.Size = New Size(146, 23)
        ActivityGroupLinkComboBox.Sorted = True
        ActivityGroupLinkComboBox.TabIndex = 42
        ' 
        ' ActivityGroupComboBox
        ' 
        ActivityGroupComboBox.BackColor = SystemColors.Window
        ActivityGroupComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        ActivityGroupComboBox.ForeColor = SystemColors.WindowText
        ActivityGroupComboBox.Location = New Point(6, 25)
        ActivityGroupComboBox.Name = "ActivityGroupComboBox"
        ActivityGroupComboBox.RightToLeft = RightToLeft.No
        ActivityGroupComboBox.Size = New Size(310, 23)
        ActivityGroupComboBox.Sorted = True
        ActivityGroupComboBox.TabIndex = 41
        ' 
        ' ProjectGroupLabel
        ' 
        ProjectGroupLabel.AutoSize = True
        ProjectGroupLabel.Location = New Point(8, 158)
        ProjectGroupLabel.Name = "ProjectGroupLabel"
        ProjectGroupLabel.Size = New Size(97, 30)
        ProjectGroupLabel.TabIndex = 45
        ProjectGroupLabel.Text = "Group overriding" & vbCrLf & "Project's Group"
        ' 
        ' ProfileTypeGroupBox
        ' 
        ProfileTypeGroupBox.Controls.Add(ProfileType_Increment_RadioButton)
        ProfileTypeGroupBox.Controls.Add(ProfileType_Infill_RadioButton)
        ProfileTypeGroupBox.Controls.Add(ProfileType_Simple_RadioButton)
        ProfileTypeGroupBox.Location = New Point(8, 341)
        ProfileTypeGroupBox.Name = "ProfileTypeGroupBox"
        ProfileTypeGroupBox.Size = New Size(293, 179)
        ProfileTypeGroupBox.TabIndex = 40
        ProfileTypeGroupBox.TabStop = False
        ProfileTypeGroupBox.Text = "Type of profile"
        ' 
        ' ProfileType_Increment_RadioButton
        ' 
        ProfileType_Increment_RadioButton.AutoSize = True
        ProfileType_Increment_RadioButton.Location = New Point(6, 87)
        ProfileType_Increment_RadioButton.Name = "ProfileType_Increment_RadioButton"
        ProfileType_Increment_RadioButton.Size = New Size(238, 34)
        ProfileType_Increment_RadioButton.TabIndex = 2
        ProfileType_Increment_RadioButton.TabStop = True
        ProfileType_Increment_RadioButton.Text = "Incremental" & vbCrLf & "(UR shared out to Simple and Infill wells)"
        ProfileType_Increment_RadioButton.UseVisualStyleBackColor = True
        ' 
        ' ProfileType_Infill_RadioButton
        ' 
        ProfileType_Infill_RadioButton.AutoSize = True
        ProfileType_Infill_RadioButton.Location = New Point(6, 47)
        ProfileType_Infill_RadioButton.Name = "ProfileType_Infill_RadioButton"
        ProfileType_Infill_RadioButton.Size = New Size(152, 34)
        ProfileType_Infill_RadioButton.TabIndex = 1
        ProfileType_Infill_RadioButton.TabStop = True
        ProfileType_Infill_RadioButton.Text = "Infill well" & vbCrLf & "(own UR + acceleration)"
        ProfileType_Infill_RadioButton.UseVisualStyleBackColor = True
        ' 
        ' ProfileType_Simple_RadioButton
        ' 
        ProfileType_Simple_RadioButton.AutoSize = True
        ProfileType_Simple_RadioButton.Location = New Point(6, 22)
        ProfileType_Simple_RadioButton.Name = "ProfileType_Simple_RadioButton"
        ProfileType_Simple_RadioButton.Size = New Size(72, 19)
        ProfileType_Simple_RadioButton.TabIndex = 0
        ProfileType_Simple_RadioButton.TabStop = True
        ProfileType_Simple_RadioButton.Text = "Standard"
        ProfileType_Simple_RadioButton.UseVisualStyleBackColor = True
        ' 
        ' IncrementGroupBox
        ' 
        IncrementGroupBox.Controls.Add(IncrementToSingleWellComboBox)
        IncrementGroupBox.Controls.Add(IncrementToSingleWellRadioButton)
        IncrementGroupBox.Controls.Add(IncrementToSameParentNodeAndSameReservoirRadioButton)
        IncrementGroupBox.Controls.Add(IncrementToLowerWellsWithSameReservoirRadioButton)
        IncrementGroupBox.Controls.Add(IncrementToNodeDirectWellsRadioButton)
        IncrementGroupBox.Controls.Add(IncrementToNodeAllWellsRadioButton)
        IncrementGroupBox.Controls.Add(IncrementToReservoirRadioButton)
        IncrementGroupBox.Location = New Point(307, 341)
        IncrementGroupBox.Margin = New Padding(20, 3, 3, 3)
        IncrementGroupBox.Name = "IncrementGroupBox"
        IncrementGroupBox.Size = New Size(325, 179)
        IncrementGroupBox.TabIndex = 39
        IncrementGroupBox.TabStop = False
        IncrementGroupBox.Text = "Take Acceleration From; Add Incremental Profile To:-"
        ' 
        ' IncrementToSingleWellComboBox
        ' 
        IncrementToSingleWellComboBox.BackColor = SystemColors.Window
        IncrementToSingleWellComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        IncrementToSingleWellComboBox.ForeColor = SystemColors.WindowText
        IncrementToSingleWellComboBox.Location = New Point(95, 71)
        IncrementToSingleWellComboBox.Name = "IncrementToSingleWellComboBox"
        IncrementToSingleWellComboBox.RightToLeft = RightToLeft.No
        IncrementToSingleWellComboBox.Size = New Size(148, 23)
        IncrementToSingleWellComboBox.Sorted = True
        IncrementToSingleWellComboBox.TabIndex = 8
        ' 
        ' IncrementToSingleWellRadioButton
        ' 
        IncrementToSingleWellRadioButton.AutoSize = True
        IncrementToSingleWellRadioButton.Location = New Point(6, 72)
        IncrementToSingleWellRadioButton.Name = "IncrementToSingleWellRadioButton"
        IncrementToSingleWellRadioButton.Size = New Size(83, 19)
        IncrementToSingleWellRadioButton.TabIndex = 5
        IncrementToSingleWellRadioButton.TabStop = True
        IncrementToSingleWellRadioButton.Text = "Single Well"
        IncrementToSingleWellRadioButton.UseVisualStyleBackColor = True
        ' 
        ' IncrementToSameParentNodeAndSameReservoirRadioButton
        ' 
        IncrementToSameParentNodeAndSameReservoirRadioButton.AutoSize = True
        IncrementToSameParentNodeAndSameReservoirRadioButton.Location = New Point(7, 125)
        IncrementToSameParentNodeAndSameReservoirRadioButton.Name = "IncrementToSameParentNodeAndSameReservoirRadioButton"
        IncrementToSameParentNodeAndSameReservoirRadioButton.Size = New Size(284, 19)
        IncrementToSameParentNodeAndSameReservoirRadioButton.TabIndex = 4
        IncrementToSameParentNodeAndSameReservoirRadioButton.TabStop = True
        IncrementToSameParentNodeAndSameReservoirRadioButton.Text = "Wells with same Parent Node and same Reservoir"
        IncrementToSameParentNodeAndSameReservoirRadioButton.UseVisualStyleBackColor = True
        ' 
        ' IncrementToLowerWellsWithSameReservoirRadioButton
        ' 
        IncrementToLowerWellsWithSameReservoirRadioButton.AutoSize = True
        IncrementToLowerWellsWithSameReservoirRadioButton.Location = New Point(7, 100)
        IncrementToLowerWellsWithSameReservoirRadioButton.Name = "IncrementToLowerWellsWithSameReservoirRadioButton"
        IncrementToLowerWellsWithSameReservoirRadioButton.Size = New Size(194, 19)
        IncrementToLowerWellsWithSameReservoirRadioButton.TabIndex = 3
        IncrementToLowerWellsWithSameReservoirRadioButton.TabStop = True
        IncrementToLowerWellsWithSameReservoirRadioButton.Text = "Lower wells with same Reservoir"
        IncrementToLowerWellsWithSameReservoirRadioButton.UseVisualStyleBackColor = True
        ' 
        ' IncrementToNodeDirectWellsRadioButton
        ' 
        IncrementToNodeDirectWellsRadioButton.AutoSize = True
        IncrementToNodeDirectWellsRadioButton.Location = New Point(6, 47)
        IncrementToNodeDirectWellsRadioButton.Name = "IncrementToNodeDirectWellsRadioButton"
        IncrementToNodeDirectWellsRadioButton.Size = New Size(185, 19)
        IncrementToNodeDirectWellsRadioButton.TabIndex = 2
        IncrementToNodeDirectWellsRadioButton.TabStop = True
        IncrementToNodeDirectWellsRadioButton.Text = "Node (wells with same parent)"
        IncrementToNodeDirectWellsRadioButton.UseVisualStyleBackColor = True
        ' 
        ' IncrementToNodeAllWellsRadioButton
        ' 
        IncrementToNodeAllWellsRadioButton.AutoSize = True
        IncrementToNodeAllWellsRadioButton.Location = New Point(6, 22)
        IncrementToNodeAllWellsRadioButton.Name = "IncrementToNodeAllWellsRadioButton"
        IncrementToNodeAllWellsRadioButton.Size = New Size(138, 19)
        IncrementToNodeAllWellsRadioButton.TabIndex = 1
        IncrementToNodeAllWellsRadioButton.TabStop = True
        IncrementToNodeAllWellsRadioButton.Text = "Node (all lower wells)"

        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
        InitializeComponentPart8()
    End Sub


End Class
