' Edits reservoir records in a data-bound grid. CreateTableSpecificColumns adds the reservoir
' columns in category groups, and InitializeColumns then looks those columns up by name to fill
' their lists, so a column must exist under the same name before its lists are filled. The "Name
' of Entity" list is seeded from the scenario's table-model reservoirs before rows are populated.
' When that cell starts editing, its list is replaced with the entities of the row's own spectre.
' Whether each row's table join-point cells are read-only comes from the bound
' ReservoirPresentationModel.
Imports FUTURES.Core

Public Class TableEditReservoirForm
	Inherits TableEditFormDataBound

	Public Sub New(ByVal Parent_Model As FUTURES.Core.Model)
		' Hands the base form the model, the Reservoir type and the label "Reservoir"; the base
		' form does the generic grid work.
		MyBase.New(Parent_Model, GetType(FUTURES.Core.Reservoir), "Reservoir")
	End Sub

	''' <summary>
	''' Each AddColumn call passes a property name, header text, editor type, the current
	''' CategoryName, a unit label and a flag. The flag is True only for the Approval and Scenario
	''' columns. CategoryName is reassigned before each group, so a column falls under whichever
	''' category was set when it was added.
	''' </summary>
	Protected Overrides Sub CreateTableSpecificColumns()
		Dim CategoryName = "Frozen"
		AddColumn("ApprovalStatusString", "Approval", ColumnTypes.Text, CategoryName, "", True)
		AddColumn("ScenarioName", "Scenario", ColumnTypes.Text, CategoryName, "", True)
		AddColumn("Name", "Reservoir Name", ColumnTypes.Text, CategoryName, "", False)

		CategoryName = "Basic Data"
		AddColumn("HCField", "Field", ColumnTypes.ComboBox, CategoryName, "", False)
		AddColumn("ProductionModel", "Production Model", ColumnTypes.ComboBox, CategoryName, "", False)
		AddColumn("ReservoirPressureSource", "Reservoir Pressure Calculation", ColumnTypes.ComboBox, CategoryName, "", False)
		' Unit labels come from m_UnitLabel, so they follow the model's unit settings; the
		' composition group below uses fixed text labels instead.
		AddColumn("ReservesPressureDependency", "Reserves Pressure Dependency", ColumnTypes.Number, CategoryName, m_UnitLabel.PresDependency, False)

		CategoryName = "Table Model"
		' This is the only BrowseDB column; InitializeColumns later casts it to
		' DataGridViewTextBoxBrowseColumn to set its database address.
		AddColumn("TableSpectreName", "Name of Spectre", ColumnTypes.BrowseDB, CategoryName, "", False)
		' Added as a combo box with no items; its list is filled before rows are populated and
		' again per cell when editing starts.
		AddColumn("TableEntityName", "Name of Entity", ColumnTypes.ComboBox, CategoryName, "", False)
		AddColumn("TableLookUpBy", "Table Look-up By", ColumnTypes.ComboBox, CategoryName, "", False)
		AddColumn("TableJoinOption", "Join of Table to History", ColumnTypes.ComboBox, CategoryName, "", False)
		AddColumn("TableJoinSpectreCumValue", "Table Cumulative Value", ColumnTypes.Text, CategoryName, "", False)
		AddColumn("TableJoinSpectreDate", "Table Join Date", ColumnTypes.asDate, CategoryName, "", False)
		AddColumn("TableJoinHistoricalCumValue", "Historical Cumulative Value", ColumnTypes.Text, CategoryName, "", False)
		AddColumn("TableJoinHistoricalDate", "Historical Join Date", ColumnTypes.asDate, CategoryName, "", False)

		CategoryName = "Decline Model"
		AddColumn("DeclineEquation", "Decline Curve Type", ColumnTypes.ComboBox, CategoryName, "", False)
		AddColumn("DeclineTechnicalReserves", "Technical Reserves", ColumnTypes.Number, CategoryName, m_UnitLabel.LiqVolume, False)
		AddColumn("DeclinePlateauFraction", "Fraction of Reserves in Plateau", ColumnTypes.Fraction, CategoryName, "", False)
		AddColumn("DeclineInitialBSW", "Initial BSW", ColumnTypes.Fraction, CategoryName, "", False)
		AddColumn("DeclineParameter_a", "a", ColumnTypes.Number, CategoryName, "", False)
		AddColumn("DeclineParameter_b", "b", ColumnTypes.Number, CategoryName, "", False)
		AddColumn("DeclineParameter_c", "c", ColumnTypes.Number, CategoryName, "", False)
		AddColumn("DeclineArea", "Area", ColumnTypes.Number, CategoryName, m_UnitLabel.Area, False)

		CategoryName = "Material Balance"
		AddColumn("MatBalSTOIIP", "STOIIP", ColumnTypes.Number, CategoryName, m_UnitLabel.LiqVolume, False)
		AddColumn("MatBalGIIP", "GIIP", ColumnTypes.Number, CategoryName, m_UnitLabel.GasVolume, False)
		AddColumn("MatBalWIIP", "WIIP", ColumnTypes.Number, CategoryName, m_UnitLabel.LiqVolume, False)
		AddColumn("MatBalReservoirTemperature", "Reservoir Temperature", ColumnTypes.Number, CategoryName, m_UnitLabel.Temperature, False)
		AddColumn("MatBalInitialResPressure", "Initial Reservoir Pressure", ColumnTypes.Number, CategoryName, m_UnitLabel.PressureAbs, False)
		AddColumn("MatBalInitialOilFVF", "Initial Oil FVF", ColumnTypes.Number, CategoryName, m_UnitLabel.LiqToLiqRatio, False)
		AddColumn("MatBalInitialSolutionGOR", "Initial Solution GOR", ColumnTypes.Number, CategoryName, m_UnitLabel.GasToLiqRatio, False)
		AddColumn("MatBalInitialCGR", "Initial CGR", ColumnTypes.Number, CategoryName, m_UnitLabel.LiqToGasRatio, False)
		AddColumn("MatBalInitialBubblePointPressure", "Initial Bubble Point Pressure", ColumnTypes.Number, CategoryName, m_UnitLabel.PressureAbs, False)
		AddColumn("MatBalOilCompressibilityAboveBubblePoint", "Oil Compressibility Above Bubble Point", ColumnTypes.Number, CategoryName, m_UnitLabel.Compressibility, False)
		AddColumn("MatBalPoreCompressibility", "Pore Compressibility", ColumnTypes.Number, CategoryName, m_UnitLabel.Compressibility, False)
		AddColumn("MatBalFGLR", "Equilibrium Free Gas:Liquid Ratio", ColumnTypes.Number, CategoryName, m_UnitLabel.GasToLiqRatio, False)

		CategoryName = "Objective Function"
		AddColumn("ObjectiveFnOilValue", "Oil Value", ColumnTypes.Number, CategoryName, m_UnitLabel.perLiqVol, False)
		AddColumn("ObjectiveFnWaterProductionValue", "Water Production Value", ColumnTypes.Number, CategoryName, m_UnitLabel.perLiqVol, False)
		AddColumn("ObjectiveFnGasProductionValue", "Gas Production Value", ColumnTypes.Number, CategoryName, m_UnitLabel.perGasVol, False)
		AddColumn("ObjectiveFnWaterInjectionValue", "Water Injection Value", ColumnTypes.Number, CategoryName, m_UnitLabel.perLiqVol, False)
		AddColumn("ObjectiveFnGasInjectionValue", "Gas Injection Value", ColumnTypes.Number, CategoryName, m_UnitLabel.perGasVol, False)
		AddColumn("ObjectiveFnLiftGasCost", "Lift Gas Cost", ColumnTypes.Number, CategoryName, m_UnitLabel.perGasVol, False)

		CategoryName = "Composition"
		AddColumn("GasComp_C1", "C1", ColumnTypes.Fraction, CategoryName, "mole fraction", False)
		AddColumn("GasComp_C2", "C2", ColumnTypes.Fraction, CategoryName, "mole fraction", False)
		AddColumn("GasComp_C3", "C3", ColumnTypes.Fraction, CategoryName, "mole fraction", False)
		AddColumn("GasComp_C4", "C4", ColumnTypes.Fraction, CategoryName, "mole fraction", False)
		AddColumn("GasComp_C5", "C5", ColumnTypes.Fraction, CategoryName, "mole fraction", False)
		AddColumn("GasComp_C6", "C6", ColumnTypes.Fraction, CategoryName, "mole fraction", False)
		AddColumn("GasComp_C7plus", "C7+", ColumnTypes.Fraction, CategoryName, "mole fraction", False)
		' This Check column sits inside the composition group, between the hydrocarbon fractions
		' and CO2.
		AddColumn("GasComp_C1toC7FromEstimates", "C1 to C7+ from estimates", ColumnTypes.Check, CategoryName, "", False)
		AddColumn("GasComp_CO2", "CO2", ColumnTypes.Fraction, CategoryName, "mole fraction", False)
		AddColumn("GasComp_N2", "N2", ColumnTypes.Fraction, CategoryName, "mole fraction", False)
		' H2S is a Number in ppm, while the other gas components are Fractions in mole fraction.
		AddColumn("GasComp_H2S", "H2S", ColumnTypes.Number, CategoryName, "ppm", False)
		AddColumn("GasComp_SpecificGravity", "Specific Gravity", ColumnTypes.Number, CategoryName, "relative to air", False)
		AddColumn("OilGravityAtSurface", "Oil Gravity at Surface", ColumnTypes.Number, CategoryName, m_UnitLabel.OilDensity, False)

		CategoryName = "Diagram"
		AddColumn("DiagramLeft", "Diagram Left", ColumnTypes.Number, CategoryName, "", False)
		AddColumn("DiagramTop", "Diagram Top", ColumnTypes.Number, CategoryName, "", False)
		AddColumn("TextFont", "Font", ColumnTypes.Font, CategoryName, "", False)
		AddColumn("TextColor", "Text Color", ColumnTypes.ColorList, CategoryName, "", False)
		AddColumn("TextPosition", "Text Position", ColumnTypes.ComboBox, CategoryName, "", False)
		AddColumn("ShapeID", "Shape", ColumnTypes.ShapeList, CategoryName, "", False)
		AddColumn("FillColor", "Fill Color", ColumnTypes.ColorList, CategoryName, "", False)
		AddColumn("PictogramSize", "Size", ColumnTypes.Number, CategoryName, "", False)

		' The base version runs only after every reservoir column has been added.
		MyBase.CreateTableSpecificColumns()
	End Sub

	Protected Overrides Sub InitializeColumns()

		Dim cbxCol As DataGridViewComboBoxColumn
		' The column is found by name and cast to a combo column. A misspelt name would give
		' Nothing and fail on .Items, and the error would not be caught here.
		With CType(DGVEditTable.Columns("HCField"), DataGridViewComboBoxColumn)
			' A blank entry comes first so a reservoir can show no field; field names follow in
			' the order of ParentModel.HCFields.
			.Items.Add(" ")
			.Items.AddRange((From h As FUTURES.Core.HCField In ParentModel.HCFields Select h.Name).ToArray)
		End With

		cbxCol = CType(DGVEditTable.Columns("ProductionModel"), DataGridViewComboBoxColumn)
		With cbxCol
			' Sorted is False so the list keeps the order given here rather than alphabetical
			' order; the same applies to the other unsorted lists below.
			.Sorted = False
			.Items.AddRange("Table", "Decline", "None (use well models)")
		End With

		CType(DGVEditTable.Columns("ReservoirPressureSource"), DataGridViewComboBoxColumn).Items.AddRange("Material Balance", "Table Lookup")

		' Points the browse column at the model's database and limits browsing to spectres.
		CType(DGVEditTable.Columns("TableSpectreName"), DataGridViewTextBoxBrowseColumn).SetDatabaseAddressAndItemType(ParentModel.Database.Address, EvvezoBrowser.TypesToOpen.Spectres)
		CType(DGVEditTable.Columns("TableLookUpBy"), DataGridViewComboBoxColumn).Items.AddRange("Cumulative Oil", "Cumulative Prod Gas", "Date")
		With CType(DGVEditTable.Columns("TableJoinOption"), DataGridViewComboBoxColumn)
			.Sorted = False
			' Offers the descriptions of two TableJoinOptions values, StandardJoin and then
			' SpecifyPoints.
			.Items.AddRange(EnumDescriptorUtilities.GetEnumDescription(TableFromDbProfile.TableJoinOptions.StandardJoin), EnumDescriptorUtilities.GetEnumDescription(TableFromDbProfile.TableJoinOptions.SpecifyPoints))
		End With

		With CType(DGVEditTable.Columns("DeclineEquation"), DataGridViewComboBoxColumn)
			.Sorted = False
			' Fills the list with the descriptions of every DeclineEquation value, in the order
			' the utility returns them.
			.Items.AddRange(EnumDescriptorUtilities.GetEnumDescriptions(Of DeclineModel.DeclineEquation)())
		End With

		With CType(DGVEditTable.Columns("TextPosition"), DataGridViewComboBoxColumn)
			.Sorted = False
			.Items.AddRange(EnumDescriptorUtilities.GetEnumDescriptions(Of TextPositions)())
		End With

	End Sub


	Protected Overrides Sub DerivedTableSpecificActionsBeforePopulatingRows()
		' Clears the column-level list before refilling it, so repeated calls do not pile up
		' duplicate entries.
		Dim cbx As DataGridViewComboBoxColumn = CType(DGVEditTable.Columns("TableEntityName"), DataGridViewComboBoxColumn)
		cbx.Items.Clear()
		cbx.Items.AddRange(GetInitialTableEntityNames.ToArray)

	End Sub

	''' <summary>
	''' Builds the set of entity names that table-model reservoirs in the scenario already use, so
	''' existing cell values can appear in the column list. The set is seeded with "#NA" and "", so
	''' both are always offered. Only reservoirs whose model type is Table and whose
	''' TableFromProfile.Run is not Nothing add a name. Because a HashSet is used, two reservoirs
	''' naming the same entity give one entry.
	''' </summary>
	Private Function GetInitialTableEntityNames() As HashSet(Of String)

		Dim OutputNames As New HashSet(Of String)({"#NA", ""})
		For Each reservoir As ReservoirProperties In ScenarioEntitiesCollection.Cast(Of ReservoirProperties)()
			If reservoir.ProductionModel.ProductionModelType = FUTURES.Core.ProductionModel.ProductionModelTypes.Table Then
				If reservoir.ProductionModel.TableFromProfile.Run IsNot Nothing Then
					OutputNames.Add(reservoir.ProductionModel.TableFromProfile.EntityName)
				End If
			End If
		Next reservoir

		Return OutputNames
	End Function

	Protected Overrides Sub DGVEditTable_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
		Try
			' The base handler runs first, and if it cancels the edit nothing more is done.
			MyBase.DGVEditTable_CellBeginEdit(sender, e)
			If e.Cancel Then Exit Sub
			If e.ColumnIndex = DGVEditTable.Columns("TableEntityName").Index Then
				' Reads the spectre from the row being edited; without one the cell keeps the list
				' it already has.
				Dim tblDBRun As DatabaseRun = CType(DGVEditTable.CurrentRow.DataBoundItem(), ReservoirPresentationModel).TableSpectre
				If tblDBRun Is Nothing Then Exit Sub
				' TryCast returns Nothing for a cell that is not a combo cell, and that case is
				' skipped.
				Dim cbxCell = TryCast(DGVEditTable.CurrentCell, DataGridViewComboBoxCell)
				If cbxCell IsNot Nothing Then
					' The cell's own Items are replaced, so this row's list differs from the
					' column list and from other rows.
					cbxCell.Items.Clear()
					'target the entities in the spectre assuming the spectre has been loaded and available
					cbxCell.Items.AddRange(tblDBRun.EntitiesWithProfiles.Keys.ToArray)
				End If

			End If
		Catch ex As Exception
			' Any error is passed to ErrorsFromGUI instead of leaving the event handler.
			ErrorsFromGUI(True, ex, "", Nothing)
		End Try
	End Sub

	''' <summary>
	''' Only the four join-point columns depend on row state: the two spectre-point columns follow
	''' IsTableJoinSpectrePointReadOnly and the two historical-point columns follow
	''' IsTableJoinHistoricalPointReadOnly. Every other column returns False from this method.
	''' </summary>
	Protected Overrides Function IsCellSupposedToBeReadOnly(rowIndex As Integer, columnIndex As Integer) As Boolean
		Dim row As ReservoirPresentationModel = CType(DGVEditTable.Rows(rowIndex).DataBoundItem, ReservoirPresentationModel)
		Select Case DGVEditTable.Columns(columnIndex).Name
			Case "TableJoinSpectreCumValue", "TableJoinSpectreDate"
				Return row.IsTableJoinSpectrePointReadOnly
			Case "TableJoinHistoricalCumValue", "TableJoinHistoricalDate"
				Return row.IsTableJoinHistoricalPointReadOnly
		End Select
		Return False
	End Function
End Class ' TableEditReservoirForm
