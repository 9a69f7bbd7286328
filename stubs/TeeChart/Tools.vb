' Stand-in for Steema TeeChart for .NET (not available here): Steema.TeeChart.Tools - the tools the charts use,
' acting on the mouse events the TChart passes them (point dragging, Gantt bar moving, nearest point, mark tips).
Imports System.Drawing
Imports System.Windows.Forms
Imports Steema.TeeChart.Drawing
Imports Steema.TeeChart.Styles

Namespace Steema.TeeChart.Tools
    Public Enum DragPointStyles : Both : X : Y : End Enum
    Public Enum NearestPointStyles : None : Circle : Rectangle : Diamond : End Enum
    Public Enum ScrollBarDrawStyle : Always : WhenNeeded : End Enum

    Public Class Tool
        Inherits System.ComponentModel.Component
        Public Property Active As Boolean = True
        Public Property Chart As Chart
        Public Property Series As Series
        Public Sub New()
        End Sub
        Public Sub New(c As Chart)
            c?.Tools.Add(Me)
        End Sub
        ''' <summary>True when the tool takes this press (no zoom, pan or legend click then).</summary>
        Friend Overridable Function MouseDown(e As System.Windows.Forms.MouseEventArgs) As Boolean
            Return False
        End Function
        Friend Overridable Sub MouseMove(e As System.Windows.Forms.MouseEventArgs)
        End Sub
        Friend Overridable Sub MouseUp(e As System.Windows.Forms.MouseEventArgs)
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Chart?.Tools.Remove(Me)
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Delegate Sub DragPointEventHandler(sender As DragPoint, index As Integer)

    ''' <summary>Drags a point of Series with the left button, in X, Y or both, raising Drag after each move.</summary>
    Public Class DragPoint
        Inherits Tool
        Private m_Index As Integer = -1
        Public Property Style As DragPointStyles
        Public Property Cursor As Drawing.Cursors = Drawing.Cursors.Hand
        Public Event Drag As DragPointEventHandler
        Public Sub New()
        End Sub
        Public Sub New(c As Chart)
            MyBase.New(c)
        End Sub
        Friend Overrides Function MouseDown(e As System.Windows.Forms.MouseEventArgs) As Boolean
            m_Index = -1
            If e.Button <> MouseButtons.Left OrElse Series Is Nothing OrElse Not Series.Visible Then Return False
            m_Index = Series.Clicked(e.X, e.Y)
            Return m_Index >= 0
        End Function
        Friend Overrides Sub MouseMove(e As System.Windows.Forms.MouseEventArgs)
            If m_Index < 0 OrElse m_Index >= Series.Count Then Return
            If Style <> DragPointStyles.Y Then Series.XValues(m_Index) = Series.GetHorizAxis.CalcPosPoint(e.X)
            If Style <> DragPointStyles.X Then Series.YValues(m_Index) = Series.GetVertAxis.CalcPosPoint(e.Y)
            RaiseEvent Drag(Me, m_Index)
        End Sub
        Friend Overrides Sub MouseUp(e As System.Windows.Forms.MouseEventArgs)
            m_Index = -1
        End Sub
    End Class

    ''' <summary>Keeps Point: the index of the point of Series nearest the mouse (-1 when none).</summary>
    Public Class NearestPoint
        Inherits Tool
        Public Property Brush As New ChartBrush
        Public Property Pen As New ChartPen
        Public Property DrawLine As Boolean = True
        Public Property SeriesIndex As Integer
        Public Property Style As NearestPointStyles
        Public Property Point As Integer = -1
        ''' <summary>
        ''' In this stub the tool only tracks Point, and Brush, Pen, Style and DrawLine are never
        ''' read, so nothing is drawn; TeeChart's NearestPoint draws a shape around the nearest
        ''' point and, with DrawLine, a line to the mouse.
        ''' </summary>
        Friend Overrides Sub MouseMove(e As System.Windows.Forms.MouseEventArgs)
            Point = -1
            If Series Is Nothing OrElse Series.Chart Is Nothing OrElse Not Series.Visible Then Return
            Point = Series.Clicked(e.X, e.Y)
            If Point >= 0 Then Return
            Dim bd = Double.MaxValue, ha = Series.GetHorizAxis, va = Series.GetVertAxis
            For i = 0 To Series.Count - 1
                If Not Series.Drawable(i) Then Continue For
                Dim d = Math.Abs(ha.CalcPosValue(Series.XValues(i)) - e.X) + Math.Abs(va.CalcPosValue(Series.YValues(i)) - e.Y)
                If d < bd Then bd = d : Point = i
            Next
        End Sub
    End Class

    ''' <summary>Moves a bar of its Gantt series with the left button, or drags its end when AllowResize.</summary>
    Public Class GanttTool
        Inherits Tool
        Private m_Index As Integer = -1, m_Resize As Boolean, m_X As Double, m_Start, m_End As Double
        Public Property AllowResize As Boolean = True
        Public Property CursorDrag As Drawing.Cursor
        Public Property CursorResize As Drawing.Cursor
        Public Property Gantt As Gantt
        Public Property SeriesIndex As Integer
        Friend Overrides Function MouseDown(e As System.Windows.Forms.MouseEventArgs) As Boolean
            m_Index = -1
            Dim gs = If(Gantt, TryCast(Series, Gantt))
            If e.Button <> MouseButtons.Left OrElse gs Is Nothing OrElse Not gs.Visible Then Return False
            m_Index = gs.Clicked(e.X, e.Y)
            If m_Index < 0 Then Return False
            Gantt = gs : m_Resize = AllowResize AndAlso gs.BarOf(m_Index).Right - e.X <= 4
            m_X = gs.GetHorizAxis.CalcPosPoint(e.X) : m_Start = gs.StartValues(m_Index) : m_End = gs.EndValues(m_Index)
            Return True
        End Function
        Friend Overrides Sub MouseMove(e As System.Windows.Forms.MouseEventArgs)
            If m_Index < 0 OrElse m_Index >= Gantt.Count Then Return
            Dim d = Gantt.GetHorizAxis.CalcPosPoint(e.X) - m_X
            If Not m_Resize Then Gantt.StartValues(m_Index) = m_Start + d
            Gantt.EndValues(m_Index) = Math.Max(Gantt.StartValues(m_Index), m_End + d)
        End Sub
        Friend Overrides Sub MouseUp(e As System.Windows.Forms.MouseEventArgs)
            m_Index = -1
        End Sub
    End Class

    ''' <summary>Shows the mark text of the point under the mouse in a tooltip.</summary>
    Public Class MarksTip
        Inherits Tool
        Private m_S As Series, m_I As Integer = -1
        Public Property Style As MarksStyles
        ''' <summary>
        ''' MouseDelay is never read in this stub, so the tip appears on the first move over a new
        ''' point, unlike TeeChart, which waits that many milliseconds first.
        ''' </summary>
        Public Property MouseDelay As Integer = 500
        Public Property HideDelay As Integer = 4000
        Public Sub New()
        End Sub
        Public Sub New(c As Chart)
            MyBase.New(c)
        End Sub
        Friend Overrides Sub MouseMove(e As System.Windows.Forms.MouseEventArgs)
            Dim ctl = TryCast(Chart?.Parent, TChart)
            If ctl Is Nothing Then Return
            Dim i As Integer, s = If(Series IsNot Nothing, If(Series.Visible AndAlso Series.Clicked(e.X, e.Y) >= 0, Series, Nothing), Chart.SeriesAt(e.X, e.Y, i))
            If s IsNot Nothing AndAlso Series IsNot Nothing Then i = s.Clicked(e.X, e.Y)
            If s Is m_S AndAlso i = m_I Then Return
            m_S = s : m_I = i
            If s Is Nothing Then ctl.Tip.Hide(ctl) Else ctl.Tip.Show(s.MarkText(i, Style), ctl, e.X + 12, e.Y + 12, HideDelay)
        End Sub
    End Class

    ''' <summary>Settings of the legend's scroll bar (the legend here lists every series).</summary>
    Public Class LegendScrollBar
        Inherits Tool
        Public Property DrawStyle As ScrollBarDrawStyle
        ''' <summary>
        ''' In this stub these brushes, pens and bevel are only stored and nothing is painted,
        ''' unlike TeeChart, which draws a scroll bar on the legend with them.
        ''' </summary>
        Public Property Brush As New ChartBrush
        Public Property Pen As New ChartPen
        Public Property Bevel As New Bevel
        Public Property ArrowBrush As New ChartBrush
        Public Property ThumbBrush As New ChartBrush
        Public Sub New(c As Chart)
            MyBase.New(c)
        End Sub
    End Class
End Namespace
