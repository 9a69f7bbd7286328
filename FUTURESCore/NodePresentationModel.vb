' Exposes one network node to a property-grid style interface as strings and booleans. Every
' property reads and writes through three views of the base entities: ModelEntity cast to Node,
' the same entity cast to IEntityWithPrimaryDiagram for its pictogram, and ScenarioEntity cast to
' NodeProperties, whose TopChoke holds most constraint settings. Most numeric values pass through
' the two conversion helpers, being stored in field units and returned as text with the "G12"
' format, which gives up to twelve significant digits. Enum settings round-trip through their
' description text, and text that does not parse is dropped without touching stored state. Several
' groups depend on a flag on the same node (sales point, power generator, transformation factors,
' step-parent fraction mode), so that flag must be set before its dependent values can be written.
Option Strict On
''' <summary>
''' Declares no fields of its own, so every value lives in ModelEntity or ScenarioEntity. Two
''' instances over the same entities therefore see each other's changes immediately.
''' </summary>
Public Class NodePresentationModel
	Inherits ActivityPresentationModel
	Implements IPrimaryEntityPictogramPM

#Region "Constructor"
	Public Sub New()
		' ModelEntity and ScenarioEntity are not assigned here, so they must be in place before
		' any property below is touched, or the casts and member accesses fail.
		Call MyBase.New()
	End Sub
#End Region

#Region "Private Properties"
	''' <summary>
	''' Re-casts on every access instead of caching, so the pictogram is always the one currently
	''' attached to ModelEntity. DirectCast throws InvalidCastException if the entity does not
	''' implement IEntityWithPrimaryDiagram.
	''' </summary>
	Private ReadOnly Property MyPictogram As PictogramModel
		Get
			Return DirectCast(Me.ModelEntity, IEntityWithPrimaryDiagram).PictogramProps
		End Get
	End Property
#End Region

#Region "Public Shared and Pictogram Properties"
	''' <summary>
	''' This property and the others down to StepParentLineWidth pass text straight through to
	''' PictogramModel's string-typed members. This class does no checking of its own, so whatever
	''' text the caller supplies goes through unchanged.
	''' </summary>
	Public Property ShapeID() As String Implements IPrimaryEntityPictogramPM.ShapeID
		Get
			Return Me.MyPictogram.ShapeID
		End Get
		Set(ByVal Value As String)
			Me.MyPictogram.ShapeID = Value
		End Set
	End Property
	Public Property FillColor() As String Implements IPrimaryEntityPictogramPM.FillColor
		Get
			Return Me.MyPictogram.FillColorName
		End Get
		Set(ByVal Value As String)
			Me.MyPictogram.FillColorName = Value
		End Set
	End Property
	''' <summary>
	''' The size travels as text in both directions through PictogramSizeAsString; the conversion
	''' between that text and the stored size is PictogramModel's concern.
	''' </summary>
	Public Property PictogramSize() As String Implements IPrimaryEntityPictogramPM.PictogramSize
		Get
			Return Me.MyPictogram.PictogramSizeAsString
		End Get
		Set(ByVal Value As String)
			Me.MyPictogram.PictogramSizeAsString = Value
		End Set
	End Property
	Public Property TextColor() As String Implements IPrimaryEntityPictogramPM.TextColor
		Get
			Return Me.MyPictogram.TextColorName
		End Get
		Set(ByVal Value As String)
			Me.MyPictogram.TextColorName = Value
		End Set
	End Property
	Public Property TextFont() As String Implements IPrimaryEntityPictogramPM.TextFont
		Get
			Return Me.MyPictogram.TextFontDescription
		End Get
		Set(ByVal Value As String)
			Me.MyPictogram.TextFontDescription = Value
		End Set
	End Property
	Public Property TextPosition() As String Implements IPrimaryEntityPictogramPM.TextPosition
		Get
			Return Me.MyPictogram.TextPositionAsString
		End Get
		Set(ByVal Value As String)
			Me.MyPictogram.TextPositionAsString = Value
		End Set
	End Property
	''' <summary>
	''' The link to the parent node and the link to the step-parent are styled independently, each
	''' with its own colour and width pair below.
	''' </summary>
	Public Property ParentLineColour() As String Implements IPrimaryEntityPictogramPM.ParentLineColour
		Get
			Return Me.MyPictogram.ParentLineColourName
		End Get
		Set(ByVal Value As String)
			Me.MyPictogram.ParentLineColourName = Value
		End Set
	End Property
	Public Property ParentLineWidth() As String Implements IPrimaryEntityPictogramPM.ParentLineWidth
		Get
			Return Me.MyPictogram.ParentLineWidthAsString
		End Get
		Set(ByVal Value As String)
			Me.MyPictogram.ParentLineWidthAsString = Value
		End Set
	End Property
	Public Property StepParentLineColour() As String Implements IPrimaryEntityPictogramPM.StepParentLineColour
		Get
			Return Me.MyPictogram.StepParentLineColourName
		End Get
		Set(ByVal Value As String)
			Me.MyPictogram.StepParentLineColourName = Value
		End Set
	End Property
	Public Property StepParentLineWidth() As String Implements IPrimaryEntityPictogramPM.StepParentLineWidth
		Get
			Return Me.MyPictogram.StepParentLineWidthAsString
		End Get
		Set(ByVal Value As String)
			Me.MyPictogram.StepParentLineWidthAsString = Value
		End Set
	End Property
	''' <summary>
	''' Unlike the coordinates further down, this is a raw picture-box position with no unit
	''' conversion. Both ToString and TryParse use the current culture, so the text round-trips on
	''' the same machine. Text that fails to parse leaves the position unchanged rather than raising
	''' an error.
	''' </summary>
	Public Property DiagramLeft() As String Implements IPrimaryEntityPictogramPM.DiagramLeft
		Get
			Return Me.MyPictogram.PictureBoxLeft.ToString
		End Get
		Set(ByVal Value As String)
			Dim NewValue As Single
			' TryParse guards the assignment, so an empty or malformed string is a silent no-op.
			If Single.TryParse(Value, NewValue) Then Me.MyPictogram.PictureBoxLeft = NewValue
		End Set
	End Property
	''' <summary>
	''' Vertical counterpart of DiagramLeft, with the same culture-dependent formatting and the same
	''' rule of ignoring unparseable input.
	''' </summary>
	Public Property DiagramTop() As String Implements IPrimaryEntityPictogramPM.DiagramTop
		Get
			Return Me.MyPictogram.PictureBoxTop.ToString
		End Get
		Set(ByVal Value As String)
			Dim NewValue As Single
			If Single.TryParse(Value, NewValue) Then Me.MyPictogram.PictureBoxTop = NewValue
		End Set
	End Property
