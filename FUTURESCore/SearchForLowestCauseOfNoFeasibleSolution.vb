''' <summary>
''' Searches a node tree for the lowest nodes responsible for there being no feasible solution.
''' ExecuteTreeSearch calls FindNewBranchEnd repeatedly, and each call descends depth-first through
''' producible children and step-children to return one branch end not returned before. A branch end
''' is a cause node with no causing child. Whether a node is a cause is memoised in two sets through
''' ThisNodeIsACause, so each node's check runs at most once per search object. Fully explored
''' subtrees are remembered so later calls skip them. Each branch end is filed by kind into one of
''' three result sets, or, for a base-type node, it becomes the single well cause and the search
''' stops.
''' </summary>
Friend Class SearchForLowestCauseOfNoFeasibleSolution

#Region "Declarations"

    Private m_Nodes_Causing As HashSet(Of Node)
    Private m_Nodes_NotCausing As HashSet(Of Node)
    Private m_Nodes_NoUnevaluatedBranchEnds As HashSet(Of Node)
    Private m_NodesWithChildWellsBranchEnds As HashSet(Of Node)
    Private m_HigherNodeBranchEnds As HashSet(Of Node)
    Private m_MultiCompletionWellBranchEnds As HashSet(Of Node)
    Private m_WellElementCause As Well

#End Region

#Region "Constructors"

    ''' <summary>
    ''' A node passed in is pre-marked as a cause, so its check is never run.
    ''' </summary>
    Public Sub New(Optional NodeKnownToBeCause As Node = Nothing)
        m_Nodes_Causing = New HashSet(Of Node)
        m_Nodes_NotCausing = New HashSet(Of Node)
        m_Nodes_NoUnevaluatedBranchEnds = New HashSet(Of Node)
        m_NodesWithChildWellsBranchEnds = New HashSet(Of Node)
        m_HigherNodeBranchEnds = New HashSet(Of Node)
        m_MultiCompletionWellBranchEnds = New HashSet(Of Node)
        If NodeKnownToBeCause IsNot Nothing Then
            m_Nodes_Causing.Add(NodeKnownToBeCause)
        End If
    End Sub

#End Region

#Region "Results"

    Friend ReadOnly Property IsWithIdentifiedWellRelatedCause As Boolean
        Get
            ' HigherNodeBranchEnds does not count here; only a well cause or a well-related branch
            ' end makes this true.
            Return WellElementCause IsNot Nothing Or NodesWithChildWellsBranchEnds.Count > 0 Or MultiCompletionWellBranchEnds.Count > 0
        End Get
    End Property

    Friend ReadOnly Property WellElementCause As Well
        Get
            Return m_WellElementCause
        End Get
    End Property

    Friend ReadOnly Property HigherNodeBranchEnds As HashSet(Of Node)
        Get
            Return m_HigherNodeBranchEnds
        End Get
    End Property

    Friend ReadOnly Property NodesWithChildWellsBranchEnds As HashSet(Of Node)
        Get
            Return m_NodesWithChildWellsBranchEnds
        End Get
    End Property

    Friend ReadOnly Property MultiCompletionWellBranchEnds As HashSet(Of Node)
        Get
            Return m_MultiCompletionWellBranchEnds
        End Get
    End Property

#End Region

#Region "Search"

    Friend Sub ExecuteTreeSearch(FromStartingNode As Node)
        ' Each iteration either returns a node that has not been returned before or ends the loop,
        ' so lower nodes plus the start node bound the count; for example, 3 lower nodes allow at
        ' most 4 iterations.
        Dim maxIterations As Integer = FromStartingNode.AllLowerNodes.Count + 1
        Dim iterationCount As Integer
        Dim branchEnd As Node
        Do
            iterationCount = iterationCount + 1
            If iterationCount > maxIterations Then
                Throw New System.Exception("Error during search for cause of no feasible solution: infinite loop detected.Please contact Evvezo - tel +44 20 0000 0000 or email future@support.example. ")
            End If
            branchEnd = FindNewBranchEnd(FromStartingNode)
            If branchEnd IsNot Nothing Then
                ' A base-type node ends the search at once, and any branch ends found before it
                ' stay in their sets.
                If branchEnd.NodeTypeIsBase Then
                    m_WellElementCause = branchEnd.AsWellSegment
                    Return
                End If
                ' Multi-completion is tested first, so such a node is never filed under child
                ' wells even when it has enabled wells.
                If branchEnd.ForecastProperties.IsMultiCompletionWell Then
                    MultiCompletionWellBranchEnds.Add(branchEnd)
                ElseIf branchEnd.ForecastProperties.EnabledWellCount > 0.0 Then
                    NodesWithChildWellsBranchEnds.Add(branchEnd)
                Else
                    HigherNodeBranchEnds.Add(branchEnd)
                End If
            End If
        Loop Until branchEnd Is Nothing Or branchEnd Is FromStartingNode
    End Sub

    Private Function FindNewBranchEnd(ForNode As Node) As Node
        Dim newBranchEnd As Node = Nothing
        Dim anyChildIsCause As Boolean
        Dim producibleChildren As New SortedSet(Of Node)(New Node.ComparerByProducibleWellCount())
        For Each childNode As Node In ForNode.ChildNodes
            If childNode.IsProducible Then
                producibleChildren.Add(childNode)
            End If
        Next
        For Each stepChildNode As Node In ForNode.StepChildNodes
            If stepChildNode.IsProducible Then
                producibleChildren.Add(stepChildNode)
            End If
        Next
        ' Children are tried in the reverse of the comparer's order, based on producible well
        ' count.
        For Each candidateNode As Node In producibleChildren.Reverse().ToArray()
            If ThisNodeIsACause(candidateNode) Then
                anyChildIsCause = True
                ' Subtrees already fully explored are skipped, but they still set anyChildIsCause,
                ' so their parent is not taken as a branch end.
                If Not m_Nodes_NoUnevaluatedBranchEnds.Contains(candidateNode) Then
                    newBranchEnd = FindNewBranchEnd(candidateNode)
                    If newBranchEnd IsNot Nothing Then
                        ' Stopping at the first result means each call returns at most one new
                        ' branch end.
                        Exit For
                    End If
                End If
            End If
        Next
        If newBranchEnd Is Nothing Then
            ' ForNode is marked as explored even when it is returned below, so a later call will
            ' not return it again.
            m_Nodes_NoUnevaluatedBranchEnds.Add(ForNode)
            If ThisNodeIsACause(ForNode) And Not anyChildIsCause Then
                newBranchEnd = ForNode
            End If
        End If
        Return newBranchEnd
    End Function

    ''' <summary>
    ''' Looks up the two memo sets first and runs the branch check only for an unseen node, then
    ''' stores the result.
    ''' </summary>
    Private Function ThisNodeIsACause(ThisNode As Node) As Boolean
        Dim isCause As Boolean
        If m_Nodes_Causing.Contains(ThisNode) Then
            isCause = True
        ElseIf m_Nodes_NotCausing.Contains(ThisNode) Then
            isCause = False
        Else
            isCause = ThisNode.CheckIfBranchContainsACauseOfNoFeasibleSolution()
            If isCause Then
                m_Nodes_Causing.Add(ThisNode)
            Else
                m_Nodes_NotCausing.Add(ThisNode)
            End If
        End If
        Return isCause
    End Function

#End Region

End Class
