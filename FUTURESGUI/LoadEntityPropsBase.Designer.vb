<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoadEntityPropsBase
    Inherits DialogWithTemplate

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
        Me.SelectRangeButton = New System.Windows.Forms.Button()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.RangeTextBox = New System.Windows.Forms.TextBox()
        Me.FileNameTextBox = New System.Windows.Forms.TextBox()
        Me.LabelRange = New System.Windows.Forms.Label()
        Me.LabelWorkbook = New System.Windows.Forms.Label()
        Me.previewDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.columnMappingDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.HasDataHeadersCheckBox = New System.Windows.Forms.CheckBox()
        Me.ApplyToEntityComboBox = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ApplyToSingleScenarioOption = New System.Windows.Forms.RadioButton()
        Me.ApplyToAllScenariosOption = New System.Windows.Forms.RadioButton()
        Me.ApplyToScenariosInDataOption = New System.Windows.Forms.RadioButton()
        Me.ScenarioLabel = New System.Windows.Forms.Label()
        Me.ScenariosComboBox = New System.Windows.Forms.ComboBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        CType(Me.previewDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.columnMappingDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectRangeButton
        '
        Me.SelectRangeButton.Location = New System.Drawing.Point(448, 35)
        Me.SelectRangeButton.Name = "SelectRangeButton"
        Me.SelectRangeButton.Size = New System.Drawing.Size(97, 23)
        Me.SelectRangeButton.TabIndex = 42
        Me.SelectRangeButton.Text = "Select Range..."
        Me.SelectRangeButton.UseVisualStyleBackColor = True
        '
        'BrowseButton
        '
        Me.BrowseButton.Location = New System.Drawing.Point(448, 6)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BrowseButton.Size = New System.Drawing.Size(97, 23)
        Me.BrowseButton.TabIndex = 36
        Me.BrowseButton.Text = "Browse..."
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'RangeTextBox
        '
        Me.RangeTextBox.AcceptsReturn = True
        Me.RangeTextBox.Location = New System.Drawing.Point(81, 33)
        Me.RangeTextBox.MaxLength = 0
        Me.RangeTextBox.Name = "RangeTextBox"
        Me.RangeTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RangeTextBox.Size = New System.Drawing.Size(361, 23)
        Me.RangeTextBox.TabIndex = 38
        '
        'FileNameTextBox
        '
        Me.FileNameTextBox.AcceptsReturn = True
        Me.FileNameTextBox.Location = New System.Drawing.Point(81, 7)
        Me.FileNameTextBox.MaxLength = 0
        Me.FileNameTextBox.Name = "FileNameTextBox"
        Me.FileNameTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FileNameTextBox.Size = New System.Drawing.Size(361, 23)
        Me.FileNameTextBox.TabIndex = 35
        '
        'LabelRange
        '
        Me.LabelRange.AutoSize = True
        Me.LabelRange.Location = New System.Drawing.Point(6, 36)
        Me.LabelRange.MaximumSize = New System.Drawing.Size(289, 0)
        Me.LabelRange.Name = "LabelRange"
        Me.LabelRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelRange.Size = New System.Drawing.Size(72, 15)
        Me.LabelRange.TabIndex = 37
        Me.LabelRange.Text = "Excel Range:"
        '
        'LabelWorkbook
        '
        Me.LabelWorkbook.AutoSize = True
        Me.LabelWorkbook.Location = New System.Drawing.Point(6, 10)
        Me.LabelWorkbook.Name = "LabelWorkbook"
        Me.LabelWorkbook.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelWorkbook.Size = New System.Drawing.Size(57, 15)
        Me.LabelWorkbook.TabIndex = 34
        Me.LabelWorkbook.Text = "Excel File:"
        '
        'previewDGV
        '
        Me.previewDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.previewDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.previewDGV.IsBuiltInContextMenuEnabled = False
        Me.previewDGV.Location = New System.Drawing.Point(0, 15)
        Me.previewDGV.Name = "previewDGV"
        Me.previewDGV.Size = New System.Drawing.Size(573, 126)
        Me.previewDGV.TabIndex = 43
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 15)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Data Preview"
        '
        'columnMappingDGV
        '
        Me.columnMappingDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.columnMappingDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.columnMappingDGV.IsBuiltInContextMenuEnabled = False
        Me.columnMappingDGV.Location = New System.Drawing.Point(0, 0)
        Me.columnMappingDGV.Name = "columnMappingDGV"
        Me.columnMappingDGV.Size = New System.Drawing.Size(573, 140)
        Me.columnMappingDGV.TabIndex = 45
        '
        'HasDataHeadersCheckBox
        '
        Me.HasDataHeadersCheckBox.AutoSize = True
        Me.HasDataHeadersCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.HasDataHeadersCheckBox.Location = New System.Drawing.Point(6, 59)
        Me.HasDataHeadersCheckBox.Name = "HasDataHeadersCheckBox"
        Me.HasDataHeadersCheckBox.Size = New System.Drawing.Size(137, 19)
        Me.HasDataHeadersCheckBox.TabIndex = 47
        Me.HasDataHeadersCheckBox.Text = "My data has headers:"
        Me.HasDataHeadersCheckBox.UseVisualStyleBackColor = True
        '
        'ApplyToEntityComboBox
        '
        Me.ApplyToEntityComboBox.FormattingEnabled = True
        Me.ApplyToEntityComboBox.Location = New System.Drawing.Point(67, 13)
        Me.ApplyToEntityComboBox.Name = "ApplyToEntityComboBox"
        Me.ApplyToEntityComboBox.Size = New System.Drawing.Size(136, 23)
        Me.ApplyToEntityComboBox.TabIndex = 48
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 15)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "Apply to:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ApplyToSingleScenarioOption)
        Me.GroupBox1.Controls.Add(Me.ApplyToAllScenariosOption)
        Me.GroupBox1.Controls.Add(Me.ApplyToScenariosInDataOption)
        Me.GroupBox1.Controls.Add(Me.ScenarioLabel)
        Me.GroupBox1.Controls.Add(Me.ScenariosComboBox)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ApplyToEntityComboBox)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 82)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(575, 140)
        Me.GroupBox1.TabIndex = 50
        Me.GroupBox1.TabStop = False
        '
        'ApplyToSingleScenarioOption
        '
        Me.ApplyToSingleScenarioOption.AutoSize = True
        Me.ApplyToSingleScenarioOption.Location = New System.Drawing.Point(9, 86)
        Me.ApplyToSingleScenarioOption.Name = "ApplyToSingleScenarioOption"
        Me.ApplyToSingleScenarioOption.Size = New System.Drawing.Size(140, 19)
        Me.ApplyToSingleScenarioOption.TabIndex = 2
        Me.ApplyToSingleScenarioOption.TabStop = True
        Me.ApplyToSingleScenarioOption.Text = "Apply to one scenario"
        Me.ApplyToSingleScenarioOption.UseVisualStyleBackColor = True
        '
        'ApplyToAllScenariosOption
        '
        Me.ApplyToAllScenariosOption.AutoSize = True
        Me.ApplyToAllScenariosOption.Location = New System.Drawing.Point(9, 63)
        Me.ApplyToAllScenariosOption.Name = "ApplyToAllScenariosOption"
        Me.ApplyToAllScenariosOption.Size = New System.Drawing.Size(137, 19)
        Me.ApplyToAllScenariosOption.TabIndex = 1
        Me.ApplyToAllScenariosOption.TabStop = True
        Me.ApplyToAllScenariosOption.Text = "Apply to all scenarios"
        Me.ApplyToAllScenariosOption.UseVisualStyleBackColor = True
        '
        'ApplyToScenariosInDataOption
        '
        Me.ApplyToScenariosInDataOption.AutoSize = True
        Me.ApplyToScenariosInDataOption.Location = New System.Drawing.Point(9, 40)
        Me.ApplyToScenariosInDataOption.Name = "ApplyToScenariosInDataOption"
        Me.ApplyToScenariosInDataOption.Size = New System.Drawing.Size(192, 19)
        Me.ApplyToScenariosInDataOption.TabIndex = 0
        Me.ApplyToScenariosInDataOption.TabStop = True
        Me.ApplyToScenariosInDataOption.Text = "Apply to scenarios listed in data"
        Me.ApplyToScenariosInDataOption.UseVisualStyleBackColor = True
        '
        'ScenarioLabel
        '
        Me.ScenarioLabel.AutoSize = True
        Me.ScenarioLabel.Location = New System.Drawing.Point(17, 114)
        Me.ScenarioLabel.Name = "ScenarioLabel"
        Me.ScenarioLabel.Size = New System.Drawing.Size(55, 15)
        Me.ScenarioLabel.TabIndex = 52
        Me.ScenarioLabel.Text = "Scenario:"
        '
        'ScenariosComboBox
        '
        Me.ScenariosComboBox.FormattingEnabled = True
        Me.ScenariosComboBox.Location = New System.Drawing.Point(78, 111)
        Me.ScenariosComboBox.Name = "ScenariosComboBox"
        Me.ScenariosComboBox.Size = New System.Drawing.Size(121, 23)
        Me.ScenariosComboBox.TabIndex = 51
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 228)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.columnMappingDGV)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.previewDGV)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Size = New System.Drawing.Size(575, 289)
        Me.SplitContainer1.SplitterDistance = 142
        Me.SplitContainer1.TabIndex = 58
        '
        'LoadEntityPropsBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(587, 577)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.HasDataHeadersCheckBox)
        Me.Controls.Add(Me.SelectRangeButton)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.RangeTextBox)
        Me.Controls.Add(Me.FileNameTextBox)
        Me.Controls.Add(Me.LabelRange)
        Me.Controls.Add(Me.LabelWorkbook)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "LoadEntityPropsBase"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Text = "Load Properties from Excel"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.LabelWorkbook, 0)
        Me.Controls.SetChildIndex(Me.LabelRange, 0)
        Me.Controls.SetChildIndex(Me.FileNameTextBox, 0)
        Me.Controls.SetChildIndex(Me.RangeTextBox, 0)
        Me.Controls.SetChildIndex(Me.BrowseButton, 0)
        Me.Controls.SetChildIndex(Me.SelectRangeButton, 0)
        Me.Controls.SetChildIndex(Me.HasDataHeadersCheckBox, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        CType(Me.previewDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.columnMappingDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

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
