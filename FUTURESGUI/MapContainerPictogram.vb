Imports FUTURES.Core

Imports MindFusion.Diagramming
Imports MindFusion.Drawing
Imports System.ComponentModel
Imports Syncfusion.Data.Extensions

''' <summary>
''' A container node for a MapContainerLabel; its Tag points at the entity, and the node collects
''' the pictograms placed inside it.
''' </summary>
Friend Class MapContainerPictogram
    Inherits ContainerNode
    Implements IEntityGUI
    'MindFusion.Diagramming.ContainerNode instance used to represent a Map Container Group Label object graphically
    ''' <summary>
    ''' Label to be represented graphically 
    ''' </summary>
    Private m_EntityRepresented As IEntityWithGUI
    ''' <summary>
    ''' Container Group Label to be represented graphically 
    ''' </summary>
    Private m_MapContainerLabel As MapContainerLabel
    ''' <summary>
    ''' Backing stored text value, used to test when text is modified in the entity being represented and therefore flag that the GUI shape needs updating
    ''' </summary>
    ''' <remarks></remarks>
    Private m_detailsText As String
    ''' <summary>
    ''' Local copies of variables used to define properties. Used to test if value has changed and to update GUI (and flag that a GUI refresh is required)
    ''' </summary>
    ''' <remarks></remarks>
    Private m_textColor As Color, m_baseFillColor As Color, m_transparency As Integer
#Region "Constructors"
    ''' <summary>
    ''' This only sets the default shape at the origin; no entity is linked and the node is not in
    ''' any diagram, so EntityRepresented throws until Initialize runs.
    ''' </summary>
    Public Sub New()
        'only used to ensure a correct initialisation of label GUI but the GUi cannot be represented without knowing what the parent diagram or entity are
        InitializeContainerNode(New Point(0, 0)) 'define default container node shape first
    End Sub

    ''' <summary>
    ''' m_MapContainerLabel must be set before Initialize, because the refresh that Initialize runs
    ''' reads MapContainerLabelRepresented, which throws while it is Nothing.
    ''' </summary>
    Public Sub New(entityToRepresent As MapContainerLabel, parentMap As EntityMapGUI)
        Me.New() 'initialize values for the container node
        m_MapContainerLabel = entityToRepresent
        Initialize(entityToRepresent, parentMap.DisplayedMap) 'define the containernode and the values specific to the entity being represented
        ' This relies on Parent, so it has to come after Initialize has added the node to the
        ' diagram.
        If entityToRepresent.DrawnByUser Then AddAllNodesInsideBounds()
    End Sub

    Private Sub AddAllNodesInsideBounds()
        For Each node As DiagramNode In MyBase.Parent.Nodes
            ' Takes only entity pictograms other than itself whose centre lies inside the bounds
            ' and that are not already in a container, so nodes in other groups are not moved.
            If TypeOf node Is IEntityGUI AndAlso node IsNot Me AndAlso ContainsPoint(node.GetCenter) AndAlso GetContainer(node) Is Nothing Then
                MyBase.Add(node)
            End If
        Next
    End Sub

#End Region

