<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditActivityGroupForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditActivityGroupForm))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.BasicDataTabPage = New System.Windows.Forms.TabPage()
        Me.deleteItemButton = New System.Windows.Forms.Button()
        Me.addItemButton = New System.Windows.Forms.Button()
        Me.ActivitiesDataGridView = New EvvezoDataGridView()
        Me.ActivityColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.StartLinkColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.StartLagColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StartDateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CompletionLinkColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.CompletionLagColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CompletionDateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProjectGroupInfoLabel = New System.Windows.Forms.Label()
        Me.BasicDataGroupBox = New System.Windows.Forms.GroupBox()
        Me.ProjectGroupOverridingComboBox = New System.Windows.Forms.ComboBox()
        Me.ProjectGroupLabel = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ProjectsComboBox = New System.Windows.Forms.ComboBox()
        Me.ProjectLabel = New System.Windows.Forms.Label()
        Me.NameOfChangeBox = New System.Windows.Forms.TextBox()
        Me.DateCostGroupBox = New System.Windows.Forms.GroupBox()
        Me.CostTextBox = New System.Windows.Forms.TextBox()
        Me.EndDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.EndDateLabel = New System.Windows.Forms.Label()
        Me.StartDatePicker = New System.Windows.Forms.DateTimePicker()
        Me.CostLabel = New System.Windows.Forms.Label()
        Me.CashFlowComboBox = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.currencyComboBox = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.StartDateLabel = New System.Windows.Forms.Label()
        Me.RemarksTabPage = New System.Windows.Forms.TabPage()
        Me.RemarksTextBox = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.BasicDataTabPage.SuspendLayout()
        CType(Me.ActivitiesDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BasicDataGroupBox.SuspendLayout()
        Me.DateCostGroupBox.SuspendLayout()
        Me.RemarksTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.BasicDataTabPage)
        Me.TabControl1.Controls.Add(Me.RemarksTabPage)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 41)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(775, 625)
        Me.TabControl1.TabIndex = 37
        '
        'BasicDataTabPage
        '
        Me.BasicDataTabPage.AutoScroll = True
        Me.BasicDataTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.BasicDataTabPage.Controls.Add(Me.deleteItemButton)
        Me.BasicDataTabPage.Controls.Add(Me.addItemButton)
        Me.BasicDataTabPage.Controls.Add(Me.ActivitiesDataGridView)
        Me.BasicDataTabPage.Controls.Add(Me.ProjectGroupInfoLabel)
        Me.BasicDataTabPage.Controls.Add(Me.BasicDataGroupBox)
        Me.BasicDataTabPage.Controls.Add(Me.DateCostGroupBox)
        Me.BasicDataTabPage.Location = New System.Drawing.Point(4, 24)
        Me.BasicDataTabPage.Name = "BasicDataTabPage"
        Me.BasicDataTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.BasicDataTabPage.Size = New System.Drawing.Size(767, 597)
        Me.BasicDataTabPage.TabIndex = 0
        Me.BasicDataTabPage.Text = "Basic Data"
        '
        'deleteItemButton
        '
        Me.deleteItemButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.deleteItemButton.AutoSize = True
        Me.deleteItemButton.Location = New System.Drawing.Point(395, 568)
        Me.deleteItemButton.Name = "deleteItemButton"
        Me.deleteItemButton.Size = New System.Drawing.Size(97, 25)
        Me.deleteItemButton.TabIndex = 49
        Me.deleteItemButton.Text = "Delete item"
        '
        'addItemButton
        '
        Me.addItemButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.addItemButton.AutoSize = True
        Me.addItemButton.Location = New System.Drawing.Point(286, 568)
        Me.addItemButton.Name = "addItemButton"
        Me.addItemButton.Size = New System.Drawing.Size(97, 25)
        Me.addItemButton.TabIndex = 48
        Me.addItemButton.Text = "Add new item"
        '
        'ActivitiesDataGridView
        '
        Me.ActivitiesDataGridView.AllowUserToAddRows = False
        Me.ActivitiesDataGridView.AllowUserToDeleteRows = False
        Me.ActivitiesDataGridView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ActivitiesDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ActivitiesDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ActivityColumn, Me.StartLinkColumn, Me.StartLagColumn, Me.StartDateColumn, Me.CompletionLinkColumn, Me.CompletionLagColumn, Me.CompletionDateColumn})
        Me.ActivitiesDataGridView.IsBuiltInContextMenuEnabled = False
        Me.ActivitiesDataGridView.Location = New System.Drawing.Point(11, 294)
        Me.ActivitiesDataGridView.Name = "ActivitiesDataGridView"
        Me.ActivitiesDataGridView.Size = New System.Drawing.Size(743, 259)
        Me.ActivitiesDataGridView.TabIndex = 47
        '
        'ActivityColumn
        '
        Me.ActivityColumn.HeaderText = "Name of Well or Modification"
        Me.ActivityColumn.Name = "ActivityColumn"
        Me.ActivityColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'StartLinkColumn
        '
        Me.StartLinkColumn.HeaderText = "Linkage of Curb Start"
        Me.StartLinkColumn.Name = "StartLinkColumn"
        '
        'StartLagColumn
        '
        Me.StartLagColumn.HeaderText = "Curb Start Lag (days)"
        Me.StartLagColumn.Name = "StartLagColumn"
        '
        'StartDateColumn
        '
        Me.StartDateColumn.HeaderText = "Curb Start Date"
        Me.StartDateColumn.Name = "StartDateColumn"
        Me.StartDateColumn.ReadOnly = True
        '
        'CompletionLinkColumn
        '
        Me.CompletionLinkColumn.HeaderText = "Linkage of Completion"
        Me.CompletionLinkColumn.Name = "CompletionLinkColumn"
        '
        'CompletionLagColumn
        '
        Me.CompletionLagColumn.HeaderText = "Completion Lag (days)"
        Me.CompletionLagColumn.Name = "CompletionLagColumn"
        Me.CompletionLagColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.CompletionLagColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CompletionDateColumn
        '
        Me.CompletionDateColumn.HeaderText = "Completion Date"
        Me.CompletionDateColumn.Name = "CompletionDateColumn"
        Me.CompletionDateColumn.ReadOnly = True
        '
        'ProjectGroupInfoLabel
        '
        Me.ProjectGroupInfoLabel.Location = New System.Drawing.Point(387, 108)
        Me.ProjectGroupInfoLabel.Name = "ProjectGroupInfoLabel"
        Me.ProjectGroupInfoLabel.Size = New System.Drawing.Size(212, 36)
        Me.ProjectGroupInfoLabel.TabIndex = 41
        Me.ProjectGroupInfoLabel.Text = "(e.g. ""Producing"", while rest of the project is still ""Approved"")"
        '
        'BasicDataGroupBox
        '
        Me.BasicDataGroupBox.Controls.Add(Me.ProjectGroupOverridingComboBox)
        Me.BasicDataGroupBox.Controls.Add(Me.ProjectGroupLabel)
        Me.BasicDataGroupBox.Controls.Add(Me.Label5)
        Me.BasicDataGroupBox.Controls.Add(Me.ProjectsComboBox)
        Me.BasicDataGroupBox.Controls.Add(Me.ProjectLabel)
        Me.BasicDataGroupBox.Controls.Add(Me.NameOfChangeBox)
        Me.BasicDataGroupBox.Location = New System.Drawing.Point(6, 8)
        Me.BasicDataGroupBox.Name = "BasicDataGroupBox"
        Me.BasicDataGroupBox.Size = New System.Drawing.Size(375, 153)
        Me.BasicDataGroupBox.TabIndex = 21
        Me.BasicDataGroupBox.TabStop = False
        Me.BasicDataGroupBox.Text = "Basic Data"
        '
        'ProjectGroupOverridingComboBox
        '
        Me.ProjectGroupOverridingComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProjectGroupOverridingComboBox.FormattingEnabled = True
        Me.ProjectGroupOverridingComboBox.Location = New System.Drawing.Point(136, 100)
        Me.ProjectGroupOverridingComboBox.Name = "ProjectGroupOverridingComboBox"
        Me.ProjectGroupOverridingComboBox.Size = New System.Drawing.Size(223, 23)
        Me.ProjectGroupOverridingComboBox.TabIndex = 36
        '
        'ProjectGroupLabel
        '
        Me.ProjectGroupLabel.AutoSize = True
        Me.ProjectGroupLabel.Location = New System.Drawing.Point(34, 103)
        Me.ProjectGroupLabel.MaximumSize = New System.Drawing.Size(121, 0)
        Me.ProjectGroupLabel.Name = "ProjectGroupLabel"
        Me.ProjectGroupLabel.Size = New System.Drawing.Size(97, 30)
        Me.ProjectGroupLabel.TabIndex = 35
        Me.ProjectGroupLabel.Text = "Group overriding project's group"
        Me.ProjectGroupLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(8, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(132, 15)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Name of Activity Group"
        '
        'ProjectsComboBox
        '
        Me.ProjectsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProjectsComboBox.FormattingEnabled = True
        Me.ProjectsComboBox.Location = New System.Drawing.Point(136, 65)
        Me.ProjectsComboBox.Name = "ProjectsComboBox"
        Me.ProjectsComboBox.Size = New System.Drawing.Size(223, 23)
        Me.ProjectsComboBox.TabIndex = 2
        '
        'ProjectLabel
        '
        Me.ProjectLabel.Location = New System.Drawing.Point(11, 68)
        Me.ProjectLabel.Name = "ProjectLabel"
        Me.ProjectLabel.Size = New System.Drawing.Size(119, 26)
        Me.ProjectLabel.TabIndex = 1
        Me.ProjectLabel.Text = "Project"
        Me.ProjectLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NameOfChangeBox
        '
        Me.NameOfChangeBox.AcceptsReturn = True
        Me.NameOfChangeBox.BackColor = System.Drawing.SystemColors.Window
        Me.NameOfChangeBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.NameOfChangeBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NameOfChangeBox.Location = New System.Drawing.Point(136, 19)
        Me.NameOfChangeBox.MaxLength = 0
        Me.NameOfChangeBox.Name = "NameOfChangeBox"
        Me.NameOfChangeBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NameOfChangeBox.Size = New System.Drawing.Size(223, 23)
        Me.NameOfChangeBox.TabIndex = 3
        Me.NameOfChangeBox.Text = "Facilities upgrade 1"
        '
        'DateCostGroupBox
        '
        Me.DateCostGroupBox.AutoSize = True
        Me.DateCostGroupBox.Controls.Add(Me.CostTextBox)
        Me.DateCostGroupBox.Controls.Add(Me.EndDatePicker)
        Me.DateCostGroupBox.Controls.Add(Me.EndDateLabel)
        Me.DateCostGroupBox.Controls.Add(Me.StartDatePicker)
        Me.DateCostGroupBox.Controls.Add(Me.CostLabel)
        Me.DateCostGroupBox.Controls.Add(Me.CashFlowComboBox)
        Me.DateCostGroupBox.Controls.Add(Me.Label9)
        Me.DateCostGroupBox.Controls.Add(Me.currencyComboBox)
        Me.DateCostGroupBox.Controls.Add(Me.Label15)
        Me.DateCostGroupBox.Controls.Add(Me.StartDateLabel)
        Me.DateCostGroupBox.Location = New System.Drawing.Point(3, 167)
        Me.DateCostGroupBox.Name = "DateCostGroupBox"
        Me.DateCostGroupBox.Size = New System.Drawing.Size(747, 124)
        Me.DateCostGroupBox.TabIndex = 39
        Me.DateCostGroupBox.TabStop = False
        Me.DateCostGroupBox.Text = "Date and Cost"
        '
        'CostTextBox
        '
        Me.CostTextBox.AcceptsReturn = True
        Me.CostTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.CostTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CostTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CostTextBox.Location = New System.Drawing.Point(450, 51)
        Me.CostTextBox.MaxLength = 0
        Me.CostTextBox.Name = "CostTextBox"
        Me.CostTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CostTextBox.Size = New System.Drawing.Size(130, 23)
        Me.CostTextBox.TabIndex = 39
        '
        'EndDatePicker
        '
        Me.EndDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EndDatePicker.Location = New System.Drawing.Point(139, 48)
        Me.EndDatePicker.Name = "EndDatePicker"
        Me.EndDatePicker.Size = New System.Drawing.Size(156, 23)
        Me.EndDatePicker.TabIndex = 45
        Me.EndDatePicker.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'EndDateLabel
        '
        Me.EndDateLabel.AutoSize = True
        Me.EndDateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.EndDateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EndDateLabel.Location = New System.Drawing.Point(39, 55)
        Me.EndDateLabel.Name = "EndDateLabel"
        Me.EndDateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EndDateLabel.Size = New System.Drawing.Size(97, 15)
        Me.EndDateLabel.TabIndex = 44
        Me.EndDateLabel.Text = "Completion Date"
        '
        'StartDatePicker
        '
        Me.StartDatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.StartDatePicker.Location = New System.Drawing.Point(139, 20)
        Me.StartDatePicker.Name = "StartDatePicker"
        Me.StartDatePicker.Size = New System.Drawing.Size(156, 23)
        Me.StartDatePicker.TabIndex = 38
        Me.StartDatePicker.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'CostLabel
        '
        Me.CostLabel.AutoSize = True
        Me.CostLabel.BackColor = System.Drawing.SystemColors.Control
        Me.CostLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CostLabel.Location = New System.Drawing.Point(385, 54)
        Me.CostLabel.Name = "CostLabel"
        Me.CostLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CostLabel.Size = New System.Drawing.Size(64, 15)
        Me.CostLabel.TabIndex = 37
        Me.CostLabel.Text = "Cost (MM)"
        '
        'CashFlowComboBox
        '
        Me.CashFlowComboBox.FormattingEnabled = True
        Me.CashFlowComboBox.Location = New System.Drawing.Point(450, 79)
        Me.CashFlowComboBox.Name = "CashFlowComboBox"
        Me.CashFlowComboBox.Size = New System.Drawing.Size(130, 23)
        Me.CashFlowComboBox.TabIndex = 20
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(387, 82)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(58, 15)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "CashFlow"
        '
        'currencyComboBox
        '
        Me.currencyComboBox.FormattingEnabled = True
        Me.currencyComboBox.Location = New System.Drawing.Point(450, 24)
        Me.currencyComboBox.Name = "currencyComboBox"
        Me.currencyComboBox.Size = New System.Drawing.Size(129, 23)
        Me.currencyComboBox.TabIndex = 18
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(392, 27)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(55, 15)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Currency"
        '
        'StartDateLabel
        '
        Me.StartDateLabel.AutoSize = True
        Me.StartDateLabel.BackColor = System.Drawing.SystemColors.Control
        Me.StartDateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StartDateLabel.Location = New System.Drawing.Point(75, 27)
        Me.StartDateLabel.Name = "StartDateLabel"
        Me.StartDateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartDateLabel.Size = New System.Drawing.Size(58, 15)
        Me.StartDateLabel.TabIndex = 12
        Me.StartDateLabel.Text = "Start Date"
        '
        'RemarksTabPage
        '
        Me.RemarksTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.RemarksTabPage.Controls.Add(Me.RemarksTextBox)
        Me.RemarksTabPage.Location = New System.Drawing.Point(4, 24)
        Me.RemarksTabPage.Name = "RemarksTabPage"
        Me.RemarksTabPage.Size = New System.Drawing.Size(767, 603)
        Me.RemarksTabPage.TabIndex = 4
        Me.RemarksTabPage.Text = "Remarks"
        '
        'RemarksTextBox
        '
        Me.RemarksTextBox.AcceptsReturn = True
        Me.RemarksTextBox.AcceptsTab = True
        Me.RemarksTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RemarksTextBox.Location = New System.Drawing.Point(0, 0)
        Me.RemarksTextBox.Multiline = True
        Me.RemarksTextBox.Name = "RemarksTextBox"
        Me.RemarksTextBox.Size = New System.Drawing.Size(767, 603)
        Me.RemarksTextBox.TabIndex = 1
        '
        'EditActivityGroupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(775, 715)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MaximizeBox = False
        Me.Name = "EditActivityGroupForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Edit Activity Group"
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.BasicDataTabPage.ResumeLayout(False)
        Me.BasicDataTabPage.PerformLayout()
        CType(Me.ActivitiesDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BasicDataGroupBox.ResumeLayout(False)
        Me.BasicDataGroupBox.PerformLayout()
        Me.DateCostGroupBox.ResumeLayout(False)
        Me.DateCostGroupBox.PerformLayout()
        Me.RemarksTabPage.ResumeLayout(False)
        Me.RemarksTabPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents BasicDataTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ProjectGroupInfoLabel As System.Windows.Forms.Label
    Friend WithEvents BasicDataGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ProjectGroupOverridingComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ProjectGroupLabel As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ProjectsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ProjectLabel As System.Windows.Forms.Label
    Friend WithEvents NameOfChangeBox As System.Windows.Forms.TextBox
    Friend WithEvents DateCostGroupBox As System.Windows.Forms.GroupBox
    Public WithEvents CostTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StartDatePicker As System.Windows.Forms.DateTimePicker
    Public WithEvents CostLabel As System.Windows.Forms.Label
    Friend WithEvents CashFlowComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents currencyComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents StartDateLabel As System.Windows.Forms.Label
    Friend WithEvents RemarksTabPage As System.Windows.Forms.TabPage
    Friend WithEvents RemarksTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EndDatePicker As System.Windows.Forms.DateTimePicker
    Public WithEvents EndDateLabel As System.Windows.Forms.Label
    Friend WithEvents ActivitiesDataGridView As EvvezoDataGridView
    Friend WithEvents addItemButton As System.Windows.Forms.Button
    Friend WithEvents deleteItemButton As System.Windows.Forms.Button
    Friend WithEvents ActivityColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents StartLinkColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents StartLagColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StartDateColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CompletionLinkColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents CompletionLagColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CompletionDateColumn As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
