Partial Class ResampleDataAndResultsForm
        Inherits FutureBaseModalForm



        Public WithEvents ToolTip1 As ToolTip
    Public WithEvents DateDatebaseLabel As Label
        Public WithEvents DateRunLabel As Label
    Friend WithEvents UseDateFromSpectrePanel As Panel
    Public WithEvents DateEntityListLabel As Label
    Friend WithEvents NoResamplingOption As RadioButton
    Friend WithEvents SaveToExcelButton As Button
    Friend WithEvents SpecifyDatesOption As RadioButton
    Friend WithEvents DatesFromSpectreOption As RadioButton
    Friend WithEvents DateInputGroupBox As GroupBox
Public WithEvents Frame2 As GroupBox
    Public WithEvents OptionMetricUnits As RadioButton
    Public WithEvents OptionFieldUnits As RadioButton
    Public WithEvents CloseOrCancelButton As Button
    Public WithEvents EntityListLabel As Label
    Public WithEvents RunNameLabel As Label
    Public WithEvents DatabaseLabel As Label
    Friend WithEvents DataSourceGroupBox As GroupBox
    Friend WithEvents UseHistoricalsCheckBox As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents GasMultComboBox As ComboBox
    Friend WithEvents OilMultComboBox As ComboBox
    Friend WithEvents DatesInRowsOptions As RadioButton
    Friend WithEvents DatesInColumnsOption As RadioButton
    Public WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents UcDateIntervalStep1 As ucDateIntervalStep
    Friend WithEvents WellInformationCheckBox As CheckBox
    Friend WithEvents Label7 As Label
    Public WithEvents WellInfoModelLabel As Label
    Public WithEvents selectForecastLabel As Label
    Friend WithEvents forecastsDropDown As Syncfusion.WinForms.ListView.SfComboBox
    Friend WithEvents ParametersFrame As GroupBox
    Friend WithEvents CumulativesOption As RadioButton
    Friend WithEvents RatesOption As RadioButton
    Friend WithEvents IncludeAllOption As RadioButton
    Friend WithEvents ForReImportOption As RadioButton
    Friend WithEvents PreviewButton As Button
    Friend WithEvents EntitiesListTable As EvvezoFilteredSelectionEntities
    Friend WithEvents DateEntityListTable As EvvezoListTable
    Friend WithEvents DatabaseBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents ModelBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents WellInfoSrcBrowse As EvvezoDropdownBrowseMRU
    Friend WithEvents DateModelBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents DateDBBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents SaveToCSVButton As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripProgressBar1 As ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents SelectParametersButton As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents iso8601DateOption As RadioButton
    Friend WithEvents OADateOption As RadioButton
    Friend WithEvents SystemFormatDateOption As RadioButton
End Class
