' Supplies the recurrent payments offered for selection: every one in the run, or those on the
' filter node, optionally widened by CurrentAndParentsOption to all lower nodes and each ancestor
' up to the head node. Edit mode is fixed to individual edits.
Imports FUTURES.Core

Class SelectRecurrentPaymentForm
    Inherits SelectEntityForm

    Protected Overrides Function GetEntityList() As List(Of EntityInModel)
        Dim entities As New List(Of EntityInModel)
        ' The filter node is fetched on every rebuild, even when listing all.
        Dim filterNode As Node = GetNodeForFilter
        If listAllOption.Checked Then
            'listing all
            entities.AddRange(ParentRun.RecurrentPayments)
        Else
            entities.AddRange(filterNode.RecurrentPayments)
            If CurrentAndParentsOption.Checked Then
                For Each nd As Node In filterNode.AllLowerNodes
                    entities.AddRange(nd.RecurrentPayments)
                Next nd
                Dim nextNode As Node = filterNode
                ' Adds each ancestor's payments, ending with the head node; nothing more is added
                ' when the filter node is the head node.
                Do Until nextNode.IsHeadNode
                    nextNode = nextNode.ParentNode
                    entities.AddRange(nextNode.RecurrentPayments)
                Loop

            End If
        End If
        Return entities
    End Function

    Private Sub ListFilterChanged(sender As System.Object, e As System.EventArgs) Handles listAllOption.CheckedChanged, currentNodeOption.CheckedChanged, CurrentAndParentsOption.CheckedChanged
        Try
            ' Only the newly checked button triggers a rebuild, so one switch does not refresh the
            ' list twice.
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
        indivEditsOption.Checked = True
        editModeFrame.Enabled = False
        _initializing = False
    End Sub

    Protected Overrides Sub UpdateLabels()
        currentNodeOption.Text = "List changes planned for current node (" & GetNodeForFilter.Name & ")"
    End Sub
End Class
