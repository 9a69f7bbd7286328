' Draws a primary entity as a movable shape node on a MindFusion diagram page, with two companion
' nodes bound to it through its subordinate group. One is a transparent caption node that shows
' the entity's label, and the other is a highlight screen that is filled when the pictogram is
' highlighted. The constructor sets default geometry and styling, and Initialize must run next: it
' tags the node with its entity, adds it to the page, builds the group and creates both
' companions. RefreshPropertiesFromEntity then pulls location, shape, size, rotation, colors,
' caption, tooltip and details text from the entity's pictogram model. Each step writes to the
' diagram only when a cached value differs, and derived classes hook in through the overridable
' color, caption and update methods.
Option Explicit On
Option Infer Off
Option Strict On

Imports FUTURES.Core
Imports MindFusion.Diagramming
Imports MindFusion.Drawing


''' <summary>
''' Base class for Diagram Pictogram (Shape Nodes) of primary entities...
''' such as Wells, Completions, CTanks, MTanks, Sources, InjectionWells 
'''  
''' </summary>
''' <remarks></remarks>
Friend MustInherit Class PrimaryEntityBasePictogram
  Inherits ShapeNode
  Implements IEntityGUI


  ''' <summary>
  ''' Leaves the entity unset, so EntityRepresented and every refresh throw until Initialize has
  ''' run.
  ''' </summary>
  Public Sub New()

    'start by initing with maybe these famous props
    InitializeMainShape(New System.Drawing.Point(0, 0))

  End Sub


  ''' <summary>
  ''' Chains to the parameterless constructor first so default bounds exist before Initialize copies
  ''' them into the caption and highlight nodes.
  ''' </summary>
  Public Sub New(entityToRepresent As IEntityWithGUI, ParentDiagramPage As DiagramPage)
    Me.New()
    Initialize(entityToRepresent, ParentDiagramPage)
  End Sub


  ''' <summary>
  ''' Height is the default width times DefaultShapeAspectRatio, so a width of 40 with a ratio of
  ''' 0.5 gives a 40 x 20 rectangle at the given point.
  ''' </summary>
  Private Sub InitializeMainShape(newLocation As System.Drawing.PointF)
    Dim myState As New RectangleF
    With myState
      .Location = newLocation
      .Size = New SizeF(DiagramUtilities.DefaultSize, DiagramUtilities.DefaultShapeAspectRatio * DiagramUtilities.DefaultSize)
    End With

    'we never want layer zero (or the wells are not clickable)
    Me.LayerIndex = 1

    Me.Bounds = myState
    Me.Shape = DiagramUtilities.DefaultShape
    ' Seeding the cache with the default fill color means UpdateFillAndLineColor replaces the
    ' brush only when the model's effective color differs from the default.
    Me.m_fillColor = DiagramUtilities.DefaultFillColor
    Me.Brush = DiagramUtilities.DefaultBackBrush

    'visibilities
    Me.EnabledHandles = AdjustmentHandles.Move
    ' Only the move handle is enabled, so size and rotation change only through the model in
    ' UpdatePictogramStyle.
    Me.HandlesStyle = HandlesStyle.HatchHandles3
    Me.Expandable = False   'well sometimes need to expand manually (rotated), but not auto

  End Sub


  ''' <summary>
  ''' Method that initializes various properties of pictogram
  ''' as well as attaching caption
  ''' MUST BE CALLED IMMEDIATELY AFTER CONSTRUCTION
  ''' (was previously declared NEW and called with overloaded New constructor)
  ''' </summary>
  ''' <param name="entityRepresented"></param>
  ''' <param name="parentDiagram"></param>
  Public Sub Initialize(
                     ByVal entityRepresented As IEntityWithGUI,
                     ByVal parentDiagram As DiagramPage) _
                     Implements IEntityGUI.Initialize

    ' Tag also carries the entity, so code that holds only the diagram node can reach it.
    m_EntityRepresented = entityRepresented
    Me.Tag = m_EntityRepresented

    ' Adding the node first makes Me.Parent the page, and both companion-creation methods below
    ' add their nodes through Me.Parent.
    parentDiagram.Nodes.Add(Me)
    ' CreateGroup makes this node the group master, and that group is what SubordinateGroup
    ' returns below.
    parentDiagram.Factory.CreateGroup(Me)

    Dim MyGroup As MindFusion.Diagramming.Group = Me.SubordinateGroup
    ' Attached nodes are deleted along with the master and keep the master's containment, but do
    ' not rotate with it, so caption text stays upright when the shape is rotated.
    MyGroup.AutoDeleteItems = True
    MyGroup.FollowMasterContainment = True
    MyGroup.FollowMasterRotation = MindFusion.Diagramming.GroupRotation.None
    MyGroup.Expandable = True

    ' Both companions attach to SubordinateGroup, so they can only be created after the group
    ' exists.
    CreateCaptionShapeNode()

    CreateHighlightScreenNode()

  End Sub




