Imports FutureUtilities
Imports System.ComponentModel

Public Class NodeProperties : Inherits ActivityProperties

#Region "Fields"
    Private m_MaxPressure As Double
    Private m_MinPressure As Double
    Private m_Choke As Choke
    Private m_PipeLine As PipelineTable
    Private m_NodeToPipelineDatumShift As Double = 0
    Private m_PressureDatumShiftOption As ParameterSpecification
    ''' <summary>
    ''' Starts at UserSpecified, and the option setter returns early when the value is unchanged, so
    ''' a read that finds UserSpecified never triggers a history lookup.
    ''' </summary>
    Private m_TGLRConstraintOption As ParameterSpecification = ParameterSpecification.UserSpecified
    ''' <summary>
    ''' Lock object for TopPipeline, so that concurrent reads build the lazily created pipeline
    ''' table at most once.
    ''' </summary>
    Dim m_LockOnPipeLine As New Object
    ''' <summary>
    ''' An empty or blank id means no pipeline: CreatePipelineFromId then returns without building
    ''' one, so TopPipeline returns Nothing.
    ''' </summary>
    Private m_TopPipelineId As String = ""
    Private m_ReversibleParentFlow As Boolean = False 'Applies to pressure calculations only.  Stops the pressure cal - e.g. manifold pressures, which are not constraining oil rate, overriding/imposing on the parent.  Basically the pressure calc has ignored the hierachy of flow directions. Applied for one time-step - so might give a factor that erroneously improves production prediction in a specific time-step, even if it decays production in other time-steps.
    ''' <summary>
    ''' Raw stored flag; the ReversibleStepParentFlow getter reports it only when pressures are not
    ''' calculated, a step parent exists and the top choke uses variable fractions.
    ''' </summary>
    Private m_ReversibleStepParentFlow As Boolean = False

    ''' <summary>
    ''' Default applied when the MaxPressureResidual database field is null.
    ''' </summary>
    Public Const DefaultMaxPressureResidual As Double = 50
    Private m_MaxPressureResidual As Double = DefaultMaxPressureResidual
    ''' <summary>
    ''' NaN means no manifold limit. The setter raises only values below atmospheric pressure, and a
    ''' NaN fails that comparison, so NaN stays stored and is written back as NaN.
    ''' </summary>
    Private m_ManifoldPressureLimit As Double = Double.NaN
    Private m_ThpLimit As Double = Double.NaN
    ''' <summary>
    ''' Starts at UserSpecified for the same reason as the TGLR option: an unchanged value returns
    ''' early and skips the history lookup.
    ''' </summary>
    Private m_ThpLimitOption As ParameterSpecification = ParameterSpecification.UserSpecified
    ''' <summary>
    ''' Indicates whether the manifold pressure is an inlet, outlet, or equality constraint. 
    ''' Assumed to be inlet for rate calculations, and outlet for unconstrained flow (in both cases when it is more restrictive than the well constraints). 
    ''' Must be equality for revealing if manifold operates unconstrained.
    ''' </summary>
    ''' <remarks>FUTURE code historically assumed that manifold pressure constraints were inlet for rate calcs, equality for revealing unconstrained pressures, and always positive.
    ''' FUTURE 4.2 (released Dec 2013) handles both inequality and non-positive manifold pressure constraints, both for rate calcs and determining if the manifold is unconstrained.
    ''' The DefaultRateLimitingTypeOfPressureConstraint needs to be implemented to honor the historical behaviour for rate-calcs, if the user has not specifically chosen the constraint type</remarks>
    Public ManifoldPressureConstraintType As Constraint.ConstraintTypes = Constraint.ConstraintTypes.MoreThanOrEquals
    ''' <summary>
    ''' Returned through the overridable ThpLimitType property; on read, an unknown or empty stored
    ''' type is replaced by the network's default rate-limiting type.
    ''' </summary>
    Private m_ThpLimitType As Constraint.ConstraintTypes = Constraint.ConstraintTypes.MoreThanOrEquals

    ''' <summary>
    ''' Always kept in the range 0 to 1 by the UptimeFactor setter.
    ''' </summary>
    Private m_UptimeFactor As Double = 1
    ''' <summary>
    ''' For a head node the UptimeOption getter rewrites this default to UptimeFactorOnly, because a
    ''' head node has no parent uptime to multiply.
    ''' </summary>
    Private m_UptimeOption As UptimeOptions = UptimeOptions.ProductOfUptimeFactorAndParentalUptime
    ''' <summary>
    ''' FromSplit chooses between the minimum and the maximum of parent and step-parent uptime from
    ''' how the top choke splits flow to the step parent.
    ''' </summary>
    Private m_TwoParentUptimeOption As TwoParentUptimeOptions = TwoParentUptimeOptions.FromSplit
#End Region 'Fields

#Region "Properties"
    ''' <summary>
    ''' Each factor maps one input fluid to one output fluid. The same-fluid factors default to 1
    ''' and the cross factors to 0, which is the identity mapping; reading from the database applies
    ''' the same defaults.
    ''' </summary>
    Public OilToOilTransFactor As Double = 1
    Public OilToWaterTransFactor As Double
    Public OilToGasTransFactor As Double
    Public OilToUdfTransFactor As Double

    Public GasToGasTransFactor As Double = 1
    Public GasToOilTransFactor As Double
    Public GasToWaterTransFactor As Double
    Public GasToUdfTransFactor As Double

    Public WaterToWaterTransFactor As Double = 1
    Public WaterToOilTransFactor As Double
    Public WaterToGasTransFactor As Double
    Public WaterToUdfTransFactor As Double

    Public UdfToUdfTransFactor As Double = 1
    Public UdfToOilTransFactor As Double
    Public UdfToGasTransFactor As Double
    Public UdfToWaterTransFactor As Double

    ''' <summary>
    ''' Master switch for the sixteen factors above; it is stored, copied and written with them.
    ''' </summary>
    Public UseTransformationFactors As Boolean = False

    Private m_IsLiftGasSupply As Boolean = False
    ''' <summary>
    ''' Defaults to True, which with IsLiftGasSupply makes a node its own lift-gas provider rather
    ''' than a supplier to its parent.
    ''' </summary>
    Private m_IsLiftGasCompressor As Boolean = True
    ''' <summary>
    ''' Three-state cache for IsLiftGasProvider: UseDefault means work the answer out, and during a
    ''' forecast run the worked-out answer is stored here as True or False.
    ''' </summary>
    Private m_IsLiftGasProvider As TriState = TriState.UseDefault
    Private m_IsPowerGenerator As Boolean = False

    Public Const DEFAULT_FUELGAS_PER_KW As Double = 0.3 'Lower than the nominal calculated rate, which allows something for ambient conditions.
    Private m_FuelGas_Per_kW As Double = DEFAULT_FUELGAS_PER_KW 'units: Mscf/day/kW
    Private m_FuelOil_Per_kW As Double 'units: STB/day/kW

    Private m_FuelGasRateConstant As Double 'units: MMscf/day
    Private m_FuelOilRateConstant As Double 'units: STB/day
    Private m_FlareRateConstant As Double 'units: MMscf/day
    Private m_FlareFraction As Double 'fraction (no units)

    Private m_IsGhgSource As Boolean = False
    Public CalculateGhgFromCompositionFlag As Boolean = True
    ''' <summary>
    ''' NaN or any non-positive value makes the CO2_Per_Kscf getter fall back to the node's default
    ''' figure; the same holds for the per-barrel field below.
    ''' </summary>
    Private m_CO2_Per_Kscf As Double = Double.NaN 'Units: Te/MMscf
    Private m_CO2_Per_Stb As Double = Double.NaN 'Units: Te/MSTB


    ''' <summary>
    ''' Per-fluid power use. CopySettingsTo copies only the indices the application lists for power
    ''' consumption, while reading and writing handle six named fluids.
    ''' </summary>
    Public PowerUsedPerFluid As New DoubleFluidSet(True)
    Private m_PowerUsedConstant As Double

    ''' <summary>
    ''' Presents IsCalendarDayConstraint as a FlowRateType; any value other than RatePerCalendarDay
    ''' sets operating-day constraints.
    ''' </summary>
    Property ApplyConstraintToOperatingOrCalendarDay As FlowRateType
        Get
            If IsCalendarDayConstraint Then
                Return FlowRateType.RatePerCalendarDay
            Else
                Return FlowRateType.RatePerOperatingDay
            End If
        End Get
        Set(value As FlowRateType)
            If value = FlowRateType.RatePerCalendarDay Then
                IsCalendarDayConstraint = True
            Else
                IsCalendarDayConstraint = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' When False, constraints are per operating day and FactorToExpressConstraintsInCalendarDays
    ''' returns Uptime rather than 1.
    ''' </summary>
    Public IsCalendarDayConstraint As Boolean = False

    Public Property PowerUsedConstant As Double
        Get
            Return m_PowerUsedConstant
        End Get
        Set(value As Double)
            ' A NaN constant is stored as 0, so a missing value adds no power use.
            If Double.IsNaN(value) Then value = 0
            m_PowerUsedConstant = value
        End Set
    End Property

    Public ValueOfOilToStepParent As Double
    Public ValueOfWaterToStepParent As Double
    Private m_ValueOfGasToStepParent As Double

    ''' <summary>
    ''' Value credited for gas sent to the step parent; setting it can log a one-off warning during
    ''' a forecast run.
    ''' </summary>
    Public Property ValueOfGasToStepParent As Double
        Get
            Return m_ValueOfGasToStepParent
        End Get
        Set(value As Double)
            ' Both sides of this And are always evaluated. The check runs only during a forecast
            ' run and at most once per instance; the value is stored whether or not the warning is
            ' logged.
            If Not ParentModel.MeAsForecastRun Is Nothing And Not LiftGasWarningGiven Then
                Dim LiftGasCostMinimum As Double = ParentScenario.LiftGasCostMinimum
                If value > LiftGasCostMinimum Then
                    Dim TextOfEntry As String = "The value of sending gas to the step-parent node should not normally exceed the cheapest lift-gas objective function cost (= " & LiftGasCostMinimum & ")."
                    Dim NewLogEntry = New LogEntry With {.AboutEntity = Node, .EntryType = LogEntryTypes.Calculation_Warning, .TextOfEntry = TextOfEntry}
                    NewLogEntry.WriteAndClear()
                    LiftGasWarningGiven = True
                End If
            End If
            m_ValueOfGasToStepParent = value
        End Set
    End Property
    ''' <summary>
    ''' Per-instance flag that stops the step-parent gas value warning from repeating.
    ''' </summary>
    Dim LiftGasWarningGiven As Boolean = False

    ''' <summary>
    ''' Result of the uptime calculations. It starts at 1 and is written only by
    ''' CalculateUptimeFromFactorAndParents and CalculateUptimeFromMaximumChildUptime.
    ''' </summary>
    Private m_Uptime As Double = 1

    Public ReadOnly Property Uptime As Double
        Get
            Return m_Uptime
        End Get
    End Property

    ''' <summary>
    ''' Sums the well-count contribution of every base-type child node in this scenario, whatever
    ''' its status; non-base children add nothing.
    ''' </summary>
    ReadOnly Property TotalWellCount As Double
        Get
            Dim Sum As Double
            For Each ChildNode In Node.ChildNodes
                If ChildNode.NodeTypeIsBase Then
                    ' The child is cast to Well and indexed by the scenario to reach its
                    ' WellProperties.
                    Sum += DirectCast(DirectCast(ChildNode, Well)(Me.ParentScenario), WellProperties).WellCountContribution
                End If
            Next
            Return Sum
        End Get
    End Property

    ''' <summary>
    ''' Like TotalWellCount but skips children whose status is exactly Disabled; children in other
    ''' states, including AncestorDisabled, still count.
    ''' </summary>
    ReadOnly Property EnabledWellCount As Double
        Get
            Dim Sum As Double
            For Each ChildNode In Node.ChildNodes
                If ChildNode.NodeTypeIsBase Then
                    Dim ChildWellProperties As WellProperties = ChildNode(Me.ParentScenario)
                    If ChildWellProperties.Status <> NodeStates.Disabled Then
                        Sum += ChildWellProperties.WellCountContribution
                    End If
                End If
            Next
            Return Sum
        End Get
    End Property


    ''' <summary>
    ''' Ratio of mass leaving to mass entering when one field unit of gas is transformed by the
    ''' gas-to-gas, gas-to-oil and gas-to-water factors.
    ''' </summary>
    ReadOnly Property GasTransformation_MassOutDividedByMassIn As Double
        Get
            ' The identity mapping returns exactly 1 without unit conversion; the gas-to-udf
            ' factor plays no part in this test or in the ratio below.
            If GasToGasTransFactor = 1 And GasToOilTransFactor = 0 And GasToWaterTransFactor = 0 Then
                Return 1
            Else
                Const gas_per_cuft_sc As Double = 0.78709 'kg per ft3
                ' Mass of one field unit of gas, converted to metric volume and multiplied by the
                ' stated gas density.
                Dim MassOfFieldGasType1 As Double = ConvertUnit(1, PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric) * gas_per_cuft_sc

                Dim MassOfFieldGasResultType1 As Double = ConvertUnit(GasToGasTransFactor, PhysicalQuantityList.ftGasCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric) * gas_per_cuft_sc
                ' Oil and water results are converted to metric liquid volume and scaled by fixed
                ' factors of 753 and 1000 respectively.
                Dim MassOfFieldOilResult As Double = ConvertUnit(GasToOilTransFactor, PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric) * 753
                Dim MassOfFieldWaterResult As Double = ConvertUnit(GasToWaterTransFactor, PhysicalQuantityList.ftLiquidCumulative, UnitsSystem.ftField, UnitsSystem.ftMetric) * 1000
                ' For example, with a gas-to-gas factor of 0.5 and no cross factors, the gas mass
                ' out is half the mass in and the ratio is 0.5.
                Return (MassOfFieldGasResultType1 + MassOfFieldOilResult + MassOfFieldWaterResult) / MassOfFieldGasType1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Number of gas-lift allocation variables this node contributes: 0 without lift gas, 5 for a
    ''' pressure-calculating node whose pipeline table has NALQ above 1, or 1 when a TGLR-based
    ''' limit applies.
    ''' </summary>
    Public ReadOnly Property NumberOfGasLiftAllocationVariables() As Integer
        Get
            'Gas lift
            If Node.MaxLiftGasRateInCalculations(False) = 0 Or Node.MaxLiftGasUsedRateInCalculations(False) = 0 Then
                ' Either maximum lift-gas rate being zero means there is nothing to allocate,
                ' whatever the other settings are.
                Return 0
            ElseIf IsCalculatingPressures Then
                'This is probably too rigorous.  It is implementing the idea of assuming that the gas-lift allocation optimisation stabilises the gas lift well.  We should differentiate between when this option is used and not.
                If Not Node.PipelineTableCalculation Is Nothing Then
                    ' When pressures are calculated but there is no pipeline table calculation or
                    ' NALQ is 1 or less, the ElseIf chain ends here and the count falls through to
                    ' 0.
                    If Node.PipelineTableCalculation.Pipeline_Table.NALQ > 1 Then
                        Return 5
                    End If
                End If
            ElseIf Node.NodeTypeIsBase Then
                ' For a well, a positive minimum gas-lift TGLR gives one allocation variable.
                If DirectCast(Node, Well).GasLiftMinimumTGLR(False) > 0 Then Return 1
            ElseIf TGLRConstraint > 0 Then
                Return 1
            End If
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property ConstraintsCanBeUnchanged As Boolean
        Get
            Return False
        End Get
    End Property

    Friend Overrides ReadOnly Property ConstraintDefaultValue As Double
        Get
            ' NaN is the value reading from the database uses for constraints that are not set.
            Return Double.NaN
        End Get
    End Property

