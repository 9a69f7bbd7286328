Imports FUTURES.Core

''' <summary>
''' Table of the connectors (links between networks) of a model, one row per connector and
''' scenario. Source nodes come from production networks, end nodes from the other networks.
''' </summary>
Public Class TableEditConnectorForm
    Inherits TableEditFormDataBound

    Public Sub New(Parent_Model As Model)
        ' Rows are Connector entries, shown under the name "Connector".
        MyBase.New(Parent_Model, GetType(Connector), "Connector")
    End Sub

    Protected Overrides Sub CreateTableSpecificColumns()
        Dim GroupName As String = "Frozen"
        ' Approval, Scenario and Injection Fluid get True as the last AddColumn argument; the node
        ' and check columns get False.
        AddColumn("ApprovalStatusString", "Approval", ColumnTypes.Text, GroupName, "", True)
        AddColumn("ScenarioName", "Scenario", ColumnTypes.Text, GroupName, "", True)
        AddColumn("Name", "Connector Name", ColumnTypes.Text, GroupName, "", False)

        GroupName = "Basic Data"
        AddColumn("SourceNodeName", "Source Node", ColumnTypes.ComboBox, GroupName, "", False)
        AddColumn("EndNodeName", "End Node", ColumnTypes.ComboBox, GroupName, "", False)
        AddColumn("IsPowerSupply", "Transfers Power", ColumnTypes.Check, GroupName, "", False)
        AddColumn("IsInjectionSupply", "Transfers Injection Fluid", ColumnTypes.Check, GroupName, "", False)
        AddColumn("InjectionFluidType", "Injection Fluid", ColumnTypes.Text, GroupName, "", True)

        MyBase.CreateTableSpecificColumns()
    End Sub

    Protected Overrides Sub InitializeColumns()
        ' Each network's non-base node names go to one column only; for example, a production
        ' network with nodes A and B and another network with node C give Source Node A, B and End
        ' Node C.
        For Each nwk In ParentModel.Networks
            Dim column = If(nwk.NetworkType = NetworkTypeList.ftProduction, "SourceNodeName", "EndNodeName")
            ' Names are appended network by network, with no blank item and no removal of names
            ' repeated across networks.
            DirectCast(DGVEditTable.Columns(column), DataGridViewComboBoxColumn).Items.AddRange(nwk.NonBaseNodes.Select(Function(x) x.Name).ToArray)
        Next
    End Sub

End Class
