' Builds the entry list for a node-picking dialog, offering either the active network's nodes or
' the nodes of every network in ParentRun, with two radio options choosing the scope.
Imports FUTURES.Core

Friend Class SelectNodeForm
    Inherits SelectEntityForm

    Protected Overrides Function GetEntityList() As List(Of EntityInModel)
        Dim list As New List(Of EntityInModel)

        If currentNetworkOption.Checked Then
            ' list all nodes in the active network
            For Each thisNode As Node In ParentRun.ActiveNetwork.Nodes
                ' Base-type nodes are skipped in both scopes, so they never appear as choices.
                If Not thisNode.NodeTypeIsBase Then list.Add(thisNode)
            Next
        Else
            'list every node in every network
            For Each thisNetwork As Network In ParentRun.Networks
                For Each thisNode As Node In thisNetwork.Nodes
                    If Not thisNode.NodeTypeIsBase Then list.Add(thisNode)

                Next
            Next
        End If
        Return list
    End Function

    Private Sub ListFilterChanged(sender As Object, e As EventArgs) Handles listAllOption.CheckedChanged, currentNetworkOption.CheckedChanged
        Try
            ' Switching options raises CheckedChanged on both buttons, and testing Checked
            ' rebuilds the list only once, for the button that turned on.
            If DirectCast(sender, RadioButton).Checked Then UpdateListBox()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Sub New()
        _initializing = True
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
        ' This raises CheckedChanged while _initializing is still True, and the current-network
        ' scope becomes the default.
        currentNetworkOption.Checked = True
        _initializing = False
    End Sub

    Protected Overrides Sub UpdateLabels()

        Dim activeNetwork As Network = ParentRun.ActiveNetwork
        currentNetworkOption.Text = $"List nodes for current network ({activeNetwork.Name})"

    End Sub
End Class
