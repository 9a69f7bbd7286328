Friend Class SelectNetworkForm
    ''' <summary>
    ''' Supplies the base selection form with the run's networks, copied into a new EntityInModel
    ''' list.
    ''' </summary>
    Protected Overloads Overrides Function GetEntityList() As List(Of FUTURES.Core.EntityInModel)
        Dim lresult As New List(Of Core.EntityInModel)

        For Each lentity In ParentRun.Networks
            lresult.Add(lentity)
        Next

        Return lresult
    End Function


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
