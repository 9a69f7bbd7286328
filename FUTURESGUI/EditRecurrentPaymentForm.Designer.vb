<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditRecurrentPaymentForm
    Inherits EditRunEntityForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PerDayTextBox = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.RatesDgv = New FUTURES.GUI.EvvezoDataGridView()
        Me.FlowRateNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FluidTypeColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.PaymentRateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AppliesFromRateColum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AppliesUpToColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RemarksColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BasicDataGroupBox = New System.Windows.Forms.GroupBox()
        Me.CashFlowComboBox = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.currencyComboBox = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.EndDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.StartDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.wellOrNodeName = New System.Windows.Forms.ComboBox()
        Me.NameOfPaymentBox = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        CType(Me.RatesDgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BasicDataGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.PerDayTextBox)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.RatesDgv)
        Me.Panel1.Controls.Add(Me.BasicDataGroupBox)
        Me.Panel1.Location = New System.Drawing.Point(0, 53)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(792, 472)
        Me.Panel1.TabIndex = 2
        '
        'PerDayTextBox
        '
        Me.PerDayTextBox.AcceptsReturn = True
        Me.PerDayTextBox.Location = New System.Drawing.Point(116, 434)
        Me.PerDayTextBox.MaxLength = 0
        Me.PerDayTextBox.Name = "PerDayTextBox"
        Me.PerDayTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PerDayTextBox.Size = New System.Drawing.Size(121, 23)
        Me.PerDayTextBox.TabIndex = 24
        Me.PerDayTextBox.Text = "Platform_1 Opex"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 437)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(96, 15)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Payment per day"
        '
        'RatesDgv
        '
        Me.RatesDgv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RatesDgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.RatesDgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FlowRateNameColumn, Me.FluidTypeColumn, Me.PaymentRateColumn, Me.AppliesFromRateColum, Me.AppliesUpToColumn, Me.RemarksColumn})
        Me.RatesDgv.IsBuiltInContextMenuEnabled = False
        Me.RatesDgv.Location = New System.Drawing.Point(15, 224)
        Me.RatesDgv.Name = "RatesDgv"
        Me.RatesDgv.Size = New System.Drawing.Size(747, 189)
        Me.RatesDgv.TabIndex = 22
        '
        'FlowRateNameColumn
        '
        Me.FlowRateNameColumn.HeaderText = "Name"
        Me.FlowRateNameColumn.Name = "FlowRateNameColumn"
        '
        'FluidTypeColumn
        '
        Me.FluidTypeColumn.HeaderText = "Type of flow-rate"
        Me.FluidTypeColumn.Items.AddRange(New Object() {"OilRate", "WaterRate", "LiquidRate", "TotalGasRate", "ProdGasRate", "LiftGasRate"})
        Me.FluidTypeColumn.Name = "FluidTypeColumn"
        Me.FluidTypeColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FluidTypeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'PaymentRateColumn
        '
        Me.PaymentRateColumn.HeaderText = "Payment per stb or kscf"
        Me.PaymentRateColumn.Name = "PaymentRateColumn"
        '
        'AppliesFromRateColum
        '
        Me.AppliesFromRateColum.HeaderText = "Applies from rate (stb or kscf per day)"
        Me.AppliesFromRateColum.Name = "AppliesFromRateColum"
        '
        'AppliesUpToColumn
        '
        Me.AppliesUpToColumn.HeaderText = "Applies up to rate (stb or kscf per day)"
        Me.AppliesUpToColumn.Name = "AppliesUpToColumn"
        '
        'RemarksColumn
        '
        Me.RemarksColumn.HeaderText = "Remarks"
        Me.RemarksColumn.Name = "RemarksColumn"
        Me.RemarksColumn.Width = 200
        '
        'BasicDataGroupBox
        '
        Me.BasicDataGroupBox.AutoSize = True
        Me.BasicDataGroupBox.Controls.Add(Me.CashFlowComboBox)
        Me.BasicDataGroupBox.Controls.Add(Me.Label7)
        Me.BasicDataGroupBox.Controls.Add(Me.currencyComboBox)
        Me.BasicDataGroupBox.Controls.Add(Me.Label6)
        Me.BasicDataGroupBox.Controls.Add(Me.Label3)
        Me.BasicDataGroupBox.Controls.Add(Me.EndDateTimePicker)
        Me.BasicDataGroupBox.Controls.Add(Me.StartDateTimePicker)
        Me.BasicDataGroupBox.Controls.Add(Me.Label5)
        Me.BasicDataGroupBox.Controls.Add(Me.Label1)
        Me.BasicDataGroupBox.Controls.Add(Me.Label2)
        Me.BasicDataGroupBox.Controls.Add(Me.wellOrNodeName)
        Me.BasicDataGroupBox.Controls.Add(Me.NameOfPaymentBox)
        Me.BasicDataGroupBox.Location = New System.Drawing.Point(3, 3)
        Me.BasicDataGroupBox.Name = "BasicDataGroupBox"
        Me.BasicDataGroupBox.Size = New System.Drawing.Size(508, 215)
        Me.BasicDataGroupBox.TabIndex = 21
        Me.BasicDataGroupBox.TabStop = False
        Me.BasicDataGroupBox.Text = "Basic Data"
        '
        'CashFlowComboBox
        '
        Me.CashFlowComboBox.FormattingEnabled = True
        Me.CashFlowComboBox.Location = New System.Drawing.Point(168, 166)
        Me.CashFlowComboBox.Name = "CashFlowComboBox"
        Me.CashFlowComboBox.Size = New System.Drawing.Size(130, 23)
        Me.CashFlowComboBox.TabIndex = 16
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 161)
        Me.Label7.MaximumSize = New System.Drawing.Size(150, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(143, 30)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Part of CashFlow (type of payment)"
        '
        'currencyComboBox
        '
        Me.currencyComboBox.FormattingEnabled = True
        Me.currencyComboBox.Location = New System.Drawing.Point(168, 136)
        Me.currencyComboBox.Name = "currencyComboBox"
        Me.currencyComboBox.Size = New System.Drawing.Size(130, 23)
        Me.currencyComboBox.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 139)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(55, 15)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Currency"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 110)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(137, 15)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Date of end of payments"
        '
        'EndDateTimePicker
        '
        Me.EndDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.EndDateTimePicker.Location = New System.Drawing.Point(168, 110)
        Me.EndDateTimePicker.Name = "EndDateTimePicker"
        Me.EndDateTimePicker.ShowCheckBox = True
        Me.EndDateTimePicker.Size = New System.Drawing.Size(130, 23)
        Me.EndDateTimePicker.TabIndex = 11
        Me.EndDateTimePicker.Value = New Date(2030, 1, 1, 0, 0, 0, 0)
        '
        'StartDateTimePicker
        '
        Me.StartDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.StartDateTimePicker.Location = New System.Drawing.Point(168, 84)
        Me.StartDateTimePicker.Name = "StartDateTimePicker"
        Me.StartDateTimePicker.ShowCheckBox = True
        Me.StartDateTimePicker.Size = New System.Drawing.Size(130, 23)
        Me.StartDateTimePicker.TabIndex = 10
        Me.StartDateTimePicker.Value = New Date(2010, 1, 1, 0, 0, 0, 0)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(103, 15)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Name of Payment"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(140, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Date of start of payments"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 50)
        Me.Label2.MaximumSize = New System.Drawing.Size(150, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(135, 30)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Well or node associated with payment"
        '
        'wellOrNodeName
        '
        Me.wellOrNodeName.DisplayMember = "Name"
        Me.wellOrNodeName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.wellOrNodeName.Location = New System.Drawing.Point(169, 47)
        Me.wellOrNodeName.Name = "wellOrNodeName"
        Me.wellOrNodeName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wellOrNodeName.Size = New System.Drawing.Size(223, 23)
        Me.wellOrNodeName.Sorted = True
        Me.wellOrNodeName.TabIndex = 9
        '
        'NameOfPaymentBox
        '
        Me.NameOfPaymentBox.AcceptsReturn = True
        Me.NameOfPaymentBox.Location = New System.Drawing.Point(169, 19)
        Me.NameOfPaymentBox.MaxLength = 0
        Me.NameOfPaymentBox.Name = "NameOfPaymentBox"
        Me.NameOfPaymentBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NameOfPaymentBox.Size = New System.Drawing.Size(223, 23)
        Me.NameOfPaymentBox.TabIndex = 3
        Me.NameOfPaymentBox.Text = "Platform_1 Opex"
        '
        'EditRecurrentPaymentForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(804, 574)
        Me.Controls.Add(Me.Panel1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MaximizeBox = False
        Me.Name = "EditRecurrentPaymentForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Edit Recurrent Payment"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.RatesDgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BasicDataGroupBox.ResumeLayout(False)
        Me.BasicDataGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents BasicDataGroupBox As Windows.Forms.GroupBox
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents wellOrNodeName As Windows.Forms.ComboBox
    Friend WithEvents NameOfPaymentBox As Windows.Forms.TextBox
    Friend WithEvents StartDateTimePicker As Windows.Forms.DateTimePicker
    Friend WithEvents EndDateTimePicker As Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents RatesDgv As EvvezoDataGridView
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents PerDayTextBox As Windows.Forms.TextBox
    Friend WithEvents currencyComboBox As Windows.Forms.ComboBox
    Friend WithEvents Label6 As Windows.Forms.Label
    Friend WithEvents FlowRateNameColumn As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FluidTypeColumn As Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents PaymentRateColumn As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AppliesFromRateColum As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AppliesUpToColumn As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RemarksColumn As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CashFlowComboBox As Windows.Forms.ComboBox
    Friend WithEvents Label7 As Windows.Forms.Label
End Class
