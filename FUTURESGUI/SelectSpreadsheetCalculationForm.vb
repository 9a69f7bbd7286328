Imports FUTURES.Core

Class SelectSpreadsheetCalculationForm
    Inherits SelectEntityForm

    ''' <summary>
    ''' Every calculation in the run is listed, with no node filter.
    ''' </summary>
    Protected Overrides Function GetEntityList() As List(Of EntityInModel)
        Dim entities As New List(Of EntityInModel)
        For Each calc As SpreadsheetCalculation In ParentRun.SpreadsheetCalculations
            entities.Add(calc)
        Next
        Return entities
    End Function


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ApplyOSFont(Me)
        ' Individual edits are fixed and the mode frame is locked.
        indivEditsOption.Checked = True
        editModeFrame.Enabled = False
    End Sub

End Class
