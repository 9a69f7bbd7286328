' Stand-in for MindFusion.Diagramming (not available here): diagram items - shape and container nodes, links between nodes,
' groups of attached nodes - with their geometry and a plain GDI+ drawing of each.
Imports MindFusion.Drawing

Namespace MindFusion.Diagramming

    Public MustInherit Class DiagramItem
        Friend Shared ReadOnly BlackPen As New Pen(Color.Black), WhiteBrush As New SolidBrush(Color.White), BlackBrush As New SolidBrush(Color.Black)
        Friend Shared ReadOnly Centered As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        Private m_visible As Boolean = True, m_pen As Pen, m_brush As Brush, m_text As String, m_font As Font

        Public Property Parent As Diagram
            Get
                Return m_parent
            End Get
            Friend Set(value As Diagram)
                m_parent = value
            End Set
        End Property
        Private m_parent As Diagram
        Public Property Tag As Object
        Public Property ToolTip As String
        Public Property Locked As Boolean
        Public Property LayerIndex As Integer

        Public Property Visible As Boolean
            Get
                Return m_visible
            End Get
            Set(v As Boolean)
                m_visible = v : Touch()
            End Set
        End Property
        Public Property Pen As Pen
            Get
                Return m_pen
            End Get
            Set(v As Pen)
                m_pen = v : Touch()
            End Set
        End Property
        Public Property Brush As Brush
            Get
                Return m_brush
            End Get
            Set(v As Brush)
                m_brush = v : Touch()
            End Set
        End Property
        Public Property Text As String
            Get
                Return m_text
            End Get
            Set(v As String)
                m_text = v : Touch()
            End Set
        End Property
        Public Property Font As Font
            Get
                Return m_font
            End Get
            Set(v As Font)
                m_font = v : Touch()
            End Set
        End Property

        Public ReadOnly Property Selected As Boolean
            Get
                Return Parent IsNot Nothing AndAlso Parent.Selection.Items.Contains(Me)
            End Get
        End Property

        Public Sub ZTop(Optional preserveGroups As Boolean = False)
            If Parent Is Nothing Then Return
            Parent.Items.Remove(Me) : Parent.Items.Add(Me) : Touch()
        End Sub
        Public Sub ZBottom(Optional preserveGroups As Boolean = False)
            If Parent Is Nothing Then Return
            Parent.Items.Remove(Me) : Parent.Items.Insert(0, Me) : Touch()
        End Sub

        Public MustOverride Function ContainsPoint(pt As PointF) As Boolean
        Friend MustOverride Function GetBounds() As RectangleF
        Friend MustOverride Sub Draw(g As Graphics)
        Friend MustOverride Function OwnerContainer() As ContainerNode

        ''' <summary>Visible, and not inside a folded (or hidden) container.</summary>
        Friend Overridable Function IsShown() As Boolean
            Dim oc = OwnerContainer()
            Return Visible AndAlso (oc Is Nothing OrElse (Not oc.Folded AndAlso oc.IsShown()))
        End Function
        Protected Sub Touch()
            Parent?.Touch()
        End Sub
        Friend Function EffectiveFont() As Font
            Return If(Font, SystemFonts.DefaultFont)
        End Function
        Friend Function EffectiveBrush() As Brush
            Return If(Brush, If(Parent?.Theme?.StyleFor([GetType]())?.Brush, WhiteBrush))
        End Function
        Protected Sub DrawText(g As Graphics, s As String, brush As Brush, r As RectangleF, fmt As StringFormat)
            If String.IsNullOrEmpty(s) Then Return
            Using b = If(brush, BlackBrush).CreateGdiBrush(r)
                g.DrawString(s, EffectiveFont(), b, r, If(fmt, If(Parent?.TextFormat, Centered)))
            End Using
        End Sub
    End Class

    Public MustInherit Class DiagramNode
        Inherits DiagramItem
        Private m_bounds As New RectangleF(0, 0, 30, 20), m_angle As Single
        Friend ReadOnly LinkList As New List(Of DiagramLink)
        Friend Container As ContainerNode
        Public Property EnabledHandles As AdjustmentHandles = AdjustmentHandles.All
        Public Property HandlesStyle As HandlesStyle
        Public Property Expandable As Boolean
        Public Property MasterGroup As Group
            Get
                Return m_master
            End Get
            Friend Set(value As Group)
                m_master = value
            End Set
        End Property
        Private m_master As Group
        Public Property SubordinateGroup As Group
            Get
                Return m_sub
            End Get
            Friend Set(value As Group)
                m_sub = value
            End Set
        End Property
        Private m_sub As Group

        ''' <summary>Moving or resizing a node carries its links' ends, the nodes attached to it and (for containers) its children.</summary>
        Public Property Bounds As RectangleF
            Get
                Return m_bounds
            End Get
            Set(value As RectangleF)
                Dim old = m_bounds
                If old = value Then Return
                m_bounds = value
                OnBoundsChanged(old) : Touch()
            End Set
        End Property
        Protected Overridable Sub OnBoundsChanged(old As RectangleF)
            For Each l In LinkList.ToList() : l.NodeMoved(Me, old) : Next
            SubordinateGroup?.MasterMoved()
        End Sub
        Public Property RotationAngle As Single
            Get
                Return m_angle
            End Get
            Set(v As Single)
                m_angle = v : Touch()
            End Set
        End Property

        Public Sub Move(x As Single, y As Single)
            Bounds = New RectangleF(x, y, m_bounds.Width, m_bounds.Height)
        End Sub
        Public Sub Resize(width As Single, height As Single)
            Bounds = New RectangleF(m_bounds.X, m_bounds.Y, width, height)
        End Sub
        Public Function GetCenter() As PointF
            Return New PointF(m_bounds.X + m_bounds.Width / 2, m_bounds.Y + m_bounds.Height / 2)
        End Function
        ''' <summary>The box around the node turned by RotationAngle about its centre.</summary>
        Public Function GetRotatedBounds() As RectangleF
            If m_angle = 0 Then Return m_bounds
            Dim a = m_angle * Math.PI / 180, c = GetCenter()
            Dim w = CSng(Math.Abs(m_bounds.Width * Math.Cos(a)) + Math.Abs(m_bounds.Height * Math.Sin(a)))
            Dim h = CSng(Math.Abs(m_bounds.Width * Math.Sin(a)) + Math.Abs(m_bounds.Height * Math.Cos(a)))
            Return New RectangleF(c.X - w / 2, c.Y - h / 2, w, h)
        End Function
        Public ReadOnly Property IncomingLinks As DiagramLinkCollection
            Get
                Return LinksWhere(Function(l) l.Destination Is Me)
            End Get
        End Property
        Public ReadOnly Property OutgoingLinks As DiagramLinkCollection
            Get
                Return LinksWhere(Function(l) l.Origin Is Me)
            End Get
        End Property
        Private Function LinksWhere(f As Func(Of DiagramLink, Boolean)) As DiagramLinkCollection
            Dim c As New DiagramLinkCollection(Nothing)
            For Each l In LinkList.Where(f) : c.Add(l) : Next
            Return c
        End Function

        Public Overrides Function ContainsPoint(pt As PointF) As Boolean
            If m_angle <> 0 Then
                Dim a = -m_angle * Math.PI / 180, c = GetCenter(), dx = pt.X - c.X, dy = pt.Y - c.Y
                pt = New PointF(CSng(c.X + dx * Math.Cos(a) - dy * Math.Sin(a)), CSng(c.Y + dx * Math.Sin(a) + dy * Math.Cos(a)))
            End If
            Return m_bounds.Contains(pt)
        End Function
        Friend Overrides Function GetBounds() As RectangleF
            Return GetRotatedBounds()
        End Function
        Friend Overrides Function OwnerContainer() As ContainerNode
            Return If(Container, MasterGroup?.MainItem.OwnerContainer())
        End Function
        Protected Sub Rotate(g As Graphics)
            If m_angle = 0 Then Return
            Dim c = GetCenter()
            g.TranslateTransform(c.X, c.Y) : g.RotateTransform(m_angle) : g.TranslateTransform(-c.X, -c.Y)
        End Sub
    End Class

    Public Class ShapeNode
        Inherits DiagramNode
        Private m_shape As Shape = Shapes.Rectangle, m_image As Image
        Public Property TextBrush As Brush
        Public Property TextFormat As StringFormat
        Public Property ImageAlign As ImageAlign
        Public Property RotateImage As Boolean
        Public Property RotateText As Boolean
        Public Property Transparent As Boolean

        Public Sub New()
        End Sub
        ''' <summary>A node with the diagram's default shape; it still has to be added to the diagram's nodes.</summary>
        Public Sub New(parent As Diagram)
            If parent?.DefaultShape IsNot Nothing Then m_shape = parent.DefaultShape
        End Sub

        Public Property Shape As Shape
            Get
                Return m_shape
            End Get
            Set(v As Shape)
                m_shape = v : Touch()
            End Set
        End Property
        Public Property Image As Image
            Get
                Return m_image
            End Get
            Set(v As Image)
                m_image = v : Touch()
            End Set
        End Property

        ''' <summary>
        ''' The fit argument is ignored in this stub, which only sets the width to the one-line text
        ''' width plus 4 and keeps the height, unlike the library, which picks the new size by the
        ''' FitSize mode.
        ''' </summary>
        Public Function ResizeToFitText(fit As FitSize) As Boolean
            If String.IsNullOrEmpty(Text) Then Return False
            Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
                Resize(g.MeasureString(Text, EffectiveFont()).Width + 4, Bounds.Height)
            End Using
            Return True
        End Function
        Public Sub ResizeToFitImage()
            If m_image IsNot Nothing Then Resize(m_image.Width, m_image.Height)
        End Sub

        Friend Overrides Sub Draw(g As Graphics)
            Dim r = Bounds, st = g.Save(), sh = If(m_shape, Shapes.Rectangle)
            Rotate(g)
            sh.Draw(g, r, If(Transparent, Nothing, EffectiveBrush()), If(Transparent, Nothing, If(Pen, BlackPen)))
            If m_image IsNot Nothing Then
                Dim ir = r
                If ImageAlign = ImageAlign.Fit Then
                    Dim s = Math.Min(r.Width / m_image.Width, r.Height / m_image.Height)
                    ir = New RectangleF(r.X + (r.Width - m_image.Width * s) / 2, r.Y + (r.Height - m_image.Height * s) / 2, m_image.Width * s, m_image.Height * s)
                End If
                g.DrawImage(m_image, ir)
            End If
            If Not RotateText Then g.Restore(st)
            DrawText(g, Text, TextBrush, sh.TextRect(r), TextFormat)
            If RotateText Then g.Restore(st)
        End Sub
    End Class

    ''' <summary>A node holding child nodes: they move with it and are hidden while it is folded.</summary>
    Public Class ContainerNode
        Inherits DiagramNode
        Friend ReadOnly Children As New List(Of DiagramNode)
        Private m_folded As Boolean, m_unfoldedHeight As Single
        Public Property Shape As SimpleShape
        Public Property Caption As String
        Public Property CaptionFormat As StringFormat
        Public Property CaptionHeight As Single = 20
        Public Property CaptionBrush As Brush
        Public Property Foldable As Boolean
        Public Property AllowAddChildren As Boolean = True
        Public Property AllowRemoveChildren As Boolean = True
        Public Property AllowIncomingLinks As Boolean = True
        Public Property AllowOutgoingLinks As Boolean = True
        Public Property AutoGrow As Boolean = True
        Public Property AutoShrink As Boolean

        Public Sub New()
        End Sub
        Public Sub New(parent As Diagram)
            Caption = parent.ContainerCaption : CaptionHeight = parent.ContainerCaptionHeight
        End Sub

        ''' <summary>Folding keeps only the caption bar; unfolding gives back the former height.</summary>
        Public Property Folded As Boolean
            Get
                Return m_folded
            End Get
            Set(value As Boolean)
                If value = m_folded Then Return
                m_folded = value
                If value Then m_unfoldedHeight = Bounds.Height : Resize(Bounds.Width, CaptionHeight) Else Resize(Bounds.Width, Math.Max(m_unfoldedHeight, CaptionHeight))
            End Set
        End Property

        Public Shared Function GetContainer(item As DiagramItem) As ContainerNode
            Return TryCast(item, DiagramNode)?.Container
        End Function

        Public Sub Add(node As DiagramNode)
            If node Is Me OrElse Children.Contains(node) Then Return
            node.Container?.Remove(node)
            Children.Add(node) : node.Container = Me
            Grow(node)
            Parent?.OnContainerChildAdded(New ContainerChildEventArgs(Me, node))
            Touch()
        End Sub
        Public Sub Remove(node As DiagramNode)
            If Not Children.Remove(node) Then Return
            node.Container = Nothing
            Parent?.OnContainerChildRemoved(New ContainerChildEventArgs(Me, node))
            Touch()
        End Sub
        ''' <summary>With AutoGrow, widens the container so that the child (and a margin below the caption) fits.</summary>
        Friend Sub Grow(node As DiagramNode)
            If Not AutoGrow OrElse m_folded Then Return
            Dim r = node.GetRotatedBounds()
            r = RectangleF.FromLTRB(r.Left - 5, r.Top - 5 - CaptionHeight, r.Right + 5, r.Bottom + 5)
            If Not Bounds.Contains(r) Then Bounds = RectangleF.Union(Bounds, r)
        End Sub

        ''' <summary>Whether a dragged item may be dropped into (or dragged over) this container.</summary>
        Public Overridable Function OnDropOver(item As DiagramItem) As Boolean
            Return AllowAddChildren
        End Function
        Public Overridable Function OnDragOver(item As DiagramItem) As Boolean
            Return AllowAddChildren
        End Function

        Protected Overrides Sub OnBoundsChanged(old As RectangleF)
            MyBase.OnBoundsChanged(old)
            If old.Size <> Bounds.Size Then Return
            For Each c In Children.ToList() : c.Move(c.Bounds.X + Bounds.X - old.X, c.Bounds.Y + Bounds.Y - old.Y) : Next
        End Sub

        ''' <summary>The fold button at the right of the caption bar.</summary>
        Friend Function FoldBox() As RectangleF
            Dim h = Math.Min(CaptionHeight, 16) - 4
            Return New RectangleF(Bounds.Right - h - 3, Bounds.Top + (CaptionHeight - h) / 2, h, h)
        End Function

        Friend Overrides Sub Draw(g As Graphics)
            Dim r = Bounds, st = g.Save()
            Rotate(g)
            Diagramming.Shape.FromId(If(Shape = SimpleShape.RoundedRectangle, "RoundRect", "Rectangle")).Draw(g, r, EffectiveBrush(), If(Pen, BlackPen))
            Dim cap As New RectangleF(r.X, r.Y, r.Width, Math.Min(CaptionHeight, r.Height))
            Using gp = If(Pen, BlackPen).CreateGdiPen(r) : g.DrawLine(gp, r.X, cap.Bottom, r.Right, cap.Bottom) : End Using
            DrawText(g, Caption, CaptionBrush, cap, CaptionFormat)
            If Foldable Then
                Dim f = FoldBox()
                g.DrawRectangle(Pens.Black, f.X, f.Y, f.Width, f.Height)
                g.DrawLine(Pens.Black, f.X + 2, f.Y + f.Height / 2, f.Right - 2, f.Y + f.Height / 2)
                If m_folded Then g.DrawLine(Pens.Black, f.X + f.Width / 2, f.Y + 2, f.X + f.Width / 2, f.Bottom - 2)
            End If
            g.Restore(st)
        End Sub
    End Class

    ''' <summary>Nodes attached to a main node at one of its corners or side middles keep their offset from that point.</summary>
    Public Class Group
        Private ReadOnly m_att As New List(Of Tuple(Of DiagramNode, Boolean, Integer, SizeF))
        Public ReadOnly Property MainItem As DiagramNode
        Public Property AutoDeleteItems As Boolean
        Public Property FollowMasterContainment As Boolean
        Public Property FollowMasterRotation As GroupRotation
        Public Property Expandable As Boolean

        Friend Sub New(main As DiagramNode)
            MainItem = main
        End Sub
        ''' <summary>Corners 0-3: top-left, top-right, bottom-right, bottom-left.</summary>
        Public Sub AttachToCorner(node As DiagramNode, corner As Integer)
            Attach(node, True, corner)
        End Sub
        ''' <summary>Sides 0-3: top, right, bottom, left.</summary>
        Public Sub AttachToSideMiddle(node As DiagramNode, side As Integer)
            Attach(node, False, side)
        End Sub
        Public Sub Detach(node As DiagramNode)
            If m_att.RemoveAll(Function(a) a.Item1 Is node) > 0 Then node.MasterGroup = Nothing
        End Sub
        Friend ReadOnly Property AttachedNodes As List(Of DiagramNode)
            Get
                Return m_att.Select(Function(a) a.Item1).ToList()
            End Get
        End Property
        Private Sub Attach(node As DiagramNode, corner As Boolean, i As Integer)
            Detach(node)
            Dim p = Anchor(corner, i)
            m_att.Add(Tuple.Create(node, corner, i, New SizeF(node.Bounds.X - p.X, node.Bounds.Y - p.Y)))
            node.MasterGroup = Me
        End Sub
        Private Function Anchor(corner As Boolean, i As Integer) As PointF
            Dim r = MainItem.Bounds, c = MainItem.GetCenter()
            i = ((i Mod 4) + 4) Mod 4
            If corner Then Return New PointF(If(i = 0 OrElse i = 3, r.Left, r.Right), If(i < 2, r.Top, r.Bottom))
            Return New PointF({c.X, r.Right, c.X, r.Left}(i), {r.Top, c.Y, r.Bottom, c.Y}(i))
        End Function
        Friend Sub MasterMoved()
            For Each a In m_att.ToList()
                Dim p = Anchor(a.Item2, a.Item3)
                a.Item1.Move(p.X + a.Item4.Width, p.Y + a.Item4.Height)
            Next
        End Sub
    End Class

    ''' <summary>A line from an origin node (or point) to a destination node (or point), with arrowheads and text.</summary>
    Public Class DiagramLink
        Inherits DiagramItem
        Private m_origin, m_dest As DiagramNode
        Private ReadOnly m_pts(1) As PointF
        Public Property Shape As LinkShape
        Public Property SegmentCount As Integer = 1
        Public Property AutoRoute As Boolean
        ''' <summary>When set, the ends follow the line between the nodes' centres; otherwise they keep their place on the nodes.</summary>
        Public Property Dynamic As Boolean
        Public Property AllowMoveStart As Boolean = True
        Public Property AllowMoveEnd As Boolean = True
        Public Property AutoSnapToNode As Boolean
        Public Property HeadShape As Shape = ArrowHeads.Arrow
        Public Property BaseShape As Shape
        Public Property IntermediateShape As Shape
        Public Property HeadShapeSize As Single = 5
        Public Property BaseShapeSize As Single = 5
        Public Property IntermediateShapeSize As Single = 5
        Public Property HeadPen As Pen
        Public Property HeadBrush As Brush
        Public Property BaseBrush As Brush
        Public Property TextAlignment As StringAlignment = StringAlignment.Center
        Public Property TextStyle As LinkTextStyle

        ''' <summary>A free link taking the diagram's link shape; it still has to be added to the diagram's links.</summary>
        Public Sub New(parent As Diagram, startPoint As PointF, endPoint As PointF)
            m_pts(0) = startPoint : m_pts(1) = endPoint
            Shape = parent.LinkShape : SegmentCount = parent.LinkSegments
        End Sub

        Public Property Origin As DiagramNode
            Get
                Return m_origin
            End Get
            Set(value As DiagramNode)
                Connect(False) : m_origin = value
                If Parent IsNot Nothing Then Connect(True)
                Route()
            End Set
        End Property
        Public Property Destination As DiagramNode
            Get
                Return m_dest
            End Get
            Set(value As DiagramNode)
                Connect(False) : m_dest = value
                If Parent IsNot Nothing Then Connect(True)
                Route()
            End Set
        End Property
        Public Property StartPoint As PointF
            Get
                Return m_pts(0)
            End Get
            Set(v As PointF)
                m_pts(0) = v : Touch()
            End Set
        End Property
        Public Property EndPoint As PointF
            Get
                Return m_pts(1)
            End Get
            Set(v As PointF)
                m_pts(1) = v : Touch()
            End Set
        End Property
        Public ReadOnly Property EffectivePen As Pen
            Get
                Return If(Pen, New Pen(Color.Black))
            End Get
        End Property

        ''' <summary>
        ''' Only marks the diagram as changed in this stub, unlike the library, where this call
        ''' recomputes the link's geometry from its control points.
        ''' </summary>
        Public Sub UpdateFromPoints()
            Touch()
        End Sub
        ''' <summary>Lays the ends again on the nodes' outlines.</summary>
        Public Sub UpdateIntersections()
            Route()
        End Sub

        Friend Sub Connect(attach As Boolean)
            For Each n In {m_origin, m_dest}
                If n Is Nothing Then Continue For
                n.LinkList.Remove(Me)
                If attach Then n.LinkList.Add(Me)
            Next
        End Sub
        Friend Sub Route()
            If m_origin IsNot Nothing Then m_pts(0) = Clip(m_origin, If(m_dest?.GetCenter(), m_pts(1)))
            If m_dest IsNot Nothing Then m_pts(1) = Clip(m_dest, If(m_origin?.GetCenter(), m_pts(0)))
            Touch()
        End Sub
        Private Shared Function Clip(n As DiagramNode, toward As PointF) As PointF
            Dim r = n.GetRotatedBounds(), c = n.GetCenter(), dx = toward.X - c.X, dy = toward.Y - c.Y, s = 1.0F
            If Math.Abs(dx) > 0.001 Then s = Math.Min(s, r.Width / 2 / Math.Abs(dx))
            If Math.Abs(dy) > 0.001 Then s = Math.Min(s, r.Height / 2 / Math.Abs(dy))
            Return New PointF(c.X + dx * s, c.Y + dy * s)
        End Function
        Friend Sub NodeMoved(n As DiagramNode, old As RectangleF)
            If Dynamic OrElse old.Width <= 0 OrElse old.Height <= 0 Then Route() : Return
            Dim r = n.Bounds
            For i = 0 To 1
                If If(i = 0, m_origin, m_dest) Is n Then m_pts(i) = New PointF(r.X + (m_pts(i).X - old.X) * r.Width / old.Width, r.Y + (m_pts(i).Y - old.Y) * r.Height / old.Height)
            Next
            Touch()
        End Sub

        ''' <summary>The drawn line as points: straight, cascading (right angles) or a Bezier curve.</summary>
        Friend Function GetPoints() As PointF()
            ' SegmentCount and AutoRoute are ignored in this stub: the line always runs between
            ' the two end points, either straight, with one fixed right-angle bend at mid-X, or as
            ' a 17-point Bezier. The library instead builds the link from SegmentCount segments of
            ' control points.
            Dim a = m_pts(0), b = m_pts(1), mx = (a.X + b.X) / 2
            Select Case Shape
                Case LinkShape.Cascading
                    Return {a, New PointF(mx, a.Y), New PointF(mx, b.Y), b}
                Case LinkShape.Bezier
                    Return Enumerable.Range(0, 17).Select(Function(k)
                                                              Dim t = k / 16.0F, u = 1 - t
                                                              Return New PointF(u * u * u * a.X + 3 * u * u * t * mx + 3 * u * t * t * mx + t * t * t * b.X, u * u * u * a.Y + 3 * u * u * t * a.Y + 3 * u * t * t * b.Y + t * t * t * b.Y)
                                                          End Function).ToArray()
            End Select
            Return {a, b}
        End Function

        Public Overrides Function ContainsPoint(pt As PointF) As Boolean
            Dim p = GetPoints(), tol = Math.Max(3, EffectivePen.Width / 2 + 2)
            For i = 0 To p.Length - 2
                Dim dx = p(i + 1).X - p(i).X, dy = p(i + 1).Y - p(i).Y, l2 = dx * dx + dy * dy
                Dim t = If(l2 = 0, 0, Math.Max(0, Math.Min(1, ((pt.X - p(i).X) * dx + (pt.Y - p(i).Y) * dy) / l2)))
                If Math.Abs(pt.X - p(i).X - t * dx) <= tol AndAlso Math.Abs(pt.Y - p(i).Y - t * dy) <= tol Then Return True
            Next
            Return False
        End Function
        Friend Overrides Function GetBounds() As RectangleF
            Dim p = GetPoints()
            Return RectangleF.FromLTRB(p.Min(Function(q) q.X) - 1, p.Min(Function(q) q.Y) - 1, p.Max(Function(q) q.X) + 1, p.Max(Function(q) q.Y) + 1)
        End Function
        Friend Overrides Function OwnerContainer() As ContainerNode
            Dim a = m_origin?.OwnerContainer()
            Return If(a IsNot Nothing AndAlso a Is m_dest?.OwnerContainer(), a, Nothing)
        End Function
        Friend Overrides Function IsShown() As Boolean
            Return MyBase.IsShown() AndAlso (m_origin Is Nothing OrElse m_origin.IsShown()) AndAlso (m_dest Is Nothing OrElse m_dest.IsShown())
        End Function

        Friend Overrides Sub Draw(g As Graphics)
            Dim p = GetPoints(), r = GetBounds(), n = p.Length
            Using gp = EffectivePen.CreateGdiPen(r) : g.DrawLines(gp, p) : End Using
            DrawHead(g, HeadShape, HeadShapeSize, p(n - 1), p(n - 2), HeadBrush)
            DrawHead(g, BaseShape, BaseShapeSize, p(0), p(1), BaseBrush)
            Dim mid = If(n = 2, New PointF((p(0).X + p(1).X) / 2, (p(0).Y + p(1).Y) / 2), p(n \ 2))
            DrawHead(g, IntermediateShape, IntermediateShapeSize, mid, p(If(n = 2, 0, n \ 2 - 1)), HeadBrush)
            Dim sz = g.MeasureString(If(Text, ""), EffectiveFont())
            DrawText(g, Text, Nothing, New RectangleF(mid.X - sz.Width / 2, mid.Y - sz.Height, sz.Width + 1, sz.Height), New StringFormat With {.Alignment = TextAlignment})
        End Sub
        Private Sub DrawHead(g As Graphics, s As Shape, size As Single, tip As PointF, from As PointF, brush As Brush)
            If s Is Nothing OrElse tip = from Then Return
            Dim st = g.Save()
            g.TranslateTransform(tip.X, tip.Y)
            g.RotateTransform(CSng(Math.Atan2(tip.Y - from.Y, tip.X - from.X) * 180 / Math.PI))
            s.Draw(g, New RectangleF(-size, -size / 2, size, size), If(brush, BlackBrush), If(HeadPen, EffectivePen))
            g.Restore(st)
        End Sub
    End Class

End Namespace
