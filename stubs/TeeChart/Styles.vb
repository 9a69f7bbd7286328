' Stand-in for Steema TeeChart for .NET (not available here): Steema.TeeChart.Styles - the series. Each holds
' its points (X/Y values, labels, colours, nulls), finds them under the mouse and draws them with GDI+.
Imports System.Drawing
Imports System.Globalization
Imports Steema.TeeChart.Drawing

Namespace Steema.TeeChart.Styles
    Public Enum PointerStyles : Rectangle : Circle : Triangle : DownTriangle : Cross : DiagCross : Star : Diamond : SmallDot : [Nothing] : LeftTriangle : RightTriangle : Hexagon : HorizDash : End Enum
    Public Enum VerticalAxis : Left : Right : Both : End Enum
    Public Enum MarksStyles : Value : Label : LabelValue : XValue : XY : End Enum
    Public Enum MarksTail : Normal : None : End Enum
    Public Enum TreatNullsStyle : Ignore : Skip : DoNotPaint : End Enum
    Public Enum ValueListOrder : None : Ascending : Descending : End Enum

    Public Class StringList
        Inherits List(Of String)
    End Class

    Public Class ValueList
        Friend ReadOnly Items As New List(Of Double)
        Friend Owner As Series
        Public Property DateTime As Boolean
        Public Property Name As String
        Public Property DataMember As String
        Public Property Order As ValueListOrder = ValueListOrder.Ascending
        Default Public Property Item(index As Integer) As Double
            Get
                Return Items(index)
            End Get
            Set(value As Double)
                Items(index) = value : Owner?.Invalidate()
            End Set
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        Public ReadOnly Property First As Double
            Get
                Return Items(0)
            End Get
        End Property
        Public ReadOnly Property Last As Double
            Get
                Return Items(Items.Count - 1)
            End Get
        End Property
        Public Function AsDateTime(index As Integer) As Date
            Return Date.FromOADate(Items(index))
        End Function
    End Class

    Public Class SeriesPoint
        Protected ReadOnly S As Series, I As Integer
        Friend Sub New(s As Series, i As Integer)
            Me.S = s : Me.I = i
        End Sub
        Public Property Color As Color
            Get
                Return If(S.Colors(I).IsEmpty, S.Color, S.Colors(I))
            End Get
            Set(value As Color)
                S.Colors(I) = value : S.Invalidate()
            End Set
        End Property
        Public Property Label As String
            Get
                Return S.Labels(I)
            End Get
            Set(value As String)
                S.Labels(I) = value : S.Invalidate()
            End Set
        End Property
    End Class
    Public Class SeriesXYPoint
        Inherits SeriesPoint
        Friend Sub New(s As Series, i As Integer)
            MyBase.New(s, i)
        End Sub
        Public Property X As Double
            Get
                Return S.XValues(I)
            End Get
            Set(value As Double)
                S.XValues(I) = value
            End Set
        End Property
        Public Property Y As Double
            Get
                Return S.YValues(I)
            End Get
            Set(value As Double)
                S.YValues(I) = value
            End Set
        End Property
    End Class

    Public Class GetSeriesMarkEventArgs
        Inherits EventArgs
        Public Property MarkText As String
        Public Property ValueIndex As Integer
    End Class

    Public Class MarksSymbol
        Inherits Shape
    End Class
    Public Class SeriesMarks
        Inherits Shape
        Public Property Symbol As New MarksSymbol
        Public Property Style As MarksStyles
        Public Property TailStyle As MarksTail
        Public Property Angle As Integer
        Public Sub New()
            Visible = False
        End Sub
    End Class

    Public Class SeriesPointer
        Public Property Brush As New ChartBrush With {.Color = Color.Empty}
        Public Property Pen As New ChartPen
        Public Property Style As PointerStyles
        Public Property HorizSize As Integer = 4
        Public Property VertSize As Integer = 4
        Public Property Visible As Boolean = True
        Public Property Color As Color
            Get
                Return Brush.Color
            End Get
            Set(value As Color)
                Brush.Color = value
            End Set
        End Property
        ''' <summary>Draws the pointer shape centred on x, y.</summary>
        Friend Sub Draw(g As Graphics, x As Single, y As Single, fill As Color)
            If Not Visible OrElse Style = PointerStyles.Nothing OrElse fill.A = 0 Then Return
            Dim w = HorizSize, h = VertSize
            If Style = PointerStyles.SmallDot Then w = 1 : h = 1
            Dim r As New RectangleF(x - w, y - h, 2 * w, 2 * h)
            Dim pts As PointF()
            Select Case Style
                Case PointerStyles.Triangle : pts = {New PointF(r.Left, r.Bottom), New PointF(r.Right, r.Bottom), New PointF(x, r.Top)}
                Case PointerStyles.DownTriangle : pts = {New PointF(r.Left, r.Top), New PointF(r.Right, r.Top), New PointF(x, r.Bottom)}
                Case PointerStyles.LeftTriangle : pts = {New PointF(r.Left, y), New PointF(r.Right, r.Top), New PointF(r.Right, r.Bottom)}
                Case PointerStyles.RightTriangle : pts = {New PointF(r.Right, y), New PointF(r.Left, r.Top), New PointF(r.Left, r.Bottom)}
                Case PointerStyles.Diamond : pts = {New PointF(r.Left, y), New PointF(x, r.Top), New PointF(r.Right, y), New PointF(x, r.Bottom)}
                Case PointerStyles.Cross, PointerStyles.Star : pts = {New PointF(r.Left, y), New PointF(r.Right, y), New PointF(x, r.Top), New PointF(x, r.Bottom)}
                Case PointerStyles.DiagCross : pts = {New PointF(r.Left, r.Top), New PointF(r.Right, r.Bottom), New PointF(r.Left, r.Bottom), New PointF(r.Right, r.Top)}
                Case PointerStyles.HorizDash : pts = {New PointF(r.Left, y), New PointF(r.Right, y)}
                Case Else : pts = Nothing
            End Select
            Using b As New SolidBrush(fill), p = Pen.DrawingPen
                If Pen.Color.IsEmpty Then p.Color = fill
                Select Case Style
                    Case PointerStyles.Cross, PointerStyles.DiagCross, PointerStyles.Star, PointerStyles.HorizDash
                        For k = 0 To pts.Length - 2 Step 2 : g.DrawLine(p, pts(k), pts(k + 1)) : Next
                        If Style = PointerStyles.Star Then g.DrawLine(p, r.Left, r.Top, r.Right, r.Bottom) : g.DrawLine(p, r.Left, r.Bottom, r.Right, r.Top)
                    Case PointerStyles.Circle, PointerStyles.SmallDot
                        g.FillEllipse(b, r) : If Pen.Visible Then g.DrawEllipse(p, r)
                    ' Hexagon pointers are drawn as rectangles here, whereas TeeChart draws a
                    ' six-sided shape for that style.
                    Case PointerStyles.Rectangle, PointerStyles.Hexagon
                        g.FillRectangle(b, r) : If Pen.Visible Then g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                    Case Else
                        g.FillPolygon(b, pts) : If Pen.Visible Then g.DrawPolygon(p, pts)
                End Select
            End Using
        End Sub
    End Class

    ''' <summary>Base of all series: the points and the settings every series has.</summary>
    Public Class Series
        Inherits System.ComponentModel.Component
        Private m_Chart As Chart, m_Color As Color, m_Visible As Boolean = True, m_Labels As New StringList
        Friend ReadOnly Colors As New List(Of Color), Nulls As New List(Of Boolean)
        Public Property Title As String
        Public Property XValues As New ValueList With {.Owner = Me}
        Public Property YValues As New ValueList With {.Owner = Me, .Order = ValueListOrder.None}
        Public Property Legend As New Shape
        Public Property Marks As New SeriesMarks
        Public Property Cursor As Drawing.Cursor
        Public Property ColorEach As Boolean
        Public Property Transparency As Integer
        Public Property ValueFormat As String = "#,##0.###"
        Public Property DateTimeFormat As String
        Public Property DefaultNullValue As Double
        Public Property TreatNulls As TreatNullsStyle = TreatNullsStyle.Skip
        Public Property TreatNaNAsNull As Boolean = True
        Public Property CustomVertAxis As Axis
        Public Property VertAxis As VerticalAxis

        Public Event Click(sender As Object, e As Drawing.MouseEventArgs)
        Public Event MouseEnter As EventHandler
        Public Event MouseLeave As EventHandler
        Public Event GetSeriesMark(sender As Series, e As GetSeriesMarkEventArgs)

        Public Sub New()
        End Sub
        Public Sub New(c As Chart)
            Chart = c
        End Sub

        ''' <summary>Setting it moves the series to that chart's series list (Nothing: out of any chart).</summary>
        Public Property Chart As Chart
            Get
                Return m_Chart
            End Get
            Set(value As Chart)
                If value Is m_Chart Then Return
                If m_Chart IsNot Nothing Then m_Chart.Series.Remove(Me)
                If value IsNot Nothing Then value.Series.Add(Me)
            End Set
        End Property
        Friend Sub SetChart(c As Chart)
            m_Chart = c
        End Sub
        ''' <summary>The colour a series gets from the chart's palette; unset pen and pointer colours follow it.</summary>
        Friend Sub SetDefaultColor(c As Color)
            m_Color = c : FillEmptyColors()
        End Sub
        Friend Overridable Sub FillEmptyColors()
        End Sub
        Public Overridable Property Color As Color
            Get
                Return m_Color
            End Get
            Set(value As Color)
                m_Color = value : Invalidate()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return m_Visible
            End Get
            Set(value As Boolean)
                m_Visible = value : Invalidate()
            End Set
        End Property
        Public Property Active As Boolean
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
        Public Property Labels As StringList
            Get
                Return m_Labels
            End Get
            Set(value As StringList)
                m_Labels = If(value, New StringList)
                If m_Labels.Count > Count Then m_Labels.RemoveRange(Count, m_Labels.Count - Count)
                While m_Labels.Count < Count : m_Labels.Add("") : End While
            End Set
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return XValues.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As SeriesXYPoint
            Get
                Return New SeriesXYPoint(Me, index)
            End Get
        End Property
        Public ReadOnly Property GetHorizAxis As Axis
            Get
                Return m_Chart?.Axes.Bottom
            End Get
        End Property
        Public ReadOnly Property GetVertAxis As Axis
            Get
                If CustomVertAxis IsNot Nothing Then Return CustomVertAxis
                Return If(VertAxis = VerticalAxis.Right, m_Chart?.Axes.Right, m_Chart?.Axes.Left)
            End Get
        End Property

        ''' <summary>The value lists a point has, in the order AddPoint takes them.</summary>
        Friend Overridable Function ValueLists() As ValueList()
            Return {XValues, YValues}
        End Function
        ''' <summary>Inserts a point (after those with lower or equal X when XValues is in ascending order).</summary>
        Friend Function AddPoint(label As String, color As Color, ParamArray v As Double()) As Integer
            Dim i = Count
            If XValues.Order = ValueListOrder.Ascending Then
                While i > 0 AndAlso XValues(i - 1) > v(0) : i -= 1 : End While
            End If
            Dim lists = ValueLists()
            For k = 0 To lists.Length - 1 : lists(k).Items.Insert(i, v(k)) : Next
            m_Labels.Insert(i, If(label, "")) : Colors.Insert(i, color) : Nulls.Insert(i, False)
            Invalidate()
            Return i
        End Function
        Public Function Add(x As Double, y As Double) As Integer
            Return AddPoint("", Color.Empty, x, y)
        End Function
        Public Function Add(x As Date, y As Double) As Integer
            XValues.DateTime = True
            Return AddPoint("", Color.Empty, x.ToOADate(), y)
        End Function
        ''' <summary>Adds the pairs of two arrays of numbers or dates (dates make XValues DateTime); with append False
        ''' they replace the points already there.</summary>
        Public Sub Add(xValues As Array, yValues As Array, Optional append As Boolean = True)
            If Not append Then Clear()
            For i = 0 To Math.Min(xValues.Length, yValues.Length) - 1
                Dim x = xValues.GetValue(i), y = yValues.GetValue(i)
                If TypeOf x Is Date Then Me.XValues.DateTime = True : x = CDate(x).ToOADate()
                AddPoint("", Color.Empty, CDbl(x), CDbl(y))
            Next
        End Sub
        Public Sub Clear()
            For Each l In ValueLists() : l.Items.Clear() : Next
            m_Labels.Clear() : Colors.Clear() : Nulls.Clear()
            Invalidate()
        End Sub
        Public Function IsNull(index As Integer) As Boolean
            Return Nulls(index) OrElse (TreatNaNAsNull AndAlso Double.IsNaN(YValues(index)))
        End Function
        Public Sub SetNull(index As Integer)
            Nulls(index) = True : YValues.Items(index) = DefaultNullValue : Invalidate()
        End Sub
        Public Function MaxYValue() As Double
            Return Range(YValues, False)(1)
        End Function
        Public Sub Invalidate()
            m_Chart?.Invalidate()
        End Sub
        Public Sub Repaint()
            Invalidate()
        End Sub

        Private Function Range(l As ValueList, positiveOnly As Boolean) As Double()
            Dim r = {Double.MaxValue, Double.MinValue}
            For i = 0 To Count - 1
                Dim v = l(i)
                If IsNull(i) OrElse Double.IsNaN(v) OrElse Double.IsInfinity(v) OrElse (positiveOnly AndAlso v <= 0) Then Continue For
                r(0) = Math.Min(r(0), v) : r(1) = Math.Max(r(1), v)
            Next
            Return If(r(0) > r(1), {0.0, 0.0}, r)
        End Function
        ''' <summary>Widens r to this series' X (or Y) values.</summary>
        Friend Overridable Sub AddToRange(useX As Boolean, positiveOnly As Boolean, r As Double())
            For Each l In If(useX, ValueLists().Where(Function(v) v IsNot YValues), {YValues})
                If Count = 0 OrElse Not Enumerable.Range(0, Count).Any(Function(i) Not IsNull(i)) Then Return
                Dim q = Range(l, positiveOnly)
                If q(0) = 0 AndAlso q(1) = 0 AndAlso positiveOnly Then Continue For
                r(0) = Math.Min(r(0), q(0)) : r(1) = Math.Max(r(1), q(1))
            Next
        End Sub

        Protected Function PX(i As Integer) As Single
            Return GetHorizAxis.CalcPosValue(XValues(i))
        End Function
        Protected Function PY(i As Integer) As Single
            Return GetVertAxis.CalcPosValue(YValues(i))
        End Function
        Friend Function PointColor(i As Integer) As Color
            Return ChartPen.Alpha(If(Colors(i).IsEmpty, Color, Colors(i)), Transparency)
        End Function
        Friend Overridable ReadOnly Property LegendColor As Color
            Get
                Return Color
            End Get
        End Property
        Friend Function Drawable(i As Integer) As Boolean
            Return Not IsNull(i) AndAlso Not Double.IsNaN(XValues(i)) AndAlso Not Double.IsNaN(YValues(i)) AndAlso Not Double.IsInfinity(YValues(i))
        End Function

        ''' <summary>Index of the point within a few pixels of x, y, or -1.</summary>
        Public Overridable Function Clicked(x As Integer, y As Integer) As Integer
            If m_Chart Is Nothing Then Return -1
            Dim best = -1, bd = Double.MaxValue
            For i = 0 To Count - 1
                If Not Drawable(i) Then Continue For
                Dim d = Math.Abs(PX(i) - x) + Math.Abs(PY(i) - y)
                If d < bd Then bd = d : best = i
            Next
            Return If(bd <= HitSize() + 3, best, -1)
        End Function
        Public Function Clicked(p As Point) As Integer
            Return Clicked(p.X, p.Y)
        End Function
        Friend Overridable Function HitSize() As Integer
            Return 3
        End Function
        Friend Sub RaiseClick(e As Drawing.MouseEventArgs)
            RaiseEvent Click(Me, e)
        End Sub
        Friend Sub RaiseMouse(enter As Boolean)
            If enter Then RaiseEvent MouseEnter(Me, EventArgs.Empty) Else RaiseEvent MouseLeave(Me, EventArgs.Empty)
        End Sub
        ''' <summary>The mark text of a point, as the GetSeriesMark handlers leave it.</summary>
        Friend Function MarkText(i As Integer, style As MarksStyles) As String
            Dim xs = If(XValues.DateTime, Date.FromOADate(XValues(i)).ToString(If(String.IsNullOrEmpty(DateTimeFormat), "d", DateTimeFormat)), XValues(i).ToString(ValueFormat))
            Dim ys = YValues(i).ToString(ValueFormat), lb = Labels(i)
            Dim e As New GetSeriesMarkEventArgs With {.ValueIndex = i, .MarkText = Choose(style + 1, ys, If(lb = "", ys, lb), (lb & " " & ys).Trim(), xs, xs & " " & ys).ToString()}
            RaiseEvent GetSeriesMark(Me, e)
            Return e.MarkText
        End Function
        Friend Overridable Sub Draw(g As Graphics)
        End Sub
        ''' <summary>
        ''' Marks are drawn as bare text beside each point here; the Shape settings they inherit
        ''' (brush, pen, shadow) and TailStyle do not affect the drawing, whereas TeeChart draws
        ''' each mark in a framed, filled box joined to its point.
        ''' </summary>
        Protected Sub DrawMarks(g As Graphics)
            If Not Marks.Visible Then Return
            Using f = Marks.Font.DrawingFont(), b As New SolidBrush(Marks.Font.Color)
                For i = 0 To Count - 1
                    If Drawable(i) Then g.DrawString(MarkText(i, Marks.Style), f, b, PX(i) + 2, PY(i) - f.Height - 2)
                Next
            End Using
        End Sub

        ''' <summary>Names of the appearance settings that AssignFormat and templates carry.</summary>
        Friend Overridable Function FormatPaths() As String()
            Return {"Color", "Transparency", "ValueFormat", "VertAxis", "Marks.Visible", "Marks.Style", "Legend.Visible"}
        End Function
        Public Sub AssignFormat(source As Series)
            For Each p In source.FormatPaths().Intersect(FormatPaths())
                SetPath(Me, p, GetPath(source, p))
            Next
        End Sub
        Friend Shared Function GetPath(o As Object, path As String) As String
            For Each p In path.Split("."c) : o = o.GetType().GetProperty(p).GetValue(o, Nothing) : Next
            If TypeOf o Is Color Then Return If(CType(o, Color).IsEmpty, "", CType(o, Color).ToArgb().ToString())
            Return Convert.ToString(o, CultureInfo.InvariantCulture)
        End Function
        Friend Shared Sub SetPath(o As Object, path As String, text As String)
            Dim ps = path.Split("."c)
            For k = 0 To ps.Length - 2 : o = o.GetType().GetProperty(ps(k)).GetValue(o, Nothing) : Next
            Dim pi = o.GetType().GetProperty(ps.Last()), t = pi.PropertyType
            pi.SetValue(o, If(t Is GetType(Color), If(text = "", Color.Empty, Color.FromArgb(CInt(text))), If(t.IsEnum, [Enum].Parse(t, text), Convert.ChangeType(text, t, CultureInfo.InvariantCulture))), Nothing)
        End Sub

        Public Shared Function NewFromType(t As Type) As Series
            Return CType(Activator.CreateInstance(t), Series)
        End Function
        ''' <summary>Replaces s, in its chart's place, by a series of type t with the same points and format.</summary>
        Public Shared Sub ChangeType(ByRef s As Series, t As Type)
            Dim n = NewFromType(t), c = s.Chart
            n.Title = s.Title : n.Visible = s.Visible : n.VertAxis = s.VertAxis : n.CustomVertAxis = s.CustomVertAxis
            n.AssignFormat(s)
            n.XValues.DateTime = s.XValues.DateTime
            For i = 0 To s.Count - 1 : n.AddPoint(s.Labels(i), s.Colors(i), s.XValues(i), s.YValues(i), s.YValues(i)) : Next
            If c IsNot Nothing Then c.Series.Insert(c.Series.IndexOf(s), n)
            s.Dispose()
            s = n
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Chart = Nothing
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A line through the points, optionally as stairs, broken at null points.</summary>
    Public Class FastLine
        Inherits Series
        Public Property LinePen As New ChartPen With {.Color = Color.Empty}
        Public Property Stairs As Boolean
        Public Sub New()
        End Sub
        Public Sub New(c As Chart)
            Chart = c
        End Sub
        Public Overrides Property Color As Color
            Get
                Return MyBase.Color
            End Get
            Set(value As Color)
                MyBase.Color = value : LinePen.Color = value
            End Set
        End Property
        Friend Overrides ReadOnly Property LegendColor As Color
            Get
                Return If(LinePen.Color.IsEmpty, Color, LinePen.Color)
            End Get
        End Property
        Friend Overrides Sub FillEmptyColors()
            If LinePen.Color.IsEmpty Then LinePen.Color = Color
        End Sub
        Friend Overrides Function FormatPaths() As String()
            Return MyBase.FormatPaths().Concat({"LinePen.Color", "LinePen.Width", "LinePen.Style", "LinePen.Visible", "Stairs"}).ToArray()
        End Function
        Friend Overrides Function HitSize() As Integer
            Return LinePen.Width + 2
        End Function
        Friend Shared Sub DrawLines(s As Series, g As Graphics, pen As ChartPen, stairs As Boolean)
            If Not pen.Visible Then Return
            Using p = pen.DrawingPen
                If pen.Color.IsEmpty Then p.Color = ChartPen.Alpha(s.Color, pen.Transparency)
                Dim pts As New List(Of PointF)
                For i = 0 To s.Count
                    If i < s.Count AndAlso s.Drawable(i) Then
                        Dim q As New PointF(s.GetHorizAxis.CalcPosValue(s.XValues(i)), s.GetVertAxis.CalcPosValue(s.YValues(i)))
                        If stairs AndAlso pts.Count > 0 Then pts.Add(New PointF(q.X, pts.Last().Y))
                        pts.Add(q)
                    ElseIf i = s.Count OrElse s.TreatNulls <> TreatNullsStyle.Ignore Then
                        If pts.Count > 1 Then g.DrawLines(p, pts.ToArray())
                        pts.Clear()
                    End If
                Next
            End Using
        End Sub
        Friend Overrides Sub Draw(g As Graphics)
            DrawLines(Me, g, LinePen, Stairs)
            DrawMarks(g)
        End Sub
        ''' <summary>Also hits the segments; gives the nearer end of the segment hit.</summary>
        Public Overrides Function Clicked(x As Integer, y As Integer) As Integer
            Dim hit = MyBase.Clicked(x, y)
            If hit >= 0 OrElse Chart Is Nothing Then Return hit
            For i = 1 To Count - 1
                If Not Drawable(i) OrElse Not Drawable(i - 1) Then Continue For
                Dim ax = PX(i - 1), ay = PY(i - 1), bx = PX(i), by = PY(i), dx = bx - ax, dy = by - ay, l2 = dx * dx + dy * dy
                Dim t = If(l2 = 0, 0, Math.Max(0, Math.Min(1, ((x - ax) * dx + (y - ay) * dy) / l2)))
                If Math.Sqrt((ax + t * dx - x) ^ 2 + (ay + t * dy - y) ^ 2) <= HitSize() Then Return If(t < 0.5, i - 1, i)
            Next
            Return -1
        End Function
    End Class

    ''' <summary>Series drawn with a pointer at each point.</summary>
    Public Class CustomPoint
        Inherits Series
        Public Property Pointer As New SeriesPointer
        Public Property LinePen As New ChartPen With {.Color = Color.Empty}
        Public Sub New()
        End Sub
        Public Sub New(c As Chart)
            Chart = c
        End Sub
        Public Overrides Property Color As Color
            Get
                Return MyBase.Color
            End Get
            Set(value As Color)
                MyBase.Color = value : Pointer.Brush.Color = value
            End Set
        End Property
        Friend Overrides ReadOnly Property LegendColor As Color
            Get
                Return If(Pointer.Brush.Color.IsEmpty, Color, Pointer.Brush.Color)
            End Get
        End Property
        Friend Overrides Sub FillEmptyColors()
            If Pointer.Brush.Color.IsEmpty Then Pointer.Brush.Color = Color
            If LinePen.Color.IsEmpty Then LinePen.Color = Color
        End Sub
        Friend Overrides Function FormatPaths() As String()
            Return MyBase.FormatPaths().Concat({"Pointer.Style", "Pointer.HorizSize", "Pointer.VertSize", "Pointer.Visible", "Pointer.Brush.Color", "Pointer.Pen.Color", "Pointer.Pen.Width", "Pointer.Pen.Visible", "LinePen.Color", "LinePen.Width", "LinePen.Style", "LinePen.Visible"}).ToArray()
        End Function
        Friend Overrides Function HitSize() As Integer
            Return Math.Max(Pointer.HorizSize, Pointer.VertSize)
        End Function
        Friend Overrides Sub Draw(g As Graphics)
            For i = 0 To Count - 1
                If Drawable(i) Then Pointer.Draw(g, PX(i), PY(i), If(Colors(i).IsEmpty, ChartPen.Alpha(LegendColor, Transparency), Colors(i)))
            Next
            DrawMarks(g)
        End Sub
    End Class

    Public Class Points
        Inherits CustomPoint
        Public Sub New()
        End Sub
        Public Sub New(c As Chart)
            MyBase.New(c)
        End Sub
    End Class

    ''' <summary>A line with optional pointers.</summary>
    Public Class Line
        Inherits CustomPoint
        ''' <summary>
        ''' Stored only: Draw always joins the points with straight segments, whereas TeeChart draws
        ''' a smoothed curve through them when Smoothed is True.
        ''' </summary>
        Public Property Smoothed As Boolean
        Public Sub New()
            Pointer.Visible = False
        End Sub
        Public Sub New(c As Chart)
            Me.New() : Chart = c
        End Sub
        Public Overrides Property Color As Color
            Get
                Return MyBase.Color
            End Get
            Set(value As Color)
                MyBase.Color = value : LinePen.Color = value
            End Set
        End Property
        Friend Overrides Sub Draw(g As Graphics)
            FastLine.DrawLines(Me, g, LinePen, False)
            MyBase.Draw(g)
        End Sub
    End Class

    ''' <summary>Bars from each bin's value down to zero, as wide as the spacing of the X values.</summary>
    Public Class Histogram
        Inherits Series
        Public Sub New()
        End Sub
        Public Sub New(c As Chart)
            MyBase.New(c)
        End Sub
        Friend Overrides Sub AddToRange(useX As Boolean, positiveOnly As Boolean, r As Double())
            MyBase.AddToRange(useX, positiveOnly, r)
            If Not useX AndAlso Count > 0 AndAlso Not positiveOnly Then r(0) = Math.Min(r(0), 0) : r(1) = Math.Max(r(1), 0)
        End Sub
        Private Function Bar(i As Integer) As RectangleF
            Dim w = If(Count > 1, Enumerable.Range(1, Count - 1).Min(Function(k) Math.Abs(XValues(k) - XValues(k - 1))), 1.0)
            Dim ha = GetHorizAxis, va = GetVertAxis
            Dim x1 = ha.CalcPosValue(XValues(i) - w / 2), x2 = ha.CalcPosValue(XValues(i) + w / 2), y1 = va.CalcPosValue(YValues(i)), y0 = va.CalcPosValue(If(va.Logarithmic, va.CurMin, 0))
            Return RectangleF.FromLTRB(Math.Min(x1, x2), Math.Min(y0, y1), Math.Max(x1, x2), Math.Max(y0, y1))
        End Function
        Friend Overrides Sub Draw(g As Graphics)
            For i = 0 To Count - 1
                If Not Drawable(i) Then Continue For
                Dim r = Bar(i)
                Using b As New SolidBrush(PointColor(i)) : g.FillRectangle(b, r) : End Using
                g.DrawRectangle(Pens.Black, r.X, r.Y, r.Width, r.Height)
            Next
            DrawMarks(g)
        End Sub
        Public Overrides Function Clicked(x As Integer, y As Integer) As Integer
            If Chart Is Nothing Then Return -1
            For i = 0 To Count - 1
                If Drawable(i) AndAlso Bar(i).Contains(x, y) Then Return i
            Next
            Return -1
        End Function
    End Class

    ''' <summary>Horizontal bars from StartValues to EndValues at height YValues; Pointer.VertSize is half a bar's height.</summary>
    Public Class Gantt
        Inherits Series
        Public Property Pointer As New SeriesPointer With {.VertSize = 8}
        Public Property Brush As New ChartBrush
        ''' <summary>
        ''' Draw never uses ConnectingPen or MultipleNextTasks, so no lines join tasks here, whereas
        ''' TeeChart's Gantt draws lines from a task to its next tasks with ConnectingPen.
        ''' </summary>
        Public Property ConnectingPen As New ChartPen
        Public Property EndValues As New ValueList With {.Owner = Me, .Order = ValueListOrder.None}
        Public Property LabelMember As String
        Public Property MultipleNextTasks As List(Of List(Of Integer))
        Public Sub New()
            XValues.Order = ValueListOrder.None
        End Sub
        Public Property StartValues As ValueList
            Get
                Return XValues
            End Get
            Set(value As ValueList)
                XValues = value
            End Set
        End Property
        Friend Overrides Function ValueLists() As ValueList()
            Return {XValues, YValues, EndValues}
        End Function
        Public Overloads Function Add(start As Double, [end] As Double, y As Double) As Integer
            Return AddPoint("", Color.Empty, start, y, [end])
        End Function
        Public Overloads Function Add(start As Date, [end] As Date, y As Double, text As String, color As Color) As Integer
            XValues.DateTime = True : EndValues.DateTime = True
            Return AddPoint(text, color, start.ToOADate(), y, [end].ToOADate())
        End Function
        Private Function Bar(i As Integer) As RectangleF
            Dim x1 = PX(i), x2 = GetHorizAxis.CalcPosValue(EndValues(i)), y = PY(i)
            Return RectangleF.FromLTRB(Math.Min(x1, x2), y - Pointer.VertSize, Math.Max(x1, x2), y + Pointer.VertSize)
        End Function
        Friend Overrides Sub Draw(g As Graphics)
            Using f = Marks.Font.DrawingFont(), tb As New SolidBrush(Marks.Font.Color)
                For i = 0 To Count - 1
                    If Not Drawable(i) Then Continue For
                    Dim r = Bar(i)
                    Using b As New SolidBrush(PointColor(i)) : g.FillRectangle(b, r) : End Using
                    g.DrawRectangle(Pens.Black, r.X, r.Y, r.Width, r.Height)
                    If Marks.Visible AndAlso Labels(i) <> "" Then g.DrawString(MarkText(i, MarksStyles.Label), f, tb, r.X + 2, r.Y + (r.Height - f.Height) / 2)
                Next
            End Using
        End Sub
        Public Overrides Function Clicked(x As Integer, y As Integer) As Integer
            If Chart Is Nothing Then Return -1
            For i = Count - 1 To 0 Step -1
                If Drawable(i) AndAlso Bar(i).Contains(x, y) Then Return i
            Next
            Return -1
        End Function
        Friend Function BarOf(i As Integer) As RectangleF
            Return Bar(i)
        End Function
    End Class
End Namespace
