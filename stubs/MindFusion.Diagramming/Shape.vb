' Stand-in for MindFusion.Diagramming shapes (not available here): shape outlines built from line, arc and Bezier templates
' on a 0-100 grid stretched over a node's bounds, the shape library looked up by id, and the arrowhead shapes of links.
Imports MindFusion.Drawing

Namespace MindFusion.Diagramming

    Public MustInherit Class ElementTemplate
        Protected ReadOnly C As Single()
        Protected Sub New(ParamArray coords As Single())
            C = coords
        End Sub
        Protected Shared Function P(r As RectangleF, x As Single, y As Single) As PointF
            Return New PointF(r.X + x * r.Width / 100, r.Y + y * r.Height / 100)
        End Function
        Friend MustOverride Sub AddTo(path As GraphicsPath, r As RectangleF)
    End Class

    Public Class LineTemplate
        Inherits ElementTemplate
        Public Sub New(x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            MyBase.New(x1, y1, x2, y2)
        End Sub
        Friend Overrides Sub AddTo(path As GraphicsPath, r As RectangleF)
            path.AddLine(P(r, C(0), C(1)), P(r, C(2), C(3)))
        End Sub
    End Class

    Public Class ArcTemplate
        Inherits ElementTemplate
        Public Sub New(x As Single, y As Single, w As Single, h As Single, startAngle As Single, sweepAngle As Single)
            MyBase.New(x, y, w, h, startAngle, sweepAngle)
        End Sub
        Friend Overrides Sub AddTo(path As GraphicsPath, r As RectangleF)
            Dim a = P(r, C(0), C(1)), b = P(r, C(0) + C(2), C(1) + C(3))
            If b.X - a.X > 0 AndAlso b.Y - a.Y > 0 Then path.AddArc(a.X, a.Y, b.X - a.X, b.Y - a.Y, C(4), C(5))
        End Sub
    End Class

    Public Class BezierTemplate
        Inherits ElementTemplate
        Public Sub New(x1 As Single, y1 As Single, x2 As Single, y2 As Single, x3 As Single, y3 As Single, x4 As Single, y4 As Single)
            MyBase.New(x1, y1, x2, y2, x3, y3, x4, y4)
        End Sub
        Friend Overrides Sub AddTo(path As GraphicsPath, r As RectangleF)
            path.AddBezier(P(r, C(0), C(1)), P(r, C(2), C(3)), P(r, C(4), C(5)), P(r, C(6), C(7)))
        End Sub
    End Class

    ''' <summary>A filled part of a shape drawn over its outline with its own brush and pen.</summary>
    Public Class ShapeDecoration
        Friend ReadOnly Elements As ElementTemplate()
        Friend ReadOnly Mode As FillMode
        Public Property Brush As Brush
        Public Property Pen As Pen
        Public Sub New(elements As ElementTemplate(), brush As Brush, fillMode As FillMode, pen As Pen)
            Me.Elements = elements : Me.Brush = brush : Mode = fillMode : Me.Pen = pen
        End Sub
    End Class

    Public Class Shape
        Private Shared ReadOnly Library As New List(Of Shape)
        Friend ReadOnly Outline, Decorations, TextArea As ElementTemplate()
        Friend ReadOnly Mode As FillMode
        Public ReadOnly Property Id As String
        Public Property DisplayName As String
        Public ReadOnly Property ShapeDecorations As ShapeDecoration()

        Shared Sub New()
            Dim std = {New Shape(Poly(0, 0, 100, 0, 100, 100, 0, 100), FillMode.Winding, "Rectangle"),
                New Shape({New ArcTemplate(0, 0, 20, 20, 180, 90), New LineTemplate(10, 0, 90, 0), New ArcTemplate(80, 0, 20, 20, 270, 90), New LineTemplate(100, 10, 100, 90),
                           New ArcTemplate(80, 80, 20, 20, 0, 90), New LineTemplate(90, 100, 10, 100), New ArcTemplate(0, 80, 20, 20, 90, 90), New LineTemplate(0, 90, 0, 10)}, FillMode.Winding, "RoundRect"),
                New Shape({New ArcTemplate(0, 0, 100, 100, 0, 360)}, FillMode.Winding, "Ellipse"),
                New Shape(Poly(50, 0, 100, 50, 50, 100, 0, 50), FillMode.Winding, "Decision"),
                New Shape(Poly(0, 0, 100, 0, 100, 60, 50, 100, 0, 60), FillMode.Winding, "OffpageReference")}
        End Sub

        ''' <summary>Closed polygon through the given x, y pairs.</summary>
        Private Shared Function Poly(ParamArray c As Single()) As ElementTemplate()
            Return Enumerable.Range(0, c.Length \ 2).Select(Function(i) CType(New LineTemplate(c(2 * i), c(2 * i + 1), c((2 * i + 2) Mod c.Length), c((2 * i + 3) Mod c.Length)), ElementTemplate)).ToArray()
        End Function

        Public Sub New(outline As ElementTemplate(), fillMode As FillMode, id As String)
            Me.New(outline, Nothing, Nothing, fillMode, id, Nothing)
        End Sub
        Public Sub New(outline As ElementTemplate(), decorations As ElementTemplate(), textArea As ElementTemplate(), fillMode As FillMode, id As String)
            Me.New(outline, decorations, textArea, fillMode, id, Nothing)
        End Sub
        ''' <summary>A shape with an id joins the shape library, where FromId finds it.</summary>
        Public Sub New(outline As ElementTemplate(), decorations As ElementTemplate(), textArea As ElementTemplate(), fillMode As FillMode, id As String, shapeDecorations As ShapeDecoration())
            Me.Outline = outline : Me.Decorations = decorations : Me.TextArea = textArea : Mode = fillMode : Me.Id = id : Me.ShapeDecorations = shapeDecorations
            DisplayName = id
            If Not String.IsNullOrEmpty(id) AndAlso FromId(id) Is Nothing Then Library.Add(Me)
        End Sub

        Public Shared ReadOnly Property Shapes As List(Of Shape)
            Get
                Return Library
            End Get
        End Property

        Public Shared Function FromId(id As String) As Shape
            Return Library.FirstOrDefault(Function(s) s.Id = id)
        End Function

        ''' <summary>Templates on the 0-100 grid stretched over r; closed is for the outline, open figures for decorations.</summary>
        Friend Shared Function MakePath(t As ElementTemplate(), r As RectangleF, mode As FillMode, closed As Boolean) As GraphicsPath
            Dim p As New GraphicsPath(mode)
            If t IsNot Nothing Then
                For Each e In t
                    If Not closed Then p.StartFigure()
                    e.AddTo(p, r)
                Next
            End If
            If closed Then p.CloseFigure()
            Return p
        End Function

        Friend Function OutlinePath(r As RectangleF) As GraphicsPath
            Return MakePath(Outline, r, Mode, True)
        End Function

        Friend Function TextRect(r As RectangleF) As RectangleF
            If TextArea Is Nothing OrElse TextArea.Length = 0 Then Return r
            Using p = MakePath(TextArea, r, Mode, False)
                Return p.GetBounds()
            End Using
        End Function

        ''' <summary>Draws outline, decorations and shape decorations over r (fill brush Nothing = no fill).</summary>
        Friend Sub Draw(g As Graphics, r As RectangleF, fill As Brush, pen As Pen)
            Using p = OutlinePath(r)
                If fill IsNot Nothing Then
                    Using b = fill.CreateGdiBrush(r) : g.FillPath(b, p) : End Using
                End If
                If pen Is Nothing Then Return
                Using gp = pen.CreateGdiPen(r)
                    g.DrawPath(gp, p)
                    Using d = MakePath(Decorations, r, Mode, False) : g.DrawPath(gp, d) : End Using
                End Using
            End Using
            If ShapeDecorations Is Nothing Then Return
            For Each sd In ShapeDecorations
                Using p = MakePath(sd.Elements, r, sd.Mode, True)
                    If sd.Brush IsNot Nothing Then
                        Using b = sd.Brush.CreateGdiBrush(r) : g.FillPath(b, p) : End Using
                    End If
                    Using gp = If(sd.Pen, pen).CreateGdiPen(r) : g.DrawPath(gp, p) : End Using
                End Using
            Next
        End Sub
    End Class

    ''' <summary>The predefined shapes of the library.</summary>
    Public NotInheritable Class Shapes
        ''' <summary>
        ''' Only Rectangle and OffpageReference are exposed here, and the stub's shape library holds
        ''' just five outlines, whereas MindFusion's Shapes class and shape library offer many more
        ''' predefined shapes.
        ''' </summary>
        Public Shared ReadOnly Rectangle As Shape = Shape.FromId("Rectangle")
        Public Shared ReadOnly OffpageReference As Shape = Shape.FromId("OffpageReference")
    End Class

    ''' <summary>Link end shapes, drawn in a box whose right middle is the tip pointing along the link.</summary>
    Public NotInheritable Class ArrowHeads
        ''' <summary>
        ''' Three arrowheads are defined in this stub; MindFusion's ArrowHeads class has many more.
        ''' </summary>
        Public Shared ReadOnly Triangle As New Shape({New LineTemplate(100, 50, 0, 0), New LineTemplate(0, 0, 0, 100)}, FillMode.Winding, Nothing)
        Public Shared ReadOnly Arrow As New Shape({New LineTemplate(100, 50, 0, 0), New LineTemplate(0, 0, 30, 50), New LineTemplate(30, 50, 0, 100)}, FillMode.Winding, Nothing)
        Public Shared ReadOnly Reversed As New Shape({New LineTemplate(0, 50, 100, 0), New LineTemplate(100, 0, 100, 100)}, FillMode.Winding, Nothing)
    End Class

End Namespace
