Imports MindFusion.Diagramming
Imports MindFusion.Drawing
Imports FUTURES.Core
Friend Class NodePictogram
Inherits PrimaryEntityBasePictogram

'collaboration members
Private m_node As Node

'private connector((s) and indicator(s)
Private m_NodeForUnattachedLinks As ShapeNode   'thin rectangle ballooning from the left of the node to attach links to that aren't connected to the pictogram at the other end. A link that has a source here will not have a target at (0, 0).
Private m_LineToParent As DiagramLink = Nothing
Private m_LineToStepParent As DiagramLink = Nothing
Private m_lineToParentExtension As DiagramLink = Nothing
Private m_lineToStepParentExtension As DiagramLink = Nothing
Private m_ParentConnectorAtSource As OffPageNodeConnector
Private m_ParentConnectorAtTarget As OffPageNodeConnector
Private m_StepParentConnectorAtSource As OffPageNodeConnector
Private m_StepParentConnectorAtTarget As OffPageNodeConnector
Private m_NodeForProdInjConnectorIndicator As ShapeNode
Private m_ProdInjConnectorIndicators As New List(Of DiagramLink)
Private m_showMidArrow As Boolean = False

'Indicator(s) for if the node has any planned changes
Private m_ModificationsLabel As ShapeNode  'small circle in the lower right corner
Private m_ConstraintsEffectLabel As ShapeNode  'Small circle in the upper right corner. Color will indicate the effect the constraint had on the node the last time it was calced. None = No node bottleneck problem (depicted by NOT drawing the circle at all), constrained = orange (node was constraint for at least one well), calculation error = red (no flow vectors for any well)

Public Sub New(ByVal NodeToRepresent As Node, ByVal parentMap As EntityMapGUI)
m_node = NodeToRepresent

' Initialize must run before anything below, because the indicators and links use Bounds,
' Parent and SubordinateGroup.
Initialize(NodeToRepresent, parentMap.GetSubMap(NodeToRepresent))

'Create the modification and constraints indicators
CreateModificationAndConstraintsIndicators()

'Create the line to the parent node (connection to the parent is detaucted automatically based on geometry)
m_LineToParent = Core.DiagramUtilities.CreateNewLinkFromNode(Me, Nothing)

'Initial set-up
RefreshPropertiesFromEntity()
End Sub

#Region "labels and indicators"
Private Sub CreateModificationAndConstraintsIndicators()
'Create labels (empty or thin/small circles) indicate: if node changes with time or has modifications, or if a bottleneck node
m_ModificationsLabel = New ShapeNode

'Arrange them in the corners of the bounding box, since that unaffected by rotation
'Set position in the bottom right corner, then allow for SubordinateGroup logic to reposition them
Dim r As RectangleF = Bounds
' 7 x 7 is the indicator size. The same 7 offsets the constraint label from the right edge
' below.
r.Height = 7
r.Width = 7

With m_ModificationsLabel
  .Bounds = r
  .Pen = New Pen(Color.Transparent)
  .Brush = New SolidBrush(Color.Blue)
  .Locked = True
  .ToolTip = "Node has Planned Change and/or Curb"
  .LayerIndex = 1
  .Tag = "ModificationLabel"
End With
Parent.Nodes.Add(m_ModificationsLabel)

SubordinateGroup.AttachToCorner(m_ModificationsLabel, 0)
m_ModificationsLabel.ZTop(True)

'Create the area for the constraints effect indicator
'Set position in the top right corner, then allow for SubordinateGroup logic to reposition it
m_ConstraintsEffectLabel = New ShapeNode

' Subtracting the 7-unit width keeps the label inside the right edge. For example, Right = 100
' puts the label at X = 93.
r.Location = New PointF(Bounds.Right - 7, Bounds.Top)

With m_ConstraintsEffectLabel
  .Bounds = r
  .Pen = New Pen(Color.Transparent)
  .Locked = True
  .ToolTip = "Indicates if node was a bottleneck during the last set of calculations"
  .LayerIndex = 1
  .Tag = "ConstraintLabel"
End With
Parent.Nodes.Add(m_ConstraintsEffectLabel)

SubordinateGroup.AttachToCorner(m_ConstraintsEffectLabel, 1)
m_ConstraintsEffectLabel.ZTop(True)
End Sub

