Partial Class EditWellForm
    Inherits EditRunEntityForm

    Friend WithEvents ShowCurbsButton As Button
    Friend WithEvents ShowPlannedChangesButton As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CurbCountLabel As Label
    Friend WithEvents PlannedChangeCountLabel As Label
    Friend WithEvents MultipliersTabPage As TabPage
    Public WithEvents wellCountTextBox As TextBox
    Public WithEvents wellCountLabel As Label
    Public WithEvents Frame4 As GroupBox
    Public WithEvents ValueMultiplierTextBox As TextBox
    Public WithEvents ValueMultiplierLabel As Label
    Public WithEvents reservesMultiplierTextBox As TextBox
    Public WithEvents ratesMultiplierTextbox As TextBox
    Public WithEvents ReservesMultiplierLabel As Label
    Public WithEvents RatesMultiplierLabel As Label
    Friend WithEvents UdfWeightsGroupBox As GroupBox
    Public WithEvents UdfWaterWeightTextBox As TextBox
    Public WithEvents UdfOilWeightTextBox As TextBox
    Public WithEvents UdfWaterWeightUnitsLabel As Label
    Public WithEvents UdfOilWeightUnitsLabel As Label
    Public WithEvents Label13 As Label
    Public WithEvents Label19 As Label
    Public WithEvents UdfLiftGasWeightTextBox As TextBox
    Public WithEvents UdfPGasWeightTextBox As TextBox
    Public WithEvents UdfLiftGasWeightUnitsLabel As Label
    Public WithEvents UdfProdGasWeightUnitsLabel As Label
    Public WithEvents Label26 As Label
    Public WithEvents Label28 As Label
    Friend WithEvents OilDensityGroupBox As GroupBox
    Friend WithEvents dDensity_dCumUnitsLabel As Label
    Friend WithEvents OriginalOilDensityUnitsLabel As Label
    Friend WithEvents dDensity_dCumTextBox As TextBox
    Friend WithEvents dDensity_dCumLabel As Label
    Friend WithEvents OriginalOilDensityTextBox As TextBox
    Friend WithEvents OriginalOilDensityLabel As Label
    Friend WithEvents ProjectGroupLabel As Label
    Friend WithEvents WorkSequenceLabel As Label
    Friend WithEvents SpectreTablePanel As Panel
    Friend WithEvents AdjustableTablePanel As Panel
    Friend WithEvents FlowLayoutPanel3 As FlowLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents ProjectFromActivityGroupLabel As Label
    Public WithEvents PointInHistoryLabel As Label
    Friend WithEvents JoinHistoryDateTimePicker As DateTimePicker
    Public WithEvents JoinHistoryCumText As TextBox
    Public WithEvents JoinHistoryCumUnitsLabel As Label
    Public WithEvents JoinCumLabel As Label
    Friend WithEvents SetJoinHistToPredStartButton As Button
    Friend WithEvents TableLookupByInjectionWater As RadioButton
    Friend WithEvents TableLookupByInjectionGas As RadioButton
    Friend WithEvents TGLRrequirementGroupBox As GroupBox
    Friend WithEvents TGLRonlyBelowMaxRadioButton As RadioButton

End Class
