<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoadWellTestFromExcelForm
    Inherits FutureBaseModalForm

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
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        OK_Button = New System.Windows.Forms.Button()
        Cancel_Button = New System.Windows.Forms.Button()
        Label4 = New System.Windows.Forms.Label()
        treatmentFrame = New System.Windows.Forms.GroupBox()
        optionDeleteWell = New System.Windows.Forms.RadioButton()
        OptionDeleteAll = New System.Windows.Forms.RadioButton()
        Label1 = New System.Windows.Forms.Label()
        Label3 = New System.Windows.Forms.Label()
        HeadersDataGridView = New System.Windows.Forms.DataGridView()
        Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        ExcelRangeTextBox = New System.Windows.Forms.TextBox()
        SelectRangeButton = New System.Windows.Forms.Button()
        SourceExcelFileGroupBox = New System.Windows.Forms.GroupBox()
        ExcelBrowseControl = New EvvezoDropdownBrowseMRU()
        Label5 = New System.Windows.Forms.Label()
        sourceUnitsFrame = New System.Windows.Forms.GroupBox()
        OptionMetricUnits = New System.Windows.Forms.RadioButton()
        OptionFieldUnits = New System.Windows.Forms.RadioButton()
        SaveToSpectreGroupBox = New System.Windows.Forms.GroupBox()
        HistoricalSpectreBrowseControl = New EvvezoDropdownBrowseMRU()
        WelltestBrowseControl = New EvvezoDropdownBrowseMRU()
        DatabaseBrowseControl = New EvvezoDropdownBrowseMRU()
        Label2 = New System.Windows.Forms.Label()
        DatabaseLabel = New System.Windows.Forms.Label()
        Label7 = New System.Windows.Forms.Label()
        RunNameLabel = New System.Windows.Forms.Label()
        ProfilesFormatGroupBox = New System.Windows.Forms.GroupBox()
        CompressedOption = New System.Windows.Forms.RadioButton()
        UncompressedOption = New System.Windows.Forms.RadioButton()
        StatusStrip1 = New System.Windows.Forms.StatusStrip()
        LoadWellTestStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        TableLayoutPanel1.SuspendLayout()
        Me.treatmentFrame.SuspendLayout()
        CType(HeadersDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        SourceExcelFileGroupBox.SuspendLayout()
        Me.sourceUnitsFrame.SuspendLayout()
        SaveToSpectreGroupBox.SuspendLayout()
        Me.ProfilesFormatGroupBox.SuspendLayout()
        StatusStrip1.SuspendLayout()
        SuspendLayout()
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        TableLayoutPanel1.AutoSize = True
        TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F))
        TableLayoutPanel1.Controls.Add(OK_Button, 0, 0)
        TableLayoutPanel1.Controls.Add(Cancel_Button, 1, 0)
        TableLayoutPanel1.Location = New System.Drawing.Point(218, 624)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 1
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F))
        TableLayoutPanel1.Size = New System.Drawing.Size(162, 29)
        TableLayoutPanel1.TabIndex = 6
        ' 
        ' OK_Button
        ' 
        OK_Button.Location = New System.Drawing.Point(3, 3)
        OK_Button.Name = "OK_Button"
        OK_Button.Size = New System.Drawing.Size(75, 23)
        OK_Button.TabIndex = 0
        OK_Button.Text = "OK"
        OK_Button.UseVisualStyleBackColor = True
        ' 
        ' Cancel_Button
        ' 
        Cancel_Button.Location = New System.Drawing.Point(84, 3)
        Cancel_Button.Name = "Cancel_Button"
        Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Cancel_Button.TabIndex = 1
        Cancel_Button.Text = "Cancel"
        Cancel_Button.UseVisualStyleBackColor = True
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New System.Drawing.Point(6, 138)
        Label4.Name = "Label4"
        Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label4.Size = New System.Drawing.Size(102, 30)
        Label4.TabIndex = 5
        Label4.Text = "Excel Range" & vbCrLf & "(without Headers)"
        ' 
        ' treatmentFrame
        ' 
        Me.treatmentFrame.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.treatmentFrame.Controls.Add(Me.optionDeleteWell)
        Me.treatmentFrame.Controls.Add(Me.OptionDeleteAll)
        Me.treatmentFrame.Location = New System.Drawing.Point(12, 470)
        Me.treatmentFrame.Name = "treatmentFrame"
        Me.treatmentFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.treatmentFrame.Size = New System.Drawing.Size(573, 67)
        Me.treatmentFrame.TabIndex = 4
        Me.treatmentFrame.TabStop = False
        Me.treatmentFrame.Text = "Treatment of existing data in the WellTest Spectre"
        ' 
        ' optionDeleteWell
        ' 
        Me.optionDeleteWell.AutoSize = True
        Me.optionDeleteWell.Checked = True
        Me.optionDeleteWell.Location = New System.Drawing.Point(16, 40)
        Me.optionDeleteWell.Name = "optionDeleteWell"
        Me.optionDeleteWell.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optionDeleteWell.Size = New System.Drawing.Size(151, 19)
        Me.optionDeleteWell.TabIndex = 1
        Me.optionDeleteWell.TabStop = True
        Me.optionDeleteWell.Text = "Delete all for these wells"
        ' 
        ' OptionDeleteAll
        ' 
        Me.OptionDeleteAll.AutoSize = True
        Me.OptionDeleteAll.Location = New System.Drawing.Point(16, 16)
        Me.OptionDeleteAll.Name = "OptionDeleteAll"
        Me.OptionDeleteAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionDeleteAll.Size = New System.Drawing.Size(73, 19)
        Me.OptionDeleteAll.TabIndex = 0
        Me.OptionDeleteAll.Text = "Delete all"
        ' 
        ' Label1
        ' 
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(574, 36)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "This option loads well-test or reservoir pressure data into a FUTURES format data" &
    "base, with cumulatives at each date taken from the specified historical data."
        ' 
        ' Label3
        ' 
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(97, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Workbook Name"
        ' 
        ' HeadersDataGridView
        ' 
        HeadersDataGridView.AllowUserToAddRows = False
        HeadersDataGridView.AllowUserToDeleteRows = False
        HeadersDataGridView.AllowUserToResizeColumns = False
        HeadersDataGridView.AllowUserToResizeRows = False
        Me.HeadersDataGridView.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        HeadersDataGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        HeadersDataGridView.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        HeadersDataGridView.ColumnHeadersHeight = 61
        HeadersDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        HeadersDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Column1, Column2, Column3, Column4, Column5, Column6, Column7, Column8, Column9})
        HeadersDataGridView.Enabled = False
        HeadersDataGridView.Location = New System.Drawing.Point(15, 34)
        HeadersDataGridView.Name = "HeadersDataGridView"
        HeadersDataGridView.RowHeadersVisible = False
        HeadersDataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        HeadersDataGridView.ScrollBars = System.Windows.Forms.ScrollBars.None
        HeadersDataGridView.Size = New System.Drawing.Size(544, 64)
        HeadersDataGridView.TabIndex = 1
        ' 
        ' Column1
        ' 
        Column1.HeaderText = "Well or Reservoir Name"
        Column1.Name = "Column1"
        ' 
        ' Column2
        ' 
        Column2.HeaderText = "Date of Test"
        Column2.Name = "Column2"
        ' 
        ' Column3
        ' 
        Column3.HeaderText = "Oil Rate"
        Column3.Name = "Column3"
        ' 
        ' Column4
        ' 
        Column4.HeaderText = "Water Rate"
        Column4.Name = "Column4"
        ' 
        ' Column5
        ' 
        Column5.HeaderText = "Total Gas Rate"
        Column5.Name = "Column5"
        ' 
        ' Column6
        ' 
        Column6.HeaderText = "Lift Gas Rate"
        Column6.Name = "Column6"
        ' 
        ' Column7
        ' 
        Column7.HeaderText = "FBHP or Reservoir Pressure"
        Column7.Name = "Column7"
        ' 
        ' Column8
        ' 
        Column8.HeaderText = "FTHP or P/Z"
        Column8.Name = "Column8"
        ' 
        ' Column9
        ' 
        Column9.HeaderText = "Choke Size"
        Column9.Name = "Column9"
        ' 
        ' ExcelRangeTextBox
        ' 
        Me.ExcelRangeTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.ExcelRangeTextBox.Location = New System.Drawing.Point(111, 135)
        Me.ExcelRangeTextBox.Name = "ExcelRangeTextBox"
        Me.ExcelRangeTextBox.Size = New System.Drawing.Size(308, 23)
        Me.ExcelRangeTextBox.TabIndex = 6
        ' 
        ' SelectRangeButton
        ' 
        Me.SelectRangeButton.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.SelectRangeButton.Location = New System.Drawing.Point(428, 135)
        Me.SelectRangeButton.Name = "SelectRangeButton"
        Me.SelectRangeButton.Size = New System.Drawing.Size(75, 24)
        Me.SelectRangeButton.TabIndex = 7
        Me.SelectRangeButton.Text = "Range..."
        Me.SelectRangeButton.UseVisualStyleBackColor = True
        ' 
        ' SourceExcelFileGroupBox
        ' 
        Me.SourceExcelFileGroupBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.SourceExcelFileGroupBox.Controls.Add(Me.ExcelBrowseControl)
        Me.SourceExcelFileGroupBox.Controls.Add(Me.Label5)
        Me.SourceExcelFileGroupBox.Controls.Add(Me.SelectRangeButton)
        Me.SourceExcelFileGroupBox.Controls.Add(HeadersDataGridView)
        Me.SourceExcelFileGroupBox.Controls.Add(Me.ExcelRangeTextBox)
        Me.SourceExcelFileGroupBox.Controls.Add(Me.Label3)
        Me.SourceExcelFileGroupBox.Controls.Add(Label4)
        Me.SourceExcelFileGroupBox.Location = New System.Drawing.Point(12, 57)
        Me.SourceExcelFileGroupBox.Name = "SourceExcelFileGroupBox"
        Me.SourceExcelFileGroupBox.Size = New System.Drawing.Size(573, 177)
        Me.SourceExcelFileGroupBox.TabIndex = 1
        Me.SourceExcelFileGroupBox.TabStop = False
        Me.SourceExcelFileGroupBox.Text = "Excel File to Load"
        ' 
        ' ExcelBrowseControl
        ' 
        Me.ExcelBrowseControl.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.ExcelBrowseControl.FileDialogTitle = "Open"
        Me.ExcelBrowseControl.Location = New System.Drawing.Point(111, 104)
        Me.ExcelBrowseControl.Name = "ExcelBrowseControl"
        Me.ExcelBrowseControl.Size = New System.Drawing.Size(392, 25)
        Me.ExcelBrowseControl.TabIndex = 8
        ' 
        ' Label5
        ' 
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Italic)
        Me.Label5.Location = New System.Drawing.Point(6, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(303, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Data columns should be arranged in the following order:"
        ' 
        ' sourceUnitsFrame
        ' 
        Me.sourceUnitsFrame.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.sourceUnitsFrame.Controls.Add(Me.OptionMetricUnits)
        Me.sourceUnitsFrame.Controls.Add(Me.OptionFieldUnits)
        Me.sourceUnitsFrame.Location = New System.Drawing.Point(15, 240)
        Me.sourceUnitsFrame.Name = "sourceUnitsFrame"
        Me.sourceUnitsFrame.Size = New System.Drawing.Size(571, 73)
        Me.sourceUnitsFrame.TabIndex = 2
        Me.sourceUnitsFrame.TabStop = False
        Me.sourceUnitsFrame.Text = "Units in Data Source"
        ' 
        ' OptionMetricUnits
        ' 
        Me.OptionMetricUnits.AutoSize = True
        Me.OptionMetricUnits.Location = New System.Drawing.Point(6, 42)
        Me.OptionMetricUnits.Name = "OptionMetricUnits"
        Me.OptionMetricUnits.Size = New System.Drawing.Size(214, 19)
        Me.OptionMetricUnits.TabIndex = 1
        Me.OptionMetricUnits.TabStop = True
        Me.OptionMetricUnits.Text = "Metric - sm³(liquids), ksm³(gas), bar"
        Me.OptionMetricUnits.UseVisualStyleBackColor = True
        ' 
        ' OptionFieldUnits
        ' 
        Me.OptionFieldUnits.AutoSize = True
        Me.OptionFieldUnits.Checked = True
        Me.OptionFieldUnits.Location = New System.Drawing.Point(6, 19)
        Me.OptionFieldUnits.Name = "OptionFieldUnits"
        Me.OptionFieldUnits.Size = New System.Drawing.Size(344, 19)
        Me.OptionFieldUnits.TabIndex = 0
        Me.OptionFieldUnits.TabStop = True
        Me.OptionFieldUnits.Text = "Field - stb/day (liquid), kscf/day (gas), psia, 1/64inch (choke)" & vbCrLf
        Me.OptionFieldUnits.UseVisualStyleBackColor = True
        ' 
        ' SaveToSpectreGroupBox
        ' 
        Me.SaveToSpectreGroupBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.SaveToSpectreGroupBox.Controls.Add(Me.HistoricalSpectreBrowseControl)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.WelltestBrowseControl)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.DatabaseBrowseControl)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.Label2)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.DatabaseLabel)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.Label7)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.RunNameLabel)
        Me.SaveToSpectreGroupBox.Location = New System.Drawing.Point(12, 319)
        Me.SaveToSpectreGroupBox.Name = "SaveToSpectreGroupBox"
        Me.SaveToSpectreGroupBox.Size = New System.Drawing.Size(573, 145)
        Me.SaveToSpectreGroupBox.TabIndex = 3
        Me.SaveToSpectreGroupBox.TabStop = False
        Me.SaveToSpectreGroupBox.Text = "Store Data In"
        ' 
        ' HistoricalSpectreBrowseControl
        ' 
        Me.HistoricalSpectreBrowseControl.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.HistoricalSpectreBrowseControl.FileDialogTitle = "Open"
        Me.HistoricalSpectreBrowseControl.Location = New System.Drawing.Point(113, 95)
        Me.HistoricalSpectreBrowseControl.Name = "HistoricalSpectreBrowseControl"
        Me.HistoricalSpectreBrowseControl.Size = New System.Drawing.Size(392, 25)
        Me.HistoricalSpectreBrowseControl.TabIndex = 12
        ' 
        ' WelltestBrowseControl
        ' 
        Me.WelltestBrowseControl.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.WelltestBrowseControl.FileDialogTitle = "Open"
        Me.WelltestBrowseControl.Location = New System.Drawing.Point(112, 53)
        Me.WelltestBrowseControl.Name = "WelltestBrowseControl"
        Me.WelltestBrowseControl.Size = New System.Drawing.Size(392, 25)
        Me.WelltestBrowseControl.TabIndex = 11
        ' 
        ' DatabaseBrowseControl
        ' 
        Me.DatabaseBrowseControl.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.DatabaseBrowseControl.FileDialogTitle = "Open"
        Me.DatabaseBrowseControl.Location = New System.Drawing.Point(112, 24)
        Me.DatabaseBrowseControl.Name = "DatabaseBrowseControl"
        Me.DatabaseBrowseControl.Size = New System.Drawing.Size(392, 25)
        Me.DatabaseBrowseControl.TabIndex = 10
        ' 
        ' Label2
        ' 
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Italic)
        Me.Label2.Location = New System.Drawing.Point(15, 123)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(366, 15)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "(specify Model or Historical Spectre for cumulatives at each test date)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        ' 
        ' DatabaseLabel
        ' 
        Me.DatabaseLabel.AutoSize = True
        Me.DatabaseLabel.Location = New System.Drawing.Point(44, 27)
        Me.DatabaseLabel.Name = "DatabaseLabel"
        Me.DatabaseLabel.Size = New System.Drawing.Size(55, 15)
        Me.DatabaseLabel.TabIndex = 0
        Me.DatabaseLabel.Text = "Database"
        ' 
        ' Label7
        ' 
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 98)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label7.Size = New System.Drawing.Size(84, 15)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Historical Data"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        ' 
        ' RunNameLabel
        ' 
        Me.RunNameLabel.AutoSize = True
        Me.RunNameLabel.Location = New System.Drawing.Point(8, 56)
        Me.RunNameLabel.Name = "RunNameLabel"
        Me.RunNameLabel.Size = New System.Drawing.Size(93, 15)
        Me.RunNameLabel.TabIndex = 3
        Me.RunNameLabel.Text = "WellTest Spectre"
        ' 
        ' ProfilesFormatGroupBox
        ' 
        Me.ProfilesFormatGroupBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.ProfilesFormatGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ProfilesFormatGroupBox.Controls.Add(Me.CompressedOption)
        Me.ProfilesFormatGroupBox.Controls.Add(Me.UncompressedOption)
        Me.ProfilesFormatGroupBox.Enabled = False
        Me.ProfilesFormatGroupBox.Location = New System.Drawing.Point(12, 540)
        Me.ProfilesFormatGroupBox.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.ProfilesFormatGroupBox.Name = "ProfilesFormatGroupBox"
        Me.ProfilesFormatGroupBox.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.ProfilesFormatGroupBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ProfilesFormatGroupBox.Size = New System.Drawing.Size(573, 72)
        Me.ProfilesFormatGroupBox.TabIndex = 5
        Me.ProfilesFormatGroupBox.TabStop = False
        Me.ProfilesFormatGroupBox.Text = "Format of Profiles written to database"
        ' 
        ' CompressedOption
        ' 
        Me.CompressedOption.AutoSize = True
        Me.CompressedOption.Location = New System.Drawing.Point(6, 16)
        Me.CompressedOption.Name = "CompressedOption"
        Me.CompressedOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CompressedOption.Size = New System.Drawing.Size(131, 19)
        Me.CompressedOption.TabIndex = 0
        Me.CompressedOption.Text = "Compressed (faster)"
        ' 
        ' UncompressedOption
        ' 
        Me.UncompressedOption.AutoSize = True
        Me.UncompressedOption.Checked = True
        Me.UncompressedOption.Location = New System.Drawing.Point(6, 39)
        Me.UncompressedOption.Name = "UncompressedOption"
        Me.UncompressedOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UncompressedOption.Size = New System.Drawing.Size(272, 19)
        Me.UncompressedOption.TabIndex = 1
        Me.UncompressedOption.TabStop = True
        Me.UncompressedOption.Text = "Uncompressed (easier for external SQL queries)"
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {LoadWellTestStatusLabel})
        StatusStrip1.Location = New System.Drawing.Point(10, 656)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Size = New System.Drawing.Size(579, 22)
        StatusStrip1.SizingGrip = False
        StatusStrip1.TabIndex = 7
        StatusStrip1.Text = "StatusStrip1"
        ' 
        ' LoadWellTestStatusLabel
        ' 
        LoadWellTestStatusLabel.Name = "LoadWellTestStatusLabel"
        LoadWellTestStatusLabel.Size = New System.Drawing.Size(0, 17)
        ' 
        ' LoadWellTestFromExcelForm
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(96F, 96F)
        ClientSize = New System.Drawing.Size(599, 688)
        Controls.Add(StatusStrip1)
        Controls.Add(Me.sourceUnitsFrame)
        Controls.Add(Me.SaveToSpectreGroupBox)
        Controls.Add(Me.ProfilesFormatGroupBox)
        Controls.Add(Me.SourceExcelFileGroupBox)
        Controls.Add(Me.treatmentFrame)
        Controls.Add(Me.Label1)
        Controls.Add(TableLayoutPanel1)
        MinimumSize = New System.Drawing.Size(615, 702)
        Name = "LoadWellTestFromExcelForm"
        Padding = New System.Windows.Forms.Padding(10)
        Text = "Load Well Test or Reservoir Pressure Data From Excel"
        TableLayoutPanel1.ResumeLayout(False)
        Me.treatmentFrame.ResumeLayout(False)
        Me.treatmentFrame.PerformLayout()
        CType(HeadersDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        SourceExcelFileGroupBox.ResumeLayout(False)
        SourceExcelFileGroupBox.PerformLayout()
        Me.sourceUnitsFrame.ResumeLayout(False)
        Me.sourceUnitsFrame.PerformLayout()
        SaveToSpectreGroupBox.ResumeLayout(False)
        SaveToSpectreGroupBox.PerformLayout()
        Me.ProfilesFormatGroupBox.ResumeLayout(False)
        Me.ProfilesFormatGroupBox.PerformLayout()
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents treatmentFrame As System.Windows.Forms.GroupBox
    Public WithEvents optionDeleteWell As System.Windows.Forms.RadioButton
    Public WithEvents OptionDeleteAll As System.Windows.Forms.RadioButton
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents HeadersDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ExcelRangeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SelectRangeButton As System.Windows.Forms.Button
    Friend WithEvents SourceExcelFileGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As Label
    Public WithEvents sourceUnitsFrame As GroupBox
    Public WithEvents OptionMetricUnits As RadioButton
    Public WithEvents OptionFieldUnits As RadioButton
    Friend WithEvents SaveToSpectreGroupBox As GroupBox
    Friend WithEvents DatabaseLabel As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents RunNameLabel As Label
    Public WithEvents ProfilesFormatGroupBox As GroupBox
    Public WithEvents CompressedOption As RadioButton
    Public WithEvents UncompressedOption As RadioButton
    Friend WithEvents Label2 As Label
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents LoadWellTestStatusLabel As ToolStripStatusLabel
    Friend WithEvents ExcelBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents WelltestBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents DatabaseBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents HistoricalSpectreBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewTextBoxColumn
End Class
