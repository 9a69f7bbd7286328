' Sets up the grid editor for HCField entities under the title Fields, adding frozen scenario and
' field-name columns ahead of the base class columns.
Imports FUTURES.Core

Public Class TableEditHCFieldForm
    Inherits TableEditFormDataBound

    Public Sub New(ParentModel As Model)
        MyBase.New(ParentModel, GetType(HCField), "Fields")

    End Sub

    Protected Overrides Sub CreateTableSpecificColumns()

        Dim ColGroup As String = "Frozen"
        AddColumn("ScenarioName", "Scenario", ColumnTypes.Text, ColGroup, "", True)
        AddColumn("Name", "Field Name", ColumnTypes.Text, ColGroup, "", False)

        MyBase.CreateTableSpecificColumns()
    End Sub

    ''' <summary>
    ''' Left empty because none of these columns needs a list of choices filled in.
    ''' </summary>
    Protected Overrides Sub InitializeColumns()

    End Sub
End Class