#Region "Node Holders"

  ''' <summary>
  ''' Creates a Shapenode that will hold the caption for the well pictogram
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub CreateCaptionShapeNode()
    m_CaptionNode = New ShapeNode
    ' The caption is a separate node on the same page, not the pictogram's own text, so it can sit
    ' outside the shape.
    Me.Parent.Nodes.Add(m_CaptionNode)
    m_CaptionPlacement = TextPositions.Inside   'need something other than current to force update

    With m_CaptionNode
      .Tag = "Caption"

      .Bounds = Me.Bounds
      .Brush = DiagramUtilities.transparentBrush
      .Pen = DiagramUtilities.transparentPen

      .TextFormat = DiagramUtilities.CenteredStringFormat
      .Font = DiagramUtilities.DefaultTextFont
      Me.m_textColor = DiagramUtilities.DefaultTextColor
      .TextBrush = DiagramUtilities.DefaultTextBrush

      .RotateText = False

      ' Locked so the caption cannot be selected or dragged apart from the pictogram; ZTop on
      ' layer 1 keeps it drawn above other items.
      .Locked = True
      .LayerIndex = 1
      .ZTop(True)

    End With

    ' Side 0 is only a first attachment; UpdateCaptionSizeAndPlacement detaches the caption and
    ' reattaches it with the side that matches the placement.
    Me.SubordinateGroup.AttachToSideMiddle(m_CaptionNode, 0)

    ' The real placement is set only after attaching, and the call below positions the caption
    ' from it.
    m_CaptionPlacement = DiagramUtilities.DefaultTextPosition

    UpdateCaptionSizeAndPlacement()

  End Sub

  Private Sub CreateHighlightScreenNode()
    ' The highlight screen stays transparent until UpdateHighlighted gives it a brush and pen, and
    ' it shares the "Caption" tag with the caption node.
    m_highlightScreenNode = New ShapeNode
    Me.Parent.Nodes.Add(m_highlightScreenNode)

    With m_highlightScreenNode
      .Tag = "Caption"
      .Brush = DiagramUtilities.transparentBrush
      .Pen = DiagramUtilities.transparentPen

      ' These bounds are copied once here; UpdatePictogramStyle copies shape, bounds and rotation
      ' again whenever any of them changes.
      .Bounds = Me.Bounds

      .Locked = True
      .LayerIndex = 1
      .ZTop(True)

    End With

    ' Unlike the caption, this node is never detached and reattached after creation.
    Me.SubordinateGroup.AttachToSideMiddle(m_highlightScreenNode, 0)


  End Sub

#End Region


