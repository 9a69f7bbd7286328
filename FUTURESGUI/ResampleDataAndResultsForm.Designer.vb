Partial Class ResampleDataAndResultsForm
    Inherits FutureBaseModalForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        ToolTip1 = New ToolTip(components)
        DateDatebaseLabel = New Label()
        DateRunLabel = New Label()
        UseDateFromSpectrePanel = New Panel()
        DateModelBrowseControl = New EvvezoDropdownBrowseMRU()
        DateDBBrowseControl = New EvvezoDropdownBrowseMRU()
        DateEntityListTable = New EvvezoListTable()
        DateEntityListLabel = New Label()
        NoResamplingOption = New RadioButton()
        SaveToExcelButton = New Button()
        SpecifyDatesOption = New RadioButton()
        DatesFromSpectreOption = New RadioButton()
        DateInputGroupBox = New GroupBox()
        UcDateIntervalStep1 = New ucDateIntervalStep()
        UseHistoricalsCheckBox = New CheckBox()
        Frame2 = New GroupBox()
        Label3 = New Label()
        Label2 = New Label()
        GasMultComboBox = New ComboBox()
        OilMultComboBox = New ComboBox()
        OptionMetricUnits = New RadioButton()
        OptionFieldUnits = New RadioButton()
        CloseOrCancelButton = New Button()
        EntityListLabel = New Label()
        RunNameLabel = New Label()
        DatabaseLabel = New Label()
        DataSourceGroupBox = New GroupBox()
        ModelBrowseControl = New EvvezoDropdownBrowseMRU()
        DatabaseBrowseControl = New EvvezoDropdownBrowseMRU()
        EntitiesListTable = New EvvezoFilteredSelectionEntities()
        selectForecastLabel = New Label()
        SelectParametersButton = New Button()
        forecastsDropDown = New Syncfusion.WinForms.ListView.SfComboBox()
        ErrorProvider1 = New ErrorProvider(components)
        GroupBox1 = New GroupBox()
        DatesInRowsOptions = New RadioButton()
        DatesInColumnsOption = New RadioButton()
        WellInfoSrcBrowse = New EvvezoDropdownBrowseMRU()
        WellInfoModelLabel = New Label()
        WellInformationCheckBox = New CheckBox()
        Label7 = New Label()
        ParametersFrame = New GroupBox()
        UserSelectedOption = New RadioButton()
        ForReImportOption = New RadioButton()
        CumulativesOption = New RadioButton()
        RatesOption = New RadioButton()
        IncludeAllOption = New RadioButton()
        PreviewButton = New Button()
        SaveToCSVButton = New Button()
        StatusStrip1 = New StatusStrip()
        ToolStripProgressBar1 = New ToolStripProgressBar()
        ToolStripStatusLabel1 = New ToolStripStatusLabel()
        GroupBox2 = New GroupBox()
        FileHeaderCheckBox = New CheckBox()
        GroupBox3 = New GroupBox()
        iso8601DateOption = New RadioButton()
        OADateOption = New RadioButton()
        SystemFormatDateOption = New RadioButton()
        UseDateFromSpectrePanel.SuspendLayout()
        CType(DateEntityListTable, ComponentModel.ISupportInitialize).BeginInit()
        DateInputGroupBox.SuspendLayout()
        Frame2.SuspendLayout()
        DataSourceGroupBox.SuspendLayout()
        CType(forecastsDropDown, ComponentModel.ISupportInitialize).BeginInit()
        CType(ErrorProvider1, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox1.SuspendLayout()
        ParametersFrame.SuspendLayout()
        StatusStrip1.SuspendLayout()
        GroupBox2.SuspendLayout()
        GroupBox3.SuspendLayout()
        SuspendLayout()
        ' 
        ' DateDatebaseLabel
        ' 
        DateDatebaseLabel.AutoSize = True
        DateDatebaseLabel.Location = New Point(22, 15)
        DateDatebaseLabel.Name = "DateDatebaseLabel"
        DateDatebaseLabel.RightToLeft = RightToLeft.No
        DateDatebaseLabel.Size = New Size(58, 15)
        DateDatebaseLabel.TabIndex = 15
        DateDatebaseLabel.Text = "Database:"
        ' 
        ' DateRunLabel
        ' 
        DateRunLabel.AutoSize = True
        DateRunLabel.Enabled = False
        DateRunLabel.Location = New Point(6, 41)
        DateRunLabel.Name = "DateRunLabel"
        DateRunLabel.RightToLeft = RightToLeft.No
        DateRunLabel.Size = New Size(75, 15)
        DateRunLabel.TabIndex = 10
        DateRunLabel.Text = "Run/Spectre:"
        ' 
        ' UseDateFromSpectrePanel
        ' 
        UseDateFromSpectrePanel.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        UseDateFromSpectrePanel.Controls.Add(DateModelBrowseControl)
        UseDateFromSpectrePanel.Controls.Add(DateDBBrowseControl)
        UseDateFromSpectrePanel.Controls.Add(DateEntityListTable)
        UseDateFromSpectrePanel.Controls.Add(DateDatebaseLabel)
        UseDateFromSpectrePanel.Controls.Add(DateRunLabel)
        UseDateFromSpectrePanel.Controls.Add(DateEntityListLabel)
        UseDateFromSpectrePanel.Location = New Point(26, 82)
        UseDateFromSpectrePanel.Margin = New Padding(23, 3, 3, 3)
        UseDateFromSpectrePanel.Name = "UseDateFromSpectrePanel"
        UseDateFromSpectrePanel.Size = New Size(892, 171)
        UseDateFromSpectrePanel.TabIndex = 41
        ' 
        ' DateModelBrowseControl
        ' 
        DateModelBrowseControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        DateModelBrowseControl.FileDialogTitle = "Open"
        DateModelBrowseControl.Location = New Point(86, 37)
        DateModelBrowseControl.Name = "DateModelBrowseControl"
        DateModelBrowseControl.Size = New Size(791, 25)
        DateModelBrowseControl.TabIndex = 26
        ' 
        ' DateDBBrowseControl
        ' 
        DateDBBrowseControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        DateDBBrowseControl.FileDialogTitle = "Open"
        DateDBBrowseControl.Location = New Point(86, 11)
        DateDBBrowseControl.Name = "DateDBBrowseControl"
        DateDBBrowseControl.Size = New Size(791, 25)
        DateDBBrowseControl.TabIndex = 25
        ' 
        ' DateEntityListTable
        ' 
        DateEntityListTable.AllowUserToAddRows = False
        DateEntityListTable.AllowUserToDeleteRows = False
        DateEntityListTable.AllowUserToResizeRows = False
        DateEntityListTable.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        DateEntityListTable.CellBorderStyle = DataGridViewCellBorderStyle.None
        DateEntityListTable.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DateEntityListTable.EditMode = DataGridViewEditMode.EditProgrammatically
        DateEntityListTable.IsBuiltInContextMenuEnabled = False
        DateEntityListTable.Location = New Point(86, 66)
        DateEntityListTable.MultiSelect = False
        DateEntityListTable.Name = "DateEntityListTable"
        DateEntityListTable.ReadOnly = True
        DateEntityListTable.RowHeadersVisible = False
        DateEntityListTable.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DateEntityListTable.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DateEntityListTable.Size = New Size(706, 102)
        DateEntityListTable.TabIndex = 24
        ' 
        ' DateEntityListLabel
        ' 
        DateEntityListLabel.Enabled = False
        DateEntityListLabel.Location = New Point(7, 66)
        DateEntityListLabel.MaximumSize = New Size(70, 0)
        DateEntityListLabel.Name = "DateEntityListLabel"
        DateEntityListLabel.RightToLeft = RightToLeft.No
        DateEntityListLabel.Size = New Size(70, 72)
        DateEntityListLabel.TabIndex = 11
        DateEntityListLabel.Text = "Entity name with required dates:"
        ' 
        ' NoResamplingOption
        ' 
        NoResamplingOption.AutoSize = True
        NoResamplingOption.Checked = True
        NoResamplingOption.Location = New Point(6, 22)
        NoResamplingOption.Name = "NoResamplingOption"
        NoResamplingOption.Size = New Size(103, 19)
        NoResamplingOption.TabIndex = 3
        NoResamplingOption.TabStop = True
        NoResamplingOption.Text = "No resampling"
        ' 
        ' SaveToExcelButton
        ' 
        SaveToExcelButton.Anchor = AnchorStyles.Bottom
        SaveToExcelButton.AutoSize = True
        SaveToExcelButton.Location = New Point(529, 870)
        SaveToExcelButton.Name = "SaveToExcelButton"
        SaveToExcelButton.Size = New Size(100, 25)
        SaveToExcelButton.TabIndex = 9
        SaveToExcelButton.Text = "Save To Excel ..."
        ' 
        ' SpecifyDatesOption
        ' 
        SpecifyDatesOption.AutoSize = True
        SpecifyDatesOption.Location = New Point(6, 269)
        SpecifyDatesOption.Margin = New Padding(3, 13, 3, 3)
        SpecifyDatesOption.Name = "SpecifyDatesOption"
        SpecifyDatesOption.Size = New Size(94, 19)
        SpecifyDatesOption.TabIndex = 2
        SpecifyDatesOption.Text = "Specify dates"
        ' 
        ' DatesFromSpectreOption
        ' 
        DatesFromSpectreOption.AutoSize = True
        DatesFromSpectreOption.Location = New Point(6, 57)
        DatesFromSpectreOption.Margin = New Padding(3, 13, 3, 3)
        DatesFromSpectreOption.Name = "DatesFromSpectreOption"
        DatesFromSpectreOption.Size = New Size(172, 19)
        DatesFromSpectreOption.TabIndex = 0
        DatesFromSpectreOption.Text = "Use dates from Run/Spectre"
        ' 
        ' DateInputGroupBox
        ' 
        DateInputGroupBox.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DateInputGroupBox.Controls.Add(NoResamplingOption)
        DateInputGroupBox.Controls.Add(DatesFromSpectreOption)
        DateInputGroupBox.Controls.Add(UseDateFromSpectrePanel)
        DateInputGroupBox.Controls.Add(UcDateIntervalStep1)
        DateInputGroupBox.Controls.Add(SpecifyDatesOption)
        DateInputGroupBox.Location = New Point(12, 413)
        DateInputGroupBox.Name = "DateInputGroupBox"
        DateInputGroupBox.Size = New Size(929, 440)
        DateInputGroupBox.TabIndex = 6
        DateInputGroupBox.TabStop = False
        DateInputGroupBox.Text = "Resampling Options"
        ' 
        ' UcDateIntervalStep1
        ' 
        UcDateIntervalStep1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        UcDateIntervalStep1.BorderStyle = BorderStyle.FixedSingle
        UcDateIntervalStep1.Location = New Point(26, 294)
        UcDateIntervalStep1.Margin = New Padding(23, 3, 3, 3)
        UcDateIntervalStep1.Name = "UcDateIntervalStep1"
        UcDateIntervalStep1.Size = New Size(892, 139)
        UcDateIntervalStep1.TabIndex = 0
        ' 
        ' UseHistoricalsCheckBox
        ' 
        UseHistoricalsCheckBox.Location = New Point(6, 47)
        UseHistoricalsCheckBox.Name = "UseHistoricalsCheckBox"
        UseHistoricalsCheckBox.Size = New Size(185, 36)
        UseHistoricalsCheckBox.TabIndex = 7
        UseHistoricalsCheckBox.Text = "Use Historical data for dates prior to start of forecast"
        ' 
        ' Frame2
        ' 
        Frame2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Frame2.Controls.Add(Label3)
        Frame2.Controls.Add(Label2)
        Frame2.Controls.Add(GasMultComboBox)
        Frame2.Controls.Add(OilMultComboBox)
        Frame2.Controls.Add(OptionMetricUnits)
        Frame2.Controls.Add(OptionFieldUnits)
        Frame2.Location = New Point(977, 120)
        Frame2.Name = "Frame2"
        Frame2.RightToLeft = RightToLeft.No
        Frame2.Size = New Size(275, 150)
        Frame2.TabIndex = 5
        Frame2.TabStop = False
        Frame2.Text = "Units System for Output"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(25, 111)
        Label3.Name = "Label3"
        Label3.Size = New Size(80, 15)
        Label3.TabIndex = 45
        Label3.Text = "Gas multiplier"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(11, 82)
        Label2.Name = "Label2"
        Label2.Size = New Size(94, 15)
        Label2.TabIndex = 44
        Label2.Text = "Liquid multiplier"
        ' 
        ' GasMultComboBox
        ' 
        GasMultComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        GasMultComboBox.FormattingEnabled = True
        GasMultComboBox.Location = New Point(111, 108)
        GasMultComboBox.Name = "GasMultComboBox"
        GasMultComboBox.Size = New Size(136, 23)
        GasMultComboBox.TabIndex = 42
        ' 
        ' OilMultComboBox
        ' 
        OilMultComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        OilMultComboBox.FormattingEnabled = True
        OilMultComboBox.Location = New Point(111, 79)
        OilMultComboBox.Name = "OilMultComboBox"
        OilMultComboBox.Size = New Size(136, 23)
        OilMultComboBox.TabIndex = 41
        ' 
        ' OptionMetricUnits
        ' 
        OptionMetricUnits.AutoSize = True
        OptionMetricUnits.Location = New Point(6, 47)
        OptionMetricUnits.Name = "OptionMetricUnits"
        OptionMetricUnits.RightToLeft = RightToLeft.No
        OptionMetricUnits.Size = New Size(116, 19)
        OptionMetricUnits.TabIndex = 40
        OptionMetricUnits.TabStop = True
        OptionMetricUnits.Text = "Metric (sm³, sm³)"
        ' 
        ' OptionFieldUnits
        ' 
        OptionFieldUnits.AutoSize = True
        OptionFieldUnits.Checked = True
        OptionFieldUnits.Location = New Point(6, 22)
        OptionFieldUnits.Name = "OptionFieldUnits"
        OptionFieldUnits.RightToLeft = RightToLeft.No
        OptionFieldUnits.Size = New Size(98, 19)
        OptionFieldUnits.TabIndex = 39
        OptionFieldUnits.TabStop = True
        OptionFieldUnits.Text = "Field (stb, scf)"
        ' 
        ' CloseOrCancelButton
        ' 
        CloseOrCancelButton.Anchor = AnchorStyles.Bottom
        CloseOrCancelButton.AutoSize = True
        CloseOrCancelButton.Location = New Point(741, 870)
        CloseOrCancelButton.Name = "CloseOrCancelButton"
        CloseOrCancelButton.RightToLeft = RightToLeft.No
        CloseOrCancelButton.Size = New Size(100, 25)
        CloseOrCancelButton.TabIndex = 11
        CloseOrCancelButton.Text = "Close"
        ' 
        ' EntityListLabel
        ' 
        EntityListLabel.Enabled = False
        EntityListLabel.Location = New Point(23, 108)
        EntityListLabel.Name = "EntityListLabel"
        EntityListLabel.RightToLeft = RightToLeft.No
        EntityListLabel.Size = New Size(88, 169)
        EntityListLabel.TabIndex = 48
        EntityListLabel.Text = "Choose Entities:" & vbCrLf & vbCrLf & "(Use 'Ctrl' and mouse for multiple selection)" & vbCrLf & vbCrLf & "(Use 'Ctrl+A' to Select All)"
        ' 
        ' RunNameLabel
        ' 
        RunNameLabel.AutoSize = True
        RunNameLabel.Enabled = False
        RunNameLabel.Location = New Point(23, 50)
        RunNameLabel.Name = "RunNameLabel"
        RunNameLabel.RightToLeft = RightToLeft.No
        RunNameLabel.Size = New Size(88, 15)
        RunNameLabel.TabIndex = 47
        RunNameLabel.Text = "Model/Spectre:"
        ' 
        ' DatabaseLabel
        ' 
        DatabaseLabel.AutoSize = True
        DatabaseLabel.Location = New Point(53, 24)
        DatabaseLabel.Name = "DatabaseLabel"
        DatabaseLabel.RightToLeft = RightToLeft.No
        DatabaseLabel.Size = New Size(58, 15)
        DatabaseLabel.TabIndex = 46
        DatabaseLabel.Text = "Database:"
        ' 
        ' DataSourceGroupBox
        ' 
        DataSourceGroupBox.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        DataSourceGroupBox.Controls.Add(ModelBrowseControl)
        DataSourceGroupBox.Controls.Add(DatabaseBrowseControl)
        DataSourceGroupBox.Controls.Add(EntitiesListTable)
        DataSourceGroupBox.Controls.Add(selectForecastLabel)
        DataSourceGroupBox.Controls.Add(RunNameLabel)
        DataSourceGroupBox.Controls.Add(EntityListLabel)
        DataSourceGroupBox.Controls.Add(DatabaseLabel)
        DataSourceGroupBox.Location = New Point(12, 12)
        DataSourceGroupBox.MinimumSize = New Size(653, 166)
        DataSourceGroupBox.Name = "DataSourceGroupBox"
        DataSourceGroupBox.Size = New Size(929, 380)
        DataSourceGroupBox.TabIndex = 2
        DataSourceGroupBox.TabStop = False
        DataSourceGroupBox.Text = "Data Source for Resampling"
        ' 
        ' ModelBrowseControl
        ' 
        ModelBrowseControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        ModelBrowseControl.FileDialogTitle = "Open"
        ModelBrowseControl.Location = New Point(126, 46)
        ModelBrowseControl.Name = "ModelBrowseControl"
        ModelBrowseControl.Size = New Size(792, 25)
        ModelBrowseControl.TabIndex = 61
        ' 
        ' DatabaseBrowseControl
        ' 
        DatabaseBrowseControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        DatabaseBrowseControl.FileDialogTitle = "Open"
        DatabaseBrowseControl.Location = New Point(126, 19)
        DatabaseBrowseControl.Name = "DatabaseBrowseControl"
        DatabaseBrowseControl.Size = New Size(792, 25)
        DatabaseBrowseControl.TabIndex = 60
        ' 
        ' EntitiesListTable
        ' 
        EntitiesListTable.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        EntitiesListTable.BorderStyle = BorderStyle.FixedSingle
        EntitiesListTable.Location = New Point(126, 103)
        EntitiesListTable.Name = "EntitiesListTable"
        EntitiesListTable.Size = New Size(707, 271)
        EntitiesListTable.TabIndex = 59
        ' 
        ' selectForecastLabel
        ' 
        selectForecastLabel.AutoSize = True
        selectForecastLabel.Enabled = False
        selectForecastLabel.Location = New Point(52, 78)
        selectForecastLabel.Name = "selectForecastLabel"
        selectForecastLabel.RightToLeft = RightToLeft.No
        selectForecastLabel.Size = New Size(59, 15)
        selectForecastLabel.TabIndex = 58
        selectForecastLabel.Text = "Forecasts:"
        ' 
        ' SelectParametersButton
        ' 
        SelectParametersButton.Location = New Point(45, 147)
        SelectParametersButton.Name = "SelectParametersButton"
        SelectParametersButton.Size = New Size(124, 23)
        SelectParametersButton.TabIndex = 62
        SelectParametersButton.Text = "Select Parameters"
        SelectParametersButton.UseVisualStyleBackColor = True
        ' 
        ' forecastsDropDown
        ' 
        forecastsDropDown.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        forecastsDropDown.ComboBoxMode = Syncfusion.WinForms.ListView.Enums.ComboBoxMode.MultiSelection
        forecastsDropDown.DropDownPosition = Syncfusion.WinForms.Core.Enums.PopupRelativeAlignment.Center
        forecastsDropDown.Location = New Point(138, 86)
        forecastsDropDown.Name = "forecastsDropDown"
        forecastsDropDown.Size = New Size(707, 23)
        forecastsDropDown.Style.TokenStyle.CloseButtonBackColor = Color.FromArgb(CByte(255), CByte(255), CByte(255))
        forecastsDropDown.TabIndex = 57
        forecastsDropDown.TabStop = False
        ' 
        ' ErrorProvider1
        ' 
        ErrorProvider1.ContainerControl = Me
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        GroupBox1.Controls.Add(DatesInRowsOptions)
        GroupBox1.Controls.Add(DatesInColumnsOption)
        GroupBox1.Location = New Point(977, 12)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(275, 93)
        GroupBox1.TabIndex = 3
        GroupBox1.TabStop = False
        GroupBox1.Text = "Data Format"
        ' 
        ' DatesInRowsOptions
        ' 
        DatesInRowsOptions.AutoSize = True
        DatesInRowsOptions.Location = New Point(6, 44)
        DatesInRowsOptions.Name = "DatesInRowsOptions"
        DatesInRowsOptions.Size = New Size(99, 19)
        DatesInRowsOptions.TabIndex = 1
        DatesInRowsOptions.Text = "Dates in a row"
        DatesInRowsOptions.UseVisualStyleBackColor = True
        ' 
        ' DatesInColumnsOption
        ' 
        DatesInColumnsOption.AutoSize = True
        DatesInColumnsOption.Checked = True
        DatesInColumnsOption.Location = New Point(6, 19)
        DatesInColumnsOption.Name = "DatesInColumnsOption"
        DatesInColumnsOption.Size = New Size(120, 19)
        DatesInColumnsOption.TabIndex = 0
        DatesInColumnsOption.TabStop = True
        DatesInColumnsOption.Text = "Dates in a column"
        DatesInColumnsOption.UseVisualStyleBackColor = True
        ' 
        ' WellInfoSrcBrowse
        ' 
        WellInfoSrcBrowse.FileDialogTitle = "Open"
        WellInfoSrcBrowse.Location = New Point(5, 136)
        WellInfoSrcBrowse.Name = "WellInfoSrcBrowse"
        WellInfoSrcBrowse.Size = New Size(262, 25)
        WellInfoSrcBrowse.TabIndex = 27
        ' 
        ' WellInfoModelLabel
        ' 
        WellInfoModelLabel.AutoSize = True
        WellInfoModelLabel.Enabled = False
        WellInfoModelLabel.Location = New Point(6, 118)
        WellInfoModelLabel.Name = "WellInfoModelLabel"
        WellInfoModelLabel.RightToLeft = RightToLeft.No
        WellInfoModelLabel.Size = New Size(134, 15)
        WellInfoModelLabel.TabIndex = 24
        WellInfoModelLabel.Text = "Well Information source"
        ' 
        ' WellInformationCheckBox
        ' 
        WellInformationCheckBox.AutoSize = True
        WellInformationCheckBox.Location = New Point(6, 89)
        WellInformationCheckBox.Name = "WellInformationCheckBox"
        WellInformationCheckBox.Size = New Size(155, 19)
        WellInformationCheckBox.TabIndex = 3
        WellInformationCheckBox.Text = "Include well information"
        ' 
        ' Label7
        ' 
        Label7.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        Label7.Font = New Font("Segoe UI", 9F, FontStyle.Italic)
        Label7.Location = New Point(6, 178)
        Label7.Name = "Label7"
        Label7.Size = New Size(262, 52)
        Label7.TabIndex = 2
        Label7.Text = "NB - Rates are given per calendar day (operating day rates can be calculated with the uptime data)."
        ' 
        ' ParametersFrame
        ' 
        ParametersFrame.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ParametersFrame.Controls.Add(UserSelectedOption)
        ParametersFrame.Controls.Add(SelectParametersButton)
        ParametersFrame.Controls.Add(ForReImportOption)
        ParametersFrame.Controls.Add(CumulativesOption)
        ParametersFrame.Controls.Add(RatesOption)
        ParametersFrame.Controls.Add(IncludeAllOption)
        ParametersFrame.Controls.Add(Label7)
        ParametersFrame.Location = New Point(977, 400)
        ParametersFrame.Name = "ParametersFrame"
        ParametersFrame.Size = New Size(274, 242)
        ParametersFrame.TabIndex = 4
        ParametersFrame.TabStop = False
        ParametersFrame.Text = "Included Parameters"
        ' 
        ' UserSelectedOption
        ' 
        UserSelectedOption.AutoSize = True
        UserSelectedOption.Location = New Point(6, 122)
        UserSelectedOption.Name = "UserSelectedOption"
        UserSelectedOption.Size = New Size(96, 19)
        UserSelectedOption.TabIndex = 4
        UserSelectedOption.Text = "User-selected"
        UserSelectedOption.UseVisualStyleBackColor = True
        ' 
        ' ForReImportOption
        ' 
        ForReImportOption.AutoSize = True
        ForReImportOption.Location = New Point(6, 97)
        ForReImportOption.Name = "ForReImportOption"
        ForReImportOption.Size = New Size(171, 19)
        ForReImportOption.TabIndex = 3
        ForReImportOption.Text = "For re-import (cumulatives)"
        ForReImportOption.UseVisualStyleBackColor = True
        ' 
        ' CumulativesOption
        ' 
        CumulativesOption.AutoSize = True
        CumulativesOption.Location = New Point(6, 72)
        CumulativesOption.Name = "CumulativesOption"
        CumulativesOption.Size = New Size(91, 19)
        CumulativesOption.TabIndex = 2
        CumulativesOption.Text = "Cumulatives"
        CumulativesOption.UseVisualStyleBackColor = True
        ' 
        ' RatesOption
        ' 
        RatesOption.AutoSize = True
        RatesOption.Location = New Point(6, 47)
        RatesOption.Name = "RatesOption"
        RatesOption.Size = New Size(53, 19)
        RatesOption.TabIndex = 1
        RatesOption.Text = "Rates"
        RatesOption.UseVisualStyleBackColor = True
        ' 
        ' IncludeAllOption
        ' 
        IncludeAllOption.AutoSize = True
        IncludeAllOption.Checked = True
        IncludeAllOption.Location = New Point(6, 22)
        IncludeAllOption.Name = "IncludeAllOption"
        IncludeAllOption.Size = New Size(79, 19)
        IncludeAllOption.TabIndex = 0
        IncludeAllOption.TabStop = True
        IncludeAllOption.Text = "Include all"
        IncludeAllOption.UseVisualStyleBackColor = True
        ' 
        ' PreviewButton
        ' 
        PreviewButton.Anchor = AnchorStyles.Bottom
        PreviewButton.AutoSize = True
        PreviewButton.Location = New Point(423, 870)
        PreviewButton.Name = "PreviewButton"
        PreviewButton.Size = New Size(100, 25)
        PreviewButton.TabIndex = 8
        PreviewButton.Text = "View Output"
        ' 
        ' SaveToCSVButton
        ' 
        SaveToCSVButton.Anchor = AnchorStyles.Bottom
        SaveToCSVButton.AutoSize = True
        SaveToCSVButton.Location = New Point(635, 870)
        SaveToCSVButton.Name = "SaveToCSVButton"
        SaveToCSVButton.Size = New Size(100, 25)
        SaveToCSVButton.TabIndex = 10
        SaveToCSVButton.Text = "Save To CSV ..."
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel1})
        StatusStrip1.Location = New Point(0, 904)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Size = New Size(1264, 22)
        StatusStrip1.TabIndex = 0
        StatusStrip1.Text = "StatusStrip1"
        ' 
        ' ToolStripProgressBar1
        ' 
        ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        ToolStripProgressBar1.Size = New Size(100, 16)
        ToolStripProgressBar1.Visible = False
        ' 
        ' ToolStripStatusLabel1
        ' 
        ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        ToolStripStatusLabel1.Size = New Size(39, 17)
        ToolStripStatusLabel1.Text = "Ready"
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        GroupBox2.Controls.Add(FileHeaderCheckBox)
        GroupBox2.Controls.Add(WellInfoSrcBrowse)
        GroupBox2.Controls.Add(WellInfoModelLabel)
        GroupBox2.Controls.Add(WellInformationCheckBox)
        GroupBox2.Controls.Add(UseHistoricalsCheckBox)
        GroupBox2.Location = New Point(978, 657)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(273, 184)
        GroupBox2.TabIndex = 59
        GroupBox2.TabStop = False
        GroupBox2.Text = "Other Options"
        ' 
        ' FileHeaderCheckBox
        ' 
        FileHeaderCheckBox.AutoSize = True
        FileHeaderCheckBox.Location = New Point(5, 22)
        FileHeaderCheckBox.Name = "FileHeaderCheckBox"
        FileHeaderCheckBox.Size = New Size(123, 19)
        FileHeaderCheckBox.TabIndex = 28
        FileHeaderCheckBox.Text = "Include file header"
        FileHeaderCheckBox.UseVisualStyleBackColor = True
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        GroupBox3.Controls.Add(iso8601DateOption)
        GroupBox3.Controls.Add(OADateOption)
        GroupBox3.Controls.Add(SystemFormatDateOption)
        GroupBox3.Location = New Point(978, 285)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Size = New Size(274, 100)
        GroupBox3.TabIndex = 60
        GroupBox3.TabStop = False
        GroupBox3.Text = "Date Format (for CSV only)"
        ' 
        ' iso8601DateOption
        ' 
        iso8601DateOption.AutoSize = True
        iso8601DateOption.Location = New Point(5, 72)
        iso8601DateOption.Name = "iso8601DateOption"
        iso8601DateOption.Size = New Size(109, 19)
        iso8601DateOption.TabIndex = 3
        iso8601DateOption.Text = "ISO 8601 format"
        iso8601DateOption.UseVisualStyleBackColor = True
        ' 
        ' OADateOption
        ' 
        OADateOption.AutoSize = True
        OADateOption.Location = New Point(6, 47)
        OADateOption.Name = "OADateOption"
        OADateOption.Size = New Size(139, 19)
        OADateOption.TabIndex = 2
        OADateOption.Text = "OLE Automation date"
        OADateOption.UseVisualStyleBackColor = True
        ' 
        ' SystemFormatDateOption
        ' 
        SystemFormatDateOption.AutoSize = True
        SystemFormatDateOption.Checked = True
        SystemFormatDateOption.Location = New Point(5, 22)
        SystemFormatDateOption.Name = "SystemFormatDateOption"
        SystemFormatDateOption.Size = New Size(142, 19)
        SystemFormatDateOption.TabIndex = 1
        SystemFormatDateOption.TabStop = True
        SystemFormatDateOption.Text = "System default format"
        SystemFormatDateOption.UseVisualStyleBackColor = True
        ' 
        ' ResampleDataAndResultsForm
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        ClientSize = New Size(1264, 926)
        Controls.Add(GroupBox3)
        Controls.Add(GroupBox2)
        Controls.Add(StatusStrip1)
        Controls.Add(PreviewButton)
        Controls.Add(ParametersFrame)
        Controls.Add(Frame2)
        Controls.Add(forecastsDropDown)
        Controls.Add(GroupBox1)
        Controls.Add(DataSourceGroupBox)
        Controls.Add(SaveToExcelButton)
        Controls.Add(SaveToCSVButton)
        Controls.Add(DateInputGroupBox)
        Controls.Add(CloseOrCancelButton)
        MinimumSize = New Size(1030, 940)
        Name = "ResampleDataAndResultsForm"
        Text = "     "
        UseDateFromSpectrePanel.ResumeLayout(False)
        UseDateFromSpectrePanel.PerformLayout()
        CType(DateEntityListTable, ComponentModel.ISupportInitialize).EndInit()
        DateInputGroupBox.ResumeLayout(False)
        DateInputGroupBox.PerformLayout()
        Frame2.ResumeLayout(False)
        Frame2.PerformLayout()
        DataSourceGroupBox.ResumeLayout(False)
        DataSourceGroupBox.PerformLayout()
        CType(forecastsDropDown, ComponentModel.ISupportInitialize).EndInit()
        CType(ErrorProvider1, ComponentModel.ISupportInitialize).EndInit()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        ParametersFrame.ResumeLayout(False)
        ParametersFrame.PerformLayout()
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        GroupBox3.ResumeLayout(False)
        GroupBox3.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