#End Region 'Properties

#Region "---------   Other Methods ------------- "

    ''' <summary>
    ''' Copies every setting to another NodeProperties. Status is re-derived for the target rather
    ''' than copied, and several target setters run their own side effects: uptime recomputation,
    ''' status cascade, pipeline cache reset and history lookups.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)
        With DirectCast(AnotherEntity, NodeProperties)
            ' A disabled source stays disabled; otherwise the target's status follows its own
            ' parent in the target scenario, so that parent must already hold its status.
            If Status = NodeStates.Disabled Then
                .Status = NodeStates.Disabled
            Else
                If Not .Node.IsHeadNode Then
                    ' Any parent status ranked above AncestorDisabled counts as live and enables
                    ' the target.
                    If DirectCast(.Node.ParentNode(.ParentScenario), NodeProperties).Status > NodeStates.AncestorDisabled Then
                        .Status = NodeStates.Enabled
                    Else
                        .Status = NodeStates.AncestorDisabled
                    End If
                Else
                    .Status = NodeStates.Enabled
                End If
            End If
            .MaxWellCount = MaxWellCount
            ' The TGLR option setter may load a TGLR constraint from history on the target; if
            ' that fails the target keeps its previous option.
            .TGLRConstraintOption = TGLRConstraintOption
            .ReversibleParentFlow = ReversibleParentFlow
            .ReversibleStepParentFlow = ReversibleStepParentFlow
            ' Setting UptimeFactor on the target recomputes uptime for the target and all nodes
            ' below it, unless the value is unchanged.
            .UptimeFactor = UptimeFactor
            .UptimeOption = UptimeOption
            .TwoParentUptimeOption = TwoParentUptimeOption

            ' Choke settings are copied by the choke itself rather than field by field here.
            TopChoke.CopySettingsToAnotherChoke(.TopChoke)

            .OilValue = OilValue
            .WaterValue = WaterValue
            .GasValue = GasValue
            .UdfValue = UdfValue

            .GhgCost = GhgCost

            .PowerCost = PowerCost
            .PowerUsedConstant = PowerUsedConstant
            ' Only the fluid indices the application uses for power consumption are copied; other
            ' entries of the target's set keep their values.
            For Each Index In FUTUREApplication.Instance.FluidSetIndicesUsedForPowerConsumption
                .PowerUsedPerFluid.Item(Index) = PowerUsedPerFluid.Item(Index)
            Next

            .ValueOfOilToStepParent = ValueOfOilToStepParent
            ' Goes through the property setter, so the target can log the step-parent gas value
            ' warning during a forecast run.
            .ValueOfGasToStepParent = ValueOfGasToStepParent
            .ValueOfWaterToStepParent = ValueOfWaterToStepParent

            .IsLiftGasSupply = IsLiftGasSupply
            .IsLiftGasCompressor = IsLiftGasCompressor
            .IsCalendarDayConstraint = IsCalendarDayConstraint
            .IsPowerGenerator = IsPowerGenerator

            .FuelGas_Per_kW = FuelGas_Per_kW
            .FuelOil_Per_kW = FuelOil_Per_kW
            .FuelGasRateConstant = FuelGasRateConstant
            .FuelOilRateConstant = FuelOilRateConstant
            .FlareRateConstant = FlareRateConstant
            .FlareFraction = FlareFraction

            .IsGhgSource = IsGhgSource
            .CalculateGhgFromCompositionFlag = CalculateGhgFromCompositionFlag
            .CO2_Per_Kscf = CO2_Per_Kscf
            .CO2_Per_Stb = CO2_Per_Stb

            .UseTransformationFactors = UseTransformationFactors
            .OilToOilTransFactor = OilToOilTransFactor
            .OilToGasTransFactor = OilToGasTransFactor
            .OilToWaterTransFactor = OilToWaterTransFactor
            .OilToUdfTransFactor = OilToUdfTransFactor

            .GasToOilTransFactor = GasToOilTransFactor
            .GasToGasTransFactor = GasToGasTransFactor
            .GasToWaterTransFactor = GasToWaterTransFactor
            .GasToUdfTransFactor = GasToUdfTransFactor

            .WaterToOilTransFactor = WaterToOilTransFactor
            .WaterToGasTransFactor = WaterToGasTransFactor
            .WaterToWaterTransFactor = WaterToWaterTransFactor
            .WaterToUdfTransFactor = WaterToUdfTransFactor

            .UdfToOilTransFactor = UdfToOilTransFactor
            .UdfToGasTransFactor = UdfToGasTransFactor
            .UdfToWaterTransFactor = UdfToWaterTransFactor
            .UdfToUdfTransFactor = UdfToUdfTransFactor

            .PressureCalcType = PressureCalcType
            ' When the two nodes belong to models with different database addresses, the pipeline
            ' record is pasted into the target database's head folder first, so the copied id
            ' refers to a record there.
            If TopPipelineId <> "" Then
                If Node.ParentModel.Database.Address <> .Node.ParentModel.Database.Address Then
                    Node.ParentModel.Database.DatabasePipelineFromId(TopPipelineId).Paste(.Node.ParentModel.Database.HeadFolder)
                End If
            End If
            ' If the id differs, the TopPipelineId setter deletes the target's cached pipeline
            ' table so it is rebuilt on the next TopPipeline read.
            .TopPipelineId = TopPipelineId
            .IsAllowedToExtrapolatePipelineTable = IsAllowedToExtrapolatePipelineTable
            ' ToList gives the target its own lists, so later edits or regularisation on one side
            ' do not affect the other.
            .PressureCalcGasRates = PressureCalcGasRates.ToList
            .PressureCalcCompressionRatios = PressureCalcCompressionRatios.ToList
            .PressureCalcLiquidRates = PressureCalcLiquidRates.ToList
            .PressureCalcHeads = PressureCalcHeads.ToList
            .MaxPressureResidual = MaxPressureResidual
            .ManifoldPressureLimit = ManifoldPressureLimit
            .ManifoldPressureConstraintType = ManifoldPressureConstraintType
            ' ThpLimit is copied before ThpLimitOption so that an option honouring history can
            ' overwrite the copied limit with the historical outlet pressure.
            .ThpLimit = ThpLimit
            .ThpLimitType = ThpLimitType
            .ThpLimitOption = ThpLimitOption
            ' The rate derivatives are read through their getters; the target setters clamp or
            ' zero invalid values again.
            .BhpConstant_Fixed = BhpConstant_Fixed()
            .dBhp_dOil_Fixed = dBhp_dOil_Fixed()
            .dBhp_dGas_Fixed = dBhp_dGas_Fixed()
            .dBhp_dWater_Fixed = dBhp_dWater_Fixed()
            .dBhp_dThp_Fixed = dBhp_dThp_Fixed()
            ' The datum shift is copied as a plain value; the PressureDatumShiftOption itself is
            ' not copied.
            .NodeToPipelineDatumShift = NodeToPipelineDatumShift
        End With
    End Sub

    ''' <summary>
    ''' Fraction of this node's oil that reaches UpperNode, found by recursing up both the parent
    ''' and the step-parent paths and weighting them by the top choke's oil carry-through factor.
    ''' </summary>
    Friend Function OilFractionCarriedThroughTo(ByVal UpperNode As Node) As Double
        'This method calculates, for the well/node, the constant (user specified) fraction of (physical) oil/liquid flow carried through and delivered to a upper node, and also flowing to isolated datums, isolated directly from those carried to other upper nodes.

        If Node.IsHeadNode And Not UpperNode Is Node Then
            Return 0
        ElseIf ParentNetworkProperties.Network.NetworkType = NetworkTypeList.ftProduction Then
            'First the processes of carry through and solubiolisation are included for physical flows dependent on the fraction carried through specified by the user.  Then distributed flows to a node (typically from child nodes) are accounted for.  Finally the fraction to the step parent introducing a third way for the flow to progress to the upper node is included
            If UpperNode Is Node Then
                Return 1
            Else
                Dim FlowFromStepParent As Double
                If Node.StepParentNode Is Nothing Then
                    FlowFromStepParent = 0
                Else
                    ' The share not carried to the parent, 1 minus the carry-through factor, goes
                    ' to the step parent and carries on from there.
                    FlowFromStepParent = (1 - TopChoke.OilCarryThroughFactor) * StepParentNodeProperties.OilFractionCarriedThroughTo(UpperNode)
                End If
                ' Example: carry-through 0.8, parent path delivering 1 and step-parent path 0.5
                ' gives 0.8 × 1 + 0.2 × 0.5 = 0.9.
                Return TopChoke.OilCarryThroughFactor * ParentNodeProperties.OilFractionCarriedThroughTo(UpperNode) + FlowFromStepParent
            End If
        Else
            ' Outside production networks no carry-through splitting is applied, so the whole flow
            ' counts as delivered.
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Same recursion as the oil version, weighted by the top choke's water carry-through factor.
    ''' </summary>
    Friend Function WaterFractionCarriedThroughTo(ByVal UpperNode As Node) As Double
        If Node.IsHeadNode And Not UpperNode Is Node Then
            Return 0
        ElseIf ParentNetworkProperties.Network.NetworkType = NetworkTypeList.ftProduction Then
            If UpperNode Is Node Then
                Return 1
            Else
                Dim FlowFromStepParent As Double
                If Node.StepParentNode Is Nothing Then
                    FlowFromStepParent = 0
                Else
                    FlowFromStepParent = (1 - TopChoke.WaterCarryThroughFactor) * StepParentNodeProperties.WaterFractionCarriedThroughTo(UpperNode)
                End If
                Return TopChoke.WaterCarryThroughFactor * ParentNodeProperties.WaterFractionCarriedThroughTo(UpperNode) + FlowFromStepParent
            End If

        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Same recursion as the oil version, weighted by the gas carry-through factor; the network
    ''' type here is read from Node.ParentNetwork directly.
    ''' </summary>
    Friend Function GasFractionCarriedThroughTo(ByVal UpperNode As Node) As Double
        If Node.IsHeadNode And Not UpperNode Is Node Then
            Return 0
        ElseIf Node.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            If UpperNode Is Node Then
                Return 1
            Else
                Dim FlowFromStepParent As Double
                If Node.StepParentNode Is Nothing Then
                    FlowFromStepParent = 0
                Else
                    FlowFromStepParent = (1 - TopChoke.GasCarryThroughFactor) * StepParentNodeProperties.GasFractionCarriedThroughTo(UpperNode)
                End If
                Return TopChoke.GasCarryThroughFactor * ParentNodeProperties.GasFractionCarriedThroughTo(UpperNode) + FlowFromStepParent
            End If
        Else
            Return 1
        End If
    End Function

    Public Property ManifoldPressureLimit As Double
        Get
            Return m_ManifoldPressureLimit
        End Get
        Set(value As Double)
            ' Finite values below atmospheric pressure are raised to atmospheric; NaN passes
            ' through and means no limit.
            If value < ATMOSPHERIC_PRESSURE Then value = ATMOSPHERIC_PRESSURE 'MinimumPosAbsPressure
            m_ManifoldPressureLimit = value
        End Set
    End Property

    Property MaxPressureResidual As Double
        Get
            Return m_MaxPressureResidual
        End Get
        Set(value As Double)
            ' Zero or negative residuals become 1; NaN fails the comparison and is stored
            ' unchanged.
            If value <= 0 Then value = 1
            m_MaxPressureResidual = value
        End Set
    End Property


    ''' <summary>
    ''' True when the manifold constraint type matches the network's default rate-limiting type, or
    ''' is an equality, which limits in both directions.
    ''' </summary>
    Friend ReadOnly Property ManifoldPressureConstraintIsRateLimiting As Boolean
        Get
            If ManifoldPressureConstraintType = Node.ParentNetwork.DefaultRateLimitingTypeOfPressureConstraint Or ManifoldPressureConstraintType = Constraint.ConstraintTypes.Equality Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Property ThpLimit As Double
        Get
            Return m_ThpLimit
        End Get
        Set(value As Double)
            ' Same clamping as ManifoldPressureLimit: values below atmospheric are raised, NaN is
            ' kept.
            If value < ATMOSPHERIC_PRESSURE Then value = ATMOSPHERIC_PRESSURE 'MinimumPosAbsPressure
            m_ThpLimit = value
        End Set
    End Property

    ''' <summary>
    ''' Setting a new option immediately tries to honour it; if
    ''' SetThpLimitToHonorPredictionStartOption fails, the previous option is restored and ThpLimit
    ''' is left as it was.
    ''' </summary>
    Public Property ThpLimitOption As ParameterSpecification
        Get
            Return m_ThpLimitOption
        End Get
        Set(value As ParameterSpecification)
            If value = m_ThpLimitOption Then Return
            Dim PreviousValue As ParameterSpecification = m_ThpLimitOption
            m_ThpLimitOption = value
            If Not SetThpLimitToHonorPredictionStartOption() Then m_ThpLimitOption = PreviousValue
        End Set
    End Property

    ''' <summary>
    ''' Sets ThpLimit from the last well test or last historical record before the prediction start,
    ''' depending on the option. Returns False when no usable record exists, so the caller can undo
    ''' the option change.
    ''' </summary>
    Friend Function SetThpLimitToHonorPredictionStartOption() As Boolean
        ' With checks omitted, the option is accepted without looking at history.
        If ParentModel.OmitChecks Then Return True
        If m_ThpLimitOption = ParameterSpecification.UserSpecified Then Return True
        Dim ProductionProfile As DatabaseProductionProfile
        If m_ThpLimitOption = ParameterSpecification.HonorLastPriorWellTest Then
            ' Only base-type nodes (wells) have well tests, so this option fails on any other
            ' node.
            If Not Node.NodeTypeIsBase Then Return False
            ProductionProfile = DirectCast(Me, WellProperties).Well.LastWellTestPriorToStart
        Else
            ProductionProfile = Node.LastHistoricalPriorToStart
        End If
        ' Index 0 of each profile series holds the single record before the prediction start.
        Dim ProfileOil As Double = ProductionProfile.Oil.RatePerProductionDay(0)
        Dim ProfileGas As Double = ProductionProfile.ProdGas.RatePerProductionDay(0)
        Dim ProfileWater As Double = ProductionProfile.Water.RatePerProductionDay(0)
        Dim ProfileOutP As Double = ProductionProfile.OutPressure(0)
        Dim ProfileRes As Double = ProductionProfile.ReservoirOrInPressure(0)
        ' Requires some positive production and an outlet pressure above 1; NaN rates make the sum
        ' NaN, which fails the test.
        If Not (ProfileOil + ProfileGas + ProfileWater > 0 And ProfileOutP > 1) Then Return False
        ' Goes through the ThpLimit setter, so an outlet pressure below atmospheric is raised to
        ' atmospheric.
        ThpLimit = ProfileOutP
        Return True
    End Function

    Public Overridable Property ThpLimitType As Constraint.ConstraintTypes
        Get
            Return m_ThpLimitType
        End Get
        Set(value As Constraint.ConstraintTypes)
            m_ThpLimitType = value
        End Set
    End Property

    Friend ReadOnly Property ThpLimitIsRateLimiting As Boolean
        Get
            ' Same rule as ManifoldPressureConstraintIsRateLimiting, applied to the THP limit
            ' type.
            If ThpLimitType = Node.ParentNetwork.DefaultRateLimitingTypeOfPressureConstraint Or ThpLimitType = Constraint.ConstraintTypes.Equality Then Return True
            Return False
        End Get
    End Property


    Public ReadOnly Property ParentNodeProperties As NodeProperties
        Get
            ' A head node has no parent, so callers must handle Nothing; uptime code avoids this
            ' because head nodes never use the parental uptime option.
            If Node.IsHeadNode Then Return Nothing
            Return DirectCast(Node.ParentNode(ParentScenario), NodeProperties)
        End Get
    End Property

    Public ReadOnly Property StepParentNodeProperties As NodeProperties
        Get
            ' Nothing when the node has no step parent; otherwise that node's properties in this
            ' same scenario.
            If Node.StepParentNode Is Nothing Then Return Nothing
            Return DirectCast(Node.StepParentNode(ParentScenario), NodeProperties)
        End Get
    End Property

    Public ReadOnly Property ParentNetworkProperties As NetworkProperties
        Get
            Return Node.ParentNetwork(ParentScenario)
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh list on each call, in ChildNodes order, with the child properties for this
    ''' scenario.
    ''' </summary>
    Public Function GetChildNodeProperties() As List(Of NodeProperties)
        Dim ChildNodesProps As New List(Of NodeProperties)
        For Each childnode In Node.ChildNodes
            ChildNodesProps.Add(DirectCast(childnode(ParentScenario), NodeProperties))
        Next
        Return ChildNodesProps
    End Function

    ''' <summary>
    ''' Same as GetChildNodeProperties but over the step children.
    ''' </summary>
    Public Function GetStepChildNodeProperties() As List(Of NodeProperties)
        Dim ChildNodesProps As New List(Of NodeProperties)
        For Each childnode In Node.StepChildNodes
            ChildNodesProps.Add(DirectCast(childnode(ParentScenario), NodeProperties))
        Next
        Return ChildNodesProps
    End Function