Public ReadOnly Property NodeRepresented() As Node
Get
  ' Delete sets m_node to Nothing, so after a delete this property throws instead of returning
  ' Nothing.
  If Me.m_node IsNot Nothing Then
    Return Me.m_node
  Else
    Throw New ApplicationException("Node pictogram has no associated Node.")
  End If
End Get
End Property

Protected Overrides Sub UpdateHighlighted()
MyBase.UpdateHighlighted()
' When the node is not highlighted, its outgoing links are sent to the bottom of the Z order
' so they draw beneath nodes.
If Not Me.m_IsHighlighted Then
  For Each link As DiagramLink In Me.OutgoingLinks
    link.ZBottom(True)
  Next
End If
End Sub

''' <summary>
''' Indicates if a midarrow is displayed (resource entry into and out of the node)
''' </summary>
''' <value></value>
''' <returns></returns>
''' <remarks></remarks>
Public Property DisplayMidArrows() As Boolean
Get
  Return m_showMidArrow
End Get
Set(ByVal value As Boolean)
  ' A refresh runs only on an actual change, since it rebuilds every link and indicator.
  If m_showMidArrow <> value Then
    m_showMidArrow = value
    RefreshPropertiesFromEntity()
  End If
End Set
End Property

Public ReadOnly Property LineToParent() As DiagramLink
Get
  Return m_LineToParent
End Get
End Property

Public ReadOnly Property LineToStepParent() As DiagramLink
Get
  Return m_LineToStepParent
End Get
End Property

Public Overrides Sub RefreshPropertiesFromEntity()
Try
  'Just get out if this pictogram is representing something that is in the process of being deleted
  If Me.PrimaryEntityRepresented Is Nothing OrElse Me.PrimaryEntityRepresented.PictogramProps Is Nothing Then
    Exit Sub
  ElseIf EntityRepresented Is Nothing Then
    Exit Sub
  End If

  ' The base refresh runs first, so the lines, labels and connectors below use the refreshed
  ' pictogram state.
  MyBase.RefreshPropertiesFromEntity()

  UpdateLineToParent()
  UpdateLineToStepParent()
  ' This must run after the two line updates: UpdateLineToStepParent may create the
  ' step-parent line, and this step replaces the width they set with the weight times
  ' LineThicknessMultiplier.
  UpdateLineThicknesses()
  UpdateConnectorLabels()
  UpdateModificationLabelStatus()
  UpdateConstraintsEffectLabelStatus()
  UpdateAllProdInjConnectors()
  Me.UpdateParentContainerFromEntity(EntityRepresented.ParentContainer)

Catch ex As Exception
  ' Any failure is rethrown with the node name attached, so the error identifies which node's
  ' diagram failed.
  Throw New FUTUREException(String.Format("Errors encountered while updating diagram for node '{0}'", NodeRepresented.Name), ex)
End Try
End Sub

Protected Overrides Sub UpdateOtherAttachedItems()
'The tricky bits are the 2 labels. Since they are not part of the subordinate group that is rotating around the node
'location, they must have their position adjusted when the pictogram rotates.

'Define our anchor points
Dim br As RectangleF = Me.GetRotatedBounds()

'Adjust locations to the anchor points
m_ModificationsLabel.Move(br.X, br.Y)
' The 7 matches the label width set at creation, so the label stays inside the rotated bounds.
m_ConstraintsEffectLabel.Move(br.Right - 7, br.Top)
End Sub

Private Function SimplifiedAngle(ByVal angleToConvert As Single) As Single
If angleToConvert < 0 Then
  ' VB Mod keeps the sign of the dividend, so negative angles need 360 added. For example, -90
  ' gives 270 and 450 gives 90.
  Return (angleToConvert Mod 360) + 360 'ie. change from 360 to 0
Else
  Return angleToConvert Mod 360
End If
End Function
#End Region

Protected Overrides Function GetDynamicFillColor() As Color
'In scenarios where the node does not exist, the color will be clear
If CType(NodeRepresented.EntityInActiveScenario, NodeProperties).Status = NodeStates.Disabled Then
  Return Color.Transparent
Else
  Return MyBase.GetDynamicFillColor
End If
End Function

Protected Overrides Function GetTextForCaptionLabel() As String
Dim numOfWells As Double = 0
Dim EnabledNumOfWells As Double = 0
Dim theNodeToCheck As Node = NodeRepresented

