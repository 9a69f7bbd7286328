' Stand-in for MindFusion.Diagramming.WinForms views (not available here): a control that paints a diagram at a zoom factor and
' scroll position and lets the user select, move, resize, draw, fold, re-connect and delete items, raising the diagram's events.
Imports MindFusion.Diagramming

Namespace MindFusion.Diagramming.WinForms

    Public Class DiagramView
        Inherits Control
        Private Enum DragMode
            None
            Pan
            Move
            Resize
            Draw
            LinkEnd
        End Enum
        Private m_diagram As Diagram
        Private m_zoom As Single = 100, m_sx, m_sy As Single
        Private ReadOnly m_tip As New ToolTip()
        Private m_mode As DragMode, m_started As Boolean, m_down As Point, m_start, m_last As PointF
        Private m_node As DiagramNode, m_link As DiagramLink, m_linkEnd As Integer, m_moving As List(Of DiagramNode), m_clickItem As DiagramItem
        Friend Event ZoomChanged As EventHandler

        Public Property Behavior As Behavior = Behavior.Modify
        Public Property DelKeyAction As DelKeyAction = DelKeyAction.DeleteSelectedItems
        ''' <summary>
        ''' Never read in this stub: a right-button drag always pans and a right click only raises
        ''' the clicked events, whereas in the library this property chooses what the right button
        ''' does.
        ''' </summary>
        Public Property RightButtonActions As MouseButtonActions
        ''' <summary>
        ''' Only stored in this stub, whereas the library reads the key to license the control.
        ''' </summary>
        Public Property LicenseKey As String

        Public Sub New()
            DoubleBuffered = True : ResizeRedraw = True
        End Sub

        Public Property Diagram As Diagram
            Get
                Return m_diagram
            End Get
            Set(value As Diagram)
                If m_diagram IsNot Nothing Then RemoveHandler m_diagram.Changed, AddressOf DiagramChanged
                m_diagram = value
                If value IsNot Nothing Then AddHandler value.Changed, AddressOf DiagramChanged
                Invalidate()
            End Set
        End Property
        Private Sub DiagramChanged(sender As Object, e As EventArgs)
            Invalidate()
        End Sub

        ''' <summary>Percent; 100 shows one document unit per pixel. Changing it keeps the top-left corner.</summary>
        Public Property ZoomFactor As Single
            Get
                Return m_zoom
            End Get
            Set(value As Single)
                value = Math.Max(10, Math.Min(1000, value))
                If value = m_zoom Then Return
                m_zoom = value : Invalidate()
                RaiseEvent ZoomChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Private ReadOnly Property Z As Single
            Get
                Return m_zoom / 100
            End Get
        End Property
        Public ReadOnly Property ScrollX As Single
            Get
                Return m_sx
            End Get
        End Property
        Public ReadOnly Property ScrollY As Single
            Get
                Return m_sy
            End Get
        End Property
        ''' <summary>The shown part of the document.</summary>
        Public ReadOnly Property Viewport As RectangleF
            Get
                Return New RectangleF(m_sx, m_sy, ClientSize.Width / Z, ClientSize.Height / Z)
            End Get
        End Property

        Public Sub ScrollTo(x As Single, y As Single)
            m_sx = x : m_sy = y : Invalidate()
        End Sub
        Friend Sub CenterOn(p As PointF)
            Dim v = Viewport
            ScrollTo(p.X - v.Width / 2, p.Y - v.Height / 2)
        End Sub
        Public Function ClientToDoc(p As Point) As PointF
            Return New PointF(p.X / Z + m_sx, p.Y / Z + m_sy)
        End Function
        Public Sub ZoomIn()
            Dim c = Center(Viewport)
            ZoomFactor *= 1.25F : CenterOn(c)
        End Sub
        Public Sub ZoomOut()
            Dim c = Center(Viewport)
            ZoomFactor /= 1.25F : CenterOn(c)
        End Sub
        Public Sub ZoomToFit()
            If m_diagram IsNot Nothing Then ZoomToRect(m_diagram.Bounds)
        End Sub
        Public Sub ZoomToRect(r As RectangleF)
            If r.Width <= 0 OrElse r.Height <= 0 OrElse ClientSize.Width = 0 Then Return
            ZoomFactor = Math.Min(ClientSize.Width / r.Width, ClientSize.Height / r.Height) * 100
            CenterOn(Center(r))
        End Sub
        Public Sub BringIntoView(item As DiagramItem)
            If item Is Nothing Then Return
            Dim r = item.GetBounds()
            If Not Viewport.Contains(r) Then CenterOn(Center(r))
        End Sub
        Private Shared Function Center(r As RectangleF) As PointF
            Return New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.Clear(SystemColors.AppWorkspace)
            If m_diagram Is Nothing Then Return
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.ScaleTransform(Z, Z) : g.TranslateTransform(-m_sx, -m_sy)
            m_diagram.Draw(g, True)
            Dim hs = m_diagram.AdjustmentHandlesSize / Z
            Using p As New Pen(Color.Blue, 0) With {.DashStyle = DashStyle.Dash}
                For Each i In m_diagram.Selection.Items.Where(Function(x) x.IsShown())
                    Dim l = TryCast(i, DiagramLink), r = i.GetBounds()
                    If l Is Nothing Then
                        g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                        For Each c In {r.Location, New PointF(r.Right, r.Top), New PointF(r.Right, r.Bottom), New PointF(r.Left, r.Bottom)}
                            g.FillRectangle(Brushes.White, c.X - hs / 2, c.Y - hs / 2, hs, hs) : g.DrawRectangle(Pens.Black, c.X - hs / 2, c.Y - hs / 2, hs, hs)
                        Next
                    Else
                        For Each c In {l.StartPoint, l.EndPoint} : g.FillRectangle(Brushes.Blue, c.X - hs / 2, c.Y - hs / 2, hs, hs) : Next
                    End If
                Next
                If m_mode = DragMode.Draw AndAlso m_started Then
                    Dim r = RectangleF.FromLTRB(Math.Min(m_start.X, m_last.X), Math.Min(m_start.Y, m_last.Y), Math.Max(m_start.X, m_last.X), Math.Max(m_start.Y, m_last.Y))
                    g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                End If
            End Using
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>The topmost shown item at p, locked ones too when asked.</summary>
        Private Function ItemAt(p As PointF, withLocked As Boolean) As DiagramItem
            Return m_diagram.DrawOrder().LastOrDefault(Function(i) i.IsShown() AndAlso (withLocked OrElse Not i.Locked) AndAlso i.ContainsPoint(p))
        End Function
        ''' <summary>0 or 1 when p is on the movable start or end of the link, else -1.</summary>
        Private Function LinkEndAt(l As DiagramLink, p As PointF) As Integer
            Dim tol = 6 / Z
            If l.AllowMoveEnd AndAlso Math.Abs(l.EndPoint.X - p.X) <= tol AndAlso Math.Abs(l.EndPoint.Y - p.Y) <= tol Then Return 1
            If l.AllowMoveStart AndAlso Math.Abs(l.StartPoint.X - p.X) <= tol AndAlso Math.Abs(l.StartPoint.Y - p.Y) <= tol Then Return 0
            Return -1
        End Function
        Private Shared Function ToButton(b As MouseButtons) As MouseButton
            Return If(b = MouseButtons.Right, MouseButton.Right, If(b = MouseButtons.Middle, MouseButton.Middle, MouseButton.Left))
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            m_mode = DragMode.None : m_started = False
            If m_diagram Is Nothing Then Return
            m_down = e.Location : m_start = ClientToDoc(e.Location) : m_last = m_start
            m_clickItem = ItemAt(m_start, True)
            If e.Button = MouseButtons.Right OrElse (e.Button = MouseButtons.Left AndAlso (ModifierKeys = Keys.Alt OrElse (Behavior And (Behavior.PanOnDrag Or Behavior.LockItems)) <> 0)) Then m_mode = DragMode.Pan : Return
            If e.Button <> MouseButtons.Left Then Return
            Dim hit As DiagramItem = m_diagram.Selection.Items.OfType(Of DiagramLink)().FirstOrDefault(Function(l) Not l.Locked AndAlso LinkEndAt(l, m_start) >= 0)
            If hit Is Nothing Then hit = ItemAt(m_start, False)
            Dim cn = TryCast(hit, ContainerNode)
            If cn IsNot Nothing AndAlso cn.Foldable AndAlso cn.FoldBox().Contains(m_start) Then
                cn.Folded = Not cn.Folded
                If cn.Folded Then m_diagram.OnContainerFolded(New NodeEventArgs(cn)) Else m_diagram.OnContainerUnfolded(New NodeEventArgs(cn))
                Return
            End If
            If hit Is Nothing Then
                If ModifierKeys <> Keys.Control Then m_diagram.Selection.Clear()
                If (Behavior And (Behavior.LinkShapes Or Behavior.DrawContainers)) <> 0 Then m_mode = DragMode.Draw
                Return
            End If
            If ModifierKeys = Keys.Control AndAlso m_diagram.Selection.AllowMultipleSelection Then
                If hit.Selected Then m_diagram.Selection.RemoveItem(hit) : Return
                m_diagram.Selection.AddItem(hit)
            ElseIf Not hit.Selected Then
                m_diagram.Selection.Clear()
            End If
            m_diagram.ActiveItem = hit
            m_link = TryCast(hit, DiagramLink)
            If m_link IsNot Nothing Then
                m_linkEnd = LinkEndAt(m_link, m_start)
                If m_linkEnd >= 0 Then m_mode = DragMode.LinkEnd
                Return
            End If
            m_node = DirectCast(hit, DiagramNode)
            Dim b = m_node.Bounds, hs = m_diagram.AdjustmentHandlesSize / Z
            If (m_node.EnabledHandles And AdjustmentHandles.ResizeBottomRight) <> 0 AndAlso Math.Abs(m_start.X - b.Right) <= hs AndAlso Math.Abs(m_start.Y - b.Bottom) <= hs Then
                m_mode = DragMode.Resize
            ElseIf (m_node.EnabledHandles And AdjustmentHandles.Move) <> 0 Then
                m_mode = DragMode.Move
            End If
        End Sub

        ''' <summary>Asks the handlers at the first move; a cancelled node drag still moves a multiple selection.</summary>
        Private Function StartDrag() As Boolean
            Select Case m_mode
                Case DragMode.Move, DragMode.Resize
                    Dim ev As New NodeValidationEventArgs(m_node)
                    m_diagram.OnNodeStartModifying(ev)
                    Dim sel = m_diagram.Selection.Nodes.Where(Function(n) Not n.Locked).ToList()
                    If ev.Cancel AndAlso (m_mode = DragMode.Resize OrElse sel.Count < 2) Then Return False
                    m_moving = If(m_mode = DragMode.Move AndAlso sel.Count > 1,
                        sel.Where(Function(n) Not sel.Contains(n.MasterGroup?.MainItem) AndAlso Not sel.Contains(n.Container)).ToList(), New List(Of DiagramNode) From {m_node})
                Case DragMode.LinkEnd
                    Dim ev As New LinkValidationEventArgs(m_link)
                    m_diagram.OnLinkStartModifying(ev)
                    Return Not ev.Cancel
            End Select
            Return True
        End Function

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If m_diagram Is Nothing Then Return
            Dim p = ClientToDoc(e.Location)
            If m_mode = DragMode.None Then
                Dim t = If(ItemAt(p, True)?.ToolTip, m_diagram.ToolTip)
                If t <> m_tip.GetToolTip(Me) Then m_tip.SetToolTip(Me, t)
                Return
            End If
            If Not m_started Then
                If Math.Abs(e.X - m_down.X) + Math.Abs(e.Y - m_down.Y) < 4 Then Return
                m_started = True
                If Not StartDrag() Then m_mode = DragMode.None : Return
            End If
            Select Case m_mode
                Case DragMode.Pan
                    ScrollTo(m_sx - (p.X - m_last.X), m_sy - (p.Y - m_last.Y)) : Return
                Case DragMode.Move
                    For Each n In m_moving : n.Move(n.Bounds.X + p.X - m_last.X, n.Bounds.Y + p.Y - m_last.Y) : Next
                Case DragMode.Resize
                    m_node.Resize(Math.Max(5, p.X - m_node.Bounds.X), Math.Max(5, p.Y - m_node.Bounds.Y))
                Case DragMode.LinkEnd
                    If m_linkEnd = 0 Then m_link.StartPoint = p Else m_link.EndPoint = p
            End Select
            m_last = p : Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim mode = m_mode
            m_mode = DragMode.None
            If m_diagram Is Nothing Then Return
            If Not m_started Then
                If TypeOf m_clickItem Is DiagramNode Then m_diagram.OnNodeClicked(New NodeEventArgs(DirectCast(m_clickItem, DiagramNode), ToButton(e.Button)))
                If TypeOf m_clickItem Is DiagramLink Then m_diagram.OnLinkClicked(New LinkEventArgs(DirectCast(m_clickItem, DiagramLink), ToButton(e.Button)))
                Return
            End If
            Select Case mode
                Case DragMode.Move, DragMode.Resize
                    EndMove(mode = DragMode.Move)
                Case DragMode.Draw
                    Dim r = RectangleF.FromLTRB(Math.Min(m_start.X, m_last.X), Math.Min(m_start.Y, m_last.Y), Math.Max(m_start.X, m_last.X), Math.Max(m_start.Y, m_last.Y))
                    If r.Width < 2 OrElse r.Height < 2 Then Exit Select
                    Dim n As DiagramNode = If((Behavior And Behavior.DrawContainers) <> 0, CType(New ContainerNode(m_diagram), DiagramNode), New ShapeNode(m_diagram))
                    n.Bounds = r
                    m_diagram.Nodes.Add(n)
                    m_diagram.OnNodeCreated(New NodeEventArgs(n))
                Case DragMode.LinkEnd
                    EndLink(ClientToDoc(e.Location))
            End Select
            Invalidate()
        End Sub

        ''' <summary>Snaps to the grid, drops a single node into (or out of) a container, fits the diagram and reports the change.</summary>
        Private Sub EndMove(moved As Boolean)
            If moved AndAlso m_diagram.AlignToGrid AndAlso m_diagram.GridSizeX > 0 AndAlso m_diagram.GridSizeY > 0 Then
                Dim b = m_node.Bounds
                Dim dx = CSng(Math.Round(b.X / m_diagram.GridSizeX) * m_diagram.GridSizeX - b.X), dy = CSng(Math.Round(b.Y / m_diagram.GridSizeY) * m_diagram.GridSizeY - b.Y)
                For Each n In m_moving : n.Move(n.Bounds.X + dx, n.Bounds.Y + dy) : Next
            End If
            For Each n In m_moving
                If moved AndAlso m_moving.Count = 1 AndAlso n.MasterGroup Is Nothing Then
                    Dim c = m_diagram.DrawOrder().OfType(Of ContainerNode)().LastOrDefault(Function(x) x IsNot n AndAlso x.IsShown() AndAlso Not x.Folded AndAlso Not Within(x, n) AndAlso x.ContainsPoint(n.GetCenter()))
                    If c IsNot Nothing AndAlso c IsNot ContainerNode.GetContainer(n) Then
                        If c.AllowAddChildren AndAlso c.OnDropOver(n) AndAlso (n.Container Is Nothing OrElse n.Container.AllowRemoveChildren) Then c.Add(n)
                    ElseIf c Is Nothing AndAlso n.Container IsNot Nothing AndAlso n.Container.AllowRemoveChildren Then
                        n.Container.Remove(n)
                    End If
                End If
                n.Container?.Grow(n)
                m_diagram.ResizeToFitItem(n)
            Next
            If m_moving.Count > 1 Then m_diagram.OnSelectionModified(New SelectionEventArgs())
            For Each n In m_moving : m_diagram.OnNodeModified(New NodeEventArgs(n)) : Next
        End Sub
        Private Shared Function Within(x As DiagramNode, n As DiagramNode) As Boolean
            While x IsNot Nothing
                If x Is n Then Return True
                x = x.Container
            End While
            Return False
        End Function

        ''' <summary>Connects the dragged link end to the node under p, or lays it back.</summary>
        Private Sub EndLink(p As PointF)
            Dim other = If(m_linkEnd = 0, m_link.Destination, m_link.Origin), old = If(m_linkEnd = 0, m_link.Origin, m_link.Destination)
            Dim target = m_diagram.DrawOrder().OfType(Of DiagramNode)().LastOrDefault(Function(n) n IsNot other AndAlso n.IsShown() AndAlso Not n.Locked AndAlso n.ContainsPoint(p) AndAlso
                Not (TypeOf n Is ContainerNode AndAlso Not If(m_linkEnd = 0, DirectCast(n, ContainerNode).AllowOutgoingLinks, DirectCast(n, ContainerNode).AllowIncomingLinks)))
            If target Is Nothing OrElse target Is old Then m_link.UpdateIntersections() : Return
            If m_linkEnd = 0 Then m_link.Origin = target Else m_link.Destination = target
            m_diagram.OnLinkModified(New LinkEventArgs(m_link, MouseButton.Left, m_linkEnd))
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If m_diagram Is Nothing OrElse e.Button <> MouseButtons.Left Then Return
            Dim i = ItemAt(ClientToDoc(e.Location), True)
            If TypeOf i Is DiagramNode Then
                m_diagram.OnNodeDoubleClicked(New NodeEventArgs(DirectCast(i, DiagramNode)))
            ElseIf TypeOf i Is DiagramLink Then
                m_diagram.OnLinkDoubleClicked(New LinkEventArgs(DirectCast(i, DiagramLink)))
            Else
                m_diagram.OnDoubleClicked(New DiagramEventArgs())
            End If
        End Sub

        ''' <summary>Del removes the selected unlocked items; a link goes only if no LinkDeleting handler cancels.</summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode <> Keys.Delete OrElse DelKeyAction <> DelKeyAction.DeleteSelectedItems OrElse m_diagram Is Nothing OrElse (Behavior And Behavior.LockItems) <> 0 Then Return
            For Each i In m_diagram.Selection.Items.Where(Function(x) Not x.Locked).ToList()
                Dim l = TryCast(i, DiagramLink)
                If l Is Nothing Then
                    i.Parent?.Nodes.Remove(DirectCast(i, DiagramNode))
                Else
                    Dim ev As New LinkValidationEventArgs(l)
                    m_diagram.OnLinkDeleting(ev)
                    If Not ev.Cancel Then l.Parent?.Links.Remove(l)
                End If
            Next
        End Sub
    End Class

    ''' <summary>A view of the current page of a document, which falls back to the first page when it has none (the page tabs are not drawn).</summary>
    Public Class TabbedDiagramView
        Inherits DiagramView
        Private m_doc As DiagramDocument
        Public Property ShowTabs As Boolean = True
        Public Property ShowCreateNewTab As Boolean
        Public Property ShowTabCloseButtons As Boolean
        Public Property ShowTabNavigationButtons As Boolean
        Public Property AllowRenamePages As Boolean
        Public Property MaxTabSize As Integer
        Public Property TabAlignment As System.Windows.Forms.TabAlignment

        ''' <summary>A new view shows a document of one page until it is given another.</summary>
        Public Sub New()
            Dim doc As New DiagramDocument
            doc.Pages.Add(New DiagramPage)
            Document = doc
        End Sub

        Public Property Document As DiagramDocument
            Get
                Return m_doc
            End Get
            Set(value As DiagramDocument)
                If m_doc IsNot Nothing Then RemoveHandler m_doc.Changed, AddressOf PagesChanged
                m_doc = value
                If value IsNot Nothing Then AddHandler value.Changed, AddressOf PagesChanged
                PagesChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Private Sub PagesChanged(sender As Object, e As EventArgs)
            If m_doc IsNot Nothing AndAlso (CurrentPage Is Nothing OrElse Not m_doc.Pages.Contains(CurrentPage)) Then CurrentPage = m_doc.Pages.FirstOrDefault()
        End Sub
        Public Property CurrentPage As DiagramPage
            Get
                Return TryCast(Diagram, DiagramPage)
            End Get
            Set(value As DiagramPage)
                Diagram = value
            End Set
        End Property
    End Class

End Namespace
