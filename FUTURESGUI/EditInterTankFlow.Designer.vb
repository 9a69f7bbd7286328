<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EditInterTankFlow
    Inherits FUTURES.GUI.EditRunEntityForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditInterTankFlow))
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.SourceLabel = New System.Windows.Forms.Label()
        Me.EndLabel = New System.Windows.Forms.Label()
        Me.SourceComboBox = New System.Windows.Forms.ComboBox()
        Me.EndComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PredictionStartRadioButton = New System.Windows.Forms.RadioButton()
        Me.FromEquilibriumRadioButton = New System.Windows.Forms.RadioButton()
        Me.RemarksTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.HydrostaticDropLabel = New System.Windows.Forms.Label()
        Me.HydrostaticTextBox = New System.Windows.Forms.TextBox()
        Me.HydrostaticUnitsLabel = New System.Windows.Forms.Label()
        Me.OilIndexUnitsLabel = New System.Windows.Forms.Label()
        Me.OilIndexTextBox = New System.Windows.Forms.TextBox()
        Me.OilIndexLabel = New System.Windows.Forms.Label()
        Me.GasIndexUnitsLabel = New System.Windows.Forms.Label()
        Me.GasIndexTextBox = New System.Windows.Forms.TextBox()
        Me.GasIndexLabel = New System.Windows.Forms.Label()
        Me.WaterIndexUnitsLabel = New System.Windows.Forms.Label()
        Me.WaterIndexTextBox = New System.Windows.Forms.TextBox()
        Me.WaterIndexLabel = New System.Windows.Forms.Label()
        Me.FlowRateCalculationExplanationLabel = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Location = New System.Drawing.Point(16, 52)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(39, 15)
        Me.NameLabel.TabIndex = 2
        Me.NameLabel.Text = "Name"
        '
        'NameTextBox
        '
        Me.NameTextBox.Location = New System.Drawing.Point(101, 49)
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(258, 23)
        Me.NameTextBox.TabIndex = 3
        '
        'SourceLabel
        '
        Me.SourceLabel.AutoSize = True
        Me.SourceLabel.Location = New System.Drawing.Point(3, 97)
        Me.SourceLabel.Name = "SourceLabel"
        Me.SourceLabel.Size = New System.Drawing.Size(94, 15)
        Me.SourceLabel.TabIndex = 4
        Me.SourceLabel.Text = "Source Reservoir"
        '
        'EndLabel
        '
        Me.EndLabel.AutoSize = True
        Me.EndLabel.Location = New System.Drawing.Point(12, 124)
        Me.EndLabel.Name = "EndLabel"
        Me.EndLabel.Size = New System.Drawing.Size(78, 15)
        Me.EndLabel.TabIndex = 6
        Me.EndLabel.Text = "End Reservoir"
        '
        'SourceComboBox
        '
        Me.SourceComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SourceComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SourceComboBox.FormattingEnabled = True
        Me.SourceComboBox.Location = New System.Drawing.Point(101, 94)
        Me.SourceComboBox.Name = "SourceComboBox"
        Me.SourceComboBox.Size = New System.Drawing.Size(258, 23)
        Me.SourceComboBox.Sorted = True
        Me.SourceComboBox.TabIndex = 7
        '
        'EndComboBox
        '
        Me.EndComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.EndComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.EndComboBox.FormattingEnabled = True
        Me.EndComboBox.Location = New System.Drawing.Point(101, 121)
        Me.EndComboBox.Name = "EndComboBox"
        Me.EndComboBox.Size = New System.Drawing.Size(258, 23)
        Me.EndComboBox.Sorted = True
        Me.EndComboBox.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic)
        Me.Label1.Location = New System.Drawing.Point(367, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(337, 104)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PredictionStartRadioButton)
        Me.GroupBox1.Controls.Add(Me.FromEquilibriumRadioButton)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 165)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(692, 58)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Start of Calculation of Flow"
        '
        'PredictionStartRadioButton
        '
        Me.PredictionStartRadioButton.AutoSize = True
        Me.PredictionStartRadioButton.Location = New System.Drawing.Point(473, 25)
        Me.PredictionStartRadioButton.Name = "PredictionStartRadioButton"
        Me.PredictionStartRadioButton.Size = New System.Drawing.Size(106, 19)
        Me.PredictionStartRadioButton.TabIndex = 1
        Me.PredictionStartRadioButton.TabStop = True
        Me.PredictionStartRadioButton.Text = "Prediction Start"
        Me.PredictionStartRadioButton.UseVisualStyleBackColor = True
        '
        'FromEquilibriumRadioButton
        '
        Me.FromEquilibriumRadioButton.AutoSize = True
        Me.FromEquilibriumRadioButton.Location = New System.Drawing.Point(22, 26)
        Me.FromEquilibriumRadioButton.Name = "FromEquilibriumRadioButton"
        Me.FromEquilibriumRadioButton.Size = New System.Drawing.Size(408, 19)
        Me.FromEquilibriumRadioButton.TabIndex = 0
        Me.FromEquilibriumRadioButton.TabStop = True
        Me.FromEquilibriumRadioButton.Text = "Initial equilibrium (i.e. calculate flow during historical production period)"
        Me.FromEquilibriumRadioButton.UseVisualStyleBackColor = True
        '
        'RemarksTextBox
        '
        Me.RemarksTextBox.AcceptsReturn = True
        Me.RemarksTextBox.AcceptsTab = True
        Me.RemarksTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RemarksTextBox.Location = New System.Drawing.Point(6, 457)
        Me.RemarksTextBox.Multiline = True
        Me.RemarksTextBox.Name = "RemarksTextBox"
        Me.RemarksTextBox.Size = New System.Drawing.Size(718, 152)
        Me.RemarksTextBox.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 441)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 15)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Remarks"
        '
        'HydrostaticDropLabel
        '
        Me.HydrostaticDropLabel.Location = New System.Drawing.Point(31, 239)
        Me.HydrostaticDropLabel.Name = "HydrostaticDropLabel"
        Me.HydrostaticDropLabel.Size = New System.Drawing.Size(202, 30)
        Me.HydrostaticDropLabel.TabIndex = 13
        Me.HydrostaticDropLabel.Text = "Hydrostatic Pressure Drop" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Source Pressure - End Press" &
    "ure)"
        '
        'HydrostaticTextBox
        '
        Me.HydrostaticTextBox.Location = New System.Drawing.Point(252, 239)
        Me.HydrostaticTextBox.Name = "HydrostaticTextBox"
        Me.HydrostaticTextBox.Size = New System.Drawing.Size(183, 23)
        Me.HydrostaticTextBox.TabIndex = 14
        '
        'HydrostaticUnitsLabel
        '
        Me.HydrostaticUnitsLabel.AutoSize = True
        Me.HydrostaticUnitsLabel.Location = New System.Drawing.Point(441, 242)
        Me.HydrostaticUnitsLabel.Name = "HydrostaticUnitsLabel"
        Me.HydrostaticUnitsLabel.Size = New System.Drawing.Size(28, 15)
        Me.HydrostaticUnitsLabel.TabIndex = 15
        Me.HydrostaticUnitsLabel.Text = "psia"
        '
        'OilIndexUnitsLabel
        '
        Me.OilIndexUnitsLabel.AutoSize = True
        Me.OilIndexUnitsLabel.Location = New System.Drawing.Point(441, 291)
        Me.OilIndexUnitsLabel.Name = "OilIndexUnitsLabel"
        Me.OilIndexUnitsLabel.Size = New System.Drawing.Size(109, 15)
        Me.OilIndexUnitsLabel.TabIndex = 19
        Me.OilIndexUnitsLabel.Text = "stb per day per psia"
        '
        'OilIndexTextBox
        '
        Me.OilIndexTextBox.Location = New System.Drawing.Point(252, 288)
        Me.OilIndexTextBox.Name = "OilIndexTextBox"
        Me.OilIndexTextBox.Size = New System.Drawing.Size(183, 23)
        Me.OilIndexTextBox.TabIndex = 18
        '
        'OilIndexLabel
        '
        Me.OilIndexLabel.AutoSize = True
        Me.OilIndexLabel.Location = New System.Drawing.Point(153, 291)
        Me.OilIndexLabel.Name = "OilIndexLabel"
        Me.OilIndexLabel.Size = New System.Drawing.Size(81, 15)
        Me.OilIndexLabel.TabIndex = 17
        Me.OilIndexLabel.Text = "Oil Flow Index"
        '
        'GasIndexUnitsLabel
        '
        Me.GasIndexUnitsLabel.AutoSize = True
        Me.GasIndexUnitsLabel.Location = New System.Drawing.Point(441, 319)
        Me.GasIndexUnitsLabel.Name = "GasIndexUnitsLabel"
        Me.GasIndexUnitsLabel.Size = New System.Drawing.Size(114, 15)
        Me.GasIndexUnitsLabel.TabIndex = 22
        Me.GasIndexUnitsLabel.Text = "kscf per day per psia"
        '
        'GasIndexTextBox
        '
        Me.GasIndexTextBox.Location = New System.Drawing.Point(252, 316)
        Me.GasIndexTextBox.Name = "GasIndexTextBox"
        Me.GasIndexTextBox.Size = New System.Drawing.Size(183, 23)
        Me.GasIndexTextBox.TabIndex = 21
        '
        'GasIndexLabel
        '
        Me.GasIndexLabel.AutoSize = True
        Me.GasIndexLabel.Location = New System.Drawing.Point(153, 319)
        Me.GasIndexLabel.Name = "GasIndexLabel"
        Me.GasIndexLabel.Size = New System.Drawing.Size(85, 15)
        Me.GasIndexLabel.TabIndex = 20
        Me.GasIndexLabel.Text = "Gas Flow Index"
        '
        'WaterIndexUnitsLabel
        '
        Me.WaterIndexUnitsLabel.AutoSize = True
        Me.WaterIndexUnitsLabel.Location = New System.Drawing.Point(441, 347)
        Me.WaterIndexUnitsLabel.Name = "WaterIndexUnitsLabel"
        Me.WaterIndexUnitsLabel.Size = New System.Drawing.Size(109, 15)
        Me.WaterIndexUnitsLabel.TabIndex = 25
        Me.WaterIndexUnitsLabel.Text = "stb per day per psia"
        '
        'WaterIndexTextBox
        '
        Me.WaterIndexTextBox.AcceptsReturn = True
        Me.WaterIndexTextBox.Location = New System.Drawing.Point(252, 344)
        Me.WaterIndexTextBox.Name = "WaterIndexTextBox"
        Me.WaterIndexTextBox.Size = New System.Drawing.Size(183, 23)
        Me.WaterIndexTextBox.TabIndex = 24
        '
        'WaterIndexLabel
        '
        Me.WaterIndexLabel.AutoSize = True
        Me.WaterIndexLabel.Location = New System.Drawing.Point(153, 347)
        Me.WaterIndexLabel.Name = "WaterIndexLabel"
        Me.WaterIndexLabel.Size = New System.Drawing.Size(97, 15)
        Me.WaterIndexLabel.TabIndex = 23
        Me.WaterIndexLabel.Text = "Water Flow Index"
        '
        'FlowRateCalculationExplanationLabel
        '
        Me.FlowRateCalculationExplanationLabel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic)
        Me.FlowRateCalculationExplanationLabel.Location = New System.Drawing.Point(16, 387)
        Me.FlowRateCalculationExplanationLabel.Name = "FlowRateCalculationExplanationLabel"
        Me.FlowRateCalculationExplanationLabel.Size = New System.Drawing.Size(688, 35)
        Me.FlowRateCalculationExplanationLabel.TabIndex = 26
        Me.FlowRateCalculationExplanationLabel.Text = "Oil etc flow rate from Source Reservoir to  End Reservoir  = (Oil etc Flow Index) " &
    "x (Source Pressure - End Pressure - Hyrdrostatic Pressure Drop)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'EditInterTankFlow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(736, 664)
        Me.Controls.Add(Me.FlowRateCalculationExplanationLabel)
        Me.Controls.Add(Me.WaterIndexUnitsLabel)
        Me.Controls.Add(Me.WaterIndexTextBox)
        Me.Controls.Add(Me.WaterIndexLabel)
        Me.Controls.Add(Me.GasIndexUnitsLabel)
        Me.Controls.Add(Me.GasIndexTextBox)
        Me.Controls.Add(Me.GasIndexLabel)
        Me.Controls.Add(Me.OilIndexUnitsLabel)
        Me.Controls.Add(Me.OilIndexTextBox)
        Me.Controls.Add(Me.OilIndexLabel)
        Me.Controls.Add(Me.HydrostaticUnitsLabel)
        Me.Controls.Add(Me.HydrostaticTextBox)
        Me.Controls.Add(Me.HydrostaticDropLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.RemarksTextBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.EndComboBox)
        Me.Controls.Add(Me.SourceComboBox)
        Me.Controls.Add(Me.EndLabel)
        Me.Controls.Add(Me.SourceLabel)
        Me.Controls.Add(Me.NameTextBox)
        Me.Controls.Add(Me.NameLabel)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "EditInterTankFlow"
        Me.Controls.SetChildIndex(Me.NameLabel, 0)
        Me.Controls.SetChildIndex(Me.NameTextBox, 0)
        Me.Controls.SetChildIndex(Me.SourceLabel, 0)
        Me.Controls.SetChildIndex(Me.EndLabel, 0)
        Me.Controls.SetChildIndex(Me.SourceComboBox, 0)
        Me.Controls.SetChildIndex(Me.EndComboBox, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.RemarksTextBox, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.HydrostaticDropLabel, 0)
        Me.Controls.SetChildIndex(Me.HydrostaticTextBox, 0)
        Me.Controls.SetChildIndex(Me.HydrostaticUnitsLabel, 0)
        Me.Controls.SetChildIndex(Me.OilIndexLabel, 0)
        Me.Controls.SetChildIndex(Me.OilIndexTextBox, 0)
        Me.Controls.SetChildIndex(Me.OilIndexUnitsLabel, 0)
        Me.Controls.SetChildIndex(Me.GasIndexLabel, 0)
        Me.Controls.SetChildIndex(Me.GasIndexTextBox, 0)
        Me.Controls.SetChildIndex(Me.GasIndexUnitsLabel, 0)
        Me.Controls.SetChildIndex(Me.WaterIndexLabel, 0)
        Me.Controls.SetChildIndex(Me.WaterIndexTextBox, 0)
        Me.Controls.SetChildIndex(Me.WaterIndexUnitsLabel, 0)
        Me.Controls.SetChildIndex(Me.FlowRateCalculationExplanationLabel, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NameLabel As Label
    Friend WithEvents NameTextBox As TextBox
    Friend WithEvents SourceLabel As Label
    Friend WithEvents EndLabel As Label
    Friend WithEvents SourceComboBox As ComboBox
    Friend WithEvents EndComboBox As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents PredictionStartRadioButton As RadioButton
    Friend WithEvents FromEquilibriumRadioButton As RadioButton
    Friend WithEvents RemarksTextBox As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents HydrostaticDropLabel As Label
    Friend WithEvents HydrostaticTextBox As TextBox
    Friend WithEvents HydrostaticUnitsLabel As Label
    Friend WithEvents OilIndexUnitsLabel As Label
    Friend WithEvents OilIndexTextBox As TextBox
    Friend WithEvents OilIndexLabel As Label
    Friend WithEvents GasIndexUnitsLabel As Label
    Friend WithEvents GasIndexTextBox As TextBox
    Friend WithEvents GasIndexLabel As Label
    Friend WithEvents WaterIndexUnitsLabel As Label
    Friend WithEvents WaterIndexTextBox As TextBox
    Friend WithEvents WaterIndexLabel As Label
    Friend WithEvents FlowRateCalculationExplanationLabel As Label
End Class
