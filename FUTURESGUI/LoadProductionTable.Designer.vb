<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LoadProductionTable
    Inherits System.Windows.Forms.Form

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
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SaveToSpectreGroupBox = New System.Windows.Forms.GroupBox()
        Me.MergeTimestepsLabel = New System.Windows.Forms.Label()
        Me.MergeTimestepsTextBox = New System.Windows.Forms.TextBox()
        Me.HistoricalCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DescriptionTextBox = New System.Windows.Forms.TextBox()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.DatabaseLabel = New System.Windows.Forms.Label()
        Me.DatabaseTextBox = New System.Windows.Forms.TextBox()
        Me.RunNameLabel = New System.Windows.Forms.Label()
        Me.RunNameTextBox = New System.Windows.Forms.TextBox()
        Me.RunBrowseButton = New System.Windows.Forms.Button()
        Me.DatabaseBrowseButton = New System.Windows.Forms.Button()
        Me.treatmentFrame = New System.Windows.Forms.GroupBox()
        Me.optionDeleteSelected = New System.Windows.Forms.RadioButton()
        Me.OptionDeleteAll = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.ImportButton = New System.Windows.Forms.Button()
        Me.sourceUnitsFrame = New System.Windows.Forms.GroupBox()
        Me.OptionMetric = New System.Windows.Forms.RadioButton()
        Me.OptionField = New System.Windows.Forms.RadioButton()
        Me.TypeOfDataFrame = New System.Windows.Forms.GroupBox()
        Me.GasCumVsRateRadioButton = New System.Windows.Forms.RadioButton()
        Me.OilCumVsRateRadioButton = New System.Windows.Forms.RadioButton()
        Me.optionRate = New System.Windows.Forms.RadioButton()
        Me.optionTimePeriod = New System.Windows.Forms.RadioButton()
        Me.optionCumulatives = New System.Windows.Forms.RadioButton()
        Me.ProfilesFormatGroupBox = New System.Windows.Forms.GroupBox()
        Me.CompressedOption = New System.Windows.Forms.RadioButton()
        Me.UncompressedOption = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.StatusStrip1.SuspendLayout()
        Me.SaveToSpectreGroupBox.SuspendLayout()
        Me.treatmentFrame.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.sourceUnitsFrame.SuspendLayout()
        Me.TypeOfDataFrame.SuspendLayout()
        Me.ProfilesFormatGroupBox.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 554)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(587, 25)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 19)
        Me.ToolStripProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 20)
        Me.ToolStripStatusLabel1.Text = "Ready"
        '
        'SaveToSpectreGroupBox
        '
        Me.SaveToSpectreGroupBox.Controls.Add(Me.MergeTimestepsLabel)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.MergeTimestepsTextBox)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.HistoricalCheckBox)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.Label3)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.DescriptionTextBox)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.DescriptionLabel)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.DatabaseLabel)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.DatabaseTextBox)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.RunNameLabel)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.RunNameTextBox)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.RunBrowseButton)
        Me.SaveToSpectreGroupBox.Controls.Add(Me.DatabaseBrowseButton)
        Me.SaveToSpectreGroupBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SaveToSpectreGroupBox.Location = New System.Drawing.Point(0, 243)
        Me.SaveToSpectreGroupBox.MinimumSize = New System.Drawing.Size(315, 180)
        Me.SaveToSpectreGroupBox.Name = "SaveToSpectreGroupBox"
        Me.SaveToSpectreGroupBox.Size = New System.Drawing.Size(587, 180)
        Me.SaveToSpectreGroupBox.TabIndex = 0
        Me.SaveToSpectreGroupBox.TabStop = False
        Me.SaveToSpectreGroupBox.Text = "Store Data In"
        '
        'MergeTimestepsLabel
        '
        Me.MergeTimestepsLabel.AutoSize = True
        Me.MergeTimestepsLabel.Location = New System.Drawing.Point(6, 152)
        Me.MergeTimestepsLabel.Name = "MergeTimestepsLabel"
        Me.MergeTimestepsLabel.Size = New System.Drawing.Size(169, 15)
        Me.MergeTimestepsLabel.TabIndex = 11
        Me.MergeTimestepsLabel.Text = "Merge Timesteps Shorter Than"
        Me.MergeTimestepsLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MergeTimestepsTextBox
        '
        Me.MergeTimestepsTextBox.Location = New System.Drawing.Point(185, 149)
        Me.MergeTimestepsTextBox.Name = "MergeTimestepsTextBox"
        Me.MergeTimestepsTextBox.Size = New System.Drawing.Size(50, 23)
        Me.MergeTimestepsTextBox.TabIndex = 12
        Me.MergeTimestepsTextBox.Text = "0"
        '
        'HistoricalCheckBox
        '
        Me.HistoricalCheckBox.AutoSize = True
        Me.HistoricalCheckBox.Location = New System.Drawing.Point(6, 126)
        Me.HistoricalCheckBox.Name = "HistoricalCheckBox"
        Me.HistoricalCheckBox.Size = New System.Drawing.Size(186, 19)
        Me.HistoricalCheckBox.TabIndex = 8
        Me.HistoricalCheckBox.Text = "Data being loaded is Historical"
        Me.HistoricalCheckBox.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(241, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 15)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Days"
        '
        'DescriptionTextBox
        '
        Me.DescriptionTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionTextBox.Location = New System.Drawing.Point(125, 77)
        Me.DescriptionTextBox.MinimumSize = New System.Drawing.Size(0, 44)
        Me.DescriptionTextBox.Multiline = True
        Me.DescriptionTextBox.Name = "DescriptionTextBox"
        Me.DescriptionTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DescriptionTextBox.Size = New System.Drawing.Size(343, 44)
        Me.DescriptionTextBox.TabIndex = 7
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(12, 80)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(70, 30)
        Me.DescriptionLabel.TabIndex = 6
        Me.DescriptionLabel.Text = "Description " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(optional)"
        '
        'DatabaseLabel
        '
        Me.DatabaseLabel.AutoSize = True
        Me.DatabaseLabel.Location = New System.Drawing.Point(12, 24)
        Me.DatabaseLabel.Name = "DatabaseLabel"
        Me.DatabaseLabel.Size = New System.Drawing.Size(55, 15)
        Me.DatabaseLabel.TabIndex = 0
        Me.DatabaseLabel.Text = "Database"
        '
        'DatabaseTextBox
        '
        Me.DatabaseTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatabaseTextBox.Location = New System.Drawing.Point(125, 21)
        Me.DatabaseTextBox.Name = "DatabaseTextBox"
        Me.DatabaseTextBox.Size = New System.Drawing.Size(343, 23)
        Me.DatabaseTextBox.TabIndex = 1
        '
        'RunNameLabel
        '
        Me.RunNameLabel.AutoSize = True
        Me.RunNameLabel.Enabled = False
        Me.RunNameLabel.Location = New System.Drawing.Point(12, 52)
        Me.RunNameLabel.Name = "RunNameLabel"
        Me.RunNameLabel.Size = New System.Drawing.Size(81, 15)
        Me.RunNameLabel.TabIndex = 3
        Me.RunNameLabel.Text = "Spectre Name"
        '
        'RunNameTextBox
        '
        Me.RunNameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RunNameTextBox.Enabled = False
        Me.RunNameTextBox.Location = New System.Drawing.Point(125, 49)
        Me.RunNameTextBox.Name = "RunNameTextBox"
        Me.RunNameTextBox.Size = New System.Drawing.Size(343, 23)
        Me.RunNameTextBox.TabIndex = 4
        '
        'RunBrowseButton
        '
        Me.RunBrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RunBrowseButton.AutoSize = True
        Me.RunBrowseButton.Enabled = False
        Me.RunBrowseButton.Location = New System.Drawing.Point(474, 47)
        Me.RunBrowseButton.Name = "RunBrowseButton"
        Me.RunBrowseButton.Size = New System.Drawing.Size(64, 25)
        Me.RunBrowseButton.TabIndex = 5
        Me.RunBrowseButton.Text = "Browse..."
        Me.RunBrowseButton.UseVisualStyleBackColor = True
        '
        'DatabaseBrowseButton
        '
        Me.DatabaseBrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatabaseBrowseButton.AutoSize = True
        Me.DatabaseBrowseButton.Location = New System.Drawing.Point(474, 19)
        Me.DatabaseBrowseButton.Name = "DatabaseBrowseButton"
        Me.DatabaseBrowseButton.Size = New System.Drawing.Size(64, 25)
        Me.DatabaseBrowseButton.TabIndex = 2
        Me.DatabaseBrowseButton.Text = "Browse..."
        Me.DatabaseBrowseButton.UseVisualStyleBackColor = True
        '
        'treatmentFrame
        '
        Me.treatmentFrame.AutoSize = True
        Me.treatmentFrame.Controls.Add(Me.optionDeleteSelected)
        Me.treatmentFrame.Controls.Add(Me.OptionDeleteAll)
        Me.treatmentFrame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treatmentFrame.Enabled = False
        Me.treatmentFrame.Location = New System.Drawing.Point(290, 0)
        Me.treatmentFrame.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.treatmentFrame.Name = "treatmentFrame"
        Me.treatmentFrame.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.treatmentFrame.Size = New System.Drawing.Size(297, 100)
        Me.treatmentFrame.TabIndex = 1
        Me.treatmentFrame.TabStop = False
        Me.treatmentFrame.Text = "Treatment of Existing Data in Database Spectre"
        '
        'optionDeleteSelected
        '
        Me.optionDeleteSelected.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optionDeleteSelected.AutoSize = True
        Me.optionDeleteSelected.Checked = True
        Me.optionDeleteSelected.Location = New System.Drawing.Point(12, 19)
        Me.optionDeleteSelected.Name = "optionDeleteSelected"
        Me.optionDeleteSelected.Size = New System.Drawing.Size(215, 19)
        Me.optionDeleteSelected.TabIndex = 1
        Me.optionDeleteSelected.TabStop = True
        Me.optionDeleteSelected.Text = "Delete All Data For Imported Entities"
        Me.optionDeleteSelected.UseVisualStyleBackColor = True
        '
        'OptionDeleteAll
        '
        Me.OptionDeleteAll.AutoSize = True
        Me.OptionDeleteAll.Location = New System.Drawing.Point(12, 44)
        Me.OptionDeleteAll.Name = "OptionDeleteAll"
        Me.OptionDeleteAll.Size = New System.Drawing.Size(144, 19)
        Me.OptionDeleteAll.TabIndex = 0
        Me.OptionDeleteAll.Text = "Delete All Spectre Data"
        Me.OptionDeleteAll.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CloseButton, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ImportButton, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 523)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(587, 31)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'CloseButton
        '
        Me.CloseButton.AutoSize = True
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Dock = System.Windows.Forms.DockStyle.Left
        Me.CloseButton.Location = New System.Drawing.Point(296, 3)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 25)
        Me.CloseButton.TabIndex = 1
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'ImportButton
        '
        Me.ImportButton.AutoSize = True
        Me.ImportButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.ImportButton.Location = New System.Drawing.Point(215, 3)
        Me.ImportButton.Name = "ImportButton"
        Me.ImportButton.Size = New System.Drawing.Size(75, 25)
        Me.ImportButton.TabIndex = 0
        Me.ImportButton.Text = "Import"
        Me.ImportButton.UseVisualStyleBackColor = True
        '
        'sourceUnitsFrame
        '
        Me.sourceUnitsFrame.AutoSize = True
        Me.sourceUnitsFrame.Controls.Add(Me.OptionMetric)
        Me.sourceUnitsFrame.Controls.Add(Me.OptionField)
        Me.sourceUnitsFrame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sourceUnitsFrame.Location = New System.Drawing.Point(348, 0)
        Me.sourceUnitsFrame.Name = "sourceUnitsFrame"
        Me.sourceUnitsFrame.Size = New System.Drawing.Size(239, 100)
        Me.sourceUnitsFrame.TabIndex = 1
        Me.sourceUnitsFrame.TabStop = False
        Me.sourceUnitsFrame.Text = "Units in Data Source"
        '
        'OptionMetric
        '
        Me.OptionMetric.AutoSize = True
        Me.OptionMetric.Location = New System.Drawing.Point(12, 47)
        Me.OptionMetric.Name = "OptionMetric"
        Me.OptionMetric.Size = New System.Drawing.Size(220, 19)
        Me.OptionMetric.TabIndex = 1
        Me.OptionMetric.TabStop = True
        Me.OptionMetric.Text = "Metric (sm³(liquids), ksm³(gas), bara)"
        Me.OptionMetric.UseVisualStyleBackColor = True
        '
        'OptionField
        '
        Me.OptionField.AutoSize = True
        Me.OptionField.Checked = True
        Me.OptionField.Location = New System.Drawing.Point(12, 22)
        Me.OptionField.Name = "OptionField"
        Me.OptionField.Size = New System.Drawing.Size(131, 19)
        Me.OptionField.TabIndex = 0
        Me.OptionField.TabStop = True
        Me.OptionField.Text = "Field (stb, kscf, psia)"
        Me.OptionField.UseVisualStyleBackColor = True
        '
        'TypeOfDataFrame
        '
        Me.TypeOfDataFrame.AutoSize = True
        Me.TypeOfDataFrame.Controls.Add(Me.GasCumVsRateRadioButton)
        Me.TypeOfDataFrame.Controls.Add(Me.OilCumVsRateRadioButton)
        Me.TypeOfDataFrame.Controls.Add(Me.optionRate)
        Me.TypeOfDataFrame.Controls.Add(Me.optionTimePeriod)
        Me.TypeOfDataFrame.Controls.Add(Me.optionCumulatives)
        Me.TypeOfDataFrame.Dock = System.Windows.Forms.DockStyle.Left
        Me.TypeOfDataFrame.Location = New System.Drawing.Point(0, 0)
        Me.TypeOfDataFrame.Name = "TypeOfDataFrame"
        Me.TypeOfDataFrame.Size = New System.Drawing.Size(348, 100)
        Me.TypeOfDataFrame.TabIndex = 0
        Me.TypeOfDataFrame.TabStop = False
        Me.TypeOfDataFrame.Text = "Type of Data in Data Source"
        '
        'GasCumVsRateRadioButton
        '
        Me.GasCumVsRateRadioButton.AutoSize = True
        Me.GasCumVsRateRadioButton.Location = New System.Drawing.Point(215, 47)
        Me.GasCumVsRateRadioButton.Name = "GasCumVsRateRadioButton"
        Me.GasCumVsRateRadioButton.Size = New System.Drawing.Size(116, 19)
        Me.GasCumVsRateRadioButton.TabIndex = 4
        Me.GasCumVsRateRadioButton.Text = "Gas Cum. vs Rate"
        Me.GasCumVsRateRadioButton.UseVisualStyleBackColor = True
        '
        'OilCumVsRateRadioButton
        '
        Me.OilCumVsRateRadioButton.AutoSize = True
        Me.OilCumVsRateRadioButton.Location = New System.Drawing.Point(215, 22)
        Me.OilCumVsRateRadioButton.Name = "OilCumVsRateRadioButton"
        Me.OilCumVsRateRadioButton.Size = New System.Drawing.Size(112, 19)
        Me.OilCumVsRateRadioButton.TabIndex = 3
        Me.OilCumVsRateRadioButton.Text = "Oil Cum. vs Rate"
        Me.OilCumVsRateRadioButton.UseVisualStyleBackColor = True
        '
        'optionRate
        '
        Me.optionRate.AutoSize = True
        Me.optionRate.Location = New System.Drawing.Point(12, 72)
        Me.optionRate.Name = "optionRate"
        Me.optionRate.Size = New System.Drawing.Size(330, 19)
        Me.optionRate.TabIndex = 2
        Me.optionRate.Text = "Rate per calendar day (from current row date to next date)"
        Me.optionRate.UseVisualStyleBackColor = True
        '
        'optionTimePeriod
        '
        Me.optionTimePeriod.AutoSize = True
        Me.optionTimePeriod.Location = New System.Drawing.Point(12, 47)
        Me.optionTimePeriod.Name = "optionTimePeriod"
        Me.optionTimePeriod.Size = New System.Drawing.Size(161, 19)
        Me.optionTimePeriod.TabIndex = 1
        Me.optionTimePeriod.Text = "Production in time period"
        Me.optionTimePeriod.UseVisualStyleBackColor = True
        '
        'optionCumulatives
        '
        Me.optionCumulatives.AutoSize = True
        Me.optionCumulatives.Checked = True
        Me.optionCumulatives.Location = New System.Drawing.Point(12, 22)
        Me.optionCumulatives.Name = "optionCumulatives"
        Me.optionCumulatives.Size = New System.Drawing.Size(132, 19)
        Me.optionCumulatives.TabIndex = 0
        Me.optionCumulatives.TabStop = True
        Me.optionCumulatives.Text = "Cumulatives vs Date"
        Me.optionCumulatives.UseVisualStyleBackColor = True
        '
        'ProfilesFormatGroupBox
        '
        Me.ProfilesFormatGroupBox.AutoSize = True
        Me.ProfilesFormatGroupBox.Controls.Add(Me.CompressedOption)
        Me.ProfilesFormatGroupBox.Controls.Add(Me.UncompressedOption)
        Me.ProfilesFormatGroupBox.Dock = System.Windows.Forms.DockStyle.Left
        Me.ProfilesFormatGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.ProfilesFormatGroupBox.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.ProfilesFormatGroupBox.Name = "ProfilesFormatGroupBox"
        Me.ProfilesFormatGroupBox.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.ProfilesFormatGroupBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ProfilesFormatGroupBox.Size = New System.Drawing.Size(290, 100)
        Me.ProfilesFormatGroupBox.TabIndex = 0
        Me.ProfilesFormatGroupBox.TabStop = False
        Me.ProfilesFormatGroupBox.Text = "Format of Profiles written to database"
        '
        'CompressedOption
        '
        Me.CompressedOption.AutoSize = True
        Me.CompressedOption.Checked = True
        Me.CompressedOption.Location = New System.Drawing.Point(12, 19)
        Me.CompressedOption.Name = "CompressedOption"
        Me.CompressedOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CompressedOption.Size = New System.Drawing.Size(131, 19)
        Me.CompressedOption.TabIndex = 0
        Me.CompressedOption.TabStop = True
        Me.CompressedOption.Text = "Compressed (faster)"
        '
        'UncompressedOption
        '
        Me.UncompressedOption.AutoSize = True
        Me.UncompressedOption.Location = New System.Drawing.Point(12, 44)
        Me.UncompressedOption.Name = "UncompressedOption"
        Me.UncompressedOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UncompressedOption.Size = New System.Drawing.Size(272, 19)
        Me.UncompressedOption.TabIndex = 1
        Me.UncompressedOption.TabStop = True
        Me.UncompressedOption.Text = "Uncompressed (easier for external SQL queries)"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.sourceUnitsFrame)
        Me.Panel1.Controls.Add(Me.TypeOfDataFrame)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 143)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(587, 100)
        Me.Panel1.TabIndex = 37
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.treatmentFrame)
        Me.Panel2.Controls.Add(Me.ProfilesFormatGroupBox)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 423)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(587, 100)
        Me.Panel2.TabIndex = 38
        '
        'LoadProductionTable
        '
        Me.ClientSize = New System.Drawing.Size(587, 579)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.SaveToSpectreGroupBox)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "LoadProductionTable"
        Me.Text = "Load Production Table"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SaveToSpectreGroupBox.ResumeLayout(False)
        Me.SaveToSpectreGroupBox.PerformLayout()
        Me.treatmentFrame.ResumeLayout(False)
        Me.treatmentFrame.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.sourceUnitsFrame.ResumeLayout(False)
        Me.sourceUnitsFrame.PerformLayout()
        Me.TypeOfDataFrame.ResumeLayout(False)
        Me.TypeOfDataFrame.PerformLayout()
        Me.ProfilesFormatGroupBox.ResumeLayout(False)
        Me.ProfilesFormatGroupBox.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SaveToSpectreGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DescriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents DatabaseLabel As System.Windows.Forms.Label
    Friend WithEvents DatabaseTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RunNameLabel As System.Windows.Forms.Label
    Friend WithEvents RunNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RunBrowseButton As System.Windows.Forms.Button
    Friend WithEvents DatabaseBrowseButton As System.Windows.Forms.Button
    Friend WithEvents treatmentFrame As System.Windows.Forms.GroupBox
    Friend WithEvents optionDeleteSelected As System.Windows.Forms.RadioButton
    Friend WithEvents OptionDeleteAll As System.Windows.Forms.RadioButton
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents ImportButton As System.Windows.Forms.Button
    Friend WithEvents HistoricalCheckBox As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents MergeTimestepsTextBox As TextBox
    Friend WithEvents MergeTimestepsLabel As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Public WithEvents sourceUnitsFrame As GroupBox
    Public WithEvents OptionMetric As System.Windows.Forms.RadioButton
    Public WithEvents OptionField As System.Windows.Forms.RadioButton
    Public WithEvents TypeOfDataFrame As GroupBox
    Public WithEvents optionRate As System.Windows.Forms.RadioButton
    Public WithEvents optionTimePeriod As System.Windows.Forms.RadioButton
    Public WithEvents optionCumulatives As System.Windows.Forms.RadioButton
    Public WithEvents ProfilesFormatGroupBox As GroupBox
    Public WithEvents CompressedOption As RadioButton
    Public WithEvents UncompressedOption As RadioButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Public WithEvents OilCumVsRateRadioButton As System.Windows.Forms.RadioButton
    Public WithEvents GasCumVsRateRadioButton As System.Windows.Forms.RadioButton
End Class
