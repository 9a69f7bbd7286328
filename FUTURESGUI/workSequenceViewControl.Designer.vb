<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class workSequenceViewControl
    Inherits FUTURES.GUI.ModelViewControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim Margins1 As Steema.TeeChart.Margins = New Steema.TeeChart.Margins()
        Dim Cursor1 As Steema.TeeChart.Drawing.Cursor = New Steema.TeeChart.Drawing.Cursor()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(workSequenceViewControl))
        Me.ScenarioSelectionControl1 = New FUTURES.GUI.ScenarioSelectionControl()
        Me.GanttChart = New FUTURES.GUI.Charting.EvvezoTeeChart()
        Me.WorkSequenceSeries = New Steema.TeeChart.Styles.Gantt()
        Me.NearestPointTool = New Steema.TeeChart.Tools.NearestPoint()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.EditChartToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveSettingSplitButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReadSettingsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddNewSequenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditSequenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewSequenceItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteSelectedSequenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteSelectedSequenceItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tooltipWorkItem = New System.Windows.Forms.ToolTip(Me.components)
        Me.ZoomAndScrollOption = New System.Windows.Forms.RadioButton()
        Me.SelectAndMoveOption = New System.Windows.Forms.RadioButton()
        Me.DisplayItemNamesCheckBox = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ScenarioSelectionControl1
        '
        Me.ScenarioSelectionControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScenarioSelectionControl1.Location = New System.Drawing.Point(0, 0)
        Me.ScenarioSelectionControl1.Name = "ScenarioSelectionControl1"
        Me.ScenarioSelectionControl1.Padding = New System.Windows.Forms.Padding(5)
        Me.ScenarioSelectionControl1.ParentModel = Nothing
        Me.ScenarioSelectionControl1.Size = New System.Drawing.Size(678, 41)
        Me.ScenarioSelectionControl1.TabIndex = 0
        '
        'GanttChart
        '
        Me.GanttChart.Axes.Automatic = False
        '
        'GanttChart.Axes.Bottom
        '
        Me.GanttChart.Axes.Bottom.Automatic = False
        Me.GanttChart.Axes.Bottom.AutomaticMaximum = False
        Me.GanttChart.Axes.Bottom.AutomaticMinimum = False
        Me.GanttChart.Axes.Bottom.AxisPen.Color = System.Drawing.Color.Black
        Me.GanttChart.Axes.Bottom.Grid.Visible = True
        Me.GanttChart.Axes.Bottom.Increment = 30.0R
        Me.GanttChart.Axes.Bottom.Labels.Angle = 90
        Me.GanttChart.Axes.Bottom.Labels.Brush.Color = System.Drawing.Color.White
        Me.GanttChart.Axes.Bottom.Labels.Brush.Solid = True
        Me.GanttChart.Axes.Bottom.Labels.Brush.Visible = True
        Me.GanttChart.Axes.Bottom.Labels.DateTimeFormat = "dd-MM-yyyy"
        Me.GanttChart.Axes.Bottom.Labels.Font.Bold = False
        Me.GanttChart.Axes.Bottom.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChart.Axes.Bottom.Labels.Font.Brush.Solid = True
        Me.GanttChart.Axes.Bottom.Labels.Font.Brush.Visible = True
        Me.GanttChart.Axes.Bottom.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Bottom.Labels.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Bottom.Labels.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Bottom.Labels.Font.Size = 9
        Me.GanttChart.Axes.Bottom.Labels.Font.SizeFloat = 9.0!
        Me.GanttChart.Axes.Bottom.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Axes.Bottom.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Axes.Bottom.Labels.ImageBevel.Brush.Solid = True
        Me.GanttChart.Axes.Bottom.Labels.ImageBevel.Brush.Visible = True
        Me.GanttChart.Axes.Bottom.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Bottom.Labels.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Bottom.Labels.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Bottom.Labels.Style = Steema.TeeChart.AxisLabelStyle.Value
        Me.GanttChart.Axes.Bottom.Maximum = 40738.490441276925R
        Me.GanttChart.Axes.Bottom.Minimum = 40681.161672114R
        Me.GanttChart.Axes.Bottom.Title.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChart.Axes.Bottom.Title.Brush.Solid = True
        Me.GanttChart.Axes.Bottom.Title.Brush.Visible = True
        Me.GanttChart.Axes.Bottom.Title.Font.Bold = False
        Me.GanttChart.Axes.Bottom.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChart.Axes.Bottom.Title.Font.Brush.Solid = True
        Me.GanttChart.Axes.Bottom.Title.Font.Brush.Visible = True
        Me.GanttChart.Axes.Bottom.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Bottom.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Bottom.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Bottom.Title.Font.Size = 11
        Me.GanttChart.Axes.Bottom.Title.Font.SizeFloat = 11.0!
        Me.GanttChart.Axes.Bottom.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Axes.Bottom.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Axes.Bottom.Title.ImageBevel.Brush.Solid = True
        Me.GanttChart.Axes.Bottom.Title.ImageBevel.Brush.Visible = True
        Me.GanttChart.Axes.Bottom.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Bottom.Title.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Bottom.Title.Shadow.Brush.Visible = True
        '
        'GanttChart.Axes.Depth
        '
        Me.GanttChart.Axes.Depth.Automatic = False
        Me.GanttChart.Axes.Depth.AutomaticMaximum = False
        Me.GanttChart.Axes.Depth.AutomaticMinimum = False
        Me.GanttChart.Axes.Depth.AxisPen.Color = System.Drawing.Color.Black
        Me.GanttChart.Axes.Depth.AxisPen.Visible = True
        Me.GanttChart.Axes.Depth.Labels.Brush.Color = System.Drawing.Color.White
        Me.GanttChart.Axes.Depth.Labels.Brush.Solid = True
        Me.GanttChart.Axes.Depth.Labels.Brush.Visible = True
        Me.GanttChart.Axes.Depth.Labels.Font.Bold = False
        Me.GanttChart.Axes.Depth.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChart.Axes.Depth.Labels.Font.Brush.Solid = True
        Me.GanttChart.Axes.Depth.Labels.Font.Brush.Visible = True
        Me.GanttChart.Axes.Depth.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Depth.Labels.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Depth.Labels.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Depth.Labels.Font.Size = 9
        Me.GanttChart.Axes.Depth.Labels.Font.SizeFloat = 9.0!
        Me.GanttChart.Axes.Depth.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Axes.Depth.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Axes.Depth.Labels.ImageBevel.Brush.Solid = True
        Me.GanttChart.Axes.Depth.Labels.ImageBevel.Brush.Visible = True
        Me.GanttChart.Axes.Depth.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Depth.Labels.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Depth.Labels.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Depth.Maximum = 0.0R
        Me.GanttChart.Axes.Depth.Minimum = 0.0R
        Me.GanttChart.Axes.Depth.Title.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChart.Axes.Depth.Title.Brush.Solid = True
        Me.GanttChart.Axes.Depth.Title.Brush.Visible = True
        Me.GanttChart.Axes.Depth.Title.Font.Bold = False
        Me.GanttChart.Axes.Depth.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChart.Axes.Depth.Title.Font.Brush.Solid = True
        Me.GanttChart.Axes.Depth.Title.Font.Brush.Visible = True
        Me.GanttChart.Axes.Depth.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Depth.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Depth.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Depth.Title.Font.Size = 11
        Me.GanttChart.Axes.Depth.Title.Font.SizeFloat = 11.0!
        Me.GanttChart.Axes.Depth.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Axes.Depth.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Axes.Depth.Title.ImageBevel.Brush.Solid = True
        Me.GanttChart.Axes.Depth.Title.ImageBevel.Brush.Visible = True
        Me.GanttChart.Axes.Depth.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Depth.Title.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Depth.Title.Shadow.Brush.Visible = True
        '
        'GanttChart.Axes.DepthTop
        '
        Me.GanttChart.Axes.DepthTop.Automatic = False
        Me.GanttChart.Axes.DepthTop.AutomaticMaximum = False
        Me.GanttChart.Axes.DepthTop.AutomaticMinimum = False
        Me.GanttChart.Axes.DepthTop.AxisPen.Color = System.Drawing.Color.Black
        Me.GanttChart.Axes.DepthTop.AxisPen.Visible = True
        Me.GanttChart.Axes.DepthTop.Labels.Brush.Color = System.Drawing.Color.White
        Me.GanttChart.Axes.DepthTop.Labels.Brush.Solid = True
        Me.GanttChart.Axes.DepthTop.Labels.Brush.Visible = True
        Me.GanttChart.Axes.DepthTop.Labels.Font.Bold = False
        Me.GanttChart.Axes.DepthTop.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChart.Axes.DepthTop.Labels.Font.Brush.Solid = True
        Me.GanttChart.Axes.DepthTop.Labels.Font.Brush.Visible = True
        Me.GanttChart.Axes.DepthTop.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.DepthTop.Labels.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.DepthTop.Labels.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.DepthTop.Labels.Font.Size = 9
        Me.GanttChart.Axes.DepthTop.Labels.Font.SizeFloat = 9.0!
        Me.GanttChart.Axes.DepthTop.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Axes.DepthTop.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Axes.DepthTop.Labels.ImageBevel.Brush.Solid = True
        Me.GanttChart.Axes.DepthTop.Labels.ImageBevel.Brush.Visible = True
        Me.GanttChart.Axes.DepthTop.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.DepthTop.Labels.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.DepthTop.Labels.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.DepthTop.Maximum = 0.0R
        Me.GanttChart.Axes.DepthTop.Minimum = 0.0R
        Me.GanttChart.Axes.DepthTop.Title.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChart.Axes.DepthTop.Title.Brush.Solid = True
        Me.GanttChart.Axes.DepthTop.Title.Brush.Visible = True
        Me.GanttChart.Axes.DepthTop.Title.Font.Bold = False
        Me.GanttChart.Axes.DepthTop.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChart.Axes.DepthTop.Title.Font.Brush.Solid = True
        Me.GanttChart.Axes.DepthTop.Title.Font.Brush.Visible = True
        Me.GanttChart.Axes.DepthTop.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.DepthTop.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.DepthTop.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.DepthTop.Title.Font.Size = 11
        Me.GanttChart.Axes.DepthTop.Title.Font.SizeFloat = 11.0!
        Me.GanttChart.Axes.DepthTop.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Axes.DepthTop.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Axes.DepthTop.Title.ImageBevel.Brush.Solid = True
        Me.GanttChart.Axes.DepthTop.Title.ImageBevel.Brush.Visible = True
        Me.GanttChart.Axes.DepthTop.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.DepthTop.Title.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.DepthTop.Title.Shadow.Brush.Visible = True
        '
        'GanttChart.Axes.Left
        '
        Me.GanttChart.Axes.Left.Automatic = False
        Me.GanttChart.Axes.Left.AutomaticMaximum = False
        Me.GanttChart.Axes.Left.AutomaticMinimum = False
        Me.GanttChart.Axes.Left.AxisPen.Color = System.Drawing.Color.Black
        Me.GanttChart.Axes.Left.AxisPen.Visible = True
        Me.GanttChart.Axes.Left.Increment = 1.0R
        Me.GanttChart.Axes.Left.Inverted = True
        Me.GanttChart.Axes.Left.Labels.Brush.Color = System.Drawing.Color.White
        Me.GanttChart.Axes.Left.Labels.Brush.Solid = True
        Me.GanttChart.Axes.Left.Labels.Brush.Visible = True
        Me.GanttChart.Axes.Left.Labels.Font.Bold = False
        Me.GanttChart.Axes.Left.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChart.Axes.Left.Labels.Font.Brush.Solid = True
        Me.GanttChart.Axes.Left.Labels.Font.Brush.Visible = True
        Me.GanttChart.Axes.Left.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Left.Labels.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Left.Labels.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Left.Labels.Font.Size = 9
        Me.GanttChart.Axes.Left.Labels.Font.SizeFloat = 9.0!
        Me.GanttChart.Axes.Left.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Axes.Left.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Axes.Left.Labels.ImageBevel.Brush.Solid = True
        Me.GanttChart.Axes.Left.Labels.ImageBevel.Brush.Visible = True
        Me.GanttChart.Axes.Left.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Left.Labels.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Left.Labels.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Left.Labels.Style = Steema.TeeChart.AxisLabelStyle.Text
        Me.GanttChart.Axes.Left.Maximum = 9.0R
        Me.GanttChart.Axes.Left.Minimum = -1.0R
        Me.GanttChart.Axes.Left.Title.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChart.Axes.Left.Title.Brush.Solid = True
        Me.GanttChart.Axes.Left.Title.Brush.Visible = True
        Me.GanttChart.Axes.Left.Title.Font.Bold = False
        Me.GanttChart.Axes.Left.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChart.Axes.Left.Title.Font.Brush.Solid = True
        Me.GanttChart.Axes.Left.Title.Font.Brush.Visible = True
        Me.GanttChart.Axes.Left.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Left.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Left.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Left.Title.Font.Size = 11
        Me.GanttChart.Axes.Left.Title.Font.SizeFloat = 11.0!
        Me.GanttChart.Axes.Left.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Axes.Left.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Axes.Left.Title.ImageBevel.Brush.Solid = True
        Me.GanttChart.Axes.Left.Title.ImageBevel.Brush.Visible = True
        Me.GanttChart.Axes.Left.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Left.Title.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Left.Title.Shadow.Brush.Visible = True
        '
        'GanttChart.Axes.Right
        '
        Me.GanttChart.Axes.Right.Automatic = False
        Me.GanttChart.Axes.Right.AutomaticMaximum = False
        Me.GanttChart.Axes.Right.AutomaticMinimum = False
        Me.GanttChart.Axes.Right.AxisPen.Color = System.Drawing.Color.Black
        Me.GanttChart.Axes.Right.AxisPen.Visible = True
        Me.GanttChart.Axes.Right.Grid.Visible = False
        Me.GanttChart.Axes.Right.Labels.Brush.Color = System.Drawing.Color.White
        Me.GanttChart.Axes.Right.Labels.Brush.Solid = True
        Me.GanttChart.Axes.Right.Labels.Brush.Visible = True
        Me.GanttChart.Axes.Right.Labels.Font.Bold = False
        Me.GanttChart.Axes.Right.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChart.Axes.Right.Labels.Font.Brush.Solid = True
        Me.GanttChart.Axes.Right.Labels.Font.Brush.Visible = True
        Me.GanttChart.Axes.Right.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Right.Labels.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Right.Labels.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Right.Labels.Font.Size = 9
        Me.GanttChart.Axes.Right.Labels.Font.SizeFloat = 9.0!
        Me.GanttChart.Axes.Right.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Axes.Right.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Axes.Right.Labels.ImageBevel.Brush.Solid = True
        Me.GanttChart.Axes.Right.Labels.ImageBevel.Brush.Visible = True
        Me.GanttChart.Axes.Right.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Right.Labels.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Right.Labels.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Right.Maximum = 0.0R
        Me.GanttChart.Axes.Right.Minimum = 0.0R
        Me.GanttChart.Axes.Right.Title.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChart.Axes.Right.Title.Brush.Solid = True
        Me.GanttChart.Axes.Right.Title.Brush.Visible = True
        Me.GanttChart.Axes.Right.Title.Font.Bold = False
        Me.GanttChart.Axes.Right.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChart.Axes.Right.Title.Font.Brush.Solid = True
        Me.GanttChart.Axes.Right.Title.Font.Brush.Visible = True
        Me.GanttChart.Axes.Right.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Right.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Right.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Right.Title.Font.Size = 11
        Me.GanttChart.Axes.Right.Title.Font.SizeFloat = 11.0!
        Me.GanttChart.Axes.Right.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Axes.Right.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Axes.Right.Title.ImageBevel.Brush.Solid = True
        Me.GanttChart.Axes.Right.Title.ImageBevel.Brush.Visible = True
        Me.GanttChart.Axes.Right.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Right.Title.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Right.Title.Shadow.Brush.Visible = True
        '
        'GanttChart.Axes.Top
        '
        Me.GanttChart.Axes.Top.Automatic = False
        Me.GanttChart.Axes.Top.AutomaticMaximum = False
        Me.GanttChart.Axes.Top.AutomaticMinimum = False
        Me.GanttChart.Axes.Top.AxisPen.Color = System.Drawing.Color.Black
        Me.GanttChart.Axes.Top.Labels.Brush.Color = System.Drawing.Color.White
        Me.GanttChart.Axes.Top.Labels.Brush.Solid = True
        Me.GanttChart.Axes.Top.Labels.Brush.Visible = True
        Me.GanttChart.Axes.Top.Labels.Font.Bold = False
        Me.GanttChart.Axes.Top.Labels.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChart.Axes.Top.Labels.Font.Brush.Solid = True
        Me.GanttChart.Axes.Top.Labels.Font.Brush.Visible = True
        Me.GanttChart.Axes.Top.Labels.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Top.Labels.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Top.Labels.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Top.Labels.Font.Size = 9
        Me.GanttChart.Axes.Top.Labels.Font.SizeFloat = 9.0!
        Me.GanttChart.Axes.Top.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Axes.Top.Labels.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Axes.Top.Labels.ImageBevel.Brush.Solid = True
        Me.GanttChart.Axes.Top.Labels.ImageBevel.Brush.Visible = True
        Me.GanttChart.Axes.Top.Labels.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Top.Labels.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Top.Labels.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Top.Maximum = 0.0R
        Me.GanttChart.Axes.Top.Minimum = 0.0R
        Me.GanttChart.Axes.Top.Title.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChart.Axes.Top.Title.Brush.Solid = True
        Me.GanttChart.Axes.Top.Title.Brush.Visible = True
        Me.GanttChart.Axes.Top.Title.Font.Bold = False
        Me.GanttChart.Axes.Top.Title.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChart.Axes.Top.Title.Font.Brush.Solid = True
        Me.GanttChart.Axes.Top.Title.Font.Brush.Visible = True
        Me.GanttChart.Axes.Top.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Top.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Top.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Axes.Top.Title.Font.Size = 11
        Me.GanttChart.Axes.Top.Title.Font.SizeFloat = 11.0!
        Me.GanttChart.Axes.Top.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Axes.Top.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Axes.Top.Title.ImageBevel.Brush.Solid = True
        Me.GanttChart.Axes.Top.Title.ImageBevel.Brush.Visible = True
        Me.GanttChart.Axes.Top.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Axes.Top.Title.Shadow.Brush.Solid = True
        Me.GanttChart.Axes.Top.Title.Shadow.Brush.Visible = True
        Me.GanttChart.BackColor = System.Drawing.Color.Transparent
        Me.GanttChart.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'GanttChart.Footer
        '
        Me.GanttChart.Footer.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChart.Footer.Brush.Solid = True
        Me.GanttChart.Footer.Brush.Visible = True
        Me.GanttChart.Footer.Font.Bold = False
        Me.GanttChart.Footer.Font.Brush.Color = System.Drawing.Color.Red
        Me.GanttChart.Footer.Font.Brush.Solid = True
        Me.GanttChart.Footer.Font.Brush.Visible = True
        Me.GanttChart.Footer.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Footer.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Footer.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Footer.Font.Size = 8
        Me.GanttChart.Footer.Font.SizeFloat = 8.0!
        Me.GanttChart.Footer.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Footer.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Footer.ImageBevel.Brush.Solid = True
        Me.GanttChart.Footer.ImageBevel.Brush.Visible = True
        Me.GanttChart.Footer.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Footer.Shadow.Brush.Solid = True
        Me.GanttChart.Footer.Shadow.Brush.Visible = True
        '
        'GanttChart.Header
        '
        Me.GanttChart.Header.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GanttChart.Header.Brush.Solid = True
        Me.GanttChart.Header.Brush.Visible = True
        Me.GanttChart.Header.Font.Bold = True
        Me.GanttChart.Header.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChart.Header.Font.Brush.Solid = True
        Me.GanttChart.Header.Font.Brush.Visible = True
        Me.GanttChart.Header.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Header.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Header.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Header.Font.Size = 9
        Me.GanttChart.Header.Font.SizeFloat = 9.0!
        Me.GanttChart.Header.Font.Style = Steema.TeeChart.Drawing.FontStyle.Bold
        Me.GanttChart.Header.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Header.ImageBevel.Brush.Solid = True
        Me.GanttChart.Header.ImageBevel.Brush.Visible = True
        Me.GanttChart.Header.Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.GanttChart.Header.Shadow.Brush.Solid = True
        Me.GanttChart.Header.Shadow.Brush.Visible = True
        '
        'GanttChart.Legend
        '
        Me.GanttChart.Legend.Brush.Color = System.Drawing.Color.White
        Me.GanttChart.Legend.Brush.Solid = True
        Me.GanttChart.Legend.Brush.Visible = True
        Me.GanttChart.Legend.CheckBoxes = False
        Me.GanttChart.Legend.Font.Bold = False
        Me.GanttChart.Legend.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GanttChart.Legend.Font.Brush.Solid = True
        Me.GanttChart.Legend.Font.Brush.Visible = True
        Me.GanttChart.Legend.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Legend.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Legend.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Legend.Font.Size = 9
        Me.GanttChart.Legend.Font.SizeFloat = 9.0!
        Me.GanttChart.Legend.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.Legend.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Legend.ImageBevel.Brush.Solid = True
        Me.GanttChart.Legend.ImageBevel.Brush.Visible = True
        Me.GanttChart.Legend.Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GanttChart.Legend.Shadow.Brush.Solid = True
        Me.GanttChart.Legend.Shadow.Brush.Visible = True
        Me.GanttChart.Legend.Symbol.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Legend.Symbol.Shadow.Brush.Solid = True
        Me.GanttChart.Legend.Symbol.Shadow.Brush.Visible = True
        Me.GanttChart.Legend.Title.Brush.Color = System.Drawing.Color.White
        Me.GanttChart.Legend.Title.Brush.Solid = True
        Me.GanttChart.Legend.Title.Brush.Visible = True
        Me.GanttChart.Legend.Title.Font.Bold = True
        Me.GanttChart.Legend.Title.Font.Brush.Color = System.Drawing.Color.Black
        Me.GanttChart.Legend.Title.Font.Brush.Solid = True
        Me.GanttChart.Legend.Title.Font.Brush.Visible = True
        Me.GanttChart.Legend.Title.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Legend.Title.Font.Shadow.Brush.Solid = True
        Me.GanttChart.Legend.Title.Font.Shadow.Brush.Visible = True
        Me.GanttChart.Legend.Title.Font.Size = 8
        Me.GanttChart.Legend.Title.Font.SizeFloat = 8.0!
        Me.GanttChart.Legend.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Bold
        Me.GanttChart.Legend.Title.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Legend.Title.ImageBevel.Brush.Solid = True
        Me.GanttChart.Legend.Title.ImageBevel.Brush.Visible = True
        Me.GanttChart.Legend.Title.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Legend.Title.Shadow.Brush.Solid = True
        Me.GanttChart.Legend.Title.Shadow.Brush.Visible = True
        Me.GanttChart.Legend.Visible = False
        Me.GanttChart.LegendScrollBarEnabled = False
        Me.GanttChart.Location = New System.Drawing.Point(0, 41)
        Me.GanttChart.Name = "GanttChart"
        Me.GanttChart.Page.MaxPointsPerPage = 2
        '
        'GanttChart.Panel
        '
        Me.GanttChart.Panel.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GanttChart.Panel.Brush.Solid = True
        Me.GanttChart.Panel.Brush.Visible = True
        Me.GanttChart.Panel.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Panel.ImageBevel.Brush.Solid = True
        Me.GanttChart.Panel.ImageBevel.Brush.Visible = True
        Me.GanttChart.Panel.MarginBottom = 11.0R
        Me.GanttChart.Panel.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Panel.Shadow.Brush.Solid = True
        Me.GanttChart.Panel.Shadow.Brush.Visible = True
        Me.GanttChart.Panning.Allow = Steema.TeeChart.ScrollModes.None
        Margins1.Bottom = 100
        Margins1.Left = 100
        Margins1.Right = 100
        Margins1.Top = 100
        Me.GanttChart.Printer.Margins = Margins1
        Me.GanttChart.Series.Add(Me.WorkSequenceSeries)
        Me.GanttChart.Size = New System.Drawing.Size(678, 359)
        '
        'GanttChart.SubFooter
        '
        Me.GanttChart.SubFooter.Brush.Color = System.Drawing.Color.Silver
        Me.GanttChart.SubFooter.Brush.Solid = True
        Me.GanttChart.SubFooter.Brush.Visible = True
        Me.GanttChart.SubFooter.Font.Bold = False
        Me.GanttChart.SubFooter.Font.Brush.Color = System.Drawing.Color.Red
        Me.GanttChart.SubFooter.Font.Brush.Solid = True
        Me.GanttChart.SubFooter.Font.Brush.Visible = True
        Me.GanttChart.SubFooter.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.SubFooter.Font.Shadow.Brush.Solid = True
        Me.GanttChart.SubFooter.Font.Shadow.Brush.Visible = True
        Me.GanttChart.SubFooter.Font.Size = 8
        Me.GanttChart.SubFooter.Font.SizeFloat = 8.0!
        Me.GanttChart.SubFooter.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.SubFooter.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.SubFooter.ImageBevel.Brush.Solid = True
        Me.GanttChart.SubFooter.ImageBevel.Brush.Visible = True
        Me.GanttChart.SubFooter.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.SubFooter.Shadow.Brush.Solid = True
        Me.GanttChart.SubFooter.Shadow.Brush.Visible = True
        '
        'GanttChart.SubHeader
        '
        Me.GanttChart.SubHeader.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GanttChart.SubHeader.Brush.Solid = True
        Me.GanttChart.SubHeader.Brush.Visible = True
        Me.GanttChart.SubHeader.Font.Bold = False
        Me.GanttChart.SubHeader.Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GanttChart.SubHeader.Font.Brush.Solid = True
        Me.GanttChart.SubHeader.Font.Brush.Visible = True
        Me.GanttChart.SubHeader.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.SubHeader.Font.Shadow.Brush.Solid = True
        Me.GanttChart.SubHeader.Font.Shadow.Brush.Visible = True
        Me.GanttChart.SubHeader.Font.Size = 12
        Me.GanttChart.SubHeader.Font.SizeFloat = 12.0!
        Me.GanttChart.SubHeader.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.GanttChart.SubHeader.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.SubHeader.ImageBevel.Brush.Solid = True
        Me.GanttChart.SubHeader.ImageBevel.Brush.Visible = True
        Me.GanttChart.SubHeader.Shadow.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.GanttChart.SubHeader.Shadow.Brush.Solid = True
        Me.GanttChart.SubHeader.Shadow.Brush.Visible = True
        Me.GanttChart.TabIndex = 1
        Me.GanttChart.Tools.Add(Me.NearestPointTool)
        Me.GanttChart.UnzoomButtonSetsAxesToAuto = True
        '
        'GanttChart.Walls.Back
        '
        Me.GanttChart.Walls.Back.Brush.Color = System.Drawing.SystemColors.Control
        Me.GanttChart.Walls.Back.Brush.Solid = True
        Me.GanttChart.Walls.Back.Brush.Visible = False
        Me.GanttChart.Walls.Back.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Walls.Back.ImageBevel.Brush.Solid = True
        Me.GanttChart.Walls.Back.ImageBevel.Brush.Visible = True
        Me.GanttChart.Walls.Back.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Walls.Back.Shadow.Brush.Solid = True
        Me.GanttChart.Walls.Back.Shadow.Brush.Visible = True
        '
        'GanttChart.Walls.Bottom
        '
        Me.GanttChart.Walls.Bottom.Brush.Color = System.Drawing.Color.White
        Me.GanttChart.Walls.Bottom.Brush.Solid = True
        Me.GanttChart.Walls.Bottom.Brush.Visible = True
        Me.GanttChart.Walls.Bottom.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Walls.Bottom.ImageBevel.Brush.Solid = True
        Me.GanttChart.Walls.Bottom.ImageBevel.Brush.Visible = True
        Me.GanttChart.Walls.Bottom.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Walls.Bottom.Shadow.Brush.Solid = True
        Me.GanttChart.Walls.Bottom.Shadow.Brush.Visible = True
        '
        'GanttChart.Walls.Left
        '
        Me.GanttChart.Walls.Left.Brush.Color = System.Drawing.Color.LightYellow
        Me.GanttChart.Walls.Left.Brush.Solid = True
        Me.GanttChart.Walls.Left.Brush.Visible = True
        Me.GanttChart.Walls.Left.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Walls.Left.ImageBevel.Brush.Solid = True
        Me.GanttChart.Walls.Left.ImageBevel.Brush.Visible = True
        Me.GanttChart.Walls.Left.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Walls.Left.Shadow.Brush.Solid = True
        Me.GanttChart.Walls.Left.Shadow.Brush.Visible = True
        '
        'GanttChart.Walls.Right
        '
        Me.GanttChart.Walls.Right.Brush.Color = System.Drawing.Color.LightYellow
        Me.GanttChart.Walls.Right.Brush.Solid = True
        Me.GanttChart.Walls.Right.Brush.Visible = True
        Me.GanttChart.Walls.Right.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.GanttChart.Walls.Right.ImageBevel.Brush.Solid = True
        Me.GanttChart.Walls.Right.ImageBevel.Brush.Visible = True
        Me.GanttChart.Walls.Right.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.GanttChart.Walls.Right.Shadow.Brush.Solid = True
        Me.GanttChart.Walls.Right.Shadow.Brush.Visible = True
        Me.GanttChart.Zoom.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.GanttChart.Zoom.Brush.Solid = True
        Me.GanttChart.Zoom.Brush.Visible = True
        Me.GanttChart.Zoom.Direction = Steema.TeeChart.ZoomDirections.None
        '
        'WorkSequenceSeries
        '
        Me.WorkSequenceSeries.Brush.Color = System.Drawing.Color.Empty
        Me.WorkSequenceSeries.Brush.Solid = True
        Me.WorkSequenceSeries.Brush.Visible = True
        Me.WorkSequenceSeries.Color = System.Drawing.Color.Red
        Me.WorkSequenceSeries.ColorEach = True
        Me.WorkSequenceSeries.Cursor = Cursor1
        Me.WorkSequenceSeries.EndValues.DataMember = "End"
        Me.WorkSequenceSeries.EndValues.DateTime = True
        Me.WorkSequenceSeries.Legend.Brush.Color = System.Drawing.Color.White
        Me.WorkSequenceSeries.Legend.Brush.Solid = True
        Me.WorkSequenceSeries.Legend.Brush.Visible = True
        Me.WorkSequenceSeries.Legend.Font.Bold = False
        Me.WorkSequenceSeries.Legend.Font.Brush.Color = System.Drawing.Color.Black
        Me.WorkSequenceSeries.Legend.Font.Brush.Solid = True
        Me.WorkSequenceSeries.Legend.Font.Brush.Visible = True
        Me.WorkSequenceSeries.Legend.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.WorkSequenceSeries.Legend.Font.Shadow.Brush.Solid = True
        Me.WorkSequenceSeries.Legend.Font.Shadow.Brush.Visible = True
        Me.WorkSequenceSeries.Legend.Font.Size = 8
        Me.WorkSequenceSeries.Legend.Font.SizeFloat = 8.0!
        Me.WorkSequenceSeries.Legend.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.WorkSequenceSeries.Legend.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.WorkSequenceSeries.Legend.ImageBevel.Brush.Solid = True
        Me.WorkSequenceSeries.Legend.ImageBevel.Brush.Visible = True
        Me.WorkSequenceSeries.Legend.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.WorkSequenceSeries.Legend.Shadow.Brush.Solid = True
        Me.WorkSequenceSeries.Legend.Shadow.Brush.Visible = True
        Me.WorkSequenceSeries.Marks.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.WorkSequenceSeries.Marks.Brush.Solid = True
        Me.WorkSequenceSeries.Marks.Brush.Visible = True
        Me.WorkSequenceSeries.Marks.Font.Bold = False
        Me.WorkSequenceSeries.Marks.Font.Brush.Color = System.Drawing.Color.Black
        Me.WorkSequenceSeries.Marks.Font.Brush.Solid = True
        Me.WorkSequenceSeries.Marks.Font.Brush.Visible = True
        Me.WorkSequenceSeries.Marks.Font.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.WorkSequenceSeries.Marks.Font.Shadow.Brush.Solid = True
        Me.WorkSequenceSeries.Marks.Font.Shadow.Brush.Visible = True
        Me.WorkSequenceSeries.Marks.Font.Size = 8
        Me.WorkSequenceSeries.Marks.Font.SizeFloat = 8.0!
        Me.WorkSequenceSeries.Marks.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        Me.WorkSequenceSeries.Marks.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.WorkSequenceSeries.Marks.ImageBevel.Brush.Solid = True
        Me.WorkSequenceSeries.Marks.ImageBevel.Brush.Visible = True
        Me.WorkSequenceSeries.Marks.Shadow.Brush.Color = System.Drawing.Color.Gray
        Me.WorkSequenceSeries.Marks.Shadow.Brush.Solid = True
        Me.WorkSequenceSeries.Marks.Shadow.Brush.Visible = True
        Me.WorkSequenceSeries.Marks.Symbol.Brush.Color = System.Drawing.Color.White
        Me.WorkSequenceSeries.Marks.Symbol.Brush.Solid = True
        Me.WorkSequenceSeries.Marks.Symbol.Brush.Visible = True
        Me.WorkSequenceSeries.Marks.Symbol.ImageBevel.Brush.Color = System.Drawing.Color.LightGray
        Me.WorkSequenceSeries.Marks.Symbol.ImageBevel.Brush.Solid = True
        Me.WorkSequenceSeries.Marks.Symbol.ImageBevel.Brush.Visible = True
        Me.WorkSequenceSeries.Marks.Symbol.Shadow.Brush.Color = System.Drawing.Color.DarkGray
        Me.WorkSequenceSeries.Marks.Symbol.Shadow.Brush.Solid = True
        Me.WorkSequenceSeries.Marks.Symbol.Shadow.Brush.Visible = True
        Me.WorkSequenceSeries.MultipleNextTasks = CType(resources.GetObject("WorkSequenceSeries.MultipleNextTasks"), System.Collections.Generic.List(Of System.Collections.Generic.List(Of Integer)))
        Me.WorkSequenceSeries.Pointer.Brush.Color = System.Drawing.Color.Red
        Me.WorkSequenceSeries.Pointer.Brush.ForegroundColor = System.Drawing.Color.Empty
        Me.WorkSequenceSeries.Pointer.Brush.Solid = True
        Me.WorkSequenceSeries.Pointer.Brush.Visible = True
        Me.WorkSequenceSeries.Pointer.VertSize = 12
        Me.WorkSequenceSeries.StartValues.DataMember = "Start"
        Me.WorkSequenceSeries.StartValues.DateTime = True
        Me.WorkSequenceSeries.Title = "WorksequenceSeries"
        Me.WorkSequenceSeries.YValues.DataMember = "Y"
        '
        'NearestPointTool
        '
        Me.NearestPointTool.Active = False
        Me.NearestPointTool.Brush.Color = System.Drawing.Color.White
        Me.NearestPointTool.Brush.Solid = True
        Me.NearestPointTool.Brush.Visible = True
        Me.NearestPointTool.DrawLine = False
        Me.NearestPointTool.Pen.Color = System.Drawing.Color.White
        Me.NearestPointTool.Pen.Style = Steema.TeeChart.Drawing.DashStyle.Solid
        Me.NearestPointTool.Pen.Width = 2
        Me.NearestPointTool.Series = Me.WorkSequenceSeries
        Me.NearestPointTool.SeriesIndex = -1
        Me.NearestPointTool.Style = Steema.TeeChart.Tools.NearestPointStyles.Diamond
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditChartToolStripButton, Me.ToolStripSeparator1, Me.SaveSettingSplitButton, Me.ToolStripSeparator2, Me.ReadSettingsToolStripButton, Me.ToolStripSeparator3, Me.ToolStripButton1, Me.ToolStripSeparator4})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 400)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(678, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'EditChartToolStripButton
        '
        Me.EditChartToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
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
        Me.SaveSettingSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.SaveSettingSplitButton.Enabled = False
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
        Me.ReadSettingsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ReadSettingsToolStripButton.Enabled = False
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
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Enabled = False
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
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewSequenceToolStripMenuItem, Me.EditSequenceToolStripMenuItem, Me.AddNewSequenceItemToolStripMenuItem, Me.DeleteSelectedSequenceToolStripMenuItem, Me.DeleteSelectedSequenceItemToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(235, 114)
        '
        'AddNewSequenceToolStripMenuItem
        '
        Me.AddNewSequenceToolStripMenuItem.Name = "AddNewSequenceToolStripMenuItem"
        Me.AddNewSequenceToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.AddNewSequenceToolStripMenuItem.Text = "Add new Sequence"
        '
        'EditSequenceToolStripMenuItem
        '
        Me.EditSequenceToolStripMenuItem.Name = "EditSequenceToolStripMenuItem"
        Me.EditSequenceToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.EditSequenceToolStripMenuItem.Text = "Edit selected Sequence"
        '
        'AddNewSequenceItemToolStripMenuItem
        '
        Me.AddNewSequenceItemToolStripMenuItem.Name = "AddNewSequenceItemToolStripMenuItem"
        Me.AddNewSequenceItemToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.AddNewSequenceItemToolStripMenuItem.Text = "Add new Sequence item"
        '
        'DeleteSelectedSequenceToolStripMenuItem
        '
        Me.DeleteSelectedSequenceToolStripMenuItem.Name = "DeleteSelectedSequenceToolStripMenuItem"
        Me.DeleteSelectedSequenceToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.DeleteSelectedSequenceToolStripMenuItem.Text = "Delete selected Sequence"
        '
        'DeleteSelectedSequenceItemToolStripMenuItem
        '
        Me.DeleteSelectedSequenceItemToolStripMenuItem.Name = "DeleteSelectedSequenceItemToolStripMenuItem"
        Me.DeleteSelectedSequenceItemToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.DeleteSelectedSequenceItemToolStripMenuItem.Text = "Delete selected Sequence item"
        '
        'tooltipWorkItem
        '
        Me.tooltipWorkItem.ToolTipTitle = "Work Item"
        '
        'ZoomAndScrollOption
        '
        Me.ZoomAndScrollOption.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ZoomAndScrollOption.AutoSize = True
        Me.ZoomAndScrollOption.Location = New System.Drawing.Point(3, 350)
        Me.ZoomAndScrollOption.Name = "ZoomAndScrollOption"
        Me.ZoomAndScrollOption.Size = New System.Drawing.Size(112, 19)
        Me.ZoomAndScrollOption.TabIndex = 6
        Me.ZoomAndScrollOption.TabStop = True
        Me.ZoomAndScrollOption.Text = "Zoom and Scroll"
        Me.ToolTip1.SetToolTip(Me.ZoomAndScrollOption, "Left mouse button to Zoom" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Right mouse button to Scroll")
        Me.ZoomAndScrollOption.UseVisualStyleBackColor = True
        '
        'SelectAndMoveOption
        '
        Me.SelectAndMoveOption.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SelectAndMoveOption.AutoSize = True
        Me.SelectAndMoveOption.Location = New System.Drawing.Point(3, 375)
        Me.SelectAndMoveOption.Name = "SelectAndMoveOption"
        Me.SelectAndMoveOption.Size = New System.Drawing.Size(112, 19)
        Me.SelectAndMoveOption.TabIndex = 7
        Me.SelectAndMoveOption.TabStop = True
        Me.SelectAndMoveOption.Text = "Select and Move"
        Me.ToolTip1.SetToolTip(Me.SelectAndMoveOption, "Hold CTRL to select multiple items")
        Me.SelectAndMoveOption.UseVisualStyleBackColor = True
        '
        'DisplayItemNamesCheckBox
        '
        Me.DisplayItemNamesCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DisplayItemNamesCheckBox.AutoSize = True
        Me.DisplayItemNamesCheckBox.Checked = True
        Me.DisplayItemNamesCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DisplayItemNamesCheckBox.Location = New System.Drawing.Point(3, 325)
        Me.DisplayItemNamesCheckBox.Name = "DisplayItemNamesCheckBox"
        Me.DisplayItemNamesCheckBox.Size = New System.Drawing.Size(131, 19)
        Me.DisplayItemNamesCheckBox.TabIndex = 5
        Me.DisplayItemNamesCheckBox.Text = "Display Item Names"
        Me.DisplayItemNamesCheckBox.UseVisualStyleBackColor = False
        '
        'workSequenceViewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.Controls.Add(Me.SelectAndMoveOption)
        Me.Controls.Add(Me.ZoomAndScrollOption)
        Me.Controls.Add(Me.DisplayItemNamesCheckBox)
        Me.Controls.Add(Me.GanttChart)
        Me.Controls.Add(Me.ScenarioSelectionControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "workSequenceViewControl"
        Me.Size = New System.Drawing.Size(678, 425)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ScenarioSelectionControl1 As ScenarioSelectionControl
    Friend WithEvents WorkSequenceSeries As Steema.TeeChart.Styles.Gantt
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents EditChartToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveSettingSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReadSettingsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddNewSequenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditSequenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewSequenceItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteSelectedSequenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteSelectedSequenceItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NearestPointTool As Steema.TeeChart.Tools.NearestPoint
    Friend WithEvents tooltipWorkItem As System.Windows.Forms.ToolTip
    Friend WithEvents DisplayItemNamesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents GanttChart As FUTURES.GUI.Charting.EvvezoTeeChart
    Friend WithEvents ZoomAndScrollOption As System.Windows.Forms.RadioButton
    Friend WithEvents SelectAndMoveOption As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