#Region "Property Definitions"


  ''' <summary>
  ''' Set only by Initialize and cleared by Delete.
  ''' </summary>
  Private m_EntityRepresented As IEntityWithGUI
  Public ReadOnly Property EntityRepresented As IEntityWithGUI Implements IEntityGUI.EntityRepresented
    Get
      ' A pictogram that has not been initialized, or has been deleted, throws here instead of
      ' returning Nothing.
      If Not m_EntityRepresented Is Nothing Then
        Return m_EntityRepresented
      Else
        Throw New FUTUREException("Pictogram has no associated Entity.")
      End If
    End Get
  End Property

  Public ReadOnly Property PrimaryEntityRepresented As IEntityWithPrimaryDiagram
    Get
      ' TryCast yields Nothing for entities that do not implement IEntityWithPrimaryDiagram, and
      ' callers that read PictogramProps from it would then fail.
      Return TryCast(EntityRepresented, IEntityWithPrimaryDiagram)
    End Get
  End Property


  Protected m_IsHighlighted As Boolean = False
  Public Property IsHighlighted As Boolean
    Get
      Return m_IsHighlighted
    End Get
    Set(value As Boolean)
      ' Only a real change repaints the overlay, then clears the cached multiplier so
      ' LineThicknessMultiplier recomputes for the new state before UpdateLineThicknesses runs.
      If Not m_IsHighlighted = value Then
        m_IsHighlighted = value
        UpdateHighlighted()
        'gets reset later
        m_lineThicknessMultiplier = Single.NaN
        UpdateLineThicknesses()
      End If
    End Set
  End Property

  ''' <summary>
  ''' 255 is fully opaque, the value at which GetDynamicColor returns colors unchanged.
  ''' </summary>
  Private m_alphaValue As Integer = 255
  Public Property TransparencyAlphaValue As Integer
    Get
      Return m_alphaValue
    End Get
    Set(value As Integer)

      'limit to 0 to 255
      If value < 0 Then value = 0
      ' Out-of-range values are clamped, e.g. 300 becomes 255 and -5 becomes 0, and recoloring
      ' happens only if the clamped value differs.
      If value > 255 Then value = 255

      If Not m_alphaValue = value Then
        m_alphaValue = value
        UpdatesAfterTransparencyChanged()
      End If

    End Set

  End Property

  ''' <summary>
  ''' Recomputes fill, border and caption text colors so they all pick up the new alpha.
  ''' </summary>
  Protected Overridable Sub UpdatesAfterTransparencyChanged()
    UpdateFillAndLineColor()
    UpdatePictogramLabelEtc()
  End Sub

  ''' <summary>
  ''' NaN marks the value as not yet computed, and the IsHighlighted setter resets it to NaN.
  ''' </summary>
  Private m_lineThicknessMultiplier As Single = Single.NaN
  ''' <summary>
  ''' multiplier for how thick a line should be
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property LineThicknessMultiplier As Single

    Get

      ' Computed lazily and cached: 3 when highlighted, 1 otherwise, until the next highlight
      ' change.
      If Single.IsNaN(m_lineThicknessMultiplier) Then
        If Me.IsHighlighted Then
          m_lineThicknessMultiplier = 3.0F        '3 X
        Else
          m_lineThicknessMultiplier = 1.0F       '1 x
        End If
      End If

      Return m_lineThicknessMultiplier

    End Get

  End Property

  ''' <summary>
  ''' Filled by UpdatePictogramLabelEtc and Nothing before the first refresh.
  ''' </summary>
  Private m_DetailsText As String
  Public ReadOnly Property DetailsTextForGUI As String Implements IEntityGUI.DetailsTextForGUI
    Get
      Return m_DetailsText
    End Get
  End Property

#End Region


#Region "highlighted methods"


  ''' <summary>
  ''' Needs the overlay node made in Initialize; calling it earlier would dereference Nothing.
  ''' </summary>
  Protected Overridable Sub UpdateHighlighted()

    If m_IsHighlighted Then
      m_highlightScreenNode.Brush = DiagramUtilities.highlightedCaptionBackBrush
      m_highlightScreenNode.Pen = DiagramUtilities.DefaultPen
    Else
      m_highlightScreenNode.Brush = DiagramUtilities.transparentBrush
      m_highlightScreenNode.Pen = DiagramUtilities.transparentPen
    End If

  End Sub

#End Region


