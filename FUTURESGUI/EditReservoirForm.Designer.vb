Partial Class EditReservoirForm
    Inherits EditRunEntityForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label_area_units As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label_area As System.Windows.Forms.Label
    Public WithEvents Label_a As System.Windows.Forms.Label
    Public WithEvents Label_b As System.Windows.Forms.Label
    Public WithEvents Label_c As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents res_area As System.Windows.Forms.TextBox
    Public WithEvents res_a As System.Windows.Forms.TextBox
    Public WithEvents res_b As System.Windows.Forms.TextBox
    Public WithEvents res_c As System.Windows.Forms.TextBox
    Public WithEvents res_techres As System.Windows.Forms.TextBox
    Public WithEvents res_plateau As System.Windows.Forms.TextBox
    Public WithEvents res_bsw As System.Windows.Forms.TextBox
    Public WithEvents res_name As System.Windows.Forms.TextBox
    Public WithEvents runStartFrame As GroupBox
    Public WithEvents resEntityNameCombo As ComboBox
    Public WithEvents reservesPressDepText As TextBox
    Public WithEvents equationCombo As System.Windows.Forms.ComboBox
    Public WithEvents gasIndexVariableOption As System.Windows.Forms.RadioButton
    Public WithEvents oilIndexVariableOption As System.Windows.Forms.RadioButton
    Public WithEvents tableLookupFrame As System.Windows.Forms.GroupBox
    Public WithEvents MainDataTab As System.Windows.Forms.TabPage
    Public WithEvents Label24 As Label
    Public WithEvents Label17 As Label
    Public WithEvents Label18 As Label
    Public WithEvents Label19 As Label
    Public WithEvents Label25 As Label
    Public WithEvents Label26 As Label
    Public WithEvents Label27 As Label
    Public WithEvents Label28 As Label
    Public WithEvents Label29 As Label
    Public WithEvents Label30 As Label
    Public WithEvents SGIIPunitsLabel As Label
    Public WithEvents Label32 As Label
    Public WithEvents Label33 As Label
    Public WithEvents Label35 As Label
    Public WithEvents Label36 As Label
    Public WithEvents Label37 As Label
    Public WithEvents Label38 As Label
    Public WithEvents Label39 As Label
    Public WithEvents Label40 As Label
    Public WithEvents Label41 As Label
    Public WithEvents Label42 As Label
    Public WithEvents Label43 As Label
    Public WithEvents Label44 As Label
    Public WithEvents matbalfreegasliqratio As TextBox
    Public WithEvents matbalporecompressibility As TextBox
    Public WithEvents matbaloilcompressibility As TextBox
    Public WithEvents matbalbubble As TextBox
    Public WithEvents matbalgor As TextBox
    Public WithEvents matbaloilfvf As TextBox
    Public WithEvents matbalinitrespress As TextBox
    Public WithEvents matbalrestemp As TextBox
    Public WithEvents matbalwater As TextBox
    Public WithEvents matbaloil As TextBox
    Public WithEvents VolsAndPropsTab As TabPage
    Public WithEvents GasInjectionValueBox As TextBox
    Public WithEvents WaterInjectionValueBox As TextBox
    Public WithEvents resoilvalue As TextBox
    Public WithEvents reswatervalue As TextBox
    Public WithEvents resgasvalue As TextBox
    Public WithEvents resliftgascost As TextBox
End Class
