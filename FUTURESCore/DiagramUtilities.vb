' Shared drawing defaults for MindFusion diagrams live here as constants, shared pen and brush
' fields, and getters that build fresh fonts, string formats and brushes. The module also has
' helpers that create and remove diagram links and that register a set of custom "ftr_" shapes in
' the shape library. The ReadOnly fields hold one shared object each, so a change made to one of
' them shows up wherever it is used. The getter properties return a new object on every call. The
' container and label styles are built on first access and then cached. CreateFutureShapes must
' have run before IsShapeIDValid or GetFutureShapeIDs can find any "ftr_" ids.
Imports System.Drawing
Imports MindFusion.Diagramming

Public Module DiagramUtilities
    ''' <summary>
    ''' The value also serves as the coordinate 20 inside several templates in CreateFutureShapes,
    ''' so changing it also reshapes the Pipeline, Vessel and Flare shapes.
    ''' </summary>
    Public Const MAP_MARGIN As Single = 20.0! ' This is so that the top shapes (rectangles and ellipses) have squared corners
    Public Const MAX_TAB_SIZE As Integer = 300
    Public ReadOnly MAP_DEFAULTBACKCOLOR As Color = Color.SandyBrown
    Public INITIAL_LOCATION As PointF = New PointF(0.0!, 0.0!)
    Public Const MINIMUM_MOUSEMOVE As Integer = 5
    ' These values are applied to IMapItems in FUTURESGUI
    Public Const HIGHLIGHTED_LINE_MULTIPLIER As Single = 3.0!
    ' Sizes
    Public Const PICTUREBOX_WIDTHDEFAULT As Single = 105.0!
    Public Const PICTUREBOX_HEIGHTDEFAULT As Single = 49.0!
    Public Const PICTUREBOX_TITLEHEIGHT_DEFAULT As Single = 17.0!
    Public Const MODIFICATION_AND_CONSTRAINT_SIZE As Single = 7.0! ' These are the default size of the picture. The block version shrinks the shape to 70% of the original
    ''' <summary>
    ''' CreateNewLinkFromNode uses this as the gap between a node's left edge and the free end of a
    ''' link that has no destination. It is also the 40-unit arc height in the Pipeline shape and an
    ''' x coordinate in the Flare shape.
    ''' </summary>
    Public Const LENGTH_OF_ORPHAN_LINK As Single = 40.0!
    ''' <summary>
    ''' Sets the link head, base and intermediate decoration sizes. It also doubles as the
    ''' coordinate 10 in several shape templates, so changing it moves those outlines too.
    ''' </summary>
    Public Const ARROWHEAD_SIZE As Single = 10
    Public Const MaxFontSize As Single = 8.0!
    Public Const minFontSize As Single = 5.0!
    ' Shapes
    Public ReadOnly DefaultShape As Shape = Shapes.Rectangle
    ''' <summary>
    ''' Ties the default node size to the default picture-box width, currently 105.
    ''' </summary>
    Public ReadOnly DefaultSize As Single = PICTUREBOX_WIDTHDEFAULT
    Public ReadOnly DefaultShapeAspectRatio As Single = 0.5!
    ' Colors
    Public ReadOnly DefaultFillColor As Color = Color.LightGray
    Public ReadOnly DefaultTextColor As Color = Color.Black
    Public ReadOnly DefaultTextPosition As TextPositions = TextPositions.Inside
    ' Pens
    Public ReadOnly DefaultPenColor As Color = Color.Black
    ''' <summary>
    ''' This is one shared pen instance, so any change to its width or color affects every item that
    ''' was given this pen.
    ''' </summary>
    Public ReadOnly DefaultPen As MindFusion.Drawing.Pen = New MindFusion.Drawing.Pen(DefaultPenColor)
    ' Labels
    Public ReadOnly Property DefaultTextFont As Font
        Get
            ' Each call builds a new Font in the system message-box family at 8 points bold, which
            ' equals MaxFontSize. Callers get independent objects.
            Return New Font(SystemFonts.MessageBoxFont.Name, 8.0!, FontStyle.Bold)
        End Get
    End Property
    ' TextFmt
    Public ReadOnly Property CenteredStringFormat As StringFormat
        Get
            ' A new format is built on every access, so a caller can change its alignment without
            ' affecting other callers. The text is centered both ways and trimmed at word
            ' boundaries.
            Dim r As New StringFormat
            r.Alignment = StringAlignment.Center
            r.LineAlignment = StringAlignment.Center
            r.Trimming = StringTrimming.Word
            Return r
        End Get
    End Property
    Public ReadOnly Property LeftMiddleStringFormat As StringFormat
        Get
            ' Same as CenteredStringFormat except the horizontal alignment is Near, which gives
            ' left-aligned text centered vertically.
            Dim nsf As New StringFormat
            With nsf
                ' The default is near the top with vcenter set to false
                .Alignment = StringAlignment.Near
                .LineAlignment = StringAlignment.Center
                .Trimming = StringTrimming.Word
            End With
            Return nsf
        End Get
    End Property
    ' Brushes
    Public ReadOnly Property DefaultBackBrush As MindFusion.Drawing.Brush
        Get
            ' Returns a new brush per call, unlike DefaultLabelBackBrush and the other brush
            ' fields below, which are single shared instances.
            Return New MindFusion.Drawing.SolidBrush(DefaultFillColor)
        End Get
    End Property
    Public ReadOnly Property DefaultTextBrush As MindFusion.Drawing.Brush
        Get
            Return New MindFusion.Drawing.SolidBrush(DefaultTextColor)
        End Get
    End Property
    ' Specific to future
    Public ReadOnly DefaultParentLineWeight As Double = 2
    Public ReadOnly DefaultStepParentLineWeight As Double = 1
    Public ReadOnly DefaultProdInjLineWeight As Single = 3
    Public ReadOnly DefaultProductionLineColor As Color = Color.Black

    ''' <summary>
    ''' Without a destination the link ends at a free point to the left of the origin, halfway down
    ''' its height. For example, with origin bounds X=100, Y=50, H=49 the end point is (60, 74.5).
    ''' The origin must already belong to a diagram, because its Parent supplies the factory.
    ''' </summary>
    Public Function CreateNewLinkFromNode(ByVal originNode As DiagramNode, _
                Optional ByVal destinationNode As DiagramNode = Nothing) As DiagramLink
        Dim newLink As DiagramLink
        If destinationNode Is Nothing Then
            Dim originRect As RectangleF = originNode.Bounds
            ' Set a dummy linkEndPoint
            newLink = originNode.Parent.Factory.CreateDiagramLink(originNode, New PointF(originRect.X - LENGTH_OF_ORPHAN_LINK, originRect.Y + originRect.Height / 2))
        Else
            ' Parents are compared by reference, so both nodes must sit in the very same diagram
            ' object or a FUTUREException is raised before anything is created.
            If Not originNode.Parent Is destinationNode.Parent Then Throw New FUTUREException("Attempted to create link between nodes on different maps.")
            newLink = originNode.Parent.Factory.CreateDiagramLink(originNode, destinationNode)
        End If
        With newLink
            ' Only the end can be dragged, and the start stays fixed on the origin. The link goes
            ' on layer 0 at the bottom of the z-order, so nodes draw over it.
            .AllowMoveEnd = True
            .AllowMoveStart = False
            .AutoSnapToNode = True
            .Dynamic = True
            .LayerIndex = 0
            .ZBottom(True)
            .HeadShapeSize = ARROWHEAD_SIZE
            .BaseShapeSize = ARROWHEAD_SIZE
            .IntermediateShapeSize = ARROWHEAD_SIZE
        End With
        Return newLink
    End Function
    ''' <summary>
    ''' The link is created to a caller-supplied destination node. Unlike CreateNewLinkFromNode,
    ''' this method does not check that both nodes share a diagram.
    ''' </summary>
    Public Function CreateNewProdInjLink(ByVal nodeToAttachTo As DiagramNode, ByVal dummyDestinationNode As DiagramNode) As DiagramLink
        Dim originRect As RectangleF = nodeToAttachTo.Bounds
        ' Set a dummy linkEndPoint
        Dim newLink As DiagramLink = nodeToAttachTo.Parent.Factory.CreateDiagramLink(nodeToAttachTo, dummyDestinationNode)
        With newLink
            ' The link is locked with both ends fixed and made a single-segment polyline, which
            ' gives one straight segment that the user cannot reshape. Dynamic is off, so the
            ' arrowhead does not pivot as the nodes move.
            .Locked = True
            .AllowMoveEnd = False
            .AllowMoveStart = False
            .AutoSnapToNode = True
            .Dynamic = False ' False: don't pivot arrowhead
            .LayerIndex = 0
            .ZBottom(True)
            .HeadShapeSize = ARROWHEAD_SIZE
            .BaseShapeSize = ARROWHEAD_SIZE
            .Shape = LinkShape.Polyline
            .SegmentCount = 1
        End With
        Return newLink
    End Function

    ''' <summary>
    ''' The parameter is ByRef, so the caller's variable is always set to Nothing. A null link, or a
    ''' link with no parent diagram, is simply cleared without any removal.
    ''' </summary>
    Public Sub RemoveLink(ByRef linkToRemove As DiagramLink)
        If Not linkToRemove Is Nothing AndAlso Not linkToRemove.Parent Is Nothing Then
            linkToRemove.Parent.Links.Remove(linkToRemove)
        End If
        linkToRemove = Nothing
    End Sub
    Public ReadOnly DefaultLabelBackBrush As MindFusion.Drawing.SolidBrush = New MindFusion.Drawing.SolidBrush(Color.White)
    Public ReadOnly transparentBrush As MindFusion.Drawing.SolidBrush = New MindFusion.Drawing.SolidBrush(Color.Transparent)
    ''' <summary>
    ''' Black at alpha 50 gives a translucent dark backing for highlighted captions.
    ''' </summary>
    Public ReadOnly highlightedCaptionBackBrush As MindFusion.Drawing.SolidBrush = New MindFusion.Drawing.SolidBrush(Color.FromArgb(50, Color.Black))
    Public ReadOnly wellsLabelBrush As MindFusion.Drawing.SolidBrush = New MindFusion.Drawing.SolidBrush(Color.White)
    Public ReadOnly normalCaptionBackBrush As MindFusion.Drawing.SolidBrush = New MindFusion.Drawing.SolidBrush(Color.White)
    Public ReadOnly normalLinePen As MindFusion.Drawing.Pen = New MindFusion.Drawing.Pen(Color.Black, 1.0!)
    ''' <summary>
    ''' Its width of 3 against the width of 1 for normalLinePen matches HIGHLIGHTED_LINE_MULTIPLIER,
    ''' but it is written as a literal and not derived from that constant.
    ''' </summary>
    Public ReadOnly highlightedLinePen As MindFusion.Drawing.Pen = New MindFusion.Drawing.Pen(Color.Black, 3.0!)
    Public ReadOnly transparentPen As MindFusion.Drawing.Pen = New MindFusion.Drawing.Pen(Color.Transparent)
    Public ReadOnly Property FutureContainerStyle As ContainerNodeStyle
        Get
            ' The style is built on the first read and reused afterwards, so every caller shares
            ' one ContainerNodeStyle instance.
            If m_futureContainerStyle Is Nothing Then
                CreateFutureContainerStyle()
            End If
            Return m_futureContainerStyle
        End Get
    End Property
    Private m_futureContainerStyle As ContainerNodeStyle
    Public ReadOnly Property FutureLabelStyle As ShapeNodeStyle
        Get
            If m_futureLabelStyle Is Nothing Then
                CreateFutureLabelStyle()
            End If
            Return m_futureLabelStyle
        End Get
    End Property
    Private m_futureLabelStyle As ShapeNodeStyle
    Private Sub CreateFutureContainerStyle()
        Dim cns As New ContainerNodeStyle
        ' The fill is light gray at alpha 200, slightly translucent. The label style uses the same
        ' color with a separate brush object.
        cns.Brush = New MindFusion.Drawing.SolidBrush(Color.FromArgb(200, Color.LightGray))
        m_futureContainerStyle = cns
    End Sub
    Private Sub CreateFutureLabelStyle()
        Dim lns As New ShapeNodeStyle
        lns.Brush = New MindFusion.Drawing.SolidBrush(Color.FromArgb(200, Color.LightGray))
        m_futureLabelStyle = lns
    End Sub
    Public Function IsShapeIDValid(ByVal shapeID As String) As Boolean
        ' Null, empty and whitespace ids return False before the library lookup. Any other id is
        ' valid only if Shape.FromId finds a registered shape.
        If String.IsNullOrWhiteSpace(shapeID) Then Return False
        Return Not (MindFusion.Diagramming.Shape.FromId(shapeID) Is Nothing)
    End Function
    ''<summary>
    ''Create string from Font
    ''</summary>
    Public Function GetFontDetailsAsString(ByVal fontToUse As Font) As String
        ' A null font yields an empty string. ConvertToInvariantString makes the text independent
        ' of the current culture, for example the decimal separator in the font size.
        If fontToUse Is Nothing Then Return String.Empty
        Dim fc As New FontConverter
        Return fc.ConvertToInvariantString(fontToUse)
    End Function
    ''' <summary>
    ''' Templates use a 0-100 grid scaled to the node bounds. The shapes are not stored in
    ''' variables; they are later found by id through Shape.FromId and Shape.Shapes.
    ''' </summary>
    Public Sub CreateFutureShapes()
        ' Only add them once.
        If Not IsShapeIDValid("ftr_Pipeline") Then
            ' With ARROWHEAD_SIZE=10, MAP_MARGIN=20 and LENGTH_OF_ORPHAN_LINK=40, this outline is
            ' a horizontal capsule. Straight edges run from x 10 to 90 at y 30 and y 70, joined by
            ' 20×40 half-ellipse caps at x 80 and x 0. The decoration fills the left cap gray.
            With New Shape({New LineTemplate(ARROWHEAD_SIZE, 30.0!, 90.0!, 30.0!), _
                            New ArcTemplate(80.0!, 30.0!, MAP_MARGIN, LENGTH_OF_ORPHAN_LINK, -90.0!, 180.0!), _
                            New LineTemplate(90.0!, 70.0!, ARROWHEAD_SIZE, 70.0!), _
                            New ArcTemplate(0.0!, 30.0!, MAP_MARGIN, LENGTH_OF_ORPHAN_LINK, 90.0!, 180.0!)}, _
                            Nothing, _
                            {New LineTemplate(15.0!, 65.0!, 85.0!, 35.0!), New LineTemplate(85.0!, 35.0!, 15.0!, 65.0!)}, _
                            Drawing2D.FillMode.Winding, "ftr_Pipeline", _
                            {New ShapeDecoration({New ArcTemplate(0.0!, 30.0!, MAP_MARGIN, LENGTH_OF_ORPHAN_LINK, 0, 360.0!)}, _
                                                 New MindFusion.Drawing.SolidBrush(Color.Gray), _
                                                 Drawing2D.FillMode.Winding, _
                                                 Nothing)})
                .DisplayName = "Pipeline"
            End With
            ' The 270° arc leaves a 90° gap at the bottom. On a circle centered at (50,45) with
            ' radius 45, the point at 45° is about (50+31.8, 45+31.8), which gives the 81.8/76.8
            ' and 18.2/76.8 points. From these, the legs run down to a flat base at y 100.
            With New Shape({New ArcTemplate(5.0!, 0.0!, 90.0!, 90.0!, -225.0!, 270.0!), _
                                New LineTemplate(81.8!, 76.8!, 100.0!, 100.0!), _
                                New LineTemplate(100.0!, 100.0!, 0.0!, 100.0!), _
                                New LineTemplate(0.0!, 100.0!, 18.2!, 76.8!)}, _
                                    {New ArcTemplate(5.0!, 0.0!, 90.0!, 90.0!, 45.0!, 90.0!)}, _
                                    Nothing, _
                                    Drawing2D.FillMode.Winding, "ftr_Pump1")
                .DisplayName = "Pump1"
            End With
            ' A full circle with two lines that meet at the right middle (100,50), one from the
            ' bottom center and one from the top center.
            With New Shape({New ArcTemplate(0.0!, 0.0!, 100.0!, 100.0!, 0.0!, 360.0!)}, _
                                    {New LineTemplate(50.0!, 100.0!, 100.0!, 50.0!), _
                                     New LineTemplate(50.0!, 0.0!, 100.0!, 50.0!)}, _
                                     Nothing, _
                                    Drawing2D.FillMode.Winding, "ftr_Pump2")
                .DisplayName = "Pump2"
            End With
            ' A vertical capsule. Bezier caps lie above y 20 and below y 80, with straight sides
            ' at x 10 and x 90. The two extra lines mark the cap seams, and the last array is the
            ' 10..90 × 20..80 rectangle between them.
            With New Shape({New BezierTemplate(ARROWHEAD_SIZE, MAP_MARGIN, ARROWHEAD_SIZE, 0.0!, 30.0!, 0.0!, 50.0!, 0.0!), _
                            New BezierTemplate(50.0!, 0.0!, 70.0!, 0.0!, 90.0!, 0.0!, 90.0!, MAP_MARGIN), _
                            New LineTemplate(90.0!, MAP_MARGIN, 90.0!, 80.0!), _
                            New BezierTemplate(90.0!, 80.0!, 90.0!, 100.0!, 70.0!, 100.0!, 50.0!, 100.0!), _
                            New BezierTemplate(50.0!, 100.0!, 30.0!, 100.0!, ARROWHEAD_SIZE, 100.0!, ARROWHEAD_SIZE, 80.0!), _
                            New LineTemplate(ARROWHEAD_SIZE, 80.0!, ARROWHEAD_SIZE, MAP_MARGIN)}, _
                            {New LineTemplate(90.0!, MAP_MARGIN, ARROWHEAD_SIZE, MAP_MARGIN), _
                                New LineTemplate(90.0!, 80.0!, ARROWHEAD_SIZE, 80.0!)}, _
                            {New LineTemplate(90.0!, MAP_MARGIN, 90.0!, 80.0!), _
                                New LineTemplate(90.0!, 80.0!, ARROWHEAD_SIZE, 80.0!), _
                                New LineTemplate(ARROWHEAD_SIZE, 80.0!, ARROWHEAD_SIZE, MAP_MARGIN), _
                                New LineTemplate(ARROWHEAD_SIZE, MAP_MARGIN, 90.0!, MAP_MARGIN)}, _
                            Drawing2D.FillMode.Winding, "ftr_Vessel")
                .DisplayName = "Vessel"
            End With
            ' The same capsule turned sideways. The caps sit left of x 20 and right of x 80, the
            ' sides at y 10 and y 90, and the inner rectangle spans 20..80 × 10..90.
            With New Shape({New BezierTemplate(MAP_MARGIN, ARROWHEAD_SIZE, 0.0!, ARROWHEAD_SIZE, 0.0!, 30.0!, 0.0!, 50.0!), _
                            New BezierTemplate(0.0!, 50.0!, 0.0!, 70.0!, 0.0!, 90.0!, MAP_MARGIN, 90.0!), _
                            New LineTemplate(MAP_MARGIN, 90.0!, 80.0!, 90.0!), _
                            New BezierTemplate(80.0!, 90.0!, 100.0!, 90.0!, 100.0!, 70.0!, 100.0!, 50.0!), _
                            New BezierTemplate(100.0!, 50.0!, 100.0!, 30.0!, 100.0!, ARROWHEAD_SIZE, 80.0!, ARROWHEAD_SIZE), _
                            New LineTemplate(80.0!, ARROWHEAD_SIZE, MAP_MARGIN, ARROWHEAD_SIZE)}, _
                            {New LineTemplate(MAP_MARGIN, 90.0!, MAP_MARGIN, ARROWHEAD_SIZE), _
                                New LineTemplate(80.0!, 90.0!, 80.0!, ARROWHEAD_SIZE)}, _
                            {New LineTemplate(MAP_MARGIN, 90.0!, 80.0!, 90.0!), _
                                New LineTemplate(80.0!, 90.0!, 80.0!, ARROWHEAD_SIZE), _
                                New LineTemplate(80.0!, ARROWHEAD_SIZE, MAP_MARGIN, ARROWHEAD_SIZE), _
                                New LineTemplate(MAP_MARGIN, ARROWHEAD_SIZE, MAP_MARGIN, 90.0!)}, _
                            Drawing2D.FillMode.Winding, "ftr_Vessel_Horizontal")
                .DisplayName = "Vessel (Horizontal)"
            End With
            ' A trapezoid. The left edge spans the full height, and the right edge is shortened to
            ' y 30..70.
            With New Shape({New LineTemplate(0.0!, 100.0!, 0.0!, 100.0!), _
                        New LineTemplate(0.0!, 100.0!, 100.0!, 70.0!), _
                        New LineTemplate(100.0!, 70.0!, 100.0!, 30.0!), _
                        New LineTemplate(100.0!, 30.0!, 0.0!, 0.0!), _
                        New LineTemplate(0.0!, 0.0!, 0.0!, 100.0!)}, _
                        Drawing2D.FillMode.Winding, "ftr_Compressor1")
                .DisplayName = "Compressor1"
            End With
            ' A body from y 32 to 100 across the full width, with shoulders rising to a narrow
            ' neck between x 38 and 62 at the top.
            With New Shape({New LineTemplate(38.0!, 0.0!, 62.0!, 0.0!), _
                    New LineTemplate(62.0!, 0.0!, 62.0!, 13.0!), _
                    New LineTemplate(62.0!, 13.0!, 100.0!, 32.0!), _
                    New LineTemplate(100.0!, 32.0!, 100.0!, 100.0!), _
                    New LineTemplate(100.0!, 100.0!, 0.0!, 100.0!), _
                    New LineTemplate(0.0!, 100.0!, 0.0!, 32.0!), _
                    New LineTemplate(0.0!, 32.0!, 38.0!, 13.0!), _
                    New LineTemplate(38.0!, 13.0!, 38.0!, 13.0!)}, _
                    Drawing2D.FillMode.Winding, "ftr_Tank")
                .DisplayName = "Tank"
            End With
            With New Shape({New ArcTemplate(0.0!, 0.0!, 100.0!, 100.0!, 0.0!, 360.0!)}, _
                    Drawing2D.FillMode.Winding, "ftr_Circle")
                .DisplayName = "Circle"
            End With
            ' A circle crossed left to right by a zigzag line that runs through (15,50), (35,25),
            ' (65,75) and (85,50).
            With New Shape({New ArcTemplate(0.0!, 0.0!, 100.0!, 100.0!, 0.0!, 360.0!)},
                {New LineTemplate(0.0!, 50.0!, 15.0!, 50.0!),
                 New LineTemplate(15.0!, 50.0!, 35.0!, 25.0!),
                 New LineTemplate(35.0!, 25.0!, 65.0!, 75.0!),
                 New LineTemplate(65.0!, 75.0!, 85.0!, 50.0!),
                 New LineTemplate(85.0!, 50.0!, 100.0!, 50.0!)},
                Nothing,
                Drawing2D.FillMode.Winding, "ftr_HeatExchanger")
                .DisplayName = "Heat Exchanger"
            End With
            With New Shape({New LineTemplate(50.0!, 0.0!, 100.0!, 50.0!), _
                            New LineTemplate(100.0!, 50.0!, 50.0!, 100.0!), _
                            New LineTemplate(50.0!, 100.0!, 0.0!, 50.0!), _
                            New LineTemplate(0.0!, 50.0!, 50.0!, 0.0!)}, _
                            Drawing2D.FillMode.Winding, "ftr_Diamond")
                .DisplayName = "Diamond"
            End With
            With New Shape({New LineTemplate(0.0!, 0.0!, 100.0!, 0.0!), _
                            New LineTemplate(100.0!, 0.0!, 100.0!, 100.0!), _
                            New LineTemplate(100.0!, 100.0!, 0.0!, 100.0!), _
                            New LineTemplate(0.0!, 100.0!, 0.0!, 0.0!)}, _
                            Drawing2D.FillMode.Winding, "ftr_Square")
                .DisplayName = "Square"
            End With
            ' A tapered stack runs from a 10-wide top at y 30 to a 30-wide base at y 100. The
            ' second array draws a flame outline above it between y 0 and y 20, using the same
            ' template constants as coordinates. The third array is the box 10..90 × 50..100.
            With New Shape({New LineTemplate(45.0!, 30.0!, 55.0!, 30.0!), _
                            New LineTemplate(55.0!, 30.0!, 65.0!, 100.0!), _
                            New LineTemplate(65.0!, 100.0!, 35.0!, 100.0!), _
                            New LineTemplate(35.0!, 100.0!, 45.0!, 30.0!)}, _
                            {New ArcTemplate(LENGTH_OF_ORPHAN_LINK, ARROWHEAD_SIZE, MAP_MARGIN, MAP_MARGIN, 0.0!, 180.0!), _
                                New LineTemplate(LENGTH_OF_ORPHAN_LINK, MAP_MARGIN, 50.0!, 0.0!), _
                                New LineTemplate(50.0!, 0.0!, 60.0!, MAP_MARGIN), _
                                New ArcTemplate(46.0!, 16.0!, 8.0!, 8.0!, 0.0!, 180.0!), _
                                New LineTemplate(46.0!, MAP_MARGIN, 50.0!, ARROWHEAD_SIZE), _
                                New LineTemplate(50.0!, ARROWHEAD_SIZE, 54.0!, MAP_MARGIN)}, _
                            {New LineTemplate(90.0!, 50.0!, 90.0!, 100.0!), _
                                New LineTemplate(90.0!, 100.0!, ARROWHEAD_SIZE, 100.0!), _
                                New LineTemplate(ARROWHEAD_SIZE, 100.0!, ARROWHEAD_SIZE, 50.0!), _
                                New LineTemplate(ARROWHEAD_SIZE, 50.0!, 90.0!, 50.0!)}, _
                            Drawing2D.FillMode.Winding, "ftr_Flare")
                .DisplayName = "Flare"
            End With
            ' A stepped outline symmetric about x 50. A 10-wide stem from y 0 to 30 widens in two
            ' 2-unit steps to a body from x 41 to 59, then narrows back at the bottom. The inner
            ' lines trace the step edges down the body.
            With New Shape({New LineTemplate(45.0!, 0.0!, 55.0!, 0.0!), _
                            New LineTemplate(55.0!, 0.0!, 55.0!, 30.0!), _
                            New LineTemplate(55.0!, 30.0!, 57.0!, 30.0!), _
                            New LineTemplate(57.0!, 30.0!, 57.0!, 34.0!), _
                            New LineTemplate(57.0!, 34.0!, 59.0!, 34.0!), _
                            New LineTemplate(59.0!, 34.0!, 59.0!, 92.0!), _
                            New LineTemplate(59.0!, 92.0!, 57.0!, 92.0!), _
                            New LineTemplate(57.0!, 92.0!, 57.0!, 96.0!), _
                            New LineTemplate(57.0!, 96.0!, 55.0!, 96.0!), _
                            New LineTemplate(55.0!, 96.0!, 55.0!, 100.0!), _
                            New LineTemplate(55.0!, 100.0!, 45.0!, 100.0!), _
                            New LineTemplate(45.0!, 100.0!, 45.0!, 96.0!), _
                            New LineTemplate(45.0!, 96.0!, 43.0!, 96.0!), _
                            New LineTemplate(43.0!, 96.0!, 43.0!, 92.0!), _
                            New LineTemplate(43.0!, 92.0!, 41.0!, 92.0!), _
                            New LineTemplate(41.0!, 92.0!, 41.0!, 34.0!), _
                            New LineTemplate(41.0!, 34.0!, 43.0!, 34.0!), _
                            New LineTemplate(43.0!, 34.0!, 43.0!, 30.0!), _
                            New LineTemplate(43.0!, 30.0!, 45.0!, 30.0!), _
                            New LineTemplate(45.0!, 30.0!, 45.0!, 0.0!)}, _
                            {New LineTemplate(55.0!, 30.0!, 55.0!, 96.0!), _
                                New LineTemplate(45.0!, 30.0!, 45.0!, 96.0!), _
                                New LineTemplate(57.0!, 34.0!, 57.0!, 92.0!), _
                                New LineTemplate(43.0!, 34.0!, 43.0!, 92.0!)}, _
                            Nothing, _
                            Drawing2D.FillMode.Winding, "ftr_Well")
                .DisplayName = "Well"
            End With

            ' Nine Bezier lobes, each starting where the previous one ends, close back at (22,26)
            ' to form a cloud outline.
            With New Shape({New BezierTemplate(22.0!, 26.0!, 33.0!, 15.0!, 43.0!, 15.0!, 54.0!, 24.0!), _
                   New BezierTemplate(54.0!, 24.0!, 64.0!, 16.0!, 75.0!, 18.0!, 82.0!, 30.0!), _
                   New BezierTemplate(82.0!, 30.0!, 88.0!, 32.0!, 96.0!, 37.0!, 91.0!, 45.0!), _
                   New BezierTemplate(91.0!, 45.0!, 99.0!, 54.0!, 96.0!, 61.0!, 84.0!, 65.0!), _
                   New BezierTemplate(84.0!, 65.0!, 83.0!, 78.0!, 74.0!, 83.0!, 57.0!, 75.0!), _
                   New BezierTemplate(57.0!, 75.0!, 46.0!, 83.0!, 38.0!, 81.0!, 34.0!, 72.0!), _
                   New BezierTemplate(34.0!, 72.0!, 23.0!, 77.0!, 16.0!, 75.0!, 14.0!, 63.0!), _
                     New BezierTemplate(14.0!, 63.0!, 3.0!, 60.0!, 1.0!, 54.0!, 8.0!, 47.0!), _
                     New BezierTemplate(8.0!, 47.0!, 4.0!, 34.0!, 9.0!, 27.0!, 22.0!, 26.0!)}, _
                   Drawing2D.FillMode.Winding, "ftr_RevisionCloud")
                .DisplayName = "Revision Cloud"
            End With
        End If
    End Sub
    Public Function GetFutureShapeIDs() As String()
        ' The array is first sized to the whole library and trimmed later. For example, 12 shapes
        ' with 3 matches leave found at 2, so the final array has length 3.
        Dim scount As Integer = Shape.Shapes.Count
        Dim ids(scount - 1) As String
        Dim found As Integer = -1
        For i As Integer = 0 To scount - 1
            ' The prefix test is case-insensitive and is "ftr" without the underscore, so any id
            ' beginning with those letters in any case is included, in library order.
            If Shape.Shapes(i).Id.StartsWith("ftr", StringComparison.OrdinalIgnoreCase) Then
                found += 1
                ids(found) = Shape.Shapes(i).Id
            End If
        Next
        ' If nothing matched, found stays -1 and the ReDim yields an empty array instead of
        ' Nothing. An empty library gives an empty array directly, because the loop does not run.
        ReDim Preserve ids(found)
        Return ids
    End Function
End Module