#Region "Refresh"

  ''' <summary>
  ''' Refreshes all the properties of the pictogram based
  ''' on values in the primary entity that this pictogram represents.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overridable Sub RefreshPropertiesFromEntity() Implements IEntityGUI.RefreshPropertiesFromEntity

    ' Any failure, including a missing primary entity, is rethrown wrapped with the entity name.
    Try

      ' Without a pictogram model there is nothing to apply, so the node keeps its current state.
      If PrimaryEntityRepresented.PictogramProps Is Nothing Then
        Exit Sub
      End If

      ' Location goes first so caption placement, computed later from the rotated bounds, uses the
      ' node's current position.
      UpdateLocation()
      UpdatePictogramStyle()
      UpdatePictogramLabelEtc()

    Catch ex As Exception
      Dim anException As Exception = ex
      Throw New ApplicationException(String.Format("Errors encountered while updating diagram for entity '{0}'", EntityRepresented.Name), anException)
    End Try

  End Sub


  Private Sub UpdateLocation()

    ' PictureBoxLeft and PictureBoxTop give the node's top-left corner; it is moved only when that
    ' corner differs.
    Dim wellCoordinatePoint As System.Drawing.PointF = New System.Drawing.PointF(PrimaryEntityRepresented.PictogramProps.PictureBoxLeft, PrimaryEntityRepresented.PictogramProps.PictureBoxTop)

    If Me.Bounds.Location <> wellCoordinatePoint Then
      Me.Move(wellCoordinatePoint.X, wellCoordinatePoint.Y)
      ' When the page auto-resizes, it is refitted around the moved node, which can grow or shrink
      ' the page.
      If Me.Parent.AutoResize <> MindFusion.Diagramming.AutoResize.None Then
        'we moved it outside maybe, or we could
        'by moving it inside this make diagrams smaller...
        Me.Parent.ResizeToFitItem(Me)
      End If
    End If

  End Sub

  ''' <summary>
  ''' Keeps the base color's RGB and replaces its alpha, e.g. alpha 128 on opaque red gives
  ''' ARGB(128, 255, 0, 0); at 255 the base color is returned unchanged.
  ''' </summary>
  Protected Function GetDynamicColor(baseColor As System.Drawing.Color) As System.Drawing.Color

    If Me.TransparencyAlphaValue = 255 Then Return baseColor

    Return System.Drawing.Color.FromArgb(Me.TransparencyAlphaValue, baseColor)

  End Function

  Protected Overridable Function GetDynamicFillColor() As System.Drawing.Color
    Return GetDynamicColor(Me.PrimaryEntityRepresented.PictogramProps.GetEffectiveFillColor)
  End Function
  Protected Overridable Function GetDynamicBorderColor() As System.Drawing.Color
    'note: the border color also factors in the transparency
    Return GetDynamicColor(DiagramUtilities.DefaultPenColor)
  End Function


  Protected Overridable Function GetDynamicTextColor() As System.Drawing.Color
    Return GetDynamicColor(Me.PrimaryEntityRepresented.PictogramProps.GetEffectiveTextColor)
  End Function


  Protected Sub UpdatePictogramStyle()

    Dim needsAdjustments As Boolean = False

    Dim myProps As PictogramModel = Me.PrimaryEntityRepresented.PictogramProps
    Dim newShape As Shape = myProps.GetEffectiveShape

    ' Shapes are compared by Id. On a change, shapes whose Id starts with "ftr" (any case) are
    ' made square at the current width, e.g. 40 x 40, and others return to the default aspect
    ' ratio.
    If Me.Shape.Id <> newShape.Id Then
      Me.Shape = newShape
      If Me.Shape.Id.StartsWith("ftr", StringComparison.OrdinalIgnoreCase) Then
        Me.Resize(Me.Bounds.Width, Me.Bounds.Width)
      Else
        Me.Resize(Me.Bounds.Width, Me.Bounds.Width * DiagramUtilities.DefaultShapeAspectRatio)
      End If

      needsAdjustments = True
    End If

    Dim newWidth As Double = myProps.GetEffectiveSize
    ' The 0.1 tolerance ignores rounding noise, and the current aspect is kept: a 40 x 20 node set
    ' to width 60 becomes 60 x 30.
    If Math.Abs(Me.Bounds.Width - newWidth) > 0.1 Then
      Dim aspect As Double = Me.Bounds.Height / Me.Bounds.Width
      Me.Resize(CSng(newWidth), CSng(aspect * newWidth))
      needsAdjustments = True
    End If

    If Me.RotationAngle <> myProps.RotationAngle Then
      Me.RotationAngle = myProps.RotationAngle
      needsAdjustments = True
    End If

    ' The overlay mirrors shape, bounds and rotation so the highlight covers the pictogram
    ' exactly, and the caption is repositioned because the rotated bounds have changed.
    If needsAdjustments Then
      With m_highlightScreenNode
        .Shape = Me.Shape
        .Bounds = Me.Bounds
        .RotationAngle = Me.RotationAngle
      End With
      UpdateCaptionSizeAndPlacement()
      UpdateOtherAttachedItems()
    End If

    ' Colors are refreshed on every call, whether or not the geometry changed.
    UpdateFillAndLineColor()

    myProps = Nothing

  End Sub

  Protected Overridable Sub UpdateOtherAttachedItems()
    'mechanism to respond to prop changes
    'could be used to update post processing of shape such as drilling platfroms
  End Sub

  Private Sub UpdateFillAndLineColor()

    'sometimes one of these gets reset... always update these
    Dim newColor As System.Drawing.Color = GetDynamicFillColor()
    ' The shared default and transparent brushes are reused; only other colors get a new
    ' SolidBrush.
    If Not m_fillColor.Equals(newColor) Then
      m_fillColor = newColor
      If newColor = DiagramUtilities.DefaultFillColor Then
        Me.Brush = DiagramUtilities.DefaultBackBrush
      ElseIf newColor = System.Drawing.Color.Transparent Then
        Me.Brush = DiagramUtilities.transparentBrush
      Else
        Me.Brush = New SolidBrush(newColor)
      End If
    End If

    'again, sometimes these get reset... always set them
    newColor = GetDynamicBorderColor()
    ' m_borderColor starts uninitialized, so the first call normally sets the pen.
    If Not m_borderColor.Equals(newColor) Then
      m_borderColor = newColor
      If newColor = DiagramUtilities.DefaultPenColor Then
        Me.Pen = DiagramUtilities.DefaultPen
      ElseIf newColor = System.Drawing.Color.Transparent Then
        Me.Pen = DiagramUtilities.transparentPen
      Else
        Me.Pen = New Pen(newColor)
      End If
    End If

    'this probably should be moved to some sort of "Set shape" method
    If Not Me.Shape.ShapeDecorations Is Nothing Then
      'furnishings need properties that are not transparent
      For Each shapeDec As ShapeDecoration In Me.Shape.ShapeDecorations
        ' Solid decoration brushes get the current alpha. Decoration pens get it too, taking the
        ' node's pen color when a decoration has no pen.
        Dim mySolidBrush As MindFusion.Drawing.SolidBrush = TryCast(shapeDec.Brush, MindFusion.Drawing.SolidBrush)
        If Not mySolidBrush Is Nothing Then
          Dim r As New SolidBrush(System.Drawing.Color.FromArgb(Me.TransparencyAlphaValue, mySolidBrush.Color))
          shapeDec.Brush = r
        End If
        shapeDec.Pen = New MindFusion.Drawing.Pen(System.Drawing.Color.FromArgb(Me.TransparencyAlphaValue, If(shapeDec.Pen Is Nothing, Me.Pen.Color, shapeDec.Pen.Color)))
      Next
    End If

  End Sub

  ''' <summary>
  ''' The base does nothing; derived classes that draw lines use LineThicknessMultiplier here.
  ''' </summary>
  Protected Overridable Sub UpdateLineThicknesses()
    'typically usual for the well to also update its path (lines), but not always (the source node seems to have one but we don't display it and cannot move it
    'DO NOTHING ON MAIN NODE
  End Sub

  Protected Function GetDefaultLineColor() As System.Drawing.Color

    ' Line color follows the parent entity's network type: gas and water injection use the
    ' application's chart colors, and every other type uses the production line color.
    Select Case EntityRepresented.parentEntity.DiagramMapType
      Case DiagramMapTypes.GasInjectionNetwork
        Return FUTUREApplicationInGui.ChartColorForInjectionGas
      Case DiagramMapTypes.WaterInjectionNetwork
        Return FUTUREApplicationInGui.ChartColorForInjectionWater
      Case Else
        Return DiagramUtilities.DefaultProductionLineColor
    End Select

  End Function

  Private m_fillColor As Color
  Private m_borderColor As Color
  Private m_textColor As Color

  Private m_CaptionNode As ShapeNode
  Private m_highlightScreenNode As ShapeNode
  Private m_CaptionPlacement As TextPositions
  Private m_caption As String

  ''' <summary>
  ''' The caption defaults to the entity name, and derived classes can supply other text.
  ''' </summary>
  Protected Overridable Function GetTextForCaptionLabel() As String
    Return EntityRepresented.Name
  End Function

  Protected Sub UpdatePictogramLabelEtc()

    Dim myEntity As IEntityWithGUI = EntityRepresented

    'update the caption text block
    Dim newCaption As String = GetTextForCaptionLabel()
    ' VB string comparison treats Nothing as empty, so an empty name on the first refresh leaves
    ' the caption text unset.
    If m_caption <> newCaption Then
      m_caption = newCaption
      m_CaptionNode.Text = m_caption
      UpdateCaptionSizeAndPlacement()
    End If

    'update the tooltip
    Dim newToolTip As String = myEntity.ToolTipForGUI
    ' The tooltip is copied to all three nodes so hovering over any of them shows it.
    If Me.ToolTip <> newToolTip Then
      Me.ToolTip = newToolTip
      m_CaptionNode.ToolTip = newToolTip
      'will slow us down maybe... but only when tooltip changes
      m_highlightScreenNode.ToolTip = newToolTip
    End If

    Dim newDetailsText As String = myEntity.DetailsTextForGUI
    If m_DetailsText <> newDetailsText Then m_DetailsText = newDetailsText

    Dim myProps As PictogramModel = Me.PrimaryEntityRepresented.PictogramProps

    'font and text color for CaptionNode
    Using newFont As System.Drawing.Font = myProps.GetEffectiveTextFont
      ' A copy is assigned because the Using block disposes newFont when it ends.
      If Not newFont.Equals(m_CaptionNode.Font) Then
        m_CaptionNode.Font = New System.Drawing.Font(newFont, newFont.Style)
      End If
    End Using

    Dim newTextColor As System.Drawing.Color = GetDynamicTextColor()
    ' The default color reuses the shared text brush; other colors get a new SolidBrush.
    If Not m_textColor = newTextColor Then
      m_textColor = newTextColor
      If newTextColor = DiagramUtilities.DefaultTextColor Then
        m_CaptionNode.TextBrush = DiagramUtilities.DefaultTextBrush
      Else
        m_CaptionNode.TextBrush = New SolidBrush(newTextColor)
      End If
    End If

    Dim newPlacement As TextPositions = myProps.GetEffectiveTextPosition
    ' A placement change repositions the caption even if its text is unchanged.
    If m_CaptionPlacement <> newPlacement Then
      m_CaptionPlacement = newPlacement
      UpdateCaptionSizeAndPlacement()
    End If

    myProps = Nothing

  End Sub


  ''' <summary>
  ''' Places the caption around the rotated bounds with a 15 unit gap. For bounds X=100, Y=50, W=40,
  ''' H=20: Bottom puts it at (100, 85), Right at (155, 50), and Left at (85 minus caption width,
  ''' 50). Inside and any other placement overlay it at (100, 50).
  ''' </summary>
  Private Sub UpdateCaptionSizeAndPlacement()
    Dim newPos As New PointF

    Dim offset As Single = 15
    Dim halign As Integer
    Dim RectMine As RectangleF = Me.GetRotatedBounds

    ' The caption starts at the shape's size; the side placements then refit its width to the text
    ' while keeping that height.
    m_CaptionNode.Resize(RectMine.Width, RectMine.Height)

    Select Case m_CaptionPlacement
      Case TextPositions.Inside
        newPos.X = RectMine.X
        newPos.Y = RectMine.Y
        halign = 0

      Case TextPositions.Bottom
        m_CaptionNode.ResizeToFitText(FitSize.KeepHeight)
        newPos.X = RectMine.X
        newPos.Y = RectMine.Bottom + offset
        halign = 2

      Case TextPositions.Top
        m_CaptionNode.ResizeToFitText(FitSize.KeepHeight)
        newPos.X = RectMine.X
        newPos.Y = RectMine.Top - offset - m_CaptionNode.Bounds.Height
        halign = 0

      Case TextPositions.Right
        m_CaptionNode.ResizeToFitText(FitSize.KeepHeight)
        newPos.X = RectMine.Right + offset
        newPos.Y = RectMine.Y
        halign = 1

      Case TextPositions.Left
        m_CaptionNode.ResizeToFitText(FitSize.KeepHeight)
        newPos.X = RectMine.Left - offset - m_CaptionNode.Bounds.Width
        newPos.Y = RectMine.Y
        halign = 3

      ' The caption keeps the size of the rotated bounds and is placed over the pictogram.
      Case Else   'PositionCenter
        newPos.X = RectMine.X
        newPos.Y = RectMine.Y
        halign = 0

    End Select

    ' After moving, the caption is detached and reattached so the group records its new offset on
    ' the side chosen above.
    m_CaptionNode.Move(newPos.X, newPos.Y)
    Me.SubordinateGroup.Detach(m_CaptionNode)
    Me.SubordinateGroup.AttachToSideMiddle(m_CaptionNode, halign)

  End Sub

#End Region


#Region "IEntityGUI - Delete Methods"

  Public Overridable Function AllowDelete(ByRef returnMessage As String) As Boolean Implements IEntityGUI.AllowDelete
    ' The base allows every delete and leaves returnMessage untouched.
    Return True
  End Function


  Public Overridable Sub Delete() Implements IEntityGUI.Delete
    ' The selection is cleared before removal so the removed node is not left selected. Clearing
    ' the entity afterwards makes any later EntityRepresented access throw.
    Me.Parent.Selection.Clear()
    Me.Parent.Nodes.Remove(Me)
    m_EntityRepresented = Nothing
  End Sub


#End Region


End Class
