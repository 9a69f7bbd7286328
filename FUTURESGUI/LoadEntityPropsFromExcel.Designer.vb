<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LoadEntityPropsFromExcel
    Inherits DialogWithTemplate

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
        SelectRangeButton = New Button()
        BrowseButton = New Button()
        RangeTextBox = New TextBox()
        FileNameTextBox = New TextBox()
        LabelRange = New Label()
        LabelWorkbook = New Label()
        previewDGV = New EvvezoDataGridView()
        Label1 = New Label()
        columnMappingDGV = New EvvezoDataGridView()
        HasDataHeadersCheckBox = New CheckBox()
        ApplyToEntityComboBox = New ComboBox()
        Label3 = New Label()
        GroupBox1 = New GroupBox()
        ApplyToSingleScenarioOption = New RadioButton()
        ApplyToAllScenariosOption = New RadioButton()
        ApplyToScenariosInDataOption = New RadioButton()
        ScenarioLabel = New Label()
        ScenariosComboBox = New ComboBox()
        SplitContainer1 = New SplitContainer()
        CType(previewDGV, ComponentModel.ISupportInitialize).BeginInit()
        CType(columnMappingDGV, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox1.SuspendLayout()
        CType(SplitContainer1, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        SuspendLayout()
        ' 
        ' SelectRangeButton
        ' 
        SelectRangeButton.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        SelectRangeButton.Location = New Point(448, 35)
        SelectRangeButton.Name = "SelectRangeButton"
        SelectRangeButton.Size = New Size(97, 23)
        SelectRangeButton.TabIndex = 42
        SelectRangeButton.Text = "Select Range..."
        SelectRangeButton.UseVisualStyleBackColor = True
        ' 
        ' BrowseButton
        ' 
        BrowseButton.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BrowseButton.Location = New Point(448, 6)
        BrowseButton.Name = "BrowseButton"
        BrowseButton.RightToLeft = RightToLeft.No
        BrowseButton.Size = New Size(97, 23)
        BrowseButton.TabIndex = 36
        BrowseButton.Text = "Browse..."
        BrowseButton.UseVisualStyleBackColor = True
        ' 
        ' RangeTextBox
        ' 
        RangeTextBox.AcceptsReturn = True
        RangeTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        RangeTextBox.Location = New Point(81, 33)
        RangeTextBox.MaxLength = 0
        RangeTextBox.Name = "RangeTextBox"
        RangeTextBox.RightToLeft = RightToLeft.No
        RangeTextBox.Size = New Size(361, 23)
        RangeTextBox.TabIndex = 38
        ' 
        ' FileNameTextBox
        ' 
        FileNameTextBox.AcceptsReturn = True
        FileNameTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        FileNameTextBox.Location = New Point(81, 7)
        FileNameTextBox.MaxLength = 0
        FileNameTextBox.Name = "FileNameTextBox"
        FileNameTextBox.RightToLeft = RightToLeft.No
        FileNameTextBox.Size = New Size(361, 23)
        FileNameTextBox.TabIndex = 35
        ' 
        ' LabelRange
        ' 
        LabelRange.AutoSize = True
        LabelRange.Location = New Point(6, 36)
        LabelRange.MaximumSize = New Size(289, 0)
        LabelRange.Name = "LabelRange"
        LabelRange.RightToLeft = RightToLeft.No
        LabelRange.Size = New Size(72, 15)
        LabelRange.TabIndex = 37
        LabelRange.Text = "Excel Range:"
        ' 
        ' LabelWorkbook
        ' 
        LabelWorkbook.AutoSize = True
        LabelWorkbook.Location = New Point(6, 10)
        LabelWorkbook.Name = "LabelWorkbook"
        LabelWorkbook.RightToLeft = RightToLeft.No
        LabelWorkbook.Size = New Size(57, 15)
        LabelWorkbook.TabIndex = 34
        LabelWorkbook.Text = "Excel File:"
        ' 
        ' previewDGV
        ' 
        previewDGV.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        previewDGV.Dock = DockStyle.Fill
        previewDGV.IsBuiltInContextMenuEnabled = False
        previewDGV.Location = New Point(0, 15)
        previewDGV.Name = "previewDGV"
        previewDGV.Size = New Size(573, 126)
        previewDGV.TabIndex = 43
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Dock = DockStyle.Top
        Label1.Location = New Point(0, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(75, 15)
        Label1.TabIndex = 44
        Label1.Text = "Data Preview"
        ' 
        ' columnMappingDGV
        ' 
        columnMappingDGV.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        columnMappingDGV.Dock = DockStyle.Fill
        columnMappingDGV.IsBuiltInContextMenuEnabled = False
        columnMappingDGV.Location = New Point(0, 0)
        columnMappingDGV.Name = "columnMappingDGV"
        columnMappingDGV.Size = New Size(573, 140)
        columnMappingDGV.TabIndex = 45
        ' 
        ' HasDataHeadersCheckBox
        ' 
        HasDataHeadersCheckBox.AutoSize = True
        HasDataHeadersCheckBox.CheckAlign = ContentAlignment.MiddleRight
        HasDataHeadersCheckBox.Location = New Point(6, 59)
        HasDataHeadersCheckBox.Name = "HasDataHeadersCheckBox"
        HasDataHeadersCheckBox.Size = New Size(137, 19)
        HasDataHeadersCheckBox.TabIndex = 47
        HasDataHeadersCheckBox.Text = "My data has headers:"
        HasDataHeadersCheckBox.UseVisualStyleBackColor = True
        ' 
        ' ApplyToEntityComboBox
        ' 
        ApplyToEntityComboBox.FormattingEnabled = True
        ApplyToEntityComboBox.Location = New Point(67, 13)
        ApplyToEntityComboBox.Name = "ApplyToEntityComboBox"
        ApplyToEntityComboBox.Size = New Size(136, 23)
        ApplyToEntityComboBox.TabIndex = 48
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(6, 16)
        Label3.Name = "Label3"
        Label3.Size = New Size(55, 15)
        Label3.TabIndex = 49
        Label3.Text = "Apply to:"
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox1.Controls.Add(ApplyToSingleScenarioOption)
        GroupBox1.Controls.Add(ApplyToAllScenariosOption)
        GroupBox1.Controls.Add(ApplyToScenariosInDataOption)
        GroupBox1.Controls.Add(ScenarioLabel)
        GroupBox1.Controls.Add(ScenariosComboBox)
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(ApplyToEntityComboBox)
        GroupBox1.Location = New Point(6, 82)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(575, 140)
        GroupBox1.TabIndex = 50
        GroupBox1.TabStop = False
        ' 
        ' ApplyToSingleScenarioOption
        ' 
        ApplyToSingleScenarioOption.AutoSize = True
        ApplyToSingleScenarioOption.Location = New Point(9, 86)
        ApplyToSingleScenarioOption.Name = "ApplyToSingleScenarioOption"
        ApplyToSingleScenarioOption.Size = New Size(140, 19)
        ApplyToSingleScenarioOption.TabIndex = 2
        ApplyToSingleScenarioOption.TabStop = True
        ApplyToSingleScenarioOption.Text = "Apply to one scenario"
        ApplyToSingleScenarioOption.UseVisualStyleBackColor = True
        ' 
        ' ApplyToAllScenariosOption
        ' 
        ApplyToAllScenariosOption.AutoSize = True
        ApplyToAllScenariosOption.Location = New Point(9, 63)
        ApplyToAllScenariosOption.Name = "ApplyToAllScenariosOption"
        ApplyToAllScenariosOption.Size = New Size(137, 19)
        ApplyToAllScenariosOption.TabIndex = 1
        ApplyToAllScenariosOption.TabStop = True
        ApplyToAllScenariosOption.Text = "Apply to all scenarios"
        ApplyToAllScenariosOption.UseVisualStyleBackColor = True
        ' 
        ' ApplyToScenariosInDataOption
        ' 
        ApplyToScenariosInDataOption.AutoSize = True
        ApplyToScenariosInDataOption.Location = New Point(9, 40)
        ApplyToScenariosInDataOption.Name = "ApplyToScenariosInDataOption"
        ApplyToScenariosInDataOption.Size = New Size(192, 19)
        ApplyToScenariosInDataOption.TabIndex = 0
        ApplyToScenariosInDataOption.TabStop = True
        ApplyToScenariosInDataOption.Text = "Apply to scenarios listed in data"
        ApplyToScenariosInDataOption.UseVisualStyleBackColor = True
        ' 
        ' ScenarioLabel
        ' 
        ScenarioLabel.AutoSize = True
        ScenarioLabel.Location = New Point(17, 114)
        ScenarioLabel.Name = "ScenarioLabel"
        ScenarioLabel.Size = New Size(55, 15)
        ScenarioLabel.TabIndex = 52
        ScenarioLabel.Text = "Scenario:"
        ' 
        ' ScenariosComboBox
        ' 
        ScenariosComboBox.FormattingEnabled = True
        ScenariosComboBox.Location = New Point(78, 111)
        ScenariosComboBox.Name = "ScenariosComboBox"
        ScenariosComboBox.Size = New Size(121, 23)
        ScenariosComboBox.TabIndex = 51
        ' 
        ' SplitContainer1
        ' 
        SplitContainer1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        SplitContainer1.BorderStyle = BorderStyle.FixedSingle
        SplitContainer1.Location = New Point(6, 228)
        SplitContainer1.Name = "SplitContainer1"
        SplitContainer1.Orientation = Orientation.Horizontal
        ' 
        ' SplitContainer1.Panel1
        ' 
        SplitContainer1.Panel1.Controls.Add(columnMappingDGV)
        ' 
        ' SplitContainer1.Panel2
        ' 
        SplitContainer1.Panel2.Controls.Add(previewDGV)
        SplitContainer1.Panel2.Controls.Add(Label1)
        SplitContainer1.Size = New Size(575, 289)
        SplitContainer1.SplitterDistance = 142
        SplitContainer1.TabIndex = 58
        ' 
        ' LoadEntityPropsFromExcel
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        ClientSize = New Size(587, 577)
        Controls.Add(SplitContainer1)
        Controls.Add(HasDataHeadersCheckBox)
        Controls.Add(SelectRangeButton)
        Controls.Add(BrowseButton)
        Controls.Add(RangeTextBox)
        Controls.Add(FileNameTextBox)
        Controls.Add(LabelRange)
        Controls.Add(LabelWorkbook)
        Controls.Add(GroupBox1)
        Name = "LoadEntityPropsFromExcel"
        Padding = New Padding(3)
        Text = "Load Properties from Excel"
        Controls.SetChildIndex(GroupBox1, 0)
        Controls.SetChildIndex(LabelWorkbook, 0)
        Controls.SetChildIndex(LabelRange, 0)
        Controls.SetChildIndex(FileNameTextBox, 0)
        Controls.SetChildIndex(RangeTextBox, 0)
        Controls.SetChildIndex(BrowseButton, 0)
        Controls.SetChildIndex(SelectRangeButton, 0)
        Controls.SetChildIndex(HasDataHeadersCheckBox, 0)
        Controls.SetChildIndex(SplitContainer1, 0)
        CType(previewDGV, ComponentModel.ISupportInitialize).EndInit()
        CType(columnMappingDGV, ComponentModel.ISupportInitialize).EndInit()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel2.ResumeLayout(False)
        SplitContainer1.Panel2.PerformLayout()
        CType(SplitContainer1, ComponentModel.ISupportInitialize).EndInit()
        SplitContainer1.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents SelectRangeButton As Button
    Public WithEvents BrowseButton As Button
    Public WithEvents RangeTextBox As TextBox
    Public WithEvents FileNameTextBox As TextBox
    Public WithEvents LabelRange As Label
    Public WithEvents LabelWorkbook As Label
    Friend WithEvents previewDGV As EvvezoDataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents columnMappingDGV As EvvezoDataGridView
    Friend WithEvents HasDataHeadersCheckBox As CheckBox
    Friend WithEvents ApplyToEntityComboBox As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ScenarioLabel As Label
    Friend WithEvents ScenariosComboBox As ComboBox
    Friend WithEvents ApplyToSingleScenarioOption As RadioButton
    Friend WithEvents ApplyToAllScenariosOption As RadioButton
    Friend WithEvents ApplyToScenariosInDataOption As RadioButton
    Friend WithEvents SplitContainer1 As SplitContainer
End Class