' Without an active scenario the well count stays 0 and the caption is only the name.
If theNodeToCheck.ParentModel.ActiveScenario IsNot Nothing Then numOfWells = CType(theNodeToCheck.EntityInActiveScenario, NodeProperties).TotalWellCount
If numOfWells > 0 Then
  EnabledNumOfWells = CType(theNodeToCheck.EntityInActiveScenario, NodeProperties).EnabledWellCount
  ' Index 3 is the line break, so the counts appear under the name, for example "[3 / 5
  ' wells]".
  Return String.Format("{0}{3}[{1} / {2} wells]", theNodeToCheck.Name, EnabledNumOfWells, numOfWells, Environment.NewLine)
Else
  Return theNodeToCheck.Name
End If
End Function

#Region " Line color and thickness handling "
Public Function GetEffectiveParentLineColor() As Color
With Me.PrimaryEntityRepresented.PictogramProps
  If .ParentLineColour.HasValue Then
    Return .ParentLineColour.Value
  Else
    Return GetDefaultLineColor()
  End If
End With
End Function

Public Function GetEffectiveStepParentLineColor() As Color
With Me.PrimaryEntityRepresented.PictogramProps
  If .StepParentLineColour.HasValue Then
    Return .StepParentLineColour.Value
  Else
    Return GetDefaultLineColor()
  End If
End With
End Function

Public Function GetDynamicParentLineColor() As Color
Return GetDynamicColor(GetEffectiveParentLineColor())
End Function

Public Function GetDynamicStepParentLineColor() As Color
Return GetDynamicColor(GetEffectiveStepParentLineColor())
End Function
#End Region

#Region " Handles node-connectors "
Private Sub UpdateLineToParent()
'A reference to the parent based line is fundamental to the pictogram. If the node is head node, hide the line!
Dim node As Node = NodeRepresented
' A head node has no parent, so its line is parked on the unattached-links node and its end
' cannot be dragged. Sub-head nodes leave the line untouched.
If node.IsHeadNode Then
  If m_LineToParent.AllowMoveEnd Then m_LineToParent.AllowMoveEnd = False
  UpdateSpecifiedLink(m_LineToParent, Nothing, node.PictogramProps.GetEffectiveParentLineWeight, GetDynamicParentLineColor(), node.ToolTipForLineToParent)
ElseIf Not node.IsSubHead Then
  If Not m_LineToParent.AllowMoveEnd Then m_LineToParent.AllowMoveEnd = True
  ' The line targets whatever diagram node FindNode returns for the parent. The extension line
  ' and any off-page connectors are then removed, because the parent is linked directly.
  UpdateSpecifiedLink(m_LineToParent, Parent.FindNode(node.ParentNode), node.PictogramProps.GetEffectiveParentLineWeight, GetDynamicParentLineColor(), node.ToolTipForLineToParent)

  'Remove the lines from the parent cache and associated off page connectors
  If m_lineToParentExtension IsNot Nothing Then Core.DiagramUtilities.RemoveLink(m_lineToParentExtension)
  If m_ParentConnectorAtSource IsNot Nothing Then m_ParentConnectorAtSource.Delete()
  If m_ParentConnectorAtTarget IsNot Nothing Then m_ParentConnectorAtTarget.Delete()
End If
End Sub

Private Sub UpdateLineToStepParent()
'Get reference to the node-connection instance
Dim node As Node = NodeRepresented

If node.LineToStepParentIsActive Then
  Select Case Parent
    Case Else
      'Remove the lines to the step parent from the parent cache and associated off page connectors
      If m_StepParentConnectorAtSource IsNot Nothing Then
        m_StepParentConnectorAtSource.Delete()
        m_StepParentConnectorAtSource = Nothing
        Core.DiagramUtilities.RemoveLink(m_LineToStepParent)

      End If
      If m_StepParentConnectorAtTarget IsNot Nothing Then
        m_StepParentConnectorAtTarget.Delete()
        m_StepParentConnectorAtTarget = Nothing
        Core.DiagramUtilities.RemoveLink(m_lineToStepParentExtension)
      End If

      'Make sure the line exists
      If m_LineToStepParent Is Nothing Then m_LineToStepParent = Core.DiagramUtilities.CreateNewLinkFromNode(Me, Parent.FindNode(node.StepParentNode))

      'Make sure any existing extension line is deleted
      If m_lineToStepParentExtension IsNot Nothing Then Core.DiagramUtilities.RemoveLink(m_lineToStepParentExtension)

      'Make sure the line can be moved
      If Not m_LineToStepParent.AllowMoveEnd Then m_LineToStepParent.AllowMoveEnd = True

      'Update the line
      UpdateSpecifiedLink(m_LineToStepParent, Parent.FindNode(node.StepParentNode), node.PictogramProps.GetEffectiveStepParentLineWeight, GetDynamicStepParentLineColor(), node.ToolTipForLineToStepParent)
  End Select