#End Region

#Region "Public Properties"

#Region "Node Properties"
	''' <summary>
	''' Uses the same ModelEntity as MyPictogram, so the entity must be both a Node and an
	''' IEntityWithPrimaryDiagram for this class to work.
	''' </summary>
	Private ReadOnly Property MyNode() As Node
		Get
			Return DirectCast(Me.ModelEntity, Node)
		End Get
	End Property
	''' <summary>
	''' Node holds the settings kept on ModelEntity, while this cast holds those kept on
	''' ScenarioEntity. For example, IsKeyNode is stored on Node, whereas Enabled is stored on
	''' NodeProperties.
	''' </summary>
	Private ReadOnly Property MyNodeProperties() As NodeProperties
		Get
			Return DirectCast(Me.ScenarioEntity, NodeProperties)
		End Get
	End Property

#Region "Node"
	''' <summary>
	''' Renames the parent network object itself, not this node. Anything else referring to that
	''' network sees the new name.
	''' </summary>
	Public Property NetworkName() As String
		Get
			Return Me.MyNode.ParentNetwork.Name
		End Get
		Set(ByVal Value As String)
			Me.MyNode.ParentNetwork.Name = Value
		End Set
	End Property
	Public Property Enabled() As Boolean
		Get
			' Only Disabled reads as False. A node marked AncestorDisabled still reads True, so
			' this value reflects the node's own switch rather than its effective state.
			If Me.MyNodeProperties.Status = NodeStates.Disabled Then Return False Else Return True
		End Get
		Set(ByVal Value As Boolean)
			With Me.MyNodeProperties
				If Value = True Then
					' A non-head node takes its parent's state into account when switched on.
					If Me.IsHeadNode = False Then
						' This relies on the ordering of NodeStates. Any parent status that
						' compares at or below AncestorDisabled, including AncestorDisabled
						' itself, makes this node AncestorDisabled instead of Enabled; any higher
						' parent status gives Enabled.
						If .ParentNodeProperties.Status <= NodeStates.AncestorDisabled Then
							.Status = NodeStates.AncestorDisabled
						Else
							.Status = NodeStates.Enabled
						End If
					Else
						' A head node has no parent to consult, so switching it on always yields
						' Enabled.
						.Status = NodeStates.Enabled
					End If
				Else
					' Switching off ignores the parent and changes only this node's status; child
					' nodes are not updated by this setter.
					.Status = NodeStates.Disabled
				End If
			End With
		End Set
	End Property
	Public Property IsKeyNode() As Boolean
		Get
			Return Me.MyNode.KeyNode
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNode.KeyNode = Value
		End Set
	End Property
	Public Property IsSalesPoint() As Boolean
		Get
			Return Me.MyNode.IsSalesPoint
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNode.IsSalesPoint = Value
		End Set
	End Property
	''' <summary>
	''' Boolean view of a two-way choice over SalesAllocationMethod. It reads True only for
	''' WellHeadRates, and writing False always stores FlowFromWellToNode, replacing whatever method
	''' was set before.
	''' </summary>
	Public Property IsSalesAllocationByWellHeadRates() As Boolean
		Get
			Return (Me.MyNode.SalesAllocationMethod = Node.SalesAllocationMethods.WellHeadRates)
		End Get
		Set(ByVal Value As Boolean)
			If Value = True Then
				Me.MyNode.SalesAllocationMethod = Node.SalesAllocationMethods.WellHeadRates
			Else
				Me.MyNode.SalesAllocationMethod = Node.SalesAllocationMethods.FlowFromWellToNode
			End If
		End Set
	End Property
	Public Property CategoryNameForSalesAllocation() As String
		Get
			' Returns an empty string when no category is assigned, so the display never
			' dereferences a missing category.
			If Me.MyNode.CategoryForSalesAllocation IsNot Nothing Then Return Me.MyNode.CategoryForSalesAllocation.Name Else Return ""
		End Get
		Set(ByVal Value As String)
			' The name is looked up in the parent model with the extra flag False. A name the
			' model does not find clears the assignment rather than keeping the old category.
			Dim MyCategory As Category = Me.ParentModel.CategoryFoundFromName(Value, False)
			If MyCategory Is Nothing Then
				Me.MyNode.CategoryForSalesAllocation = Nothing
			Else
				Me.MyNode.CategoryForSalesAllocation = MyCategory
			End If
		End Set
	End Property
	''' <summary>
	''' Shares its stored field with IsSalesAllocationByWellHeadRates, so both properties always
	''' show the same underlying choice. Description text that does not match a member leaves the
	''' method unchanged.
	''' </summary>
	Public Property SalesAllocationMethod() As String
		Get
			Return EnumDescriptorUtilities.GetEnumDescription(Me.MyNode.SalesAllocationMethod)
		End Get
		Set(ByVal Value As String)
			Dim NewValue As Node.SalesAllocationMethods
			If EnumDescriptorUtilities.TryParseEnumDescription(Of Node.SalesAllocationMethods)(Value, NewValue) Then Me.MyNode.SalesAllocationMethod = NewValue
		End Set
	End Property
	Public Property SalesOilValue() As String
		Get
			' While IsSalesPoint is off, the getter returns "#NA" and the setter ignores input.
			' IsSalesPoint therefore has to be set before values can be entered. The oil value is
			' stored per unit of liquid volume, so it uses the inverse-liquid quantity.
			If Me.IsSalesPoint Then Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.OilValue, PhysicalQuantityList.ftInverseLiquid, , , "G12") Else Return "#NA"
		End Get
		Set(ByVal Value As String)
			If Me.IsSalesPoint Then Me.MyNodeProperties.OilValue = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseLiquid)
		End Set
	End Property
	''' <summary>
	''' Same gating and inverse-liquid units as SalesOilValue, applied to water.
	''' </summary>
	Public Property SalesWaterValue() As String
		Get
			If Me.IsSalesPoint Then Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.WaterValue, PhysicalQuantityList.ftInverseLiquid, , , "G12") Else Return "#NA"
		End Get
		Set(ByVal Value As String)
			If Me.IsSalesPoint Then Me.MyNodeProperties.WaterValue = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseLiquid)
		End Set
	End Property
	''' <summary>
	''' Same gating as the other sales values, but it uses the inverse-gas quantity because the
	''' value is per unit of gas volume.
	''' </summary>
	Public Property SalesGasValue() As String
		Get
			If Me.IsSalesPoint Then Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.GasValue, PhysicalQuantityList.ftInverseGas, , , "G12") Else Return "#NA"
		End Get
		Set(ByVal Value As String)
			If Me.IsSalesPoint Then Me.MyNodeProperties.GasValue = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseGas)
		End Set
	End Property
	Public Property SalesUDFValue() As String
		Get
			' The unit quantity is taken from ParentModel on every call, so the displayed units
			' follow the model's UDF definition even if that definition changes.
			If Me.IsSalesPoint Then Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.UdfValue, Me.ParentModel.UdfInverseRatePhysicalQuantity, , , "G12") Else Return "#NA"
		End Get
		Set(ByVal Value As String)
			If Me.IsSalesPoint Then Me.MyNodeProperties.UdfValue = Me.ConvertFromGuiStringToFieldUnits(Value, Me.ParentModel.UdfInverseRatePhysicalQuantity)
		End Set
	End Property
	Public Property SalesPowerValue() As String
		Get
			' Power and GHG costs use ftOther rather than a per-volume quantity, unlike the oil,
			' water, gas and UDF sales values.
			If Me.IsSalesPoint Then Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.PowerCost, PhysicalQuantityList.ftOther, , , "G12") Else Return "#NA"
		End Get
		Set(ByVal Value As String)
			If Me.IsSalesPoint Then Me.MyNodeProperties.PowerCost = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
		End Set
	End Property
	Public Property SalesGHGValue() As String
		Get
			If Me.IsSalesPoint Then Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.GhgCost, PhysicalQuantityList.ftOther, , , "G12") Else Return "#NA"
		End Get
		Set(ByVal Value As String)
			If Me.IsSalesPoint Then Me.MyNodeProperties.GhgCost = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
		End Set
	End Property
	''' <summary>
	''' Acts as the guard for Enabled, ParentNodeName and StepParentNodeName, each of which skips
	''' parent handling for the head node.
	''' </summary>
	Public ReadOnly Property IsHeadNode() As Boolean
		Get
			Return Me.MyNode.IsHeadNode
		End Get
	End Property
	Public Property ParentNodeName() As String
		Get
			' The head node shows the literal "<HEAD NODE>". Writing that text back is harmless
			' because the setter does nothing for a head node.
			If Me.IsHeadNode Then Return "<HEAD NODE>" Else Return Me.MyNode.ParentNode.Name
		End Get
		Set(ByVal Value As String)
			If Me.IsHeadNode = False Then
				' Both lookup flags are False. If the name is not found, the current parent is
				' kept, so this setter can change a node's parent but never remove it.
				Dim ParentCandidate As Node = Me.ParentModel.NodeFoundFromName(Value, False, False)
				If ParentCandidate IsNot Nothing Then Me.MyNode.ParentNode = ParentCandidate
			End If
		End Set
	End Property
	Public Property StepParentNodeName() As String
		Get
			' The step-parent is optional, so an empty string covers both the head node and a node
			' without a step-parent.
			If Me.IsHeadNode Then
				Return ""
			ElseIf Me.MyNode.StepParentNode Is Nothing Then
				Return ""
			Else
				Return Me.MyNode.StepParentNode.Name
			End If
		End Get
		Set(ByVal Value As String)
			If Me.IsHeadNode = False Then
				' Unlike ParentNodeName, the lookup result is assigned even when it is Nothing.
				' Blank or unmatched text therefore removes the step-parent.
				Dim StepParentCandidate As Node = Me.ParentModel.NodeFoundFromName(Value, False, False)
				Me.MyNode.StepParentNode = StepParentCandidate
			End If
		End Set
	End Property
	''' <summary>
	''' This flag and the next are separate per-link settings on NodeProperties: one for the parent
	''' link and one for the step-parent link.
	''' </summary>
	Public Property IsParentFlowReversible() As Boolean
		Get
			Return Me.MyNodeProperties.ReversibleParentFlow
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNodeProperties.ReversibleParentFlow = Value
		End Set
	End Property
	Public Property IsStepParentFlowReversible() As Boolean
		Get
			Return Me.MyNodeProperties.ReversibleStepParentFlow
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNodeProperties.ReversibleStepParentFlow = Value
		End Set
	End Property
	Public ReadOnly Property ConnectorsCount() As Integer
		Get
			Return Me.MyNode.Connectors.Count
		End Get
	End Property
	Public ReadOnly Property ParentNetworkType() As NetworkTypeList
		Get
			Return Me.MyNode.ParentNetwork.NetworkType
		End Get
	End Property
	''' <summary>
	''' A model coordinate stored on Node and converted as ftOther. It is separate from DiagramLeft
	''' and DiagramTop, which position the pictogram on screen.
	''' </summary>
	Public Property XCoordinate() As String
		Get
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNode.XCoordinate, PhysicalQuantityList.ftOther, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNode.XCoordinate = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
		End Set
	End Property
	Public Property YCoordinate() As String
		Get
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNode.YCoordinate, PhysicalQuantityList.ftOther, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNode.YCoordinate = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
		End Set
	End Property
