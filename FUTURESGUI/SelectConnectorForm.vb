Imports FUTURES.Core

Friend Class SelectConnectorForm : Inherits SelectEntityForm

    Protected Overrides Function GetEntityList() As List(Of EntityInModel)
        ' This is a new list holding the run's connectors, so changes to it do not reach
        ' ParentRun.Connectors.
        Return New List(Of EntityInModel)(ParentRun.Connectors)
    End Function

    Public Sub New()

        ' Individual edits start checked, but here the edit mode frame stays enabled.
        _initializing = True
        ' This call is required by the designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.
        Me.indivEditsOption.Checked = True
        _initializing = False
    End Sub

End Class
