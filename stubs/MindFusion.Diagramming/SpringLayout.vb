' Stand-in for MindFusion.Diagramming.Layout (not available here): a spring-embedder layout - linked nodes pull together,
' all nodes push apart - over the diagram's free top-level nodes, run for IterationCount steps from their current places.
Namespace MindFusion.Diagramming.Layout

    Public Class SpringLayout
        Public Property IterationCount As Integer = 100
        ''' <summary>The preferred length of a link (the spring's rest length).</summary>
        Public Property NodeDistance As Single = 100

        Public Function Arrange(diagram As Diagram) As Boolean
            ' Attached, contained, locked and hidden nodes keep their places (attached ones follow their main node).
            Dim nodes = diagram.Nodes.Where(Function(n) n.Visible AndAlso Not n.Locked AndAlso n.MasterGroup Is Nothing AndAlso n.Container Is Nothing).ToList()
            If nodes.Count < 2 Then Return False
            Dim index = nodes.Select(Function(n, i) New With {n, i}).ToDictionary(Function(a) a.n, Function(a) a.i)
            Dim Root = Function(n As DiagramNode)
                           While n IsNot Nothing AndAlso n.MasterGroup IsNot Nothing : n = n.MasterGroup.MainItem : End While
                           Return If(n IsNot Nothing AndAlso index.ContainsKey(n), index(n), -1)
                       End Function
            Dim edges = diagram.Links.Select(Function(l) Tuple.Create(Root(l.Origin), Root(l.Destination))).Where(Function(e) e.Item1 >= 0 AndAlso e.Item2 >= 0 AndAlso e.Item1 <> e.Item2).Distinct().ToList()
            Dim k = CDbl(NodeDistance), cnt = nodes.Count
            Dim x = nodes.Select(Function(n, i) n.GetCenter().X + (i Mod 7) * 0.01).ToArray(), y = nodes.Select(Function(n, i) n.GetCenter().Y + (i Mod 5) * 0.01).ToArray()
            For iter = 0 To IterationCount - 1
                Dim t = k * (1 - iter / IterationCount) / 2 + 0.5, fx(cnt - 1), fy(cnt - 1) As Double
                For i = 0 To cnt - 1
                    For j = i + 1 To cnt - 1
                        Dim dx = x(i) - x(j), dy = y(i) - y(j), d = Math.Max(Math.Sqrt(dx * dx + dy * dy), 0.01), f = k * k / d / d
                        fx(i) += dx * f : fy(i) += dy * f : fx(j) -= dx * f : fy(j) -= dy * f
                    Next
                Next
                For Each e In edges
                    Dim dx = x(e.Item1) - x(e.Item2), dy = y(e.Item1) - y(e.Item2), f = Math.Sqrt(dx * dx + dy * dy) / k
                    fx(e.Item1) -= dx * f : fy(e.Item1) -= dy * f : fx(e.Item2) += dx * f : fy(e.Item2) += dy * f
                Next
                ' A pull towards the centre keeps unlinked nodes from drifting away.
                Dim cx = x.Average(), cy = y.Average()
                For i = 0 To cnt - 1
                    fx(i) -= x(i) - cx : fy(i) -= y(i) - cy
                    Dim m = Math.Sqrt(fx(i) * fx(i) + fy(i) * fy(i))
                    If m > 0 Then x(i) += fx(i) / m * Math.Min(m, t) : y(i) += fy(i) / m * Math.Min(m, t)
                Next
            Next
            ' Place the result at the top-left of the diagram's bounds.
            Dim ox = diagram.Bounds.X + nodes.Max(Function(n) n.Bounds.Width) - x.Min(), oy = diagram.Bounds.Y + nodes.Max(Function(n) n.Bounds.Height) - y.Min()
            For i = 0 To cnt - 1
                Dim b = nodes(i).Bounds
                nodes(i).Move(CSng(x(i) + ox - b.Width / 2), CSng(y(i) + oy - b.Height / 2))
                diagram.ResizeToFitItem(nodes(i))
            Next
            Return True
        End Function
    End Class

End Namespace
