Partial Class EditWellForm
    Inherits EditRunEntityForm

    Public WithEvents maxLiquidRateLabel As Label
    Public WithEvents maxTotalGasLabel As Label
    Public WithEvents maxLiftGasLabel As Label

    Public WithEvents wf1_units5 As Label
    Public WithEvents wf1_units4 As Label
    Public WithEvents wf1_units3 As Label
    Public WithEvents wf1_units2 As Label
    Public WithEvents wf1_units1 As Label
    Friend WithEvents DateColumn As DataGridViewTextBoxColumn
    Friend WithEvents Xvals As DataGridViewTextBoxColumn
    Friend WithEvents MainFluidRate As DataGridViewTextBoxColumn
    Friend WithEvents LiquidRate As DataGridViewTextBoxColumn
    Friend WithEvents GOR As DataGridViewTextBoxColumn
    Friend WithEvents WC As DataGridViewTextBoxColumn
    Friend WithEvents AdjustableTableBehaviorButton As Button

    Friend WithEvents ProjectGroupInfoLabel As Label
    Friend WithEvents ProjectGroupOverridingComboBox As ComboBox
    Friend WithEvents ThpConstraintGroupBox As GroupBox
    Public WithEvents wf1_pi As TextBox
    Public WithEvents PIunitsLabel As Label
    Public WithEvents PI_label As Label
    Friend WithEvents ControllablePressureDropCheckBox As CheckBox
    Friend WithEvents DrillingGroupBox As GroupBox
    Public WithEvents OnstreamDateLabel As Label
    Public WithEvents CostTextBox As TextBox
    Friend WithEvents OnstreamDatePicker As DateTimePicker
    Public WithEvents CostLabel As Label
    Friend WithEvents CashFlowComboBox As ComboBox
    Friend WithEvents Label11 As Label
    Friend WithEvents currencyComboBox As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents IncrementGroupBox As GroupBox
    Friend WithEvents IncrementToReservoirRadioButton As RadioButton
    Friend WithEvents IncrementToNodeDirectWellsRadioButton As RadioButton
    Friend WithEvents IncrementToNodeAllWellsRadioButton As RadioButton
    Public WithEvents TableJoinStandardRadioButton As RadioButton
    Public WithEvents BhpLimitTextBox As TextBox
    Public WithEvents BhpLimitLabel As Label
    Public WithEvents BhpLimitUnitsLabel As Label
    Public WithEvents InitialOptionsGroupBox As GroupBox
    Public WithEvents EnterOnPlateauRadioButton As RadioButton
    Public WithEvents EnterPredictionStartRadioButton As RadioButton
    Public WithEvents InitialOptionsGroupBox_Gas As GroupBox
    Public WithEvents EnterOnPlateauRadioButton_Gas As RadioButton
    Public WithEvents EnterPredictionStartRadioButton_Gas As RadioButton
    Friend WithEvents TableLookupGroupBox1 As GroupBox
    Friend WithEvents TableLookupByGasOption As RadioButton
    Friend WithEvents TableLookupByOilOption As RadioButton
    Friend WithEvents IncrementToLowerWellsWithSameReservoirRadioButton As RadioButton
    Friend WithEvents IncrementToSameParentNodeAndSameReservoirRadioButton As RadioButton
    Friend WithEvents ProfileTypeGroupBox As GroupBox
End Class
