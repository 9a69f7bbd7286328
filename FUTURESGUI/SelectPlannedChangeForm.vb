' Supplies the planned changes offered for selection through three radio options: every one in the
' run, those on the current node or well, or those plus all lower nodes and each ancestor up to
' the head node.
Imports FUTURES.Core

Class SelectPlannedChangeForm
    Inherits SelectEntityForm


    Protected Overrides Function GetEntityList() As List(Of EntityInModel)
        Dim entities As New List(Of EntityInModel)
        Dim filterNode As Node
        ' filterNode is assigned only in this branch, and the descendant step below runs only when
        ' this branch was taken.
        If currentNodeOption.Checked Or CurrentAndDescendantsOption.Checked Then
            filterNode = GetNodeOrWellForFilter
            entities.AddRange(filterNode.PlannedChanges)
        Else : entities.AddRange(ParentRun.PlannedChanges)
        End If
        If CurrentAndDescendantsOption.Checked Then
            For Each nd As Node In filterNode.AllLowerNodes
                entities.AddRange(nd.PlannedChanges)
            Next nd
            Dim nextNode As Node = filterNode
            ' Moves up one parent per pass and adds that node's changes, ending with the head
            ' node; a filter node that is itself the head node adds no ancestors.
            Do Until nextNode.IsHeadNode
                nextNode = nextNode.ParentNode
                entities.AddRange(nextNode.PlannedChanges)
            Loop
        End If
        Return entities
    End Function

    Private Sub ListFilterChanged(sender As System.Object, e As System.EventArgs) Handles listAllOption.CheckedChanged, currentNodeOption.CheckedChanged, CurrentAndDescendantsOption.CheckedChanged
        Try
            ' CheckedChanged fires for both the button being cleared and the one being set;
            ' reacting only to the checked one rebuilds the list once per switch.
            If CType(sender, RadioButton).Checked Then UpdateListBox()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Sub New()
        _initializing = True

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ApplyOSFont(Me)
        currentNodeOption.Checked = True
        _initializing = False
    End Sub

    Protected Overrides Sub UpdateLabels()
        currentNodeOption.Text = "List PlannedChanges for current Node/Well (" & GetNodeOrWellForFilter.Name & ")"
    End Sub
End Class
