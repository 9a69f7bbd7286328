Partial Class EditWellForm
    Inherits EditRunEntityForm

    Friend WithEvents ConstraintsTab As TabPage
    Friend WithEvents MinTglrTextBox As TextBox
    Friend WithEvents Frame2 As GroupBox
    Friend WithEvents _wf1_maxrates_1 As TextBox
    Friend WithEvents _wf1_maxrates_2 As TextBox
    Friend WithEvents _wf1_maxrates_3 As TextBox
    Friend WithEvents _wf1_maxrates_4 As TextBox
    Friend WithEvents _wf1_maxrates_5 As TextBox
    Friend WithEvents _wf1_maxrates_6 As TextBox
    Friend WithEvents maxProdGasLabel As Label
    Friend WithEvents maxOilRateLabel As Label
    Friend WithEvents maxWaterRateLabel As Label
    Friend WithEvents TableTypeGroupBox As GroupBox
    Friend WithEvents SpectreTableRadioButton As RadioButton
    Friend WithEvents honourTableShutInPeriodsCheckBox As CheckBox
    Friend WithEvents Label10 As Label
    Friend WithEvents AdjustableTablePointsBox As TextBox
    Friend WithEvents dgvAdjTable As EvvezoDataGridView
    Friend WithEvents GasRateStartHonorLastWellTest As RadioButton
    Friend WithEvents GasRateStartHonorLastHistorical As RadioButton
    Friend WithEvents GasRateStartUserSpecified As RadioButton
    Friend WithEvents GasRateAtDeclineStartTextBox As TextBox
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents SplitContainer4 As SplitContainer
    Friend WithEvents UndockChartButton As Button
    Friend WithEvents EditChartButton As Button
    Friend WithEvents UndockButton1 As Button
    Friend WithEvents UndockButton2 As Button
    Friend WithEvents UndockButton3 As Button
    Friend WithEvents UndockButton4 As Button
    Friend WithEvents EnlargeButton1 As Button
    Friend WithEvents EnlargeButton2 As Button
    Friend WithEvents EnlargeButton3 As Button
    Friend WithEvents EnlargeButton4 As Button
    Friend WithEvents RateChartContainer As Label
    Friend WithEvents RateCumChartContainer As Label
    Friend WithEvents WcCumChartContainer As Label
    Friend WithEvents PZChartContainer As Label
    Friend WithEvents FGLRChartContainer As Label

    'Table tab (Spectre table, look-up, join and adjustable table) and the oil/water decline tab up to the cut-decline options.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        honourTableShutInPeriodsCheckBox.Text = "Honour shut-in periods in the table"
        honourTableShutInPeriodsCheckBox.UseVisualStyleBackColor = False
        '
        'viewChartButton
        '
        viewChartButton.AutoSize = True
        viewChartButton.Location = New Point(546, 33)
        viewChartButton.Name = "viewChartButton"
        viewChartButton.Size = New Size(75, 25)
        viewChartButton.TabIndex = 5
        viewChartButton.Text = "View chart"
        viewChartButton.UseVisualStyleBackColor = True
        '
        'TableLookupGroupBox1
        '
        TableLookupGroupBox1.Controls.Add(TableLookupByInjectionWater)
        TableLookupGroupBox1.Controls.Add(TableLookupByInjectionGas)
        TableLookupGroupBox1.Controls.Add(TableLookupByOpDaysOption)
        TableLookupGroupBox1.Controls.Add(TableLookupByGasOption)
        TableLookupGroupBox1.Controls.Add(TableLookupByOilOption)
        TableLookupGroupBox1.Location = New Point(7, 65)
        TableLookupGroupBox1.Name = "TableLookupGroupBox1"
        TableLookupGroupBox1.Size = New Size(614, 98)
        TableLookupGroupBox1.TabIndex = 6
        TableLookupGroupBox1.TabStop = False
        TableLookupGroupBox1.Text = "Table look-up done on"
        TableLookupByInjectionWater.AutoSize = True
        TableLookupByInjectionWater.Location = New Point(300, 47)
        TableLookupByInjectionWater.Name = "TableLookupByInjectionWater"
        TableLookupByInjectionWater.Size = New Size(168, 19)
        TableLookupByInjectionWater.TabIndex = 4
        TableLookupByInjectionWater.TabStop = True
        TableLookupByInjectionWater.Text = "Cumulative injected water"
        TableLookupByInjectionGas.AutoSize = True
        TableLookupByInjectionGas.Location = New Point(300, 22)
        TableLookupByInjectionGas.Name = "TableLookupByInjectionGas"
        TableLookupByInjectionGas.Size = New Size(157, 19)
        TableLookupByInjectionGas.TabIndex = 3
        TableLookupByInjectionGas.TabStop = True
        TableLookupByInjectionGas.Text = "Cumulative injected gas"
        TableLookupByOpDaysOption.AutoSize = True
        TableLookupByOpDaysOption.Location = New Point(6, 72)
        TableLookupByOpDaysOption.Name = "TableLookupByOpDaysOption"
        TableLookupByOpDaysOption.Size = New Size(170, 19)
        TableLookupByOpDaysOption.TabIndex = 2
        TableLookupByOpDaysOption.TabStop = True
        TableLookupByOpDaysOption.Text = "Cumulative operating days"
        TableLookupByGasOption.AutoSize = True
        TableLookupByGasOption.Location = New Point(6, 47)
        TableLookupByGasOption.Name = "TableLookupByGasOption"
        TableLookupByGasOption.Size = New Size(161, 19)
        TableLookupByGasOption.TabIndex = 1
        TableLookupByGasOption.TabStop = True
        TableLookupByGasOption.Text = "Cumulative produced gas"
        TableLookupByOilOption.AutoSize = True
        TableLookupByOilOption.Checked = True
        TableLookupByOilOption.Location = New Point(6, 22)
        TableLookupByOilOption.Name = "TableLookupByOilOption"
        TableLookupByOilOption.Size = New Size(102, 19)
        TableLookupByOilOption.TabIndex = 0
        TableLookupByOilOption.TabStop = True
        TableLookupByOilOption.Text = "Cumulative oil"
        '
        'tableBrowse
        '
        tableBrowse.AutoSize = True
        tableBrowse.Location = New Point(546, 4)
        tableBrowse.Name = "tableBrowse"
        tableBrowse.Size = New Size(75, 25)
        tableBrowse.TabIndex = 2
        tableBrowse.Text = "Browse..."
        tableBrowse.UseVisualStyleBackColor = True
        '
        'tableJoinFrame
        '
        tableJoinFrame.Controls.Add(SetJoinHistToPredStartButton)
        tableJoinFrame.Controls.Add(PointInHistoryLabel)
        tableJoinFrame.Controls.Add(JoinHistoryDateTimePicker)
        tableJoinFrame.Controls.Add(JoinHistoryCumText)
        tableJoinFrame.Controls.Add(JoinHistoryCumUnitsLabel)
        tableJoinFrame.Controls.Add(JoinCumLabel)
        tableJoinFrame.Controls.Add(PointInTableLabel)
        tableJoinFrame.Controls.Add(JoinDateLabel)
        tableJoinFrame.Controls.Add(JoinTableDateTimePicker)
        tableJoinFrame.Controls.Add(TableJoinStandardRadioButton)
        tableJoinFrame.Controls.Add(TableJoinSpecifiedRadioButton)
        tableJoinFrame.Controls.Add(JoinTableCumText)
        tableJoinFrame.Controls.Add(JoinTableCumUnitsLabel)
        tableJoinFrame.Location = New Point(7, 168)
        tableJoinFrame.Name = "tableJoinFrame"
        tableJoinFrame.Size = New Size(614, 211)
        tableJoinFrame.TabIndex = 7
        tableJoinFrame.TabStop = False
        tableJoinFrame.Text = "Join of Table to History"
        SetJoinHistToPredStartButton.Location = New Point(363, 164)
        SetJoinHistToPredStartButton.Name = "SetJoinHistToPredStartButton"
        SetJoinHistToPredStartButton.Size = New Size(196, 25)
        SetJoinHistToPredStartButton.TabIndex = 12
        SetJoinHistToPredStartButton.Text = "Set to Start of Prediction"
        SetJoinHistToPredStartButton.UseVisualStyleBackColor = True
        PointInHistoryLabel.Location = New Point(380, 69)
        PointInHistoryLabel.Name = "PointInHistoryLabel"
        PointInHistoryLabel.Size = New Size(94, 23)
        PointInHistoryLabel.TabIndex = 8
        PointInHistoryLabel.Text = "Point in History"
        PointInHistoryLabel.TextAlign = ContentAlignment.TopCenter
        JoinHistoryDateTimePicker.Location = New Point(363, 123)
        JoinHistoryDateTimePicker.Name = "JoinHistoryDateTimePicker"
        JoinHistoryDateTimePicker.Size = New Size(142, 23)
        JoinHistoryDateTimePicker.TabIndex = 11
        JoinHistoryCumText.Location = New Point(363, 95)
        JoinHistoryCumText.Name = "JoinHistoryCumText"
        JoinHistoryCumText.Size = New Size(142, 23)
        JoinHistoryCumText.TabIndex = 9
        JoinHistoryCumText.TextAlign = HorizontalAlignment.Right
        JoinHistoryCumUnitsLabel.AutoSize = True
        JoinHistoryCumUnitsLabel.Location = New Point(511, 98)
        JoinHistoryCumUnitsLabel.Name = "JoinHistoryCumUnitsLabel"
        JoinHistoryCumUnitsLabel.Size = New Size(48, 15)
        JoinHistoryCumUnitsLabel.TabIndex = 10
        JoinHistoryCumUnitsLabel.Text = "MM stb"
        JoinCumLabel.Location = New Point(30, 98)
        JoinCumLabel.Name = "JoinCumLabel"
        JoinCumLabel.Size = New Size(94, 23)
        JoinCumLabel.TabIndex = 3
        JoinCumLabel.Text = "Cumulative"
        JoinCumLabel.TextAlign = ContentAlignment.TopRight
        PointInTableLabel.Location = New Point(147, 69)
        PointInTableLabel.Name = "PointInTableLabel"
        PointInTableLabel.Size = New Size(94, 23)
        PointInTableLabel.TabIndex = 2
        PointInTableLabel.Text = "Point in Table"
        PointInTableLabel.TextAlign = ContentAlignment.TopCenter
        JoinDateLabel.Location = New Point(25, 129)
        JoinDateLabel.Name = "JoinDateLabel"
        JoinDateLabel.Size = New Size(99, 15)
        JoinDateLabel.TabIndex = 6
        JoinDateLabel.Text = "or specify Date"
        JoinDateLabel.TextAlign = ContentAlignment.TopRight
        JoinTableDateTimePicker.Location = New Point(130, 123)
        JoinTableDateTimePicker.Name = "JoinTableDateTimePicker"
        JoinTableDateTimePicker.Size = New Size(142, 23)
        JoinTableDateTimePicker.TabIndex = 7
        TableJoinStandardRadioButton.AutoSize = True
        TableJoinStandardRadioButton.Location = New Point(6, 22)
        TableJoinStandardRadioButton.Name = "TableJoinStandardRadioButton"
        TableJoinStandardRadioButton.Size = New Size(389, 19)
        TableJoinStandardRadioButton.TabIndex = 0
        TableJoinStandardRadioButton.TabStop = True
        TableJoinStandardRadioButton.Text = "Standard method (beginning of Table joins History at matching date)"
        TableJoinSpecifiedRadioButton.AutoSize = True
        TableJoinSpecifiedRadioButton.Location = New Point(6, 47)
        TableJoinSpecifiedRadioButton.Name = "TableJoinSpecifiedRadioButton"
        TableJoinSpecifiedRadioButton.Size = New Size(122, 19)
        TableJoinSpecifiedRadioButton.TabIndex = 1
        TableJoinSpecifiedRadioButton.TabStop = True
        TableJoinSpecifiedRadioButton.Text = "Specify join points"
        JoinTableCumText.Location = New Point(130, 95)
        JoinTableCumText.Name = "JoinTableCumText"
        JoinTableCumText.Size = New Size(142, 23)
        JoinTableCumText.TabIndex = 4
        JoinTableCumText.TextAlign = HorizontalAlignment.Right
        JoinTableCumUnitsLabel.AutoSize = True
        JoinTableCumUnitsLabel.Location = New Point(278, 98)
        JoinTableCumUnitsLabel.Name = "JoinTableCumUnitsLabel"
        JoinTableCumUnitsLabel.Size = New Size(48, 15)
        JoinTableCumUnitsLabel.TabIndex = 5
        JoinTableCumUnitsLabel.Text = "MM stb"
        '
        'tableRunNameBox, Label15, Label17, tableEntityNameCombo
        '
        tableRunNameBox.Location = New Point(120, 5)
        tableRunNameBox.Name = "tableRunNameBox"
        tableRunNameBox.Size = New Size(420, 23)
        tableRunNameBox.TabIndex = 1
        Label15.AutoSize = True
        Label15.Location = New Point(10, 9)
        Label15.Name = "Label15"
        Label15.Size = New Size(98, 15)
        Label15.TabIndex = 0
        Label15.Text = "Name of Spectre:"
        Label17.AutoSize = True
        Label17.Location = New Point(10, 38)
        Label17.Name = "Label17"
        Label17.Size = New Size(92, 15)
        Label17.TabIndex = 3
        Label17.Text = "Name of entity:"
        tableEntityNameCombo.DropDownStyle = ComboBoxStyle.DropDownList
        tableEntityNameCombo.Location = New Point(120, 34)
        tableEntityNameCombo.Name = "tableEntityNameCombo"
        tableEntityNameCombo.Size = New Size(420, 23)
        tableEntityNameCombo.TabIndex = 4
        '
        'AdjustableTableRadioButton
        '
        AdjustableTableRadioButton.AutoSize = True
        AdjustableTableRadioButton.Location = New Point(3, 460)
        AdjustableTableRadioButton.Name = "AdjustableTableRadioButton"
        AdjustableTableRadioButton.Size = New Size(206, 19)
        AdjustableTableRadioButton.TabIndex = 12
        AdjustableTableRadioButton.TabStop = True
        AdjustableTableRadioButton.Text = "Adjustable table (entered below)"
        '
        'Panel1
        '
        Panel1.Controls.Add(Label10)
        Panel1.Controls.Add(AdjustableTableBehaviorButton)
        Panel1.Controls.Add(AdjustableTablePointsBox)
        Panel1.Location = New Point(15, 485)
        Panel1.Margin = New Padding(15, 3, 3, 3)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(670, 32)
        Panel1.TabIndex = 13
        Label10.AutoSize = True
        Label10.Location = New Point(0, 8)
        Label10.Name = "Label10"
        Label10.Size = New Size(163, 15)
        Label10.TabIndex = 0
        Label10.Text = "Number of adjustable points"
        AdjustableTableBehaviorButton.AutoSize = True
        AdjustableTableBehaviorButton.Location = New Point(270, 3)
        AdjustableTableBehaviorButton.Name = "AdjustableTableBehaviorButton"
        AdjustableTableBehaviorButton.Size = New Size(190, 25)
        AdjustableTableBehaviorButton.TabIndex = 2
        AdjustableTableBehaviorButton.Text = "Adjustment behaviour..."
        AdjustableTableBehaviorButton.UseVisualStyleBackColor = True
        AdjustableTablePointsBox.Location = New Point(170, 4)
        AdjustableTablePointsBox.Name = "AdjustableTablePointsBox"
        AdjustableTablePointsBox.Size = New Size(80, 23)
        AdjustableTablePointsBox.TabIndex = 1
        AdjustableTablePointsBox.TextAlign = HorizontalAlignment.Right
        '
        'AdjustableTablePanel, dgvAdjTable
        '
        AdjustableTablePanel.Controls.Add(dgvAdjTable)
        AdjustableTablePanel.Location = New Point(15, 523)
        AdjustableTablePanel.Margin = New Padding(15, 3, 3, 3)
        AdjustableTablePanel.Name = "AdjustableTablePanel"
        AdjustableTablePanel.Size = New Size(670, 260)
        AdjustableTablePanel.TabIndex = 14
        dgvAdjTable.AllowUserToAddRows = False
        dgvAdjTable.AllowUserToDeleteRows = False
        dgvAdjTable.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvAdjTable.Columns.AddRange(New DataGridViewColumn() {DateColumn, Xvals, MainFluidRate, LiquidRate, GOR, WC})
        dgvAdjTable.Dock = DockStyle.Fill
        dgvAdjTable.Name = "dgvAdjTable"
        dgvAdjTable.Size = New Size(670, 260)
        dgvAdjTable.TabIndex = 0
        DateColumn.HeaderText = "Date"
        DateColumn.Name = "DateColumn"
        DateColumn.ReadOnly = True
        Xvals.HeaderText = "Cumulative Oil (MM stb)"
        Xvals.Name = "Xvals"
        MainFluidRate.HeaderText = "Oil Rate (stb/day)"
        MainFluidRate.Name = "MainFluidRate"
        LiquidRate.HeaderText = "Liquid Rate (stb/day)"
        LiquidRate.Name = "LiquidRate"
        GOR.HeaderText = "GOR (kscf/stb)"
        GOR.Name = "GOR"
        WC.HeaderText = "Water Cut"
        WC.Name = "WC"
        '
        'wf1_weight, Label21, Label7, Label38 (above the table type group)
        '
        wf1_weight.Location = New Point(200, 15)
        wf1_weight.Name = "wf1_weight"
        wf1_weight.Size = New Size(101, 23)
        wf1_weight.TabIndex = 20
        wf1_weight.TextAlign = HorizontalAlignment.Right
        Label21.AutoSize = True
        Label21.Location = New Point(11, 70)
        Label21.Name = "Label21"
        Label21.Size = New Size(222, 15)
        Label21.TabIndex = 17
        Label21.Text = "For well using its own production table"
        Label7.AutoSize = True
        Label7.Location = New Point(11, 18)
        Label7.Name = "Label7"
        Label7.Size = New Size(165, 15)
        Label7.TabIndex = 19
        Label7.Text = "Share of reservoir production"
        Label38.AutoSize = True
        Label38.Location = New Point(307, 18)
        Label38.Name = "Label38"
        Label38.Size = New Size(270, 15)
        Label38.TabIndex = 21
        Label38.Text = "(reservoir production model only; blank = default)"
        '
        '_SSTab1_OilDeclineTabPage
        '
        _SSTab1_OilDeclineTabPage.AutoScroll = True
        _SSTab1_OilDeclineTabPage.BackColor = SystemColors.Control
        _SSTab1_OilDeclineTabPage.Controls.Add(DeclineRateOrUrGroupBox)
        _SSTab1_OilDeclineTabPage.Controls.Add(LiquidRateAtEndGroupBox)
        _SSTab1_OilDeclineTabPage.Controls.Add(InitialOptionsGroupBox)
        _SSTab1_OilDeclineTabPage.Controls.Add(LiquidRateAtStartGroupBox)
        _SSTab1_OilDeclineTabPage.Controls.Add(cutDeclineFrame)
        _SSTab1_OilDeclineTabPage.Controls.Add(LiquidCalculationTypeFrame)
        _SSTab1_OilDeclineTabPage.Controls.Add(rateDeclineFrame)
        _SSTab1_OilDeclineTabPage.Location = New Point(4, 28)
        _SSTab1_OilDeclineTabPage.Name = "_SSTab1_OilDeclineTabPage"
        _SSTab1_OilDeclineTabPage.Size = New Size(768, 684)
        _SSTab1_OilDeclineTabPage.TabIndex = 2
        _SSTab1_OilDeclineTabPage.Text = "Oil/Water Decline"
        '
        'DeclineRateOrUrGroupBox (moved to the gas tab on entering it)
        '
        DeclineRateOrUrGroupBox.Controls.Add(EnterDeclineRateRadioButton)
        DeclineRateOrUrGroupBox.Controls.Add(EnterUrRadioButton)
        DeclineRateOrUrGroupBox.Location = New Point(310, 698)
        DeclineRateOrUrGroupBox.Name = "DeclineRateOrUrGroupBox"
        DeclineRateOrUrGroupBox.Size = New Size(344, 41)
        DeclineRateOrUrGroupBox.TabIndex = 6
        DeclineRateOrUrGroupBox.TabStop = False
        DeclineRateOrUrGroupBox.Text = "Decline curves entered as"
        EnterDeclineRateRadioButton.Location = New Point(150, 16)
        EnterDeclineRateRadioButton.Name = "EnterDeclineRateRadioButton"
        EnterDeclineRateRadioButton.Size = New Size(170, 18)
        EnterDeclineRateRadioButton.TabIndex = 1
        EnterDeclineRateRadioButton.TabStop = True
        EnterDeclineRateRadioButton.Text = "Decline rate (d)"
        EnterUrRadioButton.Checked = True
        EnterUrRadioButton.Location = New Point(18, 16)
        EnterUrRadioButton.Name = "EnterUrRadioButton"
        EnterUrRadioButton.Size = New Size(120, 18)
        EnterUrRadioButton.TabIndex = 0
        EnterUrRadioButton.TabStop = True
        EnterUrRadioButton.Text = "UR"
        '
        'LiquidRateAtEndGroupBox
        '
        LiquidRateAtEndGroupBox.Controls.Add(LiquidRateAtEndTextBox)
        LiquidRateAtEndGroupBox.Location = New Point(21, 640)
        LiquidRateAtEndGroupBox.Name = "LiquidRateAtEndGroupBox"
        LiquidRateAtEndGroupBox.Size = New Size(610, 52)
        LiquidRateAtEndGroupBox.TabIndex = 4
        LiquidRateAtEndGroupBox.TabStop = False
        LiquidRateAtEndGroupBox.Text = "Liquid rate at UR"
        LiquidRateAtEndTextBox.Location = New Point(13, 19)
        LiquidRateAtEndTextBox.Name = "LiquidRateAtEndTextBox"
        LiquidRateAtEndTextBox.Size = New Size(103, 23)
        LiquidRateAtEndTextBox.TabIndex = 0
        LiquidRateAtEndTextBox.TextAlign = HorizontalAlignment.Right
        '
        'InitialOptionsGroupBox
        '
        InitialOptionsGroupBox.Controls.Add(EnterOnPlateauRadioButton)
        InitialOptionsGroupBox.Controls.Add(EnterPredictionStartRadioButton)
        InitialOptionsGroupBox.Location = New Point(8, 698)
        InitialOptionsGroupBox.Name = "InitialOptionsGroupBox"
        InitialOptionsGroupBox.Size = New Size(294, 41)
        InitialOptionsGroupBox.TabIndex = 5
        InitialOptionsGroupBox.TabStop = False
        InitialOptionsGroupBox.Text = "Options for entering above initial rates"
        EnterOnPlateauRadioButton.Location = New Point(183, 16)
        EnterOnPlateauRadioButton.Name = "EnterOnPlateauRadioButton"
        EnterOnPlateauRadioButton.Size = New Size(88, 18)
        EnterOnPlateauRadioButton.TabIndex = 1
        EnterOnPlateauRadioButton.TabStop = True
        EnterOnPlateauRadioButton.Text = "On Plateau"
        EnterPredictionStartRadioButton.Checked = True
        EnterPredictionStartRadioButton.Location = New Point(18, 16)
        EnterPredictionStartRadioButton.Name = "EnterPredictionStartRadioButton"
        EnterPredictionStartRadioButton.Size = New Size(128, 18)
        EnterPredictionStartRadioButton.TabIndex = 0
        EnterPredictionStartRadioButton.TabStop = True
        EnterPredictionStartRadioButton.Text = "At Prediction Start"
        '
        'LiquidRateAtStartGroupBox
        '
        LiquidRateAtStartGroupBox.Controls.Add(LiquidRateAtStartLastWelltestRadioButton)
        LiquidRateAtStartGroupBox.Controls.Add(LiquidRateAtStartLastHistoricalRadioButton)
        LiquidRateAtStartGroupBox.Controls.Add(LiquidRateAtStartUserSpecifiedRadioButton)
        LiquidRateAtStartGroupBox.Controls.Add(LiquidRateAtStartTextBox)
        LiquidRateAtStartGroupBox.Location = New Point(21, 584)
        LiquidRateAtStartGroupBox.Name = "LiquidRateAtStartGroupBox"
        LiquidRateAtStartGroupBox.Size = New Size(610, 52)
        LiquidRateAtStartGroupBox.TabIndex = 3
        LiquidRateAtStartGroupBox.TabStop = False
        LiquidRateAtStartGroupBox.Text = "Liquid rate at prediction start"
        LiquidRateAtStartLastWelltestRadioButton.AutoSize = True
        LiquidRateAtStartLastWelltestRadioButton.Location = New Point(427, 19)
        LiquidRateAtStartLastWelltestRadioButton.Name = "LiquidRateAtStartLastWelltestRadioButton"
        LiquidRateAtStartLastWelltestRadioButton.Size = New Size(156, 19)
        LiquidRateAtStartLastWelltestRadioButton.TabIndex = 3
        LiquidRateAtStartLastWelltestRadioButton.TabStop = True
        LiquidRateAtStartLastWelltestRadioButton.Text = "Honor last prior well-test"
        LiquidRateAtStartLastHistoricalRadioButton.AutoSize = True
        LiquidRateAtStartLastHistoricalRadioButton.Location = New Point(255, 19)
        LiquidRateAtStartLastHistoricalRadioButton.Name = "LiquidRateAtStartLastHistoricalRadioButton"
        LiquidRateAtStartLastHistoricalRadioButton.Size = New Size(159, 19)
        LiquidRateAtStartLastHistoricalRadioButton.TabIndex = 2
        LiquidRateAtStartLastHistoricalRadioButton.TabStop = True
        LiquidRateAtStartLastHistoricalRadioButton.Text = "Honor last prior historical"
        LiquidRateAtStartUserSpecifiedRadioButton.AutoSize = True
        LiquidRateAtStartUserSpecifiedRadioButton.Location = New Point(139, 19)
        LiquidRateAtStartUserSpecifiedRadioButton.Name = "LiquidRateAtStartUserSpecifiedRadioButton"
        LiquidRateAtStartUserSpecifiedRadioButton.Size = New Size(98, 19)
        LiquidRateAtStartUserSpecifiedRadioButton.TabIndex = 1
        LiquidRateAtStartUserSpecifiedRadioButton.TabStop = True
        LiquidRateAtStartUserSpecifiedRadioButton.Text = "User specified"
        LiquidRateAtStartTextBox.Location = New Point(13, 19)
        LiquidRateAtStartTextBox.Name = "LiquidRateAtStartTextBox"
        LiquidRateAtStartTextBox.Size = New Size(103, 23)
        LiquidRateAtStartTextBox.TabIndex = 0
        LiquidRateAtStartTextBox.TextAlign = HorizontalAlignment.Right
        '
        'cutDeclineFrame
        '
        cutDeclineFrame.Controls.Add(WcStartOptionBox)
        cutDeclineFrame.Controls.Add(urOrDeclineCutTextBox)
        cutDeclineFrame.Controls.Add(optionExponentialCut)
        cutDeclineFrame.Controls.Add(optionHyperbolicCut)
        cutDeclineFrame.Controls.Add(optionHarmonicCut)
        cutDeclineFrame.Controls.Add(optionCcurveCut)
        cutDeclineFrame.Controls.Add(Frame1)
        cutDeclineFrame.Controls.Add(cumOilAtCutStartTextBox)
        cutDeclineFrame.Controls.Add(plateauEnd_CutTextBox)
        cutDeclineFrame.Controls.Add(a_cutTextBox)
        cutDeclineFrame.Controls.Add(b_cutTextBox)
        cutDeclineFrame.Controls.Add(OilUrOrDeclineCutLabel)
        cutDeclineFrame.Controls.Add(reservesEtcCutLabel)
        cutDeclineFrame.Controls.Add(Label27)
        cutDeclineFrame.Controls.Add(PlateauEnd_CutLabel)
        cutDeclineFrame.Controls.Add(Label24)
        cutDeclineFrame.Controls.Add(Label23)
        cutDeclineFrame.Location = New Point(2, 64)
        cutDeclineFrame.Name = "cutDeclineFrame"
        cutDeclineFrame.Size = New Size(650, 258)
        cutDeclineFrame.TabIndex = 1
        cutDeclineFrame.TabStop = False
        cutDeclineFrame.Text = "Oil-cut decline curve"
        WcStartOptionBox.AutoSize = True
        WcStartOptionBox.Controls.Add(WcStartHonorLastWellTest)
        WcStartOptionBox.Controls.Add(WcStartHonorLastHistorical)
        WcStartOptionBox.Controls.Add(WcStartUserSpecified)
        WcStartOptionBox.Controls.Add(WcAtStartTextBox)
        WcStartOptionBox.Location = New Point(19, 186)
        WcStartOptionBox.Name = "WcStartOptionBox"
        WcStartOptionBox.Size = New Size(610, 64)
        WcStartOptionBox.TabIndex = 21
        WcStartOptionBox.TabStop = False
        WcStartOptionBox.Text = "Water-cut at prediction start (fraction)"
        WcStartHonorLastWellTest.AutoSize = True
        WcStartHonorLastWellTest.Location = New Point(427, 19)
        WcStartHonorLastWellTest.Name = "WcStartHonorLastWellTest"
        WcStartHonorLastWellTest.Size = New Size(156, 19)
        WcStartHonorLastWellTest.TabIndex = 16
        WcStartHonorLastWellTest.TabStop = True
        WcStartHonorLastWellTest.Text = "Honor last prior well-test"
        WcStartHonorLastHistorical.AutoSize = True
        WcStartHonorLastHistorical.Location = New Point(255, 19)
        WcStartHonorLastHistorical.Name = "WcStartHonorLastHistorical"
        WcStartHonorLastHistorical.Size = New Size(159, 19)
        WcStartHonorLastHistorical.TabIndex = 15
        WcStartHonorLastHistorical.TabStop = True
        WcStartHonorLastHistorical.Text = "Honor last prior historical"
        WcStartUserSpecified.AutoSize = True
        WcStartUserSpecified.Location = New Point(139, 19)
        WcStartUserSpecified.Name = "WcStartUserSpecified"
        WcStartUserSpecified.Size = New Size(98, 19)
        WcStartUserSpecified.TabIndex = 14
        WcStartUserSpecified.TabStop = True
        WcStartUserSpecified.Text = "User specified"
        WcAtStartTextBox.Location = New Point(13, 19)
        WcAtStartTextBox.Name = "WcAtStartTextBox"
        WcAtStartTextBox.Size = New Size(103, 23)
        WcAtStartTextBox.TabIndex = 13
        WcAtStartTextBox.TextAlign = HorizontalAlignment.Right
        urOrDeclineCutTextBox.Location = New Point(207, 48)
        urOrDeclineCutTextBox.Name = "urOrDeclineCutTextBox"
        urOrDeclineCutTextBox.Size = New Size(165, 23)
        urOrDeclineCutTextBox.TabIndex = 5
        urOrDeclineCutTextBox.TextAlign = HorizontalAlignment.Right
        optionExponentialCut.AutoSize = True
        optionExponentialCut.Checked = True
        optionExponentialCut.Location = New Point(18, 19)
        optionExponentialCut.Name = "optionExponentialCut"
        optionExponentialCut.Size = New Size(86, 19)
        optionExponentialCut.TabIndex = 0
        optionExponentialCut.TabStop = True
        optionExponentialCut.Text = "Exponential"
        optionHyperbolicCut.AutoSize = True
        optionHyperbolicCut.Location = New Point(169, 19)
        optionHyperbolicCut.Name = "optionHyperbolicCut"
        optionHyperbolicCut.Size = New Size(83, 19)
        optionHyperbolicCut.TabIndex = 1
        optionHyperbolicCut.TabStop = True
        optionHyperbolicCut.Text = "Hyperbolic"
        optionHarmonicCut.AutoSize = True
        optionHarmonicCut.Location = New Point(312, 19)
        optionHarmonicCut.Name = "optionHarmonicCut"
        optionHarmonicCut.Size = New Size(78, 19)
        optionHarmonicCut.TabIndex = 2
        optionHarmonicCut.TabStop = True
        optionHarmonicCut.Text = "Harmonic"
        '
        'optionCcurveCut (continued in InitializeComponentPart6)
        '
        optionCcurveCut.AutoSize = True
        optionCcurveCut.BackColor = SystemColors.Control
    End Sub

End Class
