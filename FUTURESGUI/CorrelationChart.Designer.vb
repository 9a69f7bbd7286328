<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CorrelationChart
    Inherits FutureBaseModalForm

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
        components = New ComponentModel.Container()
        Dim Margins1 As Steema.TeeChart.Margins = New Steema.TeeChart.Margins()
        EditButton = New Button()
        Editor1 = New Steema.TeeChart.Editor(components)
        EvvezoTeeChart1 = New Charting.EvvezoTeeChart()
        nBucketNumericUpDown = New NumericUpDown()
        CloseButton = New Button()
        Label1 = New Label()
        ListView1 = New ListView()
        binSizeLabel = New Label()
        CType(nBucketNumericUpDown, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' EditButton
        ' 
        EditButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        EditButton.Location = New Point(12, 415)
        EditButton.Name = "EditButton"
        EditButton.Size = New Size(75, 23)
        EditButton.TabIndex = 1
        EditButton.Text = "Edit"
        EditButton.UseVisualStyleBackColor = True
        ' 
        ' Editor1
        ' 
        Editor1.AlwaysShowFuncSrc = False
        Editor1.Chart = EvvezoTeeChart1
        Editor1.HighLightTabs = False
        Editor1.Location = New Point(0, 0)
        Editor1.Name = "Editor1"
        Editor1.Options = Nothing
        Editor1.TabIndex = 0
        ' 
        ' EvvezoTeeChart1
        ' 
        EvvezoTeeChart1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Bottom.AxisPen.Color = Color.Black
        EvvezoTeeChart1.Axes.Bottom.Labels.Axis = EvvezoTeeChart1.Axes.Bottom
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Bottom.Labels.Brush.Color = Color.White
        EvvezoTeeChart1.Axes.Bottom.Labels.Brush.Solid = True
        EvvezoTeeChart1.Axes.Bottom.Labels.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Bottom.Labels.Font.Bold = False
        EvvezoTeeChart1.Axes.Bottom.Labels.Font.Brush.Color = Color.Black
        EvvezoTeeChart1.Axes.Bottom.Labels.Font.Brush.Solid = True
        EvvezoTeeChart1.Axes.Bottom.Labels.Font.Brush.Visible = True
        EvvezoTeeChart1.Axes.Bottom.Labels.Font.Name = "Arial"
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Bottom.Labels.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Bottom.Labels.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Bottom.Labels.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Bottom.Labels.Font.Size = 9
        EvvezoTeeChart1.Axes.Bottom.Labels.Font.SizeFloat = 9F
        EvvezoTeeChart1.Axes.Bottom.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Bottom.Labels.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Axes.Bottom.Labels.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Axes.Bottom.Labels.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Bottom.Labels.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Bottom.Labels.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Bottom.Labels.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Bottom.MinorTicks.Length = 2
        EvvezoTeeChart1.Axes.Bottom.MinorTicks.Visible = False
        EvvezoTeeChart1.Axes.Bottom.Ticks.Length = 4
        EvvezoTeeChart1.Axes.Bottom.Ticks.Visible = False
        EvvezoTeeChart1.Axes.Bottom.TicksInner.Length = 0
        EvvezoTeeChart1.Axes.Bottom.TicksInner.Visible = False
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Bottom.Title.Brush.Color = Color.Silver
        EvvezoTeeChart1.Axes.Bottom.Title.Brush.Solid = True
        EvvezoTeeChart1.Axes.Bottom.Title.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Bottom.Title.Font.Bold = False
        EvvezoTeeChart1.Axes.Bottom.Title.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        EvvezoTeeChart1.Axes.Bottom.Title.Font.Brush.Solid = True
        EvvezoTeeChart1.Axes.Bottom.Title.Font.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Bottom.Title.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Bottom.Title.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Bottom.Title.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Bottom.Title.Font.Size = 11
        EvvezoTeeChart1.Axes.Bottom.Title.Font.SizeFloat = 11F
        EvvezoTeeChart1.Axes.Bottom.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Bottom.Title.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Axes.Bottom.Title.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Axes.Bottom.Title.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Bottom.Title.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Bottom.Title.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Bottom.Title.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Bottom.UseMaxPixelPos = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Depth.AxisPen.Color = Color.Black
        EvvezoTeeChart1.Axes.Depth.Labels.Axis = EvvezoTeeChart1.Axes.Depth
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Depth.Labels.Brush.Color = Color.White
        EvvezoTeeChart1.Axes.Depth.Labels.Brush.Solid = True
        EvvezoTeeChart1.Axes.Depth.Labels.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Depth.Labels.Font.Bold = False
        EvvezoTeeChart1.Axes.Depth.Labels.Font.Brush.Color = Color.Black
        EvvezoTeeChart1.Axes.Depth.Labels.Font.Brush.Solid = True
        EvvezoTeeChart1.Axes.Depth.Labels.Font.Brush.Visible = True
        EvvezoTeeChart1.Axes.Depth.Labels.Font.Name = "Arial"
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Depth.Labels.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Depth.Labels.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Depth.Labels.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Depth.Labels.Font.Size = 9
        EvvezoTeeChart1.Axes.Depth.Labels.Font.SizeFloat = 9F
        EvvezoTeeChart1.Axes.Depth.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Depth.Labels.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Axes.Depth.Labels.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Axes.Depth.Labels.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Depth.Labels.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Depth.Labels.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Depth.Labels.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Depth.MinorTicks.Length = 2
        EvvezoTeeChart1.Axes.Depth.MinorTicks.Visible = False
        EvvezoTeeChart1.Axes.Depth.Ticks.Length = 4
        EvvezoTeeChart1.Axes.Depth.Ticks.Visible = False
        EvvezoTeeChart1.Axes.Depth.TicksInner.Length = 0
        EvvezoTeeChart1.Axes.Depth.TicksInner.Visible = False
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Depth.Title.Brush.Color = Color.Silver
        EvvezoTeeChart1.Axes.Depth.Title.Brush.Solid = True
        EvvezoTeeChart1.Axes.Depth.Title.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Depth.Title.Font.Bold = False
        EvvezoTeeChart1.Axes.Depth.Title.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        EvvezoTeeChart1.Axes.Depth.Title.Font.Brush.Solid = True
        EvvezoTeeChart1.Axes.Depth.Title.Font.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Depth.Title.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Depth.Title.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Depth.Title.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Depth.Title.Font.Size = 11
        EvvezoTeeChart1.Axes.Depth.Title.Font.SizeFloat = 11F
        EvvezoTeeChart1.Axes.Depth.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Depth.Title.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Axes.Depth.Title.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Axes.Depth.Title.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Depth.Title.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Depth.Title.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Depth.Title.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Depth.UseMaxPixelPos = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.DepthTop.AxisPen.Color = Color.Black
        EvvezoTeeChart1.Axes.DepthTop.Labels.Axis = EvvezoTeeChart1.Axes.DepthTop
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.DepthTop.Labels.Brush.Color = Color.White
        EvvezoTeeChart1.Axes.DepthTop.Labels.Brush.Solid = True
        EvvezoTeeChart1.Axes.DepthTop.Labels.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.DepthTop.Labels.Font.Bold = False
        EvvezoTeeChart1.Axes.DepthTop.Labels.Font.Brush.Color = Color.Black
        EvvezoTeeChart1.Axes.DepthTop.Labels.Font.Brush.Solid = True
        EvvezoTeeChart1.Axes.DepthTop.Labels.Font.Brush.Visible = True
        EvvezoTeeChart1.Axes.DepthTop.Labels.Font.Name = "Arial"
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.DepthTop.Labels.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.DepthTop.Labels.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.DepthTop.Labels.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.DepthTop.Labels.Font.Size = 9
        EvvezoTeeChart1.Axes.DepthTop.Labels.Font.SizeFloat = 9F
        EvvezoTeeChart1.Axes.DepthTop.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.DepthTop.Labels.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Axes.DepthTop.Labels.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Axes.DepthTop.Labels.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.DepthTop.Labels.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.DepthTop.Labels.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.DepthTop.Labels.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.DepthTop.MinorTicks.Length = 2
        EvvezoTeeChart1.Axes.DepthTop.MinorTicks.Visible = False
        EvvezoTeeChart1.Axes.DepthTop.Ticks.Length = 4
        EvvezoTeeChart1.Axes.DepthTop.Ticks.Visible = False
        EvvezoTeeChart1.Axes.DepthTop.TicksInner.Length = 0
        EvvezoTeeChart1.Axes.DepthTop.TicksInner.Visible = False
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.DepthTop.Title.Brush.Color = Color.Silver
        EvvezoTeeChart1.Axes.DepthTop.Title.Brush.Solid = True
        EvvezoTeeChart1.Axes.DepthTop.Title.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.DepthTop.Title.Font.Bold = False
        EvvezoTeeChart1.Axes.DepthTop.Title.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        EvvezoTeeChart1.Axes.DepthTop.Title.Font.Brush.Solid = True
        EvvezoTeeChart1.Axes.DepthTop.Title.Font.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.DepthTop.Title.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.DepthTop.Title.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.DepthTop.Title.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.DepthTop.Title.Font.Size = 11
        EvvezoTeeChart1.Axes.DepthTop.Title.Font.SizeFloat = 11F
        EvvezoTeeChart1.Axes.DepthTop.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.DepthTop.Title.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Axes.DepthTop.Title.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Axes.DepthTop.Title.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.DepthTop.Title.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.DepthTop.Title.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.DepthTop.Title.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.DepthTop.UseMaxPixelPos = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Left.AxisPen.Color = Color.Black
        EvvezoTeeChart1.Axes.Left.FixedLabelSize = False
        EvvezoTeeChart1.Axes.Left.Labels.Axis = EvvezoTeeChart1.Axes.Left
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Left.Labels.Brush.Color = Color.White
        EvvezoTeeChart1.Axes.Left.Labels.Brush.Solid = True
        EvvezoTeeChart1.Axes.Left.Labels.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Left.Labels.Font.Bold = False
        EvvezoTeeChart1.Axes.Left.Labels.Font.Brush.Color = Color.Black
        EvvezoTeeChart1.Axes.Left.Labels.Font.Brush.Solid = True
        EvvezoTeeChart1.Axes.Left.Labels.Font.Brush.Visible = True
        EvvezoTeeChart1.Axes.Left.Labels.Font.Name = "Arial"
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Left.Labels.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Left.Labels.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Left.Labels.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Left.Labels.Font.Size = 9
        EvvezoTeeChart1.Axes.Left.Labels.Font.SizeFloat = 9F
        EvvezoTeeChart1.Axes.Left.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Left.Labels.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Axes.Left.Labels.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Axes.Left.Labels.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Left.Labels.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Left.Labels.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Left.Labels.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Left.MinorTicks.Length = 2
        EvvezoTeeChart1.Axes.Left.MinorTicks.Visible = False
        EvvezoTeeChart1.Axes.Left.Ticks.Length = 4
        EvvezoTeeChart1.Axes.Left.Ticks.Visible = False
        EvvezoTeeChart1.Axes.Left.TicksInner.Length = 0
        EvvezoTeeChart1.Axes.Left.TicksInner.Visible = False
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Left.Title.Brush.Color = Color.Silver
        EvvezoTeeChart1.Axes.Left.Title.Brush.Solid = True
        EvvezoTeeChart1.Axes.Left.Title.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Left.Title.Font.Bold = False
        EvvezoTeeChart1.Axes.Left.Title.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        EvvezoTeeChart1.Axes.Left.Title.Font.Brush.Solid = True
        EvvezoTeeChart1.Axes.Left.Title.Font.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Left.Title.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Left.Title.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Left.Title.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Left.Title.Font.Size = 11
        EvvezoTeeChart1.Axes.Left.Title.Font.SizeFloat = 11F
        EvvezoTeeChart1.Axes.Left.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Left.Title.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Axes.Left.Title.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Axes.Left.Title.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Left.Title.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Left.Title.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Left.Title.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Left.UseMaxPixelPos = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Right.AxisPen.Color = Color.Black
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Right.Grid.Visible = False
        EvvezoTeeChart1.Axes.Right.Labels.Axis = EvvezoTeeChart1.Axes.Right
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Right.Labels.Brush.Color = Color.White
        EvvezoTeeChart1.Axes.Right.Labels.Brush.Solid = True
        EvvezoTeeChart1.Axes.Right.Labels.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Right.Labels.Font.Bold = False
        EvvezoTeeChart1.Axes.Right.Labels.Font.Brush.Color = Color.Black
        EvvezoTeeChart1.Axes.Right.Labels.Font.Brush.Solid = True
        EvvezoTeeChart1.Axes.Right.Labels.Font.Brush.Visible = True
        EvvezoTeeChart1.Axes.Right.Labels.Font.Name = "Arial"
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Right.Labels.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Right.Labels.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Right.Labels.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Right.Labels.Font.Size = 9
        EvvezoTeeChart1.Axes.Right.Labels.Font.SizeFloat = 9F
        EvvezoTeeChart1.Axes.Right.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Right.Labels.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Axes.Right.Labels.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Axes.Right.Labels.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Right.Labels.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Right.Labels.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Right.Labels.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Right.MinorTicks.Length = 2
        EvvezoTeeChart1.Axes.Right.MinorTicks.Visible = False
        EvvezoTeeChart1.Axes.Right.Ticks.Length = 4
        EvvezoTeeChart1.Axes.Right.Ticks.Visible = False
        EvvezoTeeChart1.Axes.Right.TicksInner.Length = 0
        EvvezoTeeChart1.Axes.Right.TicksInner.Visible = False
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Right.Title.Brush.Color = Color.Silver
        EvvezoTeeChart1.Axes.Right.Title.Brush.Solid = True
        EvvezoTeeChart1.Axes.Right.Title.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Right.Title.Font.Bold = False
        EvvezoTeeChart1.Axes.Right.Title.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        EvvezoTeeChart1.Axes.Right.Title.Font.Brush.Solid = True
        EvvezoTeeChart1.Axes.Right.Title.Font.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Right.Title.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Right.Title.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Right.Title.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Right.Title.Font.Size = 11
        EvvezoTeeChart1.Axes.Right.Title.Font.SizeFloat = 11F
        EvvezoTeeChart1.Axes.Right.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Right.Title.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Axes.Right.Title.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Axes.Right.Title.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Right.Title.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Right.Title.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Right.Title.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Right.UseMaxPixelPos = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Top.AxisPen.Color = Color.Black
        EvvezoTeeChart1.Axes.Top.Labels.Axis = EvvezoTeeChart1.Axes.Top
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Top.Labels.Brush.Color = Color.White
        EvvezoTeeChart1.Axes.Top.Labels.Brush.Solid = True
        EvvezoTeeChart1.Axes.Top.Labels.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Top.Labels.Font.Bold = False
        EvvezoTeeChart1.Axes.Top.Labels.Font.Brush.Color = Color.Black
        EvvezoTeeChart1.Axes.Top.Labels.Font.Brush.Solid = True
        EvvezoTeeChart1.Axes.Top.Labels.Font.Brush.Visible = True
        EvvezoTeeChart1.Axes.Top.Labels.Font.Name = "Arial"
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Top.Labels.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Top.Labels.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Top.Labels.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Top.Labels.Font.Size = 9
        EvvezoTeeChart1.Axes.Top.Labels.Font.SizeFloat = 9F
        EvvezoTeeChart1.Axes.Top.Labels.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Top.Labels.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Axes.Top.Labels.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Axes.Top.Labels.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Top.Labels.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Top.Labels.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Top.Labels.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Top.MinorTicks.Length = 2
        EvvezoTeeChart1.Axes.Top.MinorTicks.Visible = False
        EvvezoTeeChart1.Axes.Top.Ticks.Length = 4
        EvvezoTeeChart1.Axes.Top.Ticks.Visible = False
        EvvezoTeeChart1.Axes.Top.TicksInner.Length = 0
        EvvezoTeeChart1.Axes.Top.TicksInner.Visible = False
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Top.Title.Brush.Color = Color.Silver
        EvvezoTeeChart1.Axes.Top.Title.Brush.Solid = True
        EvvezoTeeChart1.Axes.Top.Title.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Top.Title.Font.Bold = False
        EvvezoTeeChart1.Axes.Top.Title.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        EvvezoTeeChart1.Axes.Top.Title.Font.Brush.Solid = True
        EvvezoTeeChart1.Axes.Top.Title.Font.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Top.Title.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Top.Title.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Top.Title.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Top.Title.Font.Size = 11
        EvvezoTeeChart1.Axes.Top.Title.Font.SizeFloat = 11F
        EvvezoTeeChart1.Axes.Top.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Top.Title.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Axes.Top.Title.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Axes.Top.Title.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Axes.Top.Title.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Axes.Top.Title.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Axes.Top.Title.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Axes.Top.UseMaxPixelPos = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Footer.Brush.Color = Color.Silver
        EvvezoTeeChart1.Footer.Brush.Solid = True
        EvvezoTeeChart1.Footer.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Footer.Font.Bold = False
        EvvezoTeeChart1.Footer.Font.Brush.Color = Color.Red
        EvvezoTeeChart1.Footer.Font.Brush.Solid = True
        EvvezoTeeChart1.Footer.Font.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Footer.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Footer.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Footer.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Footer.Font.Size = 8
        EvvezoTeeChart1.Footer.Font.SizeFloat = 8F
        EvvezoTeeChart1.Footer.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Footer.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Footer.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Footer.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Footer.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Footer.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Footer.Shadow.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Header.Brush.Color = Color.FromArgb(CByte(192), CByte(192), CByte(192))
        EvvezoTeeChart1.Header.Brush.Solid = True
        EvvezoTeeChart1.Header.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Header.Font.Bold = False
        EvvezoTeeChart1.Header.Font.Brush.Color = Color.Blue
        EvvezoTeeChart1.Header.Font.Brush.Solid = True
        EvvezoTeeChart1.Header.Font.Brush.Visible = True
        EvvezoTeeChart1.Header.Font.Name = "Arial"
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Header.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Header.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Header.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Header.Font.Size = 10
        EvvezoTeeChart1.Header.Font.SizeFloat = 10F
        EvvezoTeeChart1.Header.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Header.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Header.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Header.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Header.Shadow.Brush.Color = Color.FromArgb(CByte(169), CByte(169), CByte(169))
        EvvezoTeeChart1.Header.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Header.Shadow.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.Brush.Color = Color.White
        EvvezoTeeChart1.Legend.Brush.Solid = True
        EvvezoTeeChart1.Legend.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.Font.Bold = False
        EvvezoTeeChart1.Legend.Font.Brush.Color = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        EvvezoTeeChart1.Legend.Font.Brush.Solid = True
        EvvezoTeeChart1.Legend.Font.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Legend.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Legend.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Legend.Font.Size = 9
        EvvezoTeeChart1.Legend.Font.SizeFloat = 9F
        EvvezoTeeChart1.Legend.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Legend.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Legend.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.Pen.Visible = False
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.Shadow.Brush.Color = Color.FromArgb(CByte(0), CByte(0), CByte(0))
        EvvezoTeeChart1.Legend.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Legend.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Legend.Symbol.Legend = EvvezoTeeChart1.Legend
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.Symbol.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Legend.Symbol.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Legend.Symbol.Shadow.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.Title.Brush.Color = Color.White
        EvvezoTeeChart1.Legend.Title.Brush.Solid = True
        EvvezoTeeChart1.Legend.Title.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.Title.Font.Bold = True
        EvvezoTeeChart1.Legend.Title.Font.Brush.Color = Color.Black
        EvvezoTeeChart1.Legend.Title.Font.Brush.Solid = True
        EvvezoTeeChart1.Legend.Title.Font.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.Title.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Legend.Title.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Legend.Title.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Legend.Title.Font.Size = 8
        EvvezoTeeChart1.Legend.Title.Font.SizeFloat = 8F
        EvvezoTeeChart1.Legend.Title.Font.Style = Steema.TeeChart.Drawing.FontStyle.Bold
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.Title.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Legend.Title.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Legend.Title.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.Title.Pen.Visible = False
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Legend.Title.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Legend.Title.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Legend.Title.Shadow.Brush.Visible = True
        EvvezoTeeChart1.Location = New Point(12, 12)
        EvvezoTeeChart1.Name = "EvvezoTeeChart1"
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Panel.Brush.Color = Color.FromArgb(CByte(255), CByte(255), CByte(255))
        EvvezoTeeChart1.Panel.Brush.Gradient.UseMiddle = True
        EvvezoTeeChart1.Panel.Brush.Solid = True
        EvvezoTeeChart1.Panel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Panel.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Panel.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Panel.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Panel.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Panel.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Panel.Shadow.Brush.Visible = True
        Margins1.Bottom = 100
        Margins1.Left = 100
        Margins1.Right = 100
        Margins1.Top = 100
        EvvezoTeeChart1.Printer.Margins = Margins1
        EvvezoTeeChart1.Size = New Size(585, 397)
        ' 
        ' 
        ' 
        EvvezoTeeChart1.SubFooter.Brush.Color = Color.Silver
        EvvezoTeeChart1.SubFooter.Brush.Solid = True
        EvvezoTeeChart1.SubFooter.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.SubFooter.Font.Bold = False
        EvvezoTeeChart1.SubFooter.Font.Brush.Color = Color.Red
        EvvezoTeeChart1.SubFooter.Font.Brush.Solid = True
        EvvezoTeeChart1.SubFooter.Font.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.SubFooter.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.SubFooter.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.SubFooter.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.SubFooter.Font.Size = 8
        EvvezoTeeChart1.SubFooter.Font.SizeFloat = 8F
        EvvezoTeeChart1.SubFooter.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.SubFooter.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.SubFooter.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.SubFooter.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.SubFooter.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.SubFooter.Shadow.Brush.Solid = True
        EvvezoTeeChart1.SubFooter.Shadow.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.SubHeader.Brush.Color = Color.FromArgb(CByte(192), CByte(192), CByte(192))
        EvvezoTeeChart1.SubHeader.Brush.Solid = True
        EvvezoTeeChart1.SubHeader.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.SubHeader.Font.Bold = False
        EvvezoTeeChart1.SubHeader.Font.Brush.Color = Color.FromArgb(CByte(128), CByte(128), CByte(128))
        EvvezoTeeChart1.SubHeader.Font.Brush.Solid = True
        EvvezoTeeChart1.SubHeader.Font.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.SubHeader.Font.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.SubHeader.Font.Shadow.Brush.Solid = True
        EvvezoTeeChart1.SubHeader.Font.Shadow.Brush.Visible = True
        EvvezoTeeChart1.SubHeader.Font.Size = 12
        EvvezoTeeChart1.SubHeader.Font.SizeFloat = 12F
        EvvezoTeeChart1.SubHeader.Font.Style = Steema.TeeChart.Drawing.FontStyle.Regular
        ' 
        ' 
        ' 
        EvvezoTeeChart1.SubHeader.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.SubHeader.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.SubHeader.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.SubHeader.Shadow.Brush.Color = Color.FromArgb(CByte(169), CByte(169), CByte(169))
        EvvezoTeeChart1.SubHeader.Shadow.Brush.Solid = True
        EvvezoTeeChart1.SubHeader.Shadow.Brush.Visible = True
        EvvezoTeeChart1.TabIndex = 3
        EvvezoTeeChart1.Text = "Correlation Coefficients"
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Walls.Back.Brush.Color = Color.FromArgb(CByte(255), CByte(255), CByte(255))
        EvvezoTeeChart1.Walls.Back.Brush.Solid = True
        EvvezoTeeChart1.Walls.Back.Brush.Visible = False
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Walls.Back.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Walls.Back.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Walls.Back.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Walls.Back.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Walls.Back.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Walls.Back.Shadow.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Walls.Bottom.Brush.Color = Color.White
        EvvezoTeeChart1.Walls.Bottom.Brush.Solid = True
        EvvezoTeeChart1.Walls.Bottom.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Walls.Bottom.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Walls.Bottom.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Walls.Bottom.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Walls.Bottom.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Walls.Bottom.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Walls.Bottom.Shadow.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Walls.Left.Brush.Color = Color.LightYellow
        EvvezoTeeChart1.Walls.Left.Brush.Solid = True
        EvvezoTeeChart1.Walls.Left.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Walls.Left.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Walls.Left.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Walls.Left.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Walls.Left.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Walls.Left.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Walls.Left.Shadow.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Walls.Right.Brush.Color = Color.LightYellow
        EvvezoTeeChart1.Walls.Right.Brush.Solid = True
        EvvezoTeeChart1.Walls.Right.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Walls.Right.ImageBevel.Brush.Color = Color.LightGray
        EvvezoTeeChart1.Walls.Right.ImageBevel.Brush.Solid = True
        EvvezoTeeChart1.Walls.Right.ImageBevel.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Walls.Right.Shadow.Brush.Color = Color.DarkGray
        EvvezoTeeChart1.Walls.Right.Shadow.Brush.Solid = True
        EvvezoTeeChart1.Walls.Right.Shadow.Brush.Visible = True
        ' 
        ' 
        ' 
        EvvezoTeeChart1.Zoom.Brush.Color = Color.FromArgb(CByte(150), CByte(173), CByte(216), CByte(230))
        EvvezoTeeChart1.Zoom.Brush.Solid = True
        EvvezoTeeChart1.Zoom.Brush.Visible = True
        EvvezoTeeChart1.Zoom.FullRepaint = True
        ' 
        ' nBucketNumericUpDown
        ' 
        nBucketNumericUpDown.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        nBucketNumericUpDown.Location = New Point(636, 292)
        nBucketNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        nBucketNumericUpDown.Name = "nBucketNumericUpDown"
        nBucketNumericUpDown.Size = New Size(152, 23)
        nBucketNumericUpDown.TabIndex = 2
        nBucketNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' CloseButton
        ' 
        CloseButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        CloseButton.Location = New Point(713, 415)
        CloseButton.Name = "CloseButton"
        CloseButton.Size = New Size(75, 23)
        CloseButton.TabIndex = 6
        CloseButton.Text = "Close"
        CloseButton.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Label1.AutoSize = True
        Label1.Location = New Point(636, 274)
        Label1.Name = "Label1"
        Label1.Size = New Size(53, 15)
        Label1.TabIndex = 7
        Label1.Text = "# of bins"
        ' 
        ' ListView1
        ' 
        ListView1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ListView1.CheckBoxes = True
        ListView1.Location = New Point(603, 73)
        ListView1.Name = "ListView1"
        ListView1.Size = New Size(185, 152)
        ListView1.TabIndex = 9
        ListView1.UseCompatibleStateImageBehavior = False
        ListView1.View = View.SmallIcon
        ' 
        ' binSizeLabel
        ' 
        binSizeLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        binSizeLabel.AutoSize = True
        binSizeLabel.Location = New Point(637, 329)
        binSizeLabel.Name = "binSizeLabel"
        binSizeLabel.Size = New Size(52, 15)
        binSizeLabel.TabIndex = 10
        binSizeLabel.Text = "Bin size: "
        ' 
        ' CorrelationChart
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        ClientSize = New Size(800, 450)
        Controls.Add(binSizeLabel)
        Controls.Add(ListView1)
        Controls.Add(Label1)
        Controls.Add(CloseButton)
        Controls.Add(EvvezoTeeChart1)
        Controls.Add(nBucketNumericUpDown)
        Controls.Add(EditButton)
        Name = "CorrelationChart"
        Text = "Correlation Coefficients Estimated from Historical Data"
        CType(nBucketNumericUpDown, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents EditButton As Button
    Friend WithEvents Editor1 As Steema.TeeChart.Editor
    Friend WithEvents nBucketNumericUpDown As NumericUpDown
    Friend WithEvents TChart1 As Steema.TeeChart.TChart
    Friend WithEvents EvvezoTeeChart1 As Charting.EvvezoTeeChart
    Friend WithEvents nBucketTrackBar As TrackBar
    Friend WithEvents CloseButton As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents ListView1 As ListView
    Friend WithEvents binSizeLabel As Label
End Class
