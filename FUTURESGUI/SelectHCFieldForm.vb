Imports System.ComponentModel

Imports FUTURES.Core

Friend Class SelectHCFieldForm

    ''' <summary>
    ''' Supplies the base selection form with the run's HC fields, copied into a new list of
    ''' EntityInModel.
    ''' </summary>
    Protected Overloads Overrides Function GetEntityList() As List(Of EntityInModel)
        Dim lresult As New List(Of EntityInModel)

        For Each lentity In ParentRun.HCFields
            lresult.Add(lentity)
        Next

        Return lresult
    End Function

    Public Sub New()

        ' This call is required by the designer.
        Me._initializing = True
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
        Me._initializing = False
        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
