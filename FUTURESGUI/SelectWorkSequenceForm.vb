Imports FUTURES.Core
Friend Class SelectWorkSequenceForm

    Protected Overrides Function GetEntityList() As System.Collections.Generic.List(Of EntityInModel)
        Dim filteredList As New List(Of EntityInModel)

        For Each item As EntityInModel In ParentRun.WorkSequences
            filteredList.Add(item)
        Next
        Return filteredList
    End Function

    Public Sub New()


        ' This call is required by the designer.
        _initializing = True
        InitializeComponent()
        ApplyOSFont(Me)

        'Select default read option
        indivEditsOption.Checked = True
        ' Disabling the frame keeps individual edits as the only mode the user can have for work
        ' sequences.
        editModeFrame.Enabled = False


        _initializing = False
        ' Add any initialization after the InitializeComponent() call.

    End Sub


End Class