Else
  'Hide the line to the step parent, since its not to be displayed
  If m_LineToStepParent IsNot Nothing Then Core.DiagramUtilities.RemoveLink(m_LineToStepParent)

  'Remove any existing extension line
  If m_lineToStepParentExtension IsNot Nothing Then Core.DiagramUtilities.RemoveLink(m_lineToStepParentExtension)

  'Remove the lines to the step parent from the parent cache and associated off page connectors
  If m_StepParentConnectorAtSource IsNot Nothing Then
    m_StepParentConnectorAtSource.Delete()
    m_StepParentConnectorAtSource = Nothing
  End If
  If m_StepParentConnectorAtTarget IsNot Nothing Then
    m_StepParentConnectorAtTarget.Delete()
    m_StepParentConnectorAtTarget = Nothing
  End If
End If
End Sub

Private Sub UpdateSpecifiedLink(ByVal linkToModify As DiagramLink, ByVal targetDiagramNode As DiagramNode, ByVal lineThickness As Single, ByVal lineColor As Color, ByVal toolTipText As String)
'Update the tooltip
If linkToModify.ToolTip <> toolTipText Then linkToModify.ToolTip = toolTipText

'If the node is being attached to a parent node then add a resource-use line that attaches the nodes together
If targetDiagramNode IsNot Nothing Then
  If linkToModify.Destination IsNot targetDiagramNode Then linkToModify.Destination = targetDiagramNode
  If linkToModify.Shape <> Parent.LinkShape Then linkToModify.Shape = Parent.LinkShape
  If linkToModify.SegmentCount <> 1 Then linkToModify.SegmentCount = 1
  linkToModify.UpdateIntersections()
Else
  'Base the resources-use line's Intersection array on using a line that starts at the bottom of the node being attached and ends
  ' where the mouse is at; just like drawing a line that hasn't been attached. Do this by locating the line's target
  ' at Location (0, 0) of the diagram.
  If linkToModify.Destination IsNot NodeForUnattachedLinks Then linkToModify.Destination = NodeForUnattachedLinks
  If linkToModify.AutoRoute Then linkToModify.AutoRoute = False
  If linkToModify.Shape <> LinkShape.Polyline Then linkToModify.Shape = LinkShape.Polyline
  If linkToModify.SegmentCount <> 1 Then linkToModify.SegmentCount = 1
  linkToModify.UpdateIntersections()
End If


' In gathering networks the arrowhead sits at the destination, so it points toward the parent.
' In all other network types a base triangle is drawn instead, which reverses the arrow
' direction.
If NodeRepresented.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
  'The connector should point to its target net at least when network is productions
  If linkToModify.HeadShape IsNot ArrowHeads.Triangle Then linkToModify.HeadShape = ArrowHeads.Triangle
  If linkToModify.BaseShape IsNot Nothing Then linkToModify.BaseShape = Nothing
  ' A mid arrow is drawn only when the link reaches a real target node, never on a link parked
  ' on the unattached-links node.
  If targetDiagramNode IsNot Nothing AndAlso m_showMidArrow Then
    If Not linkToModify.IntermediateShape Is ArrowHeads.Arrow Then linkToModify.IntermediateShape = ArrowHeads.Arrow
  Else
    If linkToModify.IntermediateShape IsNot Nothing Then linkToModify.IntermediateShape = Nothing
  End If