#Region "Uptime calculations"

    ''' <summary>
    ''' Returns 1 for calendar-day constraints and the current Uptime for operating-day constraints.
    ''' </summary>
    Friend ReadOnly Property FactorToExpressConstraintsInCalendarDays() As Double
        Get
            If IsCalendarDayConstraint Then
                Return 1
            Else
                Return Uptime
            End If
        End Get
    End Property

    ''' <summary>
    ''' For the MaximumChildUptime option, multiplies the uptime already computed for this node by
    ''' the highest uptime among its enabled children and step children. It must run after those
    ''' children have their final uptimes, and only once per recomputation, since it multiplies
    ''' m_Uptime in place.
    ''' </summary>
    Friend Sub CalculateUptimeFromMaximumChildUptime()
        If UptimeOption <> UptimeOptions.MaximumChildUptime Then Return
        Dim MaximumChildUptime As Double = -1
        For Each ChildNode In Node.ChildNodes
            ' Only exactly Enabled children count; shut-in, abandoned or disabled children are
            ' ignored. The forecast properties are read rather than the scenario properties.
            If ChildNode.ForecastProperties.Status = NodeStates.Enabled Then
                If ChildNode.ForecastProperties.Uptime > MaximumChildUptime Then MaximumChildUptime = ChildNode.ForecastProperties.Uptime
            End If
        Next
        For Each StepChildNode In Node.StepChildNodes
            If StepChildNode.ForecastProperties.Status = NodeStates.Enabled Then
                If StepChildNode.ForecastProperties.Uptime > MaximumChildUptime Then MaximumChildUptime = StepChildNode.ForecastProperties.Uptime
            End If
        Next
        ' With no enabled child or step child, the maximum becomes 0 and so does this node's
        ' uptime.
        If MaximumChildUptime = -1 Then MaximumChildUptime = 0
        ' Example: a reduced uptime of 0.9 from CalculateUptimeFromFactorAndParents and a best
        ' child uptime of 0.8 give 0.72.
        m_Uptime *= MaximumChildUptime
    End Sub

    ''' <summary>
    ''' Wells use the stored termination date; every other node reports the model start date
    ''' instead, and the setter always writes to the base value.
    ''' </summary>
    Public Overrides Property TerminationDate As Date
        Get
            If TypeOf Me Is WellProperties Then
                Return MyBase.TerminationDate
            Else
                ' Without a parent model a fixed fallback date is returned.
                If ParentModel Is Nothing Then Return #1/1/2000#
                Return ParentModel.StartDate
            End If
        End Get
        Set(value As Date)
            MyBase.TerminationDate = value
        End Set
    End Property

    ''' <summary>
    ''' Computes this node's uptime: UptimeFactor reduced by curbs and unstable flow during a
    ''' forecast, clamped to 0 to 1, zeroed unless enabled, then multiplied by parent uptime when
    ''' the option asks for it. Parents must be computed first, which
    ''' UpdateUptimeFactorsForMeAndLowerNodes guarantees by working top-down.
    ''' </summary>
    Friend Sub CalculateUptimeFromFactorAndParents()
        'Calculate uptime as UptimeFactor times the parents from that based on shutins and underperformance
        Dim ReducedCalcUptime As Double = UptimeFactor
        ' Outside a forecast run the factor is used as it stands, with no curb or stability
        ' losses.
        If Not ParentModel.MeAsForecastRun Is Nothing Then
            ' A node whose termination date is after the start of the current time step gets zero
            ' uptime for this step.
            If TerminationDate > ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep Then 'Not using the relevant properties to forecast
                ReducedCalcUptime = 0
            Else
                ' Each curb active in this calculation subtracts its loss of uptime; indirectly
                ' specified curbs subtract theirs only when active in the current forecast
                ' solution.
                For Each curb In Node.CurbsActiveThisCalculation
                    ReducedCalcUptime -= curb.ForecastProperties.LossOfUptime
                Next
                For Each curb In Node.CurbsIndirectlySpecified
                    If curb.IsActiveInCurrentForecastSolution Then
                        ReducedCalcUptime -= curb.ForecastProperties.LossOfUptime
                    End If
                Next
                If Node.IsInUnstableFlow Then
                    ' Nodes flagged as in unstable flow lose a further fixed share of uptime.
                    ReducedCalcUptime -= UnstableFlowUptimeLoss
                End If
            End If
        End If
        ' The losses can drive the value below 0, so it is clamped to the 0 to 1 range before
        ' parents are applied.
        If ReducedCalcUptime < 0 Then ReducedCalcUptime = 0
        If ReducedCalcUptime > 1 Then ReducedCalcUptime = 1
        ' Any status other than Enabled, including shut-in for the current step, gives zero
        ' uptime.
        If Status <> NodeStates.Enabled Then ReducedCalcUptime = 0
        ' The UptimeOption getter turns this option into UptimeFactorOnly for head nodes, so
        ' ParentNodeProperties is never Nothing inside this branch.
        If UptimeOption = UptimeOptions.ProductOfUptimeFactorAndParentalUptime Then
            Dim ParentCalcUptime As Double
            If ParentNodeProperties.UptimeOption = UptimeOptions.MaximumChildUptime Then
                ' A parent using MaximumChildUptime derives its own uptime from its children, this
                ' node included, so its uptime counts as 1 here.
                ParentCalcUptime = 1
            Else
                ParentCalcUptime = ParentNodeProperties.Uptime
            End If
            Dim StepParentProp As NodeProperties = StepParentNodeProperties
            If Not StepParentProp Is Nothing Then
                Dim UseMinimum As Boolean
                ' Decides whether the lower or the higher of parent and step-parent uptime is
                ' used.
                Select Case TwoParentUptimeOption
                    Case NodeProperties.TwoParentUptimeOptions.MinimumOfParentAndStepParent
                        UseMinimum = True
                    Case NodeProperties.TwoParentUptimeOptions.MaximumOfParentAndStepParent
                        UseMinimum = False
                    Case NodeProperties.TwoParentUptimeOptions.FromSplit
                        ' FromSplit uses the minimum only when the choke's fraction to the step
                        ' parent is fixed; variable fractions already respond to relative uptime
                        ' or pressure drops, so the higher uptime is used.
                        UseMinimum = TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.Fixed 'Otherwise the ChildNodeProperties.TopChoke.FractionToStepParent is either callculated from uptime (within the Uptime Properties), or it is from pressure drops - which are influenced by relative uptime            
                    Case Else
                        ' Any other enum value is rejected with an exception naming the node.
                        Throw New System.NotSupportedException(Name & " - Unexpected StepParentUptimeOption. Please contact support - tel +1 555 0100 or email support@vendor.example. ")
                End Select
                Dim StepParentCalcUptime As Double
                ' A step parent using MaximumChildUptime also counts as 1, for the same
                ' circularity reason as the parent.
                If StepParentProp.UptimeOption = UptimeOptions.MaximumChildUptime Then
                    StepParentCalcUptime = 1
                Else
                    StepParentCalcUptime = StepParentProp.Uptime
                End If
                If UseMinimum Then
                    If StepParentCalcUptime < ParentCalcUptime Then ParentCalcUptime = StepParentCalcUptime
                Else
                    If StepParentCalcUptime > ParentCalcUptime Then ParentCalcUptime = StepParentCalcUptime
                End If
            End If
            ' Example: factor 0.95 less a 0.1 curb gives 0.85; parent 0.9 and step parent 0.8 with
            ' Fixed fractions use 0.8, so uptime is 0.85 × 0.8 = 0.68.
            m_Uptime = ReducedCalcUptime * ParentCalcUptime
        Else
            ' UptimeFactorOnly, MaximumChildUptime and DependentOnTopChoke all take the reduced
            ' value alone here; MaximumChildUptime is multiplied by the children later in its own
            ' method.
            m_Uptime = ReducedCalcUptime
        End If
    End Sub

    ''' <summary>
    ''' Recomputes uptime for this node and then recursively for every child and step child, so each
    ''' node reads parent uptimes that are already updated. A node reached through both parent and
    ''' step parent is recomputed twice, and the second pass sees both parents updated.
    ''' </summary>
    Friend Sub UpdateUptimeFactorsForMeAndLowerNodes()
        CalculateUptimeFromFactorAndParents()
        For Each ChildNodeProperties In GetChildNodeProperties()
            ChildNodeProperties.UpdateUptimeFactorsForMeAndLowerNodes()
        Next
        For Each StepChildNodeProperties In GetStepChildNodeProperties()
            StepChildNodeProperties.UpdateUptimeFactorsForMeAndLowerNodes()
        Next
    End Sub

#End Region

#End Region '------------- Other Methods ------------- 

#Region "Linked itdb Classes"    ' ------------ LINKED ITDB CLASSES -----------------

    ''' <summary>
    ''' The model entity of these properties, cast to Node; every tree walk in this class starts
    ''' here.
    ''' </summary>
    Public ReadOnly Property Node As Node
        Get
            Return DirectCast(ModelEntity, Node)
        End Get
    End Property

    ''' <summary>
    ''' Points TopPipelineId at the database pipeline with the given long name. The current pipeline
    ''' is kept if its long name already matches; if no pipeline has that name the id is cleared.
    ''' </summary>
    Public Sub CreatePipelineFromLongName(ByVal PipelineLongName As String)
        Dim AnExistingPipeline As DatabasePipeline = ParentModel.Database.DatabasePipelineFromId(TopPipelineId)
        If Not AnExistingPipeline Is Nothing Then
            If AnExistingPipeline.LongName = PipelineLongName Then Return 'Keep the orginal pipeline if it already has the appropriate name
        End If
        Dim AnOtherPipeline As DatabasePipeline = ParentModel.Database.DatabasePipelineFromLongName(PipelineLongName)
        If Not AnOtherPipeline Is Nothing Then
            TopPipelineId = AnOtherPipeline.Id
        Else
            TopPipelineId = ""
        End If
    End Sub

    ''' <summary>
    ''' Builds the pipeline table for an id and loads it from the database; called only from
    ''' TopPipeline, under its lock.
    ''' </summary>
    Private Sub CreatePipelineFromId(ByVal PipelineId As String)
        If String.IsNullOrWhiteSpace(PipelineId) Then Return
        m_PipeLine = New PipelineTable
        With m_PipeLine
            ' The table keeps a back reference to these node properties.
            .ParentNodeProps = Me
            .DatabaseId = PipelineId
            .ReadPropertiesFromDatabase("", Nothing, "")
        End With
    End Sub

#End Region 'Linked itdb Classes

