Imports FUTURES.Core

Friend Class SelectCategorisationsForm : Inherits SelectEntityForm

    Protected Overrides Function GetEntityList() As List(Of EntityInModel)
        'We can assume the run exists - because this will not be called before initialisation
        Dim RetList As New List(Of FUTURES.Core.EntityInModel)
        ' Each categorisation is added as an EntityInModel to a new list, so the caller can change
        ' the list without changing ParentRun.Categorisations.
        For Each Categorisation As EntityInModel In ParentRun.Categorisations
            RetList.Add(Categorisation)
        Next
        Return RetList
    End Function

    Public Sub New()

        ' Individual edits are checked before the edit mode frame is disabled, which leaves
        ' individual edits as the only choice the user has for categorisations.
        _initializing = True
        ' This call is required by the designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.
        Me.indivEditsOption.Checked = True
        'Disable the mass edit menu option for Categorisations (given how this behaves)

        Me.editModeFrame.Enabled = False

        _initializing = False

    End Sub

End Class
