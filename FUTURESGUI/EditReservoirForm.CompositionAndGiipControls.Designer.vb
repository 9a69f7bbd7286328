Partial Class EditReservoirForm
    Inherits FUTURES.GUI.EditRunEntityForm

    Public WithEvents Label50 As System.Windows.Forms.Label

    Public WithEvents Label49 As System.Windows.Forms.Label

    Public WithEvents Label48 As System.Windows.Forms.Label

    Public WithEvents Label47 As System.Windows.Forms.Label

    Public WithEvents Label46 As System.Windows.Forms.Label

    Public WithEvents _Label45_0 As System.Windows.Forms.Label

    Public WithEvents Labl4 As System.Windows.Forms.Label

    Public WithEvents ObjectiveTab As System.Windows.Forms.TabPage

    Public WithEvents Label4 As System.Windows.Forms.Label

    Public WithEvents LabelOilGravity As System.Windows.Forms.Label

    Public WithEvents EstimatedGasCompCheck As System.Windows.Forms.CheckBox

    Public WithEvents CorrelationButton As System.Windows.Forms.Button

    Public WithEvents SpecGrav_Text As System.Windows.Forms.TextBox

    Public WithEvents H2S_Text As System.Windows.Forms.TextBox

    Public WithEvents N2_Text As System.Windows.Forms.TextBox

    Public WithEvents CO2_Text As System.Windows.Forms.TextBox

    Public WithEvents _GasC_Text_6 As System.Windows.Forms.TextBox

    Public WithEvents _GasC_Text_5 As System.Windows.Forms.TextBox

    Public WithEvents _GasC_Text_4 As System.Windows.Forms.TextBox

    Public WithEvents _GasC_Text_3 As System.Windows.Forms.TextBox

    Public WithEvents _GasC_Text_2 As System.Windows.Forms.TextBox

    Public WithEvents _GasC_Text_1 As System.Windows.Forms.TextBox

    Public WithEvents _GasC_Text_0 As System.Windows.Forms.TextBox

    Public WithEvents OtherGasLabel As System.Windows.Forms.Label

    Public WithEvents _Gas_C_Label_11 As System.Windows.Forms.Label

    Public WithEvents _Gas_C_Label_10 As System.Windows.Forms.Label

    Public WithEvents _Gas_C_Label_9 As System.Windows.Forms.Label

    Public WithEvents _Gas_C_Label_8 As System.Windows.Forms.Label

    Public WithEvents _Gas_C_Label_7 As System.Windows.Forms.Label

    Public WithEvents _Gas_C_Label_6 As System.Windows.Forms.Label

    Public WithEvents _Gas_C_Label_5 As System.Windows.Forms.Label

    Public WithEvents _Gas_C_Label_4 As System.Windows.Forms.Label

    Public WithEvents _Gas_C_Label_3 As System.Windows.Forms.Label

    Public WithEvents _Gas_C_Label_2 As System.Windows.Forms.Label

    Public WithEvents _Gas_C_Label_1 As System.Windows.Forms.Label

    Public WithEvents _Gas_C_Label_0 As System.Windows.Forms.Label

    Public WithEvents GasCompositionFrame As System.Windows.Forms.GroupBox

    Public WithEvents OilGravityText As System.Windows.Forms.TextBox

    Public WithEvents CompositionTab As System.Windows.Forms.TabPage

    Public WithEvents SSTab1 As System.Windows.Forms.TabControl

    Friend WithEvents FieldNameLabel As System.Windows.Forms.Label

    Friend WithEvents HCFieldComboBox As System.Windows.Forms.ComboBox

    Public WithEvents GIIPunitsLabel As System.Windows.Forms.Label

    Public WithEvents Label53 As System.Windows.Forms.Label

    Public WithEvents GIIPTextBox As System.Windows.Forms.TextBox

    Public WithEvents FGIIPunitsLabel As System.Windows.Forms.Label

    Public WithEvents Label51 As System.Windows.Forms.Label

    Public WithEvents FGIIPTextBox As System.Windows.Forms.TextBox

    Public WithEvents SGIIPvalueLabel As System.Windows.Forms.Label

    Friend WithEvents SpecifyGIIPGroupBox As System.Windows.Forms.GroupBox

    Friend WithEvents inputFGIIPoption As System.Windows.Forms.RadioButton

    Friend WithEvents AddFieldButton As System.Windows.Forms.Button

    Public WithEvents matBalCgrLabel As System.Windows.Forms.Label

    Public WithEvents matBalCgr As System.Windows.Forms.TextBox

    Public WithEvents Label31 As System.Windows.Forms.Label

    Friend WithEvents RemarksTab As System.Windows.Forms.TabPage

    Friend WithEvents RemarksTextBox As System.Windows.Forms.TextBox

    Public WithEvents DateIndexVariableOption As System.Windows.Forms.RadioButton

    Public WithEvents Label34 As System.Windows.Forms.Label

End Class
