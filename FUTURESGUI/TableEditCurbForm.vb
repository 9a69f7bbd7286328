''' <summary>
''' Builds and configures the editable grid for curb records, passing the Core.Curb type to the
''' shared data-bound table form. CreateTableSpecificColumns defines the grid's columns in four
''' named groups (Frozen, Basic Data, Constraints, Rate Multiplier) and then calls the base version.
''' InitializeColumns fills the drop-down columns with choices taken from the parent model. It finds
''' each column by name, so it depends on those columns already existing. IsCellSupposedToBeReadOnly
''' decides per cell whether editing is blocked, using flags on the row's bound
''' CurbPresentationModel.
''' </summary>
Public Class TableEditCurbForm
    Inherits TableEditFormDataBound

    ''' <summary>
    ''' Passes the model, the Curb entity type and an empty string to the base constructor before
    ''' the designer builds the form's controls.
    ''' </summary>
    Public Sub New(Parent_Model As Core.Model)
        MyBase.New(Parent_Model, GetType(Core.Curb), "")

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Header text built from the model's UDF name: a UdfName of "ABC" gives "Max ABC Rate". Used
    ''' as the UDFRateConstraint column header.
    ''' </summary>
    Private ReadOnly Property UdfRateConstraintColumnName() As String
        Get
            Return "Max " + ParentModel.UdfName + " Rate"
        End Get
    End Property

    ''' <summary>
    ''' Fills each combo-box column's item list. Every column is looked up by the name given to
    ''' AddColumn in CreateTableSpecificColumns, so a renamed or missing column makes the lookup
    ''' return Nothing and the Items access fail.
    ''' </summary>
    Protected Overrides Sub InitializeColumns()
        'initialize EntityForModification Column
        Dim EntityForModificationColumn = DirectCast(DGVEditTable.Columns("EntityForModificationName"), DataGridViewComboBoxColumn)
        ' Names are gathered first and then added in one AddRange call. Only entities whose
        ' forecast profile is controllable are offered.
        Dim Entities As New List(Of String)
        For Each e As Core.EntityInModelWithForecastProfile In ParentModel.GetAllEntityInModelWithControllableForecastProfile
            Entities.Add(e.Name)
        Next
        EntityForModificationColumn.Items.AddRange(Entities.ToArray)

        'initialize project column
        Dim projectsColumn = DirectCast(DGVEditTable.Columns("ProjectName"), DataGridViewComboBoxColumn)
        Dim ProjectNames As String()
        ' ReDim takes an upper bound, so the array holds Count + 1 slots. Slot 0 stays blank so a
        ' curb can have no project. For example, three projects give "", P0, P1, P2. With no
        ' projects only the blank remains, which fits the project column being created with True
        ' in its last argument.
        ReDim ProjectNames(ParentModel.Projects.Count) 'ParentController.Projects has all known projects, ProjectNames is but a helper variable
        ProjectNames(0) = ""
        For i = 1 To ParentModel.Projects.Count
            ProjectNames(i) = ParentModel.Projects(i - 1).Name
        Next
        projectsColumn.Items.AddRange(ProjectNames)

        'initialize ProjectGroupOverriding if needed
        If ParentModel.ShowProjectGroupOverridingControlsToUser Then
            ' This column is only created when ShowProjectGroupOverridingControlsToUser is set,
            ' and the same flag guards this block, so the two checks must stay in step.
            Dim columnProjectGroupOverriding = DirectCast(DGVEditTable.Columns("ProjectGroupOverridingName"), DataGridViewComboBoxColumn)
            columnProjectGroupOverriding.Items.Add("")
            For Each projectgroup In ParentModel.ProjectGroups
                columnProjectGroupOverriding.Items.Add(projectgroup.Name)
            Next
        End If

        'initialize RepeatTimeUnit Column
        With DirectCast(DGVEditTable.Columns("RepeatTimeUnit"), DataGridViewComboBoxColumn).Items
            ' A bound combo-box cell's value must match one of its items, or the grid raises a
            ' DataError. These strings therefore have to equal the values the bound property
            ' returns.
            .Add("Year")
            .Add("Month")
            .Add("Day")
        End With

        'initialize Currency Column
        Dim CurrencyColumn = DirectCast(DGVEditTable.Columns("Currency"), DataGridViewComboBoxColumn)
        ' Currencies and cash flows are added as the collection elements themselves, not through a
        ' Name property as projects and groups are.
        For Each Currency In ParentModel.Currencies
            CurrencyColumn.Items.Add(Currency)
        Next

        'initialize CashFlow Column
        Dim CashflowColumn = DirectCast(DGVEditTable.Columns("CashFlowName"), DataGridViewComboBoxColumn)
        For Each Cashflow In ParentModel.CashFlows
            CashflowColumn.Items.Add(Cashflow)
        Next

        ' A blank first item lets a curb belong to no activity group.
        Dim GroupColumn = DirectCast(DGVEditTable.Columns("ActivityGroupName"), DataGridViewComboBoxColumn)
        GroupColumn.Items.Add("")
        For Each Grp In ParentModel.ActivityGroups
            GroupColumn.Items.Add(Grp.Name)
        Next

        'initialize ActivityGroupStart Column
        With DirectCast(DGVEditTable.Columns("ActivityGroupStartLinkText"), DataGridViewComboBoxColumn).Items
            ' The start-link and end-link columns offer the same two choices.
            .Add("Link to Group Start")
            .Add("Link to Group End")
        End With

        'initialize ActivityGroupEnd Column
        With DirectCast(DGVEditTable.Columns("ActivityGroupEndLinkText"), DataGridViewComboBoxColumn).Items
            .Add("Link to Group Start")
            .Add("Link to Group End")
        End With
    End Sub

    ''' <summary>
    ''' Returns the read-only state for one cell. The column name chooses which flag of the row's
    ''' bound item applies, and any unlisted column stays editable. For example, a row that is part
    ''' of a work sequence locks Cost, Currency and Cash-Flow but leaves Name editable.
    ''' </summary>
    Protected Overrides Function IsCellSupposedToBeReadOnly(ByVal rowIndex As Integer, ByVal columnIndex As Integer) As Boolean
        ' DirectCast throws if the row's DataBoundItem is not a CurbPresentationModel.
        Dim CurbToRenderRow As Core.CurbPresentationModel = DirectCast(DGVEditTable.Rows(rowIndex).DataBoundItem, Core.CurbPresentationModel)
        Dim ColumnName As String = DGVEditTable.Columns(columnIndex).Name
        Select Case ColumnName
            Case "ActivityGroupName"
                Return CurbToRenderRow.IsActivityGroupReadOnly
            Case "ImplementationDate", "TerminationDate"
                Return CurbToRenderRow.AreDatesReadOnly
            Case "CostText", "Currency", "CashFlowName"
                Return CurbToRenderRow.IsPartOfWorkSequence
            Case "RepeatEndDate"
                Return CurbToRenderRow.IsRepeatEndDateReadOnly
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Columns are added in display order. The current GroupName is passed with each one, so the
    ''' header groups follow the order of the assignments below. The last argument is True for
    ''' Approval, Scenario and Work Sequence, and for Project when the model has no projects.
    ''' </summary>
    Protected Overrides Sub CreateTableSpecificColumns()
        Dim GroupName As String = "Frozen"
        AddColumn("ApprovalStatusString", "Approval", ColumnTypes.Text, GroupName, "", True)
        AddColumn("ScenarioName", "Scenario", ColumnTypes.Text, GroupName, "", True)
        AddColumn("Name", "Curb Name", ColumnTypes.Text, GroupName, "", False)

        GroupName = "Basic Data"
        AddColumn("EntityForModificationName", "Entity Modified", ColumnTypes.ComboBox, GroupName, "", False)
        AddColumn("OmitFromImpactReport", "Omit from Impact Report", ColumnTypes.Check, GroupName, "", False)
        AddColumn("WorkSequenceName", "Work Sequence", ColumnTypes.Text, GroupName, "", True)
        ' The last argument is computed here, so it is fixed at the moment the columns are
        ' created.
        AddColumn("ProjectName", "Project", ColumnTypes.ComboBox, GroupName, "", ParentModel.Projects.Count = 0)
        If ParentModel.ShowProjectGroupOverridingControlsToUser Then AddColumn("ProjectGroupOverridingName", "Project Group Overriding", ColumnTypes.ComboBox, GroupName, "", False)
        AddColumn("InStochasticDurations", "In Stochastic Durations", ColumnTypes.Check, GroupName, "", False)
        AddColumn("ActivityGroupName", "Activity Group", ColumnTypes.ComboBox, GroupName, "", False)
        AddColumn("ActivityGroupStartLinkText", "Activity Group Start Link", ColumnTypes.ComboBox, GroupName, "", False)
        AddColumn("ActivityGroupStartLagText", "Activity Group Start Lag", ColumnTypes.Text, GroupName, "", False)
        AddColumn("ActivityGroupEndLinkText", "Activity Group End Link", ColumnTypes.ComboBox, GroupName, "", False)
        AddColumn("ActivityGroupEndLagText", "Activity Group End Lag", ColumnTypes.Text, GroupName, "", False)
        AddColumn("ImplementationDate", "Implementation Date", ColumnTypes.AsDate, GroupName, "", False)
        AddColumn("TerminationDate", "Completion Date", ColumnTypes.AsDate, GroupName, "", False)
        ' The date columns are cast and formatted after AddColumn has created them, since they are
        ' looked up by name. All three share the application's stored date-and-time format.
        DirectCast(DGVEditTable.Columns("ImplementationDate"), DataGridViewCalendarColumn).CustomFormatString = Core.FUTUREApplication.Instance.StoredDateAndTimeFormat
        DirectCast(DGVEditTable.Columns("TerminationDate"), DataGridViewCalendarColumn).CustomFormatString = Core.FUTUREApplication.Instance.StoredDateAndTimeFormat
        ' The fifth argument carries a unit label. Cost uses the literal "MM", and the rate
        ' constraints use entries from m_UnitLabel.
        AddColumn("CostText", "Cost", ColumnTypes.Text, GroupName, "MM", False)
        AddColumn("Currency", "Currency", ColumnTypes.ComboBox, GroupName, "", False)
        AddColumn("CashFlowName", "Cash-Flow", ColumnTypes.ComboBox, GroupName, "", False)
        AddColumn("RepeatIntervalAsString", "Repeat Interval", ColumnTypes.Text, GroupName, "", False)
        AddColumn("RepeatTimeUnit", "Repeat Time Unit", ColumnTypes.ComboBox, GroupName, "", False)
        AddColumn("HasRepeatEndDate", "Repeat Has End Date", ColumnTypes.Check, GroupName, "", False)
        AddColumn("RepeatEndDate", "Repeat End Date", ColumnTypes.AsDate, GroupName, "", False)
        DirectCast(DGVEditTable.Columns("RepeatEndDate"), DataGridViewCalendarColumn).CustomFormatString = Core.FUTUREApplication.Instance.StoredDateAndTimeFormat

        GroupName = "Constraints"
        AddColumn("MaxWellCount", "Max. Active Well Count", ColumnTypes.Text, GroupName, "", False)
        AddColumn("LossOfUptime", "Loss of Uptime", ColumnTypes.Text, GroupName, "", False)
        AddColumn("OilRateConstraint", "Max. Oil Rate", ColumnTypes.Text, GroupName, m_UnitLabel.LiqRate, False)
        AddColumn("WaterRateConstraint", "Max. Water Rate", ColumnTypes.Text, GroupName, m_UnitLabel.LiqRate, False)
        AddColumn("LiquidRateConstraint", "Max. Liquid Rate", ColumnTypes.Text, GroupName, m_UnitLabel.LiqRate, False)
        AddColumn("TotalGasRateConstraint", "Max. Total Gas Rate", ColumnTypes.Text, GroupName, m_UnitLabel.GasRate_k, False)
        AddColumn("LiftGasRateConstraint", "Max. LiftGas Rate", ColumnTypes.Text, GroupName, m_UnitLabel.GasRate_k, False)
        AddColumn("LiftGasUsedRateConstraint", "Max. LiftGas Used Rate", ColumnTypes.Text, GroupName, m_UnitLabel.GasRate_k, False)
        AddColumn("ProducedGasRateConstraint", "Max. Produced Gas Rate", ColumnTypes.Text, GroupName, m_UnitLabel.GasRate_k, False)
        AddColumn("UDFRateConstraint", Me.UdfRateConstraintColumnName, ColumnTypes.Text, GroupName, ParentModel.UdfRateUnitsString, False)
        AddColumn("InjectionWaterConstraint", "Max. Injection Water Rate", ColumnTypes.Text, GroupName, m_UnitLabel.LiqRate, False)
        ' Injection gas, power supplied and greenhouse gas constraints use ColumnTypes.Number,
        ' while the other constraint columns use Text.
        AddColumn("InjectionGasConstraint", "Max. Injection Gas Rate", ColumnTypes.Number, GroupName, m_UnitLabel.GasRate_k, False)
        AddColumn("PowerSuppliedConstraint", "Max. Power Supplied", ColumnTypes.Number, GroupName, m_UnitLabel.PowerRate, False)
        AddColumn("GhgConstraint", "Max. Greenhouse Gases Rate", ColumnTypes.Number, GroupName, m_UnitLabel.GhgRate, False)

        GroupName = "Rate Multiplier"
        ' Rate Multiplier is labelled with the unit "Fraction".
        AddColumn("RateMultiplier", "Rate Multiplier", ColumnTypes.Text, GroupName, "Fraction", False)
        AddColumn("UseRamping", "Apply Ramping", ColumnTypes.Check, GroupName, "", False)

        ' The base version runs last, so its columns come after this form's columns.
        MyBase.CreateTableSpecificColumns()
    End Sub


End Class
