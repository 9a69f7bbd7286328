' Represents one node of a flow network and works out what that node can carry and produce. The
' node sits in a tree: a parent, an optional step-parent, child and step-child nodes, and
' connectors to nodes in other networks. SetUp_IsCapableOfReceivingFlow starts every fluid flag as
' true, and CheckProducibility then clears flags. That check reads the parent's and step-parent's
' flags, so it must run on parents before children. CheckForAProducibleLowerDestination reads its
' children's results, so it runs after them. For multi-completion wells,
' FindLocalSolutionForBhpInMultiCompletionWell brackets and solves for the BHP at which the tubing
' and the reservoir rates agree.
Imports FutureUtilities

Partial Public Class Node
    Inherits Activity
    Implements IEntityWithGUI
    Implements IEntityWithPrimaryDiagram

    ''' <summary>
    ''' When set, a zero maximum rate still clears the node's fluid flags in CheckProducibility,
    ''' even if the forecast ignores node constraints.
    ''' </summary>
    Public KeyNode As Boolean


#Region "Declarations"
    'Locks to guard HashSets used for PropogateNodeChange
    Private m_LockOnAllLowerNodesHashSet As New Object
    Private m_LockOnAllUpperNodesHashSet As New Object
    Private m_LockOnDirectLowerNodesHashSet As New Object
    Private m_LockOnDirectUpperNodesHashSet As New Object

    ''' <summary>
    ''' Starts true. CheckProducibility can set or clear it, and CheckForAProducibleLowerDestination
    ''' can only clear it.
    ''' </summary>
    Friend m_IsProducible As Boolean = True

    ''' <summary>
    ''' One flag per fluid index; CheckProducibility loops over indices 0 to 20. The wrapper on the
    ''' next line is a read-only view of this same set, so both must be recreated together.
    ''' </summary>
    Protected m_IsCapableOfReceivingFlow As FluidSet(Of Boolean)
    Private m_IsCapableOfReceivingFlow_ReadOnlyWrapper As ReadOnlyWrapperForFluidSet(Of Boolean)

    Public ManifoldPressure As Double
    Public OutletPressure As Double


    Private m_IsInUnstableFlow As Boolean = False
    Public ReportFlowPressureRelationFlag As Boolean = True
    Private m_ParentNetwork As Network

    Public Const MINIMUM_DBHP_DTHP As Double = 0.2

    Public RatesToParentCD As New DoubleFluidSet
    Friend LastNonZeroRatesCD As New DoubleFluidSet
    Friend LastNonZeroRatesToParentCD As New DoubleFluidSet
    Friend CO2ToParentCD As Double
    Friend H2SToParentCD As Double
    Public Const CO2_PER_KSCF_C1 As Double = 0.051
    Public Const CO2_PER_KSCF As Double = 0.0587
    Public Const CO2_PER_STB As Double = 0.417


    Private m_ProdGasIsIndeterminate As Boolean     'This flag is set to true when a Node has a condensate make, but there isn't a gas leg to get it from.
    '   This means a backpressure calc would only see the SG*Cut implications = 1/(MW_co*VCF) on the pressure gradient rather than the full condensate production impact = 1/(5.6146*GOR) on the gradient.
    '   This can then lead to an unphysical situation where the Node is held shut in, even though there is no other constraint on it. When the Node is held shut in, there is no well line to send the liquids to its parent 
    '   Node, or to the Node to which its step-child feeds. Having no gas flowing then means that, as seen in the well line, the pressure does become back pressure constrained.
    Private m_NetworkIndexNumber As Int16
    Private m_ConstraintsEffect As ConstraintsEffects = ConstraintsEffects.Unknown

    Private m_AllLowerNodes As HashSet(Of Node)
    Private m_AllUpperNodes As HashSet(Of Node)
    Private m_DirectLowerNodes As HashSet(Of Node)
    Private m_DirectUpperNodes As HashSet(Of Node)
    Protected m_ProducibleWellSegments As List(Of Well)
    Private m_OutsideTableBoundsWarningGiven As Boolean
    Private n_ShutInAsCauseOfNoFeasibleSolution As Integer
    Private graphicsReady As Boolean = False
    Public XCoordinate As Double = Double.NaN   '(in metres)
    Public YCoordinate As Double = Double.NaN   '(in metres)

    Public IsSalesPoint As Boolean = False

    Public SalesAllocationMethod As SalesAllocationMethods = SalesAllocationMethods.WellHeadRates
    Private m_PathProfilesForWellsInTranche As Dictionary(Of Well, DatabaseProductionProfile)
    Private m_NameOfCategoryForSalesAllocation As String
    Private m_CategoryForSalesAllocation As Category

    Private m_PriorEstOfPGTGR As Double
    Private m_PriorEstOfCO2TGR As Double
    Private m_PriorEstOfH2STGR As Double
    Private m_PriorEstOfOtherTGR As Double
    ''' <summary>
    ''' A VB array declared with upper bound 7, so it holds eight values, indices 0 to 7.
    ''' </summary>
    Private m_PriorEstOfCiTGR(7) As Double
    Private m_PriorEstOfN2TGR As Double
    Private m_PriorEstOfGasSpecificGravity As Double
    Private m_PriorEstOfTotalGasRate As Double
    Private m_PriorEstOfTotalGasToStepParentRate As Double
    Private m_FirstPriorEstimateHasBeenDone As Boolean
    Private m_PriorEstimateForGasCompositionHasBeenDoneForThisIteration As Boolean

    Friend RateToFromStepParentCompositionExpresssions As CompositionExpressionsSet

    Friend MostRecentManifoldPressureForNonZeroRates As Double    'Used in Well.SpecifyRateVersusManifoldPressure
    Private m_DateOfLastEncounterOfNegativeRatesInSingleVariableSplit As Date

    Friend SolutionValuesThatAreNotExpressionsHaveBeenReadFlag As Boolean

    'In a step > 1, these hold the values for THP and for Reservoir-line Rate-Limiting BHP
    'I think these are only need for (multi-) completion well-lines
    Friend PipelineEndPressureWithoutTurndownExpression As LinearExpression
    Protected m_ManifoldPressureLinearExpression As LinearExpression

    ''' <summary>
    ''' These multipliers start at 1, so until something changes them they leave the quantities they
    ''' multiply unchanged.
    ''' </summary>
    Friend GhgMultiplierAfterPlannedChanges As Double = 1D
    Friend PowerUsedMultiplierAfterPlannedChanges As Double = 1D
    Friend FuelConsumptionMultiplierAfterPlannedChanges As Double = 1D

    Private LiftGasSourceExpression As LinearExpression

    Private m_WeightedNodesForHistoricals As WeightedSet(Of Node)
    Protected m_RatesCdByWell As Dictionary(Of Well, DoubleFluidSet)

    ''' <summary>
    ''' These lists are created with the node, so they start out empty rather than Nothing.
    ''' </summary>
    Private m_ChildNodes As New List(Of Node)
    Private m_StepChildNodes As New List(Of Node)
    Private m_Connectors As New List(Of Connector)
    Private m_Curbs As New List(Of Curb)
    Private m_CurbsIndirectlySpecfied As New List(Of Curb)
    Private m_CurbsActiveInThisCalculation As New List(Of Curb)
    Private m_PlannedChanges As New List(Of PlannedChange)
    Private m_RecurrentPayments As New List(Of RecurrentPayment)
    Private m_Parent As Node
    Private m_StepParent As Node
    Private m_IsSubHead As Boolean = False
    Private m_Generation As Integer = 0
    Private Const TRIVIAL_PRESSURE_DIFFERENCE As Double = 1D
    ''' <summary>
    ''' Declared WithEvents so that events from the pictogram model can be handled in this class
    ''' with Handles clauses.
    ''' </summary>
    Private WithEvents m_PictogramProps As PictogramModel
    Private m_PipelineTableCalculation As PipelineTable_Calculation
    Private m_CompressorTableCalculation As CompressorTable_Calculation
    Private m_PumpTableCalculation As PumpTable_Calculation
    Protected m_NodeStatusReadFromDatabase As String


    ''' <summary>
    ''' Stays NotInitialized until something sets a collective status.
    ''' </summary>
    Private m_CollectiveStatus As CollectiveNodeStates = CollectiveNodeStates.NotInitialized
#End Region

    Public Sub New()
        'Nothing happens till the Node is added to the collection
    End Sub

    ''' <summary>
    ''' A node of the model, in no network until it is given a parent node or made a head node.
    ''' SetUpPropertyValues gives its scenario properties their defaults at once; a well does it
    ''' itself once its parents are set.
    ''' </summary>
    Public Sub New(ParentRun As Model, NameOfNode As String, SetUpPropertyValues As Boolean)
        MyBase.New(ParentRun, NameOfNode)
        ' Every node built by this constructor gets a pictogram model. A node built with the
        ' parameterless constructor has none, so LeftCoordinate, TopCoordinate and RotationAngle
        ' fall back to 0.
        m_PictogramProps = New PictogramModel(Me)
        If SetUpPropertyValues Then SetUpPropertyValuesForAllScenarios()
    End Sub

    Protected Overrides ReadOnly Property IsAssignableToReportingGroup As Boolean
        Get
            Return True
        End Get
    End Property


    Friend Property ProdGasIsIndeterminate() As Boolean
        Get
            Return m_ProdGasIsIndeterminate
        End Get
        Set(ByVal value As Boolean)
            m_ProdGasIsIndeterminate = value
        End Set
    End Property

    ''' <summary>
    ''' Returns NaN unless three things hold: pressures are being calculated, a manifold pressure
    ''' limit is set, and that limit is flagged as rate limiting. Otherwise it returns the limit.
    ''' </summary>
    Friend Function RateLimitingBoundOnManifoldPressure() As Double
        If Me.ForecastProperties.IsCalculatingPressures = False Then Return Double.NaN
        If Not Double.IsNaN(Me.ForecastProperties.ManifoldPressureLimit) And Me.ForecastProperties.ManifoldPressureConstraintIsRateLimiting = True Then Return Me.ForecastProperties.ManifoldPressureLimit
        Return Double.NaN
    End Function

    ''' <summary>
    ''' Tries a chain of bounds in order and keeps the first that is not NaN. First the node's own
    ''' THP bound, then its parent's rate-limiting manifold bound (head nodes skip this step). Last
    ''' comes a network default. In non-production networks this is the boundary pressure raised to
    ''' at least 500, so a boundary of 300 gives 500 and one of 800 gives 800. Production networks
    ''' use atmospheric pressure.
    ''' </summary>
    Friend Function RateLimitingBoundOnThpIncorporatingParentManifoldBound() As Double
        Dim BoundOnTHP As Double
        BoundOnTHP = RateLimitingBoundOnThp
        If Double.IsNaN(BoundOnTHP) And Me.IsHeadNode = False Then BoundOnTHP = ParentNode.RateLimitingBoundOnManifoldPressure
        If Double.IsNaN(BoundOnTHP) Then
            If Me.ParentNetwork.NetworkType <> NetworkTypeList.ftProduction Then
                BoundOnTHP = Me.ParentNetwork.ForecastProperties.BoundaryPressure
                If BoundOnTHP < 500 Then BoundOnTHP = 500
            Else
                BoundOnTHP = ATMOSPHERIC_PRESSURE 'One atmosphere
            End If
        End If
        Return BoundOnTHP
    End Function

    ''' <summary>
    ''' Adds up oil, gas and water over the enabled children that have a non-zero maximum fluid
    ''' rate. Each child's fluid rate at the given BHP is scaled by its time-step multiplier and
    ''' capped at MaxFluidRateCD divided by uptime. For example, 900 over uptime 0.9 gives a cap of
    ''' 1000, so a computed 1200 becomes 1000, and with OFR 0.6 that adds 600 to oil. The result is
    ''' split by the OFR, PGFR and WFR fractions.
    ''' </summary>
    Friend Function ReservoirRatesForMultiCompletionWell(ByVal Bhp As Double) As Double()
        Dim OilRate As Double
        Dim GasRate As Double
        Dim WatRate As Double
        Dim RateCap As Double
        Dim LimitedFluidRate As Double
        For Each DownholeSupply In Me.ChildNodes
            If DownholeSupply.ForecastProperties.Status = NodeStates.Enabled Then
                Dim MyGroupWell = DownholeSupply.AsWellSegment
                If MyGroupWell.MaxFluidRateIsNonZero Then
                    LimitedFluidRate = MyGroupWell.FluidFlowRate(Bhp) * MyGroupWell.RateMultiplierInCurrentTimeStep
                    If Not Double.IsNaN(MyGroupWell.MaxFluidRateCD) Then
                        RateCap = MyGroupWell.MaxFluidRateCD / MyGroupWell.ForecastProperties.Uptime
                        If LimitedFluidRate > RateCap Then LimitedFluidRate = RateCap
                    End If
                    ' Rates of zero or below add nothing, so a child that would take in flow at
                    ' this BHP does not reduce the totals.
                    If LimitedFluidRate > 0 Then
                        OilRate += MyGroupWell.OFR * LimitedFluidRate
                        GasRate += MyGroupWell.PGFR * LimitedFluidRate
                        WatRate += MyGroupWell.WFR * LimitedFluidRate
                    End If
                End If
            End If
        Next
        ' TubingFlowBhpMinusReservoirFlowBhp relies on this order: oil, gas, water.
        Return {OilRate, GasRate, WatRate}
    End Function

    ''' <summary>
    ''' Solves for the BHP at which TubingFlowBhpMinusReservoirFlowBhp is zero. It finds a lower
    ''' bound where the residual is zero or more. It then steps up in tenths of the search range
    ''' until the residual turns negative, and hands that bracket to the secant search. It returns
    ''' NaN when no such bracket exists.
    ''' </summary>
    Friend Function FindLocalSolutionForBhpInMultiCompletionWell() As Double
        Dim LocalSolution As Double
        Dim PressureLowerbound As Double
        Dim PressureUpperbound As Double
        Dim SolutionValueBelowUpperbound As Double
        Dim IncrementForFindingBrackets As Double
        Dim UpperboundFound As Boolean
        If Me.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            PressureLowerbound = Me.ParentNetwork.ForecastProperties.BoundaryPressure
        Else
            ' Starts at Double.MaxValue so that the first enabled child sets it; the bound ends as
            ' the lowest reservoir pressure among the enabled children.
            PressureLowerbound = Double.MaxValue
            For Each Wellsegment In Me.ChildNodes
                If Wellsegment.ForecastProperties.Status = NodeStates.Enabled Then
                    Dim ReservoirLineBhp = DirectCast(Wellsegment, Well).CurrentLocalReservoirPressure
                    If PressureLowerbound > ReservoirLineBhp Then PressureLowerbound = ReservoirLineBhp
                End If
            Next
        End If
        ' Not with >= also returns NaN when the residual itself is NaN, as well as when it is
        ' negative at the lower bound.
        If Not TubingFlowBhpMinusReservoirFlowBhp(PressureLowerbound) >= 0 Then Return Double.NaN
        UpperboundFound = False
        If Me.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            For Each Wellsegment In Me.ChildNodes
                If Wellsegment.ForecastProperties.Status = NodeStates.Enabled Then
                    Dim ReservoirLineBhp = DirectCast(Wellsegment, Well).CurrentLocalReservoirPressure
                    ' The upper bound starts at 0, the default for a Double, so it ends as the
                    ' highest enabled reservoir pressure. With no enabled child it stays 0 and the
                    ' check below returns NaN.
                    If PressureUpperbound < ReservoirLineBhp Then PressureUpperbound = ReservoirLineBhp
                End If
            Next
        Else
            PressureUpperbound = PressureLowerbound + 5000
        End If
        If PressureUpperbound <= PressureLowerbound Then Return Double.NaN
        SolutionValueBelowUpperbound = PressureLowerbound
        ' The range is scanned in ten equal steps. For example, bounds 1000 and 3000 give trial
        ' pressures 1200, 1400 and so on up to 3000. The first trial with a negative residual
        ' becomes the new upper bound.
        IncrementForFindingBrackets = (PressureUpperbound - PressureLowerbound) / 10
        Do
            SolutionValueBelowUpperbound += IncrementForFindingBrackets
            If TubingFlowBhpMinusReservoirFlowBhp(SolutionValueBelowUpperbound) < 0 Then
                UpperboundFound = True
                PressureUpperbound = SolutionValueBelowUpperbound
                Exit Do
            End If
        Loop While SolutionValueBelowUpperbound < PressureUpperbound - 0.000001
        If UpperboundFound = False Then Return Double.NaN
        ' The bracket runs from the original lower bound (residual zero or more) to the first
        ' trial with a negative residual. The target is 0 and the tolerance is 0.00001.
        LocalSolution = Utilities.FindXsuchThatfxEqualsC_Secant(AddressOf TubingFlowBhpMinusReservoirFlowBhp, 0#, PressureLowerbound, PressureUpperbound, 0.00001)
        Return LocalSolution
    End Function

    ''' <summary>
    ''' Takes a trial BHP and finds the reservoir rates at it. It turns those rates into pipeline
    ''' table parameters, with the lift value taken from ALQ_lm. It then gets the pressure the
    ''' pipeline table calculation returns for those parameters and THP_lm. The result is that
    ''' pressure minus the trial BHP, so zero means the tubing and the reservoir agree.
    ''' </summary>
    Friend Function TubingFlowBhpMinusReservoirFlowBhp(ByVal ReservoirFlowBhp As Double) As Double
        Dim TubingFlowBhp As Double
        TubingFlowBhp = Me.PipelineTableCalculation.THP_lm
        Dim RatesAtBhp As Double() = ReservoirRatesForMultiCompletionWell(ReservoirFlowBhp)
        ' The fourth argument is passed as 0 only to fill the slot; the next line overwrites it.
        Dim TableParameters As Double() = Me.PipelineTableCalculation.Pipeline_Table.TableParametersFromRates(RatesAtBhp(0), RatesAtBhp(1), RatesAtBhp(2), 0#)
        TableParameters(3) = Me.PipelineTableCalculation.ALQ_lm
        Return Me.PipelineTableCalculation.ManifoldPressureFromTableParams(TableParameters(0), TableParameters(1), TableParameters(2), TubingFlowBhp, TableParameters(3)) - ReservoirFlowBhp
    End Function

    ''' <summary>
    ''' True when the lift-gas flag in IsCapableOfReceivingFlow has been cleared, for example by
    ''' CheckProducibility.
    ''' </summary>
    Friend ReadOnly Property HasZeroLiftGasConstraint() As Boolean
        Get
            Return Not IsCapableOfReceivingFlow.LiftGas
        End Get
    End Property

    ''' <summary>
    ''' Counts a power-supply connector in either direction. IsSupplierOfInjectionPower counts only
    ''' the connectors whose source is this node.
    ''' </summary>
    Public ReadOnly Property HasPowerConnector As Boolean
        Get
            For Each MyPowerConnector In Me.Connectors
                If MyPowerConnector.ForecastProperties.IsPowerSupply Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property HasInjectionConnector As Boolean
        Get
            For Each MyInjectionSupplyConnector In Me.Connectors
                If MyInjectionSupplyConnector.ForecastProperties.IsInjectionSupply Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' This node must be the connector's source, the connector must be an injection supply, and the
    ''' far end must sit in a gas injection network. The water version below differs only in the
    ''' network type.
    ''' </summary>
    Public ReadOnly Property IsSupplierOfInjectionGas As Boolean
        Get
            For Each MyConnector In Me.Connectors
                If MyConnector.SourceNode Is Me And MyConnector.ForecastProperties.IsInjectionSupply And MyConnector.EndNode.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property IsSupplierOfInjectionWater As Boolean
        Get
            For Each MyConnector In Me.Connectors
                If MyConnector.SourceNode Is Me And MyConnector.ForecastProperties.IsInjectionSupply And MyConnector.EndNode.ParentNetwork.NetworkType = NetworkTypeList.ftWaterInjection Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property IsSupplierOfInjectionPower As Boolean
        Get
            For Each MyConnector In Me.Connectors
                If MyConnector.SourceNode Is Me And MyConnector.ForecastProperties.IsPowerSupply Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property IsInUnstableFlow As Boolean
        Get
            Return m_IsInUnstableFlow
        End Get
    End Property

    Protected Sub SetIsInUnstableFlow(ByVal value As Boolean)
        m_IsInUnstableFlow = value
    End Sub

    ''' <summary>
    ''' Puts back a fresh set with every flag true, plus a new wrapper over it, so the old wrapper
    ''' no longer reflects this node. This must run before CheckProducibility, which only ever
    ''' clears flags.
    ''' </summary>
    Friend Sub SetUp_IsCapableOfReceivingFlow()
        'The Wells use this routine to reset IsCapableOfReceivingFlow areas, based on Well Limits not velocities
        m_IsCapableOfReceivingFlow = New FluidSet(Of Boolean)(True)
        m_IsCapableOfReceivingFlow_ReadOnlyWrapper = New ReadOnlyWrapperForFluidSet(Of Boolean)(m_IsCapableOfReceivingFlow)
    End Sub

    ''' <summary>
    ''' Does nothing unless the node is enabled, has uptime above zero, and is either a head node or
    ''' has a producible parent or step-parent. In that case both the flags and m_IsProducible keep
    ''' their earlier values.
    ''' </summary>
    Friend Overridable Sub CheckProducibility()
        'Node Producibility has a special meaning and is checked in Forecast.SetUpProducibleWells
        'ONLY FOR WELLS. A node can have flows to its parent (if it is an Air Injector for instance)
        ' EVEN IF THE NODE IS DEEMED NOT PRODUCIBLE [AS IT HAS NO PRODUCIBLE WELLS DOWNSTREAM].
        Dim Iff As Integer
        If Me.ForecastProperties.Status = NodeStates.Enabled Then
            If Me.IsHeadNode OrElse (ParentNode.IsProducible Or (Me.StepParentNode IsNot Nothing AndAlso Me.StepParentNode.IsProducible)) Then
                If Me.ForecastProperties.Uptime > 0 Then
                    For FlIndx As Integer = 0 To 20
                        ' A fluid flag is cleared when either of two things holds and the node has
                        ' no exemption for that fluid. One is a zero maximum rate, where
                        ' constraints apply because they are not ignored or the node is a key
                        ' node. The other is that neither guardian can take that fluid. For
                        ' example, with constraints ignored, a non-key node with zero maximum rate
                        ' keeps the flag, provided its parent can take the fluid.
                        If ((Me.MaxRateInCalculations(FlIndx) = 0 And (ParentModel.MeAsForecastRun.ForecastDefinition.IgnoreNodeConstraints = False Or Me.KeyNode)) Or HasParentOrStepParentCapableOfFlow(FlIndx) = False) And Not IsCapableOfFlowEvenWhenFlowToFromGuardiansIsZero(FlIndx) Then
                            m_IsCapableOfReceivingFlow(FlIndx) = False
                        End If
                    Next
                    ' Runs after the per-fluid clearing so that the table's linear constants see
                    ' the final flags.
                    If Not Me.PressureTableCalculationInUse Is Nothing Then Me.PressureTableCalculationInUse.UpdateLinearConstants()  'Reflects the current settings of IsCapableOfReceivingFlow
                    If Me.ForecastProperties.Status = NodeStates.Enabled Then
                        m_IsProducible = True
                        ' A lift-gas provider that can receive lift gas has total and produced gas
                        ' turned on. Otherwise, losing either gas flag clears both.
                        If Me.ForecastProperties.IsLiftGasProvider And Me.IsCapableOfReceivingFlow.LiftGas Then
                            m_IsCapableOfReceivingFlow.TotalGas = True
                            m_IsCapableOfReceivingFlow.ProducedGas = True
                        ElseIf Not Me.IsCapableOfReceivingFlow.TotalGas Or Not Me.IsCapableOfReceivingFlow.ProducedGas Then
                            m_IsCapableOfReceivingFlow.ProducedGas = False
                            m_IsCapableOfReceivingFlow.TotalGas = False
                        End If
                        ' Liquid, oil and water are cleared together when liquid is off, or when
                        ' oil and water are both off.
                        If Not Me.IsCapableOfReceivingFlow.Liquid Or (Not Me.IsCapableOfReceivingFlow.Oil And Not Me.IsCapableOfReceivingFlow.Water) Then
                            m_IsCapableOfReceivingFlow.Oil = False
                            m_IsCapableOfReceivingFlow.Water = False
                            m_IsCapableOfReceivingFlow.Liquid = False
                        End If
                        Dim AFluidIsProvidable As Boolean = False
                        For Iff = 0 To 20
                            If IsCapableOfReceivingFlow(Iff) Then
                                AFluidIsProvidable = True
                                Exit For
                            End If
                        Next
                        ' The node stays producible if at least one of the 21 fluid flags is still
                        ' set after the coupling above.
                        If Not AFluidIsProvidable Then m_IsProducible = False
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides, per fluid index, whether the node can carry that fluid even when its guardians
    ''' cannot. Index 0 depends on the oil transformation factor being zero, a fuel-oil constant, or
    ''' fuel oil per kW on a power generator. Indices 1 and 3 use the gas equivalents plus lift gas,
    ''' gas injection supply and flaring. Index 2 is lift-gas providers. Index 4 is the water factor
    ''' or water injection supply. Index 9 is any transformation factors, 11 is power generators,
    ''' and 5 and 6 are any injection connector. Indices 12 and 15 are always exempt, and the rest
    ''' are never exempt.
    ''' </summary>
    Private Function IsCapableOfFlowEvenWhenFlowToFromGuardiansIsZero(ByVal ForFluidIndex As Integer) As Boolean
        Dim Answer As Boolean = False
        Select Case ForFluidIndex
            Case 0
                If (Me.ForecastProperties.UseTransformationFactors And Me.ForecastProperties.OilToOilTransFactor = 0) Or Me.ForecastProperties.FuelOilRateConstant > 0 Or (Me.ForecastProperties.IsPowerGenerator And Me.ForecastProperties.FuelOil_Per_kW > 0) Then Answer = True
            Case 1, 3
                If (Me.ForecastProperties.IsLiftGasProvider) Or (Me.ForecastProperties.UseTransformationFactors And ForecastProperties.GasToGasTransFactor = 0) Or (Me.IsSupplierOfInjectionGas) Or Me.ForecastProperties.FuelGasRateConstant > 0 Or (Me.ForecastProperties.IsPowerGenerator And Me.ForecastProperties.FuelGas_Per_kW > 0) Or Me.ForecastProperties.FlareRateConstant > 0 Or Me.ForecastProperties.FlareFraction = 1 Then Answer = True
            Case 2
                If Me.ForecastProperties.IsLiftGasProvider Then Answer = True
            Case 4
                If (Me.ForecastProperties.UseTransformationFactors And Me.ForecastProperties.WaterToWaterTransFactor = 0) Or Me.IsSupplierOfInjectionWater Then Answer = True
            Case 9
                If Me.ForecastProperties.UseTransformationFactors Then Answer = True
            Case 11
                If Me.ForecastProperties.IsPowerGenerator Then Answer = True
            Case 5, 6
                If Me.HasInjectionConnector Then Answer = True
            Case 12, 15
                Answer = True
        End Select
        Return Answer
    End Function

    ''' <summary>
    ''' The parent is checked first and the step-parent only when it exists, so a node with no
    ''' step-parent depends on its parent alone.
    ''' </summary>
    Private Function HasParentOrStepParentCapableOfFlow(ByVal ForFluidIndex As Integer) As Boolean
        If Me.IsHeadNode Then
            Return True 'Everything can come to the head node either fromt he parent (which is the surroundings) or from its step-child in the Reservoir
        ElseIf ParentNode.IsCapableOfReceivingFlow(ForFluidIndex) Then
            Return True
        ElseIf (StepParentNode IsNot Nothing) AndAlso Me.StepParentNode.IsCapableOfReceivingFlow(ForFluidIndex) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only clears producibility. It looks only at direct children and step-children, so the whole
    ''' lower lineage is covered only when nodes are handled from the bottom up. A node with no
    ''' producible child is still kept if it uses power or supplies injection gas, water or power.
    ''' </summary>
    Friend Sub CheckForAProducibleLowerDestination()
        If Not IsProducible Then Exit Sub  'Already dealt with
        Dim AFluidIsReceivable As Boolean = False
        'For pragmatic reasons, a Node is deemed producible if any Node in its descending lineage is producible
        For Each ChildNode In ChildNodes
            If ChildNode.IsProducible Then
                AFluidIsReceivable = True
                Exit For
            End If
        Next
        If AFluidIsReceivable = False Then
            For Each StepChildNode In StepChildNodes
                If StepChildNode.IsProducible Then
                    AFluidIsReceivable = True
                    Exit For
                End If
            Next
        End If
        If AFluidIsReceivable = False Then
            If Me.ForecastProperties.PowerUsedConstant > 0 Or Me.IsSupplierOfInjectionGas Or Me.IsSupplierOfInjectionWater Or Me.IsSupplierOfInjectionPower Then AFluidIsReceivable = True
        End If
        If AFluidIsReceivable = False Then m_IsProducible = False 'Deemed unproducible when there is NO Node in its descending lineage that is producible.
    End Sub

    Public Overrides ReadOnly Property EntityActedOn As EntityInModelWithForecastProfile
        Get
            Return Me
        End Get
    End Property

    Friend Overrides ReadOnly Property CollectionOfParentModel As System.Collections.IList
        Get
            Return ParentModel.NonBaseNodes
        End Get
    End Property

    ''' <summary>
    ''' Does nothing, and raises no event, when the node has no network.
    ''' </summary>
    Public Sub AddMeToCollectionOfParentEntityWithMap()
        If m_ParentNetwork IsNot Nothing Then
            m_ParentNetwork.Nodes.Add(Me)
            Me.ParentModel.RaiseEntityAdded(New FUTURESEventArgs(Me))
        End If
    End Sub

    Public Sub RemoveMeFromCollectionOfParentEntityWithMap()
        If m_ParentNetwork IsNot Nothing Then
            m_ParentNetwork.Nodes.Remove(Me)
            Me.ParentModel.RaiseEntityRemoved(New FUTURESEventArgs(Me))
        End If
    End Sub

    Public ReadOnly Property GasLiftAllocationVariables As List(Of Variable)
        Get
            Return m_GasLiftAllocationVariables
        End Get
    End Property

    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "Node"
    End Function

    Friend Overrides Function DatabaseTableName() As String
        Return "GUIPlatforms"
    End Function

    Friend Overrides Function AddNewScenarioEntity(ByVal ParentScenario As Scenario) As EntityInScenario
        Return New NodeProperties(ParentScenario, Me)
    End Function

    ''' <summary>
    ''' A node with no network is never a head node.
    ''' </summary>
    Public ReadOnly Property IsHeadNode As Boolean
        Get
            If m_ParentNetwork IsNot Nothing AndAlso m_ParentNetwork.HeadNode Is Me Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' True only when this node's own parent flow is not reversible, and some child has reversible
    ''' parent flow or some step-child has reversible step-parent flow.
    ''' </summary>
    Friend ReadOnly Property IsNeedingPreventionOfReversedFlowToParentFromReversedChild As Boolean
        Get
            Dim BooFoundOne As Boolean = False
            If Not Me.ForecastProperties.ReversibleParentFlow Then
                For Each ChildNode In Me.ChildNodes
                    If ChildNode.ForecastProperties.ReversibleParentFlow Then
                        BooFoundOne = True
                        Exit For
                    End If
                Next
                If BooFoundOne = False Then
                    For Each StepChildNode In Me.StepChildNodes
                        If StepChildNode.ForecastProperties.ReversibleStepParentFlow Then
                            BooFoundOne = True
                            Exit For
                        End If
                    Next
                End If
            End If
            Return BooFoundOne
        End Get
    End Property

    Public Property IsSubHead As Boolean
        Get
            Return m_IsSubHead
        End Get
        Set(ByVal value As Boolean)
            ' Every assignment throws, so m_IsSubHead keeps its starting value of False.
            Throw New NotImplementedException("Creation of submaps currently disabled")
        End Set
    End Property

    Private Sub UpdatePage_GUINodeAndAllSubNodes()
    End Sub

    Public ReadOnly Property ToolTipForLineToParent As String
        Get
            If IsHeadNode Then
                Return "Head of network"
            Else
                Return Me.Name & " to " & Me.ParentNode.Name
            End If
        End Get
    End Property

    Public ReadOnly Property ToolTipForLineToStepParent As String
        Get
            If StepParentNode IsNot Nothing Then
                Return Me.Name & " to " & Me.StepParentNode.Name
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Falls back to 0 when there is no pictogram model, as with a node made by the parameterless
    ''' constructor.
    ''' </summary>
    Public ReadOnly Property LeftCoordinate As Single
        Get
            If Me.PictogramProps IsNot Nothing Then Return Me.PictogramProps.PictureBoxLeft
            Return 0.0F
        End Get
    End Property

    Public ReadOnly Property TopCoordinate As Single
        Get
            If Me.PictogramProps IsNot Nothing Then Return Me.PictogramProps.PictureBoxTop
            Return 0.0F
        End Get
    End Property

    Public Property RotationAngle As Single Implements IEntityWithGUI.RotationAngle
        Get
            If Me.PictogramProps IsNot Nothing Then Return Me.PictogramProps.RotationAngle
            Return 0.0F
        End Get
        Set(ByVal value As Single)
            If Me.PictogramProps IsNot Nothing Then Me.PictogramProps.RotationAngle = value
        End Set
    End Property

    Public ReadOnly Property HasModifications As Boolean
        Get
            ' Counts only directly attached curbs, not indirectly specified ones.
            If Me.PlannedChanges.Count > 0 OrElse Me.Curbs.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property LineToStepParentIsActive As Boolean
        Get
            If Me.StepParentNode IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Clears the base terms first, then this node's own expressions. The per-well dictionary is
    ''' cleared and set to Nothing, so the next read of RatesCdByWell builds it again through
    ''' GetRatesCdByWell.
    ''' </summary>
    Friend Overrides Sub SetAllRateTermsToNothing()
        MyBase.SetAllRateTermsToNothing()
        RateToFromParentExpressions = Nothing
        RateToFromStepParentExpressions = Nothing
        m_ThpGVar = Nothing
        m_ManifoldPressureLinearExpression = Nothing
        PipelineEndPressureExpression = Nothing
        If m_RatesCdByWell IsNot Nothing Then
            m_RatesCdByWell.Clear()
            m_RatesCdByWell = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The getter prefers the resolved category's name over the stored text. The setter re-resolves
    ''' only when a category is already resolved under a different name; otherwise the lookup waits
    ''' until CategoryForSalesAllocation is read.
    ''' </summary>
    Friend Property NameOfCategoryForSalesAllocation As String
        Get
            If m_CategoryForSalesAllocation IsNot Nothing Then
                Return m_CategoryForSalesAllocation.Name
            Else
                Return m_NameOfCategoryForSalesAllocation
            End If
        End Get
        Set(ByVal value As String)
            m_NameOfCategoryForSalesAllocation = value
            If m_CategoryForSalesAllocation IsNot Nothing AndAlso m_CategoryForSalesAllocation.Name <> value Then SetUpCategoryForSalesAllocationFromNameIfNecessary()
        End Set
    End Property

    ''' <summary>
    ''' Acts only for sales points with a non-blank name. If no category matches, the stored name is
    ''' blanked before the exception. Later reads of CategoryForSalesAllocation then return Nothing
    ''' instead of throwing again.
    ''' </summary>
    Friend Sub SetUpCategoryForSalesAllocationFromNameIfNecessary()
        If Me.IsSalesPoint And Not String.IsNullOrWhiteSpace(m_NameOfCategoryForSalesAllocation) Then
            m_CategoryForSalesAllocation = ParentModel.CategoryFoundFromName(m_NameOfCategoryForSalesAllocation, False)
            If m_CategoryForSalesAllocation Is Nothing Then
                Dim TmepCategoryName As String
                TmepCategoryName = m_NameOfCategoryForSalesAllocation
                m_NameOfCategoryForSalesAllocation = ""
                Throw New ApplicationException("Node '" & Me.Name & "' - cannot find the Category for its sales allocation. Check the name of the Category (currently '" & TmepCategoryName & "').")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for any node that is not a sales point, even if a category was assigned. The
    ''' setter keeps the stored name in step with the category, and Nothing stores an empty name.
    ''' </summary>
    Public Property CategoryForSalesAllocation As Category
        Get
            If Me.IsSalesPoint Then
                If m_CategoryForSalesAllocation Is Nothing And Not String.IsNullOrWhiteSpace(NameOfCategoryForSalesAllocation) Then SetUpCategoryForSalesAllocationFromNameIfNecessary()
                Return m_CategoryForSalesAllocation
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Category)
            m_CategoryForSalesAllocation = value
            If m_CategoryForSalesAllocation IsNot Nothing Then
                m_NameOfCategoryForSalesAllocation = m_CategoryForSalesAllocation.Name
            Else
                m_NameOfCategoryForSalesAllocation = ""
            End If
        End Set
    End Property

    Friend ReadOnly Property IsUsingWellPathRatesForSalesAllocation As Boolean
        'Used in Scenario
        Get
            ' All four must hold: the node is a sales point, it uses the FlowFromWellToNode
            ' method, a forecast run exists, and that run is in roll-up.
            If Me.IsSalesPoint And SalesAllocationMethod = SalesAllocationMethods.FlowFromWellToNode And Me.ParentModel.MeAsForecastRun IsNot Nothing AndAlso Me.ParentModel.MeAsForecastRun.IsInRollUp Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Divides the rate at index ParentModel.BoePerKscfProdGas by uptime; for example, 450 with
    ''' uptime 0.5 gives 900. With zero or negative uptime it returns 0.
    ''' </summary>
    Friend ReadOnly Property ReferenceFluidPD As Double
        Get
            Dim Uptime As Double = Me.ForecastProperties.Uptime
            Dim OilPD As Double
            If Uptime > 0 Then OilPD = Me.RatesCD(Me.ParentModel.BoePerKscfProdGas) / Uptime
            Return OilPD
        End Get
    End Property

    Friend ReadOnly Property RatesCdByWell As Dictionary(Of Well, DoubleFluidSet)
        Get
            ' The dictionary is built the first time it is read, and again after
            ' SetAllRateTermsToNothing has released it.
            If m_RatesCdByWell Is Nothing Then GetRatesCdByWell()
            Return m_RatesCdByWell
        End Get
    End Property


End Class