#Region "Local Sub"
    ''' <summary>
    ''' Define the way the node looks
    ''' </summary>
    ''' <param name="newLocation"></param>
    ''' <remarks></remarks>
    Private Sub InitializeContainerNode(ByVal newLocation As PointF)
        'define a ShapeNode object to represent it
        Dim nodeBounds As New RectangleF()
        nodeBounds.Location = newLocation
        ' The default node is DefaultSize wide and half as tall; for example, a DefaultSize of 100
        ' gives 100 by 50.
        nodeBounds.Size = New SizeF(CSng(DiagramUtilities.DefaultSize), CSng(0.5 * DiagramUtilities.DefaultSize))
        MyBase.LayerIndex = 1
        MyBase.Bounds = nodeBounds 'standard node size
        MyBase.Shape = SimpleShape.Rectangle 'any shape
        MyBase.EnabledHandles = MindFusion.Diagramming.AdjustmentHandles.All
        MyBase.HandlesStyle = HandlesStyle.HatchHandles2
        MyBase.Expandable = False
        Me.Font = New Font(OSFont.Name, 8, FontStyle.Bold)
        CaptionFormat = DiagramUtilities.CenteredStringFormat
        CaptionHeight = 17 'as per original design
        Foldable = True
        Me.Folded = False

        MyBase.AllowAddChildren = True
        MyBase.AllowRemoveChildren = True
        MyBase.AllowIncomingLinks = False
        MyBase.AllowOutgoingLinks = False

        ' The container grows to fit its children but keeps its size when they leave.
        MyBase.AutoGrow = True 'allow resizing to fit children
        MyBase.AutoShrink = False

    End Sub

    ''' <summary>
    ''' Define the objet being represented (label to be represented, if the pictogram was created by the user within the FUTURES UI, node type etc...)
    ''' Add the node to the parent diagram 
    ''' </summary>
    ''' <param name="entityRepresented"></param>
    ''' <param name="parentDiagram"></param>
    ''' <remarks></remarks>
    Public Sub Initialize(entityRepresented As IEntityWithGUI, ByVal parentDiagram As DiagramPage) Implements IEntityGUI.Initialize
        'set initial label values based on the label entity represented
        'set the link to the object being represented
        m_EntityRepresented = entityRepresented
        'set link from graphic object to entity
        MyBase.Tag = m_EntityRepresented
        ' The node is added before the refresh, since UpdateBoundsFromEntity reads Parent.
        parentDiagram.Nodes.Add(Me)

        RefreshPropertiesFromEntity() 'set values
    End Sub

    ''' <summary>
    ''' Represents Map Label but with exception checking
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EntityRepresented As IEntityWithGUI Implements IEntityGUI.EntityRepresented
        Get
            If m_EntityRepresented IsNot Nothing Then Return m_EntityRepresented Else Throw New FUTUREException("Pictogram has no associated Entity.")
        End Get
    End Property

    ''' <summary>
    ''' Represents Map Container Group Label
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MapContainerLabelRepresented As MapContainerLabel
        Get
            If m_MapContainerLabel IsNot Nothing Then Return m_MapContainerLabel Else Throw New FUTUREException("Map container group label has no associated data.")
        End Get
    End Property


    Public ReadOnly Property DetailsTextForGUI As String Implements IEntityGUI.DetailsTextForGUI
        Get
            Return m_detailsText
        End Get
    End Property

    ''' <summary>
    ''' Update the GUI based on the values present in the entity represented 
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub RefreshPropertiesFromEntity() Implements IEntityGUI.RefreshPropertiesFromEntity
        ' Text is set before bounds, and Folded is applied after Bounds inside
        ' UpdateBoundsFromEntity, so a folded label ends up at its FoldedSize rather than at its
        ' stored bounds.
        Try
            UpdateText()
            UpdateShapeAndColor()
            UpdateBoundsFromEntity()
            IEntityGUIExtensions.UpdateParentContainerFromEntity(Me, EntityRepresented.ParentContainer)
        Catch ex As Exception
            Throw New FUTUREException($"Errors encountered while updating diagram for entity '{EntityRepresented.Name}'", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Check if text has been modified and update the node text if needed
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub UpdateText()
        With MapContainerLabelRepresented
            If Caption <> .DisplayText Then
                Caption = .DisplayText
            End If

            ' CaptionHeight follows the label only together with a font change.
            If Not Me.Font.Equals(.textFont) Then
                Me.Font = .textFont
                CaptionHeight = .CaptionHeight
            End If

            ' m_textColor starts as the default Color, so the first refresh builds the caption
            ' brush unless the label's colour matches that default.
            If Not m_textColor.Equals(.textColor) Then
                m_textColor = .textColor
                CaptionBrush = New SolidBrush(m_textColor)
            End If

            If Not CaptionFormat.Equals(.TextStringFormat) Then
                CaptionFormat = .TextStringFormat
            End If

            If [ToolTip] <> .ToolTipForGUI Then
                [ToolTip] = .ToolTipForGUI
            End If

            If m_detailsText <> .DetailsTextForGUI Then
                m_detailsText = .DetailsTextForGUI
            End If
        End With
    End Sub

    ''' <summary>
    ''' Check if the shape or fill colour have been modified and update the node if needed
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub UpdateShapeAndColor()
        With MapContainerLabelRepresented
            If .UseRoundedCorners Then
                If Shape = SimpleShape.Rectangle Then Shape = SimpleShape.RoundedRectangle
            ElseIf Shape = SimpleShape.RoundedRectangle Then
                Shape = SimpleShape.Rectangle
            End If

            ' The brush is rebuilt once if either the colour or the alpha changed. Color.FromArgb
            ' needs an alpha from 0 to 255 and replaces the base colour's own alpha; for example,
            ' 128 with blue gives half-transparent blue.
            Dim RecalculateBrush As Boolean = False
            If Not m_baseFillColor = .BaseFillColor Then
                'color has changed
                m_baseFillColor = .BaseFillColor
                RecalculateBrush = True
            End If
            If Not m_transparency = .fillAlphaTransparency Then
                'color has changed
                m_transparency = .fillAlphaTransparency
                RecalculateBrush = True
            End If

            If RecalculateBrush Then
                Brush = New SolidBrush(Color.FromArgb(m_transparency, m_baseFillColor))
            End If
        End With
    End Sub

    Private Sub UpdateBoundsFromEntity()
        With MapContainerLabelRepresented
            ' Each value is assigned only when it differs, so an unchanged label does not touch
            ' the node.
            If Not Bounds = .Bounds Then
                Bounds = .Bounds
            End If

            If Not Folded = .IsFolded Then
                Folded = .IsFolded
            End If

            If Not RotationAngle = .RotationAngle Then
                RotationAngle = .RotationAngle
            End If

            ' When the diagram page resizes automatically, it is stretched to fit this node after
            ' the new bounds are applied.
            If Parent.AutoResize <> AutoResize.None Then
                Parent.ResizeToFitItem(Me)
            End If
        End With

    End Sub



#End Region

    ''' <summary>
    ''' Check if the entity can be deleted - matters if there are entities that cannot be deleted or only be deleted after other steps are taken
    ''' </summary>
    ''' <param name="returnMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function AllowDelete(ByRef returnMessage As String) As Boolean Implements IEntityGUI.AllowDelete
        Return True
    End Function
    ''' <summary>
    ''' Delete the object in the diagram and remove link to entity and textcontainer representation (if present) - should always be called through the docitemcollection procedures!
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub Delete() Implements IEntityGUI.Delete
        ' Both links are cleared after removal, so EntityRepresented and
        ' MapContainerLabelRepresented throw on a deleted pictogram.
        Parent.Selection.Clear()
        Parent.Nodes.Remove(Me)
        Me.m_EntityRepresented = Nothing 'remove link
        Me.m_MapContainerLabel = Nothing

    End Sub

    Public Overrides Function OnDropOver(item As DiagramItem) As Boolean
        ' This is an exact type test: plain ContainerNode and ShapeNode items are refused, while
        ' derived types, including this class, fall through to the base.
        If item.[GetType]() = GetType(ContainerNode) OrElse item.[GetType]() = GetType(ShapeNode) Then
            Return False
        End If
        Return MyBase.OnDropOver(item)
    End Function

    Public Overrides Function OnDragOver(item As DiagramItem) As Boolean
        If item.[GetType]() = GetType(ContainerNode) OrElse item.[GetType]() = GetType(ShapeNode) Then
            Return False
        End If
        Return MyBase.OnDragOver(item)
    End Function

    ''' <summary>
    ''' Because of Shadows, the resize only happens when Folded is set through a
    ''' MapContainerPictogram reference; setting it through ContainerNode skips it. Unfolding does
    ''' not resize here.
    ''' </summary>
    Public Shadows Property Folded As Boolean
        Get
            Return MyBase.Folded
        End Get
        Set(value As Boolean)
            MyBase.Folded = value
            If value Then
                Dim FoldedSize As SizeF = MapContainerLabelRepresented.FoldedSize
                ' Folding resizes the node to the label's FoldedSize.
                Resize(FoldedSize.Width, FoldedSize.Height)
            End If
        End Set
    End Property


End Class
