' Stand-in for MindFusion.Diagramming.WinForms and MindFusion.Common.WinForms helper controls (not available here): the overview,
' the ruler that hosts a view, the shape tool bar and the zoom slider.
Imports MindFusion.Diagramming

Namespace MindFusion.Diagramming.WinForms

    ''' <summary>The whole current page in small, with the view's visible part framed; clicking or dragging scrolls the view there.</summary>
    Public Class Overview
        Inherits Control
        Private m_view As DiagramView
        Public Property FitAll As Boolean = True

        Public Sub New()
            DoubleBuffered = True : ResizeRedraw = True
        End Sub
        Public Property DiagramView As DiagramView
            Get
                Return m_view
            End Get
            Set(value As DiagramView)
                If m_view IsNot Nothing Then RemoveHandler m_view.Invalidated, AddressOf ViewChanged
                m_view = value
                If value IsNot Nothing Then AddHandler value.Invalidated, AddressOf ViewChanged
                Invalidate()
            End Set
        End Property
        Private Sub ViewChanged(sender As Object, e As InvalidateEventArgs)
            Invalidate()
        End Sub
        Private Function FitScale(b As RectangleF) As Single
            Return If(FitAll AndAlso b.Width > 0 AndAlso b.Height > 0, Math.Min(ClientSize.Width / b.Width, ClientSize.Height / b.Height), 0.1F)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.Clear(BackColor)
            Dim d = m_view?.Diagram
            If d Is Nothing Then Return
            Dim b = d.Bounds, s = FitScale(b), g = e.Graphics
            g.ScaleTransform(s, s) : g.TranslateTransform(-b.X, -b.Y)
            d.Draw(g)
            Dim v = m_view.Viewport
            Using p As New Pen(Color.Red, 2 / s) : g.DrawRectangle(p, v.X, v.Y, v.Width, v.Height) : End Using
        End Sub
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e) : ScrollView(e)
        End Sub
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e) : ScrollView(e)
        End Sub
        Private Sub ScrollView(e As MouseEventArgs)
            If e.Button <> MouseButtons.Left OrElse m_view?.Diagram Is Nothing Then Return
            Dim b = m_view.Diagram.Bounds, s = FitScale(b)
            m_view.CenterOn(New PointF(e.X / s + b.X, e.Y / s + b.Y))
        End Sub
    End Class

    ''' <summary>Takes the view inside itself and draws document-unit scales above and left of it.</summary>
    Public Class Ruler
        Inherits Panel
        Private Const S As Integer = 18
        Private m_view As DiagramView, m_home As Control, m_index As Integer
        Public Property EnableGuides As Boolean
        Public Property HorizontalScaleVisible As Boolean = True
        Public Property VerticalScaleVisible As Boolean = True
        Public Property ShowIcon As Boolean
        Public Property TextColor As Color = SystemColors.ControlText
        ''' <summary>
        ''' Unit, EnableGuides and ShowIcon are only stored in this stub, which always numbers the
        ''' scales in document units at the view's zoom and draws no guides or icon, whereas the
        ''' library's ruler draws by them.
        ''' </summary>
        Public Property Unit As MindFusion.Drawing.MeasureUnit

        Public Sub New()
            DoubleBuffered = True : ResizeRedraw = True
        End Sub
        ''' <summary>Setting a view moves it into the ruler; Nothing gives it back to its former parent.</summary>
        Public Property DiagramView As DiagramView
            Get
                Return m_view
            End Get
            Set(value As DiagramView)
                If value Is m_view Then Return
                If m_view IsNot Nothing Then
                    RemoveHandler m_view.Invalidated, AddressOf ViewChanged
                    m_view.Parent = m_home
                    m_home?.Controls.SetChildIndex(m_view, m_index)
                End If
                m_view = value
                If value IsNot Nothing Then
                    m_home = value.Parent : m_index = If(m_home?.Controls.GetChildIndex(value), 0)
                    Padding = New Padding(If(VerticalScaleVisible, S, 0), If(HorizontalScaleVisible, S, 0), 0, 0)
                    value.Parent = Me : value.Dock = DockStyle.Fill
                    AddHandler value.Invalidated, AddressOf ViewChanged
                End If
                Invalidate()
            End Set
        End Property
        Private Sub ViewChanged(sender As Object, e As InvalidateEventArgs)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If m_view Is Nothing Then Return
            Dim z = m_view.ZoomFactor / 100, st = 10.0F, g = e.Graphics
            While st * z < 50 : st *= 2 : End While
            Using b As New SolidBrush(TextColor), p As New Pen(TextColor)
                If HorizontalScaleVisible Then
                    For v = CSng(Math.Floor(m_view.ScrollX / st) * st) To m_view.ScrollX + m_view.Width / z Step st
                        Dim x = Padding.Left + (v - m_view.ScrollX) * z
                        g.DrawLine(p, x, S \ 2, x, S) : g.DrawString(v.ToString(), Font, b, x + 1, 0)
                    Next
                End If
                If VerticalScaleVisible Then
                    For v = CSng(Math.Floor(m_view.ScrollY / st) * st) To m_view.ScrollY + m_view.Height / z Step st
                        Dim y = Padding.Top + (v - m_view.ScrollY) * z
                        g.DrawLine(p, S \ 2, y, S, y) : g.DrawString(v.ToString(), Font, b, 0, y + 1)
                    Next
                End If
            End Using
        End Sub
    End Class

    ''' <summary>A button for each shape (the listed ids, or the whole shape library), drawn in the fill colour.</summary>
    Public Class ShapeToolBar
        Inherits ToolStrip
        Private m_ids As String(), m_fill As Color, m_size As New Size(32, 32), m_showText As Boolean
        Public Event ShapeClicked As EventHandler(Of ShapeEventArgs)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Property Shapes As String()
            Get
                Return m_ids
            End Get
            Set(value As String())
                m_ids = value : Rebuild()
            End Set
        End Property
        Public Property ShapeFillColor As Color
            Get
                Return m_fill
            End Get
            Set(value As Color)
                m_fill = value : Rebuild()
            End Set
        End Property
        Public Property ButtonImageSize As Size
            Get
                Return m_size
            End Get
            Set(value As Size)
                m_size = value : Rebuild()
            End Set
        End Property
        Public Property ShowText As Boolean
            Get
                Return m_showText
            End Get
            Set(value As Boolean)
                m_showText = value : Rebuild()
            End Set
        End Property

        Private Sub Rebuild()
            Items.Clear()
            Dim list = If(m_ids?.Select(AddressOf Shape.FromId).Where(Function(x) x IsNot Nothing), Shape.Shapes)
            For Each s In list.ToList()
                Dim bmp As New Bitmap(Math.Max(m_size.Width, 4), Math.Max(m_size.Height, 4)), sh = s
                Using g = Graphics.FromImage(bmp)
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    s.Draw(g, New RectangleF(1, 1, bmp.Width - 3, bmp.Height - 3), New MindFusion.Drawing.SolidBrush(If(m_fill.IsEmpty, Color.LightGray, m_fill)), New MindFusion.Drawing.Pen(Color.Black))
                End Using
                Dim b As New ToolStripButton(If(m_showText, s.DisplayName, Nothing), bmp) With {.ToolTipText = s.DisplayName, .ImageScaling = ToolStripItemImageScaling.None,
                    .TextImageRelation = TextImageRelation.ImageAboveText, .DoubleClickEnabled = True}
                AddHandler b.Click, Sub()
                                        For Each x In Items.OfType(Of ToolStripButton)() : x.Checked = x Is b : Next
                                        RaiseEvent ShapeClicked(Me, New ShapeEventArgs(sh))
                                    End Sub
                AddHandler b.DoubleClick, Sub() OnDoubleClick(EventArgs.Empty)
                Items.Add(b)
            Next
        End Sub
    End Class

End Namespace

Namespace MindFusion.Common.WinForms

    Public Enum TickPosition
        None
        Left
        Right
        Both
    End Enum

    ''' <summary>A slider of the target view's zoom factor (10-500 %), kept in step both ways.</summary>
    Public Class ZoomControl
        Inherits TrackBar
        Private m_target As MindFusion.Diagramming.WinForms.DiagramView, m_tick As TickPosition, m_sync As Boolean

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            Orientation = Orientation.Vertical : Minimum = 10 : Maximum = 500 : TickFrequency = 50 : Value = 100
        End Sub
        Public Property TickPosition As TickPosition
            Get
                Return m_tick
            End Get
            Set(value As TickPosition)
                m_tick = value
                TickStyle = {TickStyle.None, TickStyle.TopLeft, TickStyle.BottomRight, TickStyle.Both}(value)
            End Set
        End Property
        Public Property Target As MindFusion.Diagramming.WinForms.DiagramView
            Get
                Return m_target
            End Get
            Set(value As MindFusion.Diagramming.WinForms.DiagramView)
                If m_target IsNot Nothing Then RemoveHandler m_target.ZoomChanged, AddressOf Sync
                m_target = value
                If value IsNot Nothing Then AddHandler value.ZoomChanged, AddressOf Sync : Sync(Me, EventArgs.Empty)
            End Set
        End Property
        Private Sub Sync(sender As Object, e As EventArgs)
            m_sync = True
            Value = CInt(Math.Max(Minimum, Math.Min(Maximum, m_target.ZoomFactor)))
            m_sync = False
        End Sub
        Protected Overrides Sub OnValueChanged(e As EventArgs)
            MyBase.OnValueChanged(e)
            If Not m_sync AndAlso m_target IsNot Nothing Then m_target.ZoomFactor = Value
        End Sub
    End Class

End Namespace