Else
  If linkToModify.HeadShape IsNot Nothing Then linkToModify.HeadShape = Nothing
  If linkToModify.BaseShape IsNot ArrowHeads.Triangle Then linkToModify.BaseShape = ArrowHeads.Triangle
  If targetDiagramNode IsNot Nothing AndAlso m_showMidArrow Then
    If Not linkToModify.IntermediateShape Is ArrowHeads.Reversed Then linkToModify.IntermediateShape = ArrowHeads.Reversed
  Else
    If linkToModify.IntermediateShape IsNot Nothing Then linkToModify.IntermediateShape = Nothing
  End If
End If

Dim penChanged As Boolean = False

Dim effectivePen As Pen = linkToModify.Pen
Dim newBrush As SolidBrush
If effectivePen IsNot Nothing Then
  newBrush = TryCast(linkToModify.HeadBrush, SolidBrush)

  'Change in any of these properties will ake everything changed!
  If newBrush Is Nothing Then
    newBrush = New SolidBrush(lineColor)
  End If

  ' The existing pen is changed in place. The pen, head pen and both brushes are reassigned
  ' only when colour or width differ, which keeps the arrowheads the same colour as the line.
  If effectivePen.Color <> lineColor Then
    effectivePen.Color = lineColor
    newBrush = New SolidBrush(lineColor)
    penChanged = True
  End If
  If effectivePen.Width <> lineThickness Then
    effectivePen.Width = lineThickness
    penChanged = True
  End If
Else
  effectivePen = New Pen(lineColor)
  newBrush = New SolidBrush(lineColor)

  effectivePen.Width = lineThickness

  penChanged = True
End If

If penChanged Then
  linkToModify.Pen = effectivePen
  linkToModify.HeadPen = effectivePen
  linkToModify.HeadBrush = newBrush
  linkToModify.BaseBrush = newBrush
End If
End Sub
#End Region

#Region " Handles the labels for all node connectors "
Private Sub UpdateConnectorLabels()
Dim node As Node = NodeRepresented

'Set up the appropriate strings
Const towardsTarget As String = "to "
Const fromSource As String = "from "
Dim preNewNodeDesignation, preSelfDesignation As String
' In gathering networks, connector text reads "to <parent>" at the source end and "from <this
' node>" at the target end. Other network types swap the two words.
If node.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
  preNewNodeDesignation = towardsTarget
  preSelfDesignation = fromSource
Else
  preNewNodeDesignation = fromSource
  preSelfDesignation = towardsTarget
End If

'Handle changes for the off page connector sources (ie what drives this node's data)
Dim stringToShow As String

If m_ParentConnectorAtSource IsNot Nothing Then
  stringToShow = preNewNodeDesignation & node.ParentNodeAsString
  If Not m_ParentConnectorAtSource.Text = stringToShow Then m_ParentConnectorAtSource.Text = stringToShow
End If
If m_ParentConnectorAtTarget IsNot Nothing Then
  stringToShow = preSelfDesignation & node.Name
  If Not m_ParentConnectorAtTarget.Text = stringToShow Then m_ParentConnectorAtTarget.Text = stringToShow
End If

If m_StepParentConnectorAtSource IsNot Nothing Then
  stringToShow = preNewNodeDesignation & node.StepParentNodeAsString
  If Not m_StepParentConnectorAtSource.Text = stringToShow Then m_StepParentConnectorAtSource.Text = stringToShow
End If
If m_StepParentConnectorAtTarget IsNot Nothing Then
  stringToShow = preSelfDesignation & node.Name
  If Not m_StepParentConnectorAtTarget.Text = stringToShow Then m_StepParentConnectorAtTarget.Text = stringToShow
End If
End Sub
#End Region

Private Sub UpdateModificationLabelStatus()
'Update the node modification label status (if the node has changes defined for some well/week combination then the status is active/on)
If NodeRepresented.HasModifications Then
  If Not m_ModificationsLabel.Visible Then m_ModificationsLabel.Visible = True
Else
  If m_ModificationsLabel.Visible Then m_ModificationsLabel.Visible = False
End If

If m_ModificationsLabel.Visible Then
  ' The brush is rebuilt whenever the label is visible, so the current dynamic colour is
  ' always applied.
  m_ModificationsLabel.Brush = New SolidBrush(GetDynamicColor(Color.Blue))
End If
End Sub

Friend Sub UpdateConstraintsEffectLabelStatus()
Dim constraintsEffectLabelIsVisible As Boolean
Dim constraintsLabelColor As Color

