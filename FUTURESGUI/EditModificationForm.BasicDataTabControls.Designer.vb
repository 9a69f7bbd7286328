Partial Class EditModificationForm
    Inherits EditRunEntityForm


    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents BasicDataTabPage As TabPage
    Friend WithEvents ProjectGroupInfoLabel As Label
    Friend WithEvents IntervalUnitComboBox As ComboBox
    Friend WithEvents BasicDataGroupBox As GroupBox
    Friend WithEvents ProjectGroupOverridingComboBox As ComboBox
    Friend WithEvents ProjectGroupLabel As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents ProjectsComboBox As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents ProjectLabel As Label
    Friend WithEvents entityModifiedComboBox As ComboBox
    Friend WithEvents NameOfChangeBox As TextBox
    Friend WithEvents UptimeLabel As Label
    Friend WithEvents change_uptime As TextBox
    Friend WithEvents DatesGroupBox As GroupBox
    Public WithEvents CostTextBox As TextBox
    Friend WithEvents StartDatePicker As DateTimePicker
    Public WithEvents CostLabel As Label
    Friend WithEvents CashFlowComboBox As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents currencyComboBox As ComboBox
    Friend WithEvents Label15 As Label
    Public WithEvents StartDateLabel As Label
    Friend WithEvents RepeatIntervalBox As TextBox
    Friend WithEvents RepeatLabel As Label
    Friend WithEvents ParentEtcTabPage As TabPage
    Friend WithEvents DestinationGroupBox As GroupBox
    Friend WithEvents changeParentComboBox As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents MultipliersTabPage As TabPage
    Public WithEvents MultipliersGroupBox As GroupBox
    Friend WithEvents UseRampingCheckBox As CheckBox
    Friend WithEvents Label17 As Label
    Public WithEvents ValueMultiplierTextBox As TextBox
    Public WithEvents ValueMultiplierLabel As Label
    Public WithEvents reservesMultiplierTextBox As TextBox
    Public WithEvents ratesMultiplierTextbox As TextBox
    Public WithEvents ReservesMultiplierLabel As Label
    Public WithEvents RatesMultiplierLabel As Label
    Friend WithEvents RemarksTabPage As TabPage
    Friend WithEvents RemarksTextBox As TextBox
    Friend WithEvents EndDatePicker As DateTimePicker
    Public WithEvents EndDateLabel As Label
    Friend WithEvents CostGroupBox As GroupBox
    Friend WithEvents ActivityGroupBox As GroupBox
    Public WithEvents ActivityGroupStartLagTextBox As TextBox
    Friend WithEvents StartLagLabel As Label
    Public WithEvents ActivityGroupStartLinkComboBox As ComboBox
    Public WithEvents ActivityGroupComboBox As ComboBox
    Public WithEvents ActivityGroupEndLagTextBox As TextBox
    Friend WithEvents EndLagLabel As Label
    Public WithEvents ActivityGroupEndLinkComboBox As ComboBox
End Class
