' Draws small previews of chart series onto a GDI+ Graphics. DrawSeriesLine takes the line pen of
' a FastLine or Line series and strokes a horizontal line through the middle of the bounds.
' DrawSeriesPointer reads the pointer of a Points or Line series, sizes a marker box centred in
' the bounds, and hands it to the shape routine for the pointer's style. Both work on clones of
' the chart's pen and brush, which their Using blocks dispose. The shape routines fill first and
' then outline, while the cross, diagonal cross and star routines take only a pen.
Imports Steema.TeeChart.Drawing

Module GDIHelper


    Public Sub DrawSeriesLine(ByVal s As Steema.TeeChart.Styles.Series, ByVal g As Graphics, ByVal drawingBounds As Rectangle, ByVal GetGrayImage As Boolean)
        Dim st As Type
        st = s.GetType

        Dim PreviewPen As IChartPen = Nothing

        ' The exact runtime type is compared with Is, so a subclass of FastLine or Line matches
        ' neither branch, PreviewPen stays Nothing and nothing is drawn.
        If st Is GetType(Steema.TeeChart.Styles.FastLine) Then
            PreviewPen = CType(s, Steema.TeeChart.Styles.FastLine).LinePen
        ElseIf st Is GetType(Steema.TeeChart.Styles.Line) Then
            PreviewPen = CType(s, Steema.TeeChart.Styles.Line).LinePen
            ' For a Line series the pen colour is set from the series colour before cloning; a
            ' FastLine keeps its pen's own colour.
            PreviewPen.Color = s.Color
        End If

        If PreviewPen IsNot Nothing AndAlso PreviewPen.Visible Then
            ' The underlying GDI+ pen is cloned so that the Using block disposes only the copy and
            ' never the chart's pen.
            Using p As Pen = CType(CType(PreviewPen, Steema.TeeChart.Drawing.ChartPen).DrawingPen.Clone, Pen)
                If GetGrayImage Then p.Color.SetSaturation(0)
                DrawHorizontalLine(g, p, drawingBounds)
            End Using
            PreviewPen = Nothing
        End If

    End Sub


    Public Sub DrawSeriesPointer(ByVal s As Steema.TeeChart.Styles.Series, ByVal g As Graphics, ByVal drawingBounds As Rectangle, ByVal getGrayImage As Boolean)


        Dim st As Type
        st = s.GetType

        Dim pt As Steema.TeeChart.Styles.SeriesPointer = Nothing


        ' Only Points is tested; every other series is cast to Line, so a series that is neither
        ' makes this CType throw.
        If st Is GetType(Steema.TeeChart.Styles.Points) Then
            pt = CType(s, Steema.TeeChart.Styles.Points).Pointer
        Else
            pt = CType(s, Steema.TeeChart.Styles.Line).Pointer
        End If

        If pt IsNot Nothing AndAlso pt.Visible Then

            ' Pen and brush are both cloned and released by the nested Using blocks, so the shapes
            ' below draw with copies of the chart's objects.
            Using PtP As Pen = CType(CType(pt.Pen, Steema.TeeChart.Drawing.ChartPen).DrawingPen.Clone, Pen)

                Using PtB As Brush = CType(CType(pt.Brush, Steema.TeeChart.Drawing.ChartBrush).DrawingBrush.Clone, Brush)

                    Dim MyPointerBounds As Rectangle
                    If getGrayImage Then
                        PtP.Color.SetSaturation(0)

                        ' Only a solid brush is cast to SolidBrush; other brush kinds go through
                        ' unchanged.
                        If pt.Brush.Solid Then
                            CType(PtB, SolidBrush).Color.SetSaturation(0)
                        End If
                    End If

                    MyPointerBounds = New Rectangle

                    ' The pointer sizes are doubled and capped by the bounds: with HorizSize 4,
                    ' VertSize 3 and bounds 20x10 the box is Width min(8,20)=8 and Height
                    ' min(6,10)=6.
                    MyPointerBounds.Height = Math.Min(pt.VertSize * 2, drawingBounds.Height)  'vertsize is the ray
                    MyPointerBounds.Width = Math.Min(pt.HorizSize * 2, drawingBounds.Width)
                    ' Centring uses only the bounds' width and height, as if they started at
                    ' (0,0): for the example above X=(20-8)\2=6 and Y=(10-6)\2=2.
                    MyPointerBounds.X = (drawingBounds.Width - MyPointerBounds.Width) \ 2
                    MyPointerBounds.Y = (drawingBounds.Height - MyPointerBounds.Height) \ 2

                    ' Each style is mapped to one shape routine drawn inside MyPointerBounds.
                    Select Case pt.Style

                        Case Steema.TeeChart.Styles.PointerStyles.Cross
                            DrawCross(g, PtP, MyPointerBounds)


                        Case Steema.TeeChart.Styles.PointerStyles.DiagCross
                            DrawDiagonalCross(g, PtP, MyPointerBounds)

                        Case Steema.TeeChart.Styles.PointerStyles.Diamond
                            DrawDiamond(g, PtP, PtB, MyPointerBounds)
                        Case Steema.TeeChart.Styles.PointerStyles.DownTriangle

                            DrawDownTriangle(g, PtP, PtB, MyPointerBounds)
                        Case Steema.TeeChart.Styles.PointerStyles.Hexagon
                            DrawHexagon(g, PtP, PtB, MyPointerBounds)

                        Case Steema.TeeChart.Styles.PointerStyles.LeftTriangle
                            DrawLeftTriangle(g, PtP, PtB, MyPointerBounds)

                        Case Steema.TeeChart.Styles.PointerStyles.Rectangle
                            DrawRectangle(g, PtP, PtB, MyPointerBounds)

                        Case Steema.TeeChart.Styles.PointerStyles.RightTriangle
                            DrawRightTriangle(g, PtP, PtB, MyPointerBounds)

                        Case Steema.TeeChart.Styles.PointerStyles.SmallDot

                            ' SmallDot ignores the pointer size and uses a fixed 2x2 box; for
                            ' bounds 20x10 that is (9,4,2,2).
                            MyPointerBounds = New Rectangle((drawingBounds.Width - 2) \ 2, (drawingBounds.Height - 2) \ 2, 2, 2) ' Points.maxpixels is the max ray. force to that
                            DrawEllipse(g, PtP, PtB, MyPointerBounds)

                        Case Steema.TeeChart.Styles.PointerStyles.Star
                            DrawStar(g, PtP, MyPointerBounds)

                        Case Steema.TeeChart.Styles.PointerStyles.Triangle
                            DrawTriangle(g, PtP, PtB, MyPointerBounds)

                        ' These styles leave the case empty, so no marker is drawn.
                        Case Steema.TeeChart.Styles.PointerStyles.[Nothing], CType(15, Steema.TeeChart.Styles.PointerStyles)

                        ' Any style not listed above falls back to an ellipse that fills the
                        ' marker box.
                        Case Else ' including style circle
                            DrawEllipse(g, PtP, PtB, MyPointerBounds)

                    End Select


                End Using
            End Using
            pt = Nothing


        End If

    End Sub


    Public Sub DrawHorizontalLine(ByVal g As Graphics, ByVal p As Pen, ByVal drawingBounds As Rectangle)
        ' The line spans the full width from Left to Right at the vertical middle of the bounds.
        Dim CenterDist As Integer = drawingBounds.MidY
        g.DrawLine(p, drawingBounds.Left, CenterDist, drawingBounds.Right, CenterDist)
    End Sub

    Public Sub DrawFilledRectangle(ByVal g As Graphics, ByVal c As Color, ByVal drawingBounds As Rectangle)
        Using b As SolidBrush = New SolidBrush(c)
            g.FillRectangle(b, drawingBounds)
        End Using
    End Sub

    ''' <summary>
    ''' One horizontal and one vertical stroke meet at the centre of the box; no fill is drawn.
    ''' </summary>
    Public Sub DrawCross(ByVal g As Graphics, ByVal p As Pen, ByVal drawingBounds As Rectangle)
        g.DrawLine(p, drawingBounds.Left, drawingBounds.MidY, drawingBounds.Right, drawingBounds.MidY)
        g.DrawLine(p, drawingBounds.MidX, drawingBounds.Top, drawingBounds.MidX, drawingBounds.Bottom)
    End Sub

    ''' <summary>
    ''' The two strokes join opposite corners, giving an X with no fill.
    ''' </summary>
    Public Sub DrawDiagonalCross(ByVal g As Graphics, ByVal p As Pen, ByVal drawingBounds As Rectangle)
        g.DrawLine(p, drawingBounds.Left, drawingBounds.Bottom, drawingBounds.Right, drawingBounds.Top)
        g.DrawLine(p, drawingBounds.Left, drawingBounds.Top, drawingBounds.Right, drawingBounds.Bottom)
    End Sub

    ''' <summary>
    ''' Vertices run left, bottom, right, top at the midpoints of the sides; the fill comes before
    ''' the outline so the edge stays visible on top of it.
    ''' </summary>
    Public Sub DrawDiamond(ByVal g As Graphics, ByVal p As Pen, ByVal b As Brush, ByVal drawingBounds As Rectangle)
        Dim vertex() As Point = New Point(3) {}

        vertex(0) = New Point(drawingBounds.Left, drawingBounds.MidY)
        vertex(1) = New Point(drawingBounds.MidX, drawingBounds.Bottom)
        vertex(2) = New Point(drawingBounds.Right, drawingBounds.MidY)
        vertex(3) = New Point(drawingBounds.MidX, drawingBounds.Top)

        g.FillPolygon(b, vertex)
        g.DrawPolygon(p, vertex)

    End Sub


    ''' <summary>
    ''' The base lies along Bottom and the apex sits at the top centre, so the triangle points up.
    ''' </summary>
    Public Sub DrawTriangle(ByVal g As Graphics, ByVal p As Pen, ByVal b As Brush, ByVal drawingBounds As Rectangle)
        Dim vertex() As Point = New Point(2) {}

        vertex(0) = New Point(drawingBounds.Left, drawingBounds.Bottom)
        vertex(1) = New Point(drawingBounds.Right, drawingBounds.Bottom)
        vertex(2) = New Point(drawingBounds.MidX, drawingBounds.Top)

        g.FillPolygon(b, vertex)
        g.DrawPolygon(p, vertex)

    End Sub

    ''' <summary>
    ''' The base lies along Top and the apex sits at the bottom centre, so the triangle points down.
    ''' </summary>
    Public Sub DrawDownTriangle(ByVal g As Graphics, ByVal p As Pen, ByVal b As Brush, ByVal drawingBounds As Rectangle)
        Dim vertex() As Point = New Point(2) {}

        vertex(0) = New Point(drawingBounds.Left, drawingBounds.Top)
        vertex(1) = New Point(drawingBounds.Right, drawingBounds.Top)
        vertex(2) = New Point(drawingBounds.MidX, drawingBounds.Bottom)

        g.FillPolygon(b, vertex)
        g.DrawPolygon(p, vertex)

    End Sub

    ''' <summary>
    ''' The apex sits at the middle of the left edge and the base lies along Right, so the triangle
    ''' points left.
    ''' </summary>
    Public Sub DrawLeftTriangle(ByVal g As Graphics, ByVal p As Pen, ByVal b As Brush, ByVal drawingBounds As Rectangle)
        Dim vertex() As Point = New Point(2) {}

        vertex(0) = New Point(drawingBounds.Left, drawingBounds.MidY)
        vertex(1) = New Point(drawingBounds.Right, drawingBounds.Bottom)
        vertex(2) = New Point(drawingBounds.Right, drawingBounds.Top)

        g.FillPolygon(b, vertex)
        g.DrawPolygon(p, vertex)

    End Sub

    ''' <summary>
    ''' The base lies along Left and the apex sits at the middle of the right edge, so the triangle
    ''' points right.
    ''' </summary>
    Public Sub DrawRightTriangle(ByVal g As Graphics, ByVal p As Pen, ByVal b As Brush, ByVal drawingBounds As Rectangle)
        Dim vertex() As Point = New Point(2) {}

        vertex(0) = New Point(drawingBounds.Left, drawingBounds.Top)
        vertex(1) = New Point(drawingBounds.Left, drawingBounds.Bottom)
        vertex(2) = New Point(drawingBounds.Right, drawingBounds.MidY)

        g.FillPolygon(b, vertex)
        g.DrawPolygon(p, vertex)

    End Sub

    Public Sub DrawHexagon(ByVal g As Graphics, ByVal p As Pen, ByVal b As Brush, ByVal drawingBounds As Rectangle)
        Dim vertex() As Point = New Point(5) {}

        ' rr depends only on Width. With Width 20, 0.5*20*0.577350269 gives 5.77 and the implicit
        ' conversion to Integer rounds it to 6. The vertical side edges then run from Top+6 to
        ' Bottom-6, with pointed vertices at the top and bottom centre.
        Dim rr As Integer = 0.5 * drawingBounds.Width * 0.577350269

        vertex(0) = New Point(drawingBounds.Left, drawingBounds.Top + rr)
        vertex(1) = New Point(drawingBounds.Left, drawingBounds.Bottom - rr)
        vertex(2) = New Point(drawingBounds.MidX, drawingBounds.Bottom)
        vertex(3) = New Point(drawingBounds.Right, drawingBounds.Bottom - rr)
        vertex(4) = New Point(drawingBounds.Right, drawingBounds.Top + rr)
        vertex(5) = New Point(drawingBounds.MidX, drawingBounds.Top)

        g.FillPolygon(b, vertex)
        g.DrawPolygon(p, vertex)

    End Sub

    ''' <summary>
    ''' The box is drawn as a four-point polygon from corner to corner, with the same
    ''' fill-then-outline order as the other filled shapes.
    ''' </summary>
    Public Sub DrawRectangle(ByVal g As Graphics, ByVal p As Pen, ByVal b As Brush, ByVal drawingBounds As Rectangle)
        Dim vertex() As Point = New Point(3) {}


        vertex(0) = New Point(drawingBounds.Left, drawingBounds.Bottom)
        vertex(1) = New Point(drawingBounds.Right, drawingBounds.Bottom)
        vertex(2) = New Point(drawingBounds.Right, drawingBounds.Top)
        vertex(3) = New Point(drawingBounds.Left, drawingBounds.Top)

        g.FillPolygon(b, vertex)
        g.DrawPolygon(p, vertex)

    End Sub

    ''' <summary>
    ''' The ellipse fills the whole box and is then outlined with the pen.
    ''' </summary>
    Public Sub DrawEllipse(ByVal g As Graphics, ByVal p As Pen, ByVal b As Brush, ByVal drawingBounds As Rectangle)

        g.FillEllipse(b, drawingBounds)
        g.DrawEllipse(p, drawingBounds)

    End Sub

    ''' <summary>
    ''' The shape is the cross plus the diagonal cross: four strokes through the centre of the box,
    ''' pen only.
    ''' </summary>
    Public Sub DrawStar(ByVal g As Graphics, ByVal p As Pen, ByVal drawingBounds As Rectangle)


        g.DrawLine(p, drawingBounds.Left, drawingBounds.MidY, drawingBounds.Right, drawingBounds.MidY)
        g.DrawLine(p, drawingBounds.MidX, drawingBounds.Top, drawingBounds.MidX, drawingBounds.Bottom)
        g.DrawLine(p, drawingBounds.Left, drawingBounds.Bottom, drawingBounds.Right, drawingBounds.Top)
        g.DrawLine(p, drawingBounds.Left, drawingBounds.Top, drawingBounds.Right, drawingBounds.Bottom)

    End Sub

End Module
