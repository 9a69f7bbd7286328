Partial Friend Class MACTableForm
    Inherits ModelViewControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.WellsDGV = New EvvezoDataGridView()
        Me.ApprovalManagerContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReadSettingsFromSavedScenarioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AssignToCategoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AssignToProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlacehToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AssignToReportingGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisableWellScenarioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.FilterByToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterEqualsCurrentCellToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterDoesNotEqualCurrentCellToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.FilterContainsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterDoesNotContainToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.FilterApprovalEqualsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterApprovalDoesNotEqualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.FilterEnabledEqualsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterEnabledDoesNotEqualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterEnabledDisabledToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ReapplyFiltersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearFilterOnColumnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearFilterOnApprovalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearFilterOnEnabledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearAllFiltersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveReadSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveCurrentSelectionToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadSelectionFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetToWorkingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetToSubmittedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetToApprovedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetToEndorsedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewParentNetworkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowHideSummaryAndApprovalPDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WellsHeadersDGV = New EvvezoDataGridView()
        Me.clmEntities = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmMaturity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCumulatives = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmHistoricalRates = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmOilReserves = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmGasReserves = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmOilStartingRates = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmGasStartingRates = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmStartDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmAutoFit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmRemarks = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvWellSummary = New EvvezoDataGridView()
        Me.SummaryLabel = New System.Windows.Forms.Label()
        Me.dgvLegendForWells = New EvvezoDataGridView()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CheckHistoricalsButton = New System.Windows.Forms.Button()
        Me.DisplayWellsItalicsCheckBox = New System.Windows.Forms.CheckBox()
        Me.DisplayWellsStrikeOutCheckBox = New System.Windows.Forms.CheckBox()
        Me.ItalicsWellsLabel = New System.Windows.Forms.Label()
        Me.StrikeOutWellsLabel = New System.Windows.Forms.Label()
        Me.IncludeDisabledWellsCheckBox = New System.Windows.Forms.CheckBox()
        Me.DisplayFieldCheckBox = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.WellsTabPage = New System.Windows.Forms.TabPage()
        Me.WellSplitPanel = New EvvezoCollapsibleSplitContainer()
        Me.WellsLegendPanel = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.dgvWellApproval = New EvvezoDataGridView()
        Me.clmLevel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmUserName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WellApprovalLabel = New System.Windows.Forms.Label()
        Me.NodesTabPage = New System.Windows.Forms.TabPage()
        Me.NodesSplitPanel = New EvvezoCollapsibleSplitContainer()
        Me.NodesDGV = New EvvezoDataGridView()
        Me.NodesLegendPanel = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel5 = New System.Windows.Forms.FlowLayoutPanel()
        Me.DisplayNodesStrikeOutCheckBox = New System.Windows.Forms.CheckBox()
        Me.StrikeOutNodesLabel = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel6 = New System.Windows.Forms.FlowLayoutPanel()
        Me.DisplayNodesItalicsCheckBox = New System.Windows.Forms.CheckBox()
        Me.ItalicsNodesLabel = New System.Windows.Forms.Label()
        Me.dgvLegendForNodes = New EvvezoDataGridView()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NodesHeadersDGV = New EvvezoDataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvNodeApproval = New EvvezoDataGridView()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NodeApprovalLabel = New System.Windows.Forms.Label()
        Me.ModificationsTabPage = New System.Windows.Forms.TabPage()
        Me.ModificationsSplitPanel = New EvvezoCollapsibleSplitContainer()
        Me.ModificationsDGV = New EvvezoDataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dgvLegendForModifications = New EvvezoDataGridView()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModificationsHeadersDGV = New EvvezoDataGridView()
        Me.ModHeaderBasicColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModHeaderMaturityColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModHeaderImplementationColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModHeaderTerminationColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModHeaderRemarksColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvModificationApproval = New EvvezoDataGridView()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModificationApprovalLabel = New System.Windows.Forms.Label()
        CType(Me.WellsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ApprovalManagerContextMenuStrip.SuspendLayout()
        CType(Me.WellsHeadersDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvWellSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLegendForWells, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.WellsTabPage.SuspendLayout()
        CType(Me.WellSplitPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WellSplitPanel.Panel1.SuspendLayout()
        Me.WellSplitPanel.Panel2.SuspendLayout()
        Me.WellSplitPanel.SuspendLayout()
        Me.WellsLegendPanel.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.dgvWellApproval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NodesTabPage.SuspendLayout()
        CType(Me.NodesSplitPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NodesSplitPanel.Panel1.SuspendLayout()
        Me.NodesSplitPanel.Panel2.SuspendLayout()
        Me.NodesSplitPanel.SuspendLayout()
        CType(Me.NodesDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NodesLegendPanel.SuspendLayout()
        Me.FlowLayoutPanel5.SuspendLayout()
        Me.FlowLayoutPanel6.SuspendLayout()
        CType(Me.dgvLegendForNodes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NodesHeadersDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvNodeApproval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ModificationsTabPage.SuspendLayout()
        CType(Me.ModificationsSplitPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ModificationsSplitPanel.Panel1.SuspendLayout()
        Me.ModificationsSplitPanel.Panel2.SuspendLayout()
        Me.ModificationsSplitPanel.SuspendLayout()
        CType(Me.ModificationsDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvLegendForModifications, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ModificationsHeadersDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvModificationApproval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WellsDGV
        '
        Me.WellsDGV.AllowUserToAddRows = False
        Me.WellsDGV.AllowUserToDeleteRows = False
        Me.WellsDGV.AllowUserToResizeRows = False
        Me.WellsDGV.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.WellsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.WellsDGV.ContextMenuStrip = Me.ApprovalManagerContextMenuStrip
        Me.WellsDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WellsDGV.IsBuiltInContextMenuEnabled = False
        Me.WellsDGV.Location = New System.Drawing.Point(0, 60)
        Me.WellsDGV.Margin = New System.Windows.Forms.Padding(2)
        Me.WellsDGV.Name = "WellsDGV"
        Me.WellsDGV.ReadOnly = True
        Me.WellsDGV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.WellsDGV.Size = New System.Drawing.Size(1229, 263)
        Me.WellsDGV.TabIndex = 1
        '
        'ApprovalManagerContextMenuStrip
        '
        Me.ApprovalManagerContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.ReadSettingsFromSavedScenarioToolStripMenuItem, Me.ToolStripSeparator3, Me.AssignToCategoryToolStripMenuItem, Me.AssignToProjectToolStripMenuItem, Me.AssignToReportingGroupToolStripMenuItem, Me.DisableWellScenarioToolStripMenuItem, Me.ToolStripSeparator4, Me.FilterByToolStripMenuItem, Me.SaveReadSelectionToolStripMenuItem, Me.ToolStripSeparator1, Me.SetToWorkingToolStripMenuItem, Me.SetToSubmittedToolStripMenuItem, Me.SetToApprovedToolStripMenuItem, Me.SetToEndorsedToolStripMenuItem, Me.ToolStripSeparator8, Me.ViewParentNetworkToolStripMenuItem, Me.ShowHideSummaryAndApprovalPDetailsToolStripMenuItem})
        Me.ApprovalManagerContextMenuStrip.Name = "ContextMenuStrip1"
        Me.ApprovalManagerContextMenuStrip.Size = New System.Drawing.Size(266, 320)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(262, 6)
        '
        'ReadSettingsFromSavedScenarioToolStripMenuItem
        '
        Me.ReadSettingsFromSavedScenarioToolStripMenuItem.Name = "ReadSettingsFromSavedScenarioToolStripMenuItem"
        Me.ReadSettingsFromSavedScenarioToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ReadSettingsFromSavedScenarioToolStripMenuItem.Text = "Read settings from saved Scenario"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(262, 6)
        '
        'AssignToCategoryToolStripMenuItem
        '
        Me.AssignToCategoryToolStripMenuItem.Name = "AssignToCategoryToolStripMenuItem"
        Me.AssignToCategoryToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.AssignToCategoryToolStripMenuItem.Text = "Assign to Category"
        '
        'AssignToProjectToolStripMenuItem
        '
        Me.AssignToProjectToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PlacehToolStripMenuItem})
        Me.AssignToProjectToolStripMenuItem.Name = "AssignToProjectToolStripMenuItem"
        Me.AssignToProjectToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.AssignToProjectToolStripMenuItem.Text = "Assign To Project"
        '
        'PlacehToolStripMenuItem
        '
        Me.PlacehToolStripMenuItem.Name = "PlacehToolStripMenuItem"
        Me.PlacehToolStripMenuItem.Size = New System.Drawing.Size(343, 22)
        Me.PlacehToolStripMenuItem.Text = "<placeholder so dropdown arrow is always visible>"
        '
        'AssignToReportingGroupToolStripMenuItem
        '
        Me.AssignToReportingGroupToolStripMenuItem.Name = "AssignToReportingGroupToolStripMenuItem"
        Me.AssignToReportingGroupToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.AssignToReportingGroupToolStripMenuItem.Text = "Assign to Reporting Group"
        '
        'DisableWellScenarioToolStripMenuItem
        '
        Me.DisableWellScenarioToolStripMenuItem.CheckOnClick = True
        Me.DisableWellScenarioToolStripMenuItem.Enabled = False
        Me.DisableWellScenarioToolStripMenuItem.Name = "DisableWellScenarioToolStripMenuItem"
        Me.DisableWellScenarioToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.DisableWellScenarioToolStripMenuItem.Text = "Exclude From Calculations"
        Me.DisableWellScenarioToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(262, 6)
        '
        'FilterByToolStripMenuItem
        '
        Me.FilterByToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilterEqualsCurrentCellToolStripMenuItem, Me.FilterDoesNotEqualCurrentCellToolStripMenuItem, Me.ToolStripSeparator10, Me.FilterContainsToolStripMenuItem, Me.FilterDoesNotContainToolStripMenuItem, Me.ToolStripSeparator11, Me.FilterApprovalEqualsToolStripMenuItem, Me.FilterApprovalDoesNotEqualToolStripMenuItem, Me.ToolStripSeparator12, Me.FilterEnabledEqualsToolStripMenuItem, Me.FilterEnabledDoesNotEqualToolStripMenuItem, Me.FilterEnabledDisabledToolStripSeparator, Me.ReapplyFiltersToolStripMenuItem, Me.ClearFilterOnColumnToolStripMenuItem, Me.ClearFilterOnApprovalToolStripMenuItem, Me.ClearFilterOnEnabledToolStripMenuItem, Me.ClearAllFiltersToolStripMenuItem})
        Me.FilterByToolStripMenuItem.Name = "FilterByToolStripMenuItem"
        Me.FilterByToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.FilterByToolStripMenuItem.Text = "Filter"
        '
        'FilterEqualsCurrentCellToolStripMenuItem
        '
        Me.FilterEqualsCurrentCellToolStripMenuItem.Name = "FilterEqualsCurrentCellToolStripMenuItem"
        Me.FilterEqualsCurrentCellToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.FilterEqualsCurrentCellToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.FilterEqualsCurrentCellToolStripMenuItem.Text = "Equals Current Cell"
        '
        'FilterDoesNotEqualCurrentCellToolStripMenuItem
        '
        Me.FilterDoesNotEqualCurrentCellToolStripMenuItem.Name = "FilterDoesNotEqualCurrentCellToolStripMenuItem"
        Me.FilterDoesNotEqualCurrentCellToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.FilterDoesNotEqualCurrentCellToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.FilterDoesNotEqualCurrentCellToolStripMenuItem.Text = "Does Not Equal Current Cell"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(316, 6)
        '
        'FilterContainsToolStripMenuItem
        '
        Me.FilterContainsToolStripMenuItem.Name = "FilterContainsToolStripMenuItem"
        Me.FilterContainsToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.FilterContainsToolStripMenuItem.Text = "Contains..."
        '
        'FilterDoesNotContainToolStripMenuItem
        '
        Me.FilterDoesNotContainToolStripMenuItem.Name = "FilterDoesNotContainToolStripMenuItem"
        Me.FilterDoesNotContainToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.FilterDoesNotContainToolStripMenuItem.Text = "Does Not Contain..."
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(316, 6)
        '
        'FilterApprovalEqualsToolStripMenuItem
        '
        Me.FilterApprovalEqualsToolStripMenuItem.Name = "FilterApprovalEqualsToolStripMenuItem"
        Me.FilterApprovalEqualsToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.FilterApprovalEqualsToolStripMenuItem.Text = "Approval Status Equals Current Row"
        '
        'FilterApprovalDoesNotEqualToolStripMenuItem
        '
        Me.FilterApprovalDoesNotEqualToolStripMenuItem.Name = "FilterApprovalDoesNotEqualToolStripMenuItem"
        Me.FilterApprovalDoesNotEqualToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.FilterApprovalDoesNotEqualToolStripMenuItem.Text = "Approval Status Does Not Equal Current Row"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(316, 6)
        '
        'FilterEnabledEqualsToolStripMenuItem
        '
        Me.FilterEnabledEqualsToolStripMenuItem.Name = "FilterEnabledEqualsToolStripMenuItem"
        Me.FilterEnabledEqualsToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.FilterEnabledEqualsToolStripMenuItem.Text = "Enabled/Disabled Equals Current Row"
        '
        'FilterEnabledDoesNotEqualToolStripMenuItem
        '
        Me.FilterEnabledDoesNotEqualToolStripMenuItem.Name = "FilterEnabledDoesNotEqualToolStripMenuItem"
        Me.FilterEnabledDoesNotEqualToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.FilterEnabledDoesNotEqualToolStripMenuItem.Text = "Enabled/Disabled Does Not Equal Current Row"
        '
        'FilterEnabledDisabledToolStripSeparator
        '
        Me.FilterEnabledDisabledToolStripSeparator.Name = "FilterEnabledDisabledToolStripSeparator"
        Me.FilterEnabledDisabledToolStripSeparator.Size = New System.Drawing.Size(316, 6)
        '
        'ReapplyFiltersToolStripMenuItem
        '
        Me.ReapplyFiltersToolStripMenuItem.Name = "ReapplyFiltersToolStripMenuItem"
        Me.ReapplyFiltersToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.ReapplyFiltersToolStripMenuItem.Text = "Reapply Filters"
        '
        'ClearFilterOnColumnToolStripMenuItem
        '
        Me.ClearFilterOnColumnToolStripMenuItem.Name = "ClearFilterOnColumnToolStripMenuItem"
        Me.ClearFilterOnColumnToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.ClearFilterOnColumnToolStripMenuItem.Text = "Clear Filter on Current Column"
        '
        'ClearFilterOnApprovalToolStripMenuItem
        '
        Me.ClearFilterOnApprovalToolStripMenuItem.Name = "ClearFilterOnApprovalToolStripMenuItem"
        Me.ClearFilterOnApprovalToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.ClearFilterOnApprovalToolStripMenuItem.Text = "Clear Filter on Approval Status"
        '
        'ClearFilterOnEnabledToolStripMenuItem
        '
        Me.ClearFilterOnEnabledToolStripMenuItem.Name = "ClearFilterOnEnabledToolStripMenuItem"
        Me.ClearFilterOnEnabledToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.ClearFilterOnEnabledToolStripMenuItem.Text = "Clear Filter on Enabled/Disabled"
        '
        'ClearAllFiltersToolStripMenuItem
        '
        Me.ClearAllFiltersToolStripMenuItem.Name = "ClearAllFiltersToolStripMenuItem"
        Me.ClearAllFiltersToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.ClearAllFiltersToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.ClearAllFiltersToolStripMenuItem.Text = "Clear All Filters"
        '
        'SaveReadSelectionToolStripMenuItem
        '
        Me.SaveReadSelectionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveCurrentSelectionToFileToolStripMenuItem, Me.ReadSelectionFromFileToolStripMenuItem})
        Me.SaveReadSelectionToolStripMenuItem.Name = "SaveReadSelectionToolStripMenuItem"
        Me.SaveReadSelectionToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.SaveReadSelectionToolStripMenuItem.Text = "Save/Read Selection"
        '
        'SaveCurrentSelectionToFileToolStripMenuItem
        '
        Me.SaveCurrentSelectionToFileToolStripMenuItem.Name = "SaveCurrentSelectionToFileToolStripMenuItem"
        Me.SaveCurrentSelectionToFileToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.SaveCurrentSelectionToFileToolStripMenuItem.Text = "Save Current Selection to File..."
        '
        'ReadSelectionFromFileToolStripMenuItem
        '
        Me.ReadSelectionFromFileToolStripMenuItem.Name = "ReadSelectionFromFileToolStripMenuItem"
        Me.ReadSelectionFromFileToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.ReadSelectionFromFileToolStripMenuItem.Text = "Read Selection from File..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(262, 6)
        '
        'SetToWorkingToolStripMenuItem
        '
        Me.SetToWorkingToolStripMenuItem.Name = "SetToWorkingToolStripMenuItem"
        Me.SetToWorkingToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.SetToWorkingToolStripMenuItem.Text = "Reset status to Working"
        '
        'SetToSubmittedToolStripMenuItem
        '
        Me.SetToSubmittedToolStripMenuItem.Image = My.Resources.Resources.redbox
        Me.SetToSubmittedToolStripMenuItem.Name = "SetToSubmittedToolStripMenuItem"
        Me.SetToSubmittedToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.SetToSubmittedToolStripMenuItem.Text = "Submit for Approval"
        '
        'SetToApprovedToolStripMenuItem
        '
        Me.SetToApprovedToolStripMenuItem.Image = My.Resources.Resources.yellowbox
        Me.SetToApprovedToolStripMenuItem.Name = "SetToApprovedToolStripMenuItem"
        Me.SetToApprovedToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.SetToApprovedToolStripMenuItem.Text = "Approve"
        '
        'SetToEndorsedToolStripMenuItem
        '
        Me.SetToEndorsedToolStripMenuItem.Image = My.Resources.Resources.greenbox
        Me.SetToEndorsedToolStripMenuItem.Name = "SetToEndorsedToolStripMenuItem"
        Me.SetToEndorsedToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.SetToEndorsedToolStripMenuItem.Text = "Endorse"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(262, 6)
        '
        'ViewParentNetworkToolStripMenuItem
        '
        Me.ViewParentNetworkToolStripMenuItem.Name = "ViewParentNetworkToolStripMenuItem"
        Me.ViewParentNetworkToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ViewParentNetworkToolStripMenuItem.Text = "Show Parent Network Map"
        '
        'ShowHideSummaryAndApprovalPDetailsToolStripMenuItem
        '
        Me.ShowHideSummaryAndApprovalPDetailsToolStripMenuItem.Name = "ShowHideSummaryAndApprovalPDetailsToolStripMenuItem"
        Me.ShowHideSummaryAndApprovalPDetailsToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ShowHideSummaryAndApprovalPDetailsToolStripMenuItem.Text = "Hide Summary and Approval Details"
        '
        'WellsHeadersDGV
        '
        Me.WellsHeadersDGV.AllowUserToAddRows = False
        Me.WellsHeadersDGV.AllowUserToDeleteRows = False
        Me.WellsHeadersDGV.AllowUserToResizeColumns = False
        Me.WellsHeadersDGV.AllowUserToResizeRows = False
        Me.WellsHeadersDGV.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders
        Me.WellsHeadersDGV.ColumnHeadersHeight = 60
        Me.WellsHeadersDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.WellsHeadersDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmEntities, Me.clmMaturity, Me.clmCumulatives, Me.clmHistoricalRates, Me.clmOilReserves, Me.clmGasReserves, Me.clmOilStartingRates, Me.clmGasStartingRates, Me.clmStartDate, Me.clmAutoFit, Me.clmRemarks})
        Me.WellsHeadersDGV.Dock = System.Windows.Forms.DockStyle.Top
        Me.WellsHeadersDGV.Enabled = False
        Me.WellsHeadersDGV.IsBuiltInContextMenuEnabled = False
        Me.WellsHeadersDGV.Location = New System.Drawing.Point(0, 0)
        Me.WellsHeadersDGV.Margin = New System.Windows.Forms.Padding(2)
        Me.WellsHeadersDGV.Name = "WellsHeadersDGV"
        Me.WellsHeadersDGV.ReadOnly = True
        Me.WellsHeadersDGV.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.WellsHeadersDGV.Size = New System.Drawing.Size(1229, 60)
        Me.WellsHeadersDGV.TabIndex = 0
        '
        'clmEntities
        '
        Me.clmEntities.HeaderText = "Wells"
        Me.clmEntities.Name = "clmEntities"
        Me.clmEntities.ReadOnly = True
        '
        'clmMaturity
        '
        Me.clmMaturity.HeaderText = "Implementation"
        Me.clmMaturity.Name = "clmMaturity"
        Me.clmMaturity.ReadOnly = True
        '
        'clmCumulatives
        '
        Me.clmCumulatives.HeaderText = "Cumulative Production"
        Me.clmCumulatives.Name = "clmCumulatives"
        Me.clmCumulatives.ReadOnly = True
        '
        'clmHistoricalRates
        '
        Me.clmHistoricalRates.HeaderText = "Last Historical Rates"
        Me.clmHistoricalRates.Name = "clmHistoricalRates"
        Me.clmHistoricalRates.ReadOnly = True
        '
        'clmOilReserves
        '
        Me.clmOilReserves.HeaderText = "Oil Technical Reserves"
        Me.clmOilReserves.Name = "clmOilReserves"
        Me.clmOilReserves.ReadOnly = True
        '
        'clmGasReserves
        '
        Me.clmGasReserves.HeaderText = "Gas Technical Reserves"
        Me.clmGasReserves.Name = "clmGasReserves"
        Me.clmGasReserves.ReadOnly = True
        '
        'clmOilStartingRates
        '
        Me.clmOilStartingRates.HeaderText = "Oil Starting Rates"
        Me.clmOilStartingRates.Name = "clmOilStartingRates"
        Me.clmOilStartingRates.ReadOnly = True
        '
        'clmGasStartingRates
        '
        Me.clmGasStartingRates.HeaderText = "Gas Starting Rates"
        Me.clmGasStartingRates.Name = "clmGasStartingRates"
        Me.clmGasStartingRates.ReadOnly = True
        '
        'clmStartDate
        '
        Me.clmStartDate.HeaderText = "Well Completion Date"
        Me.clmStartDate.Name = "clmStartDate"
        Me.clmStartDate.ReadOnly = True
        '
        'clmAutoFit
        '
        Me.clmAutoFit.HeaderText = "Decline Autofit"
        Me.clmAutoFit.Name = "clmAutoFit"
        Me.clmAutoFit.ReadOnly = True
        '
        'clmRemarks
        '
        Me.clmRemarks.HeaderText = ""
        Me.clmRemarks.Name = "clmRemarks"
        Me.clmRemarks.ReadOnly = True
        '
        'dgvWellSummary
        '
        Me.dgvWellSummary.AccessibleDescription = ""
        Me.dgvWellSummary.AllowUserToAddRows = False
        Me.dgvWellSummary.AllowUserToDeleteRows = False
        Me.dgvWellSummary.AllowUserToResizeRows = False
        Me.dgvWellSummary.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvWellSummary.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvWellSummary.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvWellSummary.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.dgvWellSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvWellSummary.IsBuiltInContextMenuEnabled = False
        Me.dgvWellSummary.Location = New System.Drawing.Point(2, 22)
        Me.dgvWellSummary.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvWellSummary.Name = "dgvWellSummary"
        Me.dgvWellSummary.ReadOnly = True
        Me.dgvWellSummary.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvWellSummary.Size = New System.Drawing.Size(885, 157)
        Me.dgvWellSummary.TabIndex = 4
        '
        'SummaryLabel
        '
        Me.SummaryLabel.AutoSize = True
        Me.SummaryLabel.Location = New System.Drawing.Point(2, 5)
        Me.SummaryLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.SummaryLabel.Name = "SummaryLabel"
        Me.SummaryLabel.Size = New System.Drawing.Size(58, 15)
        Me.SummaryLabel.TabIndex = 3
        Me.SummaryLabel.Text = "Summary"
        '
        'dgvLegendForWells
        '
        Me.dgvLegendForWells.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvLegendForWells.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLegendForWells.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLegendForWells.ColumnHeadersVisible = False
        Me.dgvLegendForWells.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column7, Me.Column9, Me.Column10, Me.Column8})
        Me.dgvLegendForWells.Enabled = False
        Me.dgvLegendForWells.IsBuiltInContextMenuEnabled = False
        Me.dgvLegendForWells.Location = New System.Drawing.Point(5, 5)
        Me.dgvLegendForWells.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvLegendForWells.Name = "dgvLegendForWells"
        Me.dgvLegendForWells.RowHeadersVisible = False
        Me.dgvLegendForWells.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvLegendForWells.Size = New System.Drawing.Size(337, 32)
        Me.dgvLegendForWells.TabIndex = 2
        '
        'Column7
        '
        Me.Column7.HeaderText = "Column7"
        Me.Column7.Name = "Column7"
        '
        'Column9
        '
        Me.Column9.HeaderText = "Column9"
        Me.Column9.Name = "Column9"
        '
        'Column10
        '
        Me.Column10.HeaderText = "Column10"
        Me.Column10.Name = "Column10"
        '
        'Column8
        '
        Me.Column8.HeaderText = "Column8"
        Me.Column8.Name = "Column8"
        '
        'CheckHistoricalsButton
        '
        Me.CheckHistoricalsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckHistoricalsButton.Location = New System.Drawing.Point(971, 145)
        Me.CheckHistoricalsButton.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckHistoricalsButton.Name = "CheckHistoricalsButton"
        Me.CheckHistoricalsButton.Size = New System.Drawing.Size(255, 44)
        Me.CheckHistoricalsButton.TabIndex = 7
        Me.CheckHistoricalsButton.Text = "Compare Well Names with Historical Data"
        Me.CheckHistoricalsButton.UseVisualStyleBackColor = True
        '
        'DisplayWellsItalicsCheckBox
        '
        Me.DisplayWellsItalicsCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DisplayWellsItalicsCheckBox.AutoSize = True
        Me.DisplayWellsItalicsCheckBox.Location = New System.Drawing.Point(0, 0)
        Me.DisplayWellsItalicsCheckBox.Margin = New System.Windows.Forms.Padding(0)
        Me.DisplayWellsItalicsCheckBox.Name = "DisplayWellsItalicsCheckBox"
        Me.DisplayWellsItalicsCheckBox.Size = New System.Drawing.Size(274, 19)
        Me.DisplayWellsItalicsCheckBox.TabIndex = 8
        Me.DisplayWellsItalicsCheckBox.Text = "Use italics to display wells in injection networks"
        Me.DisplayWellsItalicsCheckBox.UseVisualStyleBackColor = True
        '
        'DisplayWellsStrikeOutCheckBox
        '
        Me.DisplayWellsStrikeOutCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DisplayWellsStrikeOutCheckBox.AutoSize = True
        Me.DisplayWellsStrikeOutCheckBox.Location = New System.Drawing.Point(0, 0)
        Me.DisplayWellsStrikeOutCheckBox.Margin = New System.Windows.Forms.Padding(0)
        Me.DisplayWellsStrikeOutCheckBox.Name = "DisplayWellsStrikeOutCheckBox"
        Me.DisplayWellsStrikeOutCheckBox.Size = New System.Drawing.Size(304, 19)
        Me.DisplayWellsStrikeOutCheckBox.TabIndex = 9
        Me.DisplayWellsStrikeOutCheckBox.Text = "Use strikeout to display wells disabled in all scenarios"
        Me.DisplayWellsStrikeOutCheckBox.UseVisualStyleBackColor = True
        '
        'ItalicsWellsLabel
        '
        Me.ItalicsWellsLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ItalicsWellsLabel.Location = New System.Drawing.Point(274, 0)
        Me.ItalicsWellsLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ItalicsWellsLabel.Name = "ItalicsWellsLabel"
        Me.ItalicsWellsLabel.Size = New System.Drawing.Size(DEFAULT_COL_WIDTH, 19)
        Me.ItalicsWellsLabel.TabIndex = 10
        Me.ItalicsWellsLabel.Text = "(injection well)"
        Me.ItalicsWellsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StrikeOutWellsLabel
        '
        Me.StrikeOutWellsLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StrikeOutWellsLabel.Location = New System.Drawing.Point(304, 0)
        Me.StrikeOutWellsLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.StrikeOutWellsLabel.Name = "StrikeOutWellsLabel"
        Me.StrikeOutWellsLabel.Size = New System.Drawing.Size(DEFAULT_COL_WIDTH, 19)
        Me.StrikeOutWellsLabel.TabIndex = 11
        Me.StrikeOutWellsLabel.Text = "(disabled well)"
        Me.StrikeOutWellsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'IncludeDisabledWellsCheckBox
        '
        Me.IncludeDisabledWellsCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IncludeDisabledWellsCheckBox.AutoSize = True
        Me.IncludeDisabledWellsCheckBox.Location = New System.Drawing.Point(181, 183)
        Me.IncludeDisabledWellsCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.IncludeDisabledWellsCheckBox.Name = "IncludeDisabledWellsCheckBox"
        Me.IncludeDisabledWellsCheckBox.Size = New System.Drawing.Size(339, 19)
        Me.IncludeDisabledWellsCheckBox.TabIndex = 12
        Me.IncludeDisabledWellsCheckBox.Text = "Add wells marked 'excluded from calculations' in Summary"
        Me.IncludeDisabledWellsCheckBox.UseVisualStyleBackColor = True
        '
        'DisplayFieldCheckBox
        '
        Me.DisplayFieldCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DisplayFieldCheckBox.AutoSize = True
        Me.DisplayFieldCheckBox.Location = New System.Drawing.Point(5, 183)
        Me.DisplayFieldCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.DisplayFieldCheckBox.Name = "DisplayFieldCheckBox"
        Me.DisplayFieldCheckBox.Size = New System.Drawing.Size(146, 19)
        Me.DisplayFieldCheckBox.TabIndex = 13
        Me.DisplayFieldCheckBox.Text = "Display Field Summary"
        Me.DisplayFieldCheckBox.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.WellsTabPage)
        Me.TabControl1.Controls.Add(Me.NodesTabPage)
        Me.TabControl1.Controls.Add(Me.ModificationsTabPage)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(5, 5)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1245, 616)
        Me.TabControl1.TabIndex = 14
        '
        'WellsTabPage
        '
        Me.WellsTabPage.Controls.Add(Me.WellSplitPanel)
        Me.WellsTabPage.Location = New System.Drawing.Point(4, 24)
        Me.WellsTabPage.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.WellsTabPage.Name = "WellsTabPage"
        Me.WellsTabPage.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.WellsTabPage.Size = New System.Drawing.Size(1237, 588)
        Me.WellsTabPage.TabIndex = 0
        Me.WellsTabPage.Text = "Wells"
        Me.WellsTabPage.UseVisualStyleBackColor = True
        '
        'WellSplitPanel
        '
        Me.WellSplitPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WellSplitPanel.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.WellSplitPanel.IsCollapsed = False
        Me.WellSplitPanel.IsCollapsingEnabled = True
        Me.WellSplitPanel.Location = New System.Drawing.Point(4, 3)
        Me.WellSplitPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.WellSplitPanel.Name = "WellSplitPanel"
        Me.WellSplitPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'WellSplitPanel.Panel1
        '
        Me.WellSplitPanel.Panel1.Controls.Add(Me.WellsDGV)
        Me.WellSplitPanel.Panel1.Controls.Add(Me.WellsLegendPanel)
        Me.WellSplitPanel.Panel1.Controls.Add(Me.WellsHeadersDGV)
        '
        'WellSplitPanel.Panel2
        '
        Me.WellSplitPanel.Panel2.Controls.Add(Me.dgvWellSummary)
        Me.WellSplitPanel.Panel2.Controls.Add(Me.SummaryLabel)
        Me.WellSplitPanel.Panel2.Controls.Add(Me.DisplayFieldCheckBox)
        Me.WellSplitPanel.Panel2.Controls.Add(Me.IncludeDisabledWellsCheckBox)
        Me.WellSplitPanel.Panel2.Controls.Add(Me.dgvWellApproval)
        Me.WellSplitPanel.Panel2.Controls.Add(Me.WellApprovalLabel)
        Me.WellSplitPanel.Panel2.Controls.Add(Me.CheckHistoricalsButton)
        Me.WellSplitPanel.Panel2.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.WellSplitPanel.PanelToCollapse = Me.WellSplitPanel.Panel2
        Me.WellSplitPanel.Size = New System.Drawing.Size(1229, 582)
        Me.WellSplitPanel.SplitterDistance = 369
        Me.WellSplitPanel.SplitterWidth = 5
        Me.WellSplitPanel.TabIndex = 15
        '
        'WellsLegendPanel
        '
        Me.WellsLegendPanel.Controls.Add(Me.FlowLayoutPanel2)
        Me.WellsLegendPanel.Controls.Add(Me.FlowLayoutPanel1)
        Me.WellsLegendPanel.Controls.Add(Me.dgvLegendForWells)
        Me.WellsLegendPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.WellsLegendPanel.Location = New System.Drawing.Point(0, 323)
        Me.WellsLegendPanel.Name = "WellsLegendPanel"
        Me.WellsLegendPanel.Size = New System.Drawing.Size(1229, 46)
        Me.WellsLegendPanel.TabIndex = 12
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel2.Controls.Add(Me.DisplayWellsStrikeOutCheckBox)
        Me.FlowLayoutPanel2.Controls.Add(Me.StrikeOutWellsLabel)
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(809, 24)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(417, 20)
        Me.FlowLayoutPanel2.TabIndex = 1
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel1.Controls.Add(Me.DisplayWellsItalicsCheckBox)
        Me.FlowLayoutPanel1.Controls.Add(Me.ItalicsWellsLabel)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(809, 2)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(417, 20)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'dgvWellApproval
        '
        Me.dgvWellApproval.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvWellApproval.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvWellApproval.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmLevel, Me.clmDate, Me.clmUserName})
        Me.dgvWellApproval.Enabled = False
        Me.dgvWellApproval.IsBuiltInContextMenuEnabled = False
        Me.dgvWellApproval.Location = New System.Drawing.Point(971, 22)
        Me.dgvWellApproval.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvWellApproval.Name = "dgvWellApproval"
        Me.dgvWellApproval.ReadOnly = True
        Me.dgvWellApproval.RowHeadersVisible = False
        Me.dgvWellApproval.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvWellApproval.Size = New System.Drawing.Size(255, 119)
        Me.dgvWellApproval.TabIndex = 6
        '
        'clmLevel
        '
        Me.clmLevel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.clmLevel.Frozen = True
        Me.clmLevel.HeaderText = "Approval"
        Me.clmLevel.Name = "clmLevel"
        Me.clmLevel.ReadOnly = True
        Me.clmLevel.Width = 80
        '
        'clmDate
        '
        Me.clmDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.clmDate.HeaderText = "Date"
        Me.clmDate.Name = "clmDate"
        Me.clmDate.ReadOnly = True
        Me.clmDate.Width = 56
        '
        'clmUserName
        '
        Me.clmUserName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmUserName.HeaderText = "By"
        Me.clmUserName.Name = "clmUserName"
        Me.clmUserName.ReadOnly = True
        '
        'WellApprovalLabel
        '
        Me.WellApprovalLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WellApprovalLabel.AutoSize = True
        Me.WellApprovalLabel.Location = New System.Drawing.Point(971, 5)
        Me.WellApprovalLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.WellApprovalLabel.Name = "WellApprovalLabel"
        Me.WellApprovalLabel.Size = New System.Drawing.Size(55, 15)
        Me.WellApprovalLabel.TabIndex = 5
        Me.WellApprovalLabel.Text = "Approval"
        '
        'NodesTabPage
        '
        Me.NodesTabPage.Controls.Add(Me.NodesSplitPanel)
        Me.NodesTabPage.Location = New System.Drawing.Point(4, 24)
        Me.NodesTabPage.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.NodesTabPage.Name = "NodesTabPage"
        Me.NodesTabPage.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.NodesTabPage.Size = New System.Drawing.Size(1237, 588)
        Me.NodesTabPage.TabIndex = 1
        Me.NodesTabPage.Text = "Nodes"
        Me.NodesTabPage.UseVisualStyleBackColor = True
        '
        'NodesSplitPanel
        '
        Me.NodesSplitPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NodesSplitPanel.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.NodesSplitPanel.IsCollapsed = False
        Me.NodesSplitPanel.IsCollapsingEnabled = True
        Me.NodesSplitPanel.Location = New System.Drawing.Point(4, 3)
        Me.NodesSplitPanel.Name = "NodesSplitPanel"
        Me.NodesSplitPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'NodesSplitPanel.Panel1
        '
        Me.NodesSplitPanel.Panel1.Controls.Add(Me.NodesDGV)
        Me.NodesSplitPanel.Panel1.Controls.Add(Me.NodesLegendPanel)
        Me.NodesSplitPanel.Panel1.Controls.Add(Me.NodesHeadersDGV)
        '
        'NodesSplitPanel.Panel2
        '
        Me.NodesSplitPanel.Panel2.Controls.Add(Me.dgvNodeApproval)
        Me.NodesSplitPanel.Panel2.Controls.Add(Me.NodeApprovalLabel)
        Me.NodesSplitPanel.Panel2.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.NodesSplitPanel.PanelToCollapse = Me.NodesSplitPanel.Panel2
        Me.NodesSplitPanel.Size = New System.Drawing.Size(1229, 582)
        Me.NodesSplitPanel.SplitterDistance = 369
        Me.NodesSplitPanel.SplitterWidth = 5
        Me.NodesSplitPanel.TabIndex = 2
        '
        'NodesDGV
        '
        Me.NodesDGV.AllowUserToAddRows = False
        Me.NodesDGV.AllowUserToDeleteRows = False
        Me.NodesDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.NodesDGV.ContextMenuStrip = Me.ApprovalManagerContextMenuStrip
        Me.NodesDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NodesDGV.IsBuiltInContextMenuEnabled = False
        Me.NodesDGV.Location = New System.Drawing.Point(0, 60)
        Me.NodesDGV.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.NodesDGV.Name = "NodesDGV"
        Me.NodesDGV.ReadOnly = True
        Me.NodesDGV.Size = New System.Drawing.Size(1229, 263)
        Me.NodesDGV.TabIndex = 0
        '
        'NodesLegendPanel
        '
        Me.NodesLegendPanel.Controls.Add(Me.FlowLayoutPanel5)
        Me.NodesLegendPanel.Controls.Add(Me.FlowLayoutPanel6)
        Me.NodesLegendPanel.Controls.Add(Me.dgvLegendForNodes)
        Me.NodesLegendPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.NodesLegendPanel.Location = New System.Drawing.Point(0, 323)
        Me.NodesLegendPanel.Name = "NodesLegendPanel"
        Me.NodesLegendPanel.Size = New System.Drawing.Size(1229, 46)
        Me.NodesLegendPanel.TabIndex = 13
        '
        'FlowLayoutPanel5
        '
        Me.FlowLayoutPanel5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel5.Controls.Add(Me.DisplayNodesStrikeOutCheckBox)
        Me.FlowLayoutPanel5.Controls.Add(Me.StrikeOutNodesLabel)
        Me.FlowLayoutPanel5.Location = New System.Drawing.Point(809, 24)
        Me.FlowLayoutPanel5.Name = "FlowLayoutPanel5"
        Me.FlowLayoutPanel5.Size = New System.Drawing.Size(417, 20)
        Me.FlowLayoutPanel5.TabIndex = 12
        '
        'DisplayNodesStrikeOutCheckBox
        '
        Me.DisplayNodesStrikeOutCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DisplayNodesStrikeOutCheckBox.AutoSize = True
        Me.DisplayNodesStrikeOutCheckBox.Location = New System.Drawing.Point(0, 0)
        Me.DisplayNodesStrikeOutCheckBox.Margin = New System.Windows.Forms.Padding(0)
        Me.DisplayNodesStrikeOutCheckBox.Name = "DisplayNodesStrikeOutCheckBox"
        Me.DisplayNodesStrikeOutCheckBox.Size = New System.Drawing.Size(310, 19)
        Me.DisplayNodesStrikeOutCheckBox.TabIndex = 9
        Me.DisplayNodesStrikeOutCheckBox.Text = "Use strikeout to display nodes disabled in all scenarios"
        Me.DisplayNodesStrikeOutCheckBox.UseVisualStyleBackColor = True
        '
        'StrikeOutNodesLabel
        '
        Me.StrikeOutNodesLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StrikeOutNodesLabel.Location = New System.Drawing.Point(310, 0)
        Me.StrikeOutNodesLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.StrikeOutNodesLabel.Name = "StrikeOutNodesLabel"
        Me.StrikeOutNodesLabel.Size = New System.Drawing.Size(DEFAULT_COL_WIDTH, 19)
        Me.StrikeOutNodesLabel.TabIndex = 11
        Me.StrikeOutNodesLabel.Text = "(disabled node)"
        Me.StrikeOutNodesLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FlowLayoutPanel6
        '
        Me.FlowLayoutPanel6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel6.Controls.Add(Me.DisplayNodesItalicsCheckBox)
        Me.FlowLayoutPanel6.Controls.Add(Me.ItalicsNodesLabel)
        Me.FlowLayoutPanel6.Location = New System.Drawing.Point(809, 2)
        Me.FlowLayoutPanel6.Name = "FlowLayoutPanel6"
        Me.FlowLayoutPanel6.Size = New System.Drawing.Size(417, 20)
        Me.FlowLayoutPanel6.TabIndex = 11
        '
        'DisplayNodesItalicsCheckBox
        '
        Me.DisplayNodesItalicsCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DisplayNodesItalicsCheckBox.AutoSize = True
        Me.DisplayNodesItalicsCheckBox.Location = New System.Drawing.Point(0, 0)
        Me.DisplayNodesItalicsCheckBox.Margin = New System.Windows.Forms.Padding(0)
        Me.DisplayNodesItalicsCheckBox.Name = "DisplayNodesItalicsCheckBox"
        Me.DisplayNodesItalicsCheckBox.Size = New System.Drawing.Size(280, 19)
        Me.DisplayNodesItalicsCheckBox.TabIndex = 8
        Me.DisplayNodesItalicsCheckBox.Text = "Use italics to display nodes in injection networks"
        Me.DisplayNodesItalicsCheckBox.UseVisualStyleBackColor = True
        '
        'ItalicsNodesLabel
        '
        Me.ItalicsNodesLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ItalicsNodesLabel.Location = New System.Drawing.Point(280, 0)
        Me.ItalicsNodesLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ItalicsNodesLabel.Name = "ItalicsNodesLabel"
        Me.ItalicsNodesLabel.Size = New System.Drawing.Size(DEFAULT_COL_WIDTH, 19)
        Me.ItalicsNodesLabel.TabIndex = 10
        Me.ItalicsNodesLabel.Text = "(injection node)"
        Me.ItalicsNodesLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgvLegendForNodes
        '
        Me.dgvLegendForNodes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvLegendForNodes.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLegendForNodes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLegendForNodes.ColumnHeadersVisible = False
        Me.dgvLegendForNodes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12})
        Me.dgvLegendForNodes.Enabled = False
        Me.dgvLegendForNodes.IsBuiltInContextMenuEnabled = False
        Me.dgvLegendForNodes.Location = New System.Drawing.Point(5, 5)
        Me.dgvLegendForNodes.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvLegendForNodes.Name = "dgvLegendForNodes"
        Me.dgvLegendForNodes.RowHeadersVisible = False
        Me.dgvLegendForNodes.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvLegendForNodes.Size = New System.Drawing.Size(337, 32)
        Me.dgvLegendForNodes.TabIndex = 10
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "Column7"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.HeaderText = "Column9"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.HeaderText = "Column10"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.HeaderText = "Column8"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        '
        'NodesHeadersDGV
        '
        Me.NodesHeadersDGV.AllowUserToAddRows = False
        Me.NodesHeadersDGV.AllowUserToDeleteRows = False
        Me.NodesHeadersDGV.AllowUserToResizeColumns = False
        Me.NodesHeadersDGV.AllowUserToResizeRows = False
        Me.NodesHeadersDGV.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders
        Me.NodesHeadersDGV.ColumnHeadersHeight = 60
        Me.NodesHeadersDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.NodesHeadersDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn7})
        Me.NodesHeadersDGV.Dock = System.Windows.Forms.DockStyle.Top
        Me.NodesHeadersDGV.Enabled = False
        Me.NodesHeadersDGV.IsBuiltInContextMenuEnabled = False
        Me.NodesHeadersDGV.Location = New System.Drawing.Point(0, 0)
        Me.NodesHeadersDGV.Margin = New System.Windows.Forms.Padding(2)
        Me.NodesHeadersDGV.Name = "NodesHeadersDGV"
        Me.NodesHeadersDGV.ReadOnly = True
        Me.NodesHeadersDGV.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.NodesHeadersDGV.Size = New System.Drawing.Size(1229, 60)
        Me.NodesHeadersDGV.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Nodes"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Enabled Wells"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Total Wells"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = ""
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        '
        'dgvNodeApproval
        '
        Me.dgvNodeApproval.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvNodeApproval.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvNodeApproval.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15})
        Me.dgvNodeApproval.Enabled = False
        Me.dgvNodeApproval.IsBuiltInContextMenuEnabled = False
        Me.dgvNodeApproval.Location = New System.Drawing.Point(971, 22)
        Me.dgvNodeApproval.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvNodeApproval.Name = "dgvNodeApproval"
        Me.dgvNodeApproval.ReadOnly = True
        Me.dgvNodeApproval.RowHeadersVisible = False
        Me.dgvNodeApproval.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvNodeApproval.Size = New System.Drawing.Size(255, 119)
        Me.dgvNodeApproval.TabIndex = 8
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn13.Frozen = True
        Me.DataGridViewTextBoxColumn13.HeaderText = "Approval"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        Me.DataGridViewTextBoxColumn13.Width = 80
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn14.HeaderText = "Date"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        Me.DataGridViewTextBoxColumn14.Width = 56
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn15.HeaderText = "By"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        '
        'NodeApprovalLabel
        '
        Me.NodeApprovalLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NodeApprovalLabel.AutoSize = True
        Me.NodeApprovalLabel.Location = New System.Drawing.Point(971, 5)
        Me.NodeApprovalLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.NodeApprovalLabel.Name = "NodeApprovalLabel"
        Me.NodeApprovalLabel.Size = New System.Drawing.Size(55, 15)
        Me.NodeApprovalLabel.TabIndex = 7
        Me.NodeApprovalLabel.Text = "Approval"
        '
        'ModificationsTabPage
        '
        Me.ModificationsTabPage.Controls.Add(Me.ModificationsSplitPanel)
        Me.ModificationsTabPage.Location = New System.Drawing.Point(4, 24)
        Me.ModificationsTabPage.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ModificationsTabPage.Name = "ModificationsTabPage"
        Me.ModificationsTabPage.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ModificationsTabPage.Size = New System.Drawing.Size(1237, 588)
        Me.ModificationsTabPage.TabIndex = 2
        Me.ModificationsTabPage.Text = "Modifications"
        Me.ModificationsTabPage.UseVisualStyleBackColor = True
        '
        'ModificationsSplitPanel
        '
        Me.ModificationsSplitPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ModificationsSplitPanel.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.ModificationsSplitPanel.IsCollapsed = False
        Me.ModificationsSplitPanel.IsCollapsingEnabled = True
        Me.ModificationsSplitPanel.Location = New System.Drawing.Point(4, 3)
        Me.ModificationsSplitPanel.Name = "ModificationsSplitPanel"
        Me.ModificationsSplitPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'ModificationsSplitPanel.Panel1
        '
        Me.ModificationsSplitPanel.Panel1.Controls.Add(Me.ModificationsDGV)
        Me.ModificationsSplitPanel.Panel1.Controls.Add(Me.Panel1)
        Me.ModificationsSplitPanel.Panel1.Controls.Add(Me.ModificationsHeadersDGV)
        '
        'ModificationsSplitPanel.Panel2
        '
        Me.ModificationsSplitPanel.Panel2.Controls.Add(Me.dgvModificationApproval)
        Me.ModificationsSplitPanel.Panel2.Controls.Add(Me.ModificationApprovalLabel)
        Me.ModificationsSplitPanel.Panel2.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.ModificationsSplitPanel.PanelToCollapse = Me.ModificationsSplitPanel.Panel2
        Me.ModificationsSplitPanel.Size = New System.Drawing.Size(1229, 582)
        Me.ModificationsSplitPanel.SplitterDistance = 369
        Me.ModificationsSplitPanel.SplitterWidth = 5
        Me.ModificationsSplitPanel.TabIndex = 3
        '
        'ModificationsDGV
        '
        Me.ModificationsDGV.AllowUserToAddRows = False
        Me.ModificationsDGV.AllowUserToDeleteRows = False
        Me.ModificationsDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ModificationsDGV.ContextMenuStrip = Me.ApprovalManagerContextMenuStrip
        Me.ModificationsDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ModificationsDGV.IsBuiltInContextMenuEnabled = False
        Me.ModificationsDGV.Location = New System.Drawing.Point(0, 55)
        Me.ModificationsDGV.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ModificationsDGV.Name = "ModificationsDGV"
        Me.ModificationsDGV.ReadOnly = True
        Me.ModificationsDGV.Size = New System.Drawing.Size(1229, 268)
        Me.ModificationsDGV.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.dgvLegendForModifications)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 323)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1229, 46)
        Me.Panel1.TabIndex = 13
        '
        'dgvLegendForModifications
        '
        Me.dgvLegendForModifications.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvLegendForModifications.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLegendForModifications.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLegendForModifications.ColumnHeadersVisible = False
        Me.dgvLegendForModifications.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn19})
        Me.dgvLegendForModifications.Enabled = False
        Me.dgvLegendForModifications.IsBuiltInContextMenuEnabled = False
        Me.dgvLegendForModifications.Location = New System.Drawing.Point(5, 5)
        Me.dgvLegendForModifications.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvLegendForModifications.Name = "dgvLegendForModifications"
        Me.dgvLegendForModifications.RowHeadersVisible = False
        Me.dgvLegendForModifications.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvLegendForModifications.Size = New System.Drawing.Size(337, 32)
        Me.dgvLegendForModifications.TabIndex = 2
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.HeaderText = "Column7"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.HeaderText = "Column9"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.HeaderText = "Column10"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.HeaderText = "Column8"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        '
        'ModificationsHeadersDGV
        '
        Me.ModificationsHeadersDGV.AllowUserToAddRows = False
        Me.ModificationsHeadersDGV.AllowUserToDeleteRows = False
        Me.ModificationsHeadersDGV.AllowUserToResizeColumns = False
        Me.ModificationsHeadersDGV.AllowUserToResizeRows = False
        Me.ModificationsHeadersDGV.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders
        Me.ModificationsHeadersDGV.ColumnHeadersHeight = 60
        Me.ModificationsHeadersDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.ModificationsHeadersDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ModHeaderBasicColumn, Me.ModHeaderMaturityColumn, Me.ModHeaderImplementationColumn, Me.ModHeaderTerminationColumn, Me.ModHeaderRemarksColumn})
        Me.ModificationsHeadersDGV.Dock = System.Windows.Forms.DockStyle.Top
        Me.ModificationsHeadersDGV.Enabled = False
        Me.ModificationsHeadersDGV.IsBuiltInContextMenuEnabled = False
        Me.ModificationsHeadersDGV.Location = New System.Drawing.Point(0, 0)
        Me.ModificationsHeadersDGV.Margin = New System.Windows.Forms.Padding(2)
        Me.ModificationsHeadersDGV.Name = "ModificationsHeadersDGV"
        Me.ModificationsHeadersDGV.ReadOnly = True
        Me.ModificationsHeadersDGV.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.ModificationsHeadersDGV.Size = New System.Drawing.Size(1229, 55)
        Me.ModificationsHeadersDGV.TabIndex = 2
        '
        'ModHeaderBasicColumn
        '
        Me.ModHeaderBasicColumn.HeaderText = "Modifications"
        Me.ModHeaderBasicColumn.Name = "ModHeaderBasicColumn"
        Me.ModHeaderBasicColumn.ReadOnly = True
        '
        'ModHeaderMaturityColumn
        '
        Me.ModHeaderMaturityColumn.HeaderText = "Implementation"
        Me.ModHeaderMaturityColumn.Name = "ModHeaderMaturityColumn"
        Me.ModHeaderMaturityColumn.ReadOnly = True
        '
        'ModHeaderImplementationColumn
        '
        Me.ModHeaderImplementationColumn.HeaderText = "Start Date"
        Me.ModHeaderImplementationColumn.Name = "ModHeaderImplementationColumn"
        Me.ModHeaderImplementationColumn.ReadOnly = True
        '
        'ModHeaderTerminationColumn
        '
        Me.ModHeaderTerminationColumn.HeaderText = "Completion Date"
        Me.ModHeaderTerminationColumn.Name = "ModHeaderTerminationColumn"
        Me.ModHeaderTerminationColumn.ReadOnly = True
        '
        'ModHeaderRemarksColumn
        '
        Me.ModHeaderRemarksColumn.HeaderText = ""
        Me.ModHeaderRemarksColumn.Name = "ModHeaderRemarksColumn"
        Me.ModHeaderRemarksColumn.ReadOnly = True
        '
        'dgvModificationApproval
        '
        Me.dgvModificationApproval.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvModificationApproval.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvModificationApproval.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6})
        Me.dgvModificationApproval.Enabled = False
        Me.dgvModificationApproval.IsBuiltInContextMenuEnabled = False
        Me.dgvModificationApproval.Location = New System.Drawing.Point(971, 22)
        Me.dgvModificationApproval.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvModificationApproval.Name = "dgvModificationApproval"
        Me.dgvModificationApproval.ReadOnly = True
        Me.dgvModificationApproval.RowHeadersVisible = False
        Me.dgvModificationApproval.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvModificationApproval.Size = New System.Drawing.Size(255, 119)
        Me.dgvModificationApproval.TabIndex = 10
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn4.Frozen = True
        Me.DataGridViewTextBoxColumn4.HeaderText = "Approval"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 80
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn5.HeaderText = "Date"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 56
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn6.HeaderText = "By"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        '
        'ModificationApprovalLabel
        '
        Me.ModificationApprovalLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ModificationApprovalLabel.AutoSize = True
        Me.ModificationApprovalLabel.Location = New System.Drawing.Point(971, 5)
        Me.ModificationApprovalLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ModificationApprovalLabel.Name = "ModificationApprovalLabel"
        Me.ModificationApprovalLabel.Size = New System.Drawing.Size(55, 15)
        Me.ModificationApprovalLabel.TabIndex = 9
        Me.ModificationApprovalLabel.Text = "Approval"
        '
        'MACTableForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.TabControl1)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MinimumSize = New System.Drawing.Size(357, 398)
        Me.Name = "MACTableForm"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(1255, 626)
        CType(Me.WellsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ApprovalManagerContextMenuStrip.ResumeLayout(False)
        CType(Me.WellsHeadersDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvWellSummary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLegendForWells, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.WellsTabPage.ResumeLayout(False)
        Me.WellSplitPanel.Panel1.ResumeLayout(False)
        Me.WellSplitPanel.Panel2.ResumeLayout(False)
        Me.WellSplitPanel.Panel2.PerformLayout()
        CType(Me.WellSplitPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WellSplitPanel.ResumeLayout(False)
        Me.WellsLegendPanel.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        CType(Me.dgvWellApproval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NodesTabPage.ResumeLayout(False)
        Me.NodesSplitPanel.Panel1.ResumeLayout(False)
        Me.NodesSplitPanel.Panel2.ResumeLayout(False)
        Me.NodesSplitPanel.Panel2.PerformLayout()
        CType(Me.NodesSplitPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NodesSplitPanel.ResumeLayout(False)
        CType(Me.NodesDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NodesLegendPanel.ResumeLayout(False)
        Me.FlowLayoutPanel5.ResumeLayout(False)
        Me.FlowLayoutPanel5.PerformLayout()
        Me.FlowLayoutPanel6.ResumeLayout(False)
        Me.FlowLayoutPanel6.PerformLayout()
        CType(Me.dgvLegendForNodes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NodesHeadersDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvNodeApproval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ModificationsTabPage.ResumeLayout(False)
        Me.ModificationsSplitPanel.Panel1.ResumeLayout(False)
        Me.ModificationsSplitPanel.Panel2.ResumeLayout(False)
        Me.ModificationsSplitPanel.Panel2.PerformLayout()
        CType(Me.ModificationsSplitPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ModificationsSplitPanel.ResumeLayout(False)
        CType(Me.ModificationsDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.dgvLegendForModifications, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ModificationsHeadersDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvModificationApproval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