#End Region

#Region "Uptime"
	''' <summary>
	''' Selects where the TGLR constraint comes from. The override below accepts writes only when
	''' this is UserSpecified, so this property must be set first.
	''' </summary>
	Public Property TGLRConstraintDataSource() As String
		Get
			Return EnumDescriptorUtilities.GetEnumDescription(Me.MyNodeProperties.TGLRConstraintOption)
		End Get
		Set(ByVal Value As String)
			Dim NewValue As ParameterSpecification
			If EnumDescriptorUtilities.TryParseEnumDescription(Of ParameterSpecification)(Value, NewValue) Then Me.MyNodeProperties.TGLRConstraintOption = NewValue
		End Set
	End Property
	''' <summary>
	''' The getter is inherited unchanged. Only the setter is restricted by the data-source option.
	''' </summary>
	Public Overrides Property TGLRConstraint() As String
		Get
			Return MyBase.TGLRConstraint
		End Get
		Set(ByVal Value As String)
			' With any option other than UserSpecified, the assignment is skipped without error,
			' so the base value stays as the other source left it.
			If Me.MyNodeProperties.TGLRConstraintOption = ParameterSpecification.UserSpecified Then MyBase.TGLRConstraint = Value
		End Set
	End Property

#End Region

#Region "Pumps"
	''' <summary>
	''' This constant uses ftOther, while the per-fluid terms that follow use inverse-liquid or
	''' inverse-gas quantities to match a value per unit of that fluid.
	''' </summary>
	Public Property PowerUsedConstant() As String
		Get
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.PowerUsedConstant, PhysicalQuantityList.ftOther, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.PowerUsedConstant = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
		End Set
	End Property
	Public Property PowerUsedForOil() As String
		Get
			' Each getter and setter pair below must name the same quantity; a mismatch would
			' rescale the stored value every time a displayed value is written back. Oil, water
			' and injection water use inverse liquid, while total gas, lift gas and injection gas
			' use inverse gas.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.PowerUsedPerFluid.Oil, PhysicalQuantityList.ftInverseLiquid, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.PowerUsedPerFluid.Oil = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseLiquid)
		End Set
	End Property
	Public Property PowerUsedForWater() As String
		Get
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.PowerUsedPerFluid.Water, PhysicalQuantityList.ftInverseLiquid, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.PowerUsedPerFluid.Water = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseLiquid)
		End Set
	End Property
	Public Property PowerUsedForTotalGas() As String
		Get
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.PowerUsedPerFluid.TotalGas, PhysicalQuantityList.ftInverseGas, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.PowerUsedPerFluid.TotalGas = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseGas)
		End Set
	End Property
	Public Property PowerUsedForLiftGas() As String
		Get
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.PowerUsedPerFluid.LiftGas, PhysicalQuantityList.ftInverseGas, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.PowerUsedPerFluid.LiftGas = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseGas)
		End Set
	End Property
	Public Property PowerUsedForInjectionWater() As String
		Get
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.PowerUsedPerFluid.InjectionWater, PhysicalQuantityList.ftInverseLiquid, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.PowerUsedPerFluid.InjectionWater = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseLiquid)
		End Set
	End Property
	Public Property PowerUsedForInjectionGas() As String
		Get
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.PowerUsedPerFluid.InjectionGas, PhysicalQuantityList.ftInverseGas, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.PowerUsedPerFluid.InjectionGas = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseGas)
		End Set
	End Property
#End Region

#Region "PowerGeneration"
	''' <summary>
	''' Gates the four fuel properties below. The flare properties after them are not gated.
	''' </summary>
	Public Property IsPowerGenerator() As Boolean
		Get
			Return Me.MyNodeProperties.IsPowerGenerator
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNodeProperties.IsPowerGenerator = Value
		End Set
	End Property
	Public Property FuelOilPerKW() As String
		Get
			' Returns "#NA" and ignores writes while the node is not a power generator.
			If Me.IsPowerGenerator Then Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.FuelOil_Per_kW, PhysicalQuantityList.ftLiquidRate, , , "G12") Else Return "#NA"
		End Get
		Set(ByVal Value As String)
			If Me.IsPowerGenerator Then Me.MyNodeProperties.FuelOil_Per_kW = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftLiquidRate)
		End Set
	End Property
	Public Property FuelGasPerKW() As String
		Get
			' The getter passes 0.001 and the setter 1000. The two must stay reciprocal so that
			' reading a value and writing the same text back leaves the stored number unchanged.
			If Me.IsPowerGenerator Then Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.FuelGas_Per_kW, PhysicalQuantityList.ftGasRate, MetricMultiplier:=0.001, , "G12") Else Return "#NA"
		End Get
		Set(ByVal Value As String)
			If Me.IsPowerGenerator Then Me.MyNodeProperties.FuelGas_Per_kW = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGasRate, MetricMultiplier:=1000)
		End Set
	End Property
	Public Property FuelOilBaseRate() As String
		Get
			' Constant fuel oil rate, gated and converted as a liquid rate in the same way as
			' FuelOilPerKW.
			If Me.IsPowerGenerator Then Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.FuelOilRateConstant, PhysicalQuantityList.ftLiquidRate, , , "G12") Else Return "#NA"
		End Get
		Set(ByVal Value As String)
			If Me.IsPowerGenerator Then Me.MyNodeProperties.FuelOilRateConstant = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftLiquidRate)
		End Set
	End Property
	Public Property FuelGasBaseRate() As String
		Get
			' Uses the same reciprocal 0.001 and 1000 pair as FuelGasPerKW and is gated by
			' IsPowerGenerator.
			If Me.IsPowerGenerator Then Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.FuelGasRateConstant, PhysicalQuantityList.ftGasRate, MetricMultiplier:=0.001, , "G12") Else Return "#NA"
		End Get
		Set(ByVal Value As String)
			If Me.IsPowerGenerator Then Me.MyNodeProperties.FuelGasRateConstant = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGasRate, MetricMultiplier:=1000)
		End Set
	End Property
	Public Property FlareGasBaseRate() As String
		Get
			' Always readable and writable regardless of IsPowerGenerator, unlike the fuel rates
			' above.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.FlareRateConstant, PhysicalQuantityList.ftGasRate, MetricMultiplier:=0.001, , "G12") 'cut of 3 zeros because of the 1000 ft3 alternative unit
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.FlareRateConstant = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGasRate, MetricMultiplier:=1000) 'cut of 3 zeros because of the 1000 ft3 alternative unit
		End Set
	End Property
	Public Property FlareFraction() As String
		Get
			' Converted as ftOther with no gating.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.FlareFraction, PhysicalQuantityList.ftOther, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.FlareFraction = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
		End Set
	End Property
