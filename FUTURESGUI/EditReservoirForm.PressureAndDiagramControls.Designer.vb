Partial Class EditReservoirForm
    Inherits EditRunEntityForm

    Friend WithEvents viewChartButton As System.Windows.Forms.Button
    Friend WithEvents PressureCalculationGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PressuresFromTableRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MaterialBalanceRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DiagramTab As System.Windows.Forms.TabPage
    Friend WithEvents DiagramPropertiesEditor As EvvezoPictogramUserEditControl
    Friend WithEvents inputGIIPoption As System.Windows.Forms.RadioButton
    Friend WithEvents tableBrowse As System.Windows.Forms.Button
    Public WithEvents tableRunNameBox As System.Windows.Forms.TextBox
End Class
