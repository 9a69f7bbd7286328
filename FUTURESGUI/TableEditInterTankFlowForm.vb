' Sets up the grid editor for InterTankFlow entities, with frozen identity columns and grouped
' columns for reservoirs, hydrostatic pressure and per-phase flow indices. InitializeColumns then
' fills the combo-box columns by looking them up by name, so those keys must match the first
' argument passed to AddColumn.
Imports FUTURES.Core

Public Class TableEditInterTankFlowForm
    Inherits TableEditFormDataBound

    Public Sub New(ByVal Parent_Model As Model)
        MyBase.New(Parent_Model, GetType(InterTankFlow), "Inter-tank Flow")
    End Sub
    Protected Overrides Sub CreateTableSpecificColumns()

        'add all the columns based on the units
        Dim ColGroup As String

        ColGroup = "Frozen"
        AddColumn("ApprovalStatusString", "Approval", ColumnTypes.Text, ColGroup, "", True)
        AddColumn("ScenarioName", "Scenario", ColumnTypes.Text, ColGroup, "", True)
        AddColumn("Name", "Flow Name", ColumnTypes.Text, ColGroup, "", False)


        ColGroup = "Basic Data"
        AddColumn("SourceReservoirName", "Source Reservoir", ColumnTypes.ComboBox, ColGroup, "", False)
        AddColumn("EndReservoirName", "End Reservoir", ColumnTypes.ComboBox, ColGroup, "", False)

        ColGroup = "Hydrostatic Pressure"
        AddColumn("CalculationStartPoint", "Calculation Start", ColumnTypes.ComboBox, ColGroup, "", False)
        ' The drop is labelled with m_UnitLabel.Pressure rather than the absolute-pressure label
        ' used for the network boundary pressure.
        AddColumn("HydrostaticPressureDrop", "Hydrostatic Pressure Drop", ColumnTypes.Number, ColGroup, m_UnitLabel.Pressure, False)

        ColGroup = "Flow Indices"
        ' Oil and water share the liquid productivity-index unit, while gas has its own.
        AddColumn("OilFlowIndex", "Oil Flow Index", ColumnTypes.Number, ColGroup, m_UnitLabel.LiquidProductivityIndex, False)
        AddColumn("GasFlowIndex", "Gas Flow Index", ColumnTypes.Number, ColGroup, m_UnitLabel.GasProductivityIndex, False)
        AddColumn("WaterFlowIndex", "Water Flow Index", ColumnTypes.Number, ColGroup, m_UnitLabel.LiquidProductivityIndex, False)

        MyBase.CreateTableSpecificColumns()
    End Sub

    Protected Overrides Sub InitializeColumns()
        ' Reservoir names are read once from the model, and the same array fills both the source
        ' and end choices.
        Dim Names() As String = ParentModel.Reservoirs.Select(Function(r) r.Name).ToArray
        'add reservoir names under these combo boxes
        CType(DGVEditTable.Columns("SourceReservoirName"), DataGridViewComboBoxColumn).Items.AddRange(Names)
        CType(DGVEditTable.Columns("EndReservoirName"), DataGridViewComboBoxColumn).Items.AddRange(Names)

        'add the predefined calculation start points
        CType(DGVEditTable.Columns("CalculationStartPoint"), DataGridViewComboBoxColumn).Items.AddRange("From Initial Equilibrium", "From Prediction Start")


    End Sub
End Class