#End Region

#Region "Lift Gas"
	''' <summary>
	''' Stored independently of IsLiftGasCompressor; setting one does not change the other.
	''' </summary>
	Public Property IsLiftGasSupply() As Boolean
		Get
			Return Me.MyNodeProperties.IsLiftGasSupply
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNodeProperties.IsLiftGasSupply = Value
		End Set
	End Property
	Public Property IsLiftGasCompressor() As Boolean
		Get
			Return Me.MyNodeProperties.IsLiftGasCompressor
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNodeProperties.IsLiftGasCompressor = Value
		End Set
	End Property
	''' <summary>
	''' Has no field of its own. It is derived entirely from IsLiftGasCompressor, so only two
	''' descriptions can ever be returned.
	''' </summary>
	Public Property LiftGasSupplyMethod() As String
		Get
			If Me.IsLiftGasCompressor Then
				Return EnumDescriptorUtilities.GetEnumDescription(FUTURES.Core.LiftGasSupplyMethod.LiftGasCompressor)
			Else
				Return EnumDescriptorUtilities.GetEnumDescription(FUTURES.Core.LiftGasSupplyMethod.HighPressureWells)
			End If
		End Get
		Set(ByVal Value As String)
			Dim LiftGasMethod As LiftGasSupplyMethod
			' Text that does not parse leaves the compressor flag untouched.
			If EnumDescriptorUtilities.TryParseEnumDescription(Of LiftGasSupplyMethod)(Value, LiftGasMethod) = True Then
				' Any parsed member other than LiftGasCompressor, not only HighPressureWells,
				' turns the compressor flag off.
				If LiftGasMethod = FUTURES.Core.LiftGasSupplyMethod.LiftGasCompressor Then
					Me.IsLiftGasCompressor = True
				Else
					Me.IsLiftGasCompressor = False
				End If
			End If
		End Set
	End Property
#End Region

#Region "GHG"
	''' <summary>
	''' Independent flags. The CO2 factors below can still be read and written whatever these flags
	''' hold.
	''' </summary>
	Public Property IsGHGSource() As Boolean
		Get
			Return Me.MyNodeProperties.IsGhgSource
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNodeProperties.IsGhgSource = Value
		End Set
	End Property
	Public Property IsGHGCalculatedFromComposition() As Boolean
		Get
			Return Me.MyNodeProperties.CalculateGhgFromCompositionFlag
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNodeProperties.CalculateGhgFromCompositionFlag = Value
		End Set
	End Property
	Public Property GHGfromGas() As String
		Get
			' Stored as CO2_Per_Kscf, a per-gas-volume factor, hence the inverse-gas quantity.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.CO2_Per_Kscf, PhysicalQuantityList.ftInverseGas, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.CO2_Per_Kscf = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseGas)
		End Set
	End Property
	Public Property GHGFromOil() As String
		Get
			' Stored as CO2_Per_Stb, a per-liquid-volume factor, hence the inverse-liquid
			' quantity.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.CO2_Per_Stb, PhysicalQuantityList.ftInverseLiquid, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.CO2_Per_Stb = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseLiquid)
		End Set
	End Property
#End Region

#Region "Wells"
	Public Property Uptime() As String
		Get
			' Uptime factor converted as ftOther. How it is applied depends on UptimeOption below.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.UptimeFactor, PhysicalQuantityList.ftOther, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.UptimeFactor = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
		End Set
	End Property
	''' <summary>
	''' Unparsed text leaves the option unchanged. The same pattern is used for
	''' TwoParentUptimeOption.
	''' </summary>
	Public Property UptimeOption() As String
		Get
			Return EnumDescriptorUtilities.GetEnumDescription(Me.MyNodeProperties.UptimeOption)
		End Get
		Set(ByVal Value As String)
			Dim NewValue As NodeProperties.UptimeOptions
			If EnumDescriptorUtilities.TryParseEnumDescription(Of NodeProperties.UptimeOptions)(Value, NewValue) Then Me.MyNodeProperties.UptimeOption = NewValue
		End Set
	End Property
	Public Property TwoParentUptimeOption() As String
		Get
			Return EnumDescriptorUtilities.GetEnumDescription(Me.MyNodeProperties.TwoParentUptimeOption)
		End Get
		Set(ByVal Value As String)
			Dim NewValue As NodeProperties.TwoParentUptimeOptions
			If EnumDescriptorUtilities.TryParseEnumDescription(Of NodeProperties.TwoParentUptimeOptions)(Value, NewValue) Then Me.MyNodeProperties.TwoParentUptimeOption = NewValue
		End Set
	End Property
	Public ReadOnly Property WellCount() As String
		Get
			' Read-only. The count goes through the same ftOther conversion and "G12" format as
			' the other numeric values, so it displays without forced decimals.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.TotalWellCount, PhysicalQuantityList.ftOther, , , "G12")
		End Get
	End Property
#End Region

#Region "Relationship to Network Roads"
	Public Property TubingName() As String
		Get
			' Shows DatabaseLongName when a top pipeline exists, and an empty string otherwise.
			If Me.MyNodeProperties.TopPipeline Is Nothing Then Return "" Else Return Me.MyNodeProperties.TopPipeline.DatabaseLongName
		End Get
		Set(ByVal Value As String)
			' The text is handed to CreatePipelineFromLongName, so reading and writing both use
			' the same long-name form.
			Me.MyNodeProperties.CreatePipelineFromLongName(Value)
		End Set
	End Property
	Public Property AllowVfpExtrapolation() As Boolean
		Get
			Return Me.MyNodeProperties.IsAllowedToExtrapolatePipelineTable
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNodeProperties.IsAllowedToExtrapolatePipelineTable = Value
		End Set
	End Property
	Public Property ControllablePressureDrop() As Boolean
		Get
			' This and the later TopChoke properties read TopChoke without a Nothing check, so
			' NodeProperties must already hold a choke.
			Return Me.MyNodeProperties.TopChoke.ControllablePressureDrop
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNodeProperties.TopChoke.ControllablePressureDrop = Value
		End Set
	End Property
	Public Property MaxPressureResidual() As String
		Get
			' Pressure residual converted with the pressure quantity in both directions.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.MaxPressureResidual, PhysicalQuantityList.ftPressure, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.MaxPressureResidual = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftPressure)
		End Set
	End Property
	ReadOnly Property IsCalculatingPressures() As Boolean
		Get
			' Read-only status flag taken from NodeProperties.
			Return Me.MyNodeProperties.IsCalculatingPressures
		End Get
	End Property
	Public Property PressureCalcType() As String
		Get
			' Unparsed text leaves the calculation type unchanged.
			Return EnumDescriptorUtilities.GetEnumDescription(Me.MyNodeProperties.PressureCalcType)
		End Get
		Set(ByVal Value As String)
			Dim NewValue As NodeProperties.PressureCalcTypes
			If EnumDescriptorUtilities.TryParseEnumDescription(Of NodeProperties.PressureCalcTypes)(Value, NewValue) Then Me.MyNodeProperties.PressureCalcType = NewValue
		End Set
	End Property
	Public Property IsFlowPressureRelationReported() As Boolean
		Get
			' Stored on Node (ModelEntity) rather than NodeProperties, unlike most of the settings
			' around it.
			Return Me.MyNode.ReportFlowPressureRelationFlag
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNode.ReportFlowPressureRelationFlag = Value
		End Set
	End Property
#End Region

#Region "Manifold"
	Public Property ManifoldPressureLimit() As String
		Get
			' The limit and its constraint type below are separate fields and are set
			' independently.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.ManifoldPressureLimit, PhysicalQuantityList.ftPressure, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.ManifoldPressureLimit = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftPressure)
		End Set
	End Property
	Public Property ManifoldPressureConstraintType() As String
		Get
			Return EnumDescriptorUtilities.GetEnumDescription(Me.MyNodeProperties.ManifoldPressureConstraintType)
		End Get
		Set(ByVal Value As String)
			Dim NewValue As Constraint.ConstraintTypes
			If EnumDescriptorUtilities.TryParseEnumDescription(Of Constraint.ConstraintTypes)(Value, NewValue) Then Me.MyNodeProperties.ManifoldPressureConstraintType = NewValue
		End Set
	End Property
#End Region

#Region "Pipe End"
	Public Property PipeEndPressure() As String
		Get
			' The pipe-end pressure is stored in the ThpLimit field, and its constraint type in
			' ThpLimitType.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.ThpLimit, PhysicalQuantityList.ftPressure, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.ThpLimit = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftPressure)
		End Set
	End Property
	Public Property PipeEndPressureConstraintType() As String
		Get
			Return EnumDescriptorUtilities.GetEnumDescription(Me.MyNodeProperties.ThpLimitType)
		End Get
		Set(ByVal Value As String)
			Dim NewValue As Constraint.ConstraintTypes
			If EnumDescriptorUtilities.TryParseEnumDescription(Of Constraint.ConstraintTypes)(Value, NewValue) Then Me.MyNodeProperties.ThpLimitType = NewValue
		End Set
	End Property
#End Region

#Region "BHP Linear"
	Public Property BHPConstant() As String 'read and write
		Get
			' Fixed intercept of the linear BHP relation, stored in pressure units.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.BhpConstant_Fixed, PhysicalQuantityList.ftPressure, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.BhpConstant_Fixed = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftPressure)
		End Set
	End Property
	Public Property dBHP_dTHP() As String
		Get
			' Ratio of two pressures, so it is converted as ftOther.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.dBhp_dThp_Fixed, PhysicalQuantityList.ftOther, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.dBhp_dThp_Fixed = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
		End Set
	End Property
	Public Property dBHP_dOilRate() As String
		Get
			' Oil and water slopes use pressure per liquid rate, and the gas slope uses pressure
			' per gas rate.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.dBhp_dOil_Fixed, PhysicalQuantityList.ftPressurePerLiquidRate, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.dBhp_dOil_Fixed = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftPressurePerLiquidRate)
		End Set
	End Property
	Public Property dBHP_dWaterRate() As String
		Get
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.dBhp_dWater_Fixed, PhysicalQuantityList.ftPressurePerLiquidRate, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.dBhp_dWater_Fixed = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftPressurePerLiquidRate)
		End Set
	End Property
	Public Property dBHP_dGasRate() As String
		Get
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.dBhp_dGas_Fixed, PhysicalQuantityList.ftPressurePerGasRate, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.dBhp_dGas_Fixed = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftPressurePerGasRate)
		End Set
	End Property
#End Region

#Region "Constraint Scaling Options"
	Public Property IsConstraintScaledToPressure() As Boolean
		Get
			' The reference pressure and zero-pressure fraction below stay editable even when this
			' scaling flag is off.
			Return Me.MyNodeProperties.TopChoke.IsProportionalToPressure
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNodeProperties.TopChoke.IsProportionalToPressure = Value
		End Set
	End Property
	Public Property ConstraintScalingReferencePressure() As String
		Get
			' Pressure on TopChoke used as the scaling reference, converted with the pressure
			' quantity.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.TopChoke.ReferencePressure, PhysicalQuantityList.ftPressure, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.TopChoke.ReferencePressure = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftPressure)
		End Set
	End Property
	Public Property ConstraintScalingFractionAtZeroPressure() As String
		Get
			' Fraction at zero pressure, converted as ftOther.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.TopChoke.FractionAtZeroPressure, PhysicalQuantityList.ftOther, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.TopChoke.FractionAtZeroPressure = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
		End Set
	End Property
#End Region

#Region "Constraints"
	Public Property IsCalendarDayConstraint() As Boolean
		Get
			' A separate field from ApplyConstraintToOperatingOrCalendarDay; changing one does not
			' update the other.
			Return Me.MyNodeProperties.IsCalendarDayConstraint
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNodeProperties.IsCalendarDayConstraint = Value
		End Set
	End Property
	Public Property ApplyConstraintToOperatingOrCalendarDay() As String
		Get
			' Description of a FlowRateType. Unparsed text leaves the setting as it was.
			Return EnumDescriptorUtilities.GetEnumDescription(Me.MyNodeProperties.ApplyConstraintToOperatingOrCalendarDay)
		End Get
		Set(ByVal Value As String)
			Dim NewValue As FlowRateType
			If EnumDescriptorUtilities.TryParseEnumDescription(Of FlowRateType)(Value, NewValue) Then Me.MyNodeProperties.ApplyConstraintToOperatingOrCalendarDay = NewValue
		End Set
	End Property
#End Region

#Region "Constraint Ratio and Priorities"
	Public Property ConstraintType() As String
		Get
			' Constraint type held on TopChoke. Unparsed text leaves it unchanged.
			Return EnumDescriptorUtilities.GetEnumDescription(Me.MyNodeProperties.TopChoke.ConstraintType)
		End Get
		Set(ByVal Value As String)
			Dim NewValue As Constraint.ConstraintTypes
			If EnumDescriptorUtilities.TryParseEnumDescription(Of Constraint.ConstraintTypes)(Value, NewValue) Then Me.MyNodeProperties.TopChoke.ConstraintType = NewValue
		End Set
	End Property
	Public Property FractionToStepParentOption() As String
		Get
			' Decides which field the four step-parent fraction properties read and write.
			' Switching it does not convert existing values; it only changes which stored value is
			' shown.
			Return EnumDescriptorUtilities.GetEnumDescription(Me.MyNodeProperties.TopChoke.FractionToStepParent)
		End Get
		Set(ByVal Value As String)
			Dim NewValue As Choke.FractionToStepParentOptions
			If EnumDescriptorUtilities.TryParseEnumDescription(Of Choke.FractionToStepParentOptions)(Value, NewValue) Then Me.MyNodeProperties.TopChoke.FractionToStepParent = NewValue
		End Set
	End Property
#Region "Oil"
	Public Property OilToStepParentFraction() As String
		Get
			' In single-variable mode, the value is stored in ValueOfOilToStepParent as a
			' per-liquid-volume quantity.
			If Me.MyNodeProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.SingleVariableFraction Then
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.ValueOfOilToStepParent, PhysicalQuantityList.ftInverseLiquid, , , "G12")
			Else
				' Otherwise the displayed fraction is one minus the carry-through factor, computed
				' before conversion. For example, a factor of 0.75 passes 0.25 for display.
				Return Me.ConvertFromFieldToGuiUnitsString(1 - Me.MyNodeProperties.TopChoke.OilCarryThroughFactor, PhysicalQuantityList.ftOther, , , "G12")
			End If
		End Get
		Set(ByVal Value As String)
			If Me.MyNodeProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.SingleVariableFraction Then
				Me.MyNodeProperties.ValueOfOilToStepParent = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseLiquid)
			Else
				' The inverse mapping: input that converts to 0.4 stores a carry-through factor of
				' 0.6, so reading it back gives 0.4 again.
				Me.MyNodeProperties.TopChoke.OilCarryThroughFactor = 1 - Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
			End If
		End Set
	End Property
#End Region
#Region "Water"
	Public Property WaterToStepParentFraction() As String
		Get
			' Same two modes as the oil fraction, with water's own stored value and carry-through
			' factor.
			If Me.MyNodeProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.SingleVariableFraction Then
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.ValueOfWaterToStepParent, PhysicalQuantityList.ftInverseLiquid, , , "G12")
			Else
				Return Me.ConvertFromFieldToGuiUnitsString(1 - Me.MyNodeProperties.TopChoke.WaterCarryThroughFactor, PhysicalQuantityList.ftOther, , , "G12")
			End If
		End Get
		Set(ByVal Value As String)
			If Me.MyNodeProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.SingleVariableFraction Then
				Me.MyNodeProperties.ValueOfWaterToStepParent = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseLiquid)
			Else
				Me.MyNodeProperties.TopChoke.WaterCarryThroughFactor = 1 - Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
			End If
		End Set
	End Property
#End Region
#Region "Gas"
	Public Property GasToStepParentFraction() As String
		Get
			If Me.MyNodeProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.SingleVariableFraction Then
				' In single-variable mode, gas uses the inverse-gas quantity instead of inverse
				' liquid.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.ValueOfGasToStepParent, PhysicalQuantityList.ftInverseGas, , , "G12")
			Else
				Return Me.ConvertFromFieldToGuiUnitsString(1 - Me.MyNodeProperties.TopChoke.GasCarryThroughFactor, PhysicalQuantityList.ftOther, , , "G12")
			End If
		End Get
		Set(ByVal Value As String)
			If Me.MyNodeProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.SingleVariableFraction Then
				Me.MyNodeProperties.ValueOfGasToStepParent = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftInverseGas)
			Else
				' Stores one minus the entered fraction, matching the getter's subtraction.
				Me.MyNodeProperties.TopChoke.GasCarryThroughFactor = 1 - Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
			End If
		End Set
	End Property
#End Region
#Region "UDF"
	Public Property UDFToStepParentFraction() As String
		Get
			If Me.MyNodeProperties.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.SingleVariableFraction Then
				' In single-variable mode the UDF has no value to show; only the carry-through
				' branch stores anything.
				Return "" 'getting around circularity in script
			Else
				' The displayed UDF fraction is one minus UdfCarryThroughFactor, as for the other
				' fluids.
				Return Me.ConvertFromFieldToGuiUnitsString(1 - Me.MyNodeProperties.TopChoke.UdfCarryThroughFactor, PhysicalQuantityList.ftOther, , , "G12")
			End If
		End Get
		Set(ByVal Value As String)
			If Me.MyNodeProperties.TopChoke.FractionToStepParent <> Choke.FractionToStepParentOptions.SingleVariableFraction Then 'getting around circularity in script
				' Writes are skipped in single-variable mode, so a value entered in that mode is
				' lost rather than stored.
				Me.MyNodeProperties.TopChoke.UdfCarryThroughFactor = 1 - Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
			End If
		End Set
	End Property
#End Region
	Public Property AbandonmentOilRate() As String
		Get
			' Abandonment thresholds live on TopChoke and are not gated by any flag.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.TopChoke.AbandonmentOilRate, PhysicalQuantityList.ftLiquidRate, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.TopChoke.AbandonmentOilRate = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftLiquidRate)
		End Set
	End Property
	Public Property AbandonmentGasRate() As String
		Get
			' The same reciprocal 0.001 and 1000 multiplier pair as the other gas rates; both
			' sides must change together.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.TopChoke.AbandonmentGasRate, PhysicalQuantityList.ftGasRate, MetricMultiplier:=0.001, , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.TopChoke.AbandonmentGasRate = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGasRate, MetricMultiplier:=1000)
		End Set
	End Property
	Public Property AbandonmentWaterCut() As String
		Get
			' Water cut converted as ftOther.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.TopChoke.AbandonmentWaterCut, PhysicalQuantityList.ftOther, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.TopChoke.AbandonmentWaterCut = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
		End Set
	End Property
	Public Property AbandonmentPGOR() As String
		Get
			' Converted with the GOR quantity.
			Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.TopChoke.AbandonmentPGOR, PhysicalQuantityList.ftGOR, , , "G12")
		End Get
		Set(ByVal Value As String)
			Me.MyNodeProperties.TopChoke.AbandonmentPGOR = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGOR)
		End Set
	End Property
#End Region

#Region "Transformation"
	Public Property UseTransformationFactor() As Boolean
		Get
			' Gates every conversion factor below. While it is off, they read as empty strings and
			' ignore writes, so a script must set this flag before entering factors.
			Return Me.MyNodeProperties.UseTransformationFactors
		End Get
		Set(ByVal Value As Boolean)
			Me.MyNodeProperties.UseTransformationFactors = Value
		End Set
	End Property
	Public ReadOnly Property TansformedMassRatio() As String
		Get
			' Not gated and not unit-converted. The fixed format gives five decimals and at least
			' one integer digit in the current culture, e.g. 1.2 gives "1.20000" and 0.5 gives
			' "0.50000".
			Return Me.MyNodeProperties.GasTransformation_MassOutDividedByMassIn.ToString("###0.00000")
		End Get
	End Property
	Public Property GasToGasTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Gas-to-gas factor converted as ftOther.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.GasToGasTransFactor, PhysicalQuantityList.ftOther, , , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.GasToGasTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
			End If
		End Set
	End Property
	Public Property GasToOilTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Reads with a multiplier of 1000, the reciprocal of the setter's 0.001, so values
				' round-trip unchanged.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.GasToOilTransFactor, PhysicalQuantityList.ftCGR, MetricMultiplier:=1000, , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.GasToOilTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftCGR, MetricMultiplier:=0.001)  'divide by 1000 to allow use of liters.
			End If
		End Set
	End Property
	Public Property GasToWaterTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Uses the same 1000 and 0.001 pair as the gas-to-oil factor.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.GasToWaterTransFactor, PhysicalQuantityList.ftCGR, MetricMultiplier:=1000, , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.GasToWaterTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftCGR, MetricMultiplier:=0.001)  'divide by 1000 to allow use of liters.
			End If
		End Set
	End Property
	Public Property GasToUDFTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' The quantity and multiplier come from ParentModel rather than a fixed value. The
				' setter uses the reciprocal of the same model multiplier, so it must be nonzero.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.GasToUdfTransFactor, Me.ParentModel.UdfGasWeightPhysicalQuantity, Me.ParentModel.UdfGasWeightFieldToMetricConversionMultiplier, , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.GasToUdfTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, Me.ParentModel.UdfGasWeightPhysicalQuantity, MetricMultiplier:=1 / Me.ParentModel.UdfGasWeightFieldToMetricConversionMultiplier)
			End If
		End Set
	End Property
	Public Property OilToGasTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Oil-to-gas factor converted with the GOR quantity.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.OilToGasTransFactor, PhysicalQuantityList.ftGOR, , , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.OilToGasTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGOR)
			End If
		End Set
	End Property
	Public Property OilToOilTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Oil-to-oil factor converted as ftOther.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.OilToOilTransFactor, PhysicalQuantityList.ftOther, , , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.OilToOilTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
			End If
		End Set
	End Property
	Public Property OilToWaterTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Oil-to-water factor converted as ftOther.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.OilToWaterTransFactor, PhysicalQuantityList.ftOther, , , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.OilToWaterTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
			End If
		End Set
	End Property
	Public Property OilToUDFTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Uses the model's UDF liquid-weight quantity with no multiplier, unlike the
				' gas-to-UDF factor.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.OilToUdfTransFactor, Me.ParentModel.UdfLiquidWeightPhysicalQuantity, , , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.OilToUdfTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, Me.ParentModel.UdfLiquidWeightPhysicalQuantity)
			End If
		End Set
	End Property
	Public Property WaterToGasTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Water-to-gas factor converted with the GOR quantity, as for oil to gas.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.WaterToGasTransFactor, PhysicalQuantityList.ftGOR, , , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.WaterToGasTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftGOR)
			End If
		End Set
	End Property
	Public Property WaterToOilTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Water-to-oil factor converted as ftOther.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.WaterToOilTransFactor, PhysicalQuantityList.ftOther, , , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.WaterToOilTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
			End If
		End Set
	End Property
	Public Property WaterToWaterTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Water-to-water factor converted as ftOther.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.WaterToWaterTransFactor, PhysicalQuantityList.ftOther, , , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.WaterToWaterTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
			End If
		End Set
	End Property
	Public Property WaterToUDFTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Same model quantity, with no multiplier, as the oil-to-UDF factor.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.WaterToUdfTransFactor, Me.ParentModel.UdfLiquidWeightPhysicalQuantity, , , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.WaterToUdfTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, Me.ParentModel.UdfLiquidWeightPhysicalQuantity)
			End If
		End Set
	End Property
	Public Property UDFToGasTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Uses the model's UDF-to-gas quantity with no multiplier.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.UdfToGasTransFactor, Me.ParentModel.UdfTransformationToGasPhysicalQuantity, , , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.UdfToGasTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, Me.ParentModel.UdfTransformationToGasPhysicalQuantity)
			End If
		End Set
	End Property
	Public Property UDFToOilTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' UDF-to-oil and UDF-to-water share the model's liquid quantity and multiplier.
				' Their setters divide by that multiplier, so both pairs stay consistent.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.UdfToOilTransFactor, Me.ParentModel.UdfTransformationToLiquidPhysicalQuantity, Me.ParentModel.UdfTransformationToLiquidFieldToMetricConversionMultiplier, , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				' The reciprocal of the model multiplier undoes the getter's scaling on entry.
				Me.MyNodeProperties.UdfToOilTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, Me.ParentModel.UdfTransformationToLiquidPhysicalQuantity, MetricMultiplier:=1 / Me.ParentModel.UdfTransformationToLiquidFieldToMetricConversionMultiplier)
			End If
		End Set
	End Property
	Public Property UDFToWaterTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' Mirrors the UDF-to-oil factor, scaling on read by the model multiplier.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.UdfToWaterTransFactor, Me.ParentModel.UdfTransformationToLiquidPhysicalQuantity, Me.ParentModel.UdfTransformationToLiquidFieldToMetricConversionMultiplier, , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.UdfToWaterTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, Me.ParentModel.UdfTransformationToLiquidPhysicalQuantity, MetricMultiplier:=1 / Me.ParentModel.UdfTransformationToLiquidFieldToMetricConversionMultiplier)
			End If
		End Set
	End Property
	Public Property UDFToUDFTransformationFactor() As String
		Get
			If Me.UseTransformationFactor Then
				' UDF-to-UDF factor converted as ftOther, the same as the other same-fluid
				' factors.
				Return Me.ConvertFromFieldToGuiUnitsString(Me.MyNodeProperties.UdfToUdfTransFactor, PhysicalQuantityList.ftOther, , , "G12")
			Else
				Return ""
			End If
		End Get
		Set(ByVal Value As String)
			If Me.UseTransformationFactor Then
				Me.MyNodeProperties.UdfToUdfTransFactor = Me.ConvertFromGuiStringToFieldUnits(Value, PhysicalQuantityList.ftOther)
			End If
		End Set
	End Property
#End Region

#End Region

#End Region

End Class
