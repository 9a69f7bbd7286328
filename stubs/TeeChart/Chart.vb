' Stand-in for Steema TeeChart for .NET (not available here): Steema.TeeChart - the chart model (series
' collection, axes with automatic or set ranges, titles, legend, panel, zoom), its plain GDI+ drawing, and the
' settings objects the Designer code fills.
Imports System.Drawing
Imports Steema.TeeChart.Drawing
Imports Steema.TeeChart.Styles

Namespace Steema.TeeChart
    Public Enum AxisLabelStyle : Auto : None : Value : Mark : Text : End Enum
    Public Enum ScrollModes : None : Horizontal : Vertical : Both : End Enum
    Public Enum ZoomDirections : None : Horizontal : Vertical : Both : End Enum
    Public Enum PanelMarginUnits : Percent : Pixels : End Enum
    ''' <summary>
    ''' Only four steps exist in this stub. TeeChart's DateTimeSteps also holds finer and coarser
    ''' steps, such as seconds, hours and multi-year spans, so code written against the real enum
    ''' may name members missing here.
    ''' </summary>
    Public Enum DateTimeSteps : OneDay : OneWeek : OneMonth : OneYear : End Enum

    Public Interface IChart
    End Interface

    Public NotInheritable Class Utils
        Private Sub New()
        End Sub
        ''' <summary>The step in days (OLE date units).</summary>
        Public Shared Function GetDateTimeStep(value As DateTimeSteps) As Double
            Return {1.0, 7.0, 365.25 / 12, 365.25}(value)
        End Function
    End Class

    Public Class Margins
        Public Property Left As Integer
        Public Property Top As Integer
        Public Property Right As Integer
        Public Property Bottom As Integer
    End Class
    Public Class Printer
        Public Property Margins As New Margins
    End Class
    Public Class Page
        ''' <summary>
        ''' MaxPointsPerPage is stored but never read in this stub, so every point is always drawn.
        ''' In TeeChart a positive value splits the series into pages of that many points.
        ''' </summary>
        Public Property MaxPointsPerPage As Integer
    End Class
    Public Class Scroll
        Public Property Allow As ScrollModes = ScrollModes.Both
    End Class
    Public Class Wall
        Inherits Shape
        Public Property AutoHide As Boolean
    End Class
    Public Class Walls
        Public Property Back As New Wall
        Public Property Bottom As New Wall
        Public Property Left As New Wall
        Public Property Right As New Wall
    End Class
    Public Class TeeChartPanel
        Inherits Shape
        Public Property MarginLeft As Double = 3
        Public Property MarginTop As Double = 3
        Public Property MarginRight As Double = 3
        Public Property MarginBottom As Double = 3
        Public Property MarginUnits As PanelMarginUnits
    End Class

    Public Class Title
        Inherits Shape
        Private m_Left, m_Top As Integer
        Public Property Lines As String() = {}
        Public Property Alignment As Drawing.StringAlignment = Drawing.StringAlignment.Center
        Public Property CustomPosition As Boolean
        Public Property Width As Integer
        Public Property Height As Integer
        Public Property Text As String
            Get
                Return String.Join(vbCrLf, Lines)
            End Get
            Set(value As String)
                Lines = If(value, "").Replace(vbCrLf, vbLf).Split(ChrW(10))
            End Set
        End Property
        ''' <summary>Setting Left, Top or Bottom places the title there (CustomPosition).</summary>
        Public Property Left As Integer
            Get
                Return m_Left
            End Get
            Set(value As Integer)
                m_Left = value : CustomPosition = True
            End Set
        End Property
        Public Property Top As Integer
            Get
                Return m_Top
            End Get
            Set(value As Integer)
                m_Top = value : CustomPosition = True
            End Set
        End Property
        Public Property Bottom As Integer
            Get
                Return Top + Height
            End Get
            Set(value As Integer)
                Top = value - Height
            End Set
        End Property
        ''' <summary>Draws a visible, non-empty title at the top (or bottom) of r and returns what is left of r.</summary>
        Friend Function Draw(g As Graphics, r As Rectangle, atTop As Boolean) As Rectangle
            If Not Visible OrElse Text.Trim() = "" Then Return r
            Using f = Font.DrawingFont(), b As New SolidBrush(Font.Color)
                Dim sz = g.MeasureString(Text, f)
                Width = CInt(sz.Width) : Height = CInt(sz.Height)
                If CustomPosition Then
                    g.DrawString(Text, f, b, m_Left, m_Top)
                    Return r
                End If
                m_Left = r.Left + CInt(Choose(Alignment + 1, 0, (r.Width - sz.Width) / 2, r.Width - sz.Width))
                m_Top = If(atTop, r.Top, r.Bottom - Height)
                g.DrawString(Text, f, b, m_Left, m_Top)
            End Using
            Return If(atTop, Rectangle.FromLTRB(r.Left, r.Top + Height + 2, r.Right, r.Bottom), Rectangle.FromLTRB(r.Left, r.Top, r.Right, r.Bottom - Height - 2))
        End Function
    End Class

    Public Class LegendTitle
        Inherits Shape
        Public Property Text As String
    End Class
    Public Class LegendSymbol
        Public Property Legend As Legend
        Public Property Shadow As New Shadow
    End Class

    Public Class Legend
        Inherits Shape
        ''' <summary>
        ''' The legend title is never drawn in this stub. TeeChart shows it above the legend items
        ''' when it is visible and has text.
        ''' </summary>
        Public Property Title As New LegendTitle
        Public Property Symbol As New LegendSymbol
        Public Property CheckBoxes As Boolean
        Public Property Left As Integer
        Public Property Top As Integer
        Public Property Width As Integer
        Public Property Height As Integer
        Friend ReadOnly Boxes As New List(Of KeyValuePair(Of Rectangle, Series))

        ''' <summary>Lists the series (those hidden only with check boxes) at the right of r; returns the rest of r.</summary>
        Friend Function Draw(g As Graphics, r As Rectangle, c As Chart) As Rectangle
            Boxes.Clear() : Left = 0 : Top = 0 : Width = 0 : Height = 0
            ' Each series gets one line here, whatever the count. TeeChart's legend, in its
            ' default automatic style, lists the points of the series instead when the chart holds
            ' only one series.
            Dim items = c.Series.Where(Function(s) s.Legend.Visible AndAlso (s.Visible OrElse CheckBoxes)).ToList()
            If Not Visible OrElse items.Count = 0 Then Return r
            Using f = Font.DrawingFont(), tb As New SolidBrush(Font.Color)
                Dim lh = CInt(g.MeasureString("Wg", f).Height) + 2, box = If(CheckBoxes, lh, 0)
                Width = Math.Min(r.Width \ 3, CInt(items.Max(Function(s) g.MeasureString(If(s.Title, ""), f).Width)) + box + 30)
                Height = lh * items.Count + 6 : Left = r.Right - Width : Top = r.Top
                If Brush.Visible AndAlso Not Transparent Then
                    Using bb As New SolidBrush(Brush.Color) : g.FillRectangle(bb, Left, Top, Width, Height) : End Using
                End If
                ' The frame is always drawn in black here, whatever colour Pen holds. TeeChart
                ' draws the legend frame with the legend's own pen.
                If Pen.Visible Then g.DrawRectangle(Pens.Black, Left, Top, Width, Height)
                For i = 0 To items.Count - 1
                    Dim s = items(i), y = Top + 3 + i * lh, x = Left + 3
                    If CheckBoxes Then
                        Dim cb As New Rectangle(x, y + 2, lh - 5, lh - 5)
                        g.DrawRectangle(Pens.Black, cb)
                        If s.Visible Then g.DrawLines(Pens.Black, {New Point(cb.Left + 2, cb.Top + cb.Height \ 2), New Point(cb.Left + cb.Width \ 2, cb.Bottom - 2), New Point(cb.Right - 2, cb.Top + 2)})
                        Boxes.Add(New KeyValuePair(Of Rectangle, Series)(New Rectangle(x, y, Width - 6, lh), s))
                        x += box
                    End If
                    Using sb As New SolidBrush(s.LegendColor)
                        g.FillRectangle(sb, x, y + lh \ 2 - 3, 18, 6)
                    End Using
                    g.DrawString(s.Title, f, tb, x + 22, y)
                Next
            End Using
            Return Rectangle.FromLTRB(r.Left, r.Top, Left - 6, r.Bottom)
        End Function
    End Class

    Public Class Zoom
        Public Property Brush As New ChartBrush
        Public Property Direction As ZoomDirections = ZoomDirections.Both
        Public Property FullRepaint As Boolean
        Friend Chart As Chart
        Private m_Saved As List(Of Double())
        ''' <summary>Sets the axes to the range of the rectangle drawn from a to b; the first zoom remembers the ranges for Undo.</summary>
        Friend Sub Apply(a As Point, b As Point)
            If m_Saved Is Nothing Then m_Saved = Chart.Axes.All.Select(Function(x) x.State()).ToList()
            For Each ax In Chart.Axes.All
                If If(ax.Horizontal, Direction = ZoomDirections.Vertical, Direction = ZoomDirections.Horizontal) Then Continue For
                Dim v1 = ax.CalcPosPoint(If(ax.Horizontal, a.X, a.Y)), v2 = ax.CalcPosPoint(If(ax.Horizontal, b.X, b.Y))
                ax.Automatic = False : ax.Minimum = Math.Min(v1, v2) : ax.Maximum = Math.Max(v1, v2)
            Next
            Chart.Invalidate()
        End Sub
        Public Sub Undo()
            If m_Saved Is Nothing Then Return
            For i = 0 To Math.Min(m_Saved.Count, Chart.Axes.All.Count) - 1
                Chart.Axes.All(i).State(m_Saved(i))
            Next
            m_Saved = Nothing : Chart.Invalidate()
        End Sub
    End Class

    Public Class AxisTitle
        Inherits Shape
        Public Property Text As String
        Public Property Angle As Integer
        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property
    End Class

    Public Class AxisLabelsItems
        Inherits List(Of KeyValuePair(Of Double, String))
        Public Overloads Sub Add(value As Double, text As String)
            Add(New KeyValuePair(Of Double, String)(value, text))
        End Sub
    End Class

    Public Class AxisLabels
        Inherits Shape
        Public Property Axis As Axis
        Public Property DateTimeFormat As String
        Public Property ValueFormat As String = "#,##0.###"
        ''' <summary>
        ''' Style is stored but never read in this stub, so labels always show the stepped values or
        ''' the custom Items. TeeChart uses Style to choose between values, point marks, point texts
        ''' or no labels.
        ''' </summary>
        Public Property Style As AxisLabelStyle
        ''' <summary>
        ''' Angle is never read when drawing in this stub, so labels are always level. TeeChart
        ''' rotates axis labels by this many degrees.
        ''' </summary>
        Public Property Angle As Integer
        Public Property Exponent As Boolean
        ''' <summary>
        ''' Separation is never read in this stub. TeeChart uses it as the minimum gap kept between
        ''' neighbouring labels when it thins them out.
        ''' </summary>
        Public Property Separation As Integer = 10
        Public ReadOnly Property Items As New AxisLabelsItems
    End Class

    Public Class CustomAxes
        Inherits System.Collections.ObjectModel.Collection(Of Axis)
    End Class

    Public Class Axes
        Private ReadOnly m_Std As Axis()
        Public ReadOnly Property Left As Axis
        Public ReadOnly Property Top As Axis
        Public ReadOnly Property Right As Axis
        Public ReadOnly Property Bottom As Axis
        Public ReadOnly Property Depth As Axis
        Public ReadOnly Property DepthTop As Axis
        Public ReadOnly Property Custom As New CustomAxes
        Public Property Visible As Boolean = True
        Friend Sub New(c As Chart)
            Left = New Axis(False, False, c) : Top = New Axis(True, True, c) : Right = New Axis(False, True, c)
            Bottom = New Axis(True, False, c) : Depth = New Axis(False, False, c) : DepthTop = New Axis(False, True, c)
            m_Std = {Left, Top, Right, Bottom, Depth, DepthTop}
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return m_Std.Length + Custom.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As Axis
            Get
                Return If(index < m_Std.Length, m_Std(index), Custom(index - m_Std.Length))
            End Get
        End Property
        Public WriteOnly Property Automatic As Boolean
            Set(value As Boolean)
                For i = 0 To Count - 1 : Item(i).Automatic = value : Next
            End Set
        End Property
        ''' <summary>The 2D axes: left, top, right, bottom and the custom ones.</summary>
        Friend ReadOnly Property All As List(Of Axis)
            Get
                Return {Left, Top, Right, Bottom}.Concat(Custom).ToList()
            End Get
        End Property
    End Class

    Public Class Axis
        Friend ReadOnly Chart As Chart
        Friend ReadOnly Horizontal, OtherSide As Boolean
        Private m_Min, m_Max As Double
        ' Range used by the last drawing, and the pixel span and position of the axis line.
        Friend CurMin, CurMax As Double, IStart, IEnd, Pos As Integer
        Public Property Title As New AxisTitle
        Public Property Labels As New AxisLabels
        Public Property AxisPen As New ChartPen
        Public Property Grid As New ChartPen With {.Color = Color.Silver, .Style = DashStyle.Dot}
        Public Property MinorGrid As New ChartPen With {.Visible = False, .Color = Color.Silver}
        Public Property Ticks As New ChartPen
        ''' <summary>
        ''' MinorTicks, MinorGrid, MinorTickCount and TicksInner are stored but never drawn in this
        ''' stub. TeeChart draws minor ticks, MinorTickCount of them, between each pair of labelled
        ''' values.
        ''' </summary>
        Public Property MinorTicks As New ChartPen With {.Length = 2}
        Public Property TicksInner As New ChartPen With {.Visible = False}
        Public Property Visible As Boolean = True
        Public Property AutomaticMinimum As Boolean = True
        Public Property AutomaticMaximum As Boolean = True
        Public Property Logarithmic As Boolean
        Public Property LogarithmicBase As Double = 10
        Public Property Increment As Double
        Public Property MinAxisIncrement As Double
        Public Property MinorTickCount As Integer = 3
        Public Property Inverted As Boolean
        Public Property UseMaxPixelPos As Boolean
        Public Property FixedLabelSize As Boolean = True
        Public Property RelativePosition As Double

        Public Sub New(horizontal As Boolean, otherSide As Boolean, c As Chart)
            Me.Horizontal = horizontal : Me.OtherSide = otherSide : Chart = c : Labels.Axis = Me
        End Sub

        Public Property Automatic As Boolean
            Get
                Return AutomaticMinimum AndAlso AutomaticMaximum
            End Get
            Set(value As Boolean)
                AutomaticMinimum = value : AutomaticMaximum = value
            End Set
        End Property
        ''' <summary>The set value, or while automatic the one computed from the series on this axis.</summary>
        Public Property Minimum As Double
            Get
                Return If(AutomaticMinimum, AutoRange()(0), m_Min)
            End Get
            Set(value As Double)
                m_Min = value : Chart.Invalidate()
            End Set
        End Property
        Public Property Maximum As Double
            Get
                Return If(AutomaticMaximum, AutoRange()(1), m_Max)
            End Get
            Set(value As Double)
                m_Max = value : Chart.Invalidate()
            End Set
        End Property
        Public ReadOnly Property IsDateTime As Boolean
            Get
                Return OnAxis().Any(Function(s) If(Horizontal, s.XValues, s.YValues).DateTime)
            End Get
        End Property
        Public ReadOnly Property MinXValue As Double
            Get
                Return ValueRange(True, False)(0)
            End Get
        End Property
        Public ReadOnly Property MaxXValue As Double
            Get
                Return ValueRange(True, False)(1)
            End Get
        End Property
        Public ReadOnly Property MinYValue As Double
            Get
                Return ValueRange(False, False)(0)
            End Get
        End Property
        Public ReadOnly Property MaxYValue As Double
            Get
                Return ValueRange(False, False)(1)
            End Get
        End Property
        Public Function AxisRect() As Rectangle
            Return Chart.PlotRect
        End Function

        Friend Function OnAxis() As IEnumerable(Of Series)
            Return Chart.Series.Where(Function(s) s.Visible AndAlso (s.GetHorizAxis Is Me OrElse s.GetVertAxis Is Me OrElse (Me Is Chart.Axes.Right AndAlso s.VertAxis = VerticalAxis.Both AndAlso s.CustomVertAxis Is Nothing)))
        End Function
        ''' <summary>Lowest and highest X (or Y) value of the visible series on this axis; {0,0} without data.</summary>
        Friend Function ValueRange(useX As Boolean, positiveOnly As Boolean) As Double()
            Dim r = {Double.MaxValue, Double.MinValue}
            For Each s In OnAxis() : s.AddToRange(useX, positiveOnly, r) : Next
            Return If(r(0) > r(1), {0.0, 0.0}, r)
        End Function
        Friend Function AutoRange() As Double()
            Dim r = ValueRange(Horizontal, Logarithmic)
            If Logarithmic Then
                Dim b = If(LogarithmicBase > 1, LogarithmicBase, 10)
                If r(1) <= 0 Then Return {1, b}
                r = {Math.Pow(b, Math.Floor(Math.Log(r(0), b) + 0.000000001)), Math.Pow(b, Math.Ceiling(Math.Log(r(1), b) - 0.000000001))}
                If r(1) <= r(0) Then r(1) = r(0) * b
            ElseIf r(1) <= r(0) Then
                r = {r(0) - 1, r(1) + 1}
            End If
            Return r
        End Function
        Friend Function State(Optional s As Double() = Nothing) As Double()
            If s IsNot Nothing Then AutomaticMinimum = s(0) <> 0 : AutomaticMaximum = s(1) <> 0 : m_Min = s(2) : m_Max = s(3)
            Return {If(AutomaticMinimum, 1, 0), If(AutomaticMaximum, 1, 0), m_Min, m_Max}
        End Function

        Private Function Fraction(v As Double) As Double
            Dim t As Double
            If Logarithmic Then
                t = If(v <= 0 OrElse CurMin <= 0, 0, (Math.Log(v) - Math.Log(CurMin)) / (Math.Log(CurMax) - Math.Log(CurMin)))
            Else
                t = (v - CurMin) / (CurMax - CurMin)
            End If
            Return If(Inverted, 1 - t, t)
        End Function
        ''' <summary>Pixel position of a value on this axis as last drawn (clamped to keep GDI+ safe).</summary>
        Friend Function CalcPosValue(v As Double) As Single
            Dim t = Fraction(v), p = If(Horizontal, IStart + t * (IEnd - IStart), IEnd - t * (IEnd - IStart))
            Return CSng(Math.Max(-100000.0, Math.Min(100000.0, If(Double.IsNaN(p), -100000.0, p))))
        End Function
        Friend Function CalcPosPoint(px As Integer) As Double
            Dim t = If(IEnd = IStart, 0, If(Horizontal, (px - IStart) / (IEnd - IStart), (IEnd - px) / (IEnd - IStart)))
            If Inverted Then t = 1 - t
            Return If(Logarithmic AndAlso CurMin > 0, Math.Exp(Math.Log(CurMin) + t * (Math.Log(CurMax) - Math.Log(CurMin))), CurMin + t * (CurMax - CurMin))
        End Function

        Friend Function Shown() As Boolean
            Return Chart.Axes.Visible AndAlso Visible AndAlso (Me Is Chart.Axes.Left OrElse Me Is Chart.Axes.Bottom OrElse OnAxis().Any())
        End Function
        Friend Function FormatValue(v As Double) As String
            If IsDateTime Then
                If v < -657434 OrElse v > 2958465 Then Return ""
                Return Date.FromOADate(v).ToString(If(String.IsNullOrEmpty(Labels.DateTimeFormat), "d", Labels.DateTimeFormat))
            End If
            Return v.ToString(If(Labels.Exponent, "0.##E+0", If(Labels.ValueFormat, "G")))
        End Function
        ''' <summary>The labelled values: the custom items, whole powers on a log axis, else steps of Increment
        ''' or of a round step that keeps the labels apart over len pixels.</summary>
        Friend Function TickLabels(len As Integer, g As Graphics, f As Font) As List(Of KeyValuePair(Of Double, String))
            Dim res As New List(Of KeyValuePair(Of Double, String)), lo = Math.Min(CurMin, CurMax), hi = Math.Max(CurMin, CurMax)
            If Labels.Items.Count > 0 Then Return Labels.Items.Where(Function(i) i.Key >= lo AndAlso i.Key <= hi).ToList()
            If Logarithmic AndAlso lo > 0 Then
                Dim b = If(LogarithmicBase > 1, LogarithmicBase, 10)
                For k = Math.Floor(Math.Log(lo, b) - 0.000000001) To Math.Ceiling(Math.Log(hi, b)) + 1
                    Dim v = Math.Pow(b, k)
                    If v >= lo * 0.999999 AndAlso v <= hi * 1.000001 Then res.Add(New KeyValuePair(Of Double, String)(v, FormatValue(v)))
                Next
                Return res
            End If
            Dim space = If(Horizontal, g.MeasureString(FormatValue(hi) & "000", f).Width, f.Height * 2.5F)
            Dim stp = Increment, room = Math.Max(1, CInt(len / space))
            If stp <= 0 OrElse (hi - lo) / stp > room Then stp = NiceStep((hi - lo) / room)
            stp = Math.Max(stp, MinAxisIncrement)
            If stp <= 0 Then Return res
            Dim v0 = Math.Ceiling(lo / stp - 0.000000001) * stp
            For n = 0 To 1000
                Dim v = v0 + n * stp
                If v > hi + stp * 0.000000001 Then Exit For
                res.Add(New KeyValuePair(Of Double, String)(If(Math.Abs(v) < stp * 0.000000001, 0, v), FormatValue(v)))
            Next
            Return res
        End Function
        Private Function NiceStep(raw As Double) As Double
            If raw <= 0 OrElse Double.IsNaN(raw) OrElse Double.IsInfinity(raw) Then Return 0
            If IsDateTime AndAlso raw >= 1 Then Return {1, 2, 7, 14, 365.25 / 12, 365.25 / 4, 365.25 / 2, 365.25, 730.5, 1826.25, 3652.5, 36525}.Where(Function(d) d >= raw).DefaultIfEmpty(raw).First()
            Dim p = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Return {1, 2, 5, 10}.Select(Function(m) m * p).First(Function(d) d >= raw * 0.999999)
        End Function

        ''' <summary>Room the axis needs beside the plot: labels, ticks and title.</summary>
        Friend Function Space(g As Graphics, lenGuess As Integer) As Integer
            If Not Shown() Then Return 0
            Using f = Labels.Font.DrawingFont(), tf = Title.Font.DrawingFont()
                Dim ls = TickLabels(lenGuess, g, f), th = If(Title.Visible AndAlso Not String.IsNullOrEmpty(Title.Text), CInt(tf.GetHeight(g)) + 4, 0)
                Dim lw = If(Not Labels.Visible OrElse ls.Count = 0, 0, If(Horizontal, CInt(f.GetHeight(g)), CInt(ls.Max(Function(l) g.MeasureString(l.Value, f).Width))))
                Return lw + Ticks.Length + 6 + th
            End Using
        End Function

        Friend Sub DrawGrid(g As Graphics, r As Rectangle)
            If Not Shown() OrElse Not Grid.Visible Then Return
            Using p = Grid.DrawingPen, f = Labels.Font.DrawingFont()
                For Each l In TickLabels(If(Horizontal, r.Width, r.Height), g, f)
                    Dim q = CalcPosValue(l.Key)
                    If Horizontal Then g.DrawLine(p, q, r.Top, q, r.Bottom) Else g.DrawLine(p, r.Left, q, r.Right, q)
                Next
            End Using
        End Sub

        Friend Sub DrawAxis(g As Graphics)
            If Not Shown() Then Return
            Dim sgn = If(Horizontal Xor OtherSide, 1, -1), len = Math.Abs(IEnd - IStart)
            Using p = AxisPen.DrawingPen, f = Labels.Font.DrawingFont(), lb As New SolidBrush(Labels.Font.Color), tf = Title.Font.DrawingFont(), tb As New SolidBrush(Title.Font.Color)
                If AxisPen.Visible Then If Horizontal Then g.DrawLine(p, IStart, Pos, IEnd, Pos) Else g.DrawLine(p, Pos, IStart, Pos, IEnd)
                Dim extent = 0
                For Each l In TickLabels(len, g, f)
                    Dim q = CalcPosValue(l.Key), sz = g.MeasureString(l.Value, f)
                    ' Ticks are drawn with the axis pen here, so the Ticks pen gives only
                    ' visibility and length. TeeChart draws ticks with the Ticks pen's own colour
                    ' and width.
                    If Ticks.Visible Then If Horizontal Then g.DrawLine(p, q, Pos, q, Pos + sgn * Ticks.Length) Else g.DrawLine(p, Pos, q, Pos + sgn * Ticks.Length, q)
                    If Not Labels.Visible Then Continue For
                    Dim d = Ticks.Length + 2
                    If Horizontal Then
                        g.DrawString(l.Value, f, lb, q - sz.Width / 2, If(sgn > 0, Pos + d, Pos - d - sz.Height))
                        extent = Math.Max(extent, CInt(sz.Height))
                    Else
                        g.DrawString(l.Value, f, lb, If(sgn > 0, Pos + d, Pos - d - sz.Width), q - sz.Height / 2)
                        extent = Math.Max(extent, CInt(sz.Width))
                    End If
                Next
                If Not Title.Visible OrElse String.IsNullOrEmpty(Title.Text) Then Return
                Dim ts = g.MeasureString(Title.Text, tf), off = Ticks.Length + 4 + extent, st = g.Save()
                If Horizontal Then
                    g.DrawString(Title.Text, tf, tb, (IStart + IEnd - ts.Width) / 2, If(sgn > 0, Pos + off, Pos - off - ts.Height))
                Else
                    Dim angle = If(Title.Angle <> 0, Title.Angle, If(OtherSide, 270, 90))
                    g.TranslateTransform(If(sgn > 0, Pos + off + ts.Height / 2, Pos - off - ts.Height / 2), (IStart + IEnd) / 2.0F)
                    g.RotateTransform(-angle)
                    g.DrawString(Title.Text, tf, tb, -ts.Width / 2, -ts.Height / 2)
                End If
                g.Restore(st)
            End Using
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits System.Collections.ObjectModel.Collection(Of Series)
        Private ReadOnly m_Chart As Chart
        Friend Sub New(c As Chart)
            m_Chart = c
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            If item Is Nothing OrElse Contains(item) Then Return
            If item.Chart IsNot Nothing AndAlso item.Chart IsNot m_Chart Then item.Chart.Series.Remove(item)
            MyBase.InsertItem(index, item)
            item.SetChart(m_Chart)
            If item.Color.IsEmpty Then item.SetDefaultColor(m_Chart.GetDefaultColor(index))
            m_Chart.Invalidate()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim s = Item(index)
            MyBase.RemoveItem(index)
            If s.Chart Is m_Chart Then s.SetChart(Nothing)
            m_Chart.Invalidate()
        End Sub
    End Class

    Public Class ToolsCollection
        Inherits System.Collections.ObjectModel.Collection(Of Tools.Tool)
        Private ReadOnly m_Chart As Chart
        Friend Sub New(c As Chart)
            m_Chart = c
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As Tools.Tool)
            If Contains(item) Then Return
            MyBase.InsertItem(index, item)
            item.Chart = m_Chart
        End Sub
    End Class

    ''' <summary>The chart itself (what TChart shows): data, settings and drawing.</summary>
    Public Class Chart
        Private Shared ReadOnly Palette As Color() = {Color.Red, Color.Green, Color.Blue, Color.Orange, Color.Purple, Color.Teal, Color.Olive, Color.Navy, Color.Maroon, Color.Fuchsia, Color.Gray, Color.Lime}
        Public Property Parent As IChart
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Axes As Axes
        Public ReadOnly Property Tools As ToolsCollection
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property Header As New Title
        Public ReadOnly Property SubHeader As New Title With {.Visible = False}
        Public ReadOnly Property Footer As New Title With {.Visible = False}
        Public ReadOnly Property SubFooter As New Title With {.Visible = False}
        Public ReadOnly Property Panel As New TeeChartPanel
        Public ReadOnly Property Walls As New Walls
        Public ReadOnly Property Zoom As New Zoom
        Public ReadOnly Property Panning As New Scroll
        Public ReadOnly Property Aspect As New Aspect
        Public ReadOnly Property Page As New Page
        Public ReadOnly Property Printer As New Printer
        Public ReadOnly Property Export As Global.Steema.TeeChart.Export.Exports
        Public ReadOnly Property Import As Global.Steema.TeeChart.Import.Imports
        Friend PlotRect As Rectangle

        Public Sub New()
            Series = New SeriesCollection(Me) : Axes = New Axes(Me) : Tools = New ToolsCollection(Me)
            Export = New Global.Steema.TeeChart.Export.Exports(Me) : Import = New Global.Steema.TeeChart.Import.Imports(Me)
            Zoom.Chart = Me : Header.Font.SizeFloat = 10
        End Sub

        Public Function GetDefaultColor(index As Integer) As Color
            Return Palette(Math.Abs(index) Mod Palette.Length)
        End Function

        Friend Sub Invalidate()
            TryCast(Parent, System.Windows.Forms.Control)?.Invalidate()
        End Sub

        ''' <summary>The topmost visible series with a point (or bar) at x, y; index gets that point.</summary>
        Friend Function SeriesAt(x As Integer, y As Integer, ByRef index As Integer) As Series
            For i = Series.Count - 1 To 0 Step -1
                If Not Series(i).Visible Then Continue For
                index = Series(i).Clicked(x, y)
                If index >= 0 Then Return Series(i)
            Next
            index = -1
            Return Nothing
        End Function

        ''' <summary>A picture of the chart at the given size.</summary>
        Friend Function Bitmap(width As Integer, height As Integer) As Bitmap
            Dim bmp As New Bitmap(Math.Max(1, width), Math.Max(1, height))
            Using g = Graphics.FromImage(bmp)
                Draw(g, New Rectangle(0, 0, bmp.Width, bmp.Height))
            End Using
            Invalidate()
            Return bmp
        End Function

        ''' <summary>Panel, titles, legend, axes with grid, labels and titles, then each visible series clipped to the plot.</summary>
        Friend Sub Draw(g As Graphics, b As Rectangle)
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            g.Clear(If(Panel.Brush.Visible, Panel.Brush.Color, Color.White))
            Dim kx = If(Panel.MarginUnits = PanelMarginUnits.Pixels, 1.0, b.Width / 100.0), ky = If(Panel.MarginUnits = PanelMarginUnits.Pixels, 1.0, b.Height / 100.0)
            Dim r = Rectangle.FromLTRB(b.Left + CInt(Panel.MarginLeft * kx), b.Top + CInt(Panel.MarginTop * ky), b.Right - CInt(Panel.MarginRight * kx), b.Bottom - CInt(Panel.MarginBottom * ky))
            r = Header.Draw(g, r, True) : r = SubHeader.Draw(g, r, True)
            r = Footer.Draw(g, r, False) : r = SubFooter.Draw(g, r, False)
            r = Legend.Draw(g, r, Me)
            Dim axs = Axes.All
            For Each a In axs
                Dim rng = a.AutoRange()
                a.CurMin = If(a.AutomaticMinimum, rng(0), a.Minimum) : a.CurMax = If(a.AutomaticMaximum, rng(1), a.Maximum)
                If a.CurMax = a.CurMin Then a.CurMax = a.CurMin + 1
            Next
            Dim sp = axs.Select(Function(a) a.Space(g, If(a.Horizontal, r.Width, r.Height))).ToList()
            Dim side = Function(a As Axis) If(a.Horizontal, If(a.OtherSide, 0, 1), If(a.OtherSide, 2, 3))
            Dim total = Function(k As Integer) Enumerable.Range(0, axs.Count).Where(Function(i) side(axs(i)) = k).Sum(Function(i) sp(i))
            PlotRect = Rectangle.FromLTRB(r.Left + total(3), r.Top + Math.Max(total(0), 6), r.Right - Math.Max(total(2), 6), r.Bottom - total(1))
            If PlotRect.Width < 10 OrElse PlotRect.Height < 10 Then Return
            Dim used = New Integer(3) {}
            For i = 0 To axs.Count - 1
                Dim a = axs(i), k = side(a), off = used(k)
                used(k) += sp(i)
                If a.Horizontal Then
                    a.IStart = PlotRect.Left : a.IEnd = PlotRect.Right : a.Pos = If(a.OtherSide, PlotRect.Top - off, PlotRect.Bottom + off)
                Else
                    a.IStart = PlotRect.Top : a.IEnd = PlotRect.Bottom : a.Pos = If(a.OtherSide, PlotRect.Right + off, PlotRect.Left - off)
                End If
            Next
            If Walls.Back.Visible Then
                Using wb As New SolidBrush(Walls.Back.Brush.Color) : g.FillRectangle(wb, PlotRect) : End Using
            End If
            For Each a In axs : a.DrawGrid(g, PlotRect) : Next
            Dim st = g.Save()
            g.SetClip(PlotRect)
            For Each s In Series.ToArray()
                If s.Visible AndAlso s.Count > 0 Then s.Draw(g)
            Next
            g.Restore(st)
            For Each a In axs : a.DrawAxis(g) : Next
        End Sub
    End Class

    ''' <summary>The chart control: shows its Chart, and turns mouse actions into tool, series, zoom and legend actions.</summary>
    Public Class TChart
        Inherits System.Windows.Forms.Control
        Implements IChart

        Public ReadOnly Property Chart As New Chart
        Public ReadOnly Property Axes As Axes
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Tools As ToolsCollection
        Public ReadOnly Property Legend As Legend
        Public ReadOnly Property Header As Title
        Public ReadOnly Property SubHeader As Title
        Public ReadOnly Property Footer As Title
        Public ReadOnly Property SubFooter As Title
        Public ReadOnly Property Panel As TeeChartPanel
        Public ReadOnly Property Walls As Walls
        Public ReadOnly Property Zoom As Zoom
        Public ReadOnly Property Panning As Scroll
        Public ReadOnly Property Aspect As Aspect
        Public ReadOnly Property Page As Page
        Public ReadOnly Property Printer As Printer
        Public ReadOnly Property Export As Global.Steema.TeeChart.Export.Exports
        Public ReadOnly Property Import As Global.Steema.TeeChart.Import.Imports
        Public ReadOnly Property Graphics3D As New Graphics3D

        Public Event ClickSeries(sender As Object, s As Series, valueIndex As Integer, e As Drawing.MouseEventArgs)
        Public Event Zoomed As EventHandler

        Private m_Down As Point, m_Mouse As Point, m_Zooming, m_Panning As Boolean, m_Hover As Series, m_Tip As System.Windows.Forms.ToolTip

        Public Sub New()
            SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint Or System.Windows.Forms.ControlStyles.UserPaint Or System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer Or System.Windows.Forms.ControlStyles.ResizeRedraw Or System.Windows.Forms.ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.White
            With Chart
                .Parent = Me : Axes = .Axes : Series = .Series : Tools = .Tools : Legend = .Legend : Header = .Header : SubHeader = .SubHeader
                Footer = .Footer : SubFooter = .SubFooter : Panel = .Panel : Walls = .Walls : Zoom = .Zoom : Panning = .Panning
                Aspect = .Aspect : Page = .Page : Printer = .Printer : Export = .Export : Import = .Import
            End With
        End Sub

        ''' <summary>The header's text.</summary>
        Public Overrides Property Text As String
            Get
                Return If(Chart Is Nothing, "", Chart.Header.Text)
            End Get
            Set(value As String)
                If Chart IsNot Nothing Then Chart.Header.Text = value : Invalidate()
            End Set
        End Property

        Friend ReadOnly Property Tip As System.Windows.Forms.ToolTip
            Get
                If m_Tip Is Nothing Then m_Tip = New System.Windows.Forms.ToolTip()
                Return m_Tip
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            Chart.Draw(e.Graphics, ClientRectangle)
            If m_Zooming AndAlso m_Mouse <> m_Down Then
                Using p As New Pen(Color.Black) With {.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash}
                    e.Graphics.DrawRectangle(p, Rectangle.FromLTRB(Math.Min(m_Down.X, m_Mouse.X), Math.Min(m_Down.Y, m_Mouse.Y), Math.Max(m_Down.X, m_Mouse.X), Math.Max(m_Down.Y, m_Mouse.Y)))
                End Using
            End If
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
            m_Down = e.Location : m_Mouse = e.Location
            Dim taken = Chart.Tools.Where(Function(t) t.Active).ToList().Any(Function(t) t.MouseDown(e))
            Dim box = Legend.Boxes.FirstOrDefault(Function(kv) kv.Key.Contains(e.Location))
            If Not taken AndAlso box.Value IsNot Nothing Then
                box.Value.Visible = Not box.Value.Visible : taken = True
            End If
            m_Zooming = Not taken AndAlso e.Button = System.Windows.Forms.MouseButtons.Left AndAlso Zoom.Direction <> ZoomDirections.None AndAlso Chart.PlotRect.Contains(e.Location)
            m_Panning = Not taken AndAlso e.Button = System.Windows.Forms.MouseButtons.Right AndAlso Panning.Allow <> ScrollModes.None
            MyBase.OnMouseDown(e)
            ' A series is clicked on the press (after MouseDown), as TeeChart does: a context menu it opens takes the release.
            Dim idx As Integer, s = Chart.SeriesAt(e.X, e.Y, idx)
            If s Is Nothing Then Return
            Dim te As New Drawing.MouseEventArgs(e)
            s.RaiseClick(te)
            RaiseEvent ClickSeries(Me, s, idx, te)
        End Sub

        Protected Overrides Sub OnMouseMove(e As System.Windows.Forms.MouseEventArgs)
            For Each t In Chart.Tools.ToArray()
                If t.Active Then t.MouseMove(e)
            Next
            If m_Zooming Then Invalidate()
            If m_Panning AndAlso e.Location <> m_Mouse Then
                For Each a In Axes.All
                    If Not If(a.Horizontal, Panning.Allow <> ScrollModes.Vertical, Panning.Allow <> ScrollModes.Horizontal) Then Continue For
                    Dim d = a.CalcPosPoint(If(a.Horizontal, m_Mouse.X, m_Mouse.Y)) - a.CalcPosPoint(If(a.Horizontal, e.X, e.Y))
                    If Double.IsNaN(d) OrElse a.Logarithmic Then Continue For
                    a.Automatic = False : a.Minimum = a.CurMin + d : a.Maximum = a.CurMax + d
                Next
            End If
            m_Mouse = e.Location
            Dim idx As Integer, s = Chart.SeriesAt(e.X, e.Y, idx)
            If s IsNot m_Hover Then
                m_Hover?.RaiseMouse(False)
                m_Hover = s
                s?.RaiseMouse(True)
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As System.Windows.Forms.MouseEventArgs)
            For Each t In Chart.Tools.ToArray() : t.MouseUp(e) : Next
            If m_Zooming Then
                m_Zooming = False
                If e.X - m_Down.X > 4 AndAlso (e.Y - m_Down.Y > 4 OrElse Zoom.Direction = ZoomDirections.Horizontal) Then
                    Zoom.Apply(m_Down, e.Location) : RaiseEvent Zoomed(Me, EventArgs.Empty)
                ElseIf m_Down.X - e.X > 4 Then
                    Zoom.Undo()
                End If
                Invalidate()
            End If
            m_Panning = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then m_Tip?.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A plain editor: the chart's properties in a property grid.</summary>
    Public Class Editor
        Inherits System.ComponentModel.Component
        Public Property Chart As TChart
        Public Property Title As String = "TeeChart Editor"
        Public Property AlwaysShowFuncSrc As Boolean
        Public Property HighLightTabs As Boolean
        Public Property Location As Point
        Public Property Name As String
        Public Property Options As Object
        Public Property TabIndex As Integer
        Public Sub New()
        End Sub
        Public Sub New(container As System.ComponentModel.IContainer)
            container?.Add(Me)
        End Sub
        Public Sub New(c As TChart)
            Chart = c
        End Sub
        Public Shared Sub Show(c As TChart)
            Using ed As New Editor(c)
                ed.ShowModal()
            End Using
        End Sub
        Public Sub ShowModal()
            ShowModal(Nothing)
        End Sub
        Public Sub ShowModal(owner As System.Windows.Forms.Control)
            ' The editor here is only a property grid over the TChart. TeeChart's editor is a
            ' tabbed dialog with pages for the chart, its series and its tools.
            Using f As New System.Windows.Forms.Form With {.Text = Title, .Size = New Size(420, 520), .StartPosition = System.Windows.Forms.FormStartPosition.CenterParent}
                f.Controls.Add(New System.Windows.Forms.PropertyGrid With {.Dock = System.Windows.Forms.DockStyle.Fill, .SelectedObject = Chart})
                f.ShowDialog(owner)
            End Using
            Chart?.Invalidate()
        End Sub
    End Class
End Namespace