#Region "Uptime"

    Property TwoParentUptimeOption As TwoParentUptimeOptions
        Get
            Return m_TwoParentUptimeOption
        End Get
        Set(value As TwoParentUptimeOptions)
            m_TwoParentUptimeOption = value
        End Set
    End Property

    Property UptimeOption As UptimeOptions
        Get
            ' Head nodes have no parent, so the parental option is rewritten to UptimeFactorOnly
            ' and stored, which keeps CalculateUptimeFromFactorAndParents from dereferencing a
            ' missing parent.
            If Node.IsHeadNode And m_UptimeOption = UptimeOptions.ProductOfUptimeFactorAndParentalUptime Then m_UptimeOption = UptimeOptions.UptimeFactorOnly
            Return m_UptimeOption
        End Get
        Set(value As UptimeOptions)
            m_UptimeOption = value
        End Set
    End Property


    ''' <summary>
    ''' Description attributes supply display text for each uptime option.
    ''' </summary>
    Enum UptimeOptions
        <Description("Parent Uptime x Factor")> ProductOfUptimeFactorAndParentalUptime
        <Description("Uptime = Factor")> UptimeFactorOnly
        <Description("Max Child Uptime x Factor")> MaximumChildUptime
        <Description("Dependent on Top Choke")> DependentOnTopChoke
    End Enum

    ''' <summary>
    ''' How a node with both a parent and a step parent combines their uptimes in
    ''' CalculateUptimeFromFactorAndParents.
    ''' </summary>
    Enum TwoParentUptimeOptions
        FromSplit
        MaximumOfParentAndStepParent
        MinimumOfParentAndStepParent
    End Enum

    ''' <summary>
    ''' Setting a new factor clamps it to 0 to 1 and immediately recomputes uptime for this node and
    ''' everything below it.
    ''' </summary>
    Property UptimeFactor As Double
        Get
            Return m_UptimeFactor
        End Get
        Set(value As Double)
            ' An unchanged value returns early and skips the subtree recomputation; NaN never
            ' equals anything, so it always passes on.
            If m_UptimeFactor = value Then Return
            ' Written with Not so that NaN, which fails every comparison, is turned into 1 here;
            ' values above 1 also become 1.
            If Not value <= 1 Then value = 1
            ' Negative values become 0; a NaN has already been turned into 1 by the previous line.
            If Not value >= 0 Then value = 0
            m_UptimeFactor = value
            UpdateUptimeFactorsForMeAndLowerNodes()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The setter re-links the choke to these properties, so a choke assigned here always points
    ''' back to its owning node properties.
    ''' </summary>
    Public Property TopChoke As Choke
        Get
            Return m_Choke
        End Get
        Set(value As Choke)
            m_Choke = value
            m_Choke.ParentNode = Me
        End Set
    End Property

    ''' <summary>
    ''' Setting a new option immediately tries to honour it from history; if that fails the previous
    ''' option is restored.
    ''' </summary>
    Public Property TGLRConstraintOption As ParameterSpecification
        Get
            Return m_TGLRConstraintOption
        End Get
        Set(value As ParameterSpecification)
            If value = m_TGLRConstraintOption Then Return
            Dim PreviousTglrConstraintOption As ParameterSpecification = m_TGLRConstraintOption
            ' Well tests exist only for base-type nodes, so on other nodes a well-test option is
            ' turned into the last-historical option.
            If value = ParameterSpecification.HonorLastPriorWellTest And Not Node.NodeTypeIsBase Then
                value = ParameterSpecification.HonorLastPriorHistorical
            End If
            m_TGLRConstraintOption = value
            If Not SetTGLRConstraintToHonorOption() Then m_TGLRConstraintOption = PreviousTglrConstraintOption
        End Set
    End Property

    ''' <summary>
    ''' Sets TGLRConstraint from history for the non-user options. Returns False when no valid TGLR
    ''' is found, which makes the TGLR option setter restore the previous option.
    ''' </summary>
    Friend Function SetTGLRConstraintToHonorOption() As Boolean
        'Implement the TGLR Constraint property, if it is time-varaible prior to the prediction start
        If TGLRConstraintOption = ParameterSpecification.UserSpecified Then Return True
        ' With checks omitted the option is accepted without loading history.
        If Activity.ParentModel.OmitChecks Then Return True
        Dim tglr As Double = TglrAtPointThatTglrConstraintHonours()
        ' A NaN from the lookup fails this test, so missing data leaves TGLRConstraint unchanged
        ' and reports failure.
        If tglr >= 0 Then
            TGLRConstraint = tglr
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the TGLR from the last well test or last historical record before the start, or NaN
    ''' when the option is user-specified, the node is not a well for a well-test option, or the
    ''' profile has no data.
    ''' </summary>
    Public Function TglrAtPointThatTglrConstraintHonours() As Double
        Dim ProductionProfile As DatabaseProductionProfile
        Select Case TGLRConstraintOption
            Case ParameterSpecification.UserSpecified
                Return Double.NaN
            Case ParameterSpecification.HonorLastPriorWellTest
                If Not Node.NodeTypeIsBase Then Return Double.NaN
                ProductionProfile = DirectCast(Node, Well).LastWellTestPriorToStart
            Case ParameterSpecification.HonorLastPriorHistorical
                ProductionProfile = Node.LastHistoricalPriorToStart
            Case Else
                ' Any other option value raises an exception naming the node.
                Throw New System.NotSupportedException(Name & " - Unexpected TGLRConstraintOption. Please contact support - tel +1 555 0100 or email support@vendor.example. ")
        End Select
        If ProductionProfile.NoDataFound Then
            Return Double.NaN
        Else
            ' Index 0 holds the single record before the prediction start.
            Return ProductionProfile.TGLR.Value(0)
        End If
    End Function

    Public Overridable Property NodeToPipelineDatumShift As Double
        Get
            Return m_NodeToPipelineDatumShift
        End Get
        Set(value As Double)
            ' Overridable; the option logic below writes the computed shift through this property.
            m_NodeToPipelineDatumShift = value
        End Set
    End Property

    Public Property PressureDatumShiftOption As ParameterSpecification
        Get
            Return m_PressureDatumShiftOption
        End Get
        Set(value As ParameterSpecification)
            If value = m_PressureDatumShiftOption Then Return
            Dim PreviousValue As ParameterSpecification = m_PressureDatumShiftOption
            m_PressureDatumShiftOption = value
            ' As with the other options, a failed attempt to honour the new option restores the
            ' previous one.
            If Not SetPressureDatumShiftToHonorPredictionStartOption() Then m_PressureDatumShiftOption = PreviousValue
        End Set
    End Property

    ''' <summary>
    ''' Derives NodeToPipelineDatumShift from the last well test or historical record before the
    ''' start and, for wells whose local reservoir pressure comes from the reservoir, also sets the
    ''' well's reservoir datum shift. Returns False when the record cannot support the calculation.
    ''' </summary>
    Friend Function SetPressureDatumShiftToHonorPredictionStartOption(Optional ByVal AlwaysExecuteEvenWithOmitChecks As Boolean = False) As Boolean
        ' The optional flag lets callers run the calculation even when the model omits checks.
        If ParentModel.OmitChecks And Not AlwaysExecuteEvenWithOmitChecks Then Return True
        If m_PressureDatumShiftOption = ParameterSpecification.UserSpecified Then Return True
        Dim ThisWellProps As WellProperties
        If Node.NodeTypeIsBase Then
            ThisWellProps = DirectCast(Me, WellProperties)
            ' Wells taking local reservoir pressure from the well table THP cannot use a datum
            ' shift from history, so the option is refused.
            If ThisWellProps.LocalReservoirPressureOption = WellProperties.LocalReservoirPressureOptions.FromWellTableThp Then
                Return False
            End If
        End If
        Dim ProductionProfile As DatabaseProductionProfile
        If m_PressureDatumShiftOption = ParameterSpecification.HonorLastPriorWellTest Then
            ' A well-test option on a non-well node has no profile to use and fails.
            If ThisWellProps Is Nothing Then Return False
            ProductionProfile = ThisWellProps.Well.LastWellTestPriorToStart
        Else
            ProductionProfile = Node.LastHistoricalPriorToStart
        End If
        Dim ProfileOil As Double = ProductionProfile.Oil.RatePerProductionDay(0)
        Dim ProfileGas As Double = ProductionProfile.ProdGas.RatePerProductionDay(0)
        Dim ProfileWater As Double = ProductionProfile.Water.RatePerProductionDay(0)
        Dim ProfileLiftGas As Double = ProductionProfile.LiftGas.RatePerProductionDay(0)
        ' Missing lift-gas data is treated as zero lift gas rather than as a failure.
        If Double.IsNaN(ProfileLiftGas) Then ProfileLiftGas = 0
        Dim ProfileOutP As Double = ProductionProfile.OutPressure(0)
        Dim ProfileRes As Double = ProductionProfile.ReservoirOrInPressure(0)
        ' A NaN in any of oil, gas or water rate makes the sum NaN and refuses the option.
        If Double.IsNaN(ProfileOil + ProfileGas + ProfileWater) Then Return False
        If ProfileOutP > 1 Then
            Dim PipelineInPressure As Double
            If Not TopPipeline Is Nothing Then
                ' With a pipeline, its inlet pressure for the historical rates and outlet pressure
                ' is taken from element 5 of the array returned by ManifoldPressureAndDerivatives;
                ' without one, the outlet pressure is used directly.
                PipelineInPressure = TopPipeline.ManifoldPressureAndDerivatives(ProfileOil, ProfileGas, ProfileWater, ProfileOutP, ProfileLiftGas)(5)
            Else
                PipelineInPressure = ProfileOutP
            End If
            If ProfileRes > 1 Then
                ' Example: a pipeline inlet pressure of 1500 and a recorded inlet-side pressure of
                ' 1400 give a shift of 100.
                NodeToPipelineDatumShift = PipelineInPressure - ProfileRes
            Else
                ' Without a usable recorded inlet pressure, the pipeline inlet pressure takes its
                ' place for the reservoir step below and the shift is 0.
                ProfileRes = PipelineInPressure
                NodeToPipelineDatumShift = 0
            End If
        ElseIf ProfileRes > 1 Then
            NodeToPipelineDatumShift = 0
        Else
            ' Neither pressure above 1 means the record cannot fix a datum, so the option is
            ' refused.
            Return False
        End If
        If Not ThisWellProps Is Nothing Then
            If (ThisWellProps.LocalReservoirPressureOption = WellProperties.LocalReservoirPressureOptions.FromReservoir) Then
                ' Outside a forecast run the material balance is re-initialised first, so the
                ' reservoir pressure read next is the one before the prediction.
                If ParentModel.MeAsForecastRun Is Nothing Then ThisWellProps.ParentReservoirProperties.MaterialBalance.Initialise_IgnoringInterTankFlows() ' Otherwise recently abandoned wells could use old pressures.
                Dim ReservoirBeforePrediction = ThisWellProps.ParentReservoirProperties.Pressure
                Dim ModeledLocalReservoirPressure As Double = ThisWellProps.LocalReservoirPressureFromRatesAndBhp(ProfileOil, ProfileGas, ProfileWater, ProfileRes)
                ' The well's reservoir datum shift is the modelled local reservoir pressure for
                ' the historical rates and pressure minus the reservoir pressure before the
                ' prediction.
                ThisWellProps.ReservoirWellDatumShift = ModeledLocalReservoirPressure - ReservoirBeforePrediction
                If Not ParentModel.MeAsForecastRun Is Nothing Then
                    ' During a forecast run the same shift is also written into the well's
                    ' properties in the model's scenario, so both copies agree.
                    DirectCast(ThisWellProps.Well.PropertiesInScenarioInModel, WellProperties).ReservoirWellDatumShift = ThisWellProps.ReservoirWellDatumShift
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Lazily builds the pipeline table from TopPipelineId on first access under the lock; returns
    ''' Nothing when the id is blank.
    ''' </summary>
    Public ReadOnly Property TopPipeline() As PipelineTable
        Get
            SyncLock m_LockOnPipeLine
                If m_PipeLine Is Nothing Then CreatePipelineFromId(TopPipelineId)
            End SyncLock
            Return m_PipeLine
        End Get
    End Property

    Public Property TopPipelineId As String
        Get
            Return m_TopPipelineId
        End Get
        Set(value As String)
            If value = m_TopPipelineId Then Return
            ' Changing the id deletes the cached table first, so the next TopPipeline read builds
            ' one for the new id; an unchanged id keeps the cache.
            DeletePipeline()
            m_TopPipelineId = value
        End Set
    End Property

    ''' <summary>
    ''' Deletes the cached pipeline table, if any, and clears the reference so it can be rebuilt.
    ''' </summary>
    Private Sub DeletePipeline()
        If m_PipeLine Is Nothing Then Return
        m_PipeLine.Delete()
        m_PipeLine = Nothing
    End Sub

