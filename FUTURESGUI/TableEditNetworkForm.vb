' Sets up the grid editor for Network entities. It adds frozen approval, scenario and name
' columns, then a basic-data group with the network type, boundary pressure in absolute-pressure
' units and the map line style. InitializeColumns gives the two combo-box columns fixed choice
' lists, looked up by the same keys given to AddColumn.
Imports FUTURES.Core

Public Class TableEditNetworkForm
    Inherits TableEditFormDataBound

    Public Sub New(ByVal Parent_Model As Model)
        MyBase.New(Parent_Model, GetType(Network), "Network")
    End Sub
    Protected Overrides Sub CreateTableSpecificColumns()

        'add all the columns based on the units
        Dim ColGroup As String

        ColGroup = "Frozen"
        AddColumn("ApprovalStatusString", "Approval", ColumnTypes.Text, ColGroup, "", True)
        AddColumn("ScenarioName", "Scenario", ColumnTypes.Text, ColGroup, "", True)
        AddColumn("Name", "Network Name", ColumnTypes.Text, ColGroup, "", False)

        ColGroup = "Basic Data"
        AddColumn("NetworkType", "Network Type", ColumnTypes.ComboBox, ColGroup, "", False)
        AddColumn("BoundaryPressure", "Boundary Pressure", ColumnTypes.Number, ColGroup, m_UnitLabel.PressureAbs, False)
        AddColumn("LineDisplayOption", "Line Display on Map", ColumnTypes.ComboBox, ColGroup, "", False)

        MyBase.CreateTableSpecificColumns()
    End Sub

    ''' <summary>
    ''' Only fixed strings are added here, so these choices do not depend on the model's contents,
    ''' unlike the reservoir lists in the inter-tank form.
    ''' </summary>
    Protected Overrides Sub InitializeColumns()

        'add the predefined network types
        CType(DGVEditTable.Columns("NetworkType"), DataGridViewComboBoxColumn).Items.AddRange("Production", "Water Injection", "Gas Injection")

        'add the predefined line display options
        CType(DGVEditTable.Columns("LineDisplayOption"), DataGridViewComboBoxColumn).Items.AddRange("Straight", "Squared")


    End Sub
End Class
