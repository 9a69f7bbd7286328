' Stand-in for MindFusion.Diagramming (not available here): enumerations and event arguments of the diagram model.
Imports System.Runtime.CompilerServices
<Assembly: InternalsVisibleTo("MindFusion.Diagramming.WinForms")>

Namespace MindFusion.Diagramming

    <Flags> Public Enum AdjustmentHandles
        None = 0
        ResizeTopLeft = 1
        ResizeTopRight = 2
        ResizeBottomRight = 4
        ResizeBottomLeft = 8
        ResizeTopCenter = 16
        ResizeMiddleRight = 32
        ResizeBottomCenter = 64
        ResizeMiddleLeft = 128
        Move = 256
        All = 511
    End Enum

    ''' <summary>What dragging with the left button does in a view; the last four combine.</summary>
    <Flags> Public Enum Behavior
        None = 0
        DoNothing = 1
        Modify = 2
        LinkShapes = 4
        DrawContainers = 8
        PanOnDrag = 16
        DrawCircleSpots = 32
        DrawRectangleSpots = 64
        LockItems = 128
    End Enum

    Public Enum AutoResize
        None
        RightAndDown
        AllDirections
    End Enum
    Public Enum DelKeyAction
        None
        DeleteSelectedItems
    End Enum
    ''' <summary>
    ''' FitSize has only KeepHeight in this stub, while MindFusion also offers other modes such as
    ''' KeepRatio and KeepWidth.
    ''' </summary>
    Public Enum FitSize
        KeepHeight
    End Enum
    Public Enum GridStyle
        Points
        Lines
    End Enum
    Public Enum GroupRotation
        None
    End Enum
    Public Enum HandlesStyle
        MoveOnly = 1
        HatchHandles2
        HatchHandles3
    End Enum
    Public Enum LinkCrossings
        Straight
        Cut
    End Enum
    Public Enum LinkShape
        Polyline
        Bezier
        Cascading
    End Enum
    Public Enum LinkTextStyle
        Auto
    End Enum
    Public Enum MouseButton
        Left
        Right
        Middle
    End Enum
    Public Enum MouseButtonActions
        None
        Cancel
    End Enum
    Public Enum RestrictToBounds
        No
        InsideOnly
    End Enum
    ''' <summary>
    ''' Only None exists here; MindFusion's ShadowsStyle has further shadow styles besides None.
    ''' </summary>
    Public Enum ShadowsStyle
        None
    End Enum
    Public Enum SimpleShape
        Rectangle
        RoundedRectangle
    End Enum

    Public Class DiagramEventArgs
        Inherits EventArgs
    End Class
    Public Class SelectionEventArgs
        Inherits EventArgs
    End Class

    Public Class NodeEventArgs
        Inherits EventArgs
        Public ReadOnly Property Node As DiagramNode
        Public ReadOnly Property MouseButton As MouseButton
        Public Sub New(node As DiagramNode, Optional button As MouseButton = MouseButton.Left)
            Me.Node = node : MouseButton = button
        End Sub
    End Class
    Public Class NodeValidationEventArgs
        Inherits NodeEventArgs
        Public Property Cancel As Boolean
        Public Sub New(node As DiagramNode)
            MyBase.New(node)
        End Sub
    End Class
    Public Class ContainerChildEventArgs
        Inherits NodeEventArgs
        Public ReadOnly Property Container As ContainerNode
        Public Sub New(container As ContainerNode, node As DiagramNode)
            MyBase.New(node)
            Me.Container = container
        End Sub
    End Class

    Public Class LinkEventArgs
        Inherits EventArgs
        Public ReadOnly Property Link As DiagramLink
        Public ReadOnly Property MouseButton As MouseButton
        ''' <summary>The control point dragged: 0 the start, higher the end.</summary>
        Public ReadOnly Property AdjustmentHandle As Integer
        Public Sub New(link As DiagramLink, Optional button As MouseButton = MouseButton.Left, Optional handle As Integer = -1)
            Me.Link = link : MouseButton = button : AdjustmentHandle = handle
        End Sub
    End Class
    Public Class LinkValidationEventArgs
        Inherits LinkEventArgs
        Public Property Cancel As Boolean
        Public Sub New(link As DiagramLink)
            MyBase.New(link)
        End Sub
    End Class

    Public Class ShapeEventArgs
        Inherits EventArgs
        Public ReadOnly Property Shape As Shape
        Public Sub New(shape As Shape)
            Me.Shape = shape
        End Sub
    End Class

End Namespace