#Region "Database and Edit Grids"

    Private m_IsAllowedToExtrapolatePipelineTable As Boolean = False

    ''' <summary>
    ''' Stored, copied and saved with the other pipeline settings; this class does not read it
    ''' elsewhere.
    ''' </summary>
    Public Property IsAllowedToExtrapolatePipelineTable As Boolean
        Get
            Return m_IsAllowedToExtrapolatePipelineTable
        End Get
        Set(value As Boolean)
            m_IsAllowedToExtrapolatePipelineTable = value
        End Set
    End Property

    ''' <summary>
    ''' For the two table-based pressure calculations, drops pairs containing NaN or infinity and
    ''' rebuilds the pair of lists in strictly increasing order of the rate, keeping one entry per
    ''' rate. Other calculation types are left untouched. Both lists of a pair must have the same
    ''' length, since they are indexed together.
    ''' </summary>
    Public Sub RegularisePressureCalcLists()
        ' Remove invalid pairs, sort tables from lowest to highest GasRate/Liquid Rate, remove duplicate GasRate/Liquid Rates entries
        Dim RemovedEntry As Boolean
        Dim MostImportantVariables As List(Of Double), CorrespondingDependentVariables As List(Of Double)
        ' The pair of lists used depends on the calculation type; these locals refer to the same
        ' list objects as the public fields, so removals below change the fields in place.
        If PressureCalcType = NodeProperties.PressureCalcTypes.CompressionRatioVsGasRateTable Then
            MostImportantVariables = PressureCalcGasRates
            CorrespondingDependentVariables = PressureCalcCompressionRatios
        ElseIf PressureCalcType = NodeProperties.PressureCalcTypes.HeadVsLiquidRateTable Then
            MostImportantVariables = PressureCalcLiquidRates
            CorrespondingDependentVariables = PressureCalcHeads
        Else
            Return
        End If

        Dim ReversedMostimportantVariables As New List(Of Double)
        Dim ReversedDependentVariables As New List(Of Double)

        ' Walks backwards so RemoveAt does not shift the indices still to be visited.
        For i = MostImportantVariables.Count - 1 To 0 Step -1
            ' A pair is removed if either value is NaN or infinite; any removal forces the rebuild
            ' below.
            If IsInfinityOrNaN(MostImportantVariables.Item(i)) Or IsInfinityOrNaN(CorrespondingDependentVariables.Item(i)) Then
                RemovedEntry = True
                MostImportantVariables.RemoveAt(i)
                CorrespondingDependentVariables.RemoveAt(i)
            End If
            If Not RemovedEntry Then
                If i < MostImportantVariables.Count - 1 Then
                    ' While nothing has been removed, an entry not smaller than its successor also
                    ' forces the rebuild, because the list is then not strictly increasing.
                    If MostImportantVariables.Item(i) >= MostImportantVariables.Item(i + 1) Then RemovedEntry = True
                End If
            End If
        Next

        ' Lists that are valid and already strictly increasing are kept as they are.
        If Not RemovedEntry Then Return
        ' Selection sort: each pass moves the smallest remaining rate, with its paired value, into
        ' the new lists.
        Do Until MostImportantVariables.Count = 0
            Dim IndexOfMin As Integer = 0
            Dim SmallestVariable As Double = MostImportantVariables.Item(0)
            For i = 1 To MostImportantVariables.Count - 1
                If MostImportantVariables.Item(i) < SmallestVariable Then
                    SmallestVariable = MostImportantVariables.Item(i)
                    IndexOfMin = i
                End If
            Next
            ' A rate equal to the last one added is skipped, so duplicates collapse to one entry.
            ' Example: rates 3, 1, 3 with values a, b, c give rates 1, 3 with values b, a, since
            ' the first 3 is found first.
            If ReversedMostimportantVariables.Count = 0 OrElse ReversedMostimportantVariables.Last < SmallestVariable Then
                ReversedMostimportantVariables.Add(MostImportantVariables.Item(IndexOfMin))
                ReversedDependentVariables.Add(CorrespondingDependentVariables.Item(IndexOfMin))
            End If
            MostImportantVariables.RemoveAt(IndexOfMin)
            CorrespondingDependentVariables.RemoveAt(IndexOfMin)
        Loop
        ' The fields are replaced by the newly built lists.
        If PressureCalcType = NodeProperties.PressureCalcTypes.CompressionRatioVsGasRateTable Then
            PressureCalcGasRates = ReversedMostimportantVariables
            PressureCalcCompressionRatios = ReversedDependentVariables
        Else
            PressureCalcLiquidRates = ReversedMostimportantVariables
            PressureCalcHeads = ReversedDependentVariables
        End If
    End Sub

    ''' <summary>
    ''' Loads every setting from one database record. Missing fields fall back to defaults, option
    ''' values are assigned after the values they may overwrite, and the parent node's status must
    ''' already be loaded for the status step at the end.
    ''' </summary>
    Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet, ByVal RunID As String, ByVal DatabaseToRead As FUTUREDatabase)
        ReversibleParentFlow = RemoveDBNullsFromBoolean(RS.Fields("ReversibleParentFlow").Value, False)
        ReversibleStepParentFlow = RemoveDBNullsFromBoolean(RS.Fields("ReversibleStepParentFlow").Value, False)
        OilValue = RemoveDBNulls(RS.Fields("OilValue").Value, 0)
        GasValue = RemoveDBNulls(RS.Fields("GasValue").Value, 0)
        WaterValue = RemoveDBNulls(RS.Fields("WaterValue").Value, 0)
        UdfValue = RemoveDBNulls(RS.Fields("UdfValue").Value, 0)
        GhgCost = RemoveDBNulls(RS.Fields("GhgCost").Value, 0)
        PowerCost = RemoveDBNulls(RS.Fields("PowerCost").Value, 0)
        ' A null uptime arrives as NaN, which the UptimeFactor setter turns into 1; the setter
        ' also recomputes uptime for the subtree.
        UptimeFactor = RemoveDBNulls(RS.Fields("Uptime").Value, Double.NaN)
        Dim DefaultUptimeOption As String
        ' The IsIndependentUptime flag only chooses the default used when the UptimeOption field
        ' is null.
        If RemoveDBNullsFromBoolean(RS.Fields("IsIndependentUptime").Value, False) Then
            DefaultUptimeOption = UptimeOptions.UptimeFactorOnly.ToString
        Else
            DefaultUptimeOption = UptimeOptions.ProductOfUptimeFactorAndParentalUptime.ToString
        End If
        ' Enum.Parse throws on a stored text that is not a member name, so unknown options stop
        ' the read.
        UptimeOption = CType([Enum].Parse(GetType(UptimeOptions), RemoveDBNullsFromString(RS.Fields("UptimeOption").Value, DefaultUptimeOption)), UptimeOptions)
        TwoParentUptimeOption = CType([Enum].Parse(GetType(TwoParentUptimeOptions), RemoveDBNullsFromString(RS.Fields("TwoParentUptimeOption").Value, TwoParentUptimeOptions.FromSplit.ToString)), TwoParentUptimeOptions)

        OilConstraint = RemoveDBNulls(RS.Fields("MaxOilRate").Value, Double.NaN)
        WaterConstraint = RemoveDBNulls(RS.Fields("MaxWaterRate").Value, Double.NaN)
        LiquidConstraint = RemoveDBNulls(RS.Fields("MaxLiquidRate").Value, Double.NaN)
        TotalGasConstraint = RemoveDBNulls(RS.Fields("MaxGasRate").Value, Double.NaN)
        ProdGasConstraint = RemoveDBNulls(RS.Fields("MaxProdGasRate").Value, Double.NaN)
        LiftGasConstraint = RemoveDBNulls(RS.Fields("MaxLiftGasRate").Value, Double.NaN)
        Dim DefaultLiftGasUsedConstraint As Double = Double.NaN
        ' When IsReadingFromDatabaseWithOlderFormat(587) holds and the record has no pipeline
        ' entity, a missing lift-gas-used constraint defaults to 0 instead of NaN.
        If ParentModel.IsReadingFromDatabaseWithOlderFormat(587) And IsDBNull(RS.Fields("PipelineTableEntity").Value) Then
            DefaultLiftGasUsedConstraint = 0
        End If
        LiftGasUsedConstraint = RemoveDBNulls(RS.Fields("LiftGasUsedConstraint").Value, DefaultLiftGasUsedConstraint)
        UdfConstraint = RemoveDBNulls(RS.Fields("UdfConstraint").Value, Double.NaN)
        CO2FractionConstraint = RemoveDBNulls(RS.Fields("CO2FractionConstraint").Value, Double.NaN)
        H2SFractionConstraint = RemoveDBNulls(RS.Fields("H2SFractionConstraint").Value, Double.NaN)
        WaterCutConstraint = RemoveDBNulls(RS.Fields("WaterCutConstraint").Value, Double.NaN)
        TGLRConstraint = RemoveDBNulls(RS.Fields("TGLRConstraint").Value, Double.NaN)
        ' Assigned after TGLRConstraint so that an option honouring history can replace the value
        ' just read.
        TGLRConstraintOption = CType([Enum].Parse(GetType(ParameterSpecification), RemoveDBNullsFromString(RS.Fields("TglrConstraintOption").Value, ParameterSpecification.UserSpecified.ToString)), ParameterSpecification)
        TGORConstraint = RemoveDBNulls(RS.Fields("TGORConstraint").Value, Double.NaN)
        PGORConstraint = RemoveDBNulls(RS.Fields("PGORConstraint").Value, Double.NaN)
        MaxWellCount = RemoveDBNulls(RS.Fields("MaxWellCount").Value, Double.NaN)
        Dim DefaultInjectionGasConstraint As Double = Double.NaN
        Dim DefaultInjectionWaterConstraint As Double = Double.NaN
        ' For non-production networks when IsReadingFromDatabaseWithOlderFormat(570) holds,
        ' missing injection constraints default to the smaller of the matching gas and water
        ' constraints.
        If Node.ParentNetwork.NetworkType <> NetworkTypeList.ftProduction And ParentModel.IsReadingFromDatabaseWithOlderFormat(570) Then
            DefaultInjectionGasConstraint = Min(TotalGasConstraint, ProdGasConstraint)
            DefaultInjectionWaterConstraint = Min(WaterConstraint, LiquidConstraint)
        End If
        InjectionGasConstraint = RemoveDBNulls(RS.Fields("InjectionGasConstraint").Value, DefaultInjectionGasConstraint)
        InjectionWaterConstraint = RemoveDBNulls(RS.Fields("InjectionWaterConstraint").Value, DefaultInjectionWaterConstraint)
        PowerSuppliedConstraint = RemoveDBNulls(RS.Fields("PowerConstraint").Value, Double.NaN)
        GhgConstraint = RemoveDBNulls(RS.Fields("GhgConstraint").Value, Double.NaN)

        TopChoke.AbandonmentOilRate = RemoveDBNulls(RS.Fields("AbandonmentOilRate").Value, Double.NaN)
        TopChoke.AbandonmentGasRate = RemoveDBNulls(RS.Fields("AbandonmentGasRate").Value, Double.NaN)
        TopChoke.AbandonmentWaterCut = RemoveDBNulls(RS.Fields("AbandonmentWaterCut").Value, Double.NaN)
        TopChoke.AbandonmentPGOR = RemoveDBNulls(RS.Fields("AbandonmentGOR").Value, Double.NaN)

        ValueOfOilToStepParent = RemoveDBNulls(RS.Fields("ValueOfOilToStepParent").Value, 0)
        ' Goes through the property setter, which can log the step-parent gas value warning during
        ' a forecast run.
        ValueOfGasToStepParent = RemoveDBNulls(RS.Fields("ValueOfGasToStepParent").Value, 0)
        ValueOfWaterToStepParent = RemoveDBNulls(RS.Fields("ValueOfWaterToStepParent").Value, 0)

        ' When the field is null, a head node defaults to being a lift-gas supply and every other
        ' node does not.
        IsLiftGasSupply = RemoveDBNullsFromBoolean(RS.Fields("IsLiftGasSupply").Value, Node.IsHeadNode)
        IsLiftGasCompressor = RemoveDBNullsFromBoolean(RS.Fields("IsLiftGasCompressor").Value, True)
        IsCalendarDayConstraint = RemoveDBNullsFromBoolean(RS.Fields("IsCalendarDayConstraint").Value, False)
        IsPowerGenerator = RemoveDBNullsFromBoolean(RS.Fields("IsPowerSupply").Value, False)

        FuelGas_Per_kW = RemoveDBNulls(RS.Fields("FuelGas_Per_kW").Value, DEFAULT_FUELGAS_PER_KW)
        FuelOil_Per_kW = RemoveDBNulls(RS.Fields("FuelOil_Per_kW").Value, 0)
        FuelGasRateConstant = RemoveDBNulls(RS.Fields("FuelGasRateConstant").Value, 0)
        FuelOilRateConstant = RemoveDBNulls(RS.Fields("FuelOilRateConstant").Value, 0)
        FlareRateConstant = RemoveDBNulls(RS.Fields("FlareRateConstant").Value, 0)
        FlareFraction = RemoveDBNulls(RS.Fields("FlareFraction").Value, 0)

        IsGhgSource = RemoveDBNullsFromBoolean(RS.Fields("IsGhgSource").Value, False)
        CalculateGhgFromCompositionFlag = RemoveDBNullsFromBoolean(RS.Fields("CalculateGhgFromComposition").Value, True)
        CO2_Per_Kscf = RemoveDBNulls(RS.Fields("CO2_Per_Kscf").Value, Double.NaN)
        CO2_Per_Stb = RemoveDBNulls(RS.Fields("CO2_Per_Stb").Value, Double.NaN)

        PowerUsedConstant = RemoveDBNulls(RS.Fields("PowerUsedConstant").Value, 0)
        PowerUsedPerFluid.Oil = RemoveDBNulls(RS.Fields("PowerUsedPerOil").Value, 0)
        PowerUsedPerFluid.TotalGas = RemoveDBNulls(RS.Fields("PowerUsedPerTotalGas").Value, 0)
        PowerUsedPerFluid.LiftGas = RemoveDBNulls(RS.Fields("PowerUsedPerLiftGas").Value, 0)
        PowerUsedPerFluid.Water = RemoveDBNulls(RS.Fields("PowerUsedPerWater").Value, 0)
        PowerUsedPerFluid.InjectionGas = RemoveDBNulls(RS.Fields("PowerUsedPerInjGas").Value, 0)
        PowerUsedPerFluid.InjectionWater = RemoveDBNulls(RS.Fields("PowerUsedPerInjWater").Value, 0)

        ' Carry-through factors default to 1, which sends all flow to the parent and none to the
        ' step parent.
        TopChoke.OilCarryThroughFactor = RemoveDBNulls(RS.Fields("OilCarryThroughFactor").Value, 1)
        TopChoke.WaterCarryThroughFactor = RemoveDBNulls(RS.Fields("WaterCarryThroughFactor").Value, 1)
        TopChoke.GasCarryThroughFactor = RemoveDBNulls(RS.Fields("GasCarryThroughFactor").Value, 1)
        TopChoke.UdfCarryThroughFactor = RemoveDBNulls(RS.Fields("UdfCarryThroughFactor").Value, 1)

        Dim DefaultFractionToStepParent As String
        ' The VariableCarryThroughFactors flag only chooses the default used when
        ' FractionToStepParent is null.
        If RemoveDBNullsFromBoolean(RS.Fields("VariableCarryThroughFactors").Value, False) Then
            DefaultFractionToStepParent = "VariableFractions"
        Else
            DefaultFractionToStepParent = "Fixed"
        End If
        ' Text other than the two variable options, including an empty string, gives Fixed
        ' fractions.
        Select Case RemoveDBNullsFromString(RS.Fields("FractionToStepParent").Value, DefaultFractionToStepParent)
            Case "SingleVariableFraction"
                TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.SingleVariableFraction
            Case "VariableFractions"
                TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.VariableFractions
            Case Else
                TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.Fixed
        End Select

        ' An empty or unknown choke constraint type gives LessThanOrEquals.
        Select Case RemoveDBNullsFromString(RS.Fields("ConstraintType").Value, "")
            Case "Equality"
                TopChoke.ConstraintType = Constraint.ConstraintTypes.Equality
            Case "MoreThanOrEquals"
                TopChoke.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
            Case Else
                TopChoke.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
        End Select

        ' Read before the pressure settings because both the default PressureCalcType and the
        ' datum-shift option below depend on it.
        TopPipelineId = RemoveDBNullsFromString(RS.Fields("PipelineTableEntity").Value, "")
        IsAllowedToExtrapolatePipelineTable = RemoveDBNullsFromBoolean(RS.Fields("AllowTubingExtrapolation").Value, False)
        Dim DefaultPressureCalcType As PressureCalcTypes = PressureCalcTypes.None
        ' The CalculatePressures flag only chooses the default type: VfpTable with a pipeline,
        ' Linear without, None when the flag is false or null.
        If RemoveDBNullsFromBoolean(RS.Fields("CalculatePressures").Value, False) Then
            If Not String.IsNullOrWhiteSpace(TopPipelineId) Then
                DefaultPressureCalcType = PressureCalcTypes.VfpTable
            Else
                DefaultPressureCalcType = PressureCalcTypes.Linear
            End If
        End If
        PressureCalcType = CType([Enum].Parse(GetType(PressureCalcTypes), RemoveDBNullsFromString(RS.Fields("PressureCalcType").Value, DefaultPressureCalcType.ToString)), PressureCalcTypes)
        ' The tables are stored as byte arrays and decoded into lists, then regularised before
        ' use.
        PressureCalcCompressionRatios = ConvertByteArrayToListOfDoubles(RemoveDBNullsFromDbBLOB(RS.Fields("PressureCalcCompressionRatios").Value), False)
        PressureCalcGasRates = ConvertByteArrayToListOfDoubles(RemoveDBNullsFromDbBLOB(RS.Fields("PressureCalcGasRates").Value), False)
        PressureCalcHeads = ConvertByteArrayToListOfDoubles(RemoveDBNullsFromDbBLOB(RS.Fields("PressureCalcHeads").Value), False)
        PressureCalcLiquidRates = ConvertByteArrayToListOfDoubles(RemoveDBNullsFromDbBLOB(RS.Fields("PressureCalcLiquidRates").Value), False)
        ' Ensures the loaded tables are strictly increasing and free of NaN or infinite pairs.
        RegularisePressureCalcLists()

        MaxPressureResidual = RemoveDBNulls(RS.Fields("MaxPressureResidual").Value, DefaultMaxPressureResidual)
        ManifoldPressureLimit = RemoveDBNulls(RS.Fields("ManifoldPressureLimit").Value, Double.NaN)
        ThpLimit = RemoveDBNulls(RS.Fields("ThpLimit").Value, Double.NaN)
        ' Assigned after ThpLimit so that an option honouring history can overwrite the stored
        ' limit.
        ThpLimitOption = CType([Enum].Parse(GetType(ParameterSpecification), RemoveDBNullsFromString(RS.Fields("ThpLimitOption").Value, ParameterSpecification.UserSpecified.ToString)), ParameterSpecification)

        Select Case RemoveDBNullsFromString(RS.Fields("ManifoldPressLimitType").Value, "")
            Case "Equality"
                ManifoldPressureConstraintType = Constraint.ConstraintTypes.Equality
            Case "MoreThanOrEquals"
                ManifoldPressureConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
            Case "LessThanOrEquals"
                ManifoldPressureConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
            ' An empty or unknown type takes the network's default rate-limiting type rather than
            ' a fixed value.
            Case Else
                ManifoldPressureConstraintType = Node.ParentNetwork.DefaultRateLimitingTypeOfPressureConstraint
        End Select

        Select Case RemoveDBNullsFromString(RS.Fields("ThpLimitType").Value, "")
            Case "Equality"
                ThpLimitType = Constraint.ConstraintTypes.Equality
            Case "MoreThanOrEquals"
                ThpLimitType = Constraint.ConstraintTypes.MoreThanOrEquals
            Case "LessThanOrEquals"
                ThpLimitType = Constraint.ConstraintTypes.LessThanOrEquals
            Case Else
                ThpLimitType = Node.ParentNetwork.DefaultRateLimitingTypeOfPressureConstraint
        End Select

        TopChoke.ControllablePressureDrop = RemoveDBNullsFromBoolean(RS.Fields("ControllablePressureDrop").Value, True)
        ' Read before PressureDatumShiftOption so that honouring the option, which can use
        ' TopPipeline, overwrites the stored shift.
        NodeToPipelineDatumShift = RemoveDBNulls(RS.Fields("NodeToPipelineDatumShift").Value, 0)
        PressureDatumShiftOption = CType([Enum].Parse(GetType(ParameterSpecification), RemoveDBNullsFromString(RS.Fields("PressureDatumShiftOption").Value, ParameterSpecification.UserSpecified.ToString)), ParameterSpecification)
        BhpConstant_Fixed = RemoveDBNulls(RS.Fields("BhpConstant_Fixed").Value, 0)
        dBhp_dOil_Fixed = RemoveDBNulls(RS.Fields("dBhp_dOil_Fixed").Value, 0)
        dBhp_dGas_Fixed = RemoveDBNulls(RS.Fields("dBhp_dGas_Fixed").Value, 0)
        dBhp_dWater_Fixed = RemoveDBNulls(RS.Fields("dBhp_dWater_Fixed").Value, 0)
        ' A missing THP derivative defaults to 1; the other linear terms default to 0.
        dBhp_dThp_Fixed = RemoveDBNulls(RS.Fields("dBhp_dThp_Fixed").Value, 1)

        TopChoke.IsProportionalToPressure = RemoveDBNullsFromBoolean(RS.Fields("IsProportionalToPressure").Value, False)
        TopChoke.ReferencePressure = RemoveDBNulls(RS.Fields("ReferencePressure").Value, 1)
        TopChoke.FractionAtZeroPressure = RemoveDBNulls(RS.Fields("FractionAtZeroPressure").Value, 0)

        UseTransformationFactors = RemoveDBNullsFromBoolean(RS.Fields("UseTransformationFactors").Value, False)
        OilToOilTransFactor = RemoveDBNulls(RS.Fields("OilToOilTransFactor").Value, 1)
        OilToGasTransFactor = RemoveDBNulls(RS.Fields("OilToGasTransFactor").Value, 0)
        OilToWaterTransFactor = RemoveDBNulls(RS.Fields("OilToWaterTransFactor").Value, 0)
        OilToUdfTransFactor = RemoveDBNulls(RS.Fields("OilToUdfTransFactor").Value, 0)

        GasToOilTransFactor = RemoveDBNulls(RS.Fields("GasToOilTransFactor").Value, 0)
        GasToGasTransFactor = RemoveDBNulls(RS.Fields("GasToGasTransFactor").Value, 1)
        GasToWaterTransFactor = RemoveDBNulls(RS.Fields("GasToWaterTransFactor").Value, 0)
        GasToUdfTransFactor = RemoveDBNulls(RS.Fields("GasToUdfTransFactor").Value, 0)

        WaterToOilTransFactor = RemoveDBNulls(RS.Fields("WaterToOilTransFactor").Value, 0)
        WaterToGasTransFactor = RemoveDBNulls(RS.Fields("WaterToGasTransFactor").Value, 0)
        WaterToWaterTransFactor = RemoveDBNulls(RS.Fields("WaterToWaterTransFactor").Value, 1)
        WaterToUdfTransFactor = RemoveDBNulls(RS.Fields("WaterToUdfTransFactor").Value, 0)

        UdfToOilTransFactor = RemoveDBNulls(RS.Fields("UdfToOilTransFactor").Value, 0)
        UdfToGasTransFactor = RemoveDBNulls(RS.Fields("UdfToGasTransFactor").Value, 0)
        UdfToWaterTransFactor = RemoveDBNulls(RS.Fields("UdfToWaterTransFactor").Value, 0)
        UdfToUdfTransFactor = RemoveDBNulls(RS.Fields("UdfToUdfTransFactor").Value, 1)

        ' The record's Enabled text wins; an empty value falls back to the status the node read
        ' from the database.
        Dim EnabledText As String = RemoveDBNullsFromString(RS.Fields("Enabled").Value, "")
        If String.IsNullOrEmpty(EnabledText) Then EnabledText = Node.NodeStatusReadFromDatabase
        ' Only the exact text False disables the node; any other value lets the parent decide.
        If EnabledText = "False" Then
            Status = NodeStates.Disabled
        ElseIf Node.IsHeadNode Then
            Status = NodeStates.Enabled
        ElseIf ParentNodeProperties.Status > NodeStates.AncestorDisabled Then
            Status = NodeStates.Enabled
        Else
            Status = NodeStates.AncestorDisabled
        End If
    End Sub

    ''' <summary>
    ''' Writes every setting into the shared insertion under the column names
    ''' ReadPropertiesFromRecordSet reads; enums are written as their names and tables as byte
    ''' arrays.
    ''' </summary>
    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
        With SharedSqlInsertion
            ' Rows are keyed by the node's name.
            .ChangeValue("Node", Node.Name)
            .ChangeValue("ReversibleParentFlow", ReversibleParentFlow)
            .ChangeValue("ReversibleStepParentFlow", ReversibleStepParentFlow)
            .ChangeValue("MaxLiquidRate", LiquidConstraint)
            .ChangeValue("MaxOilRate", OilConstraint)
            .ChangeValue("MaxWaterRate", WaterConstraint)
            .ChangeValue("MaxGasRate", TotalGasConstraint)
            .ChangeValue("MaxProdGasRate", ProdGasConstraint)
            .ChangeValue("MaxLiftGasRate", LiftGasConstraint)
            .ChangeValue("LiftGasUsedConstraint", LiftGasUsedConstraint)
            .ChangeValue("UdfConstraint", UdfConstraint)
            .ChangeValue("WaterCutConstraint", WaterCutConstraint)
            .ChangeValue("TGLRConstraint", TGLRConstraint)
            .ChangeValue("TglrConstraintOption", TGLRConstraintOption.ToString)
            .ChangeValue("TGORConstraint", TGORConstraint)
            .ChangeValue("PGORConstraint", PGORConstraint)
            .ChangeValue("CO2FractionConstraint", CO2FractionConstraint)
            .ChangeValue("H2SFractionConstraint", H2SFractionConstraint)
            .ChangeValue("InjectionGasConstraint", InjectionGasConstraint)
            .ChangeValue("InjectionWaterConstraint", InjectionWaterConstraint)
            .ChangeValue("PowerConstraint", PowerSuppliedConstraint)
            .ChangeValue("GhgConstraint", GhgConstraint)
            .ChangeValue("MaxWellCount", MaxWellCount)
            .ChangeValue("PowerUsedConstant", PowerUsedConstant)
            .ChangeValue("PowerUsedPerOil", PowerUsedPerFluid.Oil)
            .ChangeValue("PowerUsedPerTotalGas", PowerUsedPerFluid.TotalGas)
            .ChangeValue("PowerUsedPerLiftGas", PowerUsedPerFluid.LiftGas)
            .ChangeValue("PowerUsedPerWater", PowerUsedPerFluid.Water)
            .ChangeValue("PowerUsedPerInjGas", PowerUsedPerFluid.InjectionGas)
            .ChangeValue("PowerUsedPerInjWater", PowerUsedPerFluid.InjectionWater)
            .ChangeValue("OilValue", OilValue)
            .ChangeValue("GasValue", GasValue)
            .ChangeValue("WaterValue", WaterValue)
            .ChangeValue("UdfValue", UdfValue)
            .ChangeValue("GhgCost", GhgCost)
            .ChangeValue("PowerCost", PowerCost)
            .ChangeValue("ValueOfOilToStepParent", ValueOfOilToStepParent)
            .ChangeValue("ValueOfGasToStepParent", ValueOfGasToStepParent)
            .ChangeValue("ValueOfWaterToStepParent", ValueOfWaterToStepParent)
            .ChangeValue("IsLiftGasSupply", IsLiftGasSupply)
            .ChangeValue("IsLiftGasCompressor", IsLiftGasCompressor)
            .ChangeValue("IsPowerSupply", IsPowerGenerator)
            .ChangeValue("FuelGas_Per_kW", FuelGas_Per_kW)
            .ChangeValue("FuelOil_Per_kW", FuelOil_Per_kW)
            .ChangeValue("FuelGasRateConstant", FuelGasRateConstant)
            .ChangeValue("FuelOilRateConstant", FuelOilRateConstant)
            .ChangeValue("FlareRateConstant", FlareRateConstant)
            .ChangeValue("FlareFraction", FlareFraction)
            .ChangeValue("IsGhgSource", IsGhgSource)
            .ChangeValue("CalculateGhgFromComposition", CalculateGhgFromCompositionFlag)
            .ChangeValue("CO2_Per_Kscf", CO2_Per_Kscf)
            .ChangeValue("CO2_Per_Stb", CO2_Per_Stb)
            .ChangeValue("IsCalendarDayConstraint", IsCalendarDayConstraint)
            .ChangeValue("AbandonmentWaterCut", TopChoke.AbandonmentWaterCut)
            .ChangeValue("AbandonmentGOR", TopChoke.AbandonmentPGOR)
            .ChangeValue("AbandonmentOilRate", TopChoke.AbandonmentOilRate)
            .ChangeValue("AbandonmentGasRate", TopChoke.AbandonmentGasRate)
            .ChangeValue("OilCarryThroughFactor", TopChoke.OilCarryThroughFactor)
            .ChangeValue("WaterCarryThroughFactor", TopChoke.WaterCarryThroughFactor)
            .ChangeValue("GasCarryThroughFactor", TopChoke.GasCarryThroughFactor)
            .ChangeValue("UdfCarryThroughFactor", TopChoke.UdfCarryThroughFactor)
            .ChangeValue("FractionToStepParent", TopChoke.FractionToStepParent.ToString)
            .ChangeValue("ConstraintType", TopChoke.ConstraintType.ToString)
            .ChangeValue("UseTransformationFactors", UseTransformationFactors)
            .ChangeValue("OilToOilTransFactor", OilToOilTransFactor)
            .ChangeValue("OilToGasTransFactor", OilToGasTransFactor)
            .ChangeValue("OilToWaterTransFactor", OilToWaterTransFactor)
            .ChangeValue("OilToUdfTransFactor", OilToUdfTransFactor)
            .ChangeValue("GasToOilTransFactor", GasToOilTransFactor)
            .ChangeValue("GasToGasTransFactor", GasToGasTransFactor)
            .ChangeValue("GasToWaterTransFactor", GasToWaterTransFactor)
            .ChangeValue("GasToUdfTransFactor", GasToUdfTransFactor)
            .ChangeValue("WaterToOilTransFactor", WaterToOilTransFactor)
            .ChangeValue("WaterToGasTransFactor", WaterToGasTransFactor)
            .ChangeValue("WaterToWaterTransFactor", WaterToWaterTransFactor)
            .ChangeValue("WaterToUdfTransFactor", WaterToUdfTransFactor)
            .ChangeValue("UdfToOilTransFactor", UdfToOilTransFactor)
            .ChangeValue("UdfToGasTransFactor", UdfToGasTransFactor)
            .ChangeValue("UdfToWaterTransFactor", UdfToWaterTransFactor)
            .ChangeValue("UdfToUdfTransFactor", UdfToUdfTransFactor)
            .ChangeValue("ControllablePressureDrop", TopChoke.ControllablePressureDrop)
            ' Unlike the other enums, the calculation type is passed as the enum value rather than
            ' its name.
            .ChangeValue("PressureCalcType", PressureCalcType)
            ' Each table is stored as a byte array produced from the list, the inverse of the
            ' conversion used on read.
            .ChangeValue("PressureCalcCompressionRatios", ConvertDoubleArrayToByteArray(PressureCalcCompressionRatios.ToArray(), False))
            .ChangeValue("PressureCalcGasRates", ConvertDoubleArrayToByteArray(PressureCalcGasRates.ToArray(), False))
            .ChangeValue("PressureCalcHeads", ConvertDoubleArrayToByteArray(PressureCalcHeads.ToArray(), False))
            .ChangeValue("PressureCalcLiquidRates", ConvertDoubleArrayToByteArray(PressureCalcLiquidRates.ToArray(), False))
            .ChangeValue("MaxPressureResidual", MaxPressureResidual)
            .ChangeValue("ManifoldPressureLimit", ManifoldPressureLimit)
            .ChangeValue("ManifoldPressLimitType", ManifoldPressureConstraintType.ToString)
            .ChangeValue("ThpLimit", ThpLimit)
            .ChangeValue("ThpLimitType", ThpLimitType.ToString)
            .ChangeValue("ThpLimitOption", ThpLimitOption.ToString)
            .ChangeValue("PipelineTableEntity", TopPipelineId)
            .ChangeValue("AllowTubingExtrapolation", IsAllowedToExtrapolatePipelineTable)
            .ChangeValue("NodeToPipelineDatumShift", NodeToPipelineDatumShift)
            .ChangeValue("PressureDatumShiftOption", PressureDatumShiftOption.ToString)
            .ChangeValue("BhpConstant_Fixed", BhpConstant_Fixed)
            .ChangeValue("dBhp_dOil_Fixed", dBhp_dOil_Fixed)
            .ChangeValue("dBhp_dGas_Fixed", dBhp_dGas_Fixed)
            .ChangeValue("dBhp_dWater_Fixed", dBhp_dWater_Fixed)
            .ChangeValue("dBhp_dThp_Fixed", dBhp_dThp_Fixed)
            .ChangeValue("IsProportionalToPressure", TopChoke.IsProportionalToPressure)
            .ChangeValue("ReferencePressure", TopChoke.ReferencePressure)
            .ChangeValue("FractionAtZeroPressure", TopChoke.FractionAtZeroPressure)
            .ChangeValue("Uptime", UptimeFactor)
            .ChangeValue("UptimeOption", UptimeOption.ToString)
            .ChangeValue("TwoParentUptimeOption", TwoParentUptimeOption.ToString)
            ' Every status ranked above Disabled, such as AncestorDisabled or abandoned states, is
            ' saved as True; reading re-derives those states from the parent.
            If Status > NodeStates.Disabled Then
                .ChangeValue("Enabled", "True")
            Else
                .ChangeValue("Enabled", "False")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Declares the table and typed columns of the insertion; each name must match those used by
    ''' WritePropertiesToSqlInsertion and ReadPropertiesFromRecordSet.
    ''' </summary>
    Friend Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion
        Dim NewSqlInsertion As New SqlInsertion(Database) With {.TableName = "GUIPlatforms"}
        With NewSqlInsertion
            ' The Run column is declared here but not filled by WritePropertiesToSqlInsertion.
            .AddField("Run", Nothing, FutureDataType.ftString)
            .AddField("Node", Nothing, FutureDataType.ftString)
            .AddField("OilValue", Nothing, FutureDataType.ftdouble)
            .AddField("GasValue", Nothing, FutureDataType.ftdouble)
            .AddField("WaterValue", Nothing, FutureDataType.ftdouble)
            .AddField("UdfValue", Nothing, FutureDataType.ftdouble)
            .AddField("GhgCost", Nothing, FutureDataType.ftdouble)
            .AddField("PowerCost", Nothing, FutureDataType.ftdouble)
            .AddField("MaxLiquidRate", Nothing, FutureDataType.ftdouble)
            .AddField("MaxOilRate", Nothing, FutureDataType.ftdouble)
            .AddField("MaxWaterRate", Nothing, FutureDataType.ftdouble)
            .AddField("MaxGasRate", Nothing, FutureDataType.ftdouble)
            .AddField("MaxProdGasRate", Nothing, FutureDataType.ftdouble)
            .AddField("MaxLiftGasRate", Nothing, FutureDataType.ftdouble)
            .AddField("LiftGasUsedConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("UdfConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("WaterCutConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("TGLRConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("TglrConstraintOption", Nothing, FutureDataType.ftString)
            .AddField("TGORConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("PGORConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("CO2FractionConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("H2SFractionConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("InjectionGasConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("InjectionWaterConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("PowerConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("GhgConstraint", Nothing, FutureDataType.ftdouble)
            .AddField("MaxWellCount", Nothing, FutureDataType.ftdouble)
            .AddField("PowerUsedConstant", Nothing, FutureDataType.ftdouble)
            .AddField("PowerUsedPerOil", Nothing, FutureDataType.ftdouble)
            .AddField("PowerUsedPerTotalGas", Nothing, FutureDataType.ftdouble)
            .AddField("PowerUsedPerLiftGas", Nothing, FutureDataType.ftdouble)
            .AddField("PowerUsedPerWater", Nothing, FutureDataType.ftdouble)
            .AddField("PowerUsedPerInjGas", Nothing, FutureDataType.ftdouble)
            .AddField("PowerUsedPerInjWater", Nothing, FutureDataType.ftdouble)
            .AddField("ValueOfOilToStepParent", Nothing, FutureDataType.ftdouble)
            .AddField("ValueOfGasToStepParent", Nothing, FutureDataType.ftdouble)
            .AddField("ValueOfWaterToStepParent", Nothing, FutureDataType.ftdouble)
            .AddField("ReversibleParentFlow", Nothing, FutureDataType.ftBoolean)
            .AddField("ReversibleStepParentFlow", Nothing, FutureDataType.ftBoolean)
            .AddField("IsLiftGasSupply", Nothing, FutureDataType.ftBoolean)
            .AddField("IsLiftGasCompressor", Nothing, FutureDataType.ftBoolean)
            .AddField("IsPowerSupply", Nothing, FutureDataType.ftBoolean)
            .AddField("FuelGas_Per_kW", Nothing, FutureDataType.ftdouble)
            .AddField("FuelOil_Per_kW", Nothing, FutureDataType.ftdouble)
            .AddField("FuelGasRateConstant", Nothing, FutureDataType.ftdouble)
            .AddField("FuelOilRateConstant", Nothing, FutureDataType.ftdouble)
            .AddField("FlareRateConstant", Nothing, FutureDataType.ftdouble)
            .AddField("FlareFraction", Nothing, FutureDataType.ftdouble)
            .AddField("IsGhgSource", Nothing, FutureDataType.ftBoolean)
            .AddField("CalculateGhgFromComposition", Nothing, FutureDataType.ftBoolean)
            .AddField("CO2_Per_Kscf", Nothing, FutureDataType.ftdouble)
            .AddField("CO2_Per_Stb", Nothing, FutureDataType.ftdouble)
            .AddField("IsCalendarDayConstraint", Nothing, FutureDataType.ftBoolean)
            .AddField("AbandonmentWaterCut", Nothing, FutureDataType.ftdouble)
            .AddField("AbandonmentGOR", Nothing, FutureDataType.ftdouble)
            .AddField("AbandonmentOilRate", Nothing, FutureDataType.ftdouble)
            .AddField("AbandonmentGasRate", Nothing, FutureDataType.ftdouble)
            .AddField("OilCarryThroughFactor", Nothing, FutureDataType.ftdouble)
            .AddField("WaterCarryThroughFactor", Nothing, FutureDataType.ftdouble)
            .AddField("GasCarryThroughFactor", Nothing, FutureDataType.ftdouble)
            .AddField("UdfCarryThroughFactor", Nothing, FutureDataType.ftdouble)
            .AddField("FractionToStepParent", Nothing, FutureDataType.ftString)
            .AddField("ConstraintType", Nothing, FutureDataType.ftString)
            .AddField("UseTransformationFactors", Nothing, FutureDataType.ftBoolean)
            .AddField("OilToOilTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("OilToGasTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("OilToWaterTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("OilToUdfTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("GasToOilTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("GasToGasTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("GasToWaterTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("GasToUdfTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("WaterToOilTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("WaterToGasTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("WaterToWaterTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("WaterToUdfTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("UdfToOilTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("UdfToGasTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("UdfToWaterTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("UdfToUdfTransFactor", Nothing, FutureDataType.ftdouble)
            .AddField("PressureCalcType", Nothing, FutureDataType.ftString)
            .AddField("PressureCalcCompressionRatios", Nothing, FutureDataType.ftBinaryLargeObject)
            .AddField("PressureCalcGasRates", Nothing, FutureDataType.ftBinaryLargeObject)
            .AddField("PressureCalcHeads", Nothing, FutureDataType.ftBinaryLargeObject)
            .AddField("PressureCalcLiquidRates", Nothing, FutureDataType.ftBinaryLargeObject)
            .AddField("NodeToPipelineDatumShift", Nothing, FutureDataType.ftdouble)
            .AddField("PressureDatumShiftOption", Nothing, FutureDataType.ftString)
            .AddField("ControllablePressureDrop", Nothing, FutureDataType.ftBoolean)
            .AddField("MaxPressureResidual", Nothing, FutureDataType.ftdouble)
            .AddField("ManifoldPressureLimit", Nothing, FutureDataType.ftdouble)
            .AddField("ManifoldPressLimitType", Nothing, FutureDataType.ftString)
            .AddField("ThpLimit", Nothing, FutureDataType.ftdouble)
            .AddField("ThpLimitType", Nothing, FutureDataType.ftString)
            .AddField("ThpLimitOption", Nothing, FutureDataType.ftString)
            .AddField("PipelineTableEntity", Nothing, FutureDataType.ftString)
            .AddField("AllowTubingExtrapolation", Nothing, FutureDataType.ftBoolean)
            .AddField("BhpConstant_Fixed", Nothing, FutureDataType.ftdouble)
            .AddField("dBhp_dOil_Fixed", Nothing, FutureDataType.ftdouble)
            .AddField("dBhp_dGas_Fixed", Nothing, FutureDataType.ftdouble)
            .AddField("dBhp_dWater_Fixed", Nothing, FutureDataType.ftdouble)
            .AddField("dBhp_dThp_Fixed", Nothing, FutureDataType.ftdouble)
            .AddField("IsProportionalToPressure", Nothing, FutureDataType.ftBoolean)
            .AddField("ReferencePressure", Nothing, FutureDataType.ftdouble)
            .AddField("FractionAtZeroPressure", Nothing, FutureDataType.ftdouble)
            .AddField("Uptime", Nothing, FutureDataType.ftdouble)
            .AddField("UptimeOption", Nothing, FutureDataType.ftString)
            .AddField("TwoParentUptimeOption", Nothing, FutureDataType.ftString)
            .AddField("Enabled", Nothing, FutureDataType.ftString)
        End With
        Return NewSqlInsertion
    End Function
#End Region

#Region "Pressure Calculations"

#Region "Properties"
    ''' <summary>
    ''' None turns pressure calculation off; the two table types are the ones
    ''' RegularisePressureCalcLists and IsPressureCalcWithTurndown handle.
    ''' </summary>
    Public Enum PressureCalcTypes
        None
        Linear
        VfpTable
        CompressionRatioVsGasRateTable
        HeadVsLiquidRateTable
    End Enum

    Private m_PressureCalcType As PressureCalcTypes = PressureCalcTypes.None

    Public Overridable Property PressureCalcType As PressureCalcTypes
        Get
            Return m_PressureCalcType
        End Get
        Set(value As PressureCalcTypes)
            m_PressureCalcType = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Any type other than None counts as calculating pressures, even when its table or pipeline is
    ''' empty.
    ''' </summary>
    Public ReadOnly Property IsCalculatingPressures() As Boolean
        Get
            If PressureCalcType = PressureCalcTypes.None Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' True only for the two lookup-table types.
    ''' </summary>
    Friend ReadOnly Property IsPressureCalcWithTurndown() As Boolean
        Get
            If PressureCalcType = PressureCalcTypes.HeadVsLiquidRateTable Or PressureCalcType = PressureCalcTypes.CompressionRatioVsGasRateTable Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' True only when the chosen type actually has data: a pipeline id for VfpTable, or a non-empty
    ''' dependent list for the two table types.
    ''' </summary>
    Friend ReadOnly Property IsUsingPressureTable As Boolean
        Get
            If (PressureCalcType = PressureCalcTypes.VfpTable And Not String.IsNullOrWhiteSpace(TopPipelineId)) _
            Or (PressureCalcType = PressureCalcTypes.HeadVsLiquidRateTable And PressureCalcHeads.Count > 0) _
            Or (PressureCalcType = PressureCalcTypes.CompressionRatioVsGasRateTable And PressureCalcCompressionRatios.Count > 0) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#Region "Flows reversed due to low reservoir, manifold or pipeline input pressures"

    Public Property ReversibleStepParentFlow As Boolean
        Get
            ' Any pressure calculation disables step-parent flow reversal whatever the stored
            ' flag.
            If PressureCalcType <> PressureCalcTypes.None Then Return False
            If Not Node.StepParentNode Is Nothing Then
                ' Reversal applies only to variable fractions to the step parent; single variable
                ' or fixed fractions report False.
                If TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.VariableFractions Then
                    Return m_ReversibleStepParentFlow
                End If
            End If
            Return False
        End Get
        Set(value As Boolean)
            m_ReversibleStepParentFlow = value
        End Set
    End Property

    Public Property ReversibleParentFlow As Boolean
        Get
            ' Any pressure calculation disables parent flow reversal whatever the stored flag.
            If PressureCalcType <> PressureCalcTypes.None Then Return False
            Return m_ReversibleParentFlow
        End Get
        Set(value As Boolean)
            m_ReversibleParentFlow = value
        End Set
    End Property

#End Region 'Flows reversed due to low reservoir, manifold or pipeline input pressures

#End Region '----------- Pressure Calcs ------------

#Region "NOT CORE FUTURE MODELLING FEATURES"

#Region "Gas Lift"

    ''' <summary>
    ''' Leaves the choke unset; only the scenario constructor below creates one.
    ''' </summary>
    Public Sub New()

    End Sub

    Friend Sub New(ByVal Parent_Scenario As Scenario, ByVal ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
        ' Every node built for a scenario gets its own top choke linked back to these properties.
        m_Choke = New Choke
        m_Choke.ParentNode = Me
        m_UptimeFactor = 1
    End Sub

    Public Property IsLiftGasSupply As Boolean
        Get
            ' Outside production networks a node is never a lift-gas supply, whatever was stored.
            If Me.Node.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then Return m_IsLiftGasSupply
            Return False
        End Get
        Set(value As Boolean)
            m_IsLiftGasSupply = value
        End Set
    End Property

    ''' <summary>
    ''' True when there is no pipeline and no rate dependence, so bottom-hole minus tubing-head
    ''' pressure does not vary with flow.
    ''' </summary>
    ReadOnly Property IsWithFlowIndependentBhpMinusThp() As Boolean
        Get
            If Not String.IsNullOrWhiteSpace(TopPipelineId) Then Return False
            If dBhp_dGas_Fixed <> 0 Or dBhp_dOil_Fixed <> 0 Or dBhp_dWater_Fixed <> 0 Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' True for a non-well node with a pipeline and pressure calculation, no step children, and
    ''' children that are all wells without their own pipeline, where every child not disabled
    ''' calculates pressures.
    ''' </summary>
    ReadOnly Property IsMultiCompletionWell() As Boolean
        Get
            ' Set up front so that a loop that ends without finding a failing child, including one
            ' over no children, returns True.
            IsMultiCompletionWell = True
            If Node.NodeTypeIsBase Or Not IsCalculatingPressures Or String.IsNullOrWhiteSpace(TopPipelineId) Then
                Return False
            ElseIf Node.StepChildNodes.Count > 0 Then
                Return False
            Else
                For Each ChildNode In Node.ChildNodes
                    Dim ChildNodeProperties As NodeProperties
                    ChildNodeProperties = ChildNode(ParentScenario)
                    If ChildNode.NodeTypeIsBase = False Then Return False
                    If Not String.IsNullOrWhiteSpace(ChildNodeProperties.TopPipelineId) Then Return False
                    ' Disabled children are excused from the pressure-calculation requirement but
                    ' still must be wells without a pipeline.
                    If ChildNodeProperties.Status <> NodeStates.Disabled Then
                        If ChildNodeProperties.IsCalculatingPressures = False Then Return False
                    End If
                Next
            End If
        End Get
    End Property

    ''' <summary>
    ''' If True - then use a manifold pressure parameter to control the resource use, so that adds don't conflict, and keep the manifold pressure constraint.
    ''' If False  - the compressor intereacts with the pipeline table, allowing extrapolation of tables, but enforcing the inlet manifold pressure constraint.
    ''' </summary>
    Public Property IsLiftGasCompressor As Boolean
        Get
            ' Outside production networks a node is never a lift-gas compressor, whatever was
            ' stored.
            If Me.Node.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then Return m_IsLiftGasCompressor
            Return False
        End Get
        Set(value As Boolean)
            m_IsLiftGasCompressor = value
        End Set
    End Property

    Public Property IsPowerGenerator As Boolean
        Get
            ' A forecast that ignores power and greenhouse gas treats every node as a
            ' non-generator; the stored flag is kept for saving.
            If ParentModel.MeAsForecastRun IsNot Nothing AndAlso ParentModel.MeAsForecastRun.ForecastDefinition.IgnorePowerAndGhg Then Return False
            Return m_IsPowerGenerator
        End Get
        Set(value As Boolean)
            m_IsPowerGenerator = value
        End Set
    End Property


    Public Property IsGhgSource As Boolean
        Get
            ' Same rule as IsPowerGenerator: ignored during a forecast that skips power and
            ' greenhouse gas.
            If ParentModel.MeAsForecastRun IsNot Nothing AndAlso ParentModel.MeAsForecastRun.ForecastDefinition.IgnorePowerAndGhg Then Return False
            Return m_IsGhgSource
        End Get
        Set(value As Boolean)
            m_IsGhgSource = value
        End Set
    End Property

    Public Property CO2_Per_Kscf As Double
        Get
            ' Only a positive stored value overrides the node default; NaN, 0 and negatives all
            ' fall back.
            If m_CO2_Per_Kscf > 0 Then Return m_CO2_Per_Kscf
            Return Node.CO2_PER_KSCF
        End Get
        Set(value As Double)
            m_CO2_Per_Kscf = value
        End Set
    End Property

    Public Property CO2_Per_Stb As Double
        Get
            ' Same fallback rule as CO2_Per_Kscf.
            If m_CO2_Per_Stb > 0 Then Return m_CO2_Per_Stb
            Return Node.CO2_PER_STB
        End Get
        Set(value As Double)
            m_CO2_Per_Stb = value
        End Set
    End Property

    Public Property FuelGas_Per_kW As Double
        Get
            Return m_FuelGas_Per_kW
        End Get
        Set(value As Double)
            ' Negative values become 0; NaN also fails the test and becomes 0.
            If value >= 0 Then
                m_FuelGas_Per_kW = value
            Else
                m_FuelGas_Per_kW = 0
            End If
        End Set
    End Property

    Public Property FuelGasRateConstant As Double
        Get
            Return m_FuelGasRateConstant
        End Get
        Set(value As Double)
            ' Same rule as FuelGas_Per_kW: negatives and NaN are stored as 0.
            If value >= 0 Then
                m_FuelGasRateConstant = value
            Else
                m_FuelGasRateConstant = 0
            End If
        End Set
    End Property

    Public Property FuelOilRateConstant As Double
        Get
            Return m_FuelOilRateConstant
        End Get
        Set(value As Double)
            ' Same rule: negatives and NaN are stored as 0.
            If value >= 0 Then
                m_FuelOilRateConstant = value
            Else
                m_FuelOilRateConstant = 0
            End If
        End Set
    End Property


    Public Property FlareRateConstant As Double
        Get
            ' When practically all gas is flared, the constant flare rate is reported as 0 while
            ' the stored value is kept.
            If FlareFraction > 0.9999 Then Return 0
            Return m_FlareRateConstant
        End Get
        Set(value As Double)
            ' Negatives and NaN are stored as 0.
            If value >= 0 Then
                m_FlareRateConstant = value
            Else
                m_FlareRateConstant = 0
            End If
        End Set
    End Property

    Public Property FlareFraction As Double
        Get
            Return m_FlareFraction
        End Get
        Set(value As Double)
            ' Values are clamped to 0 to 1; NaN fails both comparisons and becomes 0.
            If value >= 0 And value <= 1 Then
                m_FlareFraction = value
            ElseIf value > 1 Then
                m_FlareFraction = 1
            Else
                m_FlareFraction = 0
            End If
        End Set
    End Property

    Public Property FuelOil_Per_kW As Double
        Get
            Return m_FuelOil_Per_kW
        End Get
        Set(value As Double)
            ' Negatives and NaN are stored as 0.
            If value >= 0 Then
                m_FuelOil_Per_kW = value
            Else
                m_FuelOil_Per_kW = 0
            End If
        End Set
    End Property

    Public ReadOnly Property IsUsingFuelGasOrFlare As Boolean
        Get
            ' A power generator counts only when it burns gas per kW; a constant fuel rate, a
            ' flare fraction or a flare rate counts on its own.
            If (IsPowerGenerator And FuelGas_Per_kW > 0) Or (FuelGasRateConstant > 0) Or (FlareFraction > 0) Or (FlareRateConstant > 0) Then Return True
            Return False
        End Get
    End Property

    Public ReadOnly Property IsLiftGasSupplierToParentProvider As Boolean
        Get
            ' A supply that is not a compressor passes its gas up to a parent provider instead of
            ' providing it itself.
            If IsLiftGasSupply And Not IsLiftGasCompressor Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' An explicit True or False is returned as stored; otherwise a supply that is also a
    ''' compressor provides, and a non-supply provides when any child supplies its parent provider.
    ''' </summary>
    Public ReadOnly Property IsLiftGasProvider As Boolean
        Get
            IsLiftGasProvider = False
            Select Case m_IsLiftGasProvider
                Case TriState.True
                    IsLiftGasProvider = True
                Case TriState.False
                    IsLiftGasProvider = False
                Case TriState.UseDefault
                    If IsLiftGasSupply Then
                        If IsLiftGasCompressor Then IsLiftGasProvider = True
                    Else
                        For Each ChildNodeProperties In GetChildNodeProperties()
                            If ChildNodeProperties.IsLiftGasSupplierToParentProvider Then
                                IsLiftGasProvider = True
                                Exit For
                            End If
                        Next
                    End If
                    ' During a forecast run the worked-out answer is stored in the tri-state, so
                    ' later reads skip the child scan; outside a forecast it is recomputed on
                    ' every read.
                    If Not ParentModel.MeAsForecastRun Is Nothing Then
                        If IsLiftGasProvider Then
                            m_IsLiftGasProvider = TriState.True
                        Else
                            m_IsLiftGasProvider = TriState.False
                        End If
                    End If
            End Select
        End Get
    End Property

#End Region

#End Region 'NOT CORE FUTURE MODELLING FEATURES

#Region "Lookup Table Calculations"

    ''' <summary>
    ''' Lookup tables as parallel lists: compression ratio by gas rate, and head by liquid rate.
    ''' Each pair must keep equal lengths.
    ''' </summary>
    Public PressureCalcCompressionRatios As New List(Of Double)
    Public PressureCalcGasRates As New List(Of Double)
    Public PressureCalcHeads As New List(Of Double)
    Public PressureCalcLiquidRates As New List(Of Double)

#End Region 'Lookup Table Calculations

#Region "Constraints Viewing"

#Region "Pressure Values"
    Public Property dBhp_dThp_Fixed As Double
        Set(value As Double)
            ' Values below 0.2 are raised to 0.2; NaN fails the test and is stored as it is.
            If value < 0.2 Then value = 0.2
            m_dBhp_dThp_Fixed = value
        End Set
        Get
            Return m_dBhp_dThp_Fixed
        End Get
    End Property

    Public Property BhpConstant_Fixed As Double
        Set(value As Double)
            ' NaN or infinite values are stored as 0; the three rate derivatives below follow the
            ' same rule.
            If IsInfinityOrNaN(value) Then value = 0
            m_BhpConstant_Fixed = value
        End Set
        Get
            Return m_BhpConstant_Fixed
        End Get
    End Property

    Public Property dBhp_dOil_Fixed As Double
        Set(value As Double)
            If IsInfinityOrNaN(value) Then value = 0
            m_dBhp_dOil_Fixed = value
        End Set
        Get
            Return m_dBhp_dOil_Fixed
        End Get
    End Property

    Public Property dBhp_dGas_Fixed As Double
        Set(value As Double)
            If IsInfinityOrNaN(value) Then value = 0
            m_dBhp_dGas_Fixed = value
        End Set
        Get
            Return m_dBhp_dGas_Fixed
        End Get
    End Property

    Public Property dBhp_dWater_Fixed As Double
        Set(value As Double)
            If IsInfinityOrNaN(value) Then value = 0
            m_dBhp_dWater_Fixed = value
        End Set
        Get
            Return m_dBhp_dWater_Fixed
        End Get
    End Property
#End Region 'Pressure Values

    Private m_BhpConstant_Fixed As Double
    Private m_dBhp_dOil_Fixed As Double
    Private m_dBhp_dGas_Fixed As Double
    Private m_dBhp_dWater_Fixed As Double
    ''' <summary>
    ''' Starts at 1, matching the database default when the field is null.
    ''' </summary>
    Private m_dBhp_dThp_Fixed As Double = 1


#End Region 'Constraints Viewing

#Region "Objective Function Values"

#Region "Current User Colours"

    ''' <summary>
    ''' Oil defaults to 1 and gas to 0.1; water, udf, greenhouse-gas cost and power cost start at 0.
    ''' </summary>
    Private Const OILVALUE_DEFAULT As Double = 1
    Private Const GASVALUE_DEFAULT As Double = 0.1

    Private m_OilValue As Double = OILVALUE_DEFAULT
    Private m_GasValue As Double = GASVALUE_DEFAULT
    Public m_WaterValue As Double
    Public m_UdfValue As Double


    Public m_GhgCost As Double
    Public m_PowerCost As Double

    Public Property OilValue As Double
        Get
            Return m_OilValue
        End Get
        Set(value As Double)
            ' A NaN value is stored as 0; every objective value and cost setter below follows the
            ' same rule.
            If Double.IsNaN(value) Then value = 0
            m_OilValue = value
        End Set
    End Property

    Public Property GasValue As Double
        Get
            Return m_GasValue
        End Get
        Set(value As Double)
            If Double.IsNaN(value) Then value = 0
            m_GasValue = value
        End Set
    End Property

    Public Property WaterValue As Double
        Get
            Return m_WaterValue
        End Get
        Set(value As Double)
            If Double.IsNaN(value) Then value = 0
            m_WaterValue = value
        End Set
    End Property

    Public Property UdfValue As Double
        Get
            Return m_UdfValue
        End Get
        Set(value As Double)
            If Double.IsNaN(value) Then value = 0
            m_UdfValue = value
        End Set
    End Property

    Public Property GhgCost As Double
        Get
            Return m_GhgCost
        End Get
        Set(value As Double)
            If Double.IsNaN(value) Then value = 0
            m_GhgCost = value
        End Set
    End Property

    Public Property PowerCost As Double
        Get
            Return m_PowerCost
        End Get
        Set(value As Double)
            If Double.IsNaN(value) Then value = 0
            m_PowerCost = value
        End Set
    End Property

#End Region
#End Region

#Region "Scheduling and Current Use Properties"

    ''' <summary>
    ''' True for a non-well, non-head node in a production network whose top choke uses fixed
    ''' fractions to the step parent.
    ''' </summary>
    ReadOnly Property IsFractionsToStepParentChangeableConstants As Boolean
        Get
            Dim ThisNode As Node = Node
            If Not ThisNode.NodeTypeIsBase And ThisNode.ParentNetwork.NetworkType = NetworkTypeList.ftProduction And Not ThisNode.IsHeadNode And TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.Fixed Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Releases the cached pipeline table before the base class deletes the rest.
    ''' </summary>
    Friend Overrides Sub Delete()
        DeletePipeline()
        MyBase.Delete()
    End Sub

#End Region

#Region "Status"

    ''' <summary>
    ''' Starts enabled; the order of NodeStates values matters because status rules compare states
    ''' with greater-than.
    ''' </summary>
    Private m_Status As NodeStates = NodeStates.Enabled

    ''' <summary>
    ''' Setting a status, even the same one, re-derives every child's status and then resets the
    ''' node's collective status.
    ''' </summary>
    Public Overridable Property Status As NodeStates
        Get
            Return m_Status
        End Get
        Set(value As NodeStates)
            m_Status = value
            ' Each child updates itself against this new status, and its own Status setter then
            ' carries on to its children, so the change spreads through the whole subtree.
            For Each ChildNodeProperties In GetChildNodeProperties()
                ChildNodeProperties.UpdateStatusWithChangeInParentStatus()
            Next
            Node.ResetCollectiveStatus()
        End Set
    End Property

    ''' <summary>
    ''' Adjusts this node's status after its parent changed; the parent's properties must exist, so
    ''' it is never called on a head node.
    ''' </summary>
    Friend Sub UpdateStatusWithChangeInParentStatus() 'Effectively the recursive 'Enable' function
        Dim ParentStatus As NodeStates = ParentNodeProperties.Status
        Select Case ParentStatus
            Case NodeStates.Enabled, NodeStates.ShutInForCurrentTimestep
                ' A live parent re-enables children that were disabled only through an ancestor;
                ' children disabled in their own right stay disabled.
                If Status = NodeStates.AncestorDisabled Then Status = NodeStates.Enabled
            Case NodeStates.AbandonedInImpactCalculation, NodeStates.Abandoned
                ' An abandoned parent caps the child at the parent's state, so a child ranked
                ' above it is brought down to it.
                If Status > ParentStatus Then Status = ParentStatus
            Case NodeStates.Disabled, NodeStates.AncestorDisabled
                ' A disabled parent marks every child ranked above AncestorDisabled as
                ' AncestorDisabled, leaving directly disabled children as they are.
                If Status > NodeStates.AncestorDisabled Then Status = NodeStates.AncestorDisabled
            Case Else
                ' Any other parent status raises an exception naming that status.
                Throw New FutureException("Unexpected node status (" & ParentStatus.ToString & "). Please contact support - tel +1 555 0100 or email support@vendor.example. ")
        End Select
    End Sub

    Friend Sub SetAbandonment(Reason As String, DateAbandoned As Date)
        ' Setting the status first cascades the abandonment to the children before the reason and
        ' date are stored.
        Status = NodeStates.Abandoned
        m_AbandonmentReason = Reason
        m_DateAbandoned = DateAbandoned
    End Sub

    ''' <summary>
    ''' The stored reason is reported only while the node is abandoned; otherwise an empty string.
    ''' </summary>
    Friend ReadOnly Property AbandonmentReason As String
        Get
            If Status = NodeStates.Abandoned Then
                Return m_AbandonmentReason
            Else
                Return ""
            End If
        End Get
    End Property
    Private m_AbandonmentReason As String

    ''' <summary>
    ''' The stored date is reported only while the node is abandoned; otherwise Date.MaxValue,
    ''' meaning never.
    ''' </summary>
    Friend ReadOnly Property DateAbandoned As Date
        Get
            If Status = NodeStates.Abandoned Then
                Return m_DateAbandoned
            Else
                Return Date.MaxValue
            End If
        End Get
    End Property
    Private m_DateAbandoned As Date = Date.MaxValue

#End Region
End Class