Select Case NodeRepresented.ConstraintsEffect
  ' NoSolutionYet is treated like NoEffect, and any value not listed here also leaves the
  ' label hidden, because the flag defaults to False.
  Case Node.ConstraintsEffects.None, Node.ConstraintsEffects.Unknown
    constraintsEffectLabelIsVisible = False
  Case Node.ConstraintsEffects.PotentialBottleneck
    constraintsEffectLabelIsVisible = True
    constraintsLabelColor = Color.Orange
  Case Node.ConstraintsEffects.ActualBottleneck
    constraintsEffectLabelIsVisible = True
    constraintsLabelColor = Color.Red
End Select

If m_ConstraintsEffectLabel.Visible <> constraintsEffectLabelIsVisible Then m_ConstraintsEffectLabel.Visible = constraintsEffectLabelIsVisible

'Update the brush color if it is actually needed (basing this on the constraint indicator instead of whether
'or not changes have been made to the underlying well. If a change has been made do to a non-event change (like
'time based change) then the constraint indicator could still need changing
If constraintsEffectLabelIsVisible Then
  ' GetDynamicColor is applied on every call so that transparency changes reach the label. The
  ' brush is replaced only when the resulting colour differs.
  constraintsLabelColor = GetDynamicColor(constraintsLabelColor)
  Dim currentBrush As SolidBrush = TryCast(m_ConstraintsEffectLabel.Brush, SolidBrush)
  If currentBrush Is Nothing OrElse currentBrush.Color <> constraintsLabelColor Then m_ConstraintsEffectLabel.Brush = New SolidBrush(constraintsLabelColor)
End If
End Sub


#Region " Handles production-injection connector display "

Private Sub UpdateAllProdInjConnectors()
'Make sure the number of links needed to represent the number of connectors coming into the node is correct
SyncNumberOfConnectorIndicators()

' Any nonzero count converts to True, so the alignment and per-connector updates run only when
' at least one indicator exists. After the sync above, indicator i always pairs with
' NodeRepresented.Connectors(i).
If m_ProdInjConnectorIndicators.Count Then
  'Update the location of each of the indicators so that they are in the right position
  UpdateProdInjAlignment()

  'Update the indicator properties and make som adjustments
  For i As Integer = 0 To m_ProdInjConnectorIndicators.Count - 1
    UpdateIndividualConnectorIndicator(m_ProdInjConnectorIndicators(i), NodeRepresented.Connectors(i))
  Next
End If
End Sub

Private Sub UpdateProdInjAlignment()
'When this method is called it is guaranteed to have at least one indicator in the collection
Dim numberOfIndicators As Integer = m_ProdInjConnectorIndicators.Count

'Arrange each productin-injection connector indicator so that it is 10 pixels to the right of the node, and each connector 
'would be attached to the right side of the node.
Dim r As RectangleF = Me.GetRotatedBounds()

Dim startX As Single = r.Right    'the left coordinate for the production connector
' The 40 matches the offset used for the prod/inj attachment node, so each indicator ends at
' that node.
Dim endX As Single = startX + 40 'the right coordinate for the injection connector

Dim totalSpace As Single = r.Height
' The node height is split into count + 1 equal gaps, so no indicator sits on the top or
' bottom edge. For example, height 60 with 2 indicators gives a gap of 20, so the indicators
' sit at Top + 20 and Top + 40.
Dim spaceBetween As Single = totalSpace / (numberOfIndicators + 1)

Dim proposedY As Single
For i As Integer = 0 To m_ProdInjConnectorIndicators.Count - 1
  proposedY = r.Top + (spaceBetween * (i + 1))
  With m_ProdInjConnectorIndicators.Item(i)
    .StartPoint = New PointF(startX, proposedY)
    .EndPoint = New PointF(endX, proposedY)
    .UpdateFromPoints()
  End With
Next
End Sub

Private Sub UpdateIndividualConnectorIndicator(ByVal linkToModify As DiagramLink, ByVal connectorToRepresent As Connector)
Dim theConnectorInScenario As ConnectorProperties = connectorToRepresent.EntityInActiveScenario
If connectorToRepresent.SourceNode Is NodeRepresented Then
  'For production connectors, define the indicator so that it targets the connector, is an arrow and has a tooltext to its targe,t and is colored appropriately
  Dim tooltipText As String = theConnectorInScenario.ToolTipForGUISourceNode
  If linkToModify.ToolTip <> tooltipText Then linkToModify.ToolTip = tooltipText

  If linkToModify.HeadShape IsNot ArrowHeads.Triangle Then linkToModify.HeadShape = ArrowHeads.Triangle
  If linkToModify.BaseShape IsNot Nothing Then linkToModify.BaseShape = Nothing
