Imports FUTURES.Core

Friend Class SelectCurbForm : Inherits SelectEntityForm

    Protected Overrides Function GetEntityList() As List(Of EntityInModel)
        'This returns a list of lowest level curbs. Does not yet handle the possibility of more than one curb in the same place. Possible to detect by having a constructor that accepts one of these as a parameter.
        Dim ToReturn As New List(Of EntityInModel)
        ' Both node filters start from the curbs of the selected node or well.
        If (currentNodeOption.Checked) Or (CurrentAndDescendantsOption.Checked) Then
            Dim FilterNode As Node = GetNodeOrWellForFilter
            ToReturn.AddRange(FilterNode.Curbs)
            If (CurrentAndDescendantsOption.Checked) Then
                Dim CurrentEntity As FUTURES.Core.Node
                For Each CurrentEntity In FilterNode.AllLowerNodes
                    ToReturn.AddRange(CurrentEntity.Curbs)
                Next
                ' Moves to the parent before adding curbs, because the filter node's own curbs are
                ' already in the list; a head node adds no more.
                CurrentEntity = FilterNode
                Do Until CurrentEntity.IsHeadNode
                    CurrentEntity = CurrentEntity.ParentNode
                    ToReturn.AddRange(CurrentEntity.Curbs)
                Loop
            End If
        Else
            ' "List all" takes every curb in the run.
            ToReturn.AddRange(ParentRun.Curbs)
        End If
        Return ToReturn
    End Function

    Private Sub ListFilterChanged(sender As Object, e As System.EventArgs) Handles listAllOption.CheckedChanged, currentNodeOption.CheckedChanged, CurrentAndDescendantsOption.CheckedChanged
        Try
            ' CheckedChanged fires on the button being cleared and on the one being checked, so
            ' the list is rebuilt only once for each switch.
            If DirectCast(sender, RadioButton).Checked Then UpdateListBox()
        Catch ex As Exception
            ' Errors are reported here rather than escaping the event handler.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Sub New()

        _initializing = True
        ' This call is required by the designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.
        Me.currentNodeOption.Checked = True
        _initializing = False
    End Sub

    Protected Overrides Sub UpdateLabels()
        Me.currentNodeOption.Text = "List Curbs for current Node/Well (" & GetNodeOrWellForFilter.Name & ")"
    End Sub

End Class
