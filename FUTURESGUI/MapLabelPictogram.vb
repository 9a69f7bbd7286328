' Shows a MapLabel as a node on a map diagram and keeps its text, font, colours, shape, bounds and
' rotation in step with the label. The MapLabel constructor first applies default node geometry
' and behaviour. Initialize then adds the node to the page and calls RefreshPropertiesFromEntity,
' which runs the text, shape/colour and bounds updates in that order and then passes the entity's
' parent container on. Each update assigns a node property only when the label's value differs
' from the current or cached one. Delete detaches the node and drops both entity references, after
' which both accessor properties throw.
Imports System.Drawing

Imports FUTURES.Core
Imports MindFusion.Diagramming
Imports MindFusion.Diagramming.Layout

Friend Class MapLabelPictogram
    Inherits ShapeNode
    Implements IEntityGUI

    Private m_EntityRepresented As IEntityWithGUI
    ''' <summary>
    ''' Set only by the MapLabel constructor, and every update routine reads the label through it,
    ''' so a node built with the parameterless constructor fails on refresh.
    ''' </summary>
    Private m_MapLabel As MapLabel

    Private m_detailsText As String
    ''' <summary>
    ''' These keep the last values applied, so new brushes are built only on change; they start at
    ''' their type defaults, which the first refresh compares against.
    ''' </summary>
    Private m_textColor As Color
    Private m_baseFillColor As Color
    Private m_transparency As Integer

    Public Sub New()
        MyBase.New()
        InitializeShapeNode(New Point(0, 0))
    End Sub

    Public Sub New(ByVal entityToRepresent As MapLabel, ByVal parentMap As EntityMapGUI)

        ' Runs the default shape setup first; m_MapLabel must be set before Initialize because
        ' Initialize's refresh reads it.
        Me.New()
        m_MapLabel = entityToRepresent
        Initialize(entityToRepresent, parentMap.DisplayedMap)

    End Sub

    Private Sub InitializeShapeNode(ByVal newLocation As PointF)

        Dim newBounds As RectangleF = New RectangleF
        newBounds.Location = newLocation
        ' Width is the default size and height half of it, e.g. 40 gives 40 by 20; the first
        ' refresh replaces these bounds with the label's.
        newBounds.Size = New SizeF(CSng(DiagramUtilities.DefaultSize), CSng(0.5 * CDbl(DiagramUtilities.DefaultSize)))

        MyBase.LayerIndex = 1
        MyBase.Bounds = newBounds

        MyBase.Shape = Shapes.Rectangle

        MyBase.EnabledHandles = (AdjustmentHandles.ResizeTopLeft Or AdjustmentHandles.ResizeTopRight Or AdjustmentHandles.ResizeBottomRight _
                                    Or AdjustmentHandles.ResizeBottomLeft Or AdjustmentHandles.ResizeTopCenter Or AdjustmentHandles.ResizeMiddleRight _
                                    Or AdjustmentHandles.ResizeBottomCenter Or AdjustmentHandles.ResizeMiddleLeft _
                                    Or AdjustmentHandles.Move)
        MyBase.HandlesStyle = HandlesStyle.MoveOnly
        MyBase.Expandable = False

        Font = New System.Drawing.Font(OSFont.Name, 8, FontStyle.Bold)
        MyBase.Brush = DiagramUtilities.DefaultLabelBackBrush
        MyBase.TextFormat = DiagramUtilities.CenteredStringFormat

        MyBase.RotateImage = True
        MyBase.RotateText = True

    End Sub

    Public Sub Initialize(ByVal entityRepresented As IEntityWithGUI, ByVal parentDiagram As DiagramPage) Implements IEntityGUI.Initialize

        m_EntityRepresented = entityRepresented
        Tag = m_EntityRepresented

        ' The node goes onto the page before the refresh because UpdateBounds, like Delete, works
        ' through Parent.
        parentDiagram.Nodes.Add(Me)
        RefreshPropertiesFromEntity()

    End Sub

    Public ReadOnly Property EntityRepresented As IEntityWithGUI Implements IEntityGUI.EntityRepresented
        Get
            If m_EntityRepresented IsNot Nothing Then
                Return m_EntityRepresented
            Else
                Throw New ApplicationException("Pictogram has no associated Entity.")
            End If
        End Get
    End Property

    Public ReadOnly Property MapLabelRepresented As MapLabel
        Get
            If m_MapLabel IsNot Nothing Then
                Return m_MapLabel
            Else
                Throw New ApplicationException("Map label has no associated data.")
            End If
        End Get
    End Property

    Public ReadOnly Property DetailsTextForGUI As String Implements IEntityGUI.DetailsTextForGUI
        Get
            Return m_detailsText
        End Get
    End Property

    Public Overridable Sub RefreshPropertiesFromEntity() Implements IEntityGUI.RefreshPropertiesFromEntity

        Try
            UpdateText()
            UpdateShapeAndColor()
            UpdateBounds()
            Me.UpdateParentContainerFromEntity(EntityRepresented.ParentContainer)

        Catch ex As Exception
            ' Any failure in the update steps comes back wrapped, with the entity's name in the
            ' message.
            Throw New ApplicationException(String.Format("Errors encountered while updating diagram for entity '{0}'", EntityRepresented.Name), ex)
        End Try

    End Sub

    Protected Sub UpdateText()

        With MapLabelRepresented

            If Text <> .DisplayText Then
                Text = .DisplayText
            End If

            ' The label's font, colour, string format and tooltip are copied only when they
            ' differ, so unchanged values are not reassigned on every refresh.
            If Not (Font.Equals(.textFont)) Then
                Font = .textFont
            End If

            If m_textColor <> .textColor Then
                m_textColor = .textColor
                MyBase.TextBrush = New MindFusion.Drawing.SolidBrush(m_textColor)
            End If

            If Not TextFormat.Equals(.TextStringFormat) Then
                TextFormat = .TextStringFormat
            End If

            If ToolTip <> .ToolTipForGUI Then
                ToolTip = .ToolTipForGUI
            End If

            If m_detailsText <> .DetailsTextForGUI Then
                m_detailsText = .DetailsTextForGUI
            End If

        End With

    End Sub

    Protected Sub UpdateShapeAndColor()

        With MapLabelRepresented

            If Shape.Id <> .ShapeID Then
                Shape = Shape.FromId(.ShapeID)
            End If

            Dim shouldUpdateBrush As Boolean = False
            If m_baseFillColor <> .BaseFillColor Then
                m_baseFillColor = .BaseFillColor
                shouldUpdateBrush = True
            End If
            ' A change in either fill colour or alpha needs the same new brush, so both checks
            ' only set the flag.
            If m_transparency <> .fillAlphaTransparency Then
                m_transparency = .fillAlphaTransparency
                shouldUpdateBrush = True
            End If
            If shouldUpdateBrush Then
                ' Alpha comes from the label's transparency over its base colour, e.g. 128 on red
                ' gives half-transparent red; a value outside 0 to 255 makes FromArgb throw, and
                ' the refresh wraps that error.
                MyBase.Brush = New MindFusion.Drawing.SolidBrush(Color.FromArgb(m_transparency, m_baseFillColor))
            End If

        End With

    End Sub

    Private Sub UpdateBounds()

        With MapLabelRepresented

            If Bounds <> .Bounds Then
                Bounds = .Bounds
            End If

            If RotationAngle <> .RotationAngle Then
                RotationAngle = .RotationAngle
            End If

            ' Once the bounds have changed, a parent diagram that auto-resizes is grown to fit
            ' this node.
            If (Parent.AutoResize <> AutoResize.None) Then
                Parent.ResizeToFitItem(Me)
            End If

        End With

    End Sub

    Public Overridable Function AllowDelete(ByRef returnMessage As String) As Boolean Implements IEntityGUI.AllowDelete
        ' Deletion is always allowed and returnMessage is left unchanged.
        Return True
    End Function
    Public Overridable Sub Delete() Implements IEntityGUI.Delete

        ' The selection is cleared before removal so it holds no reference to the removed node.
        Parent.Selection.Clear()
        Parent.Nodes.Remove(Me)

        'Make sure we have no more references to the Entity 
        m_EntityRepresented = Nothing
        m_MapLabel = Nothing

    End Sub

End Class
