<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EditSpreadsheetCalculationForm
    Inherits EditRunEntityForm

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
        components = New ComponentModel.Container()
        TabControl1 = New TabControl()
        TabPage1 = New TabPage()
        SaveToFileCheckBox = New CheckBox()
        DateOrientationGroupBox = New GroupBox()
        DatesInA_ColumnRadioButton = New RadioButton()
        DatesInA_RowRadioBox = New RadioButton()
        SuccessiveGroupBox = New GroupBox()
        SuccessiveRowsRadioButton = New RadioButton()
        OriginalCellsRadioButton = New RadioButton()
        DateInputGroupBox = New GroupBox()
        DatesRangeBrowseButton = New Button()
        SpreadsheetDatesTextBox = New TextBox()
        UcDateIntervalStep1 = New ucDateIntervalStep()
        EveryReportStepOption = New RadioButton()
        SpecifyDatesOption = New RadioButton()
        DatesFromSpreadsheetOption = New RadioButton()
        DbSpreadsheetTextBox = New TextBox()
        ExcelBrowseButton = New Button()
        Label1 = New Label()
        CalculationNameTextBox = New TextBox()
        DescriptionTextBox = New TextBox()
        Label2 = New Label()
        Label3 = New Label()
        TabPage2 = New TabPage()
        SdgvWriteInput = New EvvezoDataGridView()
        NameOfInput = New DataGridViewTextBoxColumn()
        RangeOfInput = New DataGridViewTextBoxBrowseColumn()
        TypeOfInput = New DataGridViewComboBoxColumn()
        Entity = New DataGridViewComboBoxColumn()
        Value = New DataGridViewTextBoxColumn()
        Remarks = New DataGridViewTextBoxColumn()
        ContextMenuStrip1 = New ContextMenuStrip(components)
        ToolStripSeparator1 = New ToolStripSeparator()
        AddItemToolStripMenuItem = New ToolStripMenuItem()
        DeleteItemsToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator3 = New ToolStripSeparator()
        TabPage3 = New TabPage()
        SdgvReadOutput = New EvvezoDataGridView()
        NameOfOutput = New DataGridViewTextBoxColumn()
        RangeOfOutput = New DataGridViewTextBoxBrowseColumn()
        TypeOfOutput = New DataGridViewComboBoxColumn()
        RemarksForOutput = New DataGridViewTextBoxColumn()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        DateOrientationGroupBox.SuspendLayout()
        SuccessiveGroupBox.SuspendLayout()
        DateInputGroupBox.SuspendLayout()
        TabPage2.SuspendLayout()
        CType(SdgvWriteInput, ComponentModel.ISupportInitialize).BeginInit()
        ContextMenuStrip1.SuspendLayout()
        TabPage3.SuspendLayout()
        CType(SdgvReadOutput, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' TabControl1
        ' 
        TabControl1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Controls.Add(TabPage3)
        TabControl1.Location = New Point(3, 8)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(893, 486)
        TabControl1.TabIndex = 25
        ' 
        ' TabPage1
        ' 
        TabPage1.AutoScroll = True
        TabPage1.Controls.Add(SaveToFileCheckBox)
        TabPage1.Controls.Add(DateOrientationGroupBox)
        TabPage1.Controls.Add(SuccessiveGroupBox)
        TabPage1.Controls.Add(DateInputGroupBox)
        TabPage1.Controls.Add(DbSpreadsheetTextBox)
        TabPage1.Controls.Add(ExcelBrowseButton)
        TabPage1.Controls.Add(Label1)
        TabPage1.Controls.Add(CalculationNameTextBox)
        TabPage1.Controls.Add(DescriptionTextBox)
        TabPage1.Controls.Add(Label2)
        TabPage1.Controls.Add(Label3)
        TabPage1.Location = New Point(4, 24)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(3)
        TabPage1.Size = New Size(885, 458)
        TabPage1.TabIndex = 0
        TabPage1.Text = "General"
        TabPage1.UseVisualStyleBackColor = True
        ' 
        ' SaveToFileCheckBox
        ' 
        SaveToFileCheckBox.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        SaveToFileCheckBox.AutoSize = True
        SaveToFileCheckBox.Location = New Point(542, 182)
        SaveToFileCheckBox.Name = "SaveToFileCheckBox"
        SaveToFileCheckBox.Size = New Size(325, 19)
        SaveToFileCheckBox.TabIndex = 59
        SaveToFileCheckBox.Text = "Save filled-in spreadsheet after calculations (in Database)"
        SaveToFileCheckBox.UseVisualStyleBackColor = True
        ' 
        ' DateOrientationGroupBox
        ' 
        DateOrientationGroupBox.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        DateOrientationGroupBox.Controls.Add(DatesInA_ColumnRadioButton)
        DateOrientationGroupBox.Controls.Add(DatesInA_RowRadioBox)
        DateOrientationGroupBox.Location = New Point(578, 331)
        DateOrientationGroupBox.Name = "DateOrientationGroupBox"
        DateOrientationGroupBox.Size = New Size(289, 123)
        DateOrientationGroupBox.TabIndex = 58
        DateOrientationGroupBox.TabStop = False
        DateOrientationGroupBox.Text = "Orientation of Spreadsheet"
        ' 
        ' DatesInA_ColumnRadioButton
        ' 
        DatesInA_ColumnRadioButton.Location = New Point(15, 61)
        DatesInA_ColumnRadioButton.Name = "DatesInA_ColumnRadioButton"
        DatesInA_ColumnRadioButton.Size = New Size(254, 47)
        DatesInA_ColumnRadioButton.TabIndex = 1
        DatesInA_ColumnRadioButton.Text = "Dates in a Column (Profiles have Oil, Gas, Water etc in successive columns)"
        DatesInA_ColumnRadioButton.UseVisualStyleBackColor = True
        ' 
        ' DatesInA_RowRadioBox
        ' 
        DatesInA_RowRadioBox.Checked = True
        DatesInA_RowRadioBox.Location = New Point(15, 19)
        DatesInA_RowRadioBox.Name = "DatesInA_RowRadioBox"
        DatesInA_RowRadioBox.Size = New Size(254, 47)
        DatesInA_RowRadioBox.TabIndex = 0
        DatesInA_RowRadioBox.TabStop = True
        DatesInA_RowRadioBox.Text = "Dates in a Row (Profiles have Oil, Gas, Water etc in successive rows)"
        DatesInA_RowRadioBox.UseVisualStyleBackColor = True
        ' 
        ' SuccessiveGroupBox
        ' 
        SuccessiveGroupBox.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        SuccessiveGroupBox.Controls.Add(SuccessiveRowsRadioButton)
        SuccessiveGroupBox.Controls.Add(OriginalCellsRadioButton)
        SuccessiveGroupBox.Location = New Point(578, 215)
        SuccessiveGroupBox.Name = "SuccessiveGroupBox"
        SuccessiveGroupBox.Size = New Size(289, 110)
        SuccessiveGroupBox.TabIndex = 57
        SuccessiveGroupBox.TabStop = False
        SuccessiveGroupBox.Text = "At Each Successive Date of Write/Read"
        ' 
        ' SuccessiveRowsRadioButton
        ' 
        SuccessiveRowsRadioButton.Location = New Point(15, 65)
        SuccessiveRowsRadioButton.Name = "SuccessiveRowsRadioButton"
        SuccessiveRowsRadioButton.Size = New Size(268, 31)
        SuccessiveRowsRadioButton.TabIndex = 1
        SuccessiveRowsRadioButton.Text = "Use Successive Rows/Columns For Write/Read"
        SuccessiveRowsRadioButton.UseVisualStyleBackColor = True
        ' 
        ' OriginalCellsRadioButton
        ' 
        OriginalCellsRadioButton.Checked = True
        OriginalCellsRadioButton.Location = New Point(15, 29)
        OriginalCellsRadioButton.Name = "OriginalCellsRadioButton"
        OriginalCellsRadioButton.Size = New Size(245, 28)
        OriginalCellsRadioButton.TabIndex = 0
        OriginalCellsRadioButton.TabStop = True
        OriginalCellsRadioButton.Text = "Use Original Cells For Write/Read"
        OriginalCellsRadioButton.UseVisualStyleBackColor = True
        ' 
        ' DateInputGroupBox
        ' 
        DateInputGroupBox.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        DateInputGroupBox.Controls.Add(DatesRangeBrowseButton)
        DateInputGroupBox.Controls.Add(SpreadsheetDatesTextBox)
        DateInputGroupBox.Controls.Add(UcDateIntervalStep1)
        DateInputGroupBox.Controls.Add(EveryReportStepOption)
        DateInputGroupBox.Controls.Add(SpecifyDatesOption)
        DateInputGroupBox.Controls.Add(DatesFromSpreadsheetOption)
        DateInputGroupBox.Location = New Point(9, 207)
        DateInputGroupBox.Name = "DateInputGroupBox"
        DateInputGroupBox.Size = New Size(563, 247)
        DateInputGroupBox.TabIndex = 56
        DateInputGroupBox.TabStop = False
        DateInputGroupBox.Text = "Dates for Excel Write/Read"
        ' 
        ' DatesRangeBrowseButton
        ' 
        DatesRangeBrowseButton.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        DatesRangeBrowseButton.Location = New Point(477, 55)
        DatesRangeBrowseButton.Name = "DatesRangeBrowseButton"
        DatesRangeBrowseButton.Size = New Size(75, 23)
        DatesRangeBrowseButton.TabIndex = 47
        DatesRangeBrowseButton.Text = "Browse..."
        DatesRangeBrowseButton.UseVisualStyleBackColor = True
        ' 
        ' SpreadsheetDatesTextBox
        ' 
        SpreadsheetDatesTextBox.Location = New Point(226, 57)
        SpreadsheetDatesTextBox.Name = "SpreadsheetDatesTextBox"
        SpreadsheetDatesTextBox.Size = New Size(245, 23)
        SpreadsheetDatesTextBox.TabIndex = 46
        ' 
        ' UcDateIntervalStep1
        ' 
        UcDateIntervalStep1.BorderStyle = BorderStyle.FixedSingle
        UcDateIntervalStep1.Location = New Point(115, 93)
        UcDateIntervalStep1.Name = "UcDateIntervalStep1"
        UcDateIntervalStep1.Size = New Size(437, 146)
        UcDateIntervalStep1.TabIndex = 45
        ' 
        ' EveryReportStepOption
        ' 
        EveryReportStepOption.Checked = True
        EveryReportStepOption.Location = New Point(13, 21)
        EveryReportStepOption.Name = "EveryReportStepOption"
        EveryReportStepOption.Size = New Size(220, 27)
        EveryReportStepOption.TabIndex = 3
        EveryReportStepOption.TabStop = True
        EveryReportStepOption.Text = "Every FUTURES Calculation Step"
        EveryReportStepOption.UseVisualStyleBackColor = True
        ' 
        ' SpecifyDatesOption
        ' 
        SpecifyDatesOption.Enabled = False
        SpecifyDatesOption.Location = New Point(13, 93)
        SpecifyDatesOption.Name = "SpecifyDatesOption"
        SpecifyDatesOption.Size = New Size(96, 25)
        SpecifyDatesOption.TabIndex = 2
        SpecifyDatesOption.Text = "Specify dates"
        SpecifyDatesOption.UseVisualStyleBackColor = True
        ' 
        ' DatesFromSpreadsheetOption
        ' 
        DatesFromSpreadsheetOption.Location = New Point(13, 54)
        DatesFromSpreadsheetOption.Name = "DatesFromSpreadsheetOption"
        DatesFromSpreadsheetOption.Size = New Size(265, 25)
        DatesFromSpreadsheetOption.TabIndex = 0
        DatesFromSpreadsheetOption.Text = "Use dates from Spreadsheet Range"
        DatesFromSpreadsheetOption.UseVisualStyleBackColor = True
        ' 
        ' DbSpreadsheetTextBox
        ' 
        DbSpreadsheetTextBox.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DbSpreadsheetTextBox.Location = New Point(106, 138)
        DbSpreadsheetTextBox.Name = "DbSpreadsheetTextBox"
        DbSpreadsheetTextBox.Size = New Size(654, 23)
        DbSpreadsheetTextBox.TabIndex = 10
        ' 
        ' ExcelBrowseButton
        ' 
        ExcelBrowseButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ExcelBrowseButton.Location = New Point(766, 136)
        ExcelBrowseButton.Name = "ExcelBrowseButton"
        ExcelBrowseButton.Size = New Size(75, 23)
        ExcelBrowseButton.TabIndex = 2
        ExcelBrowseButton.Text = "Browse..."
        ExcelBrowseButton.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Label1.Location = New Point(6, 124)
        Label1.Name = "Label1"
        Label1.Size = New Size(94, 77)
        Label1.TabIndex = 0
        Label1.Text = "Spreadsheet (previously loaded into FUTURES database)"
        ' 
        ' CalculationNameTextBox
        ' 
        CalculationNameTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        CalculationNameTextBox.Location = New Point(106, 5)
        CalculationNameTextBox.Name = "CalculationNameTextBox"
        CalculationNameTextBox.Size = New Size(735, 23)
        CalculationNameTextBox.TabIndex = 6
        ' 
        ' DescriptionTextBox
        ' 
        DescriptionTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DescriptionTextBox.Location = New Point(106, 31)
        DescriptionTextBox.Multiline = True
        DescriptionTextBox.Name = "DescriptionTextBox"
        DescriptionTextBox.Size = New Size(735, 80)
        DescriptionTextBox.TabIndex = 7
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(6, 8)
        Label2.Name = "Label2"
        Label2.Size = New Size(42, 15)
        Label2.TabIndex = 8
        Label2.Text = "Name:"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(5, 34)
        Label3.Name = "Label3"
        Label3.Size = New Size(70, 15)
        Label3.TabIndex = 9
        Label3.Text = "Description:"
        ' 
        ' TabPage2
        ' 
        TabPage2.AutoScroll = True
        TabPage2.Controls.Add(SdgvWriteInput)
        TabPage2.Location = New Point(4, 24)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New Padding(3)
        TabPage2.Size = New Size(885, 458)
        TabPage2.TabIndex = 1
        TabPage2.Text = "Write Data To Excel Cells"
        TabPage2.UseVisualStyleBackColor = True
        ' 
        ' SdgvWriteInput
        ' 
        SdgvWriteInput.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        SdgvWriteInput.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        SdgvWriteInput.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        SdgvWriteInput.Columns.AddRange(New DataGridViewColumn() {NameOfInput, RangeOfInput, TypeOfInput, Entity, Value, Remarks})
        SdgvWriteInput.ContextMenuStrip = ContextMenuStrip1
        SdgvWriteInput.IsBuiltInContextMenuEnabled = False
        SdgvWriteInput.Location = New Point(9, 6)
        SdgvWriteInput.Name = "SdgvWriteInput"
        SdgvWriteInput.Size = New Size(867, 437)
        SdgvWriteInput.TabIndex = 30
        ' 
        ' NameOfInput
        ' 
        NameOfInput.HeaderText = "Name"
        NameOfInput.Name = "NameOfInput"
        ' 
        ' RangeOfInput
        ' 
        RangeOfInput.BrowseButtonType = DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseExcelRange
        RangeOfInput.HeaderText = "Excel Range"
        RangeOfInput.Name = "RangeOfInput"
        RangeOfInput.Resizable = DataGridViewTriState.True
        RangeOfInput.SortMode = DataGridViewColumnSortMode.Automatic
        ' 
        ' TypeOfInput
        ' 
        TypeOfInput.HeaderText = "Type"
        TypeOfInput.Name = "TypeOfInput"
        ' 
        ' Entity
        ' 
        Entity.HeaderText = "Well, Node, Reservoir or Field"
        Entity.Name = "Entity"
        ' 
        ' Value
        ' 
        Value.HeaderText = "Value (for Constants)"
        Value.Name = "Value"
        ' 
        ' Remarks
        ' 
        Remarks.HeaderText = "Remarks"
        Remarks.Name = "Remarks"
        ' 
        ' ContextMenuStrip1
        ' 
        ContextMenuStrip1.Items.AddRange(New ToolStripItem() {ToolStripSeparator1, AddItemToolStripMenuItem, DeleteItemsToolStripMenuItem, ToolStripSeparator3})
        ContextMenuStrip1.Name = "ContextMenuStrip1"
        ContextMenuStrip1.Size = New Size(151, 60)
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(147, 6)
        ' 
        ' AddItemToolStripMenuItem
        ' 
        AddItemToolStripMenuItem.Name = "AddItemToolStripMenuItem"
        AddItemToolStripMenuItem.Size = New Size(150, 22)
        AddItemToolStripMenuItem.Text = "Add New Item"
        ' 
        ' DeleteItemsToolStripMenuItem
        ' 
        DeleteItemsToolStripMenuItem.Name = "DeleteItemsToolStripMenuItem"
        DeleteItemsToolStripMenuItem.Size = New Size(150, 22)
        DeleteItemsToolStripMenuItem.Text = "Delete Item(s)"
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(147, 6)
        ' 
        ' TabPage3
        ' 
        TabPage3.AutoScroll = True
        TabPage3.Controls.Add(SdgvReadOutput)
        TabPage3.Location = New Point(4, 24)
        TabPage3.Name = "TabPage3"
        TabPage3.Padding = New Padding(3)
        TabPage3.Size = New Size(885, 458)
        TabPage3.TabIndex = 2
        TabPage3.Text = "Read Data From Excel Cells"
        TabPage3.UseVisualStyleBackColor = True
        ' 
        ' SdgvReadOutput
        ' 
        SdgvReadOutput.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        SdgvReadOutput.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        SdgvReadOutput.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        SdgvReadOutput.Columns.AddRange(New DataGridViewColumn() {NameOfOutput, RangeOfOutput, TypeOfOutput, RemarksForOutput})
        SdgvReadOutput.ContextMenuStrip = ContextMenuStrip1
        SdgvReadOutput.IsBuiltInContextMenuEnabled = False
        SdgvReadOutput.Location = New Point(9, 11)
        SdgvReadOutput.Name = "SdgvReadOutput"
        SdgvReadOutput.Size = New Size(867, 437)
        SdgvReadOutput.TabIndex = 31
        ' 
        ' NameOfOutput
        ' 
        NameOfOutput.HeaderText = "Name"
        NameOfOutput.Name = "NameOfOutput"
        ' 
        ' RangeOfOutput
        ' 
        RangeOfOutput.BrowseButtonType = DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseExcelRange
        RangeOfOutput.HeaderText = "Excel Range"
        RangeOfOutput.Name = "RangeOfOutput"
        RangeOfOutput.Resizable = DataGridViewTriState.True
        RangeOfOutput.SortMode = DataGridViewColumnSortMode.Automatic
        ' 
        ' TypeOfOutput
        ' 
        TypeOfOutput.HeaderText = "Type"
        TypeOfOutput.Name = "TypeOfOutput"
        ' 
        ' RemarksForOutput
        ' 
        RemarksForOutput.HeaderText = "Remarks"
        RemarksForOutput.Name = "RemarksForOutput"
        ' 
        ' EditSpreadsheetCalculationForm
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        ClientSize = New Size(896, 554)
        Controls.Add(TabControl1)
        Location = New Point(0, 0)
        Name = "EditSpreadsheetCalculationForm"
        Controls.SetChildIndex(TabControl1, 0)
        TabControl1.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        TabPage1.PerformLayout()
        DateOrientationGroupBox.ResumeLayout(False)
        SuccessiveGroupBox.ResumeLayout(False)
        DateInputGroupBox.ResumeLayout(False)
        DateInputGroupBox.PerformLayout()
        TabPage2.ResumeLayout(False)
        CType(SdgvWriteInput, ComponentModel.ISupportInitialize).EndInit()
        ContextMenuStrip1.ResumeLayout(False)
        TabPage3.ResumeLayout(False)
        CType(SdgvReadOutput, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ExcelBrowseButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CalculationNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DescriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DbSpreadsheetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
	Friend WithEvents SuccessiveGroupBox As GroupBox
	Friend WithEvents SuccessiveRowsRadioButton As RadioButton
	Friend WithEvents OriginalCellsRadioButton As RadioButton
	Friend WithEvents DateInputGroupBox As GroupBox
	Friend WithEvents UcDateIntervalStep1 As ucDateIntervalStep
	Friend WithEvents EveryReportStepOption As RadioButton
	Friend WithEvents SpecifyDatesOption As RadioButton
	Friend WithEvents DatesFromSpreadsheetOption As RadioButton
	Friend WithEvents DateOrientationGroupBox As GroupBox
	Friend WithEvents DatesInA_RowRadioBox As RadioButton
	Friend WithEvents DatesInA_ColumnRadioButton As RadioButton
    Friend WithEvents SdgvWriteInput As EvvezoDataGridView
	Friend WithEvents InputName As DataGridViewTextBoxColumn
	Friend WithEvents NameOfInputColumn As DataGridViewTextBoxColumn
	Friend WithEvents RangeOfInputColumn As DataGridViewTextBoxColumn
	Friend WithEvents TypeOfInputColumn As DataGridViewComboBoxColumn
    Friend WithEvents SdgvReadOutput As EvvezoDataGridView
    Friend WithEvents SaveToFileCheckBox As CheckBox
    Friend WithEvents SpreadsheetDatesTextBox As TextBox
	Friend WithEvents NameOfInput As DataGridViewTextBoxColumn
    Friend WithEvents RangeOfInput As DataGridViewTextBoxBrowseColumn
    Friend WithEvents TypeOfInput As DataGridViewComboBoxColumn
    Friend WithEvents Entity As DataGridViewComboBoxColumn
    Friend WithEvents Value As DataGridViewTextBoxColumn
    Friend WithEvents Remarks As DataGridViewTextBoxColumn
	Friend WithEvents NameOfOutput As DataGridViewTextBoxColumn
	Friend WithEvents RangeOfOutput As DataGridViewTextBoxBrowseColumn
	Friend WithEvents TypeOfOutput As DataGridViewComboBoxColumn
    Friend WithEvents RemarksForOutput As DataGridViewTextBoxColumn
	Friend WithEvents DatesRangeBrowseButton As Button
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents AddItemToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteItemsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
End Class