Else
  'For injection connectors, define the  indicator so that it originates at the connector, has a arrow base and has a tooltext to its source
  Dim tooltipText As String = theConnectorInScenario.ToolTipForGUIEndNode
  If linkToModify.ToolTip <> tooltipText Then linkToModify.ToolTip = tooltipText

  If linkToModify.HeadShape IsNot Nothing Then linkToModify.HeadShape = Nothing
  If linkToModify.BaseShape IsNot ArrowHeads.Triangle Then linkToModify.BaseShape = ArrowHeads.Triangle
End If

'Determine the color of the connector
Dim indicatorBrush As Brush = GetDynamicBrushForConnector(theConnectorInScenario)
Dim effectivePen As New Pen(indicatorBrush, Core.DiagramUtilities.DefaultProdInjLineWeight)
linkToModify.Pen = effectivePen
linkToModify.HeadPen = effectivePen
linkToModify.HeadBrush = indicatorBrush
linkToModify.BaseBrush = indicatorBrush

linkToModify.Tag = "Production-Injection Link" & Environment.NewLine & connectorToRepresent.Name
End Sub

Private Function GetDynamicBrushForConnector(ByVal connectorInScenario As ConnectorProperties) As Brush
Dim prodColor As Color
If connectorInScenario.IsPowerSupply Then prodColor = FUTUREApplicationInGui.ChartColorForPowerSupplied

Dim injColor As Color
If connectorInScenario.IsInjectionSupply Then
  If connectorInScenario.Connector.EndNode.ParentNetwork.NetworkType = FUTURES.Core.NetworkTypeList.ftGasInjection Then
    injColor = FUTUREApplicationInGui.ChartColorForInjectionGas
  Else
    injColor = FUTUREApplicationInGui.ChartColorForInjectionWater
  End If
End If

Dim prodColorToUse As Color = Color.FromArgb(TransparencyAlphaValue, prodColor)
Dim injColorToUse As Color = Color.FromArgb(TransparencyAlphaValue, injColor)

'Determine if the pen will be a solid or a blend
If prodColor.IsEmpty Then
  Return New SolidBrush(injColorToUse)
ElseIf injColor.IsEmpty Then
  Return New SolidBrush(prodColorToUse)
Else
  ' When the connector is both a power supply and an injection supply, the brush blends from
  ' the production colour to the injection colour.
  Return New LinearGradientBrush(prodColorToUse, injColorToUse)
End If
End Function

Private Sub SyncNumberOfConnectorIndicators()
Dim neededNumOfIndicators As Integer = NodeRepresented.Connectors.Count
Dim currentNumOfIndicators As Integer = m_ProdInjConnectorIndicators.Count

Dim countDiff As Integer = neededNumOfIndicators - currentNumOfIndicators

If countDiff > 0 Then
  For i As Integer = 0 To countDiff - 1
    m_ProdInjConnectorIndicators.Add(Core.DiagramUtilities.CreateNewProdInjLink(Me, NodeForProdInjConnectorIndicator))
  Next
ElseIf countDiff < 0 Then
  ' Surplus indicators are taken from the front of the list. Indicators are reused by
  ' position, so the remaining ones are re-bound to whichever connectors now share their
  ' index.
  For i As Integer = 0 To (0 - countDiff) - 1
    Dim itemToRemove As DiagramLink = m_ProdInjConnectorIndicators.First
    m_ProdInjConnectorIndicators.Remove(itemToRemove)
    Core.DiagramUtilities.RemoveLink(itemToRemove)
  Next
End If
End Sub
#End Region

#Region "Delete"
Public Overrides Function AllowDelete(ByRef returnMessage As String) As Boolean
'Return True unless some condition exists that makes the delete illegal
If NodeRepresented.IsHeadNode Then
  returnMessage = String.Format("'{0}' is a head node and cannot be deleted.", NodeRepresented.Name)
  Return False
Else
  Return True
End If
End Function

