Imports FUTURES.Core

''' <summary>
''' Table of the activity groups of a model, one row per group and scenario.
''' </summary>
Public Class TableEditActivityGroupForm
    Inherits TableEditFormDataBound

    ''' <summary>
    ''' Rows are ActivityGroup entries, shown under the name "Activity Group".
    ''' </summary>
    Public Sub New(Parent_Model As Model)
        MyBase.New(Parent_Model, GetType(ActivityGroup), "Activity Group")
    End Sub

    Protected Overrides Sub CreateTableSpecificColumns()
        Dim GroupName As String = "Frozen"
        ' ScenarioName and WorkSequenceName get True as the last AddColumn argument; ProjectName
        ' gets it only when the model has no projects.
        AddColumn("ScenarioName", "Scenario", ColumnTypes.Text, GroupName, "", True)
        AddColumn("Name", "Activity Group Name", ColumnTypes.Text, GroupName, "", False)

        GroupName = "Basic Data"
        AddColumn("WorkSequenceName", "Work Sequence", ColumnTypes.Text, GroupName, "", True)
        ' For example, a model with 0 projects passes True here, and one with 3 projects passes
        ' False.
        AddColumn("ProjectName", "Project", ColumnTypes.ComboBox, GroupName, "", ParentModel.Projects.Count = 0)
        ' InitializeColumns tests the same flag before looking this column up by name, so the flag
        ' must not change between the two calls.
        If ParentModel.ShowProjectGroupOverridingControlsToUser Then AddColumn("ProjectGroupOverridingName", "Project Group Overriding", ColumnTypes.ComboBox, GroupName, "", False)
        AddColumn("ImplementationDate", "Start Date", ColumnTypes.AsDate, GroupName, "", False)
        AddColumn("TerminationDate", "Completion Date", ColumnTypes.AsDate, GroupName, "", False)
        ' The casts find the columns by name, so they must follow the AddColumn calls, and AsDate
        ' must have produced a DataGridViewCalendarColumn or DirectCast throws.
        DirectCast(DGVEditTable.Columns("ImplementationDate"), DataGridViewCalendarColumn).CustomFormatString = FUTUREApplication.Instance.StoredDateAndTimeFormat
        DirectCast(DGVEditTable.Columns("TerminationDate"), DataGridViewCalendarColumn).CustomFormatString = FUTUREApplication.Instance.StoredDateAndTimeFormat
        AddColumn("CostText", "Cost", ColumnTypes.Text, GroupName, "MM", False)
        AddColumn("Currency", "Currency", ColumnTypes.ComboBox, GroupName, "", False)
        AddColumn("CashFlowName", "Cash-Flow", ColumnTypes.ComboBox, GroupName, "", False)

        ' Base-class columns are added after these.
        MyBase.CreateTableSpecificColumns()
    End Sub

    ''' <summary> The combo lists; project entries start with a blank for "no project". </summary>
    Protected Overrides Sub InitializeColumns()
        With DirectCast(DGVEditTable.Columns("ProjectName"), DataGridViewComboBoxColumn).Items
            .Add("")
            ' A DataGridViewComboBoxCell raises DataError for a value missing from its items, so
            ' every row's project name must be among these names or blank.
            .AddRange(ParentModel.Projects.Select(Function(p) p.Name).ToArray)
        End With
        If ParentModel.ShowProjectGroupOverridingControlsToUser Then
            With DirectCast(DGVEditTable.Columns("ProjectGroupOverridingName"), DataGridViewComboBoxColumn).Items
                .Add("")
                .AddRange(ParentModel.ProjectGroups.Select(Function(p) p.Name).ToArray)
            End With
        End If
        ' Currency and cash-flow lists get no blank item, unlike the project lists.
        DirectCast(DGVEditTable.Columns("Currency"), DataGridViewComboBoxColumn).Items.AddRange(ParentModel.Currencies.ToArray)
        DirectCast(DGVEditTable.Columns("CashFlowName"), DataGridViewComboBoxColumn).Items.AddRange(ParentModel.CashFlows.ToArray)
    End Sub

    ''' <summary> A group in a work sequence takes its cost, currency and cash-flow from it. </summary>
    Protected Overrides Function IsCellSupposedToBeReadOnly(rowIndex As Integer, columnIndex As Integer) As Boolean
        ' Matches on the column name, so these texts must equal the names passed to AddColumn.
        Select Case DGVEditTable.Columns(columnIndex).Name
            Case "CostText", "Currency", "CashFlowName"
                ' Each row's DataBoundItem must be an ActivityGroupPresentationModel, or
                ' DirectCast throws.
                Return DirectCast(DGVEditTable.Rows(rowIndex).DataBoundItem, ActivityGroupPresentationModel).IsPartOfWorkSequence
            Case Else
                ' Every other column keeps the base class's read-only rule.
                Return MyBase.IsCellSupposedToBeReadOnly(rowIndex, columnIndex)
        End Select
    End Function

End Class
