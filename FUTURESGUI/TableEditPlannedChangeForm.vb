' Sets up the grid editor for planned changes on a data-bound base form. The constructor passes
' the base the PlannedChange type and a display title. CreateTableSpecificColumns then declares
' each edited property as a column grouped into named sections, and InitializeColumns fills the
' combo-box and browse columns with choices read from the parent model. Columns are later found by
' the property name given as AddColumn's first argument, so both column methods must agree on
' those names. Whether a cell is locked is decided row by row from the presentation model each
' grid row is bound to.
Imports FUTURES.Core
Public Class TableEditPlannedChangeForm
    Inherits TableEditFormDataBound

    ''' <summary>
    ''' Passes the entity type and display title so the base can build and label the table for
    ''' planned changes.
    ''' </summary>
    Public Sub New(Parent_Model As Model)
        MyBase.New(Parent_Model, GetType(PlannedChange), "Planned Change")
    End Sub

    Private ReadOnly Property UdfRateConstraintColumnName As String
        Get
            ' The header follows the model's user-defined name; for a name of "Sand" the header
            ' reads "Sand Rate_Constraint".
            Return ParentModel.UdfName & " Rate_Constraint"
        End Get
    End Property


    ''' <summary>
    ''' Each AddColumn call gives the bound property name, header text, cell kind, section, unit
    ''' label and a final flag. Columns are added in call order, each tagged with whatever section
    ''' xColSection holds at that moment.
    ''' </summary>
    Protected Overrides Sub CreateTableSpecificColumns()
        Dim xColSection As String = "Frozen"
        ' Identifying columns go in the Frozen section; the last argument is True for approval,
        ' scenario and, below, work sequence, and False for most other columns.
        AddColumn("ApprovalStatusString", "Approval", ColumnTypes.Text, xColSection, "", True)
        AddColumn("ScenarioName", "Scenario", ColumnTypes.Text, xColSection, "", True)
        AddColumn("Name", "Planned Change Name", ColumnTypes.Text, xColSection, "", False)

        xColSection = "Basic Data"
        AddColumn("EntityForModificationName", "Well or Node to Change", ColumnTypes.ComboBox, xColSection, "", False)
        AddColumn("OmitFromImpactReport", "Omit from Impact Report", ColumnTypes.Check, xColSection, "", False)
        AddColumn("WorkSequenceName", "Work Sequence", ColumnTypes.Text, xColSection, "", True)
        ' Project gets the flag only when the model has no projects, when the list built in
        ' InitializeColumns would hold nothing but its blank entry.
        AddColumn("ProjectName", "Project", ColumnTypes.ComboBox, xColSection, "", ParentModel.Projects.Count = 0)
        ' Created only under this model setting; InitializeColumns checks the same setting before
        ' looking the column up, because without it the lookup finds no such column.
        If ParentModel.ShowProjectGroupOverridingControlsToUser Then
            AddColumn("ProjectGroupOverridingName", "Project Group Overriding", ColumnTypes.ComboBox, xColSection, "", False)
        End If
        AddColumn("ActivityGroupName", "Activity Group", ColumnTypes.ComboBox, xColSection, "", False)
        AddColumn("ActivityGroupEndLinkText", "Activity Group End Link", ColumnTypes.ComboBox, xColSection, "", False)

        AddColumn("ActivityGroupEndLagText", "Activity Group End Lag", ColumnTypes.Text, xColSection, "", False)
        AddColumn("TerminationDate", "Completion Date", ColumnTypes.asDate, xColSection, "", False)
        ' The cast relies on AddColumn making a DataGridViewCalendarColumn named after the
        ' property for asDate cells; the display format comes from the application-wide stored
        ' date-and-time format.
        CType(DGVEditTable.Columns.Item("TerminationDate"), DataGridViewCalendarColumn).CustomFormatString = FUTUREApplication.Instance.StoredDateAndTimeFormat
        AddColumn("CostText", "Cost", ColumnTypes.Text, xColSection, "MM", False)
        AddColumn("Currency", "Currency", ColumnTypes.ComboBox, xColSection, "", False)
        AddColumn("CashFlowName", "Cash-Flow", ColumnTypes.ComboBox, xColSection, "", False)
        AddColumn("RepeatIntervalAsString", "Repeat Interval", ColumnTypes.Text, xColSection, "", False)
        AddColumn("RepeatTimeUnit", "Repeat Time Unit", ColumnTypes.ComboBox, xColSection, "", False)
        AddColumn("HasRepeatEndDate", "Repeat Has End Date", ColumnTypes.Check, xColSection, "", False)
        AddColumn("RepeatEndDate", "Repeat End Date", ColumnTypes.asDate, xColSection, "", False)
        ' Same format rule as the completion date column.
        CType(DGVEditTable.Columns("RepeatEndDate"), DataGridViewCalendarColumn).CustomFormatString = FUTUREApplication.Instance.StoredDateAndTimeFormat


        xColSection = "Constraints"
        AddColumn("MaxWellCount", "Max. Active Well Count", ColumnTypes.Text, xColSection, "", False)
        AddColumn("NewUptime", "New Uptime", ColumnTypes.Text, xColSection, "", False)
        ' Unit labels in this section come from m_UnitLabel, so header units follow that object's
        ' settings; text and number cell kinds are mixed across the section.
        AddColumn("OilRateConstraint", "Oil Rate Constraint", ColumnTypes.Text, xColSection, m_UnitLabel.LiqRate, False)
        AddColumn("WaterRateConstraint", "Water Rate Constraint", ColumnTypes.Text, xColSection, m_UnitLabel.LiqRate, False)
        AddColumn("LiquidRateConstraint", "Liquid Rate Constraint", ColumnTypes.Text, xColSection, m_UnitLabel.LiqRate, False)
        AddColumn("TotalGasRateConstraint", "Total Gas Rate Constraint", ColumnTypes.Text, xColSection, m_UnitLabel.GasRate_k, False)
        AddColumn("LiftGasRateConstraint", "LiftGas Rate Constraint", ColumnTypes.Text, xColSection, m_UnitLabel.GasRate_k, False)
        AddColumn("LiftGasUsedRateConstraint", "LiftGas Used Rate Constraint", ColumnTypes.Text, xColSection, m_UnitLabel.GasRate_k, False)
        AddColumn("ProducedGasRateConstraint", "Produced Gas Rate Constraint", ColumnTypes.Text, xColSection, m_UnitLabel.GasRate_k, False)
        ' Both the header and the unit of this column come from the model rather than fixed text.
        AddColumn("UDFRateConstraint", UdfRateConstraintColumnName, ColumnTypes.Text, xColSection, ParentModel.UdfRateUnitsString, False)
        AddColumn("WaterCutConstraint", "Water-cut Constraint", ColumnTypes.Text, xColSection, "Fraction", False)
        AddColumn("TGORConstraint", "TGOR Constraint", ColumnTypes.Text, xColSection, m_UnitLabel.GasToLiqRatio, False)
        AddColumn("PGORConstraint", "PGOR Constraint", ColumnTypes.Text, xColSection, m_UnitLabel.GasToLiqRatio, False)

        AddColumn("InjectionWaterConstraint", "Injection Water Rate Constraint", ColumnTypes.Text, xColSection, m_UnitLabel.LiqRate, False)
        AddColumn("InjectionGasConstraint", "Injection Gas Rate Constraint", ColumnTypes.Number, xColSection, m_UnitLabel.GasRate_k, False)
        AddColumn("PowerSuppliedConstraint", "Power Supplied Constraint", ColumnTypes.Number, xColSection, m_UnitLabel.PowerRate, False)
        AddColumn("GhgConstraint", "Greenhouse Gases Rate Constraint", ColumnTypes.Number, xColSection, m_UnitLabel.GhgRate, False)
        AddColumn("CO2FractionConstraint", "CO2 Fraction Constraint", ColumnTypes.Text, xColSection, "", False)
        AddColumn("H2SFractionConstraint", "H2S Fraction Constraint", ColumnTypes.Text, xColSection, "", False)
        AddColumn("MinimumTotalGasToLiquidRatio", "Min. Total Gas:Liquid Ratio", ColumnTypes.Text, xColSection, m_UnitLabel.GasToLiqRatio, False)

        xColSection = "Power, Fuel, Flare"
        AddColumn("FuelGasRateConstant", "Fuel gas base rate", ColumnTypes.Number, xColSection, m_UnitLabel.GasRate_k, False)
        AddColumn("FuelGas_Per_kW", "Fuel gas per unit power", ColumnTypes.Number, xColSection, m_UnitLabel.GasRatePerPower, False)
        AddColumn("FuelOilRateConstant", "Fuel oil base rate", ColumnTypes.Number, xColSection, m_UnitLabel.LiqRate, False)
        AddColumn("FuelOil_Per_kW", "Fuel oil per unit power", ColumnTypes.Number, xColSection, m_UnitLabel.LiquidRatePerPower, False)
        AddColumn("FlareRateConstant", "Flare base rate", ColumnTypes.Number, xColSection, m_UnitLabel.GasRate_k, False)
        AddColumn("FlareFraction", "Flare per unit total gas", ColumnTypes.Number, xColSection, "V/V", False)

        xColSection = "Abandonment"
        AddColumn("AbandonmentOilRate", "Abandonment Oil Rate", ColumnTypes.Text, xColSection, m_UnitLabel.LiqRate, False)
        AddColumn("AbandonmentGasRate", "Abandonment Gas Rate", ColumnTypes.Text, xColSection, m_UnitLabel.GasRate_k, False)
        AddColumn("AbandonmentWaterCut", "Abandonment WaterCut", ColumnTypes.Text, xColSection, "", False)
        AddColumn("AbandonmentGOR", "Abandonment GOR", ColumnTypes.Text, xColSection, m_UnitLabel.GasToLiqRatio, False)

        xColSection = "Pressure"
        ' Browse column; InitializeColumns points it at the model's database and limits it to
        ' pipeline items.
        AddColumn("PipelineName", "Pipeline Table", ColumnTypes.BrowseDB, xColSection, "", False)
        AddColumn("NewPI", "PI", ColumnTypes.Text, xColSection, m_UnitLabel.LiquidProductivityIndex, False)
        AddColumn("ManifoldOrBottomHolePressure", "Manifold/bottom-hole Pressure", ColumnTypes.Text, xColSection, m_UnitLabel.PressureAbs, False)
        AddColumn("PipeEndOrTubingHeadPressure", "Pipe-end/tubing-head Pressure", ColumnTypes.Text, xColSection, m_UnitLabel.PressureAbs, False)

        xColSection = "Multipliers"
        AddColumn("RateMultiplier", "Rate Multiplier", ColumnTypes.Text, xColSection, "", False)
        AddColumn("ReservesMultiplier", "Reserves Multiplier", ColumnTypes.Text, xColSection, "", False)
        AddColumn("ValueMultiplier", "Value Multiplier", ColumnTypes.Text, xColSection, "", False)
        AddColumn("PowerUsedMultiplier", "Power Used Multiplier", ColumnTypes.Text, xColSection, "", False)
        AddColumn("FuelConsumptionMultiplier", "Fuel Consumption Multiplier", ColumnTypes.Text, xColSection, "", False)
        AddColumn("GHGMultiplier", "Greenhouse Gas Multiplier", ColumnTypes.Text, xColSection, "", False)

        xColSection = "Parent"
        ' Parent and step-parent combos share one list built in InitializeColumns, which starts
        ' with a blank and a "#NA" entry.
        AddColumn("NewParentNodeName", "New Parent Node", ColumnTypes.ComboBox, xColSection, "", False)
        AddColumn("NewStepParentNodeName", "New Step-parent Node", ColumnTypes.ComboBox, xColSection, "", False)
        AddColumn("OilFractionToStepParent", "Oil Fraction to Step-Parent", ColumnTypes.Text, xColSection, "", False)
        AddColumn("WaterFractionToStepParent", "Water Fraction to Step-Parent", ColumnTypes.Text, xColSection, "", False)
        AddColumn("GasFractionToStepParent", "Gas Fraction to Step-Parent", ColumnTypes.Text, xColSection, "", False)
        AddColumn("UDFFractionToStepParent", "UserDefinedRate Fraction to Step-Parent", ColumnTypes.Text, xColSection, "", False)

        ' Called after the planned-change columns, so any columns the base adds come after them.
        MyBase.CreateTableSpecificColumns()

    End Sub

    ''' <summary>
    ''' Fills choice lists for the columns CreateTableSpecificColumns made, finding each one by the
    ''' property name it was given; a mismatched name makes the cast or the Items call fail.
    ''' </summary>
    Protected Overrides Sub InitializeColumns()

        Dim xEntitiesForModificationColumn As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns.Item("EntityForModificationName"), DataGridViewComboBoxColumn)
        Dim xParentNodeForModificationColumn As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns.Item("NewParentNodeName"), DataGridViewComboBoxColumn)
        Dim xStepParentNodeForModificationColumn As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns.Item("NewStepParentNodeName"), DataGridViewComboBoxColumn)
        Dim ProjectColumn As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns.Item("ProjectName"), DataGridViewComboBoxColumn)
        ' Gives the browse column the model's database address and restricts it to pipeline items.
        CType(DGVEditTable.Columns.Item("PipelineName"), DataGridViewTextBoxBrowseColumn).SetDatabaseAddressAndItemType(ParentModel.Database.Address, EvvezoBrowser.TypesToOpen.Pipelines)

        ' Every node in every network can be the entity to modify, but only nodes whose
        ' NodeTypeIsBase is False can be parents. Names are not de-duplicated, so a name used in
        ' two networks appears twice.
        Dim xAllWellsAndNodesString As New List(Of String)
        Dim xAllNodesStringForParent As New List(Of String)
        ' The blank and "#NA" entries go first so those values are valid choices in the bound
        ' parent cells.
        xAllNodesStringForParent.Add("")
        xAllNodesStringForParent.Add("#NA")
        For Each xNetwork In ParentModel.Networks
            For Each xNode In xNetwork.Nodes
                xAllWellsAndNodesString.Add(xNode.Name)
                If xNode.NodeTypeIsBase = False Then
                    xAllNodesStringForParent.Add(xNode.Name)
                End If
            Next
        Next
        xEntitiesForModificationColumn.Items.AddRange(xAllWellsAndNodesString.ToArray)
        xParentNodeForModificationColumn.Items.AddRange(xAllNodesStringForParent.ToArray)
        xStepParentNodeForModificationColumn.Items.AddRange(xAllNodesStringForParent.ToArray)

        ' The array is declared with upper bound TotalProjects, so it has one slot more than the
        ' project count. Slot 0 is blank and project i goes to slot i+1; with 3 projects the list
        ' is "", then projects 0, 1 and 2.
        Dim TotalProjects As Integer = ParentModel.Projects.Count
        Dim ProjectsNameArray(TotalProjects) As String
        ProjectsNameArray(0) = ""
        For iProjectCount As Integer = 1 To TotalProjects
            ProjectsNameArray(iProjectCount) = ParentModel.Projects(iProjectCount - 1).Name
        Next
        ProjectColumn.Items.AddRange(ProjectsNameArray)

        ' Guarded by the same setting as the column's creation, since the column exists only then.
        If (ParentModel.ShowProjectGroupOverridingControlsToUser) Then
            Dim xProjectGroupOverridingColumn As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns.Item("ProjectGroupOverridingName"), DataGridViewComboBoxColumn)
            xProjectGroupOverridingColumn.Items.Add("")
            For Each xProjectGroup In ParentModel.ProjectGroups
                xProjectGroupOverridingColumn.Items.Add(xProjectGroup.Name)
            Next
        End If

        ' Fixed unit choices; a bound value other than these three strings matches no entry.
        Dim xRepeatTimeUnitColumn As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns.Item("RepeatTimeUnit"), DataGridViewComboBoxColumn)
        With xRepeatTimeUnitColumn.Items
            .Add("Year")
            .Add("Month")
            .Add("Day")
        End With

        ' Currencies and cash flows are added as the collection items themselves, with no blank
        ' entry, unlike the project and activity group lists.
        Dim xCurrencyColumn As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns.Item("Currency"), DataGridViewComboBoxColumn)
        For Each xCurrency In ParentModel.Currencies
            xCurrencyColumn.Items.Add(xCurrency)
        Next

        Dim xCashFlowsColumn As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns.Item("CashFlowName"), DataGridViewComboBoxColumn)
        For Each xCashFlow In ParentModel.CashFlows
            xCashFlowsColumn.Items.Add(xCashFlow)
        Next

        ' The activity group list starts blank, then lists each group name.
        Dim xActivityGroupColumn As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns.Item("ActivityGroupName"), DataGridViewComboBoxColumn)
        xActivityGroupColumn.Items.Add("")
        For Each xActivityGroup In ParentModel.ActivityGroups
            xActivityGroupColumn.Items.Add(xActivityGroup.Name)
        Next

        ' Two fixed end-link choices.
        With CType(DGVEditTable.Columns.Item("ActivityGroupEndLinkText"), DataGridViewComboBoxColumn).Items
            .Add("Link to Group Start")
            .Add("Link to Group End")
        End With

    End Sub

    ''' <summary>
    ''' Locks cells from the presentation model bound to the row, so rows must be bound to
    ''' PlannedChangePresentationModel objects or the cast throws. Cost, currency and cash flow lock
    ''' together whenever the row is part of a work sequence; such a row keeps its name editable but
    ''' not its cost. Every other column returns False here.
    ''' </summary>
    Protected Overrides Function IsCellSupposedToBeReadOnly(RowIndex As Integer, ColumnIndex As Integer) As Boolean
        Dim xPlannedChangePresentationModel As PlannedChangePresentationModel = CType(DGVEditTable.Rows.Item(RowIndex).DataBoundItem, PlannedChangePresentationModel)
        Select Case DGVEditTable.Columns(ColumnIndex).Name
            Case "ActivityGroupName"
                Return xPlannedChangePresentationModel.IsActivityGroupReadOnly
            Case "TerminationDate"
                Return xPlannedChangePresentationModel.AreDatesReadOnly
            Case "CostText", "Currency", "CashFlowName"
                Return xPlannedChangePresentationModel.IsPartOfWorkSequence
            Case "RepeatEndDate"
                Return xPlannedChangePresentationModel.IsRepeatEndDateReadOnly
            Case Else
                Return False
        End Select
    End Function


End Class
