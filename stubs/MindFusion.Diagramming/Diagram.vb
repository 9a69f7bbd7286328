' Stand-in for MindFusion.Diagramming (not available here): the diagram, its pages and document, item collections, selection,
' factory and theme. Model changes raise the diagram's events here; the user actions (clicks, drags) are raised by the views.
Imports System.Collections.ObjectModel
Imports MindFusion.Drawing

Namespace MindFusion.Diagramming

    Public Class Diagram
        ''' <summary>All items in Z order (first drawn first); LayerIndex sorts before it.</summary>
        Friend ReadOnly Items As New List(Of DiagramItem)
        Friend Doc As Diagram
        Private m_bounds As New RectangleF(0, 0, 210, 297)
        Private m_active As DiagramItem

        Public ReadOnly Property Nodes As DiagramNodeCollection
        Public ReadOnly Property Links As DiagramLinkCollection
        Public ReadOnly Property Selection As Selection
        Public ReadOnly Property Factory As Factory
        Public Property Theme As Theme
        Public Property AutoResize As AutoResize
        Public Property AlignToGrid As Boolean
        Public Property ShowGrid As Boolean
        Public Property GridSizeX As Single = 4
        Public Property GridSizeY As Single = 4
        Public Property GridStyle As GridStyle
        Public Property AutoAlignNodes As Boolean
        Public Property AutoAlignDistance As Single
        Public Property AutoSnapLinks As Boolean
        Public Property SelectionOnTop As Boolean
        Public Property SelectAfterCreate As Boolean
        Public Property AdjustmentHandlesSize As Single = 6
        Public Property BackBrush As Brush
        Public Property ContainerCaption As String
        Public Property ContainerCaptionHeight As Single = 20
        Public Property CrossingRadius As Single
        Public Property DefaultShape As Shape
        Public Property LinkCrossings As LinkCrossings
        Public Property LinkSegments As Integer = 1
        Public Property LinkShape As LinkShape
        Public Property MeasureUnit As MeasureUnit
        Public Property RestrictItemsToBounds As RestrictToBounds
        Public Property ShadowsStyle As ShadowsStyle
        Public Property TextFormat As StringFormat
        Public Property ToolTip As String

        Public Sub New()
            Nodes = New DiagramNodeCollection(Me) : Links = New DiagramLinkCollection(Me)
            Selection = New Selection(Me) : Factory = New Factory(Me)
        End Sub

        Public Event NodeClicked As EventHandler(Of NodeEventArgs)
        Public Event NodeDoubleClicked As EventHandler(Of NodeEventArgs)
        Public Event NodeActivated As EventHandler(Of NodeEventArgs)
        Public Event NodeDeselected As EventHandler(Of NodeEventArgs)
        Public Event NodeCreated As EventHandler(Of NodeEventArgs)
        Public Event NodeModified As EventHandler(Of NodeEventArgs)
        Public Event NodeStartModifying As EventHandler(Of NodeValidationEventArgs)
        Public Event LinkClicked As EventHandler(Of LinkEventArgs)
        Public Event LinkDoubleClicked As EventHandler(Of LinkEventArgs)
        Public Event LinkActivated As EventHandler(Of LinkEventArgs)
        Public Event LinkModified As EventHandler(Of LinkEventArgs)
        Public Event LinkStartModifying As EventHandler(Of LinkValidationEventArgs)
        Public Event LinkDeleting As EventHandler(Of LinkValidationEventArgs)
        Public Event ContainerChildAdded As EventHandler(Of ContainerChildEventArgs)
        Public Event ContainerChildRemoved As EventHandler(Of ContainerChildEventArgs)
        Public Event ContainerFolded As EventHandler(Of NodeEventArgs)
        Public Event ContainerUnfolded As EventHandler(Of NodeEventArgs)
        Public Event SelectionChanged As EventHandler
        Public Event SelectionModified As EventHandler(Of SelectionEventArgs)
        Public Event BoundsChanged As EventHandler
        Public Event DoubleClicked As EventHandler(Of DiagramEventArgs)
        ''' <summary>Raised on any change that alters the picture, so that views repaint.</summary>
        Friend Event Changed As EventHandler

        ' Each raiser fires on this diagram and then on the document holding it.
        Friend Sub OnNodeClicked(e As NodeEventArgs)
            RaiseEvent NodeClicked(Me, e) : Doc?.OnNodeClicked(e)
        End Sub
        Friend Sub OnNodeDoubleClicked(e As NodeEventArgs)
            RaiseEvent NodeDoubleClicked(Me, e) : Doc?.OnNodeDoubleClicked(e)
        End Sub
        Friend Sub OnNodeActivated(e As NodeEventArgs)
            RaiseEvent NodeActivated(Me, e) : Doc?.OnNodeActivated(e)
        End Sub
        Friend Sub OnNodeDeselected(e As NodeEventArgs)
            RaiseEvent NodeDeselected(Me, e) : Doc?.OnNodeDeselected(e)
        End Sub
        Friend Sub OnNodeCreated(e As NodeEventArgs)
            RaiseEvent NodeCreated(Me, e) : Doc?.OnNodeCreated(e)
        End Sub
        Friend Sub OnNodeModified(e As NodeEventArgs)
            RaiseEvent NodeModified(Me, e) : Doc?.OnNodeModified(e)
        End Sub
        Friend Sub OnNodeStartModifying(e As NodeValidationEventArgs)
            RaiseEvent NodeStartModifying(Me, e) : Doc?.OnNodeStartModifying(e)
        End Sub
        Friend Sub OnLinkClicked(e As LinkEventArgs)
            RaiseEvent LinkClicked(Me, e) : Doc?.OnLinkClicked(e)
        End Sub
        Friend Sub OnLinkDoubleClicked(e As LinkEventArgs)
            RaiseEvent LinkDoubleClicked(Me, e) : Doc?.OnLinkDoubleClicked(e)
        End Sub
        Friend Sub OnLinkActivated(e As LinkEventArgs)
            RaiseEvent LinkActivated(Me, e) : Doc?.OnLinkActivated(e)
        End Sub
        Friend Sub OnLinkModified(e As LinkEventArgs)
            RaiseEvent LinkModified(Me, e) : Doc?.OnLinkModified(e)
        End Sub
        Friend Sub OnLinkStartModifying(e As LinkValidationEventArgs)
            RaiseEvent LinkStartModifying(Me, e) : Doc?.OnLinkStartModifying(e)
        End Sub
        Friend Sub OnLinkDeleting(e As LinkValidationEventArgs)
            RaiseEvent LinkDeleting(Me, e) : Doc?.OnLinkDeleting(e)
        End Sub
        Friend Sub OnContainerChildAdded(e As ContainerChildEventArgs)
            RaiseEvent ContainerChildAdded(Me, e) : Doc?.OnContainerChildAdded(e)
        End Sub
        Friend Sub OnContainerChildRemoved(e As ContainerChildEventArgs)
            RaiseEvent ContainerChildRemoved(Me, e) : Doc?.OnContainerChildRemoved(e)
        End Sub
        Friend Sub OnContainerFolded(e As NodeEventArgs)
            RaiseEvent ContainerFolded(Me, e) : Doc?.OnContainerFolded(e)
        End Sub
        Friend Sub OnContainerUnfolded(e As NodeEventArgs)
            RaiseEvent ContainerUnfolded(Me, e) : Doc?.OnContainerUnfolded(e)
        End Sub
        Friend Sub OnSelectionChanged()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty) : Doc?.OnSelectionChanged() : Touch()
        End Sub
        Friend Sub OnSelectionModified(e As SelectionEventArgs)
            RaiseEvent SelectionModified(Me, e) : Doc?.OnSelectionModified(e)
        End Sub
        Friend Sub OnBoundsChanged()
            RaiseEvent BoundsChanged(Me, EventArgs.Empty) : Doc?.OnBoundsChanged() : Touch()
        End Sub
        Friend Sub OnDoubleClicked(e As DiagramEventArgs)
            RaiseEvent DoubleClicked(Me, e) : Doc?.OnDoubleClicked(e)
        End Sub
        Friend Sub Touch()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Property Bounds As RectangleF
            Get
                Return m_bounds
            End Get
            Set(value As RectangleF)
                If value = m_bounds Then Return
                m_bounds = value : OnBoundsChanged()
            End Set
        End Property

        ''' <summary>The item the user works on; setting one that is not selected makes it the only selected item.</summary>
        Public Property ActiveItem As DiagramItem
            Get
                Return m_active
            End Get
            Set(value As DiagramItem)
                If value Is m_active Then Return
                If value IsNot Nothing AndAlso Not value.Selected Then Selection.Clear() : Selection.AddItem(value)
                m_active = value : Touch()
                If TypeOf value Is DiagramNode Then OnNodeActivated(New NodeEventArgs(DirectCast(value, DiagramNode)))
                If TypeOf value Is DiagramLink Then OnLinkActivated(New LinkEventArgs(DirectCast(value, DiagramLink)))
            End Set
        End Property
        Friend Sub ClearActive()
            m_active = Nothing
        End Sub

        Public Function FindNode(tag As Object) As DiagramNode
            Return If(tag Is Nothing, Nothing, Nodes.FirstOrDefault(Function(n) Equals(n.Tag, tag)))
        End Function
        Public Function FindLink(tag As Object) As DiagramLink
            Return If(tag Is Nothing, Nothing, Links.FirstOrDefault(Function(l) Equals(l.Tag, tag)))
        End Function

        ''' <summary>Grows the bounds (as AutoResize allows) so that the item fits.</summary>
        Public Sub ResizeToFitItem(item As DiagramItem)
            If AutoResize = AutoResize.None Then Return
            Dim u = RectangleF.Union(m_bounds, item.GetBounds())
            If AutoResize = AutoResize.RightAndDown Then u = RectangleF.FromLTRB(m_bounds.X, m_bounds.Y, u.Right, u.Bottom)
            Bounds = u
        End Sub

        ''' <summary>Sets the bounds around all (or the visible) items with the margin; RightAndDown keeps the top-left corner.</summary>
        Public Sub ResizeToFitItems(margin As Single, Optional onlyVisible As Boolean = False)
            Dim rs = Items.Where(Function(i) Not onlyVisible OrElse i.IsShown()).Select(Function(i) i.GetBounds()).ToList()
            If rs.Count = 0 Then Return
            Dim u = rs.Aggregate(AddressOf RectangleF.Union)
            u.Inflate(margin, margin)
            If AutoResize = AutoResize.RightAndDown Then u = RectangleF.FromLTRB(m_bounds.X, m_bounds.Y, Math.Max(u.Right, m_bounds.X + 1), Math.Max(u.Bottom, m_bounds.Y + 1))
            Bounds = u
        End Sub

        Public Sub Arrange(layout As Layout.SpringLayout)
            layout.Arrange(Me)
        End Sub

        ''' <summary>Items in painting order: by layer, then Z order, each container followed by what it holds.</summary>
        Friend Function DrawOrder(Optional owner As ContainerNode = Nothing) As List(Of DiagramItem)
            Dim r As New List(Of DiagramItem)
            For Each i In Items.OrderBy(Function(x) x.LayerIndex).ToList()
                If i.OwnerContainer() IsNot owner Then Continue For
                r.Add(i)
                If TypeOf i Is ContainerNode Then r.AddRange(DrawOrder(DirectCast(i, ContainerNode)))
            Next
            Return r
        End Function

        ''' <summary>Paints the background, the grid if asked and shown, and all shown items (in document coordinates).</summary>
        Friend Sub Draw(g As Graphics, Optional grid As Boolean = False)
            Using b = If(BackBrush?.CreateGdiBrush(m_bounds), New System.Drawing.SolidBrush(Color.White))
                g.FillRectangle(b, m_bounds)
            End Using
            If grid AndAlso ShowGrid AndAlso GridSizeX > 0 AndAlso GridSizeY > 0 Then
                Using gp As New System.Drawing.Pen(Color.FromArgb(60, Color.Black), 0)
                    For x = m_bounds.Left To m_bounds.Right Step GridSizeX
                        ' Only GridStyle.Lines is told apart here, and every other style is drawn
                        ' as dots; MindFusion also draws crosses for GridStyle.Crosses.
                        If GridStyle = GridStyle.Lines Then g.DrawLine(gp, x, m_bounds.Top, x, m_bounds.Bottom) : Continue For
                        For y = m_bounds.Top To m_bounds.Bottom Step GridSizeY
                            g.DrawRectangle(gp, x, y, 0.5F, 0.5F)
                        Next
                    Next
                    For y = m_bounds.Top To m_bounds.Bottom Step GridSizeY
                        If GridStyle = GridStyle.Lines Then g.DrawLine(gp, m_bounds.Left, y, m_bounds.Right, y)
                    Next
                End Using
            End If
            For Each i In DrawOrder().OrderBy(Function(x) SelectionOnTop AndAlso x.Selected)
                If i.IsShown() Then i.Draw(g)
            Next
        End Sub

        Public Function CreateImage() As Image
            Return CreateImage(m_bounds, 100)
        End Function
        ''' <summary>A picture of the area r (document coordinates) at zoom percent.</summary>
        Public Function CreateImage(r As RectangleF, zoom As Single) As Image
            Dim s = zoom / 100
            ' The bitmap here gets one pixel per document unit at zoom 100, whatever MeasureUnit
            ' holds; MindFusion converts diagram units to pixels by the measure unit when it
            ' renders an image.
            Dim bmp As New Bitmap(Math.Max(1, CInt(r.Width * s)), Math.Max(1, CInt(r.Height * s)))
            Using g = Graphics.FromImage(bmp)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.ScaleTransform(s, s) : g.TranslateTransform(-r.X, -r.Y)
                Draw(g)
            End Using
            Return bmp
        End Function

        Friend Sub ItemAdded(i As DiagramItem)
            i.Parent = Me : Items.Add(i)
            TryCast(i, DiagramLink)?.Connect(True)
            Touch()
        End Sub

        ''' <summary>Takes a removed item out of the Z order and selection, with what hangs on it.</summary>
        Friend Sub ItemRemoved(i As DiagramItem)
            Items.Remove(i)
            If Selection.Items.Remove(i) Then OnSelectionChanged()
            If m_active Is i Then m_active = Nothing
            Dim n = TryCast(i, DiagramNode)
            If n IsNot Nothing Then
                For Each l In n.LinkList.ToList() : Links.Remove(l) : Next
                n.Container?.Children.Remove(n) : n.Container = Nothing
                TryCast(n, ContainerNode)?.Children.ForEach(Sub(c) c.Container = Nothing)
                TryCast(n, ContainerNode)?.Children.Clear()
                If n.SubordinateGroup IsNot Nothing AndAlso n.SubordinateGroup.AutoDeleteItems Then
                    For Each a In n.SubordinateGroup.AttachedNodes : Nodes.Remove(a) : Next
                End If
                n.MasterGroup?.Detach(n)
            End If
            TryCast(i, DiagramLink)?.Connect(False)
            i.Parent = Nothing : Touch()
        End Sub
    End Class

    Public Class DiagramPage
        Inherits Diagram
        Public Property Title As String
    End Class

    ''' <summary>A set of pages; the events of every page are raised here too.</summary>
    Public Class DiagramDocument
        Inherits Diagram
        Public ReadOnly Property Pages As New DiagramPageCollection(Me)
    End Class

    Public Class DiagramPageCollection
        Inherits Collection(Of DiagramPage)
        Private ReadOnly m_doc As DiagramDocument
        Friend Sub New(doc As DiagramDocument)
            m_doc = doc
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As DiagramPage)
            MyBase.InsertItem(index, item) : item.Doc = m_doc : m_doc.Touch()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Doc = Nothing : MyBase.RemoveItem(index) : m_doc.Touch()
        End Sub
    End Class

    Public Class DiagramNodeCollection
        Inherits Collection(Of DiagramNode)
        Private ReadOnly m_d As Diagram
        Friend Sub New(d As Diagram)
            m_d = d
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As DiagramNode)
            If Contains(item) Then Return
            MyBase.InsertItem(index, item) : m_d.ItemAdded(item)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim n = Me(index)
            MyBase.RemoveItem(index) : m_d.ItemRemoved(n)
        End Sub
    End Class

    Public Class DiagramLinkCollection
        Inherits Collection(Of DiagramLink)
        Private ReadOnly m_d As Diagram
        Friend Sub New(d As Diagram)
            m_d = d
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As DiagramLink)
            If Contains(item) Then Return
            MyBase.InsertItem(index, item) : m_d?.ItemAdded(item)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim l = Me(index)
            MyBase.RemoveItem(index) : m_d?.ItemRemoved(l)
        End Sub
    End Class

    Public Class Selection
        Private ReadOnly m_d As Diagram
        Public ReadOnly Property Items As New List(Of DiagramItem)
        Public Property AllowMultipleSelection As Boolean = True
        Friend Sub New(d As Diagram)
            m_d = d
        End Sub
        Public ReadOnly Property Nodes As List(Of DiagramNode)
            Get
                Return Items.OfType(Of DiagramNode)().ToList()
            End Get
        End Property
        Public Sub AddItem(item As DiagramItem)
            If item Is Nothing OrElse Items.Contains(item) Then Return
            If Not AllowMultipleSelection Then Clear()
            Items.Add(item) : m_d.OnSelectionChanged()
        End Sub
        Public Sub RemoveItem(item As DiagramItem)
            If Not Items.Remove(item) Then Return
            If m_d.ActiveItem Is item Then m_d.ClearActive()
            If TypeOf item Is DiagramNode Then m_d.OnNodeDeselected(New NodeEventArgs(DirectCast(item, DiagramNode)))
            m_d.OnSelectionChanged()
        End Sub
        Public Sub Clear()
            If Items.Count = 0 Then Return
            Dim old = Items.ToList()
            Items.Clear() : m_d.ClearActive()
            For Each n In old.OfType(Of DiagramNode)() : m_d.OnNodeDeselected(New NodeEventArgs(n)) : Next
            m_d.OnSelectionChanged()
        End Sub
    End Class

    ''' <summary>Creates items that join the diagram at once.</summary>
    Public Class Factory
        Private ReadOnly m_d As Diagram
        Friend Sub New(d As Diagram)
            m_d = d
        End Sub
        Public Function CreateShapeNode(x As Single, y As Single, w As Single, h As Single, shape As Shape) As ShapeNode
            Dim n As New ShapeNode(m_d) With {.Bounds = New RectangleF(x, y, w, h), .Shape = shape}
            m_d.Nodes.Add(n)
            Return n
        End Function
        Public Function CreateDiagramLink(origin As DiagramNode, destination As DiagramNode) As DiagramLink
            Dim l As New DiagramLink(m_d, origin.GetCenter(), destination.GetCenter()) With {.Origin = origin, .Destination = destination}
            m_d.Links.Add(l)
            Return l
        End Function
        Public Function CreateDiagramLink(origin As DiagramNode, endPoint As PointF) As DiagramLink
            Dim l As New DiagramLink(m_d, origin.GetCenter(), endPoint) With {.Origin = origin}
            m_d.Links.Add(l)
            Return l
        End Function
        Public Function CreateGroup(mainItem As DiagramNode) As Group
            mainItem.SubordinateGroup = New Group(mainItem)
            Return mainItem.SubordinateGroup
        End Function
    End Class

    Public Class Style
        Public Property Brush As Brush
    End Class
    Public Class ShapeNodeStyle
        Inherits Style
    End Class
    Public Class ContainerNodeStyle
        Inherits Style
    End Class

    ''' <summary>Styles by item type; an item without its own brush takes the style of its type or nearest base type.</summary>
    Public Class Theme
        Private ReadOnly m_styles As New Dictionary(Of Type, Style)
        Public Sub RegisterStyle(itemType As Type, style As Style)
            m_styles(itemType) = style
        End Sub
        Friend Function StyleFor(t As Type) As Style
            While t IsNot Nothing
                If m_styles.ContainsKey(t) Then Return m_styles(t)
                t = t.BaseType
            End While
            Return Nothing
        End Function
    End Class

End Namespace
