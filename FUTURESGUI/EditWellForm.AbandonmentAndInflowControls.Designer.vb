Partial Class EditWellForm
    Inherits EditRunEntityForm

    Friend WithEvents ProfileType_Increment_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ProfileType_Infill_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ProfileType_Simple_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CalculateThpCheckBox As System.Windows.Forms.CheckBox

    Public WithEvents ThpLimitsUnitsLabel As Label
    Public WithEvents ThpLimitTextBox As TextBox
    Friend WithEvents CgrWgrAtStartGroupBox As GroupBox
    Public WithEvents WgrAtStartTextBox As TextBox
    Public WithEvents CgrAtStartTextBox As TextBox
    Public WithEvents WgrAtStartLabel As Label
    Public WithEvents CgrAtStartLabel As Label
    Public WithEvents IncrementToSingleWellComboBox As ComboBox
    Friend WithEvents IncrementToSingleWellRadioButton As RadioButton
    Friend WithEvents ContentContainer As Panel
    Friend WithEvents TableLookupByOpDaysOption As RadioButton

    Friend WithEvents JoinTableDateTimePicker As DateTimePicker
    Public WithEvents JoinDateLabel As Label
    Friend WithEvents AbandonmentGroupBox As GroupBox
    Public WithEvents AbandonmentGasRateTextBox As TextBox
    Public WithEvents AbandonmentOilRateTextBox As TextBox
    Public WithEvents AbandonmentGasRateUnitsLabel As Label
    Public WithEvents AbandonmentOilRateUnitsLabel As Label
    Public WithEvents AbandonmentGasRateLabel As Label
    Public WithEvents AbandonmentOilRateLabel As Label
    Public WithEvents wf1_gor As TextBox
    Public WithEvents wf1_watercut As TextBox
    Public WithEvents units7 As Label
    Public WithEvents units6 As Label
    Public WithEvents AbandonmentGORLabel As Label
    Public WithEvents AbandonmentCutLabel As Label
    Friend WithEvents LiquidRateAtEndGroupBox As GroupBox
    Public WithEvents LiquidRateAtEndTextBox As TextBox
    Friend WithEvents LiquidRateAtStartGroupBox As GroupBox
    Friend WithEvents LiquidRateAtStartLastWelltestRadioButton As RadioButton
    Friend WithEvents LiquidRateAtStartLastHistoricalRadioButton As RadioButton
    Friend WithEvents LiquidRateAtStartUserSpecifiedRadioButton As RadioButton
    Public WithEvents LiquidRateAtStartTextBox As TextBox
    Friend WithEvents GppFactorsGroupBox As GroupBox
    Friend WithEvents InflowEquationGroupBox As GroupBox
    Friend WithEvents GppRadioButton As RadioButton
    Friend WithEvents LinearInflowRadioButton As RadioButton
    Public WithEvents Gpp_F_TextBox As TextBox
    Public WithEvents Gpp_A_TextBox As TextBox
    Public WithEvents Gpp_F_UnitsLabel As Label
    Public WithEvents Gpp_A_UnitLabel As Label
    Public WithEvents Gpp_F_Label As Label
    Public WithEvents Gpp_A_Label As Label
End Class
