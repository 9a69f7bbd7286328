Imports FUTURES.Core

Class SelectReservoirForm
    Inherits SelectEntityForm

    ''' <summary>
    ''' Every reservoir in the run is listed without filtering.
    ''' </summary>
    Protected Overrides Function GetEntityList() As List(Of EntityInModel)
        Dim entities As New List(Of EntityInModel)
        For Each res As Reservoir In ParentRun.Reservoirs
            entities.Add(res)
        Next
        Return entities
    End Function

    ''' <summary>
    ''' Edit mode is not fixed here.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ApplyOSFont(Me)
    End Sub

End Class
