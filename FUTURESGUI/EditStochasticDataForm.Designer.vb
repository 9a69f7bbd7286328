<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EditStochasticDataForm
    Inherits EditNonEntityInModelForm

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditStochasticDataForm))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ScenariosDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ForecastsDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.EstimateRateCorrelationsButton = New System.Windows.Forms.Button()
        Me.EstimateReservesCorrelationsButton = New System.Windows.Forms.Button()
        Me.LowerGroupRatesCorrelationTextBox = New System.Windows.Forms.TextBox()
        Me.TopGroupTimeCorrelationTextBox = New System.Windows.Forms.TextBox()
        Me.EntityReservesCorrelationTextBox = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TopGroupRatesCorrelationTextBox = New System.Windows.Forms.TextBox()
        Me.TopGroupReservesCorrelationTextBox = New System.Windows.Forms.TextBox()
        Me.EntityTimeCorrelationTextBox = New System.Windows.Forms.TextBox()
        Me.LowerGroupReservesCorrelationTextBox = New System.Windows.Forms.TextBox()
        Me.EntityRatesCorrelationTextBox = New System.Windows.Forms.TextBox()
        Me.LowerGroupTimeCorrelationTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox4.SuspendLayout()
        CType(Me.ScenariosDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.ForecastsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ScenariosDGV)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(3, 348)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(528, 189)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Scenarios - Cumulative probabilities for individual wells"
        '
        'ScenariosDGV
        '
        Me.ScenariosDGV.AllowUserToAddRows = False
        Me.ScenariosDGV.AllowUserToDeleteRows = False
        Me.ScenariosDGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScenariosDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ScenariosDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column4, Me.Column3, Me.Column2})
        Me.ScenariosDGV.IsBuiltInContextMenuEnabled = False
        Me.ScenariosDGV.Location = New System.Drawing.Point(9, 78)
        Me.ScenariosDGV.Name = "ScenariosDGV"
        Me.ScenariosDGV.Size = New System.Drawing.Size(511, 105)
        Me.ScenariosDGV.TabIndex = 1
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.HeaderText = "Scenario"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column4
        '
        Me.Column4.HeaderText = "Reserves"
        Me.Column4.Name = "Column4"
        '
        'Column3
        '
        Me.Column3.HeaderText = "Well Rates"
        Me.Column3.Name = "Column3"
        '
        'Column2
        '
        Me.Column2.HeaderText = "Schedules"
        Me.Column2.Name = "Column2"
        '
        'Label17
        '
        Me.Label17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label17.Location = New System.Drawing.Point(6, 18)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(514, 57)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = resources.GetString("Label17.Text")
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.ForecastsDGV)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(3, 543)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(528, 189)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Forecasts - Cumulative probabilities for the sums of all wells"
        '
        'ForecastsDGV
        '
        Me.ForecastsDGV.AllowUserToAddRows = False
        Me.ForecastsDGV.AllowUserToDeleteRows = False
        Me.ForecastsDGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ForecastsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ForecastsDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn2})
        Me.ForecastsDGV.IsBuiltInContextMenuEnabled = False
        Me.ForecastsDGV.Location = New System.Drawing.Point(9, 72)
        Me.ForecastsDGV.Name = "ForecastsDGV"
        Me.ForecastsDGV.Size = New System.Drawing.Size(512, 111)
        Me.ForecastsDGV.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.HeaderText = "Forecast"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Reserves"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Well Rates"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Schedules"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'Label18
        '
        Me.Label18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label18.Location = New System.Drawing.Point(6, 18)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(516, 51)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = resources.GetString("Label18.Text")
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.Location = New System.Drawing.Point(186, 3)
        Me.OKButton.MinimumSize = New System.Drawing.Size(75, 23)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(267, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Location = New System.Drawing.Point(3, 88)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(528, 254)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Correlation Coefficients"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.EstimateRateCorrelationsButton, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.EstimateReservesCorrelationsButton, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LowerGroupRatesCorrelationTextBox, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TopGroupTimeCorrelationTextBox, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.EntityReservesCorrelationTextBox, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label21, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label25, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label20, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label26, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label19, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label23, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TopGroupRatesCorrelationTextBox, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TopGroupReservesCorrelationTextBox, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.EntityTimeCorrelationTextBox, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LowerGroupReservesCorrelationTextBox, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.EntityRatesCorrelationTextBox, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LowerGroupTimeCorrelationTextBox, 3, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 19)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(522, 232)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'EstimateRateCorrelationsButton
        '
        Me.EstimateRateCorrelationsButton.Location = New System.Drawing.Point(315, 156)
        Me.EstimateRateCorrelationsButton.Name = "EstimateRateCorrelationsButton"
        Me.EstimateRateCorrelationsButton.Size = New System.Drawing.Size(98, 45)
        Me.EstimateRateCorrelationsButton.TabIndex = 17
        Me.EstimateRateCorrelationsButton.Text = "Estimate from Historicals"
        Me.EstimateRateCorrelationsButton.UseVisualStyleBackColor = True
        '
        'EstimateReservesCorrelationsButton
        '
        Me.EstimateReservesCorrelationsButton.Location = New System.Drawing.Point(211, 156)
        Me.EstimateReservesCorrelationsButton.Name = "EstimateReservesCorrelationsButton"
        Me.EstimateReservesCorrelationsButton.Size = New System.Drawing.Size(98, 45)
        Me.EstimateReservesCorrelationsButton.TabIndex = 16
        Me.EstimateReservesCorrelationsButton.Text = "Estimate from Historicals"
        Me.EstimateReservesCorrelationsButton.UseVisualStyleBackColor = True
        '
        'LowerGroupRatesCorrelationTextBox
        '
        Me.LowerGroupRatesCorrelationTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LowerGroupRatesCorrelationTextBox.Location = New System.Drawing.Point(315, 69)
        Me.LowerGroupRatesCorrelationTextBox.Name = "LowerGroupRatesCorrelationTextBox"
        Me.LowerGroupRatesCorrelationTextBox.Size = New System.Drawing.Size(98, 23)
        Me.LowerGroupRatesCorrelationTextBox.TabIndex = 9
        '
        'TopGroupTimeCorrelationTextBox
        '
        Me.TopGroupTimeCorrelationTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TopGroupTimeCorrelationTextBox.Location = New System.Drawing.Point(419, 105)
        Me.TopGroupTimeCorrelationTextBox.Name = "TopGroupTimeCorrelationTextBox"
        Me.TopGroupTimeCorrelationTextBox.Size = New System.Drawing.Size(100, 23)
        Me.TopGroupTimeCorrelationTextBox.TabIndex = 13
        '
        'EntityReservesCorrelationTextBox
        '
        Me.EntityReservesCorrelationTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EntityReservesCorrelationTextBox.Location = New System.Drawing.Point(211, 18)
        Me.EntityReservesCorrelationTextBox.Name = "EntityReservesCorrelationTextBox"
        Me.EntityReservesCorrelationTextBox.Size = New System.Drawing.Size(98, 23)
        Me.EntityReservesCorrelationTextBox.TabIndex = 4
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label21.Location = New System.Drawing.Point(211, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(98, 15)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Reserves"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label25.Location = New System.Drawing.Point(3, 18)
        Me.Label25.Margin = New System.Windows.Forms.Padding(3)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(202, 45)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "between Wells in the same Reservoir, Work Items in the same Work Sequence, Curbs " &
    "on the same Node"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label20.Location = New System.Drawing.Point(315, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(98, 15)
        Me.Label20.TabIndex = 1
        Me.Label20.Text = "Well Rates"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label26.Location = New System.Drawing.Point(3, 69)
        Me.Label26.Margin = New System.Windows.Forms.Padding(3)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(202, 30)
        Me.Label26.TabIndex = 7
        Me.Label26.Text = "between different Reservoirs in the same Field"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label19.Location = New System.Drawing.Point(419, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(100, 15)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Schedules"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label23.Location = New System.Drawing.Point(3, 105)
        Me.Label23.Margin = New System.Windows.Forms.Padding(3)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(202, 45)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "between different Fields, between different Work Sequences, between different Nodes" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'TopGroupRatesCorrelationTextBox
        '
        Me.TopGroupRatesCorrelationTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TopGroupRatesCorrelationTextBox.Location = New System.Drawing.Point(315, 105)
        Me.TopGroupRatesCorrelationTextBox.Name = "TopGroupRatesCorrelationTextBox"
        Me.TopGroupRatesCorrelationTextBox.Size = New System.Drawing.Size(98, 23)
        Me.TopGroupRatesCorrelationTextBox.TabIndex = 12
        '
        'TopGroupReservesCorrelationTextBox
        '
        Me.TopGroupReservesCorrelationTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TopGroupReservesCorrelationTextBox.Location = New System.Drawing.Point(211, 105)
        Me.TopGroupReservesCorrelationTextBox.Name = "TopGroupReservesCorrelationTextBox"
        Me.TopGroupReservesCorrelationTextBox.Size = New System.Drawing.Size(98, 23)
        Me.TopGroupReservesCorrelationTextBox.TabIndex = 11
        '
        'EntityTimeCorrelationTextBox
        '
        Me.EntityTimeCorrelationTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EntityTimeCorrelationTextBox.Location = New System.Drawing.Point(419, 18)
        Me.EntityTimeCorrelationTextBox.Name = "EntityTimeCorrelationTextBox"
        Me.EntityTimeCorrelationTextBox.Size = New System.Drawing.Size(100, 23)
        Me.EntityTimeCorrelationTextBox.TabIndex = 6
        '
        'LowerGroupReservesCorrelationTextBox
        '
        Me.LowerGroupReservesCorrelationTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LowerGroupReservesCorrelationTextBox.Location = New System.Drawing.Point(211, 69)
        Me.LowerGroupReservesCorrelationTextBox.Name = "LowerGroupReservesCorrelationTextBox"
        Me.LowerGroupReservesCorrelationTextBox.Size = New System.Drawing.Size(98, 23)
        Me.LowerGroupReservesCorrelationTextBox.TabIndex = 8
        '
        'EntityRatesCorrelationTextBox
        '
        Me.EntityRatesCorrelationTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EntityRatesCorrelationTextBox.Location = New System.Drawing.Point(315, 18)
        Me.EntityRatesCorrelationTextBox.Name = "EntityRatesCorrelationTextBox"
        Me.EntityRatesCorrelationTextBox.Size = New System.Drawing.Size(98, 23)
        Me.EntityRatesCorrelationTextBox.TabIndex = 5
        '
        'LowerGroupTimeCorrelationTextBox
        '
        Me.LowerGroupTimeCorrelationTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LowerGroupTimeCorrelationTextBox.Location = New System.Drawing.Point(419, 69)
        Me.LowerGroupTimeCorrelationTextBox.Name = "LowerGroupTimeCorrelationTextBox"
        Me.LowerGroupTimeCorrelationTextBox.Size = New System.Drawing.Size(100, 23)
        Me.LowerGroupTimeCorrelationTextBox.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(528, 75)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.OKButton, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 738)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(528, 50)
        Me.TableLayoutPanel2.TabIndex = 4
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.GroupBox5, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.GroupBox4, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.GroupBox6, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel2, 0, 4)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 5
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(534, 791)
        Me.TableLayoutPanel3.TabIndex = 5
        '
        'EditStochasticDataForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(534, 791)
        Me.Controls.Add(Me.TableLayoutPanel3)
        Me.MinimumSize = New System.Drawing.Size(550, 800)
        Me.Name = "EditStochasticDataForm"
        Me.Text = "Edit Stochastic Calculations"
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.ScenariosDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.ForecastsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents ScenariosDGV As EvvezoDataGridView
    Friend WithEvents Label17 As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents ForecastsDGV As EvvezoDataGridView
    Friend WithEvents Label18 As Label
    Friend WithEvents OKButton As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Label26 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents TopGroupTimeCorrelationTextBox As TextBox
    Friend WithEvents TopGroupReservesCorrelationTextBox As TextBox
    Friend WithEvents TopGroupRatesCorrelationTextBox As TextBox
    Friend WithEvents EntityTimeCorrelationTextBox As TextBox
    Friend WithEvents LowerGroupReservesCorrelationTextBox As TextBox
    Friend WithEvents LowerGroupRatesCorrelationTextBox As TextBox
    Friend WithEvents EntityRatesCorrelationTextBox As TextBox
    Friend WithEvents EntityReservesCorrelationTextBox As TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label23 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents LowerGroupTimeCorrelationTextBox As TextBox
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents EstimateRateCorrelationsButton As Button
    Friend WithEvents EstimateReservesCorrelationsButton As Button
End Class
