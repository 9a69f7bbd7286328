Partial Class EntityMapGUI
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EntityMapGUI))
        Me.SplitContainer1 = New EvvezoCollapsibleSplitContainer()
        Me.SplitContainer3 = New EvvezoCollapsibleSplitContainer()
        Me.SplitContainer4 = New EvvezoCollapsibleSplitContainer()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.HighlightFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.HighlightLevelTrackBar = New System.Windows.Forms.TrackBar()
        Me.LockHighlightCheckBox = New System.Windows.Forms.CheckBox()
        Me.DividerGroupBox = New System.Windows.Forms.GroupBox()
        Me.NoHighlightOption = New System.Windows.Forms.RadioButton()
        Me.HighlightSelectionOption = New System.Windows.Forms.RadioButton()
        Me.HighlightSameHCFieldOption = New System.Windows.Forms.RadioButton()
        Me.HighlightPathOption = New System.Windows.Forms.RadioButton()
        Me.FlowPathsGroupBox = New System.Windows.Forms.GroupBox()
        Me.IncludeStepChildrenCheckBox = New System.Windows.Forms.CheckBox()
        Me.IncludeStepParentsCheckBox = New System.Windows.Forms.CheckBox()
        Me.UpperNodesCheckBox = New System.Windows.Forms.CheckBox()
        Me.LowerNodesCheckBox = New System.Windows.Forms.CheckBox()
        Me.HighlightCategorisationOption = New System.Windows.Forms.RadioButton()
        Me.CategorisationListBox = New System.Windows.Forms.ListBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LockPositionsCheckBox = New System.Windows.Forms.CheckBox()
        Me.SelectOption = New System.Windows.Forms.RadioButton()
        Me.DrawGroupOption = New System.Windows.Forms.RadioButton()
        Me.DrawLabelOption = New System.Windows.Forms.RadioButton()
        Me.DetailsLabel = New System.Windows.Forms.Label()
        Me.TabbedDiagramView1 = New MindFusion.Diagramming.WinForms.TabbedDiagramView()
        Me.MapContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditMapEntityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewReservoirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewInterTankFlowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteWithoutSubentitiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZoomInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToFitWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomTo100ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportMapToImageFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportCurrentViewToImageFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Ruler1 = New MindFusion.Diagramming.WinForms.Ruler()
        Me.SplitContainer2 = New EvvezoCollapsibleSplitContainer()
        Me.ZoomControl1 = New MindFusion.Common.WinForms.ZoomControl()
        Me.QuickViewToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddViewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SearchEntityComboBox = New System.Windows.Forms.ComboBox()
        Me.searchLabel = New System.Windows.Forms.Label()
        Me.Overview1 = New MindFusion.Diagramming.WinForms.Overview()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MapItemsContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.DisplayBranchSeparatelyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BranchAndNodeToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.TraceNodePathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AncestorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DescendantsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BranchAndNodeToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RotateRightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotateLeftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemShapeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FillColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScenarioSelectionControl1 = New ScenarioSelectionControl()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.HighlightFlowLayoutPanel.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.HighlightLevelTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowPathsGroupBox.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.MapContextMenuStrip.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.QuickViewToolStrip.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.MapItemsContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.IsCollapsed = False
        Me.SplitContainer1.IsCollapsingEnabled = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 41)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer1.Panel1MinSize = 0
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2MinSize = 10
        Me.SplitContainer1.PanelToCollapse = Me.SplitContainer1.Panel2
        Me.SplitContainer1.Size = New System.Drawing.Size(1181, 592)
        Me.SplitContainer1.SplitterDistance = 976
        Me.SplitContainer1.SplitterWidth = 10
        Me.SplitContainer1.TabIndex = 6
        '
        'SplitContainer3
        '
        Me.SplitContainer3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.IsCollapsed = False
        Me.SplitContainer3.IsCollapsingEnabled = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Panel1MinSize = 111
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.TabbedDiagramView1)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Ruler1)
        Me.SplitContainer3.Panel2MinSize = 0
        Me.SplitContainer3.PanelToCollapse = Me.SplitContainer3.Panel1
        Me.SplitContainer3.Size = New System.Drawing.Size(976, 592)
        Me.SplitContainer3.SplitterDistance = 244
        Me.SplitContainer3.SplitterWidth = 10
        Me.SplitContainer3.TabIndex = 3
        '
        'SplitContainer4
        '
        Me.SplitContainer4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.IsCollapsed = False
        Me.SplitContainer4.IsCollapsingEnabled = False
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SplitContainer4.MinimumSize = New System.Drawing.Size(113, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Panel2)
        Me.SplitContainer4.Panel1MinSize = 0
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.DetailsLabel)
        Me.SplitContainer4.Panel2MinSize = 0
        Me.SplitContainer4.PanelToCollapse = Me.SplitContainer4.Panel1
        Me.SplitContainer4.Size = New System.Drawing.Size(244, 592)
        Me.SplitContainer4.SplitterDistance = 435
        Me.SplitContainer4.SplitterWidth = 5
        Me.SplitContainer4.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.HighlightFlowLayoutPanel)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 115)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(242, 318)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filter"
        '
        'HighlightFlowLayoutPanel
        '
        Me.HighlightFlowLayoutPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HighlightFlowLayoutPanel.AutoScroll = True
        Me.HighlightFlowLayoutPanel.Controls.Add(Me.Panel3)
        Me.HighlightFlowLayoutPanel.Controls.Add(Me.HighlightLevelTrackBar)
        Me.HighlightFlowLayoutPanel.Controls.Add(Me.LockHighlightCheckBox)
        Me.HighlightFlowLayoutPanel.Controls.Add(Me.DividerGroupBox)
        Me.HighlightFlowLayoutPanel.Controls.Add(Me.NoHighlightOption)
        Me.HighlightFlowLayoutPanel.Controls.Add(Me.HighlightSelectionOption)
        Me.HighlightFlowLayoutPanel.Controls.Add(Me.HighlightSameHCFieldOption)
        Me.HighlightFlowLayoutPanel.Controls.Add(Me.HighlightPathOption)
        Me.HighlightFlowLayoutPanel.Controls.Add(Me.FlowPathsGroupBox)
        Me.HighlightFlowLayoutPanel.Controls.Add(Me.HighlightCategorisationOption)
        Me.HighlightFlowLayoutPanel.Controls.Add(Me.CategorisationListBox)
        Me.HighlightFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.HighlightFlowLayoutPanel.Location = New System.Drawing.Point(4, 22)
        Me.HighlightFlowLayoutPanel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.HighlightFlowLayoutPanel.Name = "HighlightFlowLayoutPanel"
        Me.HighlightFlowLayoutPanel.Size = New System.Drawing.Size(234, 293)
        Me.HighlightFlowLayoutPanel.TabIndex = 20
        Me.HighlightFlowLayoutPanel.WrapContents = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(207, 21)
        Me.Panel3.TabIndex = 21
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label3.Location = New System.Drawing.Point(177, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 15)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Max"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Min"
        '
        'HighlightLevelTrackBar
        '
        Me.HighlightLevelTrackBar.AutoSize = False
        Me.HighlightLevelTrackBar.LargeChange = 10
        Me.HighlightLevelTrackBar.Location = New System.Drawing.Point(4, 30)
        Me.HighlightLevelTrackBar.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.HighlightLevelTrackBar.Maximum = 100
        Me.HighlightLevelTrackBar.Name = "HighlightLevelTrackBar"
        Me.HighlightLevelTrackBar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HighlightLevelTrackBar.Size = New System.Drawing.Size(207, 36)
        Me.HighlightLevelTrackBar.SmallChange = 5
        Me.HighlightLevelTrackBar.TabIndex = 7
        Me.HighlightLevelTrackBar.TickFrequency = 64
        Me.HighlightLevelTrackBar.Value = 50
        '
        'LockHighlightCheckBox
        '
        Me.LockHighlightCheckBox.AutoSize = True
        Me.LockHighlightCheckBox.Location = New System.Drawing.Point(4, 69)
        Me.LockHighlightCheckBox.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.LockHighlightCheckBox.Name = "LockHighlightCheckBox"
        Me.LockHighlightCheckBox.Size = New System.Drawing.Size(123, 19)
        Me.LockHighlightCheckBox.TabIndex = 1
        Me.LockHighlightCheckBox.Text = "Lock Current Filter"
        Me.LockHighlightCheckBox.UseVisualStyleBackColor = True
        '
        'DividerGroupBox
        '
        Me.DividerGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DividerGroupBox.Location = New System.Drawing.Point(4, 91)
        Me.DividerGroupBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DividerGroupBox.Name = "DividerGroupBox"
        Me.DividerGroupBox.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DividerGroupBox.Size = New System.Drawing.Size(207, 2)
        Me.DividerGroupBox.TabIndex = 1
        Me.DividerGroupBox.TabStop = False
        '
        'NoHighlightOption
        '
        Me.NoHighlightOption.AutoSize = True
        Me.NoHighlightOption.Checked = True
        Me.NoHighlightOption.Location = New System.Drawing.Point(4, 99)
        Me.NoHighlightOption.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.NoHighlightOption.Name = "NoHighlightOption"
        Me.NoHighlightOption.Size = New System.Drawing.Size(70, 19)
        Me.NoHighlightOption.TabIndex = 14
        Me.NoHighlightOption.TabStop = True
        Me.NoHighlightOption.Text = "No Filter"
        Me.NoHighlightOption.UseVisualStyleBackColor = True
        '
        'HighlightSelectionOption
        '
        Me.HighlightSelectionOption.AutoSize = True
        Me.HighlightSelectionOption.Location = New System.Drawing.Point(4, 124)
        Me.HighlightSelectionOption.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.HighlightSelectionOption.Name = "HighlightSelectionOption"
        Me.HighlightSelectionOption.Size = New System.Drawing.Size(73, 19)
        Me.HighlightSelectionOption.TabIndex = 15
        Me.HighlightSelectionOption.Text = "Selection"
        Me.HighlightSelectionOption.UseVisualStyleBackColor = True
        '
        'HighlightSameHCFieldOption
        '
        Me.HighlightSameHCFieldOption.AutoSize = True
        Me.HighlightSameHCFieldOption.Location = New System.Drawing.Point(4, 149)
        Me.HighlightSameHCFieldOption.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.HighlightSameHCFieldOption.Name = "HighlightSameHCFieldOption"
        Me.HighlightSameHCFieldOption.Size = New System.Drawing.Size(82, 19)
        Me.HighlightSameHCFieldOption.TabIndex = 1
        Me.HighlightSameHCFieldOption.Text = "Same Field"
        Me.HighlightSameHCFieldOption.UseVisualStyleBackColor = True
        '
        'HighlightPathOption
        '
        Me.HighlightPathOption.AutoSize = True
        Me.HighlightPathOption.Location = New System.Drawing.Point(4, 174)
        Me.HighlightPathOption.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.HighlightPathOption.Name = "HighlightPathOption"
        Me.HighlightPathOption.Size = New System.Drawing.Size(77, 19)
        Me.HighlightPathOption.TabIndex = 16
        Me.HighlightPathOption.Text = "Flow Path"
        Me.HighlightPathOption.UseVisualStyleBackColor = True
        '
        'FlowPathsGroupBox
        '
        Me.FlowPathsGroupBox.Controls.Add(Me.IncludeStepChildrenCheckBox)
        Me.FlowPathsGroupBox.Controls.Add(Me.IncludeStepParentsCheckBox)
        Me.FlowPathsGroupBox.Controls.Add(Me.UpperNodesCheckBox)
        Me.FlowPathsGroupBox.Controls.Add(Me.LowerNodesCheckBox)
        Me.FlowPathsGroupBox.Location = New System.Drawing.Point(27, 199)
        Me.FlowPathsGroupBox.Margin = New System.Windows.Forms.Padding(27, 3, 4, 3)
        Me.FlowPathsGroupBox.Name = "FlowPathsGroupBox"
        Me.FlowPathsGroupBox.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FlowPathsGroupBox.Size = New System.Drawing.Size(184, 143)
        Me.FlowPathsGroupBox.TabIndex = 19
        Me.FlowPathsGroupBox.TabStop = False
        Me.FlowPathsGroupBox.Text = "Filter Flow Path"
        Me.FlowPathsGroupBox.Visible = False
        '
        'IncludeStepChildrenCheckBox
        '
        Me.IncludeStepChildrenCheckBox.AutoSize = True
        Me.IncludeStepChildrenCheckBox.Location = New System.Drawing.Point(34, 102)
        Me.IncludeStepChildrenCheckBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.IncludeStepChildrenCheckBox.Name = "IncludeStepChildrenCheckBox"
        Me.IncludeStepChildrenCheckBox.Size = New System.Drawing.Size(138, 19)
        Me.IncludeStepChildrenCheckBox.TabIndex = 3
        Me.IncludeStepChildrenCheckBox.Text = "Include step-children"
        Me.IncludeStepChildrenCheckBox.UseVisualStyleBackColor = True
        '
        'IncludeStepParentsCheckBox
        '
        Me.IncludeStepParentsCheckBox.AutoSize = True
        Me.IncludeStepParentsCheckBox.Location = New System.Drawing.Point(34, 48)
        Me.IncludeStepParentsCheckBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.IncludeStepParentsCheckBox.Name = "IncludeStepParentsCheckBox"
        Me.IncludeStepParentsCheckBox.Size = New System.Drawing.Size(135, 19)
        Me.IncludeStepParentsCheckBox.TabIndex = 2
        Me.IncludeStepParentsCheckBox.Text = "Include Step-parents"
        Me.IncludeStepParentsCheckBox.UseVisualStyleBackColor = True
        '
        'UpperNodesCheckBox
        '
        Me.UpperNodesCheckBox.AutoSize = True
        Me.UpperNodesCheckBox.Checked = True
        Me.UpperNodesCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UpperNodesCheckBox.Location = New System.Drawing.Point(7, 22)
        Me.UpperNodesCheckBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.UpperNodesCheckBox.Name = "UpperNodesCheckBox"
        Me.UpperNodesCheckBox.Size = New System.Drawing.Size(93, 19)
        Me.UpperNodesCheckBox.TabIndex = 1
        Me.UpperNodesCheckBox.Text = "Downstream"
        Me.UpperNodesCheckBox.UseVisualStyleBackColor = True
        '
        'LowerNodesCheckBox
        '
        Me.LowerNodesCheckBox.AutoSize = True
        Me.LowerNodesCheckBox.Location = New System.Drawing.Point(7, 75)
        Me.LowerNodesCheckBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LowerNodesCheckBox.Name = "LowerNodesCheckBox"
        Me.LowerNodesCheckBox.Size = New System.Drawing.Size(77, 19)
        Me.LowerNodesCheckBox.TabIndex = 0
        Me.LowerNodesCheckBox.Text = "Upstream"
        Me.LowerNodesCheckBox.UseVisualStyleBackColor = True
        '
        'HighlightCategorisationOption
        '
        Me.HighlightCategorisationOption.Location = New System.Drawing.Point(4, 348)
        Me.HighlightCategorisationOption.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.HighlightCategorisationOption.Name = "HighlightCategorisationOption"
        Me.HighlightCategorisationOption.Size = New System.Drawing.Size(119, 19)
        Me.HighlightCategorisationOption.TabIndex = 17
        Me.HighlightCategorisationOption.Text = "Same Category"
        Me.HighlightCategorisationOption.UseVisualStyleBackColor = True
        '
        'CategorisationListBox
        '
        Me.CategorisationListBox.FormattingEnabled = True
        Me.CategorisationListBox.ItemHeight = 15
        Me.CategorisationListBox.Location = New System.Drawing.Point(27, 373)
        Me.CategorisationListBox.Margin = New System.Windows.Forms.Padding(27, 3, 4, 3)
        Me.CategorisationListBox.Name = "CategorisationListBox"
        Me.CategorisationListBox.Size = New System.Drawing.Size(184, 109)
        Me.CategorisationListBox.TabIndex = 20
        Me.CategorisationListBox.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LockPositionsCheckBox)
        Me.Panel2.Controls.Add(Me.SelectOption)
        Me.Panel2.Controls.Add(Me.DrawGroupOption)
        Me.Panel2.Controls.Add(Me.DrawLabelOption)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(242, 115)
        Me.Panel2.TabIndex = 19
        '
        'LockPositionsCheckBox
        '
        Me.LockPositionsCheckBox.AutoSize = True
        Me.LockPositionsCheckBox.Location = New System.Drawing.Point(123, 10)
        Me.LockPositionsCheckBox.Name = "LockPositionsCheckBox"
        Me.LockPositionsCheckBox.Size = New System.Drawing.Size(102, 19)
        Me.LockPositionsCheckBox.TabIndex = 7
        Me.LockPositionsCheckBox.Text = "Lock Positions"
        Me.LockPositionsCheckBox.UseVisualStyleBackColor = True
        '
        'SelectOption
        '
        Me.SelectOption.Appearance = System.Windows.Forms.Appearance.Button
        Me.SelectOption.Checked = True
        Me.SelectOption.Location = New System.Drawing.Point(10, 5)
        Me.SelectOption.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SelectOption.Name = "SelectOption"
        Me.SelectOption.Size = New System.Drawing.Size(106, 27)
        Me.SelectOption.TabIndex = 4
        Me.SelectOption.TabStop = True
        Me.SelectOption.Text = "Select"
        Me.SelectOption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SelectOption.UseVisualStyleBackColor = True
        '
        'DrawGroupOption
        '
        Me.DrawGroupOption.Appearance = System.Windows.Forms.Appearance.Button
        Me.DrawGroupOption.Location = New System.Drawing.Point(10, 39)
        Me.DrawGroupOption.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DrawGroupOption.Name = "DrawGroupOption"
        Me.DrawGroupOption.Size = New System.Drawing.Size(106, 27)
        Me.DrawGroupOption.TabIndex = 5
        Me.DrawGroupOption.Text = "Add Group"
        Me.DrawGroupOption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.DrawGroupOption.UseVisualStyleBackColor = True
        '
        'DrawLabelOption
        '
        Me.DrawLabelOption.Appearance = System.Windows.Forms.Appearance.Button
        Me.DrawLabelOption.Location = New System.Drawing.Point(10, 74)
        Me.DrawLabelOption.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DrawLabelOption.Name = "DrawLabelOption"
        Me.DrawLabelOption.Size = New System.Drawing.Size(106, 27)
        Me.DrawLabelOption.TabIndex = 6
        Me.DrawLabelOption.Text = "Add Text"
        Me.DrawLabelOption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.DrawLabelOption.UseVisualStyleBackColor = True
        '
        'DetailsLabel
        '
        Me.DetailsLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetailsLabel.Location = New System.Drawing.Point(0, 0)
        Me.DetailsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DetailsLabel.Name = "DetailsLabel"
        Me.DetailsLabel.Size = New System.Drawing.Size(242, 150)
        Me.DetailsLabel.TabIndex = 0
        Me.DetailsLabel.Text = "Nothing Selected"
        '
        'TabbedDiagramView1
        '
        Me.TabbedDiagramView1.ContextMenuStrip = Me.MapContextMenuStrip
        Me.TabbedDiagramView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabbedDiagramView1.LicenseKey = Nothing
        Me.TabbedDiagramView1.Location = New System.Drawing.Point(0, 0)
        Me.TabbedDiagramView1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TabbedDiagramView1.Name = "TabbedDiagramView1"
        Me.TabbedDiagramView1.ShowTabs = False
        Me.TabbedDiagramView1.Size = New System.Drawing.Size(720, 590)
        Me.TabbedDiagramView1.TabIndex = 0
        Me.TabbedDiagramView1.Text = "TabbedDiagramView1"
        '
        'MapContextMenuStrip
        '
        Me.MapContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMapEntityToolStripMenuItem, Me.AddNewReservoirToolStripMenuItem, Me.AddNewInterTankFlowToolStripMenuItem, Me.ToolStripSeparator2, Me.PasteToolStripMenuItem, Me.ToolStripSeparator1, Me.ZoomInToolStripMenuItem, Me.ZoomOutToolStripMenuItem, Me.ZoomToFitWindowToolStripMenuItem, Me.ZoomTo100ToolStripMenuItem, Me.ToolStripSeparator4, Me.ExportMapToImageFileToolStripMenuItem, Me.ExportCurrentViewToImageFileToolStripMenuItem})
        Me.MapContextMenuStrip.Name = "ContextMenuStrip1"
        Me.MapContextMenuStrip.Size = New System.Drawing.Size(249, 264)
        '
        'EditMapEntityToolStripMenuItem
        '
        Me.EditMapEntityToolStripMenuItem.Name = "EditMapEntityToolStripMenuItem"
        Me.EditMapEntityToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.EditMapEntityToolStripMenuItem.Text = "Edit Entity"
        '
        'AddNewReservoirToolStripMenuItem
        '
        Me.AddNewReservoirToolStripMenuItem.Name = "AddNewReservoirToolStripMenuItem"
        Me.AddNewReservoirToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.AddNewReservoirToolStripMenuItem.Text = "Add new Reservoir"
        '
        'AddNewInterTankFlowToolStripMenuItem
        '
        Me.AddNewInterTankFlowToolStripMenuItem.Name = "AddNewInterTankFlowToolStripMenuItem"
        Me.AddNewInterTankFlowToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.AddNewInterTankFlowToolStripMenuItem.Text = "Add new Inter-Tank Flow"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(245, 6)
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PasteWithoutSubentitiesToolStripMenuItem})
        Me.PasteToolStripMenuItem.Enabled = False
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'PasteWithoutSubentitiesToolStripMenuItem
        '
        Me.PasteWithoutSubentitiesToolStripMenuItem.Name = "PasteWithoutSubentitiesToolStripMenuItem"
        Me.PasteWithoutSubentitiesToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.PasteWithoutSubentitiesToolStripMenuItem.Text = "Paste without sub-entities"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(245, 6)
        '
        'ZoomInToolStripMenuItem
        '
        Me.ZoomInToolStripMenuItem.Name = "ZoomInToolStripMenuItem"
        Me.ZoomInToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ZoomInToolStripMenuItem.Text = "Zoom in"
        '
        'ZoomOutToolStripMenuItem
        '
        Me.ZoomOutToolStripMenuItem.Name = "ZoomOutToolStripMenuItem"
        Me.ZoomOutToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ZoomOutToolStripMenuItem.Text = "Zoom out"
        '
        'ZoomToFitWindowToolStripMenuItem
        '
        Me.ZoomToFitWindowToolStripMenuItem.Name = "ZoomToFitWindowToolStripMenuItem"
        Me.ZoomToFitWindowToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ZoomToFitWindowToolStripMenuItem.Text = "Zoom to Fit Window"
        '
        'ZoomTo100ToolStripMenuItem
        '
        Me.ZoomTo100ToolStripMenuItem.Name = "ZoomTo100ToolStripMenuItem"
        Me.ZoomTo100ToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ZoomTo100ToolStripMenuItem.Text = "Zoom to 100%"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(245, 6)
        '
        'ExportMapToImageFileToolStripMenuItem
        '
        Me.ExportMapToImageFileToolStripMenuItem.Name = "ExportMapToImageFileToolStripMenuItem"
        Me.ExportMapToImageFileToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ExportMapToImageFileToolStripMenuItem.Text = "Export Map to Image File"
        '
        'ExportCurrentViewToImageFileToolStripMenuItem
        '
        Me.ExportCurrentViewToImageFileToolStripMenuItem.Name = "ExportCurrentViewToImageFileToolStripMenuItem"
        Me.ExportCurrentViewToImageFileToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ExportCurrentViewToImageFileToolStripMenuItem.Text = "Export current View to Image File"
        '
        'Ruler1
        '
        Me.Ruler1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Ruler1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.4!)
        Me.Ruler1.HorizontalScaleVisible = False
        Me.Ruler1.Location = New System.Drawing.Point(0, 0)
        Me.Ruler1.Name = "Ruler1"
        Me.Ruler1.ShowIcon = False
        Me.Ruler1.Size = New System.Drawing.Size(720, 590)
        Me.Ruler1.TabIndex = 1
        Me.Ruler1.TextColor = System.Drawing.SystemColors.ControlText
        Me.Ruler1.VerticalScaleVisible = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.IsCollapsed = False
        Me.SplitContainer2.IsCollapsingEnabled = False
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ZoomControl1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.QuickViewToolStrip)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer2.Panel1MinSize = 200
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Overview1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel2MinSize = 0
        Me.SplitContainer2.PanelToCollapse = Me.SplitContainer2.Panel1
        Me.SplitContainer2.Size = New System.Drawing.Size(195, 592)
        Me.SplitContainer2.SplitterDistance = 329
        Me.SplitContainer2.SplitterWidth = 5
        Me.SplitContainer2.TabIndex = 0
        '
        'ZoomControl1
        '
        Me.ZoomControl1.BackColor = System.Drawing.Color.Transparent
        Me.ZoomControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ZoomControl1.Location = New System.Drawing.Point(68, 38)
        Me.ZoomControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ZoomControl1.Name = "ZoomControl1"
        Me.ZoomControl1.Padding = New System.Windows.Forms.Padding(6)
        Me.ZoomControl1.Size = New System.Drawing.Size(125, 289)
        Me.ZoomControl1.TabIndex = 2
        Me.ZoomControl1.Target = Nothing
        Me.ZoomControl1.TickPosition = MindFusion.Common.WinForms.TickPosition.Left
        '
        'QuickViewToolStrip
        '
        Me.QuickViewToolStrip.Dock = System.Windows.Forms.DockStyle.Left
        Me.QuickViewToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.QuickViewToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripSeparator3, Me.AddViewToolStripButton})
        Me.QuickViewToolStrip.Location = New System.Drawing.Point(0, 38)
        Me.QuickViewToolStrip.Name = "QuickViewToolStrip"
        Me.QuickViewToolStrip.Size = New System.Drawing.Size(68, 289)
        Me.QuickViewToolStrip.TabIndex = 4
        Me.QuickViewToolStrip.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.ToolStripLabel1.Size = New System.Drawing.Size(65, 25)
        Me.ToolStripLabel1.Text = "Quick View"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(65, 6)
        '
        'AddViewToolStripButton
        '
        Me.AddViewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.AddViewToolStripButton.Image = CType(resources.GetObject("AddViewToolStripButton.Image"), System.Drawing.Image)
        Me.AddViewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddViewToolStripButton.Name = "AddViewToolStripButton"
        Me.AddViewToolStripButton.Size = New System.Drawing.Size(65, 19)
        Me.AddViewToolStripButton.Text = "Add new..."
        Me.AddViewToolStripButton.ToolTipText = "Click to add a new Quick View"
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.Controls.Add(Me.SearchEntityComboBox)
        Me.Panel1.Controls.Add(Me.searchLabel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(193, 38)
        Me.Panel1.TabIndex = 3
        '
        'SearchEntityComboBox
        '
        Me.SearchEntityComboBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.SearchEntityComboBox.FormattingEnabled = True
        Me.SearchEntityComboBox.Location = New System.Drawing.Point(0, 15)
        Me.SearchEntityComboBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 7)
        Me.SearchEntityComboBox.Name = "SearchEntityComboBox"
        Me.SearchEntityComboBox.Size = New System.Drawing.Size(193, 23)
        Me.SearchEntityComboBox.TabIndex = 0
        '
        'searchLabel
        '
        Me.searchLabel.AutoSize = True
        Me.searchLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.searchLabel.Location = New System.Drawing.Point(0, 0)
        Me.searchLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.searchLabel.Name = "searchLabel"
        Me.searchLabel.Size = New System.Drawing.Size(65, 15)
        Me.searchLabel.TabIndex = 1
        Me.searchLabel.Text = "Select Item"
        '
        'Overview1
        '
        Me.Overview1.DiagramView = Nothing
        Me.Overview1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Overview1.Location = New System.Drawing.Point(0, 15)
        Me.Overview1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Overview1.Name = "Overview1"
        Me.Overview1.Size = New System.Drawing.Size(193, 241)
        Me.Overview1.TabIndex = 4
        Me.Overview1.Text = "Overview1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Overview"
        '
        'MapItemsContextMenuStrip
        '
        Me.MapItemsContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator5, Me.DisplayBranchSeparatelyToolStripMenuItem, Me.BranchAndNodeToolStripSeparator, Me.TraceNodePathToolStripMenuItem, Me.BranchAndNodeToolStripSeparator2, Me.ItemShapeToolStripMenuItem, Me.FillColorToolStripMenuItem, Me.RotateRightToolStripMenuItem, Me.RotateLeftToolStripMenuItem})
        Me.MapItemsContextMenuStrip.Name = "AncestorsAndDescendantsContextMenuStrip"
        Me.MapItemsContextMenuStrip.Size = New System.Drawing.Size(210, 110)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(206, 6)
        '
        'DisplayBranchSeparatelyToolStripMenuItem
        '
        Me.DisplayBranchSeparatelyToolStripMenuItem.Name = "DisplayBranchSeparatelyToolStripMenuItem"
        Me.DisplayBranchSeparatelyToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.DisplayBranchSeparatelyToolStripMenuItem.Text = "Display Branch Separately"
        '
        'BranchAndNodeToolStripSeparator
        '
        Me.BranchAndNodeToolStripSeparator.Name = "BranchAndNodeToolStripSeparator"
        Me.BranchAndNodeToolStripSeparator.Size = New System.Drawing.Size(206, 6)
        '
        'TraceNodePathToolStripMenuItem
        '
        Me.TraceNodePathToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AncestorsToolStripMenuItem, Me.DescendantsToolStripMenuItem})
        Me.TraceNodePathToolStripMenuItem.Name = "TraceNodePathToolStripMenuItem"
        Me.TraceNodePathToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.TraceNodePathToolStripMenuItem.Text = "Trace Node Connections"
        '
        'AncestorsToolStripMenuItem
        '
        Me.AncestorsToolStripMenuItem.Name = "AncestorsToolStripMenuItem"
        Me.AncestorsToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.AncestorsToolStripMenuItem.Text = "Ancestors"
        '
        'DescendantsToolStripMenuItem
        '
        Me.DescendantsToolStripMenuItem.Name = "DescendantsToolStripMenuItem"
        Me.DescendantsToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.DescendantsToolStripMenuItem.Text = "Descendants"
        '
        'BranchAndNodeToolStripSeparator2
        '
        Me.BranchAndNodeToolStripSeparator2.Name = "BranchAndNodeToolStripSeparator2"
        Me.BranchAndNodeToolStripSeparator2.Size = New System.Drawing.Size(206, 6)
        '
        'ItemShapeToolStripMenuItem
        '
        Me.ItemShapeToolStripMenuItem.Name = "ItemShapeToolStripMenuItem"
        Me.ItemShapeToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.ItemShapeToolStripMenuItem.Text = "Item Shape"
        '
        'FillColorToolStripMenuItem
        '
        Me.FillColorToolStripMenuItem.Name = "FillColorToolStripMenuItem"
        Me.FillColorToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.FillColorToolStripMenuItem.Text = "Fill Color"
        '
        'RotateRightToolStripMenuItem
        '
        Me.RotateRightToolStripMenuItem.Name = "RotateRightToolStripMenuItem"
        Me.RotateRightToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.RotateRightToolStripMenuItem.Text = "Rotate right"
        '
        'RotateLeftToolStripMenuItem
        '
        Me.RotateLeftToolStripMenuItem.Name = "RotateLeftToolStripMenuItem"
        Me.RotateLeftToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.RotateLeftToolStripMenuItem.Text = "Rotate left"
        '
        'ScenarioSelectionControl1
        '
        Me.ScenarioSelectionControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScenarioSelectionControl1.Location = New System.Drawing.Point(0, 0)
        Me.ScenarioSelectionControl1.Name = "ScenarioSelectionControl1"
        Me.ScenarioSelectionControl1.Padding = New System.Windows.Forms.Padding(5)
        Me.ScenarioSelectionControl1.ParentModel = Nothing
        Me.ScenarioSelectionControl1.Size = New System.Drawing.Size(1181, 41)
        Me.ScenarioSelectionControl1.TabIndex = 7
        '
        'EntityMapGUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ScenarioSelectionControl1)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "EntityMapGUI"
        Me.Size = New System.Drawing.Size(1181, 633)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.HighlightFlowLayoutPanel.ResumeLayout(False)
        Me.HighlightFlowLayoutPanel.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.HighlightLevelTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowPathsGroupBox.ResumeLayout(False)
        Me.FlowPathsGroupBox.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.MapContextMenuStrip.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.QuickViewToolStrip.ResumeLayout(False)
        Me.QuickViewToolStrip.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.MapItemsContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
