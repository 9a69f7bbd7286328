' Draws an inter-tank flow as a curved link between two reservoir pictograms on a diagram page.
' The constructor styles the link, stores the flow entity and then calls Initialize, which tags
' the link, adds it to the page and refreshes it from the entity. A refresh copies the name,
' tooltip and details text, then attaches the link to the pictograms of the flow's source and end
' reservoirs, hiding it when either cannot be found. Delete detaches the link from the page and
' drops its entity references.
Imports System.ApplicationException
Imports FUTURES.Core
Imports FUTURES.Core.DiagramUtilities
Imports MindFusion.Diagramming
Imports PointF = System.Drawing.PointF

''' <summary>
''' Represents a Flow link GUI object on a DisplayedMap.
''' </summary>
Friend Class InterTankFlowDiagram
    Inherits DiagramLink
    Implements IEntityGUI
    ''' <summary>
    ''' Both entity fields refer to the same flow object, and Delete clears both.
    ''' </summary>
    Private m_EntityRepresented As IEntityWithGUI
    Private m_InterTankFlow As InterTankFlow
    Private m_IsHighlighted As Boolean = False
    ''' <summary>
    ''' Read by UpdateEndPoints to decide whether an arrow is drawn at the middle of the link.
    ''' </summary>
    Private m_ShowMidArrow As Boolean = False
    Private m_DetailsText As String

    Public Sub New(ByVal interTankFlowToRepresent As InterTankFlow, ByVal reservoirsMap As EntityMapGUI)
        ' The two points are only initial endpoints; UpdateEndPoints later attaches the link to
        ' the reservoir nodes.
        MyBase.New(reservoirsMap.DisplayedMap, New PointF(0, 0), New PointF(1, 1))
        InitializeLineDiagramProperties()
        ' The entity must be stored before Initialize, because the refresh reads properties that
        ' throw when it is Nothing.
        m_InterTankFlow = interTankFlowToRepresent
        m_EntityRepresented = m_InterTankFlow
        Initialize(m_EntityRepresented, reservoirsMap.DisplayedMap)
    End Sub

    Private Sub InitializeLineDiagramProperties()
        MyBase.Dynamic = True
        MyBase.AllowMoveEnd = True
        MyBase.AllowMoveStart = True
        MyBase.Shape = LinkShape.Bezier
        MyBase.SegmentCount = 1
        MyBase.TextAlignment = StringAlignment.Center
        MyBase.TextStyle = LinkTextStyle.Auto
        MyBase.HeadShapeSize = 10
        MyBase.IntermediateShapeSize = 10

    End Sub

    Public Sub Initialize(ByVal entityRepresented As IEntityWithGUI, ByVal parentDiagram As DiagramPage) Implements IEntityGUI.Initialize
        Me.Tag = entityRepresented
        ' Adding the link to the page before refreshing lets FindReservoirGUI search that page
        ' through Parent.
        parentDiagram.Links.Add(Me)
        RefreshPropertiesFromEntity()
    End Sub

    Public ReadOnly Property InterTankFlowRepresented() As InterTankFlow
        Get
            ' After Delete has run, this throws instead of returning Nothing.
            If m_InterTankFlow IsNot Nothing Then
                Return m_InterTankFlow
            Else
                Throw New ApplicationException("InterTankFlow line diagram has no associated InterTankFlow entity.")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Get the entity this GUI presentation represents
    ''' </summary>
    Public ReadOnly Property EntityRepresented() As IEntityWithGUI Implements IEntityGUI.EntityRepresented
        Get
            If m_EntityRepresented IsNot Nothing Then
                Return m_EntityRepresented
            Else
                Throw New ApplicationException("Pictogram has no associated Entity.")
            End If
        End Get
    End Property

    Public ReadOnly Property DetailsTextForGUI() As String Implements IEntityGUI.DetailsTextForGUI
        Get
            Return m_DetailsText
        End Get
    End Property

    Private Sub UpdateHighlighted()
        If m_IsHighlighted Then
            MyBase.Pen = highlightedLinePen
            MyBase.HeadPen = highlightedLinePen
        Else
            MyBase.Pen = normalLinePen
            MyBase.HeadPen = normalLinePen
        End If
    End Sub

    ''' <summary>
    ''' Labels are refreshed first, then the link is reattached to the current reservoirs.
    ''' </summary>
    Public Sub RefreshPropertiesFromEntity() Implements IEntityGUI.RefreshPropertiesFromEntity
        UpdateLabels()
        UpdateEndPoints()

    End Sub

    ''' <summary>
    ''' Update the text of the object by its represented entity's. 
    ''' </summary>
    Protected Sub UpdateLabels()
        With EntityRepresented
            Dim newText As String = .Name
            Dim newToolTip As String = .ToolTipForGUI
            Dim newDetailsText As String = .DetailsTextForGUI
            ' Each value is written only when it differs from the current one.
            If MyBase.Text <> newText Then MyBase.Text = newText
            If MyBase.ToolTip <> newToolTip Then MyBase.ToolTip = newToolTip
            If m_DetailsText <> newDetailsText Then m_DetailsText = newDetailsText
        End With
    End Sub

    Private Sub UpdateEndPoints()
        Dim sourceReservoirPictogram As DiagramNode
        Dim endReservoirPictogram As DiagramNode
        With InterTankFlowRepresented
            sourceReservoirPictogram = FindReservoirGUI(.SourceReservoir)

            endReservoirPictogram = FindReservoirGUI(.EndReservoir)
        End With
        ' Both ends must resolve. If only the end reservoir has no pictogram, the link is hidden
        ' but keeps its previous origin and destination.
        If sourceReservoirPictogram IsNot Nothing AndAlso endReservoirPictogram IsNot Nothing Then
            If Me.Visible = False Then Me.Visible = True
            If MyBase.Origin IsNot sourceReservoirPictogram Then MyBase.Origin = sourceReservoirPictogram
            If MyBase.Destination IsNot endReservoirPictogram Then MyBase.Destination = endReservoirPictogram
            ' Intersections are recomputed after the endpoints may have moved.
            MyBase.UpdateIntersections()
        Else
            Me.Visible = False
        End If
        If m_ShowMidArrow Then
            If MyBase.IntermediateShape IsNot ArrowHeads.Arrow Then MyBase.IntermediateShape = ArrowHeads.Arrow
        Else
            If MyBase.IntermediateShape IsNot Nothing Then MyBase.IntermediateShape = Nothing
        End If
    End Sub

    Private Function FindReservoirGUI(ByVal reservoirToFind As Reservoir) As ReservoirPictogram
        ' TryCast yields Nothing when no node is found or the node is not a ReservoirPictogram,
        ' and UpdateEndPoints treats that as missing.
        Return TryCast(Me.Parent.FindNode(reservoirToFind), ReservoirPictogram)
    End Function

    Public Overridable Sub Delete() Implements IEntityGUI.Delete
        ' The selection is cleared before removal so the removed link is not left selected.
        Me.Parent.Selection.Clear()
        Me.Parent.Links.Remove(Me)
        ' After this, EntityRepresented and InterTankFlowRepresented throw ApplicationException.
        m_EntityRepresented = Nothing
        m_InterTankFlow = Nothing
    End Sub

    ''' <summary>
    ''' returnMessage is never assigned, since deletion is never refused.
    ''' </summary>
    Public Function AllowDelete(ByRef returnMessage As String) As Boolean Implements IEntityGUI.AllowDelete
        ' reservoir flow is a simple line, so there's no restriction for delete, always allow
        Return True
    End Function

End Class
