<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InteractiveChartForm
    Inherits FUTURES.GUI.FormWithScenarioSelection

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InteractiveChartForm))
        Dim Margins1 As Steema.TeeChart.Margins = New Steema.TeeChart.Margins()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.EditChartToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveSettingSplitButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.AsFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsMyPreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReadSettingsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.RestoreDefaultsButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitWindowStripButton = New System.Windows.Forms.ToolStripButton()
        Me.LegendContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CheckAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UncheckAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.EvvezoCollapsibleSplitContainer1 = New FUTURES.GUI.EvvezoCollapsibleSplitContainer()
        Me.Chart1 = New FUTURES.GUI.Charting.EvvezoTeeChart()
        Me.ChartParamsTextBox = New System.Windows.Forms.TextBox()
        Me.ToolStrip1.SuspendLayout()
        Me.LegendContextMenuStrip.SuspendLayout()
        CType(Me.EvvezoCollapsibleSplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EvvezoCollapsibleSplitContainer1.Panel1.SuspendLayout()
        Me.EvvezoCollapsibleSplitContainer1.Panel2.SuspendLayout()
        Me.EvvezoCollapsibleSplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditChartToolStripButton, Me.ToolStripSeparator1, Me.SaveSettingSplitButton, Me.ToolStripSeparator2, Me.ReadSettingsToolStripButton, Me.ToolStripSeparator3, Me.RestoreDefaultsButton, Me.ToolStripSeparator4, Me.ExitWindowStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 351)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(519, 25)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'EditChartToolStripButton
        '
        Me.EditChartToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EditChartToolStripButton.Image = CType(resources.GetObject("EditChartToolStripButton.Image"), System.Drawing.Image)
        Me.EditChartToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditChartToolStripButton.Name = "EditChartToolStripButton"
        Me.EditChartToolStripButton.Size = New System.Drawing.Size(63, 22)
        Me.EditChartToolStripButton.Text = "Edit Chart"
        Me.EditChartToolStripButton.ToolTipText = "Edit chart axes, captions, line colors etc"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'SaveSettingSplitButton
        '
        Me.SaveSettingSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveSettingSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AsFileToolStripMenuItem, Me.AsMyPreferencesToolStripMenuItem})
        Me.SaveSettingSplitButton.Enabled = False
        Me.SaveSettingSplitButton.Image = CType(resources.GetObject("SaveSettingSplitButton.Image"), System.Drawing.Image)
        Me.SaveSettingSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveSettingSplitButton.Name = "SaveSettingSplitButton"
        Me.SaveSettingSplitButton.Size = New System.Drawing.Size(92, 22)
        Me.SaveSettingSplitButton.Text = "Save Settings"
        Me.SaveSettingSplitButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.SaveSettingSplitButton.ToolTipText = "Save chart settings either to User Settings (default) or to file"
        '
        'AsFileToolStripMenuItem
        '
        Me.AsFileToolStripMenuItem.Name = "AsFileToolStripMenuItem"
        Me.AsFileToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.AsFileToolStripMenuItem.Text = "As File..."
        '
        'AsMyPreferencesToolStripMenuItem
        '
        Me.AsMyPreferencesToolStripMenuItem.Name = "AsMyPreferencesToolStripMenuItem"
        Me.AsMyPreferencesToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.AsMyPreferencesToolStripMenuItem.Text = "As My Preferences"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ReadSettingsToolStripButton
        '
        Me.ReadSettingsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ReadSettingsToolStripButton.Enabled = False
        Me.ReadSettingsToolStripButton.Image = CType(resources.GetObject("ReadSettingsToolStripButton.Image"), System.Drawing.Image)
        Me.ReadSettingsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReadSettingsToolStripButton.Name = "ReadSettingsToolStripButton"
        Me.ReadSettingsToolStripButton.Size = New System.Drawing.Size(98, 22)
        Me.ReadSettingsToolStripButton.Text = "Read From File..."
        Me.ReadSettingsToolStripButton.ToolTipText = "Read chart settings from file (calls up file dialog)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'RestoreDefaultsButton
        '
        Me.RestoreDefaultsButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RestoreDefaultsButton.Image = CType(resources.GetObject("RestoreDefaultsButton.Image"), System.Drawing.Image)
        Me.RestoreDefaultsButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RestoreDefaultsButton.Name = "RestoreDefaultsButton"
        Me.RestoreDefaultsButton.Size = New System.Drawing.Size(96, 22)
        Me.RestoreDefaultsButton.Text = "Restore Defaults"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ExitWindowStripButton
        '
        Me.ExitWindowStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExitWindowStripButton.Image = CType(resources.GetObject("ExitWindowStripButton.Image"), System.Drawing.Image)
        Me.ExitWindowStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExitWindowStripButton.Name = "ExitWindowStripButton"
        Me.ExitWindowStripButton.Size = New System.Drawing.Size(40, 22)
        Me.ExitWindowStripButton.Text = "Close"
        Me.ExitWindowStripButton.ToolTipText = "Closes window"
        '
        'LegendContextMenuStrip
        '
        Me.LegendContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckAllToolStripMenuItem, Me.UncheckAllToolStripMenuItem, Me.ToolStripSeparator5})
        Me.LegendContextMenuStrip.Name = "LegendContextMenuStrip"
        Me.LegendContextMenuStrip.Size = New System.Drawing.Size(137, 54)
        '
        'CheckAllToolStripMenuItem
        '
        Me.CheckAllToolStripMenuItem.Name = "CheckAllToolStripMenuItem"
        Me.CheckAllToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.CheckAllToolStripMenuItem.Text = "Select All"
        '
        'UncheckAllToolStripMenuItem
        '
        Me.UncheckAllToolStripMenuItem.Name = "UncheckAllToolStripMenuItem"
        Me.UncheckAllToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.UncheckAllToolStripMenuItem.Text = "Unselect All"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(133, 6)
        '
        'EvvezoCollapsibleSplitContainer1
        '
        Me.EvvezoCollapsibleSplitContainer1.BackColor = System.Drawing.Color.White
        Me.EvvezoCollapsibleSplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EvvezoCollapsibleSplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EvvezoCollapsibleSplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.EvvezoCollapsibleSplitContainer1.IsCollapsed = False
        Me.EvvezoCollapsibleSplitContainer1.IsCollapsingEnabled = True
        Me.EvvezoCollapsibleSplitContainer1.Location = New System.Drawing.Point(0, 41)
        Me.EvvezoCollapsibleSplitContainer1.Name = "EvvezoCollapsibleSplitContainer1"
        '
        'EvvezoCollapsibleSplitContainer1.Panel1
        '
        Me.EvvezoCollapsibleSplitContainer1.Panel1.Controls.Add(Me.Chart1)
        '
        'EvvezoCollapsibleSplitContainer1.Panel2
        '
        Me.EvvezoCollapsibleSplitContainer1.Panel2.AutoScroll = True
        Me.EvvezoCollapsibleSplitContainer1.Panel2.Controls.Add(Me.ChartParamsTextBox)
        Me.EvvezoCollapsibleSplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(0, 30, 0, 0)
        Me.EvvezoCollapsibleSplitContainer1.PanelToCollapse = Me.EvvezoCollapsibleSplitContainer1.Panel2
        Me.EvvezoCollapsibleSplitContainer1.Size = New System.Drawing.Size(519, 310)
        Me.EvvezoCollapsibleSplitContainer1.SplitterDistance = 274
        Me.EvvezoCollapsibleSplitContainer1.SplitterWidth = 10
        Me.EvvezoCollapsibleSplitContainer1.TabIndex = 4
        '
        'Chart1
        '
        '
        '
        '
        Me.Chart1.Axes.Bottom.AxisPen.Color = System.Drawing.Color.Black
        Me.Chart1.Axes.Bottom.AxisPen.Width = 1
        Me.Chart1.Axes.Bottom.Grid.Visible = True
        Me.Chart1.Axes.Bottom.Labels.Brush.Color = System.Drawing.Color.White
        Me.Chart1.Axes.Bottom.Labels.Brush.Solid = True
        Me.Chart1.Axes.Bottom.Labels.Brush.Visible = True
        Me.Chart1.Axes.Bottom.Labels.Font.Bold = False
        Me.Chart1.Axes.Bottom.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.Chart1.Axes.Bottom.Labels.Font.Brush.Solid = True
        Me.Chart1.Axes.Bottom.Labels.Font.Brush.Visible = True
        Me.Chart1.Axes.Bottom.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Bottom.Labels.Font.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Bottom.Labels.Font.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Bottom.Labels.Font.Size = 9
        Me.Chart1.Axes.Bottom.Labels.Font.SizeFloat = 9.0!
        Me.Chart1.Axes.Bottom.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Axes.Bottom.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Axes.Bottom.Labels.ImageBevel.Brush.Solid = True
        Me.Chart1.Axes.Bottom.Labels.ImageBevel.Brush.Visible = True
        Me.Chart1.Axes.Bottom.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Bottom.Labels.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Bottom.Labels.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Bottom.Title.Brush.Color = System.Drawing.Color.Silver
        Me.Chart1.Axes.Bottom.Title.Brush.Solid = True
        Me.Chart1.Axes.Bottom.Title.Brush.Visible = True
        Me.Chart1.Axes.Bottom.Title.Font.Bold = False
        Me.Chart1.Axes.Bottom.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Chart1.Axes.Bottom.Title.Font.Brush.Solid = True
        Me.Chart1.Axes.Bottom.Title.Font.Brush.Visible = True
        Me.Chart1.Axes.Bottom.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Bottom.Title.Font.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Bottom.Title.Font.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Bottom.Title.Font.Size = 11
        Me.Chart1.Axes.Bottom.Title.Font.SizeFloat = 11.0!
        Me.Chart1.Axes.Bottom.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Axes.Bottom.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Axes.Bottom.Title.ImageBevel.Brush.Solid = True
        Me.Chart1.Axes.Bottom.Title.ImageBevel.Brush.Visible = True
        Me.Chart1.Axes.Bottom.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Bottom.Title.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Bottom.Title.Shadow.Brush.Visible = True
        '
        '
        '
        Me.Chart1.Axes.Depth.AxisPen.Color = System.Drawing.Color.Black
        Me.Chart1.Axes.Depth.AxisPen.Visible = True
        Me.Chart1.Axes.Depth.AxisPen.Width = 1
        Me.Chart1.Axes.Depth.Labels.Brush.Color = System.Drawing.Color.White
        Me.Chart1.Axes.Depth.Labels.Brush.Solid = True
        Me.Chart1.Axes.Depth.Labels.Brush.Visible = True
        Me.Chart1.Axes.Depth.Labels.Font.Bold = False
        Me.Chart1.Axes.Depth.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.Chart1.Axes.Depth.Labels.Font.Brush.Solid = True
        Me.Chart1.Axes.Depth.Labels.Font.Brush.Visible = True
        Me.Chart1.Axes.Depth.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Depth.Labels.Font.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Depth.Labels.Font.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Depth.Labels.Font.Size = 9
        Me.Chart1.Axes.Depth.Labels.Font.SizeFloat = 9.0!
        Me.Chart1.Axes.Depth.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Axes.Depth.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Axes.Depth.Labels.ImageBevel.Brush.Solid = True
        Me.Chart1.Axes.Depth.Labels.ImageBevel.Brush.Visible = True
        Me.Chart1.Axes.Depth.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Depth.Labels.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Depth.Labels.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Depth.Title.Brush.Color = System.Drawing.Color.Silver
        Me.Chart1.Axes.Depth.Title.Brush.Solid = True
        Me.Chart1.Axes.Depth.Title.Brush.Visible = True
        Me.Chart1.Axes.Depth.Title.Font.Bold = False
        Me.Chart1.Axes.Depth.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Chart1.Axes.Depth.Title.Font.Brush.Solid = True
        Me.Chart1.Axes.Depth.Title.Font.Brush.Visible = True
        Me.Chart1.Axes.Depth.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Depth.Title.Font.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Depth.Title.Font.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Depth.Title.Font.Size = 11
        Me.Chart1.Axes.Depth.Title.Font.SizeFloat = 11.0!
        Me.Chart1.Axes.Depth.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Axes.Depth.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Axes.Depth.Title.ImageBevel.Brush.Solid = True
        Me.Chart1.Axes.Depth.Title.ImageBevel.Brush.Visible = True
        Me.Chart1.Axes.Depth.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Depth.Title.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Depth.Title.Shadow.Brush.Visible = True
        '
        '
        '
        Me.Chart1.Axes.DepthTop.AxisPen.Color = System.Drawing.Color.Black
        Me.Chart1.Axes.DepthTop.AxisPen.Visible = True
        Me.Chart1.Axes.DepthTop.AxisPen.Width = 1
        Me.Chart1.Axes.DepthTop.Labels.Brush.Color = System.Drawing.Color.White
        Me.Chart1.Axes.DepthTop.Labels.Brush.Solid = True
        Me.Chart1.Axes.DepthTop.Labels.Brush.Visible = True
        Me.Chart1.Axes.DepthTop.Labels.Font.Bold = False
        Me.Chart1.Axes.DepthTop.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.Chart1.Axes.DepthTop.Labels.Font.Brush.Solid = True
        Me.Chart1.Axes.DepthTop.Labels.Font.Brush.Visible = True
        Me.Chart1.Axes.DepthTop.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.DepthTop.Labels.Font.Shadow.Brush.Solid = True
        Me.Chart1.Axes.DepthTop.Labels.Font.Shadow.Brush.Visible = True
        Me.Chart1.Axes.DepthTop.Labels.Font.Size = 9
        Me.Chart1.Axes.DepthTop.Labels.Font.SizeFloat = 9.0!
        Me.Chart1.Axes.DepthTop.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Axes.DepthTop.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Axes.DepthTop.Labels.ImageBevel.Brush.Solid = True
        Me.Chart1.Axes.DepthTop.Labels.ImageBevel.Brush.Visible = True
        Me.Chart1.Axes.DepthTop.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.DepthTop.Labels.Shadow.Brush.Solid = True
        Me.Chart1.Axes.DepthTop.Labels.Shadow.Brush.Visible = True
        Me.Chart1.Axes.DepthTop.Title.Brush.Color = System.Drawing.Color.Silver
        Me.Chart1.Axes.DepthTop.Title.Brush.Solid = True
        Me.Chart1.Axes.DepthTop.Title.Brush.Visible = True
        Me.Chart1.Axes.DepthTop.Title.Font.Bold = False
        Me.Chart1.Axes.DepthTop.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Chart1.Axes.DepthTop.Title.Font.Brush.Solid = True
        Me.Chart1.Axes.DepthTop.Title.Font.Brush.Visible = True
        Me.Chart1.Axes.DepthTop.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.DepthTop.Title.Font.Shadow.Brush.Solid = True
        Me.Chart1.Axes.DepthTop.Title.Font.Shadow.Brush.Visible = True
        Me.Chart1.Axes.DepthTop.Title.Font.Size = 11
        Me.Chart1.Axes.DepthTop.Title.Font.SizeFloat = 11.0!
        Me.Chart1.Axes.DepthTop.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Axes.DepthTop.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Axes.DepthTop.Title.ImageBevel.Brush.Solid = True
        Me.Chart1.Axes.DepthTop.Title.ImageBevel.Brush.Visible = True
        Me.Chart1.Axes.DepthTop.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.DepthTop.Title.Shadow.Brush.Solid = True
        Me.Chart1.Axes.DepthTop.Title.Shadow.Brush.Visible = True
        '
        '
        '
        Me.Chart1.Axes.Left.AxisPen.Color = System.Drawing.Color.Black
        Me.Chart1.Axes.Left.AxisPen.Visible = True
        Me.Chart1.Axes.Left.AxisPen.Width = 1
        Me.Chart1.Axes.Left.FixedLabelSize = False
        Me.Chart1.Axes.Left.Labels.Brush.Color = System.Drawing.Color.White
        Me.Chart1.Axes.Left.Labels.Brush.Solid = True
        Me.Chart1.Axes.Left.Labels.Brush.Visible = True
        Me.Chart1.Axes.Left.Labels.Font.Bold = False
        Me.Chart1.Axes.Left.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.Chart1.Axes.Left.Labels.Font.Brush.Solid = True
        Me.Chart1.Axes.Left.Labels.Font.Brush.Visible = True
        Me.Chart1.Axes.Left.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Left.Labels.Font.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Left.Labels.Font.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Left.Labels.Font.Size = 9
        Me.Chart1.Axes.Left.Labels.Font.SizeFloat = 9.0!
        Me.Chart1.Axes.Left.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Axes.Left.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Axes.Left.Labels.ImageBevel.Brush.Solid = True
        Me.Chart1.Axes.Left.Labels.ImageBevel.Brush.Visible = True
        Me.Chart1.Axes.Left.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Left.Labels.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Left.Labels.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Left.Title.Brush.Color = System.Drawing.Color.Silver
        Me.Chart1.Axes.Left.Title.Brush.Solid = True
        Me.Chart1.Axes.Left.Title.Brush.Visible = True
        Me.Chart1.Axes.Left.Title.Font.Bold = False
        Me.Chart1.Axes.Left.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Chart1.Axes.Left.Title.Font.Brush.Solid = True
        Me.Chart1.Axes.Left.Title.Font.Brush.Visible = True
        Me.Chart1.Axes.Left.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Left.Title.Font.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Left.Title.Font.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Left.Title.Font.Size = 11
        Me.Chart1.Axes.Left.Title.Font.SizeFloat = 11.0!
        Me.Chart1.Axes.Left.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Axes.Left.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Axes.Left.Title.ImageBevel.Brush.Solid = True
        Me.Chart1.Axes.Left.Title.ImageBevel.Brush.Visible = True
        Me.Chart1.Axes.Left.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Left.Title.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Left.Title.Shadow.Brush.Visible = True
        '
        '
        '
        Me.Chart1.Axes.Right.AxisPen.Color = System.Drawing.Color.Black
        Me.Chart1.Axes.Right.AxisPen.Visible = True
        Me.Chart1.Axes.Right.AxisPen.Width = 1
        Me.Chart1.Axes.Right.Grid.Visible = False
        Me.Chart1.Axes.Right.Labels.Brush.Color = System.Drawing.Color.White
        Me.Chart1.Axes.Right.Labels.Brush.Solid = True
        Me.Chart1.Axes.Right.Labels.Brush.Visible = True
        Me.Chart1.Axes.Right.Labels.Font.Bold = False
        Me.Chart1.Axes.Right.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.Chart1.Axes.Right.Labels.Font.Brush.Solid = True
        Me.Chart1.Axes.Right.Labels.Font.Brush.Visible = True
        Me.Chart1.Axes.Right.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Right.Labels.Font.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Right.Labels.Font.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Right.Labels.Font.Size = 9
        Me.Chart1.Axes.Right.Labels.Font.SizeFloat = 9.0!
        Me.Chart1.Axes.Right.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Axes.Right.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Axes.Right.Labels.ImageBevel.Brush.Solid = True
        Me.Chart1.Axes.Right.Labels.ImageBevel.Brush.Visible = True
        Me.Chart1.Axes.Right.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Right.Labels.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Right.Labels.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Right.Title.Brush.Color = System.Drawing.Color.Silver
        Me.Chart1.Axes.Right.Title.Brush.Solid = True
        Me.Chart1.Axes.Right.Title.Brush.Visible = True
        Me.Chart1.Axes.Right.Title.Font.Bold = False
        Me.Chart1.Axes.Right.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Chart1.Axes.Right.Title.Font.Brush.Solid = True
        Me.Chart1.Axes.Right.Title.Font.Brush.Visible = True
        Me.Chart1.Axes.Right.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Right.Title.Font.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Right.Title.Font.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Right.Title.Font.Size = 11
        Me.Chart1.Axes.Right.Title.Font.SizeFloat = 11.0!
        Me.Chart1.Axes.Right.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Axes.Right.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Axes.Right.Title.ImageBevel.Brush.Solid = True
        Me.Chart1.Axes.Right.Title.ImageBevel.Brush.Visible = True
        Me.Chart1.Axes.Right.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Right.Title.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Right.Title.Shadow.Brush.Visible = True
        '
        '
        '
        Me.Chart1.Axes.Top.AxisPen.Color = System.Drawing.Color.Black
        Me.Chart1.Axes.Top.AxisPen.Width = 1
        Me.Chart1.Axes.Top.Labels.Brush.Color = System.Drawing.Color.White
        Me.Chart1.Axes.Top.Labels.Brush.Solid = True
        Me.Chart1.Axes.Top.Labels.Brush.Visible = True
        Me.Chart1.Axes.Top.Labels.Font.Bold = False
        Me.Chart1.Axes.Top.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.Chart1.Axes.Top.Labels.Font.Brush.Solid = True
        Me.Chart1.Axes.Top.Labels.Font.Brush.Visible = True
        Me.Chart1.Axes.Top.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Top.Labels.Font.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Top.Labels.Font.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Top.Labels.Font.Size = 9
        Me.Chart1.Axes.Top.Labels.Font.SizeFloat = 9.0!
        Me.Chart1.Axes.Top.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Axes.Top.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Axes.Top.Labels.ImageBevel.Brush.Solid = True
        Me.Chart1.Axes.Top.Labels.ImageBevel.Brush.Visible = True
        Me.Chart1.Axes.Top.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Top.Labels.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Top.Labels.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Top.Title.Brush.Color = System.Drawing.Color.Silver
        Me.Chart1.Axes.Top.Title.Brush.Solid = True
        Me.Chart1.Axes.Top.Title.Brush.Visible = True
        Me.Chart1.Axes.Top.Title.Font.Bold = False
        Me.Chart1.Axes.Top.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Chart1.Axes.Top.Title.Font.Brush.Solid = True
        Me.Chart1.Axes.Top.Title.Font.Brush.Visible = True
        Me.Chart1.Axes.Top.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Top.Title.Font.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Top.Title.Font.Shadow.Brush.Visible = True
        Me.Chart1.Axes.Top.Title.Font.Size = 11
        Me.Chart1.Axes.Top.Title.Font.SizeFloat = 11.0!
        Me.Chart1.Axes.Top.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Axes.Top.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Axes.Top.Title.ImageBevel.Brush.Solid = True
        Me.Chart1.Axes.Top.Title.ImageBevel.Brush.Visible = True
        Me.Chart1.Axes.Top.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Axes.Top.Title.Shadow.Brush.Solid = True
        Me.Chart1.Axes.Top.Title.Shadow.Brush.Visible = True
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        '
        '
        '
        Me.Chart1.Footer.Brush.Color = System.Drawing.Color.Silver
        Me.Chart1.Footer.Brush.Solid = True
        Me.Chart1.Footer.Brush.Visible = True
        Me.Chart1.Footer.Font.Bold = False
        Me.Chart1.Footer.Font.Brush.Color = System.Drawing.Color.Red
        Me.Chart1.Footer.Font.Brush.Solid = True
        Me.Chart1.Footer.Font.Brush.Visible = True
        Me.Chart1.Footer.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Footer.Font.Shadow.Brush.Solid = True
        Me.Chart1.Footer.Font.Shadow.Brush.Visible = True
        Me.Chart1.Footer.Font.Size = 8
        Me.Chart1.Footer.Font.SizeFloat = 8.0!
        Me.Chart1.Footer.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Footer.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Footer.ImageBevel.Brush.Solid = True
        Me.Chart1.Footer.ImageBevel.Brush.Visible = True
        Me.Chart1.Footer.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Footer.Shadow.Brush.Solid = True
        Me.Chart1.Footer.Shadow.Brush.Visible = True
        '
        '
        '
        Me.Chart1.Header.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Chart1.Header.Brush.Solid = True
        Me.Chart1.Header.Brush.Visible = True
        Me.Chart1.Header.Font.Bold = False
        Me.Chart1.Header.Font.Brush.Color = System.Drawing.Color.Black
        Me.Chart1.Header.Font.Brush.Solid = True
        Me.Chart1.Header.Font.Brush.Visible = True
        Me.Chart1.Header.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Header.Font.Shadow.Brush.Solid = True
        Me.Chart1.Header.Font.Shadow.Brush.Visible = True
        Me.Chart1.Header.Font.Size = 12
        Me.Chart1.Header.Font.SizeFloat = 12.0!
        Me.Chart1.Header.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Header.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Header.ImageBevel.Brush.Solid = True
        Me.Chart1.Header.ImageBevel.Brush.Visible = True
        Me.Chart1.Header.Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Chart1.Header.Shadow.Brush.Solid = True
        Me.Chart1.Header.Shadow.Brush.Visible = True
        '
        '
        '
        Me.Chart1.Legend.Brush.Color = System.Drawing.Color.White
        Me.Chart1.Legend.Brush.Solid = True
        Me.Chart1.Legend.Brush.Visible = True
        Me.Chart1.Legend.CheckBoxes = False
        Me.Chart1.Legend.Font.Bold = False
        Me.Chart1.Legend.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Chart1.Legend.Font.Brush.Solid = True
        Me.Chart1.Legend.Font.Brush.Visible = True
        Me.Chart1.Legend.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Legend.Font.Shadow.Brush.Solid = True
        Me.Chart1.Legend.Font.Shadow.Brush.Visible = True
        Me.Chart1.Legend.Font.Size = 9
        Me.Chart1.Legend.Font.SizeFloat = 9.0!
        Me.Chart1.Legend.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.Legend.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Legend.ImageBevel.Brush.Solid = True
        Me.Chart1.Legend.ImageBevel.Brush.Visible = True
        Me.Chart1.Legend.Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Chart1.Legend.Shadow.Brush.Solid = True
        Me.Chart1.Legend.Shadow.Brush.Visible = True
        Me.Chart1.Legend.Symbol.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Legend.Symbol.Shadow.Brush.Solid = True
        Me.Chart1.Legend.Symbol.Shadow.Brush.Visible = True
        Me.Chart1.Legend.Title.Brush.Color = System.Drawing.Color.White
        Me.Chart1.Legend.Title.Brush.Solid = True
        Me.Chart1.Legend.Title.Brush.Visible = True
        Me.Chart1.Legend.Title.Font.Bold = True
        Me.Chart1.Legend.Title.Font.Brush.Color = System.Drawing.Color.Black
        Me.Chart1.Legend.Title.Font.Brush.Solid = True
        Me.Chart1.Legend.Title.Font.Brush.Visible = True
        Me.Chart1.Legend.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Legend.Title.Font.Shadow.Brush.Solid = True
        Me.Chart1.Legend.Title.Font.Shadow.Brush.Visible = True
        Me.Chart1.Legend.Title.Font.Size = 8
        Me.Chart1.Legend.Title.Font.SizeFloat = 8.0!
        Me.Chart1.Legend.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Bold
        Me.Chart1.Legend.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Legend.Title.ImageBevel.Brush.Solid = True
        Me.Chart1.Legend.Title.ImageBevel.Brush.Visible = True
        Me.Chart1.Legend.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Legend.Title.Shadow.Brush.Solid = True
        Me.Chart1.Legend.Title.Shadow.Brush.Visible = True
        Me.Chart1.Location = New System.Drawing.Point(0, 0)
        Me.Chart1.Name = "Chart1"
        '
        '
        '
        Me.Chart1.Panel.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Chart1.Panel.Brush.Solid = True
        Me.Chart1.Panel.Brush.Visible = True
        Me.Chart1.Panel.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Panel.ImageBevel.Brush.Solid = True
        Me.Chart1.Panel.ImageBevel.Brush.Visible = True
        Me.Chart1.Panel.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Panel.Shadow.Brush.Solid = True
        Me.Chart1.Panel.Shadow.Brush.Visible = True
        Margins1.Bottom = 100
        Margins1.Left = 100
        Margins1.Right = 100
        Margins1.Top = 100
        Me.Chart1.Printer.Margins = Margins1
        Me.Chart1.Size = New System.Drawing.Size(272, 308)
        '
        '
        '
        Me.Chart1.SubFooter.Brush.Color = System.Drawing.Color.Silver
        Me.Chart1.SubFooter.Brush.Solid = True
        Me.Chart1.SubFooter.Brush.Visible = True
        Me.Chart1.SubFooter.Font.Bold = False
        Me.Chart1.SubFooter.Font.Brush.Color = System.Drawing.Color.Red
        Me.Chart1.SubFooter.Font.Brush.Solid = True
        Me.Chart1.SubFooter.Font.Brush.Visible = True
        Me.Chart1.SubFooter.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.SubFooter.Font.Shadow.Brush.Solid = True
        Me.Chart1.SubFooter.Font.Shadow.Brush.Visible = True
        Me.Chart1.SubFooter.Font.Size = 8
        Me.Chart1.SubFooter.Font.SizeFloat = 8.0!
        Me.Chart1.SubFooter.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.SubFooter.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.SubFooter.ImageBevel.Brush.Solid = True
        Me.Chart1.SubFooter.ImageBevel.Brush.Visible = True
        Me.Chart1.SubFooter.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.SubFooter.Shadow.Brush.Solid = True
        Me.Chart1.SubFooter.Shadow.Brush.Visible = True
        '
        '
        '
        Me.Chart1.SubHeader.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Chart1.SubHeader.Brush.Solid = True
        Me.Chart1.SubHeader.Brush.Visible = True
        Me.Chart1.SubHeader.Font.Bold = False
        Me.Chart1.SubHeader.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Chart1.SubHeader.Font.Brush.Solid = True
        Me.Chart1.SubHeader.Font.Brush.Visible = True
        Me.Chart1.SubHeader.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.SubHeader.Font.Shadow.Brush.Solid = True
        Me.Chart1.SubHeader.Font.Shadow.Brush.Visible = True
        Me.Chart1.SubHeader.Font.Size = 12
        Me.Chart1.SubHeader.Font.SizeFloat = 12.0!
        Me.Chart1.SubHeader.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.Chart1.SubHeader.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.SubHeader.ImageBevel.Brush.Solid = True
        Me.Chart1.SubHeader.ImageBevel.Brush.Visible = True
        Me.Chart1.SubHeader.Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Chart1.SubHeader.Shadow.Brush.Solid = True
        Me.Chart1.SubHeader.Shadow.Brush.Visible = True
        Me.Chart1.TabIndex = 0
        Me.Chart1.Text = "EvvezoTeeChart1"
        '
        '
        '
        Me.Chart1.Walls.Back.Brush.Color = System.Drawing.Color.Silver
        Me.Chart1.Walls.Back.Brush.Solid = True
        Me.Chart1.Walls.Back.Brush.Visible = False
        Me.Chart1.Walls.Back.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Walls.Back.ImageBevel.Brush.Solid = True
        Me.Chart1.Walls.Back.ImageBevel.Brush.Visible = True
        Me.Chart1.Walls.Back.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Walls.Back.Shadow.Brush.Solid = True
        Me.Chart1.Walls.Back.Shadow.Brush.Visible = True
        '
        '
        '
        Me.Chart1.Walls.Bottom.Brush.Color = System.Drawing.Color.White
        Me.Chart1.Walls.Bottom.Brush.Solid = True
        Me.Chart1.Walls.Bottom.Brush.Visible = True
        Me.Chart1.Walls.Bottom.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Walls.Bottom.ImageBevel.Brush.Solid = True
        Me.Chart1.Walls.Bottom.ImageBevel.Brush.Visible = True
        Me.Chart1.Walls.Bottom.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Walls.Bottom.Shadow.Brush.Solid = True
        Me.Chart1.Walls.Bottom.Shadow.Brush.Visible = True
        '
        '
        '
        Me.Chart1.Walls.Left.Brush.Color = System.Drawing.Color.LightYellow
        Me.Chart1.Walls.Left.Brush.Solid = True
        Me.Chart1.Walls.Left.Brush.Visible = True
        Me.Chart1.Walls.Left.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Walls.Left.ImageBevel.Brush.Solid = True
        Me.Chart1.Walls.Left.ImageBevel.Brush.Visible = True
        Me.Chart1.Walls.Left.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Walls.Left.Shadow.Brush.Solid = True
        Me.Chart1.Walls.Left.Shadow.Brush.Visible = True
        '
        '
        '
        Me.Chart1.Walls.Right.Brush.Color = System.Drawing.Color.LightYellow
        Me.Chart1.Walls.Right.Brush.Solid = True
        Me.Chart1.Walls.Right.Brush.Visible = True
        Me.Chart1.Walls.Right.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.Chart1.Walls.Right.ImageBevel.Brush.Solid = True
        Me.Chart1.Walls.Right.ImageBevel.Brush.Visible = True
        Me.Chart1.Walls.Right.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.Chart1.Walls.Right.Shadow.Brush.Solid = True
        Me.Chart1.Walls.Right.Shadow.Brush.Visible = True
        Me.Chart1.Zoom.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(230, Byte), Integer))
        '
        '
        '
        Me.Chart1.Zoom.Brush.Solid = True
        Me.Chart1.Zoom.Brush.Visible = True
        '
        'ChartParamsTextBox
        '
        Me.ChartParamsTextBox.BackColor = System.Drawing.Color.White
        Me.ChartParamsTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ChartParamsTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartParamsTextBox.Location = New System.Drawing.Point(0, 30)
        Me.ChartParamsTextBox.Multiline = True
        Me.ChartParamsTextBox.Name = "ChartParamsTextBox"
        Me.ChartParamsTextBox.ReadOnly = True
        Me.ChartParamsTextBox.Size = New System.Drawing.Size(233, 278)
        Me.ChartParamsTextBox.TabIndex = 1
        '
        'InteractiveChartForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(519, 376)
        Me.Controls.Add(Me.EvvezoCollapsibleSplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "InteractiveChartForm"
        Me.Text = "InteractiveChartForm"
        Me.Controls.SetChildIndex(Me.ToolStrip1, 0)
        Me.Controls.SetChildIndex(Me.EvvezoCollapsibleSplitContainer1, 0)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.LegendContextMenuStrip.ResumeLayout(False)
        Me.EvvezoCollapsibleSplitContainer1.Panel1.ResumeLayout(False)
        Me.EvvezoCollapsibleSplitContainer1.Panel2.ResumeLayout(False)
        Me.EvvezoCollapsibleSplitContainer1.Panel2.PerformLayout()
        CType(Me.EvvezoCollapsibleSplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EvvezoCollapsibleSplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveSettingSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents EditChartToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ReadSettingsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExitWindowStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RestoreDefaultsButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AsFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsMyPreferencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LegendContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CheckAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UncheckAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EvvezoCollapsibleSplitContainer1 As FUTURES.GUI.EvvezoCollapsibleSplitContainer
    Friend WithEvents Chart1 As FUTURES.GUI.Charting.EvvezoTeeChart
    Friend WithEvents ChartParamsTextBox As System.Windows.Forms.TextBox
End Class