Public Overrides Sub Delete()
' The base deletion runs first, then the off-page connectors this pictogram created are
' deleted before every reference is dropped.
MyBase.Delete()

If m_ParentConnectorAtSource IsNot Nothing Then m_ParentConnectorAtSource.Delete()
If m_ParentConnectorAtTarget IsNot Nothing Then m_ParentConnectorAtTarget.Delete()

If m_StepParentConnectorAtSource IsNot Nothing Then m_StepParentConnectorAtSource.Delete()
If m_StepParentConnectorAtTarget IsNot Nothing Then m_StepParentConnectorAtTarget.Delete()

'Clear the bindings
m_node = Nothing 'this will only clear this pictogram's reference

'Dereference
m_NodeForUnattachedLinks = Nothing
m_LineToParent = Nothing
m_LineToStepParent = Nothing
m_lineToParentExtension = Nothing
m_lineToStepParentExtension = Nothing
m_ModificationsLabel = Nothing
m_ConstraintsEffectLabel = Nothing
m_ParentConnectorAtSource = Nothing
m_ParentConnectorAtTarget = Nothing
m_StepParentConnectorAtSource = Nothing
m_StepParentConnectorAtTarget = Nothing
m_NodeForProdInjConnectorIndicator = Nothing
m_ProdInjConnectorIndicators.Clear()
' After Delete the indicator list is Nothing, so no update method of this pictogram may run
' again.
m_ProdInjConnectorIndicators = Nothing
End Sub
#End Region

#Region "Handle the unattached link attachment node "
Private ReadOnly Property NodeForUnattachedLinks() As ShapeNode
Get
  ' The attachment node is created lazily, on the first link that needs it.
  If m_NodeForUnattachedLinks Is Nothing Then CreateNodeForUnattachedLinks()
  Return m_NodeForUnattachedLinks
End Get
End Property

Private Sub CreateNodeForUnattachedLinks()
Dim r As RectangleF = Bounds
' The rectangle is 1 unit wide and its right edge sits 40 units left of the node. It is
' transparent and locked, so it only serves as an endpoint for links.
m_NodeForUnattachedLinks = Parent.Factory.CreateShapeNode(r.X - 40 - 1, r.Y, 1, r.Height, Shapes.Rectangle)
With m_NodeForUnattachedLinks
  .Transparent = True
  .Locked = True
End With
SubordinateGroup.AttachToSideMiddle(m_NodeForUnattachedLinks, 3)   'is the leftside of the node
End Sub

Private ReadOnly Property NodeForProdInjConnectorIndicator() As ShapeNode
Get
  If m_NodeForProdInjConnectorIndicator Is Nothing Then CreateNodeForProdInjConnectoIndicator()
  Return m_NodeForProdInjConnectorIndicator
End Get
End Property

Private Sub CreateNodeForProdInjConnectoIndicator()
Dim r As RectangleF = Bounds
' This node sits 40 units right of the node, the same distance UpdateProdInjAlignment uses for
' the indicator end points.
m_NodeForProdInjConnectorIndicator = Parent.Factory.CreateShapeNode(r.Right + 40, r.Y, 1, r.Height, Shapes.Rectangle)
With m_NodeForProdInjConnectorIndicator
  .Transparent = True
  .Locked = True
End With
SubordinateGroup.AttachToSideMiddle(m_NodeForProdInjConnectorIndicator, 1)   'is the right side of the node
End Sub
#End Region

Protected Overrides Sub UpdateLineThicknesses()
Me.LineToParent.EffectivePen.Width = NodeRepresented.PictogramProps.GetEffectiveParentLineWeight * LineThicknessMultiplier
If Me.LineToStepParent IsNot Nothing Then
  Me.LineToStepParent.EffectivePen.Width = NodeRepresented.PictogramProps.GetEffectiveStepParentLineWeight * LineThicknessMultiplier
End If
End Sub


Protected Overrides Sub UpdatesAfterTransparencyChanged()
MyBase.UpdatesAfterTransparencyChanged()

' Each of these updates passes its colours through GetDynamicColor, so all of them must run
' again for the new transparency to show.
UpdateLineToParent()
UpdateLineToStepParent()
UpdateLineThicknesses()
UpdateModificationLabelStatus()
UpdateConstraintsEffectLabelStatus()
UpdateAllProdInjConnectors()
End Sub

End Class
