Imports FUTURES.Core

Class SelectReportingGroupsForm
    Inherits SelectEntityForm

    ''' <summary>
    ''' Every reporting group in the run is listed without filtering.
    ''' </summary>
    Protected Overrides Function GetEntityList() As List(Of EntityInModel)
        Dim entities As New List(Of EntityInModel)
        For Each grp As ReportingGroup In ParentRun.ReportingGroups
            entities.Add(grp)
        Next
        Return entities
    End Function

    Public Sub New()
        _initializing = True

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ApplyOSFont(Me)
        ' Individual edits are fixed and the mode frame is locked.
        indivEditsOption.Checked = True
        editModeFrame.Enabled = False
        _initializing = False
    End Sub

End Class
