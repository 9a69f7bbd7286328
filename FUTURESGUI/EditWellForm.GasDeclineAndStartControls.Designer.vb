Partial Class EditWellForm
    Inherits EditRunEntityForm

    Public WithEvents declineFGLRframe As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_GasTabPage As System.Windows.Forms.TabPage
    Public WithEvents ChartsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents tableRunNameBox As System.Windows.Forms.TextBox
    Friend WithEvents tableBrowse As System.Windows.Forms.Button
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents Label43 As System.Windows.Forms.Label
    Public WithEvents gasBreakStartUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents viewChartButton As System.Windows.Forms.Button
    Public WithEvents gasRateDeclineFrame As System.Windows.Forms.GroupBox
    Public WithEvents urOrDeclineGasRateTextBox As System.Windows.Forms.TextBox
    Public WithEvents optionGasExponentialRate As System.Windows.Forms.RadioButton
    Public WithEvents optionGasHyperbolicRate As System.Windows.Forms.RadioButton
    Public WithEvents optionGasHarmonicRate As System.Windows.Forms.RadioButton
    Public WithEvents optionGasCcurveRate As System.Windows.Forms.RadioButton
    Public WithEvents Frame9 As System.Windows.Forms.GroupBox
    Public WithEvents NoCutOffsOption_GasRate As System.Windows.Forms.RadioButton
    Public WithEvents CutOffOption_GasRate As System.Windows.Forms.RadioButton
    Public WithEvents cumGasAtRateStartTextBox As System.Windows.Forms.TextBox
    Public WithEvents plateauEnd_GasRateTextBox As System.Windows.Forms.TextBox
    Public WithEvents a_GasRateTextBox As System.Windows.Forms.TextBox
    Public WithEvents b_GasRateTextBox As System.Windows.Forms.TextBox
    Public WithEvents gasUrOrDeclineLabel As System.Windows.Forms.Label
    Public WithEvents GasReservesRateLabel As System.Windows.Forms.Label
    Public WithEvents cumGasAtRateStartLabel As System.Windows.Forms.Label
    Public WithEvents plateauEnd_GasRateLabel As System.Windows.Forms.Label
    Public WithEvents Label45 As System.Windows.Forms.Label
    Public WithEvents Label44 As System.Windows.Forms.Label
    Public WithEvents gasBreakStartTextBox As System.Windows.Forms.TextBox
    Public WithEvents optionGorTrend As System.Windows.Forms.RadioButton
    Friend WithEvents AddReservoirButton As System.Windows.Forms.Button
    Friend WithEvents ProjectsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ProjectLabel As System.Windows.Forms.Label
    Friend WithEvents _SSTab1_TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents RemarksTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ConstantPIOption As System.Windows.Forms.RadioButton
    Friend WithEvents OilRateStartOptionBox As System.Windows.Forms.GroupBox
    Public WithEvents OilRateAtDeclineStartTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OilRateStartHonorLastWellTest As System.Windows.Forms.RadioButton
    Friend WithEvents OilRateStartHonorLastHistorical As System.Windows.Forms.RadioButton
    Friend WithEvents OilRateStartUserSpecified As System.Windows.Forms.RadioButton
    Friend WithEvents WcStartOptionBox As System.Windows.Forms.GroupBox

    Friend WithEvents WcStartHonorLastWellTest As System.Windows.Forms.RadioButton
    Friend WithEvents WcStartHonorLastHistorical As System.Windows.Forms.RadioButton
    Friend WithEvents WcStartUserSpecified As System.Windows.Forms.RadioButton
    Public WithEvents WcAtStartTextBox As System.Windows.Forms.TextBox
End Class
