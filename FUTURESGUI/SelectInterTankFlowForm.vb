Imports FUTURES.Core


Friend Class SelectInterTankFlowForm
    ''' <summary>
    ''' Supplies the base selection form with the run's inter-tank flows, copied into a new
    ''' EntityInModel list.
    ''' </summary>
    Protected Overloads Overrides Function GetEntityList() As List(Of EntityInModel)
        Dim lresult As New List(Of EntityInModel)

        For Each lentity In ParentRun.InterTankFlows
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
