' A fixed-size off-page reference node that adds itself to its diagram when constructed, can hold
' a link to a partner connector, and is removed through Delete.
Imports FUTURES.Core
Imports MindFusion.Diagramming

Public Class OffPageNodeConnector
    Inherits ShapeNode

    Public Property PairedNode As OffPageNodeConnector
    Public Sub New(ByVal ParentDiagram As Diagram, ByVal location As PointF)
        MyBase.New(ParentDiagram)
        Dim bounds As New RectangleF
        bounds.Location = location
        bounds.Size = New SizeF(105, 49)
        Me.LayerIndex = 1
        Me.Bounds = bounds
        Me.Shape = Shapes.OffpageReference
        Me.EnabledHandles = AdjustmentHandles.None
        Me.HandlesStyle = CType(0, HandlesStyle)
        Me.Expandable = False
        Me.Font = New Font(FormTools.OSFont.Name, 8, FontStyle.Bold)
        Me.Brush = New MindFusion.Drawing.SolidBrush(SystemColors.Control)
        Me.TextFormat = DiagramUtilities.CenteredStringFormat
        Me.Text = "Off-page link"
        ' The node registers itself here, so constructing it is enough to place it on the diagram.
        ParentDiagram.Nodes.Add(Me)
    End Sub
    Public Sub Delete()
        ' This clears the whole selection, not just this node.
        Parent.Selection.Clear()
        Parent.Nodes.Remove(Me)
        ' Only this side of the pairing is cleared, and the partner's PairedNode is left
        ' unchanged.
        PairedNode = Nothing
    End Sub
End Class
