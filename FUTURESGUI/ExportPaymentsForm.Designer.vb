<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportPaymentsForm
    Inherits FUTURES.GUI.FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        ToolTip1 = New ToolTip(components)
        PreviewButton = New System.Windows.Forms.Button()
        NoResamplingOption = New System.Windows.Forms.RadioButton()
        SaveToExcelButton = New System.Windows.Forms.Button()
        SpecifyDatesOption = New System.Windows.Forms.RadioButton()
        DateInputGroupBox = New System.Windows.Forms.GroupBox()
        UcDateIntervalStep1 = New ucDateIntervalStep()
        RunNameTextBox = New System.Windows.Forms.TextBox()
        RunBrowseButton = New System.Windows.Forms.Button()
        DatabaseBrowseButton = New System.Windows.Forms.Button()
        CancelButton_Renamed = New System.Windows.Forms.Button()
        DatabaseTextBox = New System.Windows.Forms.TextBox()
        EntityListLabel = New System.Windows.Forms.Label()
        RunNameLabel = New System.Windows.Forms.Label()
        DatabaseLabel = New System.Windows.Forms.Label()
        DataSourceGroupBox = New System.Windows.Forms.GroupBox()
        GroupingGroupBox = New System.Windows.Forms.GroupBox()
        GroupEntityRadioButton = New System.Windows.Forms.RadioButton()
        GroupAllRadioButon = New System.Windows.Forms.RadioButton()
        EntitiesListTable = New EvvezoListTable()
        ErrorProvider1 = New System.Windows.Forms.ErrorProvider(components)
        GroupBox1 = New System.Windows.Forms.GroupBox()
        DatesInRowsOptions = New System.Windows.Forms.RadioButton()
        DatesInColumnsOption = New System.Windows.Forms.RadioButton()
        DateInputGroupBox.SuspendLayout()
        DataSourceGroupBox.SuspendLayout()
        GroupingGroupBox.SuspendLayout()
        CType(EntitiesListTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        GroupBox1.SuspendLayout()
        SuspendLayout()
        ' 
        ' PreviewButton
        ' 
        PreviewButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        PreviewButton.AutoSize = True
        PreviewButton.Enabled = False
        PreviewButton.Location = New System.Drawing.Point(138, 608)
        PreviewButton.Name = "PreviewButton"
        PreviewButton.Size = New System.Drawing.Size(143, 25)
        PreviewButton.TabIndex = 57
        PreviewButton.Text = "Display Resampled Data"
        PreviewButton.UseVisualStyleBackColor = True
        ' 
        ' NoResamplingOption
        ' 
        NoResamplingOption.AutoSize = True
        NoResamplingOption.Checked = True
        NoResamplingOption.Location = New System.Drawing.Point(13, 20)
        NoResamplingOption.Name = "NoResamplingOption"
        NoResamplingOption.Size = New System.Drawing.Size(103, 19)
        NoResamplingOption.TabIndex = 3
        NoResamplingOption.TabStop = True
        NoResamplingOption.Text = "No resampling"
        NoResamplingOption.UseVisualStyleBackColor = True
        ' 
        ' SaveToExcelButton
        ' 
        SaveToExcelButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        SaveToExcelButton.AutoSize = True
        SaveToExcelButton.Enabled = False
        SaveToExcelButton.Location = New System.Drawing.Point(297, 608)
        SaveToExcelButton.Name = "SaveToExcelButton"
        SaveToExcelButton.Size = New System.Drawing.Size(136, 25)
        SaveToExcelButton.TabIndex = 56
        SaveToExcelButton.Text = "Save To Excel ..."
        SaveToExcelButton.UseVisualStyleBackColor = True
        ' 
        ' SpecifyDatesOption
        ' 
        SpecifyDatesOption.AutoSize = True
        SpecifyDatesOption.Location = New System.Drawing.Point(9, 120)
        SpecifyDatesOption.Name = "SpecifyDatesOption"
        SpecifyDatesOption.Size = New System.Drawing.Size(94, 19)
        SpecifyDatesOption.TabIndex = 2
        SpecifyDatesOption.Text = "Specify dates"
        SpecifyDatesOption.UseVisualStyleBackColor = True
        ' 
        ' DateInputGroupBox
        ' 
        DateInputGroupBox.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        DateInputGroupBox.AutoSize = True
        DateInputGroupBox.Controls.Add(UcDateIntervalStep1)
        DateInputGroupBox.Controls.Add(NoResamplingOption)
        DateInputGroupBox.Controls.Add(SpecifyDatesOption)
        DateInputGroupBox.Location = New System.Drawing.Point(12, 374)
        DateInputGroupBox.Name = "DateInputGroupBox"
        DateInputGroupBox.Size = New System.Drawing.Size(653, 228)
        DateInputGroupBox.TabIndex = 55
        DateInputGroupBox.TabStop = False
        DateInputGroupBox.Text = "Resampling Options"
        ' 
        ' UcDateIntervalStep1
        ' 
        UcDateIntervalStep1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        UcDateIntervalStep1.Location = New System.Drawing.Point(116, 52)
        UcDateIntervalStep1.Name = "UcDateIntervalStep1"
        UcDateIntervalStep1.Size = New System.Drawing.Size(531, 149)
        UcDateIntervalStep1.TabIndex = 45
        ' 
        ' RunNameTextBox
        ' 
        RunNameTextBox.AcceptsReturn = True
        RunNameTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        RunNameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        RunNameTextBox.Enabled = False
        RunNameTextBox.Location = New System.Drawing.Point(126, 45)
        RunNameTextBox.MaxLength = 0
        RunNameTextBox.Name = "RunNameTextBox"
        RunNameTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        RunNameTextBox.Size = New System.Drawing.Size(445, 23)
        RunNameTextBox.TabIndex = 53
        ' 
        ' RunBrowseButton
        ' 
        RunBrowseButton.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        RunBrowseButton.AutoSize = True
        RunBrowseButton.Enabled = False
        RunBrowseButton.Location = New System.Drawing.Point(577, 43)
        RunBrowseButton.Name = "RunBrowseButton"
        RunBrowseButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        RunBrowseButton.Size = New System.Drawing.Size(65, 25)
        RunBrowseButton.TabIndex = 52
        RunBrowseButton.Text = "Browse..."
        ' 
        ' DatabaseBrowseButton
        ' 
        DatabaseBrowseButton.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        DatabaseBrowseButton.AutoSize = True
        DatabaseBrowseButton.Location = New System.Drawing.Point(577, 17)
        DatabaseBrowseButton.Name = "DatabaseBrowseButton"
        DatabaseBrowseButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        DatabaseBrowseButton.Size = New System.Drawing.Size(65, 25)
        DatabaseBrowseButton.TabIndex = 49
        DatabaseBrowseButton.Text = "Browse..."
        ' 
        ' CancelButton_Renamed
        ' 
        CancelButton_Renamed.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        CancelButton_Renamed.AutoSize = True
        CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        CancelButton_Renamed.Location = New System.Drawing.Point(457, 610)
        CancelButton_Renamed.Name = "CancelButton_Renamed"
        CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        CancelButton_Renamed.Size = New System.Drawing.Size(103, 25)
        CancelButton_Renamed.TabIndex = 44
        CancelButton_Renamed.Text = "Close"
        ' 
        ' DatabaseTextBox
        ' 
        DatabaseTextBox.AcceptsReturn = True
        DatabaseTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DatabaseTextBox.Location = New System.Drawing.Point(126, 19)
        DatabaseTextBox.MaxLength = 0
        DatabaseTextBox.Name = "DatabaseTextBox"
        DatabaseTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        DatabaseTextBox.Size = New System.Drawing.Size(445, 23)
        DatabaseTextBox.TabIndex = 43
        ' 
        ' EntityListLabel
        ' 
        EntityListLabel.AutoSize = True
        EntityListLabel.Enabled = False
        EntityListLabel.Location = New System.Drawing.Point(32, 142)
        EntityListLabel.MaximumSize = New System.Drawing.Size(114, 0)
        EntityListLabel.Name = "EntityListLabel"
        EntityListLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        EntityListLabel.Size = New System.Drawing.Size(82, 15)
        EntityListLabel.TabIndex = 48
        EntityListLabel.Text = "Select Entities:"
        ' 
        ' RunNameLabel
        ' 
        RunNameLabel.AutoSize = True
        RunNameLabel.Enabled = False
        RunNameLabel.Location = New System.Drawing.Point(26, 48)
        RunNameLabel.Name = "RunNameLabel"
        RunNameLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        RunNameLabel.Size = New System.Drawing.Size(88, 15)
        RunNameLabel.TabIndex = 47
        RunNameLabel.Text = "Model/Spectre:"
        ' 
        ' DatabaseLabel
        ' 
        DatabaseLabel.AutoSize = True
        DatabaseLabel.Location = New System.Drawing.Point(56, 22)
        DatabaseLabel.Name = "DatabaseLabel"
        DatabaseLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        DatabaseLabel.Size = New System.Drawing.Size(58, 15)
        DatabaseLabel.TabIndex = 46
        DatabaseLabel.Text = "Database:"
        ' 
        ' DataSourceGroupBox
        ' 
        DataSourceGroupBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataSourceGroupBox.AutoSize = True
        DataSourceGroupBox.Controls.Add(GroupingGroupBox)
        DataSourceGroupBox.Controls.Add(EntitiesListTable)
        DataSourceGroupBox.Controls.Add(RunBrowseButton)
        DataSourceGroupBox.Controls.Add(RunNameTextBox)
        DataSourceGroupBox.Controls.Add(DatabaseTextBox)
        DataSourceGroupBox.Controls.Add(DatabaseBrowseButton)
        DataSourceGroupBox.Controls.Add(RunNameLabel)
        DataSourceGroupBox.Controls.Add(EntityListLabel)
        DataSourceGroupBox.Controls.Add(DatabaseLabel)
        DataSourceGroupBox.Location = New System.Drawing.Point(12, 12)
        DataSourceGroupBox.Name = "DataSourceGroupBox"
        DataSourceGroupBox.Size = New System.Drawing.Size(653, 290)
        DataSourceGroupBox.TabIndex = 59
        DataSourceGroupBox.TabStop = False
        DataSourceGroupBox.Text = "Data Source for Export"
        ' 
        ' GroupingGroupBox
        ' 
        GroupingGroupBox.AutoSize = True
        GroupingGroupBox.Controls.Add(GroupEntityRadioButton)
        GroupingGroupBox.Controls.Add(GroupAllRadioButon)
        GroupingGroupBox.Location = New System.Drawing.Point(9, 71)
        GroupingGroupBox.Name = "GroupingGroupBox"
        GroupingGroupBox.Size = New System.Drawing.Size(633, 60)
        GroupingGroupBox.TabIndex = 62
        GroupingGroupBox.TabStop = False
        GroupingGroupBox.Text = "Separate Output Into"
        ' 
        ' GroupEntityRadioButton
        ' 
        GroupEntityRadioButton.AutoSize = True
        GroupEntityRadioButton.Checked = True
        GroupEntityRadioButton.Location = New System.Drawing.Point(6, 19)
        GroupEntityRadioButton.Name = "GroupEntityRadioButton"
        GroupEntityRadioButton.Size = New System.Drawing.Size(273, 19)
        GroupEntityRadioButton.TabIndex = 1
        GroupEntityRadioButton.TabStop = True
        GroupEntityRadioButton.Text = "Cashflow, Currency and Entity (selected below)"
        GroupEntityRadioButton.UseVisualStyleBackColor = True
        ' 
        ' GroupAllRadioButon
        ' 
        GroupAllRadioButon.AutoSize = True
        GroupAllRadioButon.Location = New System.Drawing.Point(295, 19)
        GroupAllRadioButon.Name = "GroupAllRadioButon"
        GroupAllRadioButon.Size = New System.Drawing.Size(308, 19)
        GroupAllRadioButon.TabIndex = 0
        GroupAllRadioButon.Text = "Cashflow and Currency (all entities grouped together)"
        GroupAllRadioButon.UseVisualStyleBackColor = True
        ' 
        ' EntitiesListTable
        ' 
        EntitiesListTable.AllowUserToAddRows = False
        EntitiesListTable.AllowUserToDeleteRows = False
        EntitiesListTable.AllowUserToResizeRows = False
        EntitiesListTable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        EntitiesListTable.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        EntitiesListTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        EntitiesListTable.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        EntitiesListTable.IsBuiltInContextMenuEnabled = False
        EntitiesListTable.Location = New System.Drawing.Point(126, 142)
        EntitiesListTable.Name = "EntitiesListTable"
        EntitiesListTable.ReadOnly = True
        EntitiesListTable.RowHeadersVisible = False
        EntitiesListTable.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        EntitiesListTable.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        EntitiesListTable.Size = New System.Drawing.Size(445, 142)
        EntitiesListTable.TabIndex = 54
        ' 
        ' ErrorProvider1
        ' 
        ErrorProvider1.ContainerControl = Me
        ' 
        ' GroupBox1
        ' 
        GroupBox1.AutoSize = True
        GroupBox1.Controls.Add(DatesInRowsOptions)
        GroupBox1.Controls.Add(DatesInColumnsOption)
        GroupBox1.Location = New System.Drawing.Point(12, 308)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New System.Drawing.Size(653, 60)
        GroupBox1.TabIndex = 60
        GroupBox1.TabStop = False
        GroupBox1.Text = "Orientation of Output"
        ' 
        ' DatesInRowsOptions
        ' 
        DatesInRowsOptions.AutoSize = True
        DatesInRowsOptions.Enabled = False
        DatesInRowsOptions.Location = New System.Drawing.Point(160, 19)
        DatesInRowsOptions.Name = "DatesInRowsOptions"
        DatesInRowsOptions.Size = New System.Drawing.Size(99, 19)
        DatesInRowsOptions.TabIndex = 1
        DatesInRowsOptions.Text = "Dates in a row"
        DatesInRowsOptions.UseVisualStyleBackColor = True
        ' 
        ' DatesInColumnsOption
        ' 
        DatesInColumnsOption.AutoSize = True
        DatesInColumnsOption.Checked = True
        DatesInColumnsOption.Location = New System.Drawing.Point(13, 19)
        DatesInColumnsOption.Name = "DatesInColumnsOption"
        DatesInColumnsOption.Size = New System.Drawing.Size(120, 19)
        DatesInColumnsOption.TabIndex = 0
        DatesInColumnsOption.TabStop = True
        DatesInColumnsOption.Text = "Dates in a column"
        DatesInColumnsOption.UseVisualStyleBackColor = True
        ' 
        ' ExportPaymentsForm
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(96F, 96F)
        ClientSize = New System.Drawing.Size(677, 642)
        Controls.Add(GroupBox1)
        Controls.Add(DataSourceGroupBox)
        Controls.Add(PreviewButton)
        Controls.Add(SaveToExcelButton)
        Controls.Add(DateInputGroupBox)
        Controls.Add(CancelButton_Renamed)
        Name = "ExportPaymentsForm"
        Text = "Export Payment Data to Excel"
        DateInputGroupBox.ResumeLayout(False)
        DateInputGroupBox.PerformLayout()
        DataSourceGroupBox.ResumeLayout(False)
        DataSourceGroupBox.PerformLayout()
        GroupingGroupBox.ResumeLayout(False)
        GroupingGroupBox.PerformLayout()
        CType(EntitiesListTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PreviewButton As System.Windows.Forms.Button
    Friend WithEvents NoResamplingOption As System.Windows.Forms.RadioButton
    Friend WithEvents SaveToExcelButton As System.Windows.Forms.Button
    Friend WithEvents SpecifyDatesOption As System.Windows.Forms.RadioButton
    Friend WithEvents DateInputGroupBox As System.Windows.Forms.GroupBox
    Public WithEvents RunNameTextBox As System.Windows.Forms.TextBox
    Public WithEvents RunBrowseButton As System.Windows.Forms.Button
    Public WithEvents DatabaseBrowseButton As System.Windows.Forms.Button
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents DatabaseTextBox As System.Windows.Forms.TextBox
    Public WithEvents EntityListLabel As System.Windows.Forms.Label
    Public WithEvents RunNameLabel As System.Windows.Forms.Label
    Public WithEvents DatabaseLabel As System.Windows.Forms.Label
    Friend WithEvents DataSourceGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DatesInRowsOptions As System.Windows.Forms.RadioButton
    Friend WithEvents DatesInColumnsOption As System.Windows.Forms.RadioButton
    Friend WithEvents EntitiesListTable As FUTURES.GUI.EvvezoListTable
    Public WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents UcDateIntervalStep1 As FUTURES.GUI.ucDateIntervalStep
    Friend WithEvents GroupingGroupBox As GroupBox
    Friend WithEvents GroupEntityRadioButton As RadioButton
    Friend WithEvents GroupAllRadioButon As RadioButton
End Class
