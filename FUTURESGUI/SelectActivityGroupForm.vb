Imports FUTURES.Core

Friend Class SelectActivityGroupForm : Inherits SelectEntityForm

    Protected Overrides Function GetEntityList() As List(Of EntityInModel)
        'We can assume the run exists - because this will not be called before initialisation
        Dim RetList As New List(Of FUTURES.Core.EntityInModel)
        ' The run's activity groups go into a new list of the base type, so changing it leaves
        ' ParentRun.ActivityGroups as it was.
        RetList.AddRange(ParentRun.ActivityGroups)
        Return RetList
    End Function

    Public Sub New()

        _initializing = True
        ' This call is required by the designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.

        _initializing = False

    End Sub

End Class
