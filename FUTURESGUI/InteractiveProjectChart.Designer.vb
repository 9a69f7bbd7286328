<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InteractiveProjectChart
    Inherits Global.FUTURES.GUI.FormWithScenarioSelection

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InteractiveProjectChart))
        Dim Margins1 As Steema.TeeChart.Margins = New Steema.TeeChart.Margins()
        Dim Cursor1 As Steema.TeeChart.Drawing.Cursor = New Steema.TeeChart.Drawing.Cursor()
        Dim Cursor2 As Steema.TeeChart.Drawing.Cursor = New Steema.TeeChart.Drawing.Cursor()
        Dim Cursor3 As Steema.TeeChart.Drawing.Cursor = New Steema.TeeChart.Drawing.Cursor()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.EditChartToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveSettingSplitButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReadSettingsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitWindowStripButton = New System.Windows.Forms.ToolStripButton()
        Me.GanttChartSequences = New FUTURES.GUI.Charting.EvvezoTeeChart()
        Me.ProjectItems = New Steema.TeeChart.Styles.Gantt()
        Me.MoveResizeTool = New Steema.TeeChart.Tools.GanttTool()
        Me.NearestItem = New Steema.TeeChart.Tools.NearestPoint()
        Me.pmnuCutAndPaste = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnitEntityCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnitEntityEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnitEntityPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.tooltipWorkItem = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.pmnuCutAndPaste.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditChartToolStripButton, Me.ToolStripSeparator1, Me.SaveSettingSplitButton, Me.ToolStripSeparator2, Me.ReadSettingsToolStripButton, Me.ToolStripSeparator3, Me.ToolStripButton1, Me.ToolStripSeparator4, Me.ExitWindowStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 349)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(679, 25)
        Me.ToolStrip1.TabIndex = 5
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
        Me.SaveSettingSplitButton.Enabled = False
        Me.SaveSettingSplitButton.Image = CType(resources.GetObject("SaveSettingSplitButton.Image"), System.Drawing.Image)
        Me.SaveSettingSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveSettingSplitButton.Name = "SaveSettingSplitButton"
        Me.SaveSettingSplitButton.Size = New System.Drawing.Size(92, 22)
        Me.SaveSettingSplitButton.Text = "Save Settings"
        Me.SaveSettingSplitButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.SaveSettingSplitButton.ToolTipText = "Save chart settings either to User Settings (default) or to file"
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
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Enabled = False
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(96, 22)
        Me.ToolStripButton1.Text = "Restore Defaults"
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
        Me.ExitWindowStripButton.Size = New System.Drawing.Size(77, 22)
        Me.ExitWindowStripButton.Text = "Exit Window"
        Me.ExitWindowStripButton.ToolTipText = "Closes window"
        '
        'GanttChartSequences
        '
        Me.GanttChartSequences.Axes.Automatic = False
        Me.GanttChartSequences.Axes.Bottom.Automatic = False
        Me.GanttChartSequences.Axes.Bottom.AutomaticMaximum = False
        Me.GanttChartSequences.Axes.Bottom.AutomaticMinimum = False
        Me.GanttChartSequences.Axes.Bottom.AxisPen.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Axes.Bottom.Grid.Style = Steema.TeeChart.Drawing.DashStyle.Dash
        Me.GanttChartSequences.Axes.Bottom.Grid.Visible = True
        Me.GanttChartSequences.Axes.Bottom.Increment = 30.0R
        Me.GanttChartSequences.Axes.Bottom.Labels.Angle = 90
        Me.GanttChartSequences.Axes.Bottom.Labels.Brush.Color = System.Drawing.Color.White
        Me.GanttChartSequences.Axes.Bottom.Labels.Brush.Solid = True
        Me.GanttChartSequences.Axes.Bottom.Labels.Brush.Visible = True
        Me.GanttChartSequences.Axes.Bottom.Labels.DateTimeFormat = "dd-MM-yyyy"
        Me.GanttChartSequences.Axes.Bottom.Labels.Font.Bold = False
        Me.GanttChartSequences.Axes.Bottom.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Axes.Bottom.Labels.Font.Brush.Solid = True
        Me.GanttChartSequences.Axes.Bottom.Labels.Font.Brush.Visible = True
        Me.GanttChartSequences.Axes.Bottom.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Bottom.Labels.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Bottom.Labels.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Bottom.Labels.Font.Size = 9
        Me.GanttChartSequences.Axes.Bottom.Labels.Font.SizeFloat = 9.0!
        Me.GanttChartSequences.Axes.Bottom.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Axes.Bottom.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Axes.Bottom.Labels.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Axes.Bottom.Labels.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Axes.Bottom.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Bottom.Labels.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Bottom.Labels.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Bottom.Labels.Style = Steema.TeeChart.AxisLabelStyle.Value
        Me.GanttChartSequences.Axes.Bottom.Maximum = 40738.490441276925R
        Me.GanttChartSequences.Axes.Bottom.Minimum = 40681.161672114R
        Me.GanttChartSequences.Axes.Bottom.Title.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChartSequences.Axes.Bottom.Title.Brush.Solid = True
        Me.GanttChartSequences.Axes.Bottom.Title.Brush.Visible = True
        Me.GanttChartSequences.Axes.Bottom.Title.Font.Bold = False
        Me.GanttChartSequences.Axes.Bottom.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChartSequences.Axes.Bottom.Title.Font.Brush.Solid = True
        Me.GanttChartSequences.Axes.Bottom.Title.Font.Brush.Visible = True
        Me.GanttChartSequences.Axes.Bottom.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Bottom.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Bottom.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Bottom.Title.Font.Size = 11
        Me.GanttChartSequences.Axes.Bottom.Title.Font.SizeFloat = 11.0!
        Me.GanttChartSequences.Axes.Bottom.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Axes.Bottom.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Axes.Bottom.Title.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Axes.Bottom.Title.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Axes.Bottom.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Bottom.Title.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Bottom.Title.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Depth.Automatic = False
        Me.GanttChartSequences.Axes.Depth.AutomaticMaximum = False
        Me.GanttChartSequences.Axes.Depth.AutomaticMinimum = False
        Me.GanttChartSequences.Axes.Depth.AxisPen.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Axes.Depth.AxisPen.Visible = True
        Me.GanttChartSequences.Axes.Depth.Grid.Style = Steema.TeeChart.Drawing.DashStyle.Dash
        Me.GanttChartSequences.Axes.Depth.Labels.Brush.Color = System.Drawing.Color.White
        Me.GanttChartSequences.Axes.Depth.Labels.Brush.Solid = True
        Me.GanttChartSequences.Axes.Depth.Labels.Brush.Visible = True
        Me.GanttChartSequences.Axes.Depth.Labels.Font.Bold = False
        Me.GanttChartSequences.Axes.Depth.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Axes.Depth.Labels.Font.Brush.Solid = True
        Me.GanttChartSequences.Axes.Depth.Labels.Font.Brush.Visible = True
        Me.GanttChartSequences.Axes.Depth.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Depth.Labels.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Depth.Labels.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Depth.Labels.Font.Size = 9
        Me.GanttChartSequences.Axes.Depth.Labels.Font.SizeFloat = 9.0!
        Me.GanttChartSequences.Axes.Depth.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Axes.Depth.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Axes.Depth.Labels.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Axes.Depth.Labels.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Axes.Depth.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Depth.Labels.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Depth.Labels.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Depth.Maximum = 0R
        Me.GanttChartSequences.Axes.Depth.Minimum = 0R
        Me.GanttChartSequences.Axes.Depth.Title.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChartSequences.Axes.Depth.Title.Brush.Solid = True
        Me.GanttChartSequences.Axes.Depth.Title.Brush.Visible = True
        Me.GanttChartSequences.Axes.Depth.Title.Font.Bold = False
        Me.GanttChartSequences.Axes.Depth.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChartSequences.Axes.Depth.Title.Font.Brush.Solid = True
        Me.GanttChartSequences.Axes.Depth.Title.Font.Brush.Visible = True
        Me.GanttChartSequences.Axes.Depth.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Depth.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Depth.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Depth.Title.Font.Size = 11
        Me.GanttChartSequences.Axes.Depth.Title.Font.SizeFloat = 11.0!
        Me.GanttChartSequences.Axes.Depth.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Axes.Depth.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Axes.Depth.Title.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Axes.Depth.Title.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Axes.Depth.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Depth.Title.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Depth.Title.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.DepthTop.Automatic = False
        Me.GanttChartSequences.Axes.DepthTop.AutomaticMaximum = False
        Me.GanttChartSequences.Axes.DepthTop.AutomaticMinimum = False
        Me.GanttChartSequences.Axes.DepthTop.AxisPen.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Axes.DepthTop.AxisPen.Visible = True
        Me.GanttChartSequences.Axes.DepthTop.Grid.Style = Steema.TeeChart.Drawing.DashStyle.Dash
        Me.GanttChartSequences.Axes.DepthTop.Labels.Brush.Color = System.Drawing.Color.White
        Me.GanttChartSequences.Axes.DepthTop.Labels.Brush.Solid = True
        Me.GanttChartSequences.Axes.DepthTop.Labels.Brush.Visible = True
        Me.GanttChartSequences.Axes.DepthTop.Labels.Font.Bold = False
        Me.GanttChartSequences.Axes.DepthTop.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Axes.DepthTop.Labels.Font.Brush.Solid = True
        Me.GanttChartSequences.Axes.DepthTop.Labels.Font.Brush.Visible = True
        Me.GanttChartSequences.Axes.DepthTop.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.DepthTop.Labels.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.DepthTop.Labels.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.DepthTop.Labels.Font.Size = 9
        Me.GanttChartSequences.Axes.DepthTop.Labels.Font.SizeFloat = 9.0!
        Me.GanttChartSequences.Axes.DepthTop.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Axes.DepthTop.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Axes.DepthTop.Labels.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Axes.DepthTop.Labels.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Axes.DepthTop.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.DepthTop.Labels.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.DepthTop.Labels.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.DepthTop.Maximum = 0R
        Me.GanttChartSequences.Axes.DepthTop.Minimum = 0R
        Me.GanttChartSequences.Axes.DepthTop.Title.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChartSequences.Axes.DepthTop.Title.Brush.Solid = True
        Me.GanttChartSequences.Axes.DepthTop.Title.Brush.Visible = True
        Me.GanttChartSequences.Axes.DepthTop.Title.Font.Bold = False
        Me.GanttChartSequences.Axes.DepthTop.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChartSequences.Axes.DepthTop.Title.Font.Brush.Solid = True
        Me.GanttChartSequences.Axes.DepthTop.Title.Font.Brush.Visible = True
        Me.GanttChartSequences.Axes.DepthTop.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.DepthTop.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.DepthTop.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.DepthTop.Title.Font.Size = 11
        Me.GanttChartSequences.Axes.DepthTop.Title.Font.SizeFloat = 11.0!
        Me.GanttChartSequences.Axes.DepthTop.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Axes.DepthTop.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Axes.DepthTop.Title.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Axes.DepthTop.Title.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Axes.DepthTop.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.DepthTop.Title.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.DepthTop.Title.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Left.Automatic = False
        Me.GanttChartSequences.Axes.Left.AutomaticMaximum = False
        Me.GanttChartSequences.Axes.Left.AutomaticMinimum = False
        Me.GanttChartSequences.Axes.Left.AxisPen.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Axes.Left.AxisPen.Visible = True
        Me.GanttChartSequences.Axes.Left.Grid.Style = Steema.TeeChart.Drawing.DashStyle.Dash
        Me.GanttChartSequences.Axes.Left.Increment = 1.0R
        Me.GanttChartSequences.Axes.Left.Inverted = True
        Me.GanttChartSequences.Axes.Left.Labels.Brush.Color = System.Drawing.Color.White
        Me.GanttChartSequences.Axes.Left.Labels.Brush.Solid = True
        Me.GanttChartSequences.Axes.Left.Labels.Brush.Visible = True
        Me.GanttChartSequences.Axes.Left.Labels.Font.Bold = False
        Me.GanttChartSequences.Axes.Left.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Axes.Left.Labels.Font.Brush.Solid = True
        Me.GanttChartSequences.Axes.Left.Labels.Font.Brush.Visible = True
        Me.GanttChartSequences.Axes.Left.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Left.Labels.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Left.Labels.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Left.Labels.Font.Size = 9
        Me.GanttChartSequences.Axes.Left.Labels.Font.SizeFloat = 9.0!
        Me.GanttChartSequences.Axes.Left.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Axes.Left.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Axes.Left.Labels.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Axes.Left.Labels.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Axes.Left.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Left.Labels.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Left.Labels.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Left.Maximum = 9.0R
        Me.GanttChartSequences.Axes.Left.Minimum = -1.0R
        Me.GanttChartSequences.Axes.Left.Title.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChartSequences.Axes.Left.Title.Brush.Solid = True
        Me.GanttChartSequences.Axes.Left.Title.Brush.Visible = True
        Me.GanttChartSequences.Axes.Left.Title.Font.Bold = False
        Me.GanttChartSequences.Axes.Left.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChartSequences.Axes.Left.Title.Font.Brush.Solid = True
        Me.GanttChartSequences.Axes.Left.Title.Font.Brush.Visible = True
        Me.GanttChartSequences.Axes.Left.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Left.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Left.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Left.Title.Font.Size = 11
        Me.GanttChartSequences.Axes.Left.Title.Font.SizeFloat = 11.0!
        Me.GanttChartSequences.Axes.Left.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Axes.Left.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Axes.Left.Title.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Axes.Left.Title.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Axes.Left.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Left.Title.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Left.Title.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Right.Automatic = False
        Me.GanttChartSequences.Axes.Right.AutomaticMaximum = False
        Me.GanttChartSequences.Axes.Right.AutomaticMinimum = False
        Me.GanttChartSequences.Axes.Right.AxisPen.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Axes.Right.AxisPen.Visible = True
        Me.GanttChartSequences.Axes.Right.Grid.Style = Steema.TeeChart.Drawing.DashStyle.Dash
        Me.GanttChartSequences.Axes.Right.Grid.Visible = False
        Me.GanttChartSequences.Axes.Right.Labels.Brush.Color = System.Drawing.Color.White
        Me.GanttChartSequences.Axes.Right.Labels.Brush.Solid = True
        Me.GanttChartSequences.Axes.Right.Labels.Brush.Visible = True
        Me.GanttChartSequences.Axes.Right.Labels.Font.Bold = False
        Me.GanttChartSequences.Axes.Right.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Axes.Right.Labels.Font.Brush.Solid = True
        Me.GanttChartSequences.Axes.Right.Labels.Font.Brush.Visible = True
        Me.GanttChartSequences.Axes.Right.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Right.Labels.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Right.Labels.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Right.Labels.Font.Size = 9
        Me.GanttChartSequences.Axes.Right.Labels.Font.SizeFloat = 9.0!
        Me.GanttChartSequences.Axes.Right.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Axes.Right.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Axes.Right.Labels.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Axes.Right.Labels.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Axes.Right.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Right.Labels.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Right.Labels.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Right.Maximum = 0R
        Me.GanttChartSequences.Axes.Right.Minimum = 0R
        Me.GanttChartSequences.Axes.Right.Title.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChartSequences.Axes.Right.Title.Brush.Solid = True
        Me.GanttChartSequences.Axes.Right.Title.Brush.Visible = True
        Me.GanttChartSequences.Axes.Right.Title.Font.Bold = False
        Me.GanttChartSequences.Axes.Right.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChartSequences.Axes.Right.Title.Font.Brush.Solid = True
        Me.GanttChartSequences.Axes.Right.Title.Font.Brush.Visible = True
        Me.GanttChartSequences.Axes.Right.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Right.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Right.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Right.Title.Font.Size = 11
        Me.GanttChartSequences.Axes.Right.Title.Font.SizeFloat = 11.0!
        Me.GanttChartSequences.Axes.Right.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Axes.Right.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Axes.Right.Title.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Axes.Right.Title.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Axes.Right.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Right.Title.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Right.Title.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Top.Automatic = False
        Me.GanttChartSequences.Axes.Top.AutomaticMaximum = False
        Me.GanttChartSequences.Axes.Top.AutomaticMinimum = False
        Me.GanttChartSequences.Axes.Top.AxisPen.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Axes.Top.Grid.Style = Steema.TeeChart.Drawing.DashStyle.Dash
        Me.GanttChartSequences.Axes.Top.Labels.Brush.Color = System.Drawing.Color.White
        Me.GanttChartSequences.Axes.Top.Labels.Brush.Solid = True
        Me.GanttChartSequences.Axes.Top.Labels.Brush.Visible = True
        Me.GanttChartSequences.Axes.Top.Labels.Font.Bold = False
        Me.GanttChartSequences.Axes.Top.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Axes.Top.Labels.Font.Brush.Solid = True
        Me.GanttChartSequences.Axes.Top.Labels.Font.Brush.Visible = True
        Me.GanttChartSequences.Axes.Top.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Top.Labels.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Top.Labels.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Top.Labels.Font.Size = 9
        Me.GanttChartSequences.Axes.Top.Labels.Font.SizeFloat = 9.0!
        Me.GanttChartSequences.Axes.Top.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Axes.Top.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Axes.Top.Labels.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Axes.Top.Labels.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Axes.Top.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Top.Labels.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Top.Labels.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Top.Maximum = 0R
        Me.GanttChartSequences.Axes.Top.Minimum = 0R
        Me.GanttChartSequences.Axes.Top.Title.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChartSequences.Axes.Top.Title.Brush.Solid = True
        Me.GanttChartSequences.Axes.Top.Title.Brush.Visible = True
        Me.GanttChartSequences.Axes.Top.Title.Font.Bold = False
        Me.GanttChartSequences.Axes.Top.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChartSequences.Axes.Top.Title.Font.Brush.Solid = True
        Me.GanttChartSequences.Axes.Top.Title.Font.Brush.Visible = True
        Me.GanttChartSequences.Axes.Top.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Top.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Top.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Axes.Top.Title.Font.Size = 11
        Me.GanttChartSequences.Axes.Top.Title.Font.SizeFloat = 11.0!
        Me.GanttChartSequences.Axes.Top.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Axes.Top.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Axes.Top.Title.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Axes.Top.Title.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Axes.Top.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Axes.Top.Title.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Axes.Top.Title.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GanttChartSequences.Footer.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChartSequences.Footer.Brush.Solid = True
        Me.GanttChartSequences.Footer.Brush.Visible = True
        Me.GanttChartSequences.Footer.Font.Bold = False
        Me.GanttChartSequences.Footer.Font.Brush.Color = System.Drawing.Color.Red
        Me.GanttChartSequences.Footer.Font.Brush.Solid = True
        Me.GanttChartSequences.Footer.Font.Brush.Visible = True
        Me.GanttChartSequences.Footer.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Footer.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Footer.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Footer.Font.Size = 8
        Me.GanttChartSequences.Footer.Font.SizeFloat = 8.0!
        Me.GanttChartSequences.Footer.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Footer.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Footer.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Footer.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Footer.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Footer.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Footer.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Header.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GanttChartSequences.Header.Brush.Solid = True
        Me.GanttChartSequences.Header.Brush.Visible = True
        Me.GanttChartSequences.Header.Font.Bold = True
        Me.GanttChartSequences.Header.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Header.Font.Brush.Solid = True
        Me.GanttChartSequences.Header.Font.Brush.Visible = True
        Me.GanttChartSequences.Header.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Header.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Header.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Header.Font.Size = 9
        Me.GanttChartSequences.Header.Font.SizeFloat = 9.0!
        Me.GanttChartSequences.Header.Font.Style = Steema.TeeChart.Drawing.FontStyle.Bold
        Me.GanttChartSequences.Header.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Header.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Header.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Header.Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.GanttChartSequences.Header.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Header.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Legend.Brush.Color = System.Drawing.Color.White
        Me.GanttChartSequences.Legend.Brush.Solid = True
        Me.GanttChartSequences.Legend.Brush.Visible = True
        Me.GanttChartSequences.Legend.CheckBoxes = False
        Me.GanttChartSequences.Legend.Font.Bold = False
        Me.GanttChartSequences.Legend.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChartSequences.Legend.Font.Brush.Solid = True
        Me.GanttChartSequences.Legend.Font.Brush.Visible = True
        Me.GanttChartSequences.Legend.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Legend.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Legend.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Legend.Font.Size = 9
        Me.GanttChartSequences.Legend.Font.SizeFloat = 9.0!
        Me.GanttChartSequences.Legend.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.Legend.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Legend.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Legend.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Legend.Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GanttChartSequences.Legend.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Legend.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Legend.Shadow.Visible = True
        Me.GanttChartSequences.Legend.Symbol.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Legend.Symbol.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Legend.Symbol.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Legend.Title.Brush.Color = System.Drawing.Color.White
        Me.GanttChartSequences.Legend.Title.Brush.Solid = True
        Me.GanttChartSequences.Legend.Title.Brush.Visible = True
        Me.GanttChartSequences.Legend.Title.Font.Bold = True
        Me.GanttChartSequences.Legend.Title.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChartSequences.Legend.Title.Font.Brush.Solid = True
        Me.GanttChartSequences.Legend.Title.Font.Brush.Visible = True
        Me.GanttChartSequences.Legend.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Legend.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Legend.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Legend.Title.Font.Size = 8
        Me.GanttChartSequences.Legend.Title.Font.SizeFloat = 8.0!
        Me.GanttChartSequences.Legend.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Bold
        Me.GanttChartSequences.Legend.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Legend.Title.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Legend.Title.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Legend.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Legend.Title.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Legend.Title.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Legend.Visible = False
        Me.GanttChartSequences.Location = New System.Drawing.Point(0, 41)
        Me.GanttChartSequences.Name = "GanttChartSequences"
        Me.GanttChartSequences.Page.MaxPointsPerPage = 2
        Me.GanttChartSequences.Panel.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GanttChartSequences.Panel.Brush.Solid = True
        Me.GanttChartSequences.Panel.Brush.Visible = True
        Me.GanttChartSequences.Panel.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Panel.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Panel.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Panel.MarginBottom = 11.0R
        Me.GanttChartSequences.Panel.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Panel.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Panel.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Panning.Allow = Steema.TeeChart.ScrollModes.None
        Margins1.Bottom = 100
        Margins1.Left = 100
        Margins1.Right = 100
        Margins1.Top = 100
        Me.GanttChartSequences.Printer.Margins = Margins1
        Me.GanttChartSequences.Series.Add(Me.ProjectItems)
        Me.GanttChartSequences.Size = New System.Drawing.Size(679, 308)
        Me.GanttChartSequences.SubFooter.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChartSequences.SubFooter.Brush.Solid = True
        Me.GanttChartSequences.SubFooter.Brush.Visible = True
        Me.GanttChartSequences.SubFooter.Font.Bold = False
        Me.GanttChartSequences.SubFooter.Font.Brush.Color = System.Drawing.Color.Red
        Me.GanttChartSequences.SubFooter.Font.Brush.Solid = True
        Me.GanttChartSequences.SubFooter.Font.Brush.Visible = True
        Me.GanttChartSequences.SubFooter.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.SubFooter.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.SubFooter.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.SubFooter.Font.Size = 8
        Me.GanttChartSequences.SubFooter.Font.SizeFloat = 8.0!
        Me.GanttChartSequences.SubFooter.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.SubFooter.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.SubFooter.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.SubFooter.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.SubFooter.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.SubFooter.Shadow.Brush.Solid = True
        Me.GanttChartSequences.SubFooter.Shadow.Brush.Visible = True
        Me.GanttChartSequences.SubHeader.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GanttChartSequences.SubHeader.Brush.Solid = True
        Me.GanttChartSequences.SubHeader.Brush.Visible = True
        Me.GanttChartSequences.SubHeader.Font.Bold = False
        Me.GanttChartSequences.SubHeader.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GanttChartSequences.SubHeader.Font.Brush.Solid = True
        Me.GanttChartSequences.SubHeader.Font.Brush.Visible = True
        Me.GanttChartSequences.SubHeader.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.SubHeader.Font.Shadow.Brush.Solid = True
        Me.GanttChartSequences.SubHeader.Font.Shadow.Brush.Visible = True
        Me.GanttChartSequences.SubHeader.Font.Size = 12
        Me.GanttChartSequences.SubHeader.Font.SizeFloat = 12.0!
        Me.GanttChartSequences.SubHeader.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChartSequences.SubHeader.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.SubHeader.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.SubHeader.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.SubHeader.Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.GanttChartSequences.SubHeader.Shadow.Brush.Solid = True
        Me.GanttChartSequences.SubHeader.Shadow.Brush.Visible = True
        Me.GanttChartSequences.TabIndex = 6
        Me.GanttChartSequences.Tools.Add(Me.MoveResizeTool)
        Me.GanttChartSequences.Tools.Add(Me.NearestItem)
        Me.GanttChartSequences.UnzoomButtonSetsAxesToAuto = True
        Me.GanttChartSequences.Walls.Back.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GanttChartSequences.Walls.Back.Brush.Solid = True
        Me.GanttChartSequences.Walls.Back.Brush.Visible = False
        Me.GanttChartSequences.Walls.Back.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Walls.Back.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Walls.Back.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Walls.Back.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Walls.Back.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Walls.Back.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Walls.Bottom.Brush.Color = System.Drawing.Color.White
        Me.GanttChartSequences.Walls.Bottom.Brush.Solid = True
        Me.GanttChartSequences.Walls.Bottom.Brush.Visible = True
        Me.GanttChartSequences.Walls.Bottom.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Walls.Bottom.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Walls.Bottom.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Walls.Bottom.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Walls.Bottom.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Walls.Bottom.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Walls.Left.Brush.Color = System.Drawing.Color.LightYellow
        Me.GanttChartSequences.Walls.Left.Brush.Solid = True
        Me.GanttChartSequences.Walls.Left.Brush.Visible = True
        Me.GanttChartSequences.Walls.Left.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Walls.Left.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Walls.Left.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Walls.Left.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Walls.Left.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Walls.Left.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Walls.Right.Brush.Color = System.Drawing.Color.LightYellow
        Me.GanttChartSequences.Walls.Right.Brush.Solid = True
        Me.GanttChartSequences.Walls.Right.Brush.Visible = True
        Me.GanttChartSequences.Walls.Right.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChartSequences.Walls.Right.ImageBevel.Brush.Solid = True
        Me.GanttChartSequences.Walls.Right.ImageBevel.Brush.Visible = True
        Me.GanttChartSequences.Walls.Right.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChartSequences.Walls.Right.Shadow.Brush.Solid = True
        Me.GanttChartSequences.Walls.Right.Shadow.Brush.Visible = True
        Me.GanttChartSequences.Zoom.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.GanttChartSequences.Zoom.Brush.Solid = True
        Me.GanttChartSequences.Zoom.Brush.Visible = True
        Me.GanttChartSequences.Zoom.Direction = Steema.TeeChart.ZoomDirections.None
        '
        'ProjectItems
        '
        Me.ProjectItems.Brush.Color = System.Drawing.Color.Empty
        Me.ProjectItems.Brush.Solid = True
        Me.ProjectItems.Brush.Visible = True
        Me.ProjectItems.Color = System.Drawing.Color.Red
        Me.ProjectItems.ColorEach = True
        Me.ProjectItems.Cursor = Cursor1
        Me.ProjectItems.EndValues.DataMember = "End"
        Me.ProjectItems.EndValues.DateTime = True
        Me.ProjectItems.LabelMember = "Labels"
        Me.ProjectItems.Labels = CType(resources.GetObject("ProjectItems.Labels"), Steema.TeeChart.Styles.StringList)
        Me.ProjectItems.Legend.Brush.Color = System.Drawing.Color.White
        Me.ProjectItems.Legend.Brush.Solid = True
        Me.ProjectItems.Legend.Brush.Visible = True
        Me.ProjectItems.Legend.Font.Bold = False
        Me.ProjectItems.Legend.Font.Brush.Color = System.Drawing.Color.Black
        Me.ProjectItems.Legend.Font.Brush.Solid = True
        Me.ProjectItems.Legend.Font.Brush.Visible = True
        Me.ProjectItems.Legend.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.ProjectItems.Legend.Font.Shadow.Brush.Solid = True
        Me.ProjectItems.Legend.Font.Shadow.Brush.Visible = True
        Me.ProjectItems.Legend.Font.Size = 8
        Me.ProjectItems.Legend.Font.SizeFloat = 8.0!
        Me.ProjectItems.Legend.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.ProjectItems.Legend.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.ProjectItems.Legend.ImageBevel.Brush.Solid = True
        Me.ProjectItems.Legend.ImageBevel.Brush.Visible = True
        Me.ProjectItems.Legend.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.ProjectItems.Legend.Shadow.Brush.Solid = True
        Me.ProjectItems.Legend.Shadow.Brush.Visible = True
        Me.ProjectItems.Marks.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ProjectItems.Marks.Brush.Solid = True
        Me.ProjectItems.Marks.Brush.Visible = True
        Me.ProjectItems.Marks.Font.Bold = False
        Me.ProjectItems.Marks.Font.Brush.Color = System.Drawing.Color.Black
        Me.ProjectItems.Marks.Font.Brush.Solid = True
        Me.ProjectItems.Marks.Font.Brush.Visible = True
        Me.ProjectItems.Marks.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.ProjectItems.Marks.Font.Shadow.Brush.Solid = True
        Me.ProjectItems.Marks.Font.Shadow.Brush.Visible = True
        Me.ProjectItems.Marks.Font.Size = 8
        Me.ProjectItems.Marks.Font.SizeFloat = 8.0!
        Me.ProjectItems.Marks.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.ProjectItems.Marks.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.ProjectItems.Marks.ImageBevel.Brush.Solid = True
        Me.ProjectItems.Marks.ImageBevel.Brush.Visible = True
        Me.ProjectItems.Marks.Shadow.Brush.Color = System.Drawing.Color.Gray
        Me.ProjectItems.Marks.Shadow.Brush.Solid = True
        Me.ProjectItems.Marks.Shadow.Brush.Visible = True
        Me.ProjectItems.Marks.Shadow.Visible = True
        Me.ProjectItems.Marks.Symbol.Brush.Color = System.Drawing.Color.White
        Me.ProjectItems.Marks.Symbol.Brush.Solid = True
        Me.ProjectItems.Marks.Symbol.Brush.Visible = True
        Me.ProjectItems.Marks.Symbol.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.ProjectItems.Marks.Symbol.ImageBevel.Brush.Solid = True
        Me.ProjectItems.Marks.Symbol.ImageBevel.Brush.Visible = True
        Me.ProjectItems.Marks.Symbol.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.ProjectItems.Marks.Symbol.Shadow.Brush.Solid = True
        Me.ProjectItems.Marks.Symbol.Shadow.Brush.Visible = True
        Me.ProjectItems.Pointer.Brush.Color = System.Drawing.Color.Red
        Me.ProjectItems.Pointer.Brush.ForegroundColor = System.Drawing.Color.Empty
        Me.ProjectItems.Pointer.Brush.Solid = True
        Me.ProjectItems.Pointer.Brush.Visible = True
        Me.ProjectItems.StartValues.DataMember = "Start"
        Me.ProjectItems.StartValues.DateTime = True
        Me.ProjectItems.Title = "Project items"
        Me.ProjectItems.YValues.DataMember = "Y"
        '
        'MoveResizeTool
        '
        Me.MoveResizeTool.Active = False
        Me.MoveResizeTool.AllowResize = False
        Cursor2.CursorType = Steema.TeeChart.Drawing.CursorType.Hand
        Me.MoveResizeTool.CursorDrag = Cursor2
        Cursor3.CursorType = Steema.TeeChart.Drawing.CursorType.SizeWE
        Me.MoveResizeTool.CursorResize = Cursor3
        Me.MoveResizeTool.Gantt = Me.ProjectItems
        Me.MoveResizeTool.Series = Me.ProjectItems
        Me.MoveResizeTool.SeriesIndex = -1
        '
        'NearestItem
        '
        Me.NearestItem.Brush.Color = System.Drawing.Color.White
        Me.NearestItem.Brush.Solid = True
        Me.NearestItem.Brush.Visible = True
        Me.NearestItem.DrawLine = False
        Me.NearestItem.Pen.Color = System.Drawing.Color.White
        Me.NearestItem.Series = Me.ProjectItems
        Me.NearestItem.SeriesIndex = -1
        Me.NearestItem.Style = Steema.TeeChart.Tools.NearestPointStyles.None
        '
        'pmnuCutAndPaste
        '
        Me.pmnuCutAndPaste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnitEntityCut, Me.mnitEntityEdit, Me.mnitEntityPaste})
        Me.pmnuCutAndPaste.Name = "pmnuCutAndPaste"
        Me.pmnuCutAndPaste.Size = New System.Drawing.Size(181, 92)
        '
        'mnitEntityCut
        '
        Me.mnitEntityCut.Name = "mnitEntityCut"
        Me.mnitEntityCut.Size = New System.Drawing.Size(180, 22)
        Me.mnitEntityCut.Text = "Cut this item"
        '
        'mnitEntityEdit
        '
        Me.mnitEntityEdit.Name = "mnitEntityEdit"
        Me.mnitEntityEdit.Size = New System.Drawing.Size(180, 22)
        Me.mnitEntityEdit.Text = "Edit this item"
        '
        'mnitEntityPaste
        '
        Me.mnitEntityPaste.Name = "mnitEntityPaste"
        Me.mnitEntityPaste.Size = New System.Drawing.Size(180, 22)
        Me.mnitEntityPaste.Text = "Paste"
        '
        'InteractiveProjectChart
        '
        Me.tooltipWorkItem.ToolTipTitle = "Work item"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(679, 374)
        Me.Controls.Add(Me.GanttChartSequences)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "InteractiveProjectChart"
        Me.Text = "Interactive Project chart"
        Me.Controls.SetChildIndex(Me.ToolStrip1, 0)
        Me.Controls.SetChildIndex(Me.GanttChartSequences, 0)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pmnuCutAndPaste.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents EditChartToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveSettingSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReadSettingsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitWindowStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GanttChartSequences As FUTURES.GUI.Charting.EvvezoTeeChart
    Friend WithEvents ProjectItems As Steema.TeeChart.Styles.Gantt
    Friend WithEvents tooltipWorkItem As System.Windows.Forms.ToolTip
    Friend WithEvents MoveResizeTool As Steema.TeeChart.Tools.GanttTool
    Friend WithEvents NearestItem As Steema.TeeChart.Tools.NearestPoint
    Friend WithEvents pmnuCutAndPaste As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnitEntityCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnitEntityPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnitEntityEdit As System.Windows.Forms.ToolStripMenuItem
End Class
