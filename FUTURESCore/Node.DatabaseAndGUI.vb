' Loads and saves a network node's database row, works out which wells feed the node's historical
' data and with what fluid weights, exposes the linear BHP coefficients of whichever pressure
' table the node uses, and supplies the tooltip, layout and enabled status for the map GUI.
' ReadPropertiesFromRecordSet and WritePropertiesToSqlInsertion mirror each other over the columns
' that GetSqlInsertion declares. The weighted-node list is built recursively from children and
' step-children, scaled by each child's transmission factors, and cached until
' RequireRefreshOfHistoricalProfileAndWeightedNodesList clears it. Parent and step-parent links
' are stored by name, so a node can only be linked to nodes the model can already find by name.
Option Strict On

Imports System.Collections.Generic
Imports System.Drawing

Imports Devart.Data.SQLite

Imports FutureUtilities

Imports MathNet.Numerics.Signals

Imports MindFusion.Common

Imports Newtonsoft.Json

Partial Public Class Node
	Inherits Activity
	Implements IEntityWithGUI, IEntityWithPrimaryDiagram

	''' <summary>
	''' Fills the node from one row. The parent link is resolved by name through the model, so the
	''' named parent must be findable when this row is read. The head-node marker written by
	''' WritePropertiesToSqlInsertion is recognised here and makes this node its network's head
	''' instead of giving it a parent.
	''' </summary>
	Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)
		MyBase.Name = RemoveDBNullsFromString(RS.Fields("Node").Value, "")
		Id = RemoveDBNullsFromIdString(RS.Fields("Id").Value)  'This is not used -- it is just setting Id to a unique number

		If RemoveDBNullsFromString(RS.Fields("Parent").Value, "") = "<HeadNode>" Then
			' A head node has no ParentNode and no step parent is read for it; the network records
			' it as its head instead.
			ParentModel.NetworkFoundFromName(RemoveDBNullsFromString(RS.Fields("Network").Value, ""), False).SetHeadNode(Me)
		Else
			ParentNode = ParentModel.NodeFoundFromName(RemoveDBNullsFromString(RS.Fields("Parent").Value, ""), False, True)  'This will set the parent
			Dim StepParentName As String = RemoveDBNullsFromString(RS.Fields("StepParent").Value, "")
			' An empty StepParent column means no step parent, and any earlier one is cleared.
			If StepParentName <> "" Then StepParentNode = ParentModel.NodeFoundFromName(StepParentName, False, True) Else StepParentNode = Nothing
		End If

		KeyNode = RemoveDBNullsFromBoolean(RS.Fields("KeyNode").Value, False)
		IsSalesPoint = RemoveDBNullsFromBoolean(RS.Fields("ReportActivityImpacts").Value, False) 'This field used to be called ReportNode
		' A null column falls back to the "WellHeadRates" name. Enum.Parse throws on any text that
		' is not an exact member name, so SalesAllocationMethods members must keep their names for
		' saved rows to load.
		Dim tmpSalesAllocationMethod As String = RemoveDBNullsFromString(RS.Fields("SalesAllocationMethod").Value, "WellHeadRates")
		SalesAllocationMethod = CType([Enum].Parse(GetType(SalesAllocationMethods), tmpSalesAllocationMethod), SalesAllocationMethods)
		' Only the category's name is kept here; WritePropertiesToSqlInsertion writes the name of
		' the CategoryForSalesAllocation object.
		NameOfCategoryForSalesAllocation = RemoveDBNullsFromString(RS.Fields("CategoryForSalesAllocation").Value, "")
		ReportFlowPressureRelationFlag = RemoveDBNullsFromBoolean(RS.Fields("ReportFlowPressureRelation").Value, False)
		PictogramProps.ReadPictogramPropertiesFromRecordSet(RS)

		m_NodeStatusReadFromDatabase = RemoveDBNullsFromString(RS.Fields("Enabled").Value, "")
		' ConstraintsEffect is read only when the model is not a forecast run. Text that matches
		' none of the four cases leaves the current value unchanged.
		If ParentModel.MeAsForecastRun Is Nothing Then
			Dim tempConstraintsEffect As String = RemoveDBNullsFromString(RS.Fields("ConstraintsEffect").Value, "Unknown")
			Select Case tempConstraintsEffect
				Case "Unknown" : ConstraintsEffect = ConstraintsEffects.Unknown
				Case "None" : ConstraintsEffect = ConstraintsEffects.None
				Case "PotentialBottleneck" : ConstraintsEffect = ConstraintsEffects.PotentialBottleneck
				Case "ActualBottleneck" : ConstraintsEffect = ConstraintsEffects.ActualBottleneck
			End Select
		End If

		' Missing coordinates become NaN rather than zero, so a node with no stored position can
		' be told apart from one at the origin.
		XCoordinate = RemoveDBNulls(RS.Fields("XCoordinate").Value, Double.NaN)
		YCoordinate = RemoveDBNulls(RS.Fields("YCoordinate").Value, Double.NaN)

		Remarks = New System.Text.StringBuilder(RemoveDBNullsFromString(RS.Fields("Remarks").Value, "")) 'Added for version 7.0
		ReadApprovalInfoFromRecordSet(RS)
	End Sub
	''' <summary>
	''' Writes the node's values into a shared insertion. Every field name used here must already
	''' have been declared by GetSqlInsertion.
	''' </summary>
	Protected Overrides Sub WritePropertiesToSqlInsertion(SharedSqlInsertion As SqlInsertion)
		With SharedSqlInsertion
			.ChangeValue("Node", MyBase.Name)
			.ChangeValue("Id", Id)
			.ChangeValue("KeyNode", KeyNode)
			.ChangeValue("ReportActivityImpacts", IsSalesPoint)
			.ChangeValue("SalesAllocationMethod", SalesAllocationMethod.ToString)
			' A null category is written as Nothing so the read side falls back to an empty name.
			If CategoryForSalesAllocation IsNot Nothing Then .ChangeValue("CategoryForSalesAllocation", CategoryForSalesAllocation.Name) Else .ChangeValue("CategoryForSalesAllocation", Nothing)
			.ChangeValue("ReportFlowPressureRelation", ReportFlowPressureRelationFlag)
			.ChangeValue("Network", ParentNetwork.Name)
			' The node's Generation is saved under the ConstructionOrder column.
			.ChangeValue("ConstructionOrder", Generation)
			' The head node is written with the "<HeadNode>" marker that
			' ReadPropertiesFromRecordSet checks for. Any other node must have a ParentNode here
			' or the Name lookup fails.
			If ParentNetwork.HeadNode Is Me Then .ChangeValue("Parent", "<HeadNode>") Else .ChangeValue("Parent", ParentNode.Name)
			If StepParentNode IsNot Nothing Then .ChangeValue("StepParent", StepParentNode.Name) Else .ChangeValue("StepParent", Nothing)
			.ChangeValue("ConstraintsEffect", ConstraintsEffect.ToString)
			.ChangeValue("XCoordinate", XCoordinate)
			.ChangeValue("YCoordinate", YCoordinate)
			.ChangeValue("Remarks", Remarks.ToString)
		End With
		PictogramProps.WritePictogramPropertiesToSqlInsertion(SharedSqlInsertion)
		WriteApprovalInfoToSqlInsertion(SharedSqlInsertion)
	End Sub
	''' <summary>
	''' Declares every column of the node table with an empty value and its data type;
	''' WritePropertiesToSqlInsertion later fills these same names. The Run column is declared here
	''' but not filled by WritePropertiesToSqlInsertion.
	''' </summary>
	Friend Overrides Function GetSqlInsertion(Database As FUTUREDatabase) As SqlInsertion
		Dim Sql As New SqlInsertion(Database)
		With Sql
			.TableName = DatabaseTableName()
			.AddField("Run", Nothing, FutureDataType.ftString)
			.AddField("Node", Nothing, FutureDataType.ftString)
			.AddField("Id", Nothing, FutureDataType.ftString)
			.AddField("KeyNode", Nothing, FutureDataType.ftBoolean)
			.AddField("ReportActivityImpacts", Nothing, FutureDataType.ftBoolean)

			.AddField("SalesAllocationMethod", Nothing, FutureDataType.ftString)
			.AddField("CategoryForSalesAllocation", Nothing, FutureDataType.ftString)

			.AddField("ReportFlowPressureRelation", Nothing, FutureDataType.ftBoolean)
			.AddField("Network", Nothing, FutureDataType.ftString)
			.AddField("ConstructionOrder", Nothing, FutureDataType.ftInteger)
			.AddField("Parent", Nothing, FutureDataType.ftString)
			.AddField("StepParent", Nothing, FutureDataType.ftString)
			.AddField("ConstraintsEffect", Nothing, FutureDataType.ftString)
			.AddField("XCoordinate", Nothing, FutureDataType.ftDouble)
			.AddField("YCoordinate", Nothing, FutureDataType.ftDouble)
			.AddField("Remarks", Nothing, FutureDataType.ftMemo)
		End With
		PictogramModel.AddPictogramPropertiesToSQLInsertion(Sql, True)
		AddApprovalInfoToSqlInsertion(Sql)
		Return Sql
	End Function
	''' <summary>
	''' Returns the first entity whose approval status is not Working, checking the node itself,
	''' then its planned changes, then its curbs. Returns Nothing when all of them are still
	''' Working.
	''' </summary>
	Protected Overrides Function ApprovedMeOrDependentEntity() As EntityInModel
		If ApprovalStatus <> ApprovalStates.Working Then Return Me
		For Each CurPlannedChange In PlannedChanges
			If CurPlannedChange.ApprovalStatus <> ApprovalStates.Working Then Return CurPlannedChange
		Next
		For Each CurrentCurb In Curbs
			If CurrentCurb.ApprovalStatus <> ApprovalStates.Working Then Return CurrentCurb
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Depth-first, pre-order list of all descendants reached through ChildNodes only. For a node
	''' with child A, where A has child B, the list is A then B. Step-children and their subtrees
	''' are not included.
	''' </summary>
	Public Overrides ReadOnly Property SubEntities As List(Of EntityInModel)
		Get
			Dim SubEntList As New List(Of EntityInModel)
			For Each CurNode As Node In ChildNodes
				SubEntList.Add(CurNode)
				SubEntList.AddRange(CurNode.SubEntities)
			Next
			Return SubEntList
		End Get
	End Property
	''' <summary>
	''' Only one level deep, but unlike SubEntities it includes step-children as well as children.
	''' </summary>
	Public Overrides ReadOnly Property SubProfilesInFirstGeneration As List(Of EntityInModelWithForecastProfile)
		Get
			Dim SubProfleList As New List(Of EntityInModelWithForecastProfile)
			SubProfleList.AddRange(ChildNodes)
			SubProfleList.AddRange(StepChildNodes)
			Return SubProfleList
		End Get
	End Property
	''' <summary>
	''' For forecasting, a node is weighted only by itself, using the default weight of
	''' ItemWeightPair.
	''' </summary>
	Protected Overrides Function GetWeightedNodes() As WeightedSet(Of Node)
		Dim NewWeightedNodeSet As New WeightedSet(Of Node)
		NewWeightedNodeSet.Add(New ItemWeightPair(Of Node)(Me))
		Return NewWeightedNodeSet
	End Function

	Public Overrides ReadOnly Property IsWellBased As Boolean
		Get
			Return False
		End Get
	End Property
	''' <summary>
	''' Collects the wells behind this node for historical data. A base-type child is added directly
	''' with the default weight. Any other child contributes its own weighted set, with each weight
	''' multiplied by that child's transmission to this node. Example: child C passes 0.3 of its oil
	''' to this node and C's set holds well W with an oil weight of 0.5, so W enters this set with
	''' an oil weight of 0.15. The recursion goes through each child's cached
	''' WeightedNodesForHistoricals.
	''' </summary>
	Protected Overridable Function GetWeightedNodesForHistoricals() As WeightedSet(Of Node)
		Dim NewWeightedNodeSet As New WeightedSet(Of Node)
		For Each CurChildNode In ChildNodes
			If CurChildNode.NodeTypeIsBase Then
				NewWeightedNodeSet.Add(New ItemWeightPair(Of Node)(CurChildNode))
			Else
				Dim ChildnodeHistoricalTransmissionToMe As DoubleFluidSet = CurChildNode.HistoricalTransmissionToParent
				For Each CurItemPair As KeyValuePair(Of Node, DoubleFluidSet) In CurChildNode.WeightedNodesForHistoricals.InternalDictionary
					Dim CompoundFluidSet As DoubleFluidSet = CurItemPair.Value * ChildnodeHistoricalTransmissionToMe
					Dim CurItemPairForAdding As New ItemWeightPair(Of Node)(CurItemPair.Key, CompoundFluidSet)
					NewWeightedNodeSet.Add(CurItemPairForAdding)
				Next
			End If
		Next

		' Step-children pass on only the share their top choke sends to a step parent, using the
		' step-parent transmission factors instead of the parent ones.
		For Each CurStepChildNode In StepChildNodes
			Dim ChildnodeHistoricalTransmissionToMe As DoubleFluidSet = CurStepChildNode.HistoricalTransmissionToStepParent
			For Each CurItemPair As KeyValuePair(Of Node, DoubleFluidSet) In CurStepChildNode.WeightedNodesForHistoricals.InternalDictionary
				Dim CompoundFluidSet As DoubleFluidSet = CurItemPair.Value * ChildnodeHistoricalTransmissionToMe
				Dim CurItemPairForAdding As New ItemWeightPair(Of Node)(CurItemPair.Key, CompoundFluidSet)
				NewWeightedNodeSet.Add(CurItemPairForAdding)
			Next
		Next

		Return NewWeightedNodeSet
	End Function
	''' <summary>
	''' Historical properties are taken from the first scenario of the parent model.
	''' </summary>
	Friend ReadOnly Property HistoricalNodeProperties As NodeProperties
		Get
			Return DirectCast(Me(ParentModel.Scenarios(0)), NodeProperties)
		End Get
	End Property
	''' <summary>
	''' Fraction of each fluid this node passes to its parent (False) or step parent (True), based
	''' on historical properties. The oil, gas and water transformation factors are applied first,
	''' or 1 when they are unused.
	''' </summary>
	Private ReadOnly Property HistoricalTransmissionToGuardian(IsStepParentNotParent As Boolean) As DoubleFluidSet   'Returns value of 1 of only transmitted
		Get
			Dim Result As New DoubleFluidSet
			Dim OilTransform, GasTransform, WaterTransform As Double
			With HistoricalNodeProperties
				If .UseTransformationFactors Then
					OilTransform = .OilToOilTransFactor
					GasTransform = .GasToGasTransFactor
					WaterTransform = .WaterToWaterTransFactor
				Else
					OilTransform = 1
					GasTransform = 1
					WaterTransform = 1
				End If
				Dim GasToStepParent, OilToStepParent, WaterToStepParent As Double
				' With no step parent, or a choke split that is not Fixed, the step-parent
				' fractions stay zero. Everything then goes to the parent and nothing to a step
				' parent. Example with a fixed split and an OilCarryThroughFactor of 0.3: 0.7 of
				' the oil goes to the step parent and 0.3 to the parent.
				If StepParentNode IsNot Nothing AndAlso .TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.Fixed Then
					GasToStepParent = 1 - .TopChoke.GasCarryThroughFactor
					OilToStepParent = 1 - .TopChoke.OilCarryThroughFactor
					WaterToStepParent = 1 - .TopChoke.WaterCarryThroughFactor
				End If
				If IsStepParentNotParent Then
					OilTransform *= OilToStepParent
					GasTransform *= GasToStepParent
					WaterTransform *= WaterToStepParent
				Else
					OilTransform *= (1 - OilToStepParent)
					GasTransform *= (1 - GasToStepParent)
					WaterTransform *= (1 - WaterToStepParent)
				End If

				' Every fluid channel is filled from the three phase factors: oil-like channels
				' (condensate, user-defined fluid, liquid) use the oil factor, gas channels use
				' the gas factor, and injection water uses the water factor.
				Result.Oil = OilTransform
				Result.TotalGas = GasTransform
				Result.ProducedGas = GasTransform
				Result.Water = WaterTransform
				Result.InjectionGas = GasTransform
				Result.InjectionWater = WaterTransform
				Result.Condensate = OilTransform
				Result.SolutionGas = GasTransform
				Result.UserDefinedFluid = OilTransform
				Result.Liquid = OilTransform

				' A lift-gas provider passes on no lift gas and no total gas. Otherwise lift gas
				' ignores the transformation and choke split and goes wholly to the parent.
				If .IsLiftGasProvider Then
					Result.LiftGas = 0
					Result.TotalGas = 0
				Else
					If IsStepParentNotParent Then Result.LiftGas = 0 Else Result.LiftGas = 1  'If my parent goes to step parent then I do not transmit lift gas to my parent. Conversely all my lift gas goes to my parent.
				End If
			End With
			Return Result
		End Get
	End Property
	Private ReadOnly Property HistoricalTransmissionToParent As DoubleFluidSet   'Returns value of 1 of only transmitted
		Get
			Return HistoricalTransmissionToGuardian(False)
		End Get
	End Property
	Private ReadOnly Property HistoricalTransmissionToStepParent As DoubleFluidSet   'Returns value of 1 of only transmitted
		Get
			Return HistoricalTransmissionToGuardian(True)
		End Get
	End Property

	''' <summary>
	''' Built on first use and reused afterwards. Because parents read their children's sets when
	''' they build their own, a change below a node only shows up after that node's cache is
	''' cleared.
	''' </summary>
	Friend Overrides ReadOnly Property WeightedNodesForHistoricals As WeightedSet(Of Node)
		Get
			If m_WeightedNodesForHistoricals Is Nothing Then m_WeightedNodesForHistoricals = GetWeightedNodesForHistoricals()
			Return m_WeightedNodesForHistoricals
		End Get
	End Property

	''' <summary>
	''' Clears the cached weighted set, calling Delete on it first, so the next read of
	''' WeightedNodesForHistoricals rebuilds it. Then reapplies the settings that depend on measured
	''' profiles.
	''' </summary>
	Public Overrides Sub RequireRefreshOfHistoricalProfileAndWeightedNodesList(AlsoRefreshDependentProfiles As Boolean)
		MyBase.RequireRefreshOfHistoricalProfileAndWeightedNodesList(AlsoRefreshDependentProfiles)
		If m_WeightedNodesForHistoricals IsNot Nothing Then m_WeightedNodesForHistoricals.Delete() : m_WeightedNodesForHistoricals = Nothing
		RereadDataDeducedFromMeasuredProfilesAndStartDate()
	End Sub
	''' <summary>
	''' Resets the last-historical-before-start value and, for each scenario, reapplies the TGLR
	''' constraint and the pressure datum shift. An error in one scenario is reported and the loop
	''' goes on with the rest.
	''' </summary>
	Friend Overridable Sub RereadDataDeducedFromMeasuredProfilesAndStartDate()
		m_LastHistoricalPriorToStart = Nothing
		For Each CurScenarioProperties As NodeProperties In ScenarioEntities
			Try
				CurScenarioProperties.SetTGLRConstraintToHonorOption()
				CurScenarioProperties.SetPressureDatumShiftToHonorPredictionStartOption(False)
			Catch ex As Exception
				ErrorsFromCoreApp(True, ex, "", Nothing)
			End Try
		Next
	End Sub

	''' <summary>
	''' Converts tubing-head pressure and rates into bottom-hole pressure through the top pipeline's
	''' table. With no top pipeline, THP is returned unchanged, meaning zero pressure drop. Negative
	''' lift gas is treated as zero.
	''' </summary>
	Protected Function BhpFromThpAndRatesWithoutMultiplier(ByVal Thp As Double, ByVal OilRate As Double, ByVal ProdGasRate As Double, _
	 ByVal WaterRate As Double, ByVal LiftGasRate As Double, ByVal AbandonIfProhibitedViolation As Boolean) As Double
		If ForecastProperties.TopPipeline Is Nothing Then Return Thp
		If LiftGasRate <= 0 Then LiftGasRate = 0

		Dim BoundsCheck = ForecastProperties.TopPipeline.IsOutsideTableBounds_Rates(OilRate, ProdGasRate, WaterRate, Thp, LiftGasRate)

		' Leaving the table is only fatal when extrapolation is not allowed. Then NaN is returned,
		' and the run is abandoned first only if the caller asked for that.
		If BoundsCheck.IsProhibitedViolation And Not ForecastProperties.IsAllowedToExtrapolatePipelineTable Then
			If AbandonIfProhibitedViolation Then
				Dim ProhibitedViolationType As PipelineTable.BoundsViolationTypes = BoundsCheck.TypeOfViolation  'Just inserting a breakpoint spot here
				Dim MessageText As String = "Calculation of local reservoir pressure from THP uses values outside of the tubing table's range. " & BoundsCheck.Message
				Abandon(MessageText)
			End If
			Return Double.NaN
		End If

		' Calls the default property of the pipeline-table calculation with the rates and THP.
		' That property is declared in PressureTable_Calculation as the linear approximation and
		' can be overridden.
		Dim CalculatedBhp As Double = PipelineTableCalculation(OilRate, ProdGasRate, WaterRate, Thp, LiftGasRate)
		' A negative pressure is handled like a table violation: NaN, plus Abandon when requested.
		If CalculatedBhp < 0 Then
			If AbandonIfProhibitedViolation Then
				Dim MessageText As String = "Calculation Of local reservoir pressure from THP gives negative BHP. The reason for this is unknown. Please contact support - tel +1 555 0100 or email support@vendor.example. "
				Abandon(MessageText)
			End If
			Return Double.NaN
		End If

		Return CalculatedBhp
	End Function
	''' <summary>
	''' The dBhp_* and BhpConstant properties give the linearisation coefficients of the active
	''' pressure table. When the calculation type selects no table, they fall back to the fixed
	''' values in ForecastProperties.
	''' </summary>
	Public ReadOnly Property dBhp_dThp As Double
		Get
			If PressureTableCalculationInUse IsNot Nothing Then Return PressureTableCalculationInUse.dBhp_dThp Else Return ForecastProperties.dBhp_dThp_Fixed
		End Get
	End Property
	Public ReadOnly Property dBhp_dOil As Double
		Get
			If PressureTableCalculationInUse IsNot Nothing Then Return PressureTableCalculationInUse.dBhp_dOil Else Return ForecastProperties.dBhp_dOil_Fixed
		End Get
	End Property
	Public ReadOnly Property dBhp_dGas As Double
		Get
			If PressureTableCalculationInUse IsNot Nothing Then Return PressureTableCalculationInUse.dBhp_dGas Else Return ForecastProperties.dBhp_dGas_Fixed
		End Get
	End Property
	Public ReadOnly Property dBhp_dWater As Double
		Get
			If PressureTableCalculationInUse IsNot Nothing Then Return PressureTableCalculationInUse.dBhp_dWater Else Return ForecastProperties.dBhp_dWater_Fixed
		End Get
	End Property

	Public ReadOnly Property BhpConstant As Double
		Get
			If PressureTableCalculationInUse IsNot Nothing Then Return PressureTableCalculationInUse.BhpConstant Else Return ForecastProperties.BhpConstant_Fixed
		End Get
	End Property

	Public ReadOnly Property PipelineTableCalculation As PipelineTable_Calculation
		Get
			Return m_PipelineTableCalculation
		End Get
	End Property
	Public ReadOnly Property CompressorTableCalculation As CompressorTable_Calculation
		Get
			Return m_CompressorTableCalculation
		End Get
	End Property
	Public ReadOnly Property PumpTableCalculation As PumpTable_Calculation
		Get
			Return m_PumpTableCalculation
		End Get
	End Property

	''' <summary>
	''' Picks the table calculation that matches the forecast PressureCalcType. Any other
	''' calculation type returns Nothing, which makes the coefficient properties above use their
	''' fixed values.
	''' </summary>
	Public ReadOnly Property PressureTableCalculationInUse As PressureTable_Calculation
		Get
			Select Case ForecastProperties.PressureCalcType
				Case NodeProperties.PressureCalcTypes.VfpTable
					Return m_PipelineTableCalculation
				Case NodeProperties.PressureCalcTypes.HeadVsLiquidRateTable
					Return m_PumpTableCalculation
				Case NodeProperties.PressureCalcTypes.CompressionRatioVsGasRateTable
					Return m_CompressorTableCalculation
			End Select
			Return Nothing
		End Get
	End Property

	Public ReadOnly Property parentEntity As IEntityWithMapGUI Implements IEntityWithGUI.parentEntity
		Get
			Return ParentNetwork
		End Get
	End Property

	Private ReadOnly Property IEntityWithGUI_Name As String Implements IEntityWithGUI.Name
		Get
			Return MyBase.Name
		End Get
	End Property

	''' <summary>
	''' Builds a multi-line tooltip. Base-type children are listed as wells and the other children
	''' as child nodes. Each group lists names when it has at most 10 members, otherwise only a
	''' count. For children A and B the line reads "Child Nodes: A, B", because Remove trims the
	''' trailing ", " after the last name.
	''' </summary>
	Public ReadOnly Property ToolTipForGUI As String Implements IEntityWithGUI.ToolTipForGUI
		Get
			Dim ToolTip As New System.Text.StringBuilder
			ToolTip.Append(MyBase.Name)
			If ParentNode IsNot Nothing Then ToolTip.Append(vbLf & "Parent: " & ParentNode.Name) Else ToolTip.Append(" (Head Node)")
			If StepParentNode IsNot Nothing Then ToolTip.Append(vbLf & "Step-Parent: " & StepParentNode.Name)

			Dim RealChildren As New List(Of Node)
			Dim WellChildren As New List(Of Node)
			For Each Child In ChildNodes
				If Child.NodeTypeIsBase Then
					WellChildren.Add(Child)
				Else
					RealChildren.Add(Child)
				End If
			Next

			If RealChildren.Count > 0 Then
				If RealChildren.Count <= 10 Then
					ToolTip.Append(vbLf & "Child Nodes: ")
					For Each Child In RealChildren
						ToolTip.Append(Child.Name & ", ")
					Next
					ToolTip.Remove(ToolTip.Length - 2, 2)
				Else
					ToolTip.Append(vbLf & RealChildren.Count.ToString & " Child Nodes")
				End If
			End If
			If StepChildNodes.Count > 0 Then
				If StepChildNodes.Count <= 10 Then
					ToolTip.Append(vbLf & "Step-Child Nodes: ")
					For Each Child In StepChildNodes
						ToolTip.Append(Child.Name & ", ")
					Next
					ToolTip.Remove(ToolTip.Length - 2, 2)
				Else
					ToolTip.Append(vbLf & StepChildNodes.Count.ToString & " Step-Child Nodes")
				End If
			End If
			If WellChildren.Count > 0 Then
				If WellChildren.Count <= 10 Then
					ToolTip.Append(vbLf & "Wells: ")
					For Each Child In WellChildren
						ToolTip.Append(Child.Name & ", ")
					Next
					ToolTip.Remove(ToolTip.Length - 2, 2)
				Else
					ToolTip.Append(vbLf & WellChildren.Count.ToString & " Well Elements")
				End If
			End If
			Return ToolTip.ToString
		End Get
	End Property

	Public ReadOnly Property DetailsTextForGUI As String Implements IEntityWithGUI.DetailsTextForGUI
		Get
			Return ToolTipForGUI
		End Get
	End Property

	''' <summary>
	''' Only the top-left corner is kept. The new size and the rotation angle are ignored.
	''' </summary>
	Public Sub updateBoundsFromGUI(ByVal newBounds As System.Drawing.RectangleF, ByVal newAngleDegree As Single) Implements IEntityWithGUI.updateBoundsFromGUI
		PictogramProps.UpdateCoordinates(newBounds.Left, newBounds.Top, False)
	End Sub

	Public ReadOnly Property ParentContainer() As MapContainerLabel Implements IEntityWithGUI.ParentContainer
		Get
			Return PictogramProps.ParentContainer
		End Get
	End Property

	Public Sub updateContainerFromGUI(ByVal newValue As MapContainerLabel) Implements IEntityWithGUI.updateContainerFromGUI
		PictogramProps.UpdateParentContainer(newValue, False)
	End Sub

	Public ReadOnly Property PictogramProps As PictogramModel Implements IEntityWithPrimaryDiagram.PictogramProps
		Get
			Return m_PictogramProps
		End Get
	End Property

	''' <summary>A change of the pictogram's look is a change of the node, so that its map picture follows.</summary>
	Private Sub m_PictogramProps_PictogramPropertyChanged(propertyName As String) Handles m_PictogramProps.PictogramPropertyChanged
		NotifyPropertyChanged(propertyName)
	End Sub

	Private ReadOnly Property Name1 As String Implements IEntityWithPrimaryDiagram.Name
		Get
			Return MyBase.Name
		End Get
	End Property

	''' <summary>
	''' Recursive list of the chain up to the head node, ordered from the head down to this node's
	''' parent. With includeStepAncestors, each step parent's own ancestors and then the step parent
	''' are added after the parent. The list is not deduplicated, so a node shared by both lines can
	''' appear twice.
	''' </summary>
	Public Function GetAncestors(ByVal includeStepAncestors As Boolean) As List(Of Node)
		Dim Ancestors As List(Of Node)
		If IsHeadNode Then
			Ancestors = New List(Of Node)
		Else
			Ancestors = ParentNode.GetAncestors(includeStepAncestors)
			Ancestors.Add(ParentNode)
			If includeStepAncestors AndAlso StepParentNode IsNot Nothing Then
				Ancestors.AddRange(StepParentNode.GetAncestors(includeStepAncestors))
				Ancestors.Add(StepParentNode)
			End If
		End If
		Return Ancestors
	End Function

	Public ReadOnly Property NodeStatusReadFromDatabase As String
		Get
			Return m_NodeStatusReadFromDatabase
		End Get
	End Property

	''' <summary>
	''' Sets the same status in every scenario. CollectiveStatus is not reset here.
	''' </summary>
	Public Sub SetStatusForAllScenarios(ByVal newNodeStatus As NodeStates)
		For Each CurScenarioProperties In ScenarioEntities.Cast(Of NodeProperties)()
			CurScenarioProperties.Status = newNodeStatus
		Next
	End Sub

	''' <summary>
	''' Computed lazily. GetCollectiveStatus runs only while the cached field holds the enum's
	''' default (zero) value; otherwise the stored result is returned.
	''' </summary>
	Public ReadOnly Property CollectiveStatus As CollectiveNodeStates
		Get
			If m_CollectiveStatus = Nothing Then m_CollectiveStatus = GetCollectiveStatus()
			Return m_CollectiveStatus
		End Get
	End Property

	Friend Sub ResetCollectiveStatus()
		m_CollectiveStatus = CollectiveNodeStates.NotInitialized
	End Sub

	''' <summary>
	''' The first scenario sets what is expected; statuses above disabled count as enabled. The
	''' first scenario that disagrees returns MixedState at once. Example: scenarios enabled,
	''' enabled, disabled give MixedState, and all enabled gives AllEnabled.
	''' </summary>
	Private Function GetCollectiveStatus() As CollectiveNodeStates
		Dim Result As CollectiveNodeStates
		If CType(ScenarioEntities(0), NodeProperties).Status > NodeStates.disabled Then
			Result = CollectiveNodeStates.AllEnabled
			For Each Current In ScenarioEntities.Cast(Of NodeProperties)()
				If Current.Status <= NodeStates.disabled Then Return CollectiveNodeStates.MixedState
			Next
		Else
			Result = CollectiveNodeStates.AllDisabled
			For Each Current In ScenarioEntities.Cast(Of NodeProperties)()
				If Current.Status > NodeStates.disabled Then Return CollectiveNodeStates.MixedState
			Next
		End If
		Return Result
	End Function

	''' <summary>
	''' Base for the table calculations behind a node. Each derived class keeps a linear model of
	''' manifold pressure in the rates and THP, refreshed through UpdateLinearConstants, and also
	''' gives an exact table value.
	''' </summary>
	Public MustInherit Class PressureTable_Calculation
		Private m_Node As Node
		Public ReadOnly Property Node As Node
			Get
				Return m_Node
			End Get
		End Property
		Protected m_BhpConstant As Double
		Public ReadOnly Property BhpConstant As Double
			Get
				Return m_BhpConstant
			End Get
		End Property
		Protected m_dBhp_dOil As Double
		Protected m_dBhp_dGas As Double
		Protected m_dBhp_dWater As Double
		Protected m_dBhp_dThp As Double
		Public ReadOnly Property dBhp_dGas As Double
			Get
				Return m_dBhp_dGas
			End Get
		End Property
		Public ReadOnly Property dBhp_dOil As Double
			Get
				Return m_dBhp_dOil
			End Get
		End Property
		Public ReadOnly Property dBhp_dWater As Double
			Get
				Return m_dBhp_dWater
			End Get
		End Property
		Public ReadOnly Property dBhp_dThp As Double
			Get
				Return m_dBhp_dThp
			End Get
		End Property
		Protected m_HadInitialEstimateOfLinearisationPoint As Boolean = False

		Friend MustOverride Sub UpdateLinearConstants()

		Public Sub New(ByVal ForNode As Node)
			m_Node = ForNode
		End Sub

		''' <summary>
		''' Drops the reference back to the node.
		''' </summary>
		Public Overridable Sub Delete()
			m_Node = Nothing
		End Sub

		''' <summary>
		''' Blends a new estimate into an old one, with 0.4 weight on the new value by default.
		''' Example: old 100 and new 110 give 0.6*100 + 0.4*110 = 104. When one side is NaN, the
		''' other side is returned unchanged.
		''' </summary>
		Protected Function WeightedUpdate(ByVal OldVal As Double, ByVal NewVal As Double, Optional ByVal WeightForNewPt As Double = 0.4) As Double
			If Double.IsNaN(OldVal) Then Return NewVal
			If Double.IsNaN(NewVal) Then Return OldVal
			Return (1 - WeightForNewPt) * OldVal + WeightForNewPt * NewVal
		End Function

		''' <summary>
		''' The linear model: constant plus each rate and THP times its derivative. Lift gas is
		''' accepted but not used here.
		''' </summary>
		Default Friend Overridable ReadOnly Property ManifoldPressure_LinearApproximation(ByVal OilRate As Double, ByVal GasRate As Double, ByVal WaterRate As Double, _
		  ByVal THP As Double, Optional ByVal LiftGasRate As Double = 0) As Double
			Get
				Return BhpConstant + OilRate * dBhp_dOil + GasRate * dBhp_dGas + WaterRate * dBhp_dWater + THP * dBhp_dThp
			End Get
		End Property
		Friend MustOverride ReadOnly Property ManifoldPressure_Exact(ByVal OilRate As Double, ByVal GasRate As Double, ByVal WaterRate As Double, _
		  ByVal THP As Double, Optional ByVal LiftGasRate As Double = 0) As Double
	End Class

	Public Class StepParentMissingDuringPaste
		Public ForNode As Node
		Public NameMissed As String
	End Class

	Friend Class ComparerByProducibleWellCount
		Inherits Comparer(Of Node)

		''' <summary>
		''' Orders nodes by their number of producible well segments, ascending. A node counts as
		''' zero unless its model is a forecast run and the node is producible, so equal counts
		''' compare as 0.
		''' </summary>
		Public Overrides Function Compare(ByVal x As Node, ByVal y As Node) As Integer
			Dim Result As Integer = 0
			Dim xCount As Integer
			Dim yCount As Integer
			If x.ParentModel.MeAsForecastRun IsNot Nothing And x.IsProducible Then
				xCount = x.ProducibleWellSegments.Count
			End If
			If y.ParentModel.MeAsForecastRun IsNot Nothing And y.IsProducible Then
				yCount = y.ProducibleWellSegments.Count
			End If
			If xCount < yCount Then
				Result = -1
			ElseIf xCount > yCount Then
				Result = 1
			End If
			Return Result
		End Function
	End Class

	''' <summary>
	''' Saved as ToString text and read back by matching these exact names, so renaming a member
	''' breaks stored rows.
	''' </summary>
	Public Enum ConstraintsEffects
		Unknown
		None
		PotentialBottleneck
		ActualBottleneck
	End Enum

	''' <summary>
	''' The member names, not the Description texts, are what get stored and what Enum.Parse reads
	''' back.
	''' </summary>
	Public Enum SalesAllocationMethods
		<System.ComponentModel.Description("Wellhead Rates")> WellHeadRates
		<System.ComponentModel.Description("Flow from Well to Node")> FlowFromWellToNode
	End Enum
End Class
