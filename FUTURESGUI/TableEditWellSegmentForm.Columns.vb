' Defines the well grid's columns and fills two of its drop-down lists. One call to
' CreateTableSpecificColumns adds every column in a fixed order, grouped under section captions
' and labelled with unit text. Whether a column is read-only, whether it exists and what some
' captions say depend on the model and the user settings. Columns are later found by their caption
' text, so the strings used here and in any lookup must match exactly. The two Setup helpers need
' the Reservoir and Parent Node combo columns to exist, so they can only run after
' CreateTableSpecificColumns has added them.
Option Strict On
Option Explicit On
Option Infer Off

Imports FUTURES.Core

Partial Public Class TableEditWellSegmentForm
	Inherits TableEditFormUnbound

	''' <summary>
	''' Built from the model's UdfName on every read, so a UdfName of "Carbon" gives "Carbon Oil
	''' Weight". If UdfName changes after the columns are created, this name no longer matches the
	''' column header.
	''' </summary>
	Private ReadOnly Property UdfOilWeightColumnName As String
		Get
			Return Me.ParentModel.UdfName & " Oil Weight"
		End Get
	End Property

	''' <summary>
	''' Same pattern as the oil weight name, with the suffix " Water Weight" appended to UdfName.
	''' </summary>
	Private ReadOnly Property UdfWaterWeightColumnName As String
		Get
			Return Me.ParentModel.UdfName & " Water Weight"
		End Get
	End Property

	''' <summary>
	''' Same pattern, with the suffix " ProducedGas Weight" (no space inside the gas word) appended
	''' to UdfName.
	''' </summary>
	Private ReadOnly Property UdfProducedGasWeightColumnName As String
		Get
			Return Me.ParentModel.UdfName & " ProducedGas Weight"
		End Get
	End Property

	''' <summary>
	''' Same pattern, with the suffix " LiftGas Weight" appended to UdfName.
	''' </summary>
	Private ReadOnly Property UdfLiftGasWeightColumnName As String
		Get
			Return Me.ParentModel.UdfName & " LiftGas Weight"
		End Get
	End Property

	''' <summary>
	''' Create specific columns in the table.
	''' </summary>
	Protected Overrides Sub CreateTableSpecificColumns()
		' s carries the section caption shared by every column added until the next reassignment.
		' h is reset to empty with each section, though many calls pass their own unit text
		' instead.
		Dim s As String
		Dim h As String
		'
		s = "Frozen" : h = ""
		' The last AddColumn argument makes a column read-only: Scenario is locked here, while
		' Well Name stays editable in the same frozen section.
		AddColumn("Scenario", ColumnTypes.Text, s, h, True)
		AddColumn("Well Name", ColumnTypes.Text, s, h, False)
		'
		s = "Basic Data" : h = ""
		AddColumn("Enabled", ColumnTypes.Check, s, h, False)
		AddColumn("Omit from Impact Report", ColumnTypes.Check, s, h, False)
		' Adds one combo column per categorisation that applies to wells. The number of columns
		' therefore varies with the model, and every later column's position shifts with it, which
		' is why columns are looked up by name.
		For Each c As Categorisation In Me.ParentModel.CategorisationsApplyingToType(GetType(Well))
			AddColumn(c.TextForTableEditColumn, ColumnTypes.ComboBox, s, h, False)
		Next
		AddColumn("Reservoir", ColumnTypes.ComboBox, s, h, False)
		AddColumn("Parent Node", ColumnTypes.ComboBox, s, h, False)
		AddColumn("Well Uptime", ColumnTypes.Fraction, s, h, False)
		'
		s = "Profile Type" : h = ""
		AddColumn("Profile Type", ColumnTypes.ComboBox, s, h, False)
		AddColumn("Accelerate from / Increment to", ColumnTypes.ComboBox, s, h, False)
		AddColumn("Name of Single Well for Acc./Incr.", ColumnTypes.ComboBox, s, h, False)
		'
		s = "Production Model" : h = ""
		AddColumn("Production Model", ColumnTypes.ComboBox, s, h, False)
		AddColumn("Decline Fit Method", ColumnTypes.ComboBox, s, h, False)
		AddColumn("Primary Control", ColumnTypes.ComboBox, s, h, False)
		AddColumn("Stochastic Reserves", ColumnTypes.Check, s, h, False)
		AddColumn("Stochastic Rates", ColumnTypes.Check, s, h, False)
		'
		s = "Cumulatives" : h = ""
		AddColumn("Read from Historical", ColumnTypes.Check, s, h, False)
		' Unit headers come from m_UnitLabel rather than literals, so they follow whatever unit
		' system that object reports.
		AddColumn("Oil at start", ColumnTypes.Number, s, m_UnitLabel.LiqVolume, False)
		AddColumn("Total Gas at start", ColumnTypes.Number, s, m_UnitLabel.GasVolume, False)
		AddColumn("Water at start", ColumnTypes.Number, s, m_UnitLabel.LiqVolume, False)
		'
		s = "Start-up" : h = ""
		AddColumn("Date on stream", ColumnTypes.asDate, s, h, False)
		' These start-up columns use fixed unit text ("Days", "Fraction", "MM") that does not
		' change with the unit system.
		AddColumn("Ramp-up Duration", ColumnTypes.Number, s, "Days", False)
		AddColumn("Ramp-up Start Fraction", ColumnTypes.Number, s, "Fraction", False)
		AddColumn("Cost", ColumnTypes.Number, s, "MM", False)
		AddColumn("Currency", ColumnTypes.ComboBox, s, h, False)
		AddColumn("Cash-Flow", ColumnTypes.ComboBox, s, h, False)
		AddColumn("Activity Group", ColumnTypes.ComboBox, s, h, False)
		AddColumn("Activity Group Link", ColumnTypes.ComboBox, s, h, False)
		AddColumn("Activity Group Lag", ColumnTypes.Number, s, h, False)
		'
		s = "Multipliers" : h = ""
		AddColumn("Rates Multiplier", ColumnTypes.Number, s, h, False)
		AddColumn("Reserves Multiplier", ColumnTypes.Number, s, h, False)
		AddColumn("Value Multiplier", ColumnTypes.Number, s, h, False)
		AddColumn("Well Count", ColumnTypes.Number, s, h, False)
		'
		s = "Project" : h = ""
		' With at least one project the Project column is editable. With zero projects it is added
		' read-only and given a tooltip. The tooltip lookup by the name "Project" only works
		' because AddColumn has just added that column.
		If (Me.ParentModel.Projects.Count > 0) Then
			AddColumn("Project", ColumnTypes.ComboBox, s, h, False)
		Else
			AddColumn("Project", ColumnTypes.ComboBox, s, h, True)
			' Make read-only if there are no projects, it doesn't make sense to add data to it yet.
			DGVEditTable.Columns("Project").ToolTipText = "No projects defined."
		End If
		' This column is added only when the model flag is set, so in other cases it is absent
		' from the grid altogether.
		If (Me.ParentModel.ShowProjectGroupOverridingControlsToUser) Then
			AddColumn("Project Group Overriding", ColumnTypes.ComboBox, s, h, False)
		End If
		'
		s = "Constraints" : h = ""
		AddColumn("Max Oil Rate", ColumnTypes.Number, s, m_UnitLabel.LiqRate, False)
		AddColumn("Max Water Rate", ColumnTypes.Number, s, m_UnitLabel.LiqRate, False)
		AddColumn("Max Liquid Rate", ColumnTypes.Number, s, m_UnitLabel.LiqRate, False)
		AddColumn("Max Total Gas Rate", ColumnTypes.Number, s, m_UnitLabel.GasRate_k, False)
		AddColumn("Max LiftGas Rate", ColumnTypes.Number, s, m_UnitLabel.GasRate_k, False)
		AddColumn("Max Produced Gas Rate", ColumnTypes.Number, s, m_UnitLabel.GasRate_k, False)
		' An empty literal is passed as the unit text here; it has the same value h holds in this
		' section.
		AddColumn("Min TGLR Option", ColumnTypes.ComboBox, s, "", False)
		AddColumn("Min TGLR (for gaslift)", ColumnTypes.Number, s, m_UnitLabel.GasToLiqRatio, False)
		AddColumn("TGLR only below Max LiftGas", ColumnTypes.Check, s, "", False)
		'
		s = "User-defined" : h = ""
		AddColumn(Me.UdfOilWeightColumnName, ColumnTypes.Number, s, Me.ParentModel.UdfLiquidWeightUnitsString, False)
		AddColumn(Me.UdfWaterWeightColumnName, ColumnTypes.Number, s, Me.ParentModel.UdfLiquidWeightUnitsString, False)
		AddColumn(Me.UdfProducedGasWeightColumnName, ColumnTypes.Number, s, Me.ParentModel.UdfGasWeightUnitsString, False)
		AddColumn(Me.UdfLiftGasWeightColumnName, ColumnTypes.Number, s, Me.ParentModel.UdfGasWeightUnitsString, False)
		'
		s = "Power" : h = ""
		AddColumn("Power used base load", ColumnTypes.Number, s, m_UnitLabel.PowerRate, False)
		AddColumn("Power used for Oil", ColumnTypes.Number, s, m_UnitLabel.PowerPerLiquidRate, False)
		AddColumn("Power used for Water", ColumnTypes.Number, s, m_UnitLabel.PowerPerLiquidRate, False)
		AddColumn("Power used for Total Gas", ColumnTypes.Number, s, m_UnitLabel.PowerPerGasRate, False)
		AddColumn("Power used for Lift Gas", ColumnTypes.Number, s, m_UnitLabel.PowerPerGasRate, False)
		AddColumn("Power used for Injection Water", ColumnTypes.Number, s, m_UnitLabel.PowerPerLiquidRate, False)
		AddColumn("Power used for Injection Gas", ColumnTypes.Number, s, m_UnitLabel.PowerPerGasRate, False)
		'
		s = "Abandonment" : h = ""
		AddColumn("Abandonment Oil Rate", ColumnTypes.Number, s, m_UnitLabel.LiqRate, False)
		AddColumn("Abandonment Gas Rate", ColumnTypes.Number, s, m_UnitLabel.GasRate_k, False)
		AddColumn("Abandonment Water-cut", ColumnTypes.Fraction, s, "", False)
		AddColumn("Abandonment GOR", ColumnTypes.Number, s, m_UnitLabel.GasToLiqRatio, False)
		'
		s = "Pressures" : h = ""
		AddColumn("Local Reservoir Pressure Option", ColumnTypes.ComboBox, s, "", False)
		AddColumn("Pressure Datum Shift Option", ColumnTypes.ComboBox, s, "", False)
		AddColumn("Reservoir-Well Datum Shift", ColumnTypes.Number, s, m_UnitLabel.Pressure, False)
		AddColumn("Well-Tubing Datum Shift", ColumnTypes.Number, s, m_UnitLabel.Pressure, False)
		AddColumn("Inflow Equation", ColumnTypes.ComboBox, s, "", False)
		AddColumn("Productivity Index", ColumnTypes.Number, s, m_UnitLabel.LiquidProductivityIndex, False)
		AddColumn("Pseudo-pressure A", ColumnTypes.Number, s, m_UnitLabel.Gpp_A_Factor, False)
		AddColumn("Pseudo-pressure F", ColumnTypes.Number, s, m_UnitLabel.Gpp_F_Factor, False)
		AddColumn("Calculate THP", ColumnTypes.Check, s, "", False)
		AddColumn("Report Flow-Pressure Relation", ColumnTypes.Check, s, "", False)
		AddColumn("BHP Limit", ColumnTypes.Number, s, m_UnitLabel.PressureAbs, False)
		AddColumn("THP Limit Option", ColumnTypes.ComboBox, s, "", False)
		AddColumn("THP Limit", ColumnTypes.Text, s, m_UnitLabel.PressureAbs, False)
		AddColumn("Tubing Name", ColumnTypes.BrowseDB, s, "", False)
		AddColumn("Extrapolate VFP Table", ColumnTypes.Check, s, "", False)
		AddColumn("Unstable Flow Uptime Loss", ColumnTypes.Number, s, "", False)
		AddColumn("Controllable Pressure Drop", ColumnTypes.Check, s, "", False)
		'
		s = "Oil Density" : h = ""
		AddColumn("Original oil density", ColumnTypes.Number, s, m_UnitLabel.OilDensity, False)
		' The unit text is composed from two labels: if OilDensity read "X" and LiqVolume read
		' "Y", the header would show "X / Y".
		AddColumn("dDensity_dCumOil", ColumnTypes.Number, s, m_UnitLabel.OilDensity & " / " & m_UnitLabel.LiqVolume, False)
		'
		s = "Reservoir Model" : h = ""
		AddColumn("Share of Production", ColumnTypes.Fraction, s, "", False)
		'
		s = "Table Data" : h = ""
		AddColumn("Adjustable Table", ColumnTypes.Check, s, "", False)
		AddColumn("Number of Points", ColumnTypes.Number, s, "", False)
		AddColumn("Name of Spectre", ColumnTypes.BrowseDB, s, "", False)
		AddColumn("Name of Entity", ColumnTypes.ComboBox, s, "", False)
		AddColumn("Table Look-up By", ColumnTypes.ComboBox, s, "", False)
		AddColumn("Join of Table to History", ColumnTypes.ComboBox, s, "", False)
		AddColumn("Table Cumulative Value", ColumnTypes.Text, s, "", False)
		AddColumn("Historical Cumulative Value", ColumnTypes.Text, s, "", False)
		AddColumn("Honor Table Shut-In Periods", ColumnTypes.Check, s, "", False)
		'
		s = "Oil/gas/water Decline" : h = ""
		' The setting picks captions that describe either the plateau or the prediction start.
		' Both branches assign all five fields, so each one holds text before the AddColumn calls
		' below use it. The captions are kept in fields rather than locals, so the chosen text
		' stays on the form after this method returns.
		If (frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart) Then
			Me.m_DeclineInitialWcText = "Value of Water-cut on Plateau"
			Me.m_DeclineInitialLiquidRateText = "Value of Liquid-rate on Plateau"
			Me.m_Decline_d_OilCutText = "Oil-cut nominal decline, d, at Plateau End"
			Me.m_Decline_d_OilRateText = "Oil-rate nominal decline, d, at Plateau End"
			Me.m_Decline_d_GasRateText = "Gas-rate nominal decline, d, at Plateau End"
		Else
			Me.m_DeclineInitialWcText = "Value of Water-cut at Start"
			Me.m_DeclineInitialLiquidRateText = "Value of Liquid-rate at Start"
			Me.m_Decline_d_OilCutText = "Oil-cut nominal decline, d, at Start"
			Me.m_Decline_d_OilRateText = "Oil-rate nominal decline, d, at Start"
			Me.m_Decline_d_GasRateText = "Gas-rate nominal decline, d, at Start"
		End If
		AddColumn("Decline Liquid Calculation", ColumnTypes.ComboBox, s, "", False)
		AddColumn("Oil-cut Decline Curve Type", ColumnTypes.ComboBox, s, "", False)
		' UserInputsDeclineRateNotUR decides which input of a pair can be edited. When it is True,
		' the ultimate recovery column is read-only and the decline-rate column next to it is
		' editable; when it is False, the reverse holds. Exactly one of the two is editable.
		AddColumn("Oil-cut Oil Ultimate Recovery", ColumnTypes.Number, s, m_UnitLabel.LiqVolume, Me.ParentModel.UserInputsDeclineRateNotUR)
		' The oil-cut decline is expressed per million liquid volume units, whereas the oil-rate
		' and gas-rate declines below use "per operating year".
		AddColumn(Me.m_Decline_d_OilCutText, ColumnTypes.Number, s, m_UnitLabel.per_MM_LiqVol, Not Me.ParentModel.UserInputsDeclineRateNotUR)
		AddColumn("Cum. Oil at Cut Decline Plateau Start", ColumnTypes.Number, s, m_UnitLabel.LiqVolume, False)
		AddColumn("Cum. Oil at Cut Decline Plateau End", ColumnTypes.Number, s, m_UnitLabel.LiqVolume, False)
		AddColumn("Oil-cut a", ColumnTypes.Number, s, "", False)
		AddColumn("Oil-cut b", ColumnTypes.Number, s, "", False)
		AddColumn("Water-cut Start Option", ColumnTypes.ComboBox, s, "", False)
		AddColumn(Me.m_DeclineInitialWcText, ColumnTypes.Number, s, "Fraction", False)
		AddColumn("Liquid-rate Start Option", ColumnTypes.ComboBox, s, "", False)
		AddColumn(Me.m_DeclineInitialLiquidRateText, ColumnTypes.Number, s, m_UnitLabel.LiqRate, False)
		AddColumn("Terminal Liquid-rate", ColumnTypes.Number, s, m_UnitLabel.LiqRate, False)
		AddColumn("Oil-rate Decline Curve Type", ColumnTypes.ComboBox, s, "", False)
		' Same pairing as the oil-cut recovery: this column and the next one take opposite
		' read-only flags from the same model property.
		AddColumn("Oil-rate Oil Ultimate Recovery", ColumnTypes.Number, s, m_UnitLabel.LiqVolume, Me.ParentModel.UserInputsDeclineRateNotUR)
		AddColumn(Me.m_Decline_d_OilRateText, ColumnTypes.Number, s, "per operating year", Not Me.ParentModel.UserInputsDeclineRateNotUR)
		AddColumn("Cum. Oil at Rate Decline Plateau Start", ColumnTypes.Number, s, m_UnitLabel.LiqVolume, False)
		AddColumn("Cum. Oil at Rate Decline Plateau End", ColumnTypes.Number, s, m_UnitLabel.LiqVolume, False)
		AddColumn("Oil-rate a", ColumnTypes.Number, s, "", False)
		AddColumn("Oil-rate b", ColumnTypes.Number, s, "", False)
		AddColumn("Oil-rate Start Option", ColumnTypes.ComboBox, s, "", False)
		' The same user setting is read again to choose the initial oil-rate caption, which is set
		' just before the column that uses it.
		If (frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart) Then
			Me.m_DeclineInitialOilRateText = "Value of Oil-rate on Plateau"
		Else
			Me.m_DeclineInitialOilRateText = "Value of Oil-rate at Start"
		End If
		AddColumn(Me.m_DeclineInitialOilRateText, ColumnTypes.Number, s, m_UnitLabel.LiqRate, False)
		'
		s = "Gas Decline" : h = ""
		AddColumn("Type of Gas Calculation", ColumnTypes.ComboBox, s, "", False)
		AddColumn("Initial free-gas / liquid ratio", ColumnTypes.Number, s, m_UnitLabel.GasToLiqRatio, False)
		AddColumn("Equilibrium free-gas / liquid ratio", ColumnTypes.Number, s, m_UnitLabel.GasToLiqRatio, False)
		AddColumn("Gas breakthrough", ColumnTypes.Number, s, m_UnitLabel.LiqVolume, False)
		' Four more captions switch between "on Plateau" and "at Start" wording, following the
		' same setting as the earlier decline captions.
		If (frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart) Then
			Me.m_DeclineInitialGasRateText = "Value of Gas-rate on Plateau"
			Me.m_DeclineInitialCgrText = "CGR on Plateau"
			Me.m_DeclineInitialWgrText = "WGR on Plateau"
			Me.m_GorTrendInitialText = "GOR on Plateau"
		Else
			Me.m_DeclineInitialGasRateText = "Value of Gas-rate at Start"
			Me.m_DeclineInitialCgrText = "CGR at Start"
			Me.m_DeclineInitialWgrText = "WGR at Start"
			Me.m_GorTrendInitialText = "GOR at Start"
		End If
		AddColumn("GOR Start Option", ColumnTypes.ComboBox, s, "", False)
		AddColumn(Me.m_GorTrendInitialText, ColumnTypes.Number, s, m_UnitLabel.GasToLiqRatio, False)
		AddColumn("Terminal GOR", ColumnTypes.Number, s, m_UnitLabel.GasToLiqRatio, False)
		AddColumn("Gas-rate Decline Curve Type", ColumnTypes.ComboBox, s, "", False)
		' The gas-rate recovery and decline pair also take opposite read-only flags, keyed on
		' UserInputsDeclineRateNotUR.
		AddColumn("Gas-rate Gas Ultimate Recovery", ColumnTypes.Number, s, m_UnitLabel.GasVolume, Me.ParentModel.UserInputsDeclineRateNotUR)
		AddColumn(Me.m_Decline_d_GasRateText, ColumnTypes.Number, s, "per operating year", Not Me.ParentModel.UserInputsDeclineRateNotUR)
		AddColumn("Cum. Gas at Decline Plateau Start", ColumnTypes.Number, s, m_UnitLabel.GasVolume, False)
		AddColumn("Cum. Gas at Decline Plateau End", ColumnTypes.Number, s, m_UnitLabel.GasVolume, False)
		AddColumn("Gas-rate a", ColumnTypes.Number, s, "", False)
		AddColumn("Gas-rate b", ColumnTypes.Number, s, "", False)
		AddColumn("Gas-rate Start Option", ColumnTypes.ComboBox, s, "", False)
		AddColumn(Me.m_DeclineInitialGasRateText, ColumnTypes.Number, s, m_UnitLabel.GasRate_k, False)
		AddColumn("CGR/WGR Start Option", ColumnTypes.ComboBox, s, "", False)
		AddColumn(Me.m_DeclineInitialCgrText, ColumnTypes.Number, s, m_UnitLabel.LiqToGasRatio, False)
		AddColumn("Terminal CGR", ColumnTypes.Number, s, m_UnitLabel.LiqToGasRatio, False)
		AddColumn("CGR changing in Plateau", ColumnTypes.Check, s, "", False)
		AddColumn(Me.m_DeclineInitialWgrText, ColumnTypes.Number, s, m_UnitLabel.LiqToGasRatio, False)
		AddColumn("Terminal WGR", ColumnTypes.Number, s, m_UnitLabel.LiqToGasRatio, False)

		' The base implementation runs only after every well-specific column is added, so any
		' columns it adds come after them.
		MyBase.CreateTableSpecificColumns()
	End Sub

	''' <summary>
	''' Needs a combo-box column named "Reservoir" to exist already; the CType cast and the later
	''' member calls rely on it. Existing items are cleared first, so calling this more than once
	''' does not repeat entries.
	''' </summary>
	Private Sub SetupReservoirComboBox()
		Dim combo As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns("Reservoir"), DataGridViewComboBoxColumn)
		' Sorting is left off because the items arrive already in order from the SortedSet.
		combo.Sorted = False
		combo.Items.Clear()
		' The SortedSet drops duplicate names and orders the rest: reservoirs named "B", "A", "B"
		' give the two items "A", "B".
		Dim [set] As New SortedSet(Of String)
		For Each r As Reservoir In ParentModel.Reservoirs
			[set].Add(r.Name)
		Next
		combo.Items.AddRange([set].ToArray)
	End Sub

	''' <summary>
	''' Collects node names from every network into one sorted set. A name used in two networks
	''' therefore appears only once in the list.
	''' </summary>
	Private Sub SetupParentNodeComboBox()
		Dim combo As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns("Parent Node"), DataGridViewComboBoxColumn)
		combo.Sorted = False
		combo.Items.Clear()
		Dim [set] As New SortedSet(Of String)
		For Each n As Network In ParentModel.Networks
			For Each Nd As Node In n.Nodes
				' Nodes whose NodeTypeIsBase is True are left out, so they cannot be chosen as a
				' parent node.
				If Not Nd.NodeTypeIsBase Then
					[set].Add(Nd.Name)
				End If
			Next
		Next
		combo.Items.AddRange([set].ToArray)
	End Sub

End Class
