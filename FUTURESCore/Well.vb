Option Explicit On

Imports FutureUtilities.Utilities
Imports MathNet.Numerics
Imports Microsoft.Data.SqlClient
Imports Microsoft.VisualBasic.CompilerServices
Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Text


''' <summary>
''' Symbolises a reservoir segment containing one or more wells.
''' </summary>
''' <remarks>Is forecast in the units of the database profiles which can differ from the model units if eg different holding times.
''' Results stream back into the database are also always in the units of the database.
''' Population and writing of database-sourced parameter values also required the database units.
''' Is the only node that accesses the historical profiles attached to database wells which for the field prediction are shifted to prediction start.</remarks>
Partial Public Class Well
    Inherits Node
    Implements IEntityWithProbabilityDistribution
    ''' <summary>
    ''' Stored in the database by member name, so renaming a member stops saved wells from
    ''' reading.
    ''' </summary>
    Public Enum IncrementRecipients
        <Description("Reservoir")> Reservoir
        <Description("Node (all wells)")> NodeAllLowerWells
        <Description("Node (direct descendent wells)")> NodeDirectDescendentWells
        <Description("Node (all wells) With Same Reservoir")> NodeAllLowerWellsWithSameReservoir
        <Description("Node (direct descendent wells) With Same Reservoir")> NodeDirectDescendentWellsWithSameReservoir
        <Description("Individual well")> IndividualWell
    End Enum

    ''' <summary>
    ''' Stored in the database by member name, so renaming a member stops saved wells from
    ''' reading.
    ''' </summary>
    Public Enum ProfileTypes
        Simple
        Infill
        Increment
    End Enum


    ''' <summary>
    ''' UseDefault means not cached. A cached value is only stored inside a forecast run.
    ''' </summary>
    Private m_HistoricalProductionExistsAtWellStart_ForecastRunCache As TriState = TriState.UseDefault

    Private WithEvents m_ParentReservoir As Reservoir
    Public Property IncrementRecipient As IncrementRecipients

    Private m_WellTestProfile As DatabaseProductionProfile
    Private m_LockOnWellTestProfile As New Object

    Private m_ReadCumsAtPredStartFromHistFlag As Boolean = True
    Private m_ProductionDateSetFromHistorical As Boolean
    Private m_ProfileType As ProfileTypes = ProfileTypes.Simple

    Private m_ResultsProfileWithIncrementsSeparated As DatabaseProductionProfile
    Private m_ProfileIncrements As List(Of ProfileIncrement)


    Public InfillAccelerationAllocated As Boolean
    Public DateHistCumsHaveBeenReadFor As DateTime
    Public DateHistCumsHaveBeenReadOn As DateTime
    Public DateHistCumsActuallyAvailable As DateTime
    Public IdOfSpectrefromWhichHistCumsRead As String = ""
    Public NameForWhichHistCumsRead As String = ""

    Private m_SingleWellForIncAcc As Well
    Private m_NameOfSingleWellForIncAcc As String = ""
    Private m_ShutInDuringPreviousCalculationStep As Boolean = False

    Private m_WarningAlreadyGivenAboutNegativeTableRates As Boolean = False
    Private m_WarningAlreadyGivenAboutShutInBecauseOfLowRates As Boolean = False

    ''' <summary>
    ''' Increments given (for sources) or received (for recipients), kept apart for reporting.
    ''' </summary>
    Friend RateCdFromIncrementExpressions As RateExpressionsSet

    Friend UptimeForIncrementalWell_Expression As LinearExpression


    Public InStochasticReserves As Boolean = True 'Included or excluded from StochasticCalculation, only has meaning if at start date on Production.
    Public InStochasticRates As Boolean = True 'Included or excluded from StochasticCalculation, only has meaning if at start date on Production.

    Private m_LastWellTestPriorToStart As DatabaseProductionProfile
    Private m_LockOnLastWellTestPriorToStart As New Object


    Public MaximumDrawdown As Double

    ''' <summary>
    ''' Fractions of the summed surface volume of oil, produced gas and water. CFR, SGFR and
    ''' VorRFR are derived from them.
    ''' </summary>
    Private m_OFR As Double
    Private m_PGFR As Double
    Private m_WFR As Double
    Private m_CFR As Double
    Private m_SGFR As Double
    Private m_VorRFR As Double

    ''' <summary>
    ''' After-increment fractions, set in
    ''' SetupFluidRateExpressionsAndFluidFractionsAfterIncrements.
    ''' </summary>
    Private m_OFR_AI As Double
    Private m_PGFR_AI As Double
    Private m_WFR_AI As Double

    Private m_UsingExternalCalcOfFluidFractions As Boolean = False
    Private m_UsingExternalCalcOfLocalReservoirPressure As Boolean = False

    ''' <summary>
    ''' Fractions at or below this are set to zero. It is also the secant tolerance in
    ''' FindLocalSolutionForFloVal.
    ''' </summary>
    Private Const FLUIDFRACTIONROUNDOFF As Double = 0.00001

    Private m_PGFR_ResVol As Double
    ''' <summary>
    ''' NaN until the pressure iteration in UpdateWellPotential first sets it.
    ''' </summary>
    Private m_PGFR_ResVol_AtPredictionStart As Double = Double.NaN

    ''' <summary>
    ''' NaN means no limit applies; 0 means no potential.
    ''' </summary>
    Private m_MaxFluidRateCD As Double = Double.NaN

    Private m_IsGasWellInGalmeliaForecast As TriState = TriState.UseDefault
    Private m_IsOilWellInGalmeliaForecast As TriState = TriState.UseDefault

    ''' <summary>
    ''' Straight line BHP = m·q + c, where q is fluid per operating day without multiplier.
    ''' </summary>
    Friend BhpLinearisation_m As Double
    Friend BhpLinearisation_c As Double

    ''' <summary>
    ''' Ratio of local pressure to reservoir pressure.
    ''' </summary>
    Private m_ReservoirWellDatumShiftFactor As Double = 1

    Private m_CurrencyUnit As String
    Private m_CashFlowName As String

    Private m_IncrementalProfileReceived As DatabaseProductionProfile
    Private m_UnconstrainedProfileCalculatedPriorToIncrements As Boolean = False
    Private m_IsRecipientOfIncrementalProfile As Boolean = False

    Private m_ForecastProperties As WellProperties

    ''' <summary>
    ''' Working copies of the scenario multipliers, reset in Initialise.
    ''' </summary>
    Private m_ReservesMultiplierAfterPlannedChangesAndInfillWells As Double = 1
    Private m_ValueMultiplierAfterPlannedChanges As Double = 1
    Private m_RateMultiplierAfterPlannedChanges As Double = 1

    ''' <summary>
    ''' NaN until set. Once set, CurrentLocalReservoirPressure uses it in place of the reservoir
    ''' value.
    ''' </summary>
    Private m_CurrentLocalReservoirPressure As Double = Double.NaN


    Private m_ReservesDistribution, m_RatesDistribution As RandomVariable

    ''' <summary>
    ''' An Increment well that already has history at run start is treated as Simple, while the
    ''' stored value is kept. Saving and copying use this effective value, so such a well is
    ''' stored as Simple.
    ''' </summary>
    Public Property ProfileType As ProfileTypes
        Get
            Dim CurrentProfileType As ProfileTypes = m_ProfileType
            If CurrentProfileType = ProfileTypes.Increment AndAlso HistoricalProductionExistsAtRunStart Then
                CurrentProfileType = ProfileTypes.Simple
            End If
            Return CurrentProfileType
        End Get
        Set(value As ProfileTypes)
            m_ProfileType = value
        End Set
    End Property


    ''' <summary>
    ''' Sort order: highest ValueMultiplier first, then parent node name, then well name.
    ''' String.CompareTo is culture-sensitive.
    ''' </summary>
    Friend Shared Function CompareByValueMultiplierDescendingThenParentNameThenName(w1 As Well, w2 As Well) As Integer
        Dim n As Integer = w2.ForecastProperties.ValueMultiplier.CompareTo(w1.ForecastProperties.ValueMultiplier)
        If n = 0 Then
            n = w1.ParentNode.Name.CompareTo(w2.ParentNode.Name)
            If n = 0 Then
                n = w1.Name.CompareTo(w2.Name)
            End If
        End If
        Return n
    End Function

    Public Sub EnsureProductionModelsAreSuitableForNetwork()
        For Each ScenarioProperty As WellProperties In ScenarioEntities
            ScenarioProperty.ProductionModel.EnsureSuitableForNetwork()
        Next
    End Sub

    Friend Overrides ReadOnly Property CollectionOfParentModel As System.Collections.IList
        Get
            Return ParentModel.WellElements
        End Get
    End Property

    Public Function GetDirectOrInheritedCategory(ForCategorisation As Categorisation) As Category
        ' Categorisations for a field, reservoir or node come from the parent at that level. A
        ' well without a field gets Nothing.
        If ForCategorisation.AppliesToType Is GetType(HCField) Then
            If ParentHCField IsNot Nothing Then Return ParentHCField.GetCategory(ForCategorisation)
        ElseIf ForCategorisation.AppliesToType Is GetType(Reservoir) Then
            Return ParentReservoir.GetCategory(ForCategorisation)
        ElseIf ForCategorisation.AppliesToType Is GetType(Node) Then
            Return ParentNode.GetCategory(ForCategorisation)
        Else
            Return GetCategory(ForCategorisation)
        End If
        Return Nothing
    End Function

    Public Overrides ReadOnly Property IsAssignableToAnActivityGroup As Boolean
        Get
            ' Wells already producing at run start cannot join an activity group.
            Return MyBase.IsAssignableToAnActivityGroup And Not HistoricalProductionExistsAtRunStart
        End Get
    End Property

    Public Overrides Function PressureResidual() As Double
        Dim MyResidual As Double = MyBase.PressureResidual
        ' A well whose total rate is below 1e-6, or that has no linear manifold expression,
        ' uses the base residual.
        If Utilities.IsWithinTolerance(RatesCD.Oil + RatesCD.ProducedGas + RatesCD.Water, 0, 0.000001) Or ManifoldPressureLinearExpression Is Nothing Then
            PressureResidual = MyResidual
        Else
            Dim OriginalPressureDifference As Double = Math.Abs(OutletPressure - OutletPressureBeyondChoke)
            Dim NewDifference As Double = Math.Abs(ManifoldPressure - ManifoldPressureLinearExpression.CurrentValue(False))
            ' From the second simplex iteration on, the residual is 0 if the linearised
            ' pressure has come closer than the choke difference and the choke difference is
            ' larger than the base residual.
            If ParentModel.MeAsForecastRun.SimplexIteration > 1 And OriginalPressureDifference > NewDifference And OriginalPressureDifference > MyResidual Then
                PressureResidual = 0
            Else
                PressureResidual = Max(MyResidual, Math.Abs(NewDifference))
            End If
        End If
    End Function

    Public Sub New()
        MyBase.New
    End Sub


    ''' <summary>
    ''' No change is made when the status is the same. Moving to Working is always allowed.
    ''' Moving to any other status is refused if any scenario's decline autofit failed.
    ''' </summary>
    Public Overrides Sub SetApprovalStatusWithChecks(NewStatus As EntityInModel.ApprovalStates)
        If NewStatus <> ApprovalStatus Then
            If NewStatus <> EntityInModel.ApprovalStates.Working Then
                Dim AutofitFailed As Boolean
                For Each Scenario As WellProperties In ScenarioEntities
                    If Scenario.ProductionModel.AutoFitFailed Then
                        AutofitFailed = True
                        Exit For
                    End If
                Next
                If AutofitFailed Then
                    Throw New ApplicationException("Because of a failure of decline curve autofit, it is not possible to change the Approval level for '" & Me.Name & "' to " & NewStatus.ToString & ".")
                End If
            End If
            MyBase.SetApprovalStatusWithChecks(NewStatus)
        End If
    End Sub

    ''' <summary>
    ''' True when TerminationDate falls in (previous step start + MinimumTimeStep, current step
    ''' start + MinimumTimeStep]. On the first steps only an exact match with the current step
    ''' start counts.
    ''' </summary>
    Friend Overrides ReadOnly Property WouldStartInThisCalculationStep As Boolean
        Get
            If ForecastProperties.Status <= NodeStates.Abandoned Then Return False 'if no longer in market then not being produced with decline
            Dim Condition_4 As Boolean = False
            Dim EndOfWell As Date = ForecastProperties.TerminationDate
            Dim StartOfCurrentTimeStep As Date = ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep 'generally the well end date is not an actual time-step date so a discontinuity is caused unless well start moved back to latest prior time-step date               
            Dim NumberOfTimeSteps As Integer = ParentModel.MeAsForecastRun.CurrentTimeStepIndex
            If NumberOfTimeSteps > 1 Then
                Dim StartOfPreviousTimeStepDate As Date = ParentModel.MeAsForecastRun.TimeStepArray(NumberOfTimeSteps - 2)
                Dim MinTS As TimeSpan = ParentModel.MeAsForecastRun.MinimumTimeStep
                If EndOfWell <= StartOfCurrentTimeStep + MinTS And EndOfWell > StartOfPreviousTimeStepDate + MinTS Then Condition_4 = True
            ElseIf EndOfWell = StartOfCurrentTimeStep Then
                Condition_4 = True 'first time-step really but the well doesn't actually start until some time during the first time-step  
            End If
            Return Condition_4
        End Get
    End Property

    ''' <summary>
    ''' Incremental flow from a well allocated to someone else in stream-by-stream incremental mode
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property UptimeAchievedForIncrementalWell As Double
        Get
            ' The incremental rate properties return 0 until SetUpRateExpressions or
            ' ReadResultsWithIncrementsSeparatedFromMeInBase builds the expressions, and again
            ' after SetAllRateTermsToNothing. The gas, condensate and water ones also return 0
            ' outside their network type.
            If UptimeForIncrementalWell_Expression Is Nothing Then
                Return 0
            Else
                Return UptimeForIncrementalWell_Expression.CurrentValue(True)
            End If
        End Get
    End Property


    Public ReadOnly Property OilRateCdFromIncrement As Double
        Get
            If RateCdFromIncrementExpressions Is Nothing Then
                Return 0
            Else
                Return RateCdFromIncrementExpressions.Oil.CurrentValue(True)
            End If
        End Get
    End Property

    Public ReadOnly Property UdfInTimeStepFromIncrement As Double
        Get
            If RateCdFromIncrementExpressions Is Nothing Then
                Return 0
            Else
                Return RateCdFromIncrementExpressions.UserDefinedFluid.CurrentValue(True)
            End If
        End Get
    End Property


    Public ReadOnly Property ProdGasRateCdFromIncrement As Double
        Get
            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction And RateCdFromIncrementExpressions IsNot Nothing Then
                Return RateCdFromIncrementExpressions.ProducedGas.CurrentValue(True)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property InjectionGasRateCdFromIncrement As Double
        Get
            If ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection And RateCdFromIncrementExpressions IsNot Nothing Then
                Return RateCdFromIncrementExpressions.InjectionGas.CurrentValue(True)
            Else
                Return 0
            End If
        End Get
    End Property


    Public ReadOnly Property VoidageRateCdFromIncrement As Double
        Get
            If RateCdFromIncrementExpressions IsNot Nothing Then
                Return RateCdFromIncrementExpressions.Voidage.CurrentValue(True)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property ReplacementRateCdFromIncrement As Double
        Get
            If RateCdFromIncrementExpressions IsNot Nothing Then
                Return RateCdFromIncrementExpressions.Replacement.CurrentValue(True)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property SolGasRateCdFromIncrement As Double
        Get
            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction And RateCdFromIncrementExpressions IsNot Nothing Then
                Return RateCdFromIncrementExpressions.SolutionGas.CurrentValue(True)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property CondensateRateCdFromIncrement As Double
        Get
            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction And RateCdFromIncrementExpressions IsNot Nothing Then
                Return RateCdFromIncrementExpressions.Condensate.CurrentValue(True)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property WaterRateCdFromIncrement As Double
        Get
            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction And RateCdFromIncrementExpressions IsNot Nothing Then
                Return RateCdFromIncrementExpressions.Water.CurrentValue(True)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property InjectionWaterRateCdFromIncrement As Double
        Get
            If ParentNetwork.NetworkType = NetworkTypeList.ftWaterInjection And RateCdFromIncrementExpressions IsNot Nothing Then
                Return RateCdFromIncrementExpressions.InjectionWater.CurrentValue(True)
            Else
                Return 0
            End If
        End Get
    End Property


    Public ReadOnly Property ShutInDuringPreviousCalculationStep As Boolean
        Get
            Return m_ShutInDuringPreviousCalculationStep
        End Get
    End Property

    Protected Overrides Sub RequireRefreshOfDependentHistoricalProfilesAndWeightedNodesLists()
        MyBase.RequireRefreshOfDependentHistoricalProfilesAndWeightedNodesLists()
        ' The reservoir, project and overriding project group are refreshed along with the
        ' well.
        ParentReservoir.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
        If Project IsNot Nothing Then Project.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
        If ProjectGroupOverriding IsNot Nothing Then ProjectGroupOverriding.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
    End Sub

    Friend Sub RequireRefreshOfWellTestProfile()
        m_WellTestProfile = Nothing
        RereadDataDeducedFromMeasuredProfilesAndStartDate()
    End Sub

    Public Overrides Property Name As String
        Get
            Return MyBase.Name
        End Get
        Set(value As String)
            ' Well-test data is looked up by name, so a rename drops the cached profile and
            ' rereads what depends on it.
            Dim OldName As String = Name
            MyBase.Name = value
            If Name <> OldName Then RequireRefreshOfWellTestProfile()
        End Set
    End Property

    ''' <summary>
    ''' Clears the caches that depend on the start date, rereads the cumulatives, then refits
    ''' each scenario's declines to the prediction-start options. Errors are reported per
    ''' scenario and do not stop the rest.
    ''' </summary>
    Friend Overrides Sub RereadDataDeducedFromMeasuredProfilesAndStartDate()
        m_LastWellTestPriorToStart = Nothing
        m_LastHistoricalPriorToStart = Nothing
        If ReadCumsAtPredStartFromHistFlag Then ReadCumsAtPredStartFromHist()

        For Each ScenarioProperty As WellProperties In ScenarioEntities
            ScenarioProperty.RequireReCalculationOfOilAndGasUrLimits()
            ScenarioProperty.ProductionModel.AutoFitWouldNeedRefreshing = True
            Try
                ScenarioProperty.ProductionModel.AutoFitDeclinesNowIfNecessary()
                If ScenarioProperty.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline Then             'restore historical pred start if options do not permit change in production rates 
                    ScenarioProperty.ProductionModel.OilWaterDeclineModel.SetAllValuesToHonorPredictionStartOptions()
                End If
                If ScenarioProperty.ProductionModel.UsingGasDecline Then
                    With ScenarioProperty.ProductionModel.GasDeclineModel
                        .Set_dQ_dX_ToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
                        .SetWgrToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
                        .SetCgrToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
                    End With
                End If
                ScenarioProperty.SetTGLRConstraintToHonorOption()
                ScenarioProperty.SetPressureDatumShiftToHonorPredictionStartOption(False)
            Catch ex As Exception
                Utilities.ErrorsFromCoreApp(True, ex, "", Nothing)
            End Try
        Next
    End Sub


    Public Overrides Sub RequireRefreshOfHistoricalProfileAndWeightedNodesList(AlsoRefreshDependentProfiles As Boolean)
        MyBase.RequireRefreshOfHistoricalProfileAndWeightedNodesList(AlsoRefreshDependentProfiles)
        m_LastWellTestPriorToStart = Nothing
    End Sub

    Protected Overrides Sub ReadHistoricalProductionProfile()
        m_HistoricalProductionProfile = FUTUREApplication.Instance.GetDatabaseProfile(ParentModel.HistoricalSpectre, Name, False)
        If m_HistoricalProductionProfile.EntityNameCaseMismatch Then
            Dim SingleLogEntry As New LogEntry
            SingleLogEntry.AboutEntity = Me
            SingleLogEntry.EntryType = LogEntryTypes.Calculation_Warning
            SingleLogEntry.TextOfEntry = "Well '" & Name & "' is using historical data stored under a name that differs in case (upper or lower). This may give problems if the Model is moved later on to a case-sensitive database (ORACLE or SQLite (.ftrs)). It is suggested that you ensure the names match exactly."
            SingleLogEntry.WriteAndClear()
            ParentModel.GiveWarningAboutWellCaseMismatch = True
        End If
        ' With no history, the first historical date is set to Date.MaxValue, so
        ' HistoricalProductionExistsAtRunStart is False.
        If m_HistoricalProductionProfile.NoDataFound Then SetDateOfFirstHistoricals(Date.MaxValue)
    End Sub

    Public Property NameOfSingleWellForIncAcc As String
        Get
            ' Once the recipient is resolved, its current name is returned, so a rename of the
            ' recipient is followed.
            If m_SingleWellForIncAcc IsNot Nothing Then
                Return m_SingleWellForIncAcc.Name
            Else
                Return m_NameOfSingleWellForIncAcc
            End If
        End Get
        Set(value As String)
            m_NameOfSingleWellForIncAcc = value
            ' The name is only re-resolved here when a well was already resolved. Otherwise
            ' SingleWellForIncAcc resolves it on first use.
            If m_SingleWellForIncAcc IsNot Nothing Then
                If m_SingleWellForIncAcc.Name <> value Then SetUpSingleWellForIncAccFromNameIfNecessary()
            End If
        End Set
    End Property

    Friend Sub SetUpSingleWellForIncAccFromNameIfNecessary()
        ' Throws when the name matches no well. Simple wells and other recipient settings skip
        ' the lookup.
        If ProfileType <> ProfileTypes.Simple And IncrementRecipient = IncrementRecipients.IndividualWell Then
            m_SingleWellForIncAcc = ParentModel.WellSegmentFoundFromName(m_NameOfSingleWellForIncAcc, False)
            If m_SingleWellForIncAcc Is Nothing Then Throw New ApplicationException("Well '" & Name & "' - cannot find the single well recipient of its incremental profile. Check the name of the recipient (currently '" & m_NameOfSingleWellForIncAcc & "').")
        End If
    End Sub

    Public Property SingleWellForIncAcc As Well
        Get
            ' Any other recipient setting returns Nothing but keeps the stored well.
            If IncrementRecipient = IncrementRecipients.IndividualWell Then
                If m_SingleWellForIncAcc Is Nothing And Not String.IsNullOrWhiteSpace(NameOfSingleWellForIncAcc) Then
                    SetUpSingleWellForIncAccFromNameIfNecessary()
                End If
                SingleWellForIncAcc = m_SingleWellForIncAcc
            Else
                SingleWellForIncAcc = Nothing
            End If
        End Get
        Set(value As Well)
            m_SingleWellForIncAcc = value
        End Set
    End Property

    ''' <summary>
    ''' Moves remaining reserves from the wells chosen by IncrementRecipient to this infill well
    ''' when its share of the group's potential rate is larger than its share of the group's
    ''' remaining reserves. It only handles an oil or produced-gas primary fluid, and candidate
    ''' wells must share that primary fluid. It may run once per forecast.
    ''' </summary>
    Public Sub AllocateInfillAcceleratedUR()
        ' The reserves multipliers below are scaled in place, so a second run would compound
        ' them. A repeat call, or a call on a well that is not Infill, throws.
        If InfillAccelerationAllocated Or ProfileType <> ProfileTypes.Infill Then Throw New ApplicationException(Name & " - erroneoous attempt to allocate acceleration UR. Please contact Evvezo - tel +44 20 7946 0000 or email future@support.example. ")
        Dim PrimaryFluid As TableIndexVariables = ForecastProperties.ProductionModel.PrimaryFluid
        ' Any other primary fluid changes nothing and leaves InfillAccelerationAllocated
        ' False.
        If PrimaryFluid = TableIndexVariables.ftOil Or PrimaryFluid = TableIndexVariables.ftProdGas Then
            Dim IncWellList As New List(Of Well)

            ' IndividualWell has no case here. That setting leaves the list empty, and the sub
            ' ends further down with no change.
            Select Case IncrementRecipient
                Case IncrementRecipients.Reservoir
                    For Each NodeInReservoir As Well In ParentReservoir.WellSegments
                        If NodeInReservoir.IsProducible AndAlso NodeInReservoir IsNot Me Then
                            If NodeInReservoir.ForecastProperties.ProductionModel.PrimaryFluid = PrimaryFluid Then IncWellList.Add(NodeInReservoir)
                        End If
                    Next
                Case IncrementRecipients.NodeAllLowerWells
                    For Each NodeInReservoir As Node In ParentNode.AllLowerNodes
                        If NodeInReservoir.IsProducible AndAlso NodeInReservoir.NodeTypeIsBase AndAlso NodeInReservoir IsNot Me Then
                            If CType(NodeInReservoir, Well).ForecastProperties.ProductionModel.PrimaryFluid = PrimaryFluid Then IncWellList.Add(NodeInReservoir)
                        End If
                    Next
                Case IncrementRecipients.NodeDirectDescendentWells
                    For Each NodeInReservoir As Node In ParentNode.ChildNodes
                        If NodeInReservoir.IsProducible AndAlso NodeInReservoir.NodeTypeIsBase AndAlso NodeInReservoir IsNot Me Then
                            If CType(NodeInReservoir, Well).ForecastProperties.ProductionModel.PrimaryFluid = PrimaryFluid Then IncWellList.Add(NodeInReservoir)
                        End If
                    Next
                Case IncrementRecipients.NodeAllLowerWellsWithSameReservoir
                    For Each NodeInReservoir As Node In ParentNode.AllLowerNodes
                        If NodeInReservoir.IsProducible AndAlso NodeInReservoir.NodeTypeIsBase AndAlso NodeInReservoir IsNot Me Then
                            If CType(NodeInReservoir, Well).ParentReservoir Is ParentReservoir And CType(NodeInReservoir, Well).ForecastProperties.ProductionModel.PrimaryFluid = PrimaryFluid Then IncWellList.Add(NodeInReservoir)
                        End If
                    Next
                Case IncrementRecipients.NodeDirectDescendentWellsWithSameReservoir
                    For Each NodeInReservoir As Node In ParentNode.ChildNodes
                        If NodeInReservoir.IsProducible AndAlso NodeInReservoir.NodeTypeIsBase AndAlso NodeInReservoir IsNot Me Then
                            If CType(NodeInReservoir, Well).ParentReservoir Is ParentReservoir And CType(NodeInReservoir, Well).ForecastProperties.ProductionModel.PrimaryFluid = PrimaryFluid Then IncWellList.Add(NodeInReservoir)
                        End If
                    Next
            End Select

            Dim ForecastRun As ForecastRun = ParentModel.MeAsForecastRun
            Dim LastCompletedStep As Integer = ForecastRun.LastCompletedTimeStepIndex
            Dim UrForMe, GRForMe, UrIncrementalProfileWells, GRIncrementalProfileWells As Double

            ' This well's remaining reserves are measured from the cumulatives at prediction
            ' start, with lift gas excluded for gas. The candidate wells below are measured
            ' from the current cumulative in their own production model.
            If PrimaryFluid = TableIndexVariables.ftProdGas Then
                UrForMe = ReservesMultiplierAfterPlannedChangesAndInfillWellsAndReservoirEffects * (ForecastProperties.ProducedGasUR_LimitIgnoringReserveMultiplier(True) - (CumTotalGasAtPredStart - CumLiftGasAtPredStart))
                ' GR is the potential calendar-day rate of the primary fluid at the current
                ' MaxFluidRateCD.
                GRForMe = MaxFluidRateCD * PGFR
            ElseIf PrimaryFluid = TableIndexVariables.ftOil Then
                UrForMe = ReservesMultiplierAfterPlannedChangesAndInfillWellsAndReservoirEffects * (ForecastProperties.OilUR_LimitIgnoringReserveMultiplier - CumOilAtPredStart)
                GRForMe = MaxFluidRateCD * OFR
            End If
            For Each IncWell As Well In IncWellList
                If PrimaryFluid = TableIndexVariables.ftProdGas Then
                    GRIncrementalProfileWells += IncWell.MaxFluidRateCD * IncWell.PGFR
                    UrIncrementalProfileWells += IncWell.ReservesMultiplierAfterPlannedChangesAndInfillWellsAndReservoirEffects * (IncWell.ForecastProperties.ProducedGasUR_LimitIgnoringReserveMultiplier(True) - IncWell.ForecastProperties.ProductionModel.CumulativeProdGasForCurrentValueOfIndexVariable)
                ElseIf PrimaryFluid = TableIndexVariables.ftOil Then
                    GRIncrementalProfileWells += IncWell.MaxFluidRateCD * IncWell.OFR
                    UrIncrementalProfileWells += IncWell.ReservesMultiplierAfterPlannedChangesAndInfillWellsAndReservoirEffects * (IncWell.ForecastProperties.OilUR_LimitIgnoringReserveMultiplier - IncWell.ForecastProperties.ProductionModel.CumulativeOilForCurrentValueOfIndexVariable)
                End If
            Next

            Dim GalmeliaAdjustmentForPastProduction As Double
            Dim AdjustedProdEndyearGasRateFromIncWells, AdjustedIncremmentalRateAtForecastStart, AdjustedInfillEndyearRate As Double
            Dim HasIncrementalWells As Boolean = True

            ' Each well's share of the remaining reserves is made to match its share of
            ' potential rate. Example: this well has UR 100 and rate 50, and the others have
            ' UR 900 and rate 150. The rate-to-reserves ratio is 200/1000 = 0.2, so this
            ' well's rate-based reserves are 50/0.2 = 250.
            If UrIncrementalProfileWells <> 0 And UrIncrementalProfileWells + UrForMe > 0 And GRIncrementalProfileWells + GRForMe > 0 Then
                AdjustedProdEndyearGasRateFromIncWells = (GRIncrementalProfileWells + GRForMe) / (UrIncrementalProfileWells + UrForMe)
                AdjustedIncremmentalRateAtForecastStart = GRForMe / AdjustedProdEndyearGasRateFromIncWells
                ' No acceleration is needed when the rate-based share is no more than the
                ' reserves this well already holds.
                If AdjustedIncremmentalRateAtForecastStart <= UrForMe Then HasIncrementalWells = False
            Else
                HasIncrementalWells = False
            End If

            If Not HasIncrementalWells Then
                ' The flag is set even when nothing changed, so any repeat call throws at the
                ' top.
                InfillAccelerationAllocated = True
                Exit Sub
            End If

            ' In the example, 250 - 100 = 150 of reserves move to this well, and its
            ' multiplier is scaled by 250/100 = 2.5.
            GalmeliaAdjustmentForPastProduction = AdjustedIncremmentalRateAtForecastStart - UrForMe
            ReservesMultiplierAfterPlannedChangesAndInfillWells = ReservesMultiplierAfterPlannedChangesAndInfillWells * (AdjustedIncremmentalRateAtForecastStart / UrForMe)

            ' The other wells lose the same volume in proportion. In the example that is 1 -
            ' 150/900 = 0.8333, and 900 x 0.8333 = 750, so the group total of 1000 is kept.
            AdjustedInfillEndyearRate = 1 - GalmeliaAdjustmentForPastProduction / UrIncrementalProfileWells

            ' Initialise resets these multipliers from the scenario values, so the scaling
            ' only lasts for the run in which it is made.
            For Each IncWell As Well In IncWellList
                IncWell.ReservesMultiplierAfterPlannedChangesAndInfillWells = IncWell.ReservesMultiplierAfterPlannedChangesAndInfillWells * AdjustedInfillEndyearRate
            Next

            InfillAccelerationAllocated = True
        End If
    End Sub

    Public ReadOnly Property ResultsProfileWithIncrementsSeparated As DatabaseProductionProfile
        Get
            If m_ResultsProfileWithIncrementsSeparated Is Nothing Then
                m_ResultsProfileWithIncrementsSeparated = New DatabaseProductionProfile
                m_ResultsProfileWithIncrementsSeparated.Entity = Me
                m_ResultsProfileWithIncrementsSeparated.SetParentRunName(ParentModel.Name)
                m_ResultsProfileWithIncrementsSeparated.ReDimArrays(ParentModel.MeAsForecastRun.NumberOfCalculationSteps, False)
                m_ResultsProfileWithIncrementsSeparated.DatesTakenFromParentForecastRunTimeStepArray = True
                ResultsProfile.CopyArraysTo(m_ResultsProfileWithIncrementsSeparated, 0, 0, 1, False)
            End If
            Return m_ResultsProfileWithIncrementsSeparated
        End Get
    End Property

    Public Overrides ReadOnly Property ResultsProfileForReporting As DatabaseProductionProfile
        Get
            If ParentModel.MeAsForecastRun.ForecastDefinition.IncrementalProfilesOutput Then
                Return ResultsProfileWithIncrementsSeparated
            Else
                Return ResultsProfile
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only has meaning for True Profile Wells since it ignores all normal restricting factors (minimum times, upper constraints, ramping, forced starts)
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub UpdateResultsProfileCapacities(TimeIndex As Integer)
        ' Capacity is written at TimeIndex - 1, the step just ended, so there is nothing to
        ' write at index 0.
        If TimeIndex = 0 Then Exit Sub

        Dim TpCapacityRate As Double
        ' Capacity is a rate per operating day: MaxFluidRateCD over uptime. Example: 900 at
        ' uptime 0.9 is 1000. Zero uptime, or a well not on production model rates, gives 0.
        If ForecastProperties.PrimaryControlIsProdModelRates Then
            If ForecastProperties.Uptime = 0 Then
                TpCapacityRate = 0
            Else
                TpCapacityRate = MaxFluidRateCD / ForecastProperties.Uptime
            End If
        Else
            TpCapacityRate = 0
        End If

        If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            With ResultsProfileForReporting
                Dim NewOilCapacity As Double = TpCapacityRate * OFR
                Dim NewWaterCapacity As Double = TpCapacityRate * WFR
                Dim NewProdGasCapacity As Double = TpCapacityRate * PGFR
                .Oil.RateCapacity(TimeIndex - 1) = NewOilCapacity
                .ProdGas.RateCapacity(TimeIndex - 1) = NewProdGasCapacity
                .Water.RateCapacity(TimeIndex - 1) = NewWaterCapacity
                .Liquid.RateCapacity(TimeIndex - 1) = NewOilCapacity + NewWaterCapacity

                ' Lift gas capacity is the gas needed to bring total liquid to the minimum
                ' TGLR, less the produced gas, and never below 0.
                Dim PotentialLiftGasRate As Double = GasLiftMinimumTGLR(True) * (NewOilCapacity + NewWaterCapacity) - NewProdGasCapacity
                If PotentialLiftGasRate < 0 Then
                    PotentialLiftGasRate = 0
                End If
                If ForecastProperties.TGLRonlyBelowMaxLiftGas And Not Double.IsNaN(ForecastProperties.LiftGasConstraint) Then
                    If PotentialLiftGasRate > ForecastProperties.LiftGasConstraint * RateMultiplierInCurrentTimeStep Then
                        PotentialLiftGasRate = ForecastProperties.LiftGasConstraint * RateMultiplierInCurrentTimeStep
                    End If
                End If

                .LiftGas.RateCapacity(TimeIndex - 1) = PotentialLiftGasRate
                .TotalGas.RateCapacity(TimeIndex - 1) = PotentialLiftGasRate + NewProdGasCapacity


                Dim ReservoirSolutionGas As Double
                Dim ReservoirCondensate As Double
                Dim SolutionGOR As Double = ParentReservoir.ForecastProperties.MaterialBalance.CurrentSolutionGOR
                Dim CGR As Double = ParentReservoir.ForecastProperties.MaterialBalance.CurrentCGR
                ' The same solution gas and condensate split as in
                ' CalculateOtherFractionsFromOilGasWaterFractions, applied to capacity rates.
                ReservoirSolutionGas = (NewOilCapacity * SolutionGOR - NewProdGasCapacity * CGR * SolutionGOR) / (1 - CGR * SolutionGOR)
                If ReservoirSolutionGas > NewProdGasCapacity Then ReservoirSolutionGas = NewProdGasCapacity
                If ReservoirSolutionGas < 0 Then ReservoirSolutionGas = 0
                ReservoirCondensate = (NewProdGasCapacity - ReservoirSolutionGas) * CGR
                If ReservoirCondensate > NewOilCapacity Then ReservoirCondensate = NewOilCapacity

                .SolutionGas.RateCapacity(TimeIndex - 1) = ReservoirSolutionGas
                .Condensate.RateCapacity(TimeIndex - 1) = ReservoirCondensate

                ' NaN marks streams that do not exist in this network type.
                .InjectionGas.RateCapacity(TimeIndex - 1) = Double.NaN
                .InjectionWater.RateCapacity(TimeIndex - 1) = Double.NaN
            End With
        ElseIf ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
            With ResultsProfileForReporting

                .Oil.RateCapacity(TimeIndex - 1) = Double.NaN
                .TotalGas.RateCapacity(TimeIndex - 1) = Double.NaN
                .ProdGas.RateCapacity(TimeIndex - 1) = Double.NaN
                .LiftGas.RateCapacity(TimeIndex - 1) = Double.NaN

                .InjectionGas.RateCapacity(TimeIndex - 1) = TpCapacityRate
                .Water.RateCapacity(TimeIndex - 1) = Double.NaN
                .InjectionWater.RateCapacity(TimeIndex - 1) = Double.NaN
                .Liquid.RateCapacity(TimeIndex - 1) = Double.NaN
            End With
        Else
            With ResultsProfileForReporting
                .Oil.RateCapacity(TimeIndex - 1) = Double.NaN
                .TotalGas.RateCapacity(TimeIndex - 1) = Double.NaN
                .ProdGas.RateCapacity(TimeIndex - 1) = Double.NaN
                .LiftGas.RateCapacity(TimeIndex - 1) = Double.NaN
                .InjectionGas.RateCapacity(TimeIndex - 1) = Double.NaN
                .Water.RateCapacity(TimeIndex - 1) = Double.NaN
                .InjectionWater.RateCapacity(TimeIndex - 1) = TpCapacityRate
                .Liquid.RateCapacity(TimeIndex - 1) = Double.NaN
            End With
        End If
    End Sub

    ''' <summary>
    ''' Fixes this step's increments as constants taken from a base run at the start of the
    ''' interval. An incremental source takes its separated profile. Any other well takes the
    ''' total less the separated profile, which is what it received.
    ''' </summary>
    Friend Sub ReadResultsWithIncrementsSeparatedFromMeInBase(BaseForecastRun As ForecastRun, IndexOfStartOfInterval As Integer)
        Dim MeInBase As Well = BaseForecastRun.WellSegmentFoundFromName(Name, False)
        RateCdFromIncrementExpressions = New RateExpressionsSet

        If IsIncrementalProfile Then
            UptimeForIncrementalWell_Expression = New LinearExpression(Me.Name & " - uptime (for incremental well)")
            With MeInBase.ResultsProfileWithIncrementsSeparated
                RateCdFromIncrementExpressions.Oil.Constant_Set(.Oil(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.ProducedGas.Constant_Set(.ProdGas(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.Water.Constant_Set(.Water(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.Condensate.Constant_Set(.Condensate(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.SolutionGas.Constant_Set(.SolutionGas(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.Voidage.Constant_Set(.Voidage(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.Replacement.Constant_Set(.Replacement(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.UserDefinedFluid.Constant_Set(.UserDefinedFluid(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.InjectionGas.Constant_Set(.InjectionGas(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.InjectionWater.Constant_Set(.InjectionWater(IndexOfStartOfInterval))
                UptimeForIncrementalWell_Expression.Constant_Set(.UptimeFraction(IndexOfStartOfInterval))
            End With
        Else
            With MeInBase
                RateCdFromIncrementExpressions.Oil.Constant_Set(.ResultsProfile.Oil(IndexOfStartOfInterval) - .ResultsProfileWithIncrementsSeparated.Oil(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.ProducedGas.Constant_Set(.ResultsProfile.ProdGas(IndexOfStartOfInterval) - .ResultsProfileWithIncrementsSeparated.ProdGas(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.Water.Constant_Set(.ResultsProfile.Water(IndexOfStartOfInterval) - .ResultsProfileWithIncrementsSeparated.Water(IndexOfStartOfInterval))

                RateCdFromIncrementExpressions.Condensate.Constant_Set(.ResultsProfile.Condensate(IndexOfStartOfInterval) - .ResultsProfileWithIncrementsSeparated.Condensate(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.SolutionGas.Constant_Set(.ResultsProfile.SolutionGas(IndexOfStartOfInterval) - .ResultsProfileWithIncrementsSeparated.SolutionGas(IndexOfStartOfInterval))

                RateCdFromIncrementExpressions.Voidage.Constant_Set(.ResultsProfile.Voidage(IndexOfStartOfInterval) - .ResultsProfileWithIncrementsSeparated.Voidage(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.Replacement.Constant_Set(.ResultsProfile.Replacement(IndexOfStartOfInterval) - .ResultsProfileWithIncrementsSeparated.Replacement(IndexOfStartOfInterval))

                RateCdFromIncrementExpressions.UserDefinedFluid.Constant_Set(.ResultsProfile.UserDefinedFluid(IndexOfStartOfInterval) - .ResultsProfileWithIncrementsSeparated.UserDefinedFluid(IndexOfStartOfInterval))

                RateCdFromIncrementExpressions.InjectionGas.Constant_Set(.ResultsProfile.InjectionGas(IndexOfStartOfInterval) - .ResultsProfileWithIncrementsSeparated.InjectionGas(IndexOfStartOfInterval))
                RateCdFromIncrementExpressions.InjectionWater.Constant_Set(.ResultsProfile.InjectionWater(IndexOfStartOfInterval) - .ResultsProfileWithIncrementsSeparated.InjectionWater(IndexOfStartOfInterval))
            End With
        End If
    End Sub

    Public ReadOnly Property ProfileIncrements As List(Of ProfileIncrement)
        Get
            If m_ProfileIncrements Is Nothing Then
                m_ProfileIncrements = New List(Of ProfileIncrement)
            End If
            Return m_ProfileIncrements
        End Get
    End Property

    Friend ReadOnly Property IsRecipientOfIncrementalProfile As Boolean
        Get
            Return m_IsRecipientOfIncrementalProfile
        End Get
    End Property

    Public ReadOnly Property IsActiveIncrementalProfile As Boolean
        Get
            Return IsIncrementalProfile And ForecastProperties.Status = NodeStates.Enabled And ForecastProperties.TerminationDate <= ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep
        End Get
    End Property

    Public ReadOnly Property IsIncrementalProfile As Boolean
        Get
            If ProfileType = Well.ProfileTypes.Increment Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property CurrentOilDensityAtSurface_Metric As Double
        Get
            CurrentOilDensityAtSurface_Metric = ConversionUtilities.ConvertUnit(CurrentOilDensityAtSurface_API, PhysicalQuantityList.ftOilDensity, UnitsSystem.ftField, UnitsSystem.ftMetric)
        End Get
    End Property

    Public ReadOnly Property CurrentOilSpecificGravity As Double
        Get
            ' Example: 850 in metric gives 0.85.
            CurrentOilSpecificGravity = 0.001 * ConversionUtilities.ConvertUnit(CurrentOilDensityAtSurface_API, PhysicalQuantityList.ftOilDensity, UnitsSystem.ftField, UnitsSystem.ftMetric)
        End Get
    End Property

    Public ReadOnly Property CurrentOilDensityAtSurface_API As Double
        Get
            ' With no API at zero cumulative, the reservoir's oil composition value at index 0
            ' is used.
            If Double.IsNaN(ForecastProperties.APIatZeroCumOil) Then
                Return ParentReservoir.ForecastProperties.OilComposition(0)
            Else
                Dim Deltacapi As Double
                If Double.IsNaN(ForecastProperties.delAPI_delCumOil) Then
                    Deltacapi = 0
                Else
                    ' API moves linearly with cumulative oil at the last completed step and is
                    ' held at 0 or above. Example: 35 at zero, slope -0.001 and cumulative
                    ' 5000 give 30.
                    Deltacapi = CumulativeOil(ParentModel.MeAsForecastRun.LastCompletedTimeStepIndex) * ForecastProperties.delAPI_delCumOil
                End If
                Dim CapiSuggestion As Double = ForecastProperties.APIatZeroCumOil + Deltacapi
                If CapiSuggestion > 0 Then Return CapiSuggestion
                Return 0

            End If
        End Get
    End Property

    Public ReadOnly Property FluidRateExpressionBeforeIncrements As LinearExpression
        Get
            Return m_FluidRateExpressionBeforeIncrements
        End Get
    End Property

    Public ReadOnly Property FluidRateExpressionAfterIncrements As LinearExpression
        Get
            Return m_FluidRateExpressionAfterIncrements
        End Get
    End Property
    Friend ReadOnly Property FluidRateVariable As Variable
        Get
            Return m_FluidRateVariable
        End Get
    End Property

    Public ReadOnly Property FluidRateVariableIsFluidShutIn As Boolean
        Get
            Return m_FluidRateVariableIsFluidShutIn
        End Get
    End Property

    Friend ReadOnly Property ReservoirWellDatumShiftFactor As Double
        Get
            Return m_ReservoirWellDatumShiftFactor
        End Get
    End Property

    Friend ReadOnly Property CurrentLocalReservoirPressure As Double
        Get
            ' NaN means not yet set, so the reservoir pressure scaled by the datum shift
            ' factor is used.
            If Double.IsNaN(m_CurrentLocalReservoirPressure) Then
                Return ParentReservoir.ForecastProperties.Pressure * ReservoirWellDatumShiftFactor
            Else
                Return m_CurrentLocalReservoirPressure
            End If
        End Get
    End Property
    Friend ReadOnly Property CurrentLocalBubblePointPressure As Double
        Get
            Dim BubblePointPressure As Double = ParentReservoir.ForecastProperties.MaterialBalance.BubblePointPressure
            Dim LocalReservoirPressure As Double = CurrentLocalReservoirPressure
            ' The local bubble point is never above the local pressure. A reservoir below its
            ' bubble point uses its own pressure as the bubble point in Vogel.
            If BubblePointPressure < LocalReservoirPressure Then
                Return BubblePointPressure
            Else
                Return LocalReservoirPressure
            End If
        End Get
    End Property

    Private Sub SetCurrentLocalReservoirPressure()
        ' Local pressure comes either from the reservoir, or is worked back from the table's
        ' BHP or THP and the current rate through the inflow relation.
        If ForecastProperties.LocalReservoirPressureOption = WellProperties.LocalReservoirPressureOptions.FromReservoir Then
            m_CurrentLocalReservoirPressure = ParentReservoir.ForecastProperties.Pressure * ReservoirWellDatumShiftFactor
        Else
            With ForecastProperties.ProductionModel.TableFromProfile
                ' Past the end of the table the value is fixed at 1.
                If .ValueOfIndexVariable >= .IndexVariableUpperBound Then
                    m_CurrentLocalReservoirPressure = 1
                Else
                    Dim FluidRate As Double = .FluidProductionRate
                    If ForecastProperties.LocalReservoirPressureOption = WellProperties.LocalReservoirPressureOptions.FromWellTableBhp Then
                        Dim GivenBhp As Double = .ReservoirOrInPressure(.ValueOfIndexVariable)
                        m_CurrentLocalReservoirPressure = ReservoirPressureFromBhpAndFluidRateWithoutMultiplier(GivenBhp, FluidRate)
                    Else
                        Dim OpDaysSinceStart As Double = .ValueOfIndexVariable
                        Dim GivenThp As Double = .OutPressure(OpDaysSinceStart)
                        ' Lift gas per operating day, from the table derivatives.
                        Dim AiLiftGasRate As Double = .dLiftGas_dx(OpDaysSinceStart) / .dOpDays_dx(OpDaysSinceStart)
                        m_CurrentLocalReservoirPressure = ReservoirPressureFromThpAndRatesWithoutMultiplier(GivenThp, FluidRate, AiLiftGasRate)
                    End If
                End If
            End With
        End If
    End Sub

    Private Function ReservoirPressureFromThpAndRatesWithoutMultiplier(Thp As Double, FluidRate As Double, LiftGasRate As Double) As Double
        Dim Oilrate As Double = FluidRate * OFR
        Dim ProdGasRate As Double = FluidRate * PGFR
        Dim WaterRate As Double = FluidRate * WFR
        Dim Bhp As Double = BhpFromThpAndRatesWithoutMultiplier(Thp, Oilrate, ProdGasRate, WaterRate, LiftGasRate, True)
        Return ReservoirPressureFromBhpAndFluidRateWithoutMultiplier(Bhp, FluidRate)
    End Function


    ''' <summary>
    ''' Inverse of the inflow relation for reservoir pressure, without rate multiplier. A zero
    ''' or negative rate gives the BHP itself.
    ''' </summary>
    Private Function ReservoirPressureFromBhpAndFluidRateWithoutMultiplier(Bhp As Double, FluidRateWithoutMultiplier As Double) As Double
        If FluidRateWithoutMultiplier <= 0 Then
            Return Bhp
        Else
            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                Dim GasRate As Double = FluidRateWithoutMultiplier * PGFR
                If ForecastProperties.InflowEquation = WellProperties.InflowEquationTypes.Linear Then
                    If ForecastProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                        Return Bhp + GasRate / GasPI_InForecast
                    Else
                        Dim LiquidRate As Double = FluidRateWithoutMultiplier * (OFR + WFR)
                        Return Vogel_ReservoirPressureFromBhpAndLiquidRate(LiquidPI_InForecast, Bhp, LiquidRate, ParentReservoir.ForecastProperties.MaterialBalance.BubblePointPressure)
                    End If
                Else
                    With ParentReservoir.ForecastProperties.MaterialBalance
                        Dim PseudoPressure As Double = .PseudoPressure(Bhp) + (GPP_A_InForecast + GPP_F_InForecast * GasRate) * GasRate
                        Return .PressureFromPseudoPressure(PseudoPressure)
                    End With
                End If
            Else
                ' Injectors use a straight line with InitialLiquidPI, not adjusted for
                ' relative flow.
                Return Bhp - FluidRateWithoutMultiplier / ForecastProperties.InitialLiquidPI
            End If
        End If
    End Function

    Friend Property ReservesMultiplierAfterPlannedChangesAndInfillWells As Double
        Get
            Return m_ReservesMultiplierAfterPlannedChangesAndInfillWells
        End Get
        Set(value As Double)
            m_ReservesMultiplierAfterPlannedChangesAndInfillWells = value
        End Set
    End Property

    Friend Property RateMultiplierAfterPlannedChanges As Double
        Get
            Return m_RateMultiplierAfterPlannedChanges
        End Get
        Set(value As Double)
            m_RateMultiplierAfterPlannedChanges = value
        End Set
    End Property

    Friend Overrides ReadOnly Property RateMultiplierInCurrentTimeStep As Double 'This is applied to the potential rate, given the maximum liquid rate, not to the liquid rate.
        Get
            Dim RateMultiplier As Double = RateMultiplierAfterPlannedChanges
            Dim RateMultiplierBeforeRampingAndCurbs As Double = RateMultiplier
            Dim InitialPeriod As Double
            Dim InitialPeriodForEndOfRampUp As Double
            ' During ramp-up the multiplier rises linearly from RampUpStartFraction to 1 over
            ' RampUpDuration days from TerminationDate. Example: start 0.5, 90 days, 30 days
            ' in gives 0.667.
            If ForecastProperties.RampUpDuration > 0 And ForecastProperties.RampUpStartFraction <> 1 Then
                InitialPeriod = (ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep - ForecastProperties.TerminationDate).TotalDays
                If InitialPeriod >= 0 And InitialPeriod < ForecastProperties.RampUpDuration Then
                    InitialPeriodForEndOfRampUp = ForecastProperties.RampUpStartFraction + (1 - ForecastProperties.RampUpStartFraction) * (InitialPeriod / ForecastProperties.RampUpDuration)
                    RateMultiplier *= InitialPeriodForEndOfRampUp
                End If
            End If

            For Each ActiveCurb As Curb In CurbsActiveThisCalculation
                RateMultiplier *= ActiveCurb.ForecastProperties.ApplyRampingIfAppropriate(ActiveCurb.ForecastProperties.RateMultiplier, 1)
            Next
            For Each ActiveCurb As Curb In CurbsIndirectlySpecified
                If ActiveCurb.IsActiveInCurrentForecastSolution Then
                    RateMultiplier *= ActiveCurb.ForecastProperties.ApplyRampingIfAppropriate(ActiveCurb.ForecastProperties.RateMultiplier, 1)
                End If
            Next
            ' IsInRampingPeriod is set as a side effect of this getter. It is True whenever
            ' ramping or any active curb changes the multiplier, and it reflects the most
            ' recent call.
            If Not Utilities.IsWithinTolerance(RateMultiplier, RateMultiplierBeforeRampingAndCurbs, 0.000001) Then
                m_IsInRampingPeriod = True
            Else
                m_IsInRampingPeriod = False
            End If
            Return RateMultiplier
        End Get
    End Property
    Private m_IsInRampingPeriod As Boolean = False
    Public ReadOnly Property IsInRampingPeriod As Boolean
        Get
            Return m_IsInRampingPeriod
        End Get
    End Property

    Friend Overrides Sub CheckIfConstraintsHit() 'ignored if a recipient of an incremental profile
        If Not IsRecipientOfIncrementalProfile Then MyBase.CheckIfConstraintsHit()
    End Sub

    Friend Property ValueMultiplierAfterPlannedChanges As Double
        Get
            Return m_ValueMultiplierAfterPlannedChanges
        End Get
        Set(value As Double)
            m_ValueMultiplierAfterPlannedChanges = value
        End Set
    End Property

    Public ReadOnly Property ReservesMultiplierAfterPlannedChangesAndInfillWellsAndReservoirEffects As Double
        Get
            Dim ReservesPressureAdjustment As Double
            With ParentReservoir
                ' The adjustment is linear in the change of reservoir pressure since the first
                ' results point. Example: dependency 0.0001 and a drop of 500 give 0.95.
                If Double.IsNaN(.ForecastProperties.ReservesPressureDependency) Or .ForecastProperties.ReservesPressureDependency = 0 Then
                    ReservesPressureAdjustment = 1
                Else
                    ReservesPressureAdjustment = 1 + Utilities.ftCDbl(.ForecastProperties.ReservesPressureDependency) * (.ForecastProperties.Pressure - .ResultsProfile.ReservoirOrInPressure(0))
                End If
            End With
            Return ReservesMultiplierAfterPlannedChangesAndInfillWells * ReservesPressureAdjustment
        End Get
    End Property

    Public ReadOnly Property ForecastProperties As WellProperties
        Get
            ' The first scenario entity holds the properties used in the forecast.
            Return DirectCast(ScenarioEntities.Item(0), WellProperties)
        End Get
    End Property


    Public ReadOnly Property ValueOfFluidAtCurrentInstant As Double
        Get
            Dim FluidValue As Double
            With ForecastProperties.ParentReservoirProperties
                Select Case ParentNetwork.NetworkType
                    Case NetworkTypeList.ftProduction
                        FluidValue = .OilValue * OFR + .WaterValue * WFR + .GasValue * PGFR
                    Case NetworkTypeList.ftWaterInjection
                        FluidValue = .WaterInjectionValue
                    Case NetworkTypeList.ftGasInjection
                        FluidValue = .GasInjectionValue
                End Select
            End With
            'This does not allow for lift gas which will not now be an optimised value and does not allow for other reservoirs sharing a network
            Return FluidValue * ValueMultiplierAfterPlannedChanges
        End Get
    End Property

    Public Overrides ReadOnly Property ProducibleWellSegments As List(Of Well)
        Get
            ' Built once. A well is its own and only segment.
            If m_ProducibleWellSegments Is Nothing Then
                m_ProducibleWellSegments = New List(Of Well)
                If IsProducible Then m_ProducibleWellSegments.Add(Me) 'We do not now know if we can abandon so just assume 
            End If
            Return m_ProducibleWellSegments
        End Get
    End Property

    ''' <summary>
    ''' Wells that receive this well's increments: not abandoned and not incremental themselves,
    ''' so an incremental source is never its own recipient. The Reservoir and IndividualWell
    ''' settings also require the same network type; the node settings do not test it.
    ''' </summary>
    Friend Function GetIncrementRecipientWells() As List(Of Well)
        Dim IncWellList As New List(Of Well)
        With ParentReservoir
            Select Case IncrementRecipient
                Case IncrementRecipients.Reservoir
                    For Each NodeInReservoir As Well In .WellSegments
                        If NodeInReservoir.ForecastProperties.Status > NodeStates.Abandoned And Not NodeInReservoir.IsIncrementalProfile And NodeInReservoir.ParentNetwork.NetworkType = ParentNetwork.NetworkType Then
                            IncWellList.Add(NodeInReservoir)
                        End If
                    Next
                Case IncrementRecipients.NodeAllLowerWells
                    For Each NodeInReservoir As Node In ParentNode.AllLowerNodes
                        If TypeOf (NodeInReservoir) Is Well Then
                            Dim w As Well = CType(NodeInReservoir, Well)
                            If w.ForecastProperties.Status > NodeStates.Abandoned And Not w.IsIncrementalProfile Then
                                IncWellList.Add(w)
                            End If
                        End If
                    Next
                Case IncrementRecipients.NodeAllLowerWellsWithSameReservoir
                    For Each NodeInReservoir As Node In ParentNode.AllLowerNodes
                        If TypeOf (NodeInReservoir) Is Well Then
                            Dim w As Well = CType(NodeInReservoir, Well)
                            If w.ForecastProperties.Status > NodeStates.Abandoned And Not w.IsIncrementalProfile And w.ParentReservoir Is ParentReservoir Then
                                IncWellList.Add(w)
                            End If
                        End If
                    Next
                Case IncrementRecipients.NodeDirectDescendentWells
                    For Each NodeInReservoir As Node In ParentNode.ChildNodes
                        If TypeOf (NodeInReservoir) Is Well Then
                            Dim w As Well = CType(NodeInReservoir, Well)
                            If w.ForecastProperties.Status > NodeStates.Abandoned And Not w.IsIncrementalProfile Then
                                IncWellList.Add(w)
                            End If
                        End If
                    Next
                Case IncrementRecipients.NodeDirectDescendentWellsWithSameReservoir
                    For Each NodeInReservoir As Node In ParentNode.ChildNodes
                        If TypeOf (NodeInReservoir) Is Well Then
                            Dim w As Well = CType(NodeInReservoir, Well)
                            If w.ForecastProperties.Status > NodeStates.Abandoned And Not w.IsIncrementalProfile And w.ParentReservoir Is ParentReservoir Then
                                IncWellList.Add(w)
                            End If
                        End If
                    Next
                Case IncrementRecipients.IndividualWell
                    If SingleWellForIncAcc.ParentNetwork.NetworkType = ParentNetwork.NetworkType Then IncWellList.Add(SingleWellForIncAcc)
            End Select
        End With
        Return IncWellList
    End Function

    Friend Function GetWellsThatIncrementDirectlyToMe() As List(Of Well)

        ' Scans every reservoir for non-Simple wells that name this well as their single
        ' recipient. Used for cascade deletion and approval checks.
        GetWellsThatIncrementDirectlyToMe = New List(Of Well)
        For Each ModelReservoir As Reservoir In ParentModel.Reservoirs
            For Each CandidateWell As Well In ModelReservoir.WellSegments
                If CandidateWell.ProfileType <> ProfileTypes.Simple Then
                    If CandidateWell.IncrementRecipient = IncrementRecipients.IndividualWell And CandidateWell.SingleWellForIncAcc Is Me Then
                        GetWellsThatIncrementDirectlyToMe.Add(CandidateWell)
                    End If
                End If
            Next
        Next
    End Function

    Public Property ReadCumsAtPredStartFromHistFlag As Boolean
        Get
            Return m_ReadCumsAtPredStartFromHistFlag
        End Get
        Set(value As Boolean)
            m_ReadCumsAtPredStartFromHistFlag = value
            ' Turning reading off resets the read dates to 1/1/1900, so the check in
            ' ReadCumsAtPredStartFromHistIfNecessary fails and a later switch back on rereads.
            ' Lift gas and operating days at start are set to zero.
            If value = False Then
                ResetCumsDate()
                CumulativeLiftGas(0) = 0
                ResultsProfile.CumulativeOperatingDays(0) = 0
            End If
        End Set
    End Property

    Private Sub ResetCumsDate()
        DateHistCumsHaveBeenReadFor = #1/1/1900#
        DateHistCumsHaveBeenReadOn = #1/1/1900#
        DateHistCumsActuallyAvailable = #1/1/1900#
    End Sub


    Public ReadOnly Property LastWellTestPriorToStart As DatabaseProductionProfile
        Get
            ' In a model the profile is read once, under a lock. In a forecast run the call
            ' goes to the model's copy of this well, so the cache is shared.
            If ParentModel.MeAsForecastRun Is Nothing Then
                SyncLock (m_LockOnLastWellTestPriorToStart)
                    If m_LastWellTestPriorToStart Is Nothing Then
                        m_LastWellTestPriorToStart = New DatabaseProductionProfile
                        m_LastWellTestPriorToStart.ReadLastDatePointBeforeGivenDate(WellTestProfile, ParentModel.StartDate, True)
                    End If
                End SyncLock
                LastWellTestPriorToStart = m_LastWellTestPriorToStart
            Else
                LastWellTestPriorToStart = MeInParentModel_ForEntityInForecastRun.AsWellSegment.LastWellTestPriorToStart
            End If
        End Get
    End Property

    Public ReadOnly Property WellTestProfile As DatabaseProductionProfile
        Get
            ' Shared between model and forecast run in the same way as
            ' LastWellTestPriorToStart.
            If ParentModel.MeAsForecastRun IsNot Nothing Then
                WellTestProfile = MeInParentModel_ForEntityInForecastRun.AsWellSegment.WellTestProfile
            Else
                SyncLock (m_LockOnWellTestProfile)
                    If m_WellTestProfile Is Nothing Then
                        m_WellTestProfile = New DatabaseProductionProfile(ParentModel.WellTestSpectre, False, True)
                        m_WellTestProfile.PopulateFromEntityName(Name)
                        If m_WellTestProfile.EntityNameCaseMismatch Then
                            Dim SingleLogEntry As New LogEntry
                            SingleLogEntry.AboutEntity = Me
                            SingleLogEntry.EntryType = LogEntryTypes.Calculation_Warning
                            SingleLogEntry.TextOfEntry = "Well '" & Name & "' is using well-test data stored under a name that differs in case (upper or lower). This may give problems if the Model is moved later on to a case-sensitive database (ORACLE or SQLite (.ftrs)). It is suggested that you ensure the names match exactly."
                            SingleLogEntry.WriteAndClear()
                            ParentModel.GiveWarningAboutWellCaseMismatch = True
                        End If
                    End If
                End SyncLock
                WellTestProfile = m_WellTestProfile
            End If
        End Get
    End Property


    Public ReadOnly Property HistoricalProductionExistsAtRunStart As Boolean
        Get
            ' UseDefault means not cached. Outside a forecast run the answer is worked out on
            ' every call, since the start date and history can change; inside one it is fixed
            ' at first use.
            Select Case m_HistoricalProductionExistsAtWellStart_ForecastRunCache
                Case TriState.UseDefault
                    If DateOfFirstHistoricals <= ParentModel.StartDate Then
                        HistoricalProductionExistsAtRunStart = True
                    Else
                        HistoricalProductionExistsAtRunStart = False
                    End If
                    If ParentModel.MeAsForecastRun IsNot Nothing Then
                        'we have got here from the forecast run constructor so calculation step is zero and the run start date exists
                        If HistoricalProductionExistsAtRunStart Then
                            m_HistoricalProductionExistsAtWellStart_ForecastRunCache = TriState.True
                        Else
                            m_HistoricalProductionExistsAtWellStart_ForecastRunCache = TriState.False
                        End If
                    End If
                Case TriState.True
                    Return True
                Case TriState.False
                    Return False
            End Select
        End Get
    End Property

    Public ReadOnly Property CumulativesAtStartAreNonZero As Boolean
        Get
            If CumOilAtPredStart > 0 Or CumTotalGasAtPredStart > 0 Or CumulativeGasInj(0) > 0 Or CumWaterAtPredStart > 0 Or CumulativeWaterInj(0) > 0 Then
                Return True
            End If
            Return False
        End Get
    End Property


    Public Sub ReadCumsAtPredStartFromHistIfNecessary()
        ' Rereads unless all four keys match: the same start date, read since the historical
        ' source last changed, the same source id, and the same well name.
        If ParentModel.HistoricalSpectre IsNot Nothing AndAlso
                Not (DateHistCumsHaveBeenReadFor = ParentModel.StartDate And DateHistCumsHaveBeenReadOn >= ParentModel.HistoricalSpectre.DateLastModified And IdOfSpectrefromWhichHistCumsRead = ParentModel.HistoricalSpectre.ID And NameForWhichHistCumsRead = Name) Then
            ReadCumsAtPredStartFromHist()
        End If
    End Sub

    Public Overrides Sub ReadCumsAtPredStartFromHist()
        If ReadCumsAtPredStartFromHistFlag = False And ParentModel.MeAsForecastRun Is Nothing Then Exit Sub   ' Should not be done at setup of Stochastic runs without FORECAST called
        ' The keys are recorded before the read, so the cache check matches this read.
        DateHistCumsHaveBeenReadFor = ParentModel.StartDate
        DateHistCumsHaveBeenReadOn = Now
        IdOfSpectrefromWhichHistCumsRead = ParentModel.HistoricalSpectreID
        NameForWhichHistCumsRead = Name

        MyBase.ReadCumsAtPredStartFromHist()

        If HistoricalProductionProfile Is Nothing OrElse HistoricalProductionProfile.NoDataFound Then
            DateHistCumsActuallyAvailable = #1/1/1900#
        Else
            Dim LastHistDate As Date = HistoricalProductionProfile.Dates(HistoricalProductionProfile.UpperBound)
            ' The available date is the last historical date capped at the start date.
            ' 1/1/1900 means there is no data.
            If LastHistDate > ParentModel.StartDate Then
                DateHistCumsActuallyAvailable = ParentModel.StartDate
            Else
                DateHistCumsActuallyAvailable = LastHistDate
            End If
        End If


    End Sub


    Public Overrides Sub CopySettingsTo(AnotherEntity As Entity)
        MyBase.CopySettingsTo(AnotherEntity)
        With CType(AnotherEntity, Well)
            ' Only a copy into a model, not into a forecast run, rereads from history.
            ' Otherwise the cumulatives are copied and the target's flag is cleared, so the
            ' target never rereads.
            If ReadCumsAtPredStartFromHistFlag And CType(AnotherEntity, Well).ParentModel.MeAsForecastRun Is Nothing Then
                .ReadCumsAtPredStartFromHistFlag = True
                .ReadCumsAtPredStartFromHist()
            Else
                .ReadCumsAtPredStartFromHistFlag = False
                CopyCumulativesAtStartTo(CType(AnotherEntity, Well))
                .ResultsProfile.CumulativeOperatingDays(0) = ResultsProfile.CumulativeOperatingDays(0)
            End If
            .ProfileType = ProfileType
            .IncrementRecipient = IncrementRecipient
            ' The recipient is copied by name, so the target resolves it within its own model.
            If IncrementRecipient = IncrementRecipients.IndividualWell Then
                .NameOfSingleWellForIncAcc = NameOfSingleWellForIncAcc
            End If
            .InStochasticReserves = InStochasticReserves
            .InStochasticRates = InStochasticRates
        End With
    End Sub
    Friend ReadOnly Property PGFR_ResVol As Double
        Get
            Return m_PGFR_ResVol
        End Get
    End Property

    Friend ReadOnly Property PGFR_ResVol_AtPredictionStart As Double
        Get
            Return m_PGFR_ResVol_AtPredictionStart
        End Get
    End Property


    Friend ReadOnly Property VorRFR As Double
        Get
            Return m_VorRFR
        End Get
    End Property

    Friend ReadOnly Property SGFR As Double
        Get
            Return m_SGFR
        End Get
    End Property
    Friend ReadOnly Property CFR As Double
        Get
            Return m_CFR
        End Get
    End Property
    Friend ReadOnly Property PGFR As Double
        Get
            Return m_PGFR
        End Get
    End Property
    Friend ReadOnly Property OFR As Double
        Get
            Return m_OFR
        End Get
    End Property
    Friend ReadOnly Property WFR As Double
        Get
            Return m_WFR
        End Get
    End Property

    Friend ReadOnly Property PGFR_AI As Double
        Get
            Return m_PGFR_AI
        End Get
    End Property
    Friend ReadOnly Property OFR_AI As Double
        Get
            Return m_OFR_AI
        End Get
    End Property
    Friend ReadOnly Property WFR_AI As Double
        Get
            Return m_WFR_AI
        End Get
    End Property

    Public Property ParentReservoir As Reservoir
        Get
            Return m_ParentReservoir
        End Get
        Set(value As Reservoir)
            m_SetReservoir(value)
        End Set
    End Property

    Public ReadOnly Property ParentHCField As HCField
        Get
            If ParentReservoir IsNot Nothing Then
                ParentHCField = ParentReservoir.HCField
            Else
                ParentHCField = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property ParentHCField_AsString As String
        Get
            Dim HcFld As HCField = ParentHCField
            If HcFld IsNot Nothing Then
                Return ParentHCField.Name
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Keeps both reservoirs' WellSegments lists in step with m_ParentReservoir, and refreshes
    ''' their historical profiles and WellNumber.
    ''' </summary>
    Private Sub m_SetReservoir(NewReservoir As Reservoir)
        Dim OldReservoir As Reservoir = m_ParentReservoir
        If OldReservoir IsNot NewReservoir Then
            If OldReservoir IsNot Nothing Then
                OldReservoir.WellSegments.Remove(Me)
                OldReservoir.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
                OldReservoir.NotifyPropertyChanged("WellNumber")
            End If
            m_ParentReservoir = NewReservoir
            If m_ParentReservoir IsNot Nothing Then
                ParentReservoir.WellSegments.Add(Me)
                ParentReservoir.RequireRefreshOfHistoricalProfileAndWeightedNodesList(True)
                ParentReservoir.NotifyPropertyChanged("WellNumber")
            End If
        End If
    End Sub


    Public Overrides Sub Abandon(reason As String)
        MyBase.Abandon(reason)
        ' Leaves the well as pure water with zero potential, so any rate expression built from
        ' it afterwards is zero.
        m_OFR = 0
        m_PGFR = 0
        m_WFR = 1
        m_MaxFluidRateCD = 0
    End Sub


    Friend Function FluidFlowRate_Linearisation(BHP As Double) As Double
        ' A zero slope gives 0.
        If BhpLinearisation_m <> 0 Then
            Return (BHP - BhpLinearisation_c) / BhpLinearisation_m
        Else
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Fluid rate per operating day, without rate multiplier, that the inflow gives at a BHP.
    ''' The phase rate from the inflow relation is divided by that phase's fraction to give
    ''' total fluid. It returns 0 when there is no drawdown (producers) or no overpressure
    ''' (injectors), and when the fraction is zero.
    ''' </summary>
    Friend Function FluidFlowRate(BHP As Double) As Double
        Dim Pdown As Double = CurrentLocalReservoirPressure
        Dim DataCorrectedForInjectionWells As Double
        ' DataCorrectedForInjectionWells reverses the pressure difference for injectors, so
        ' the same formulas give positive rates.
        If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            DataCorrectedForInjectionWells = 1
            If BHP >= Pdown Then Return 0
        Else
            DataCorrectedForInjectionWells = -1
            If BHP <= Pdown Then Return 0
        End If

        If ForecastProperties.InflowEquation = WellProperties.InflowEquationTypes.Linear Then
            If ForecastProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Or ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
                Dim GasRate As Double = DataCorrectedForInjectionWells * (Pdown - BHP) * GasPI_InForecast
                If PGFR > 0 Then
                    Return GasRate / PGFR
                Else
                    Return 0
                End If
            Else
                Dim LiquidRate As Double
                If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                    LiquidRate = Vogel_LiquidRateFromBhp(BHP)
                Else
                    LiquidRate = (BHP - Pdown) * LiquidPI_InForecast
                End If
                ' Example: 800 of liquid with OFR + WFR = 0.8 is 1000 of fluid.
                If OFR + WFR > 0 Then
                    Return LiquidRate / (OFR + WFR)
                Else
                    Return 0
                End If
            End If
        Else
            ' Gas pseudo-pressure inflow: Δm = (A + F·q)·q. Both coefficients are tested on
            ' the input values. The in-forecast values differ only by a positive factor, so
            ' zero stays zero.
            If PGFR > 0 Then
                Dim PseudoPressureDrop As Double = DataCorrectedForInjectionWells * (ParentReservoir.ForecastProperties.MaterialBalance.PseudoPressure(Pdown) - ParentReservoir.ForecastProperties.MaterialBalance.PseudoPressure(BHP))
                If ForecastProperties.GPP_F = 0 Then
                    If ForecastProperties.GPP_A <> 0 Then
                        Return PseudoPressureDrop / GPP_A_InForecast / PGFR
                    Else
                        Return 0
                    End If
                ElseIf ForecastProperties.GPP_A = 0 Then
                    Return Math.Sqrt(PseudoPressureDrop / GPP_F_InForecast) / PGFR
                Else
                    Dim A As Double = GPP_F_InForecast
                    Dim B As Double = GPP_A_InForecast
                    Dim C As Double = -PseudoPressureDrop
                    ' Positive root of F·q² + A·q - Δm = 0.
                    Return ((Math.Sqrt(B * B - 4 * A * C)) - B) / (2 * A) / PGFR
                End If
            Else
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Straight line BHP = m·q + c, set up in SetUpPressureExpressions.
    ''' FluidFlowRate_Linearisation is its inverse.
    ''' </summary>
    Friend Function BhpFromFluidRate_Linearisation(FluidRateWithoutMultiplier As Double) As Double
        Return BhpLinearisation_m * FluidRateWithoutMultiplier + BhpLinearisation_c
    End Function

    ''' <summary>
    ''' Inverse of FluidFlowRate: the BHP needed for a fluid rate per operating day, without
    ''' multiplier. A zero or negative rate gives the local reservoir pressure.
    ''' </summary>
    Friend Function BhpFromFluidRate(FluidRateWithoutMultiplier As Double) As Double
        Dim Pdown As Double = CurrentLocalReservoirPressure
        If FluidRateWithoutMultiplier <= 0 Then
            Return Pdown
        Else
            Dim DataCorrectedForInjectionWells As Double
            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                DataCorrectedForInjectionWells = 1
            Else
                DataCorrectedForInjectionWells = -1
            End If
            Dim GasRate As Double = FluidRateWithoutMultiplier * PGFR

            If ForecastProperties.InflowEquation = WellProperties.InflowEquationTypes.Linear Then
                If ForecastProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Or ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
                    Return Pdown - DataCorrectedForInjectionWells * GasRate / GasPI_InForecast
                Else
                    Dim LiquidRate As Double = FluidRateWithoutMultiplier * (OFR + WFR)
                    If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                        Return Vogel_BhpFromLiquidRate(LiquidRate)
                    Else
                        Return Pdown + LiquidRate / LiquidPI_InForecast
                    End If
                End If
            Else
                With ParentReservoir.ForecastProperties.MaterialBalance
                    ' Bottom-hole pseudo-pressure is m(Pr) less (A + F·q)·q for producers, and
                    ' plus it for injectors.
                    Dim PseudoPressure As Double = .PseudoPressure(Pdown) - DataCorrectedForInjectionWells * (GPP_A_InForecast + GPP_F_InForecast * GasRate) * GasRate
                    Return .PressureFromPseudoPressure(PseudoPressure)
                End With
            End If
        End If
    End Function

    ''' <summary>
    ''' Dividing A by the fraction and F by its square is the same as using q divided by the
    ''' fraction in Δm = (A + F·q)·q.
    ''' </summary>
    Friend ReadOnly Property GPP_A_InForecast As Double
        Get
            Return ForecastProperties.GPP_A / GasRelativeFlowFraction_InForecast
        End Get
    End Property
    Friend ReadOnly Property GPP_F_InForecast As Double
        Get
            Dim RelativeFlowFraction As Double = GasRelativeFlowFraction_InForecast
            Return ForecastProperties.GPP_F / (RelativeFlowFraction * RelativeFlowFraction)
        End Get
    End Property


    Friend ReadOnly Property GasPI_InForecast As Double
        Get
            'Correcting gas PI for relative permeability would be better here but the relative permeability situation is very complicated.
            If ForecastProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Or ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
                ' Gas and liquid PI both start from InitialLiquidPI. Each one throws when
                ' called for the other kind of well, which keeps the gas and liquid inflow
                ' paths apart.
                Return GasRelativeFlowFraction_InForecast * ForecastProperties.InitialLiquidPI
            Else
                Throw New ApplicationException(Name & " - is using gas PI instead of liquid PI. Please contact Evvezo - tel +44 20 7946 0000 or email future@support.example. ")
            End If
        End Get
    End Property

    Friend ReadOnly Property LiquidPI_InForecast As Double
        Get
            If ForecastProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Or ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then
                Throw New ApplicationException(Name & " - is using liquid PI instead of gas PI. Please contact Evvezo - tel +44 20 7946 0000 or email future@support.example. ")
            Else
                Return LiquidRelativeFlowFraction_InForecast * ForecastProperties.InitialLiquidPI
            End If
        End Get
    End Property

    ''' <summary>
    ''' Below the bubble point the Vogel inflow is written as q = c + b·Pwf + a·Pwf², with the
    ''' three coefficients below. At Pwf equal to the bubble point this gives PI x (Pr - Pb),
    ''' which matches the straight line above it.
    ''' </summary>
    Private Shared Function Vogel_c(LiquidPI As Double, LocalReservoirPressure As Double, CurrentBubblePointPressure As Double) As Double
        Return LiquidPI * (LocalReservoirPressure - 4 * CurrentBubblePointPressure / 9)
    End Function

    Private Shared Function Vogel_b(LiquidPI As Double) As Double
        Return -LiquidPI / 9
    End Function

    Private Shared Function Vogel_a(LiquidPI As Double, CurrentBubblePointPressure As Double) As Double
        Return -(4 * LiquidPI) / (9 * CurrentBubblePointPressure)
    End Function


    ''' <summary>
    ''' Liquid inflow rate for a producer: a straight line above the local bubble point and the
    ''' Vogel curve below it. Example: PI 2, Pr 3000, Pb 2000, Pwf 1000 give 4222.22 - 222.22 -
    ''' 444.44 = 3555.56.
    ''' </summary>
    Private Function Vogel_LiquidRateFromBhp(Bhp As Double) As Double
        Dim LocalBubblePointPressure As Double = CurrentLocalBubblePointPressure
        Dim LocalReservoirPressure As Double = CurrentLocalReservoirPressure
        Dim LiquidPI As Double = LiquidPI_InForecast
        If Bhp > LocalBubblePointPressure Then
            Return LiquidPI * (LocalReservoirPressure - Bhp)
        Else
            Return Vogel_c(LiquidPI, LocalReservoirPressure, LocalBubblePointPressure) + Bhp * (Vogel_b(LiquidPI) + Bhp * Vogel_a(LiquidPI, LocalBubblePointPressure))
        End If
    End Function

    Private Function Vogel_BhpFromLiquidRate(LiquidRateWithoutMultipliers As Double) As Double
        'with rounding errors can try to pull too much liquid rate
        Dim LocalReservoirPressure As Double = CurrentLocalReservoirPressure
        ' Inverse of Vogel_LiquidRateFromBhp.
        Dim LocalBubblePressure As Double = CurrentLocalBubblePointPressure
        Dim LiquidPI As Double = LiquidPI_InForecast
        ' The straight-line answer is kept only while it lies above the bubble point.
        Dim LinearSolutionBhp As Double = LocalReservoirPressure - LiquidRateWithoutMultipliers / LiquidPI
        If LinearSolutionBhp < LocalBubblePressure Then
            Dim A As Double = Vogel_a(LiquidPI, LocalBubblePressure)
            Dim B As Double = Vogel_b(LiquidPI)
            Dim C As Double = Vogel_c(LiquidPI, LocalReservoirPressure, LocalBubblePressure) - LiquidRateWithoutMultipliers
            ' C is the spare rate at zero BHP. When it is not positive, the requested rate is
            ' at or above the most the curve can give, and 0 is returned.
            If C > 0 Then
                ' With A negative and C positive, D is larger than |B|, so (-B - D)/(2A) is
                ' the positive root. In the example above, a rate of 3555.56 gives C 666.67, D
                ' 1.1111 and a BHP of 1000.
                Dim D As Double = Math.Sqrt((B * B) - (4 * A * C)) ' the positive root
                Return (-B - D) / (2 * A)
            Else
                Return 0
            End If
        Else
            Return LinearSolutionBhp
        End If
    End Function

    ''' <summary>
    ''' Reservoir pressure that gives the liquid rate at the BHP. It takes the bubble point as
    ''' passed in, not the local one, and checks on which side of it the result falls.
    ''' </summary>
    Friend Shared Function Vogel_ReservoirPressureFromBhpAndLiquidRate(LiquidPI As Double, Bhp As Double, LiquidRateWithoutMultiplier As Double, OriginalBubblePointPressure As Double) As Double
        Dim I As Double = LiquidPI
        Dim L As Double = LiquidRateWithoutMultiplier
        ' Above the bubble point the relation is a straight line: Pr = q/PI + BHP.
        If Bhp > OriginalBubblePointPressure Then
            Return L / I + Bhp
        Else
            Dim A As Double = OriginalBubblePointPressure
            Dim E As Double = Vogel_a(LiquidPI, A)
            ' Solves q = c + b·Pwf + a·Pwf² for Pr, on the assumption that Pr stays above the
            ' bubble point.
            Dim ReservoirPressure As Double = (L - Bhp * (Bhp * E + Vogel_b(LiquidPI))) / LiquidPI + (4 * A / 9)
            If ReservoirPressure > A Then
                Return ReservoirPressure
            Else
                'else use quadratic formula for positive root 
                Dim Q As Double = 5 * I / 9
                ' Here Pr is below the bubble point, so the bubble point in the Vogel form
                ' becomes Pr itself. Multiplying through by Pr gives (5·PI/9)·Pr² + (b·Pwf -
                ' q)·Pr - 4·PI·Pwf²/9 = 0.
                Dim R As Double = (Vogel_b(LiquidPI) * Bhp) - L
                Dim S As Double = (-4 * I * Bhp * Bhp) / 9
                Dim T As Double = Math.Sqrt((R * R) - (4 * Q * S)) ' the positive root
                Return (-R + T) / (2 * Q)
            End If
        End If
    End Function

    ''' <summary>
    ''' Provided as public as could be useful in Forecasting 3.10 for GALMELIA. 
    ''' Not expected to have any particular value for users elsewhere.
    ''' </summary>
    ''' <param name="ReservoirPressure"></param>
    ''' <param name="BubblePointPressure"></param>
    ''' <param name="Bhp"></param>
    ''' <param name="LiquidRateWithoutMultiplier"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Vogel_ProductivityIndex(ReservoirPressure As Double, BubblePointPressure As Double, Bhp As Double,
   LiquidRateWithoutMultiplier As Double) As Double

        ' PI from a measured rate, using the same straight-line and Vogel forms: the rate is
        ' divided by the bracket that multiplies PI. Example: Pr 3000, Pb 2000, BHP 1000 and
        ' rate 3555.56 give a bracket of 1777.78 and a PI of 2.
        If Bhp > BubblePointPressure Then
            Return LiquidRateWithoutMultiplier / (ReservoirPressure - Bhp)
        Else
            Dim DenominatorOfKnownPI As Double = (-4 * Bhp * Bhp / BubblePointPressure - Bhp +
                                                 (9 * ReservoirPressure - 4 * BubblePointPressure)) / 9

            Return LiquidRateWithoutMultiplier / DenominatorOfKnownPI
        End If
    End Function

    Private ReadOnly Property GasRelativeFlowFraction_InForecast As Double
        Get
            ' Ratio of the gas reservoir-volume fraction now to its value at prediction start,
            ' used to scale gas inflow. A NaN, zero or negative ratio falls back to 1.
            ' Example: 0.4 at start and 0.5 now give 1.25.
            GasRelativeFlowFraction_InForecast = PGFR_ResVol / PGFR_ResVol_AtPredictionStart
            If Not GasRelativeFlowFraction_InForecast > 0 Then GasRelativeFlowFraction_InForecast = 1
        End Get
    End Property


    Private ReadOnly Property LiquidRelativeFlowFraction_InForecast As Double
        Get
            ' Liquid counterpart. In the same example it is (1 - 0.5)/(1 - 0.4) = 0.833, so
            ' liquid PI falls as gas takes a larger part of the reservoir flow.
            LiquidRelativeFlowFraction_InForecast = (1 - PGFR_ResVol) / (1 - PGFR_ResVol_AtPredictionStart)
            If Not LiquidRelativeFlowFraction_InForecast > 0 Then LiquidRelativeFlowFraction_InForecast = 1
        End Get
    End Property

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="FloVal">A flow from well to manifold measured as a fraction from the minimum value of the corresponding table parameter.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InflowBhpMinusOutflowsBhp(FloVal As Double) As Double
        ' Residual for FindLocalSolutionForFloVal. For a well the manifold pressure is its
        ' bottom-hole pressure, as in ManifoldPressureLinearExpression, so this compares the
        ' inflow BHP with the table's BHP at the same flow. A positive value for a producer
        ' means the reservoir supports more flow than the table takes there. Injectors use the
        ' opposite sign, so positive means the same for them.
        With PipelineTableCalculation
            Dim IpoPipelineTableParams As Double() = .Pipeline_Table.RatesFromTableParameters(FloVal, .GFR_lm, .WFR_lm, .ALQ_lm)
            ' Table rates for the flow value are summed into a fluid rate per operating day.
            Dim ProdFluidRateWithoutMultiplier As Double = IpoPipelineTableParams(0) + IpoPipelineTableParams(1) + IpoPipelineTableParams(2)

            Dim BhpGivenFlowAtManifold As Double = BhpFromFluidRate(ProdFluidRateWithoutMultiplier)

            Dim ManifoldpressureGivenFlowAtManifold As Double = .ManifoldPressureAndDerivsFromTableParams(FloVal, .GFR_lm, .WFR_lm, .THP_lm, .ALQ_lm)(5)

            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                If ForecastProperties.InflowEquation = WellProperties.InflowEquationTypes.GasPseudoPressure Then
                    ' At very low BHP with gas pseudo-pressure inflow, this gives a residual
                    ' of -1, which keeps the search out of that region.
                    If BhpGivenFlowAtManifold <= 100 And ManifoldpressureGivenFlowAtManifold <= BhpGivenFlowAtManifold Then
                        ManifoldpressureGivenFlowAtManifold = BhpGivenFlowAtManifold + 1 'Force ThP to be slightly larger than BHP (when BHP is low)
                    End If
                End If
            End If

            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                Return BhpGivenFlowAtManifold - ManifoldpressureGivenFlowAtManifold
            Else
                Return ManifoldpressureGivenFlowAtManifold - BhpGivenFlowAtManifold
            End If
        End With
    End Function

    ''' <summary>
    ''' Finds the pipeline table flow value at which the inflow BHP equals the table's BHP,
    ''' starting near StartFloVal. It returns NaN when no flow value in the table gives a
    ''' positive residual, and never returns more than the table value of MaxFluidRateCD.
    ''' </summary>
    Friend Function FindLocalSolutionForFloVal(StartFloVal As Double) As Double
        Dim UpperTrueBound As Double = Double.NaN
        Dim LowerFalseBound As Double = Double.NaN

        Dim PipeTable As PipelineTable = PipelineTableCalculation.Pipeline_Table
        Dim LowerBound As Double = PipeTable(0)
        Dim UpperBound As Double = PipeTable(PipeTable.NFLO - 1)
        Dim RangeOfXFactor As Double = UpperBound - LowerBound

        ' The start is kept within the middle 80% of the table range. Example: a range of 0 to
        ' 300 keeps the start between 30 and 270.
        StartFloVal = Utilities.ApplyLowerAndUpperBounds(StartFloVal, LowerBound + 0.1 * RangeOfXFactor, UpperBound - 0.1 * RangeOfXFactor)
        Dim ZeroCrossingOfStartFloVal As Double = InflowBhpMinusOutflowsBhp(StartFloVal)
        ' A residual within 0.1 is accepted as it stands.
        If Math.Abs(ZeroCrossingOfStartFloVal) < 0.1 Then Return StartFloVal
        ' A positive residual at the table end means the well could deliver more than the
        ' table covers, so the table end is returned.
        If InflowBhpMinusOutflowsBhp(UpperBound) >= 0 Then Return UpperBound 'water injection wells as getting too much water
        ' The bracket has a positive residual at LowerFalseBound and a negative one at
        ' UpperTrueBound.
        If ZeroCrossingOfStartFloVal > 0 Then
            LowerFalseBound = StartFloVal
            UpperTrueBound = UpperBound
        Else
            If InflowBhpMinusOutflowsBhp(LowerBound) > 0 Then
                LowerFalseBound = LowerBound
                UpperTrueBound = StartFloVal
            Else
                ' Neither the start nor the table start is positive, so search for any
                ' positive point. Each pass drops the outer third beside the smaller of two
                ' trial residuals, until one trial is positive or the range is below 0.1.
                ' Example: a range of 0 to 300 tries 100 and 200.
                Do
                    RangeOfXFactor = UpperBound - LowerBound
                    Dim LowerFloTestVal As Double = LowerBound + RangeOfXFactor / 3
                    Dim UpperFloTestVal As Double = UpperBound - RangeOfXFactor / 3
                    Dim LowerFloTest As Double = InflowBhpMinusOutflowsBhp(LowerFloTestVal)
                    Dim UpperFloTest As Double = InflowBhpMinusOutflowsBhp(UpperFloTestVal)
                    If LowerFloTest > 0 Then
                        LowerFalseBound = LowerFloTestVal
                        UpperTrueBound = UpperBound
                    End If
                    If UpperFloTest > 0 Then
                        LowerFalseBound = UpperFloTestVal
                        UpperTrueBound = UpperBound
                    End If
                    If LowerFloTest > UpperFloTest Then UpperBound = UpperFloTestVal Else LowerBound = LowerFloTestVal
                Loop While Double.IsNaN(LowerFalseBound) And RangeOfXFactor > 0.1
                ' Fallback scan of 100 equal steps, from the table start to the current
                ' UpperBound, which the search above may have lowered.
                If Double.IsNaN(LowerFalseBound) Then
                    LowerBound = PipelineTableCalculation.Pipeline_Table(0)
                    RangeOfXFactor = UpperBound - LowerBound
                    Dim RangeSplit As Double = RangeOfXFactor / 100
                    For I As Integer = 1 To 100
                        Dim LpTryX As Double = LowerBound + I * RangeSplit
                        Dim LpTryZeroCr As Double = InflowBhpMinusOutflowsBhp(LpTryX)
                        If LpTryZeroCr > 0 Then
                            LowerFalseBound = LpTryX
                            UpperTrueBound = UpperBound
                            Exit For
                        End If
                    Next
                End If
                If Double.IsNaN(LowerFalseBound) Then Return Double.NaN
            End If
        End If
        ' Secant search between the bracket points, to a tolerance of FLUIDFRACTIONROUNDOFF.
        Dim SolutionFloVal As Double = Utilities.FindXsuchThatfxEqualsC_Secant(AddressOf InflowBhpMinusOutflowsBhp, 0, LowerFalseBound, UpperTrueBound, FLUIDFRACTIONROUNDOFF)
        ' MaxFluidRateCD is converted to a physical rate per operating day, then to a table
        ' flow value (the first parameter returned, compared directly with FloVal). The
        ' solution is capped there.
        If Not Double.IsNaN(MaxFluidRateCD) Then
            Dim MaxFluidPhysical As Double = FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier * MaxFluidRateCD
            Dim MaxFluidFromUpperLimits As Double = PipelineTableCalculation.Pipeline_Table.TableParametersFromRates(MaxFluidPhysical * OFR, MaxFluidPhysical * PGFR, MaxFluidPhysical * WFR, 0)(0)
            If SolutionFloVal > MaxFluidFromUpperLimits Then SolutionFloVal = MaxFluidFromUpperLimits
        End If
        Return SolutionFloVal
    End Function
    Public ReadOnly Property UsingExternalCalcOfFluidFractions As Boolean
        Get
            Return m_UsingExternalCalcOfFluidFractions
        End Get
    End Property

    Public ReadOnly Property UsingExternalCalcOfLocalReservoirPressure As Boolean
        Get
            Return m_UsingExternalCalcOfLocalReservoirPressure
        End Get
    End Property

    ''' <summary>
    ''' Normalises the three rates by their sum. Example: 300, 600 and 100 give 0.3, 0.6 and
    ''' 0.1. An all-zero input gives NaN fractions, and UpdateWellPotential then abandons the
    ''' well. Internal calculation stays off until
    ''' API_ResumeInternalCalculationsOfFluidFractions is called.
    ''' </summary>
    Public Sub API_SetFluidFractions(OilRate As Double, ProdGasRate As Double, WaterRate As Double)
        Dim LiquidRate As Double = OilRate + ProdGasRate + WaterRate
        m_OFR = OilRate / LiquidRate
        m_PGFR = ProdGasRate / LiquidRate
        m_WFR = WaterRate / LiquidRate
        m_UsingExternalCalcOfFluidFractions = True
    End Sub

    Public Sub API_SetLocalReservoirPressure(LocalResPressure As Double)
        ' This also skips the pressure iteration in UpdateWellPotential until
        ' API_ResumeInternalCalculationsOfLocalReservoirPressure is called.
        m_CurrentLocalReservoirPressure = LocalResPressure
        m_UsingExternalCalcOfLocalReservoirPressure = True
    End Sub

    Public Sub API_ResumeInternalCalculationsOfFluidFractions()
        m_UsingExternalCalcOfFluidFractions = False
    End Sub

    Public Sub API_ResumeInternalCalculationsOfLocalReservoirPressure()
        m_UsingExternalCalcOfLocalReservoirPressure = False
    End Sub

    ''' <summary>
    ''' The naming convention here is a hangover from the original code. 
    ''' Originally there were fractional flow and Hyperbolic models with just oil and water outputs and with an oil rate input for the first part of a time-step.
    ''' </summary>
    Friend Sub UpdateWellPotential()
        ' Sets this step's fluid fractions and MaxFluidRateCD, the calendar-day fluid
        ' potential after uptime and rate multiplier. It may abandon the well along the way,
        ' and several checks end the sub early once that happens.
        Dim NumberOfIterations As Integer
        Dim Tc_07_TotalLiquidFunction As Double

        ' Wells not yet on (TerminationDate after the step start) or not enabled get zero
        ' potential and pure-water fractions, the same values Abandon sets.
        If ForecastProperties.TerminationDate > ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep _
        Or ForecastProperties.Status <> NodeStates.Enabled Then
            m_OFR = 0
            m_PGFR = 0
            m_WFR = 1
            m_MaxFluidRateCD = 0
            Exit Sub
        End If

        ' Fractions set through API_SetFluidFractions are kept as they are.
        If Not UsingExternalCalcOfFluidFractions Then
            If Not UpdateWellPotential_ProductionModelSpecific() Then Exit Sub
            CalculateOtherFractionsFromOilGasWaterFractions()
        End If

        If Double.IsNaN(OFR) Or Double.IsNaN(WFR) Or Double.IsNaN(PGFR) Then
            Abandon("Error in calculating fractional flows.")
        End If

        ' Fractions at or below FLUIDFRACTIONROUNDOFF become 0, together with the condensate
        ' or solution gas fraction that depends on them.
        If Math.Abs(OFR) <= FLUIDFRACTIONROUNDOFF Then
            m_OFR = 0
            m_CFR = 0
        End If

        If Math.Abs(PGFR) <= FLUIDFRACTIONROUNDOFF Then
            m_PGFR = 0
            m_SGFR = 0
        End If

        If Math.Abs(WFR) <= FLUIDFRACTIONROUNDOFF Then m_WFR = 0
        ' Local pressure depends on the gas reservoir-volume fraction through the relative
        ' flow fractions, and that fraction depends on pressure through the gas FVF. The two
        ' are iterated, up to 10 times, until the relative change is within 1e-6.
        If Not UsingExternalCalcOfLocalReservoirPressure Then
            Dim PreviousLocalReservoirPressure As Double
            Do
                PreviousLocalReservoirPressure = CurrentLocalReservoirPressure
                Dim GasFVFAtGivenPressure As Double = ParentReservoir.ForecastProperties.MaterialBalance.GasFVFAtGivenPressure(CurrentLocalReservoirPressure)
                ' A zero, negative or NaN FVF is replaced by MINIMUM_DBHP_DTHP.
                If Not GasFVFAtGivenPressure > 0 Then GasFVFAtGivenPressure = MINIMUM_DBHP_DTHP
                Dim GasVolume As Double = GasFVFAtGivenPressure * PGFR
                Dim OilWaterVolume As Double = WFR + OFR
                ' Oil and water enter at surface volume. Example: FVF 0.005, PGFR 0.9 and OFR
                ' + WFR 0.1 give 0.0045/0.1045 = 0.043.
                m_PGFR_ResVol = GasVolume / (GasVolume + OilWaterVolume)
                SetCurrentLocalReservoirPressure()
                NumberOfIterations = NumberOfIterations + 1
            Loop Until Utilities.IsWithinTolerance(PreviousLocalReservoirPressure, CurrentLocalReservoirPressure, 0.000001) Or NumberOfIterations >= 10
            ' Captured the first time this loop runs. Later relative flow fractions are
            ' measured against it.
            If Double.IsNaN(m_PGFR_ResVol_AtPredictionStart) Then m_PGFR_ResVol_AtPredictionStart = PGFR_ResVol
        End If

        If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            ' Increment wells may carry all-water fractions without being abandoned.
            If Not (ProfileType = Well.ProfileTypes.Increment) And WFR = 1 Then Abandon("100% water production")
            ' Produced gas with no oil counts as beyond any abandonment GOR.
            If Not Double.IsNaN(ForecastProperties.TopChoke.AbandonmentPGOR) Then
                If OFR > 0 Then
                    If PGFR / OFR > ForecastProperties.TopChoke.AbandonmentPGOR Then
                        Abandon("Abandonment GOR reached")
                        Exit Sub
                    End If
                ElseIf PGFR > 0 Then
                    Abandon("Abandonment GOR reached")
                    Exit Sub
                End If
            End If
            If Not Double.IsNaN(ForecastProperties.TopChoke.AbandonmentWaterCut) Then
                If WFR + OFR > 0 Then
                    If WFR / (WFR + OFR) > ForecastProperties.TopChoke.AbandonmentWaterCut Then
                        Abandon("Abandonment watercut reached")
                        Exit Sub
                    End If
                End If
            End If
        End If

        '---------------------------------------------------------------------------------------------------
        ' NOW CALCULATE THE TOTAL LIQUID, TOTAL GAS AND OIL FUNCTION
        '---------------------------------------------------------------------------------------------------
        Tc_07_TotalLiquidFunction = Double.MaxValue


        ' The potential is the smallest fluid rate that any limit allows. Example: an oil
        ' limit of 500 with OFR 0.25 allows 2000, and a liquid limit of 1500 with OFR + WFR
        ' 0.5 allows 3000, so 2000 is kept. Double.MaxValue means no limit has been found yet.
        If Not Double.IsNaN(MaxLiquidRateInCalculations) AndAlso (WFR + OFR > 0) Then
            Tc_07_TotalLiquidFunction = MaxLiquidRateInCalculations / (WFR + OFR)
        End If

        If Not Double.IsNaN(MaxOilRateInCalculations) AndAlso OFR > 0 Then
            Dim A07_testValue As Double = MaxOilRateInCalculations / OFR

            If A07_testValue < Tc_07_TotalLiquidFunction Then Tc_07_TotalLiquidFunction = A07_testValue
        End If

        If Not Double.IsNaN(MaxWaterRateInCalculations) AndAlso WFR > 0 Then
            Dim A04_testValue As Double = MaxWaterRateInCalculations / WFR
            If A04_testValue < Tc_07_TotalLiquidFunction Then Tc_07_TotalLiquidFunction = A04_testValue
        End If

        If Not Double.IsNaN(MaxProdGasRateInCalculations) AndAlso PGFR > 0 Then
            Dim A03_testValue As Double = MaxProdGasRateInCalculations / PGFR
            If A03_testValue < Tc_07_TotalLiquidFunction Then Tc_07_TotalLiquidFunction = A03_testValue
        End If

        ' Production model rates are per operating day. Uptime and the rate multiplier turn
        ' them into calendar-day potential.
        If ForecastProperties.PrimaryControlIsProdModelRates Then
            With ForecastProperties.ProductionModel
                Dim A08_OperatingDaysConstraint As Double
                Select Case .ProductionModelType
                    Case ProductionModel.ProductionModelTypes.Table
                        A08_OperatingDaysConstraint = .Table.FluidProductionRate * ForecastProperties.Uptime * RateMultiplierInCurrentTimeStep
                        ' A fixed table that honours shut-in periods gives zero potential on
                        ' its shut-in dates.
                        If Not .TableIsAdjustable AndAlso .TableFromProfile.HonourShutInPeriods Then
                            If .TableFromProfile.IsShutInOnThisForecastDate(ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep) Then A08_OperatingDaysConstraint = 0
                        End If
                        If A08_OperatingDaysConstraint < Tc_07_TotalLiquidFunction Then Tc_07_TotalLiquidFunction = A08_OperatingDaysConstraint
                    Case ProductionModel.ProductionModelTypes.Reservoir
                        If ForecastProperties.PrimaryControlIsProdModelRates Then
                            A08_OperatingDaysConstraint = ParentReservoir.FluidProductionRateInForecast * ForecastProperties.ShareOfReservoirProductionInCalculations * ForecastProperties.Uptime * RateMultiplierInCurrentTimeStep
                            If A08_OperatingDaysConstraint < Tc_07_TotalLiquidFunction Then Tc_07_TotalLiquidFunction = A08_OperatingDaysConstraint
                        End If
                    Case Else 'Handling decline wells
                        ' Decline rates are hydrocarbon rates. Dividing by the fraction gives
                        ' fluid.
                        If .UsingGasDecline AndAlso PGFR > 0 Then
                            A08_OperatingDaysConstraint = .GasDeclineModel.HydrocarbonRate * ForecastProperties.Uptime * RateMultiplierInCurrentTimeStep / PGFR
                            If A08_OperatingDaysConstraint < Tc_07_TotalLiquidFunction Then Tc_07_TotalLiquidFunction = A08_OperatingDaysConstraint
                        End If
                        If .ProductionModelType = ProductionModel.ProductionModelTypes.Decline Then
                            If OFR > 0 Then
                                A08_OperatingDaysConstraint = .OilWaterDeclineModel.HydrocarbonRate * ForecastProperties.Uptime * RateMultiplierInCurrentTimeStep / OFR
                                If A08_OperatingDaysConstraint < Tc_07_TotalLiquidFunction Then Tc_07_TotalLiquidFunction = A08_OperatingDaysConstraint
                            Else
                                ' An oil decline with no oil fraction cannot be turned into
                                ' fluid, so the well is abandoned.
                                Abandon("At abandonment oil rate")
                            End If
                        End If
                End Select
            End With
        End If
        'Read the Bhp or thp values only if wells are shut-in by THP or gas injection wells or if using THP to calculate pressures
        If Not Double.IsNaN(ForecastProperties.ManifoldPressureLimit) Or (ParentNetwork.NetworkType = NetworkTypeList.ftProduction And
                (ForecastProperties.IsCalculatingPressures Or Not ForecastProperties.PrimaryControlIsProdModelRates)) Then
            ' The limit is floored at 100. The Not >= test also turns an unset (NaN) limit
            ' into 100.
            Dim Pcap_Func_test As Double = ForecastProperties.ManifoldPressureLimit
            If Not Pcap_Func_test >= 100 Then Pcap_Func_test = 100
            Dim Tc_05_OpDaysFunc As Double = FluidFlowRate(Pcap_Func_test) * ForecastProperties.Uptime * RateMultiplierInCurrentTimeStep
            If Tc_05_OpDaysFunc < Tc_07_TotalLiquidFunction Then Tc_07_TotalLiquidFunction = Tc_05_OpDaysFunc
        End If

        If Tc_07_TotalLiquidFunction < Double.MaxValue Then
            If Tc_07_TotalLiquidFunction > 1000000000 Then Tc_07_TotalLiquidFunction = 1000000000

            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction AndAlso Tc_07_TotalLiquidFunction > 0 AndAlso Not IsInRampingPeriod Then 'avoid problems at abandonment during ramp-up.
                If ForecastProperties.TopChoke.AbandonmentOilRate > 0 Then
                    ' Abandonment rates are per operating day, so the calendar-day potential
                    ' is divided by uptime. Example: 1000 fluid, OFR 0.05 and uptime 0.9 give
                    ' 55.6 oil per operating day.
                    If Tc_07_TotalLiquidFunction * OFR / ForecastProperties.Uptime < ForecastProperties.TopChoke.AbandonmentOilRate Then
                        Abandon("Below abandonment oil rate")
                    End If
                End If
                If ForecastProperties.TopChoke.AbandonmentGasRate > 0 Then
                    If Tc_07_TotalLiquidFunction * PGFR / ForecastProperties.Uptime < ForecastProperties.TopChoke.AbandonmentGasRate Then
                        Abandon("Below abandonment produced gas rate")
                    End If
                End If
            End If
            ' Potentials below 0.001 are shut in at zero, with one log entry per well.
            ' Negative values are logged as a calculation problem.
            If Not (ProfileType = Well.ProfileTypes.Increment) And Tc_07_TotalLiquidFunction < 0.001 AndAlso Tc_07_TotalLiquidFunction <> 0 Then
                If Not m_WarningAlreadyGivenAboutShutInBecauseOfLowRates Then
                    Dim SingleLogEntry As New LogEntry
                    SingleLogEntry.AboutEntity = Me
                    If Tc_07_TotalLiquidFunction > -0.001 Then
                        SingleLogEntry.TextOfEntry = "Shut-in because of extremely low potential rates."
                    Else
                        SingleLogEntry.EntryType = LogEntryTypes.Calculation_Problem
                        SingleLogEntry.TextOfEntry = "Shut-in because of negative potential rates (max fluid rate <= " & Tc_07_TotalLiquidFunction.ToString("G4") & "). Please contact Evvezo - tel +44 20 7946 0000 or email future@support.example. "
                    End If
                    SingleLogEntry.WriteAndClear()
                    m_WarningAlreadyGivenAboutShutInBecauseOfLowRates = True
                End If
                Tc_07_TotalLiquidFunction = 0
            End If
            m_MaxFluidRateCD = Tc_07_TotalLiquidFunction
        Else
            ' When no limit applies, NaN marks the potential as unbounded. A non-zero
            ' abandonment rate combined with a zero fraction still abandons the well.
            m_MaxFluidRateCD = Double.NaN
            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                If ForecastProperties.TopChoke.AbandonmentOilRate > 0 Then
                    If OFR <= 0 Then Abandon("Below abandonment oil rate (Oil:Fluid Ratio = 0)")
                End If
                If ForecastProperties.TopChoke.AbandonmentGasRate > 0 Then
                    If PGFR <= 0 Then Abandon("Below abandonment produced gas rate (Gas:Fluid Ratio = 0)")
                End If
            End If
        End If
        '---------------------------------------------------------------------------------------------------
        ' LOOK AT IPO_PIPELINE_TABLE_PARAM_LIMITS - OTHERWISE PIPELINE TABLE COULD LOOP
        '---------------------------------------------------------------------------------------------------
        If ParentNetwork.NetworkType = NetworkTypeList.ftProduction And ForecastProperties.IsCalculatingPressures And Not PipelineTableCalculation Is Nothing And Not ForecastProperties.IsAllowedToExtrapolatePipelineTable Then

            '*************************************************************************************
            '   CHECK THAT CP (the fraction of water_FR) IS NOT TOO LARGE FOR PIPELINE TABLE
            '*********************************************
            With PipelineTableCalculation.Pipeline_Table
                ' Both of these could mean that any full depletion of the table, for the current values of the other fractions, has to come from wells that can not deliver enough water (water is not the weighting variable). This stops the solution finder from strangling the other wells down to very low values (to improve sensitivity to water fraction) increasing simplex times, as seen in v.large test models.
                If .NWFR > 1 Then ' If not multiple water fractions, nothing to extrapolate
                    ' When the table has more than one water-fraction value, a well beyond the
                    ' last one is abandoned rather than extrapolated. The test uses the
                    ' table's own form: WOR against oil, WGR against gas, water cut against
                    ' liquid.
                    If .WFR = PipelineTable.WFR_Setting.WOR Then
                        If WFR > OFR * .ManifoldPressureFn.Boundaries(2)(.NWFR - 1) Then Abandon("Beyond limits of lift table water fraction")
                    ElseIf .WFR = PipelineTable.WFR_Setting.WGR Then
                        If WFR > PGFR * .ManifoldPressureFn.Boundaries(2)(.NWFR - 1) Then Abandon("Beyond limits of lift table water fraction")
                    ElseIf .WFR = PipelineTable.WFR_Setting.WCT Then
                        If WFR > (OFR + WFR) * .ManifoldPressureFn.Boundaries(2)(.NWFR - 1) Then Abandon("Beyond limits of lift table water fraction")
                    Else
                        Throw New ApplicationException("Unexpected water fraction variable, '" & .WFR & "' in the pipeline table of " & Name & ". Please contact Evvezo - tel +44 20 7946 0000 or email future@support.example. ")
                    End If
                End If

                ' The same test for the gas-fraction axis, in its GLR, OGR, GOR or LGR form.
                If .NGFR > 1 Then ' If not multiple gas fractions, nothing to extrapolate 
                    Select Case .GFR
                        Case PipelineTable.GFR_Setting.GLR
                            If PGFR > (OFR + WFR) * .ManifoldPressureFn.Boundaries(3)(.NGFR - 1) Then Abandon("Beyond limits of lift table gas fraction")
                        Case PipelineTable.GFR_Setting.OGR
                            If OFR > PGFR * .ManifoldPressureFn.Boundaries(3)(.NGFR - 1) Then Abandon("Beyond limits of lift table gas fraction")
                        Case PipelineTable.GFR_Setting.GOR
                            If PGFR > OFR * .ManifoldPressureFn.Boundaries(3)(.NGFR - 1) Then Abandon("Beyond limits of lift table gas fraction")
                        Case PipelineTable.GFR_Setting.LGR
                            If OFR + WFR > PGFR * .ManifoldPressureFn.Boundaries(3)(.NGFR - 1) Then Abandon("Beyond limits of lift table gas fraction")
                        Case Else
                            Throw New ApplicationException("Unexpected gas fraction variable, '" & .GFR & "' in the pipeline table of " & Name & ". Please contact Evvezo - tel +44 20 7946 0000 or email future@support.example. ")
                    End Select
                End If
            End With
            '*********************************************
        End If
    End Sub


    Public Overrides Sub Initialise()
        MyBase.Initialise()

        If ParentModel.ClientVariant = ClientVariants.RenaissanceGalmelia Then Remarks = New StringBuilder(Id)

        ' A fixed table without data abandons the well at the start.
        If ForecastProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
            If Not ForecastProperties.ProductionModel.TableIsAdjustable AndAlso ForecastProperties.ProductionModel.Table.NoDataAvailable Then
                Abandon("PROBLEM - Table not properly specified")
            End If
        End If
        If ForecastProperties.Status > NodeStates.ShutInForCurrentTimestep Then
            With ForecastProperties
                ' Example: a liquid constraint of 2000 with PI 4 gives a maximum drawdown of
                ' 500.
                If Not Double.IsNaN(.LiquidConstraint) And ForecastProperties.InitialLiquidPI > 0 Then
                    MaximumDrawdown = .LiquidConstraint / ForecastProperties.InitialLiquidPI
                End If
            End With
            ' Multipliers start each run from the scenario values. AllocateInfillAcceleratedUR
            ' scales these working copies.
            ReservesMultiplierAfterPlannedChangesAndInfillWells = ForecastProperties.ReservesMultiplier
            RateMultiplierAfterPlannedChanges = ForecastProperties.RateMultiplier
            ValueMultiplierAfterPlannedChanges = ForecastProperties.ValueMultiplier
            ForecastProperties.ProductionModel.InitialiseIndexVariables()
        End If


    End Sub

    Friend Sub SetReservoirWellDatumShiftFactor()
        If ForecastProperties.PressureDatumShiftOption <> ParameterSpecification.UserSpecified Then 'ensures any warnings provided in validation
            ForecastProperties.SetPressureDatumShiftToHonorPredictionStartOption(True)
        End If
        ' The shift is kept as a ratio so it follows the reservoir pressure as it falls.
        ' Example: 3000 with a shift of -150 gives 0.95. A reservoir pressure of 1 or less, or
        ' a non-positive local pressure, gives 1.
        Dim ReservoirPressure As Double = ParentReservoir.ForecastProperties.Pressure
        Dim LocalWellPressure As Double = ReservoirPressure + ForecastProperties.ReservoirWellDatumShift
        If ReservoirPressure > 1 And LocalWellPressure > 0 Then
            m_ReservoirWellDatumShiftFactor = LocalWellPressure / ReservoirPressure
        Else
            m_ReservoirWellDatumShiftFactor = 1
        End If
    End Sub


    Friend Overrides Sub DeleteUnneededProfiles()
        MyBase.DeleteUnneededProfiles()

        ' The profile is kept when it is the reporting profile.
        If m_ResultsProfileWithIncrementsSeparated IsNot ReportingProfile And m_ResultsProfileWithIncrementsSeparated IsNot Nothing Then
            m_ResultsProfileWithIncrementsSeparated.Delete()
            m_ResultsProfileWithIncrementsSeparated = Nothing
        End If
    End Sub

    Protected Overrides Sub Delete_EntitySpecific()
        MyBase.Delete_EntitySpecific()

        'delete all wells that send their incremental profile directly to this well
        For Each DependentWell As Well In GetWellsThatIncrementDirectlyToMe()
            DependentWell.Delete(m_UserEditSpecificallyForDeletingThisEntity)
        Next

        ' The reservoir is held in a local so it can still be notified after the link is
        ' cleared.
        Dim formerReservoir As Reservoir = ParentReservoir

        m_ParentReservoir.WellSegments.Remove(Me)
        ' The active segment moves to the first remaining well, or to Nothing.
        If m_ParentReservoir.ActiveWellSegment Is Me Then
            If m_ParentReservoir.WellSegments.Count > 0 Then
                m_ParentReservoir.ActiveWellSegment = m_ParentReservoir.WellSegments(0)
            Else
                m_ParentReservoir.ActiveWellSegment = Nothing
            End If
        End If
        m_ParentReservoir = Nothing
        formerReservoir.NotifyPropertyChanged("WellNumber")


        If m_WellTestProfile IsNot Nothing Then
            m_WellTestProfile.Delete()
            m_WellTestProfile = Nothing
        End If
    End Sub

#Region "Renaissance Galmelia"

    Friend ReadOnly Property IsGasWellInGalmeliaForecast As Boolean
        Get
            ' Worked out once per instance, from a 'Hydrocarbon Stream' category named exactly
            ' 'GAS'. Later category changes are not picked up.
            If m_IsGasWellInGalmeliaForecast = TriState.UseDefault Then
                m_IsGasWellInGalmeliaForecast = TriState.False
                If ParentModel.ClientVariant = ClientVariants.RenaissanceGalmelia Then
                    Dim StreamCategorisation As Categorisation = ParentModel.CategorisationFoundFromName("Hydrocarbon Stream", False)
                    If StreamCategorisation IsNot Nothing Then
                        Dim StreamCategory As Category = GetCategory(StreamCategorisation)
                        If StreamCategory IsNot Nothing AndAlso StreamCategory.Name = "GAS" Then m_IsGasWellInGalmeliaForecast = TriState.True
                    End If
                End If
            End If
            If m_IsGasWellInGalmeliaForecast = TriState.True Then Return True
            Return False
        End Get
    End Property

    Friend ReadOnly Property IsOilWellInGalmeliaForecast As Boolean
        Get
            ' Same as IsGasWellInGalmeliaForecast, for a category named exactly 'OIL'.
            If m_IsOilWellInGalmeliaForecast = TriState.UseDefault Then
                m_IsOilWellInGalmeliaForecast = TriState.False
                If ParentModel.ClientVariant = ClientVariants.RenaissanceGalmelia Then
                    Dim StreamCategorisation As Categorisation = ParentModel.CategorisationFoundFromName("Hydrocarbon Stream", False)
                    If StreamCategorisation IsNot Nothing Then
                        Dim StreamCategory As Category = GetCategory(StreamCategorisation)
                        If StreamCategory IsNot Nothing AndAlso StreamCategory.Name = "OIL" Then m_IsOilWellInGalmeliaForecast = TriState.True
                    End If
                End If
            End If
            If m_IsOilWellInGalmeliaForecast = TriState.True Then Return True
            Return False
        End Get
    End Property
#End Region
    Public Overrides Function GetObjectiveFunctionTerm() As LinearExpression
        Dim TermForObjectiveFunction As LinearExpression = MyBase.GetObjectiveFunctionTerm 'for business case needs to be in capex and opex terms plus production based terms.
        Dim ValueMultiplier As Double = ValueMultiplierAfterPlannedChanges
        With ParentReservoir.ForecastProperties
            Select Case ParentNetwork.NetworkType
                Case NetworkTypeList.ftProduction
                    If ParentModel.LinearSolver = LinearSolvers.ProrityListEmulator Then
                        If IsGasWellInGalmeliaForecast Then
                            TermForObjectiveFunction.AddLinearExpression(0.1 * .GasValue * ValueMultiplier, RateExpressions.ProducedGas) 'Rather alter than ignore reserves completely
                        ElseIf IsOilWellInGalmeliaForecast Then
                            'to ensure that where an oil well can not shut-in it is forced to shut-in while another laterally slower oil well is produced
                            TermForObjectiveFunction.AddLinearExpression(.OilValue * ValueMultiplier, RateExpressions.Oil)
                            TermForObjectiveFunction.AddLinearExpression(.OilValue * ValueMultiplier, RateExpressions.Water)
                        Else 'oil and gas withdrawals counted in standard manner
                            TermForObjectiveFunction.AddLinearExpression(.OilValue * ValueMultiplier, RateExpressions.Oil)
                            TermForObjectiveFunction.AddLinearExpression(.GasValue * ValueMultiplier, RateExpressions.ProducedGas)
                            TermForObjectiveFunction.AddLinearExpression(.WaterValue * ValueMultiplier, RateExpressions.Water)
                        End If
                    Else 'oil and gas withdrawals counted in standard manner
                        TermForObjectiveFunction.AddLinearExpression(.OilValue * ValueMultiplier, RateExpressions.Oil)
                        TermForObjectiveFunction.AddLinearExpression(.GasValue * ValueMultiplier, RateExpressions.ProducedGas)
                        TermForObjectiveFunction.AddLinearExpression(.WaterValue * ValueMultiplier, RateExpressions.Water)
                    End If

                Case NetworkTypeList.ftGasInjection
                    TermForObjectiveFunction.AddLinearExpression(.GasInjectionValue * ValueMultiplier, RateExpressions.InjectionGas)

                Case NetworkTypeList.ftWaterInjection
                    TermForObjectiveFunction.AddLinearExpression(.WaterInjectionValue * ValueMultiplier, RateExpressions.InjectionWater)
            End Select
        End With
        Return TermForObjectiveFunction
    End Function

    Friend Overrides ReadOnly Property LiftGasCost As Double
        Get
            Return ParentReservoir.ForecastProperties.LiftGasCost
        End Get
    End Property

    Private m_FluidRateVariable As Variable
    Private m_FluidRateVariableIsFluidShutIn As Boolean
    Private m_FluidRateExpressionBeforeIncrements As LinearExpression 'includes UDFs and lift gas weights so needs coefficients in expression. In LP1 and 2 and LP3 initial calculation this forms the Well's Fit objective function term
    Private m_FluidRateExpressionAfterIncrements As LinearExpression

    ''' <summary>
    ''' Incremental wells have no fluid variable. Their flow is carried in the recipients'
    ''' expressions.
    ''' </summary>
    Protected Overrides Sub SetupVariables_EntitySpecfic()
        If IsIncrementalProfile Then Exit Sub
        m_FluidRateVariable = New Variable(Name & " fluid")
        m_FluidRateVariable.Tag = Me
        ' There are two forms. In the plain form the fluid rate is the variable itself. In the
        ' other, the variable is the cut from MaxFluidRateCD, fluid = maximum - variable, so a
        ' variable at 0 means full potential. The plain form is used when pressures are
        ' calculated, the potential is unbounded (NaN), the well was shut in last step, or it
        ' has lift gas allocation variables.
        If ForecastProperties.IsCalculatingPressures Or Double.IsNaN(MaxFluidRateCD) Or ShutInDuringPreviousCalculationStep Or ForecastProperties.NumberOfGasLiftAllocationVariables > 0 Then
            m_FluidRateVariable.Name = Name & " fluid"
            m_FluidRateVariableIsFluidShutIn = False
            m_FluidRateExpressionBeforeIncrements = New LinearExpression(Name & " fluid rate expression", 1, m_FluidRateVariable)
        Else
            ' we are working with the current constraint conditions so any extra tries beyond the constraint should be negative
            ' if we are putting fluid back into the reservoir with table wells that are declining, then the tpTp_MaxTableRateAvailable could be negative and thus the +ve variables would not be able to bring us back to the table position that the well was in when it last shut in
            ' This would, at that time point, create a spurious efficiency and force the other wells below their table rate
            m_FluidRateVariable.Name = Name & " fluid shut-in"
            m_FluidRateVariableIsFluidShutIn = True
            m_FluidRateExpressionBeforeIncrements = New LinearExpression(Name & " fluid rate expression", -1, m_FluidRateVariable)
            m_FluidRateExpressionBeforeIncrements.Constant_Set(MaxFluidRateCD)
        End If
    End Sub

    ''' <summary>
    ''' Rates reported per well. With incremental output on, an incremental source reports the
    ''' increments it gave, and every other well reports its total less the increments it
    ''' received, so each volume is counted once. Lift gas stays with the physical well.
    ''' </summary>
    Protected Overrides Sub GetRatesCdByWell()
        m_RatesCdByWell = New Dictionary(Of Well, DoubleFluidSet)
        If Not ParentModel.MeAsForecastRun.ForecastDefinition.IncrementalProfilesOutput Then
            RatesCdByWell.Add(Me, RatesCD)
            Exit Sub
        End If

        Dim IncrementalRates As New DoubleFluidSet
        With IncrementalRates
            If IsIncrementalProfile Then
                .Oil = OilRateCdFromIncrement
                .Condensate = CondensateRateCdFromIncrement
                .ProducedGas = ProdGasRateCdFromIncrement
                ' A source has no lift gas, so its total gas equals its produced gas.
                .TotalGas = ProdGasRateCdFromIncrement
                .SolutionGas = SolGasRateCdFromIncrement
                .UserDefinedFluid = UdfInTimeStepFromIncrement
                .Water = WaterRateCdFromIncrement
                .Voidage = VoidageRateCdFromIncrement
                .Replacement = ReplacementRateCdFromIncrement
                .InjectionGas = InjectionGasRateCdFromIncrement
                .InjectionWater = InjectionWaterRateCdFromIncrement
            Else
                .Oil = RatesCD.Oil - OilRateCdFromIncrement
                .Condensate = RatesCD.Condensate - CondensateRateCdFromIncrement
                .TotalGas = RatesCD.TotalGas - ProdGasRateCdFromIncrement
                .ProducedGas = RatesCD.ProducedGas - ProdGasRateCdFromIncrement
                .SolutionGas = RatesCD.SolutionGas - SolGasRateCdFromIncrement
                .UserDefinedFluid = RatesCD.UserDefinedFluid - UdfInTimeStepFromIncrement
                .Water = RatesCD.Water - WaterRateCdFromIncrement
                .Voidage = RatesCD.Voidage - VoidageRateCdFromIncrement
                .Replacement = RatesCD.Replacement - ReplacementRateCdFromIncrement
                .LiftGas = RatesCD.LiftGas
                .InjectionGas = RatesCD.InjectionGas - InjectionGasRateCdFromIncrement
                .InjectionWater = RatesCD.InjectionWater - InjectionWaterRateCdFromIncrement
            End If
            .Liquid = .Oil + .Water
        End With
        RatesCdByWell.Add(Me, IncrementalRates)
    End Sub

    ''' <summary>
    ''' Each phase rate is its fraction times the fluid rate before increments. Incremental
    ''' sources get empty sets, which SetUpIncrementalProfileTerms fills.
    ''' </summary>
    Friend Overrides Sub SetUpRateExpressions()
        RateExpressions.Clear()
        ' The rate to the parent is this well's own rate set.
        RateToFromParentExpressions = RateExpressions

        If ParentModel.TrackOilAndGasComposition AndAlso ParentModel.TrackOilAndGasComposition Then
            RateCompositionExpressions.Clear()
            RateToFromParentCompositionExpressions = RateCompositionExpressions
        End If

        RateCdFromIncrementExpressions = New RateExpressionsSet

        If IsIncrementalProfile Then
            UptimeForIncrementalWell_Expression = New LinearExpression(Me.Name & " - uptime (for incremental well)")
        Else
            Select Case ParentNetwork.NetworkType
                Case NetworkTypeList.ftProduction
                    RateExpressions.Voidage.AddLinearExpression(VorRFR, FluidRateExpressionBeforeIncrements)
                    RateExpressions.Oil.AddLinearExpression(OFR, FluidRateExpressionBeforeIncrements)
                    RateExpressions.ProducedGas.AddLinearExpression(PGFR, FluidRateExpressionBeforeIncrements)
                    RateExpressions.Water.AddLinearExpression(WFR, FluidRateExpressionBeforeIncrements)
                    RateExpressions.Condensate.AddLinearExpression(CFR, FluidRateExpressionBeforeIncrements)
                    RateExpressions.SolutionGas.AddLinearExpression(SGFR, FluidRateExpressionBeforeIncrements)
                    ' Liquid uses the combined oil and water fraction.
                    RateExpressions.Liquid.AddLinearExpression(OFR + WFR, FluidRateExpressionBeforeIncrements)
                    If ParentModel.TrackOilAndGasComposition Then
                        With ParentReservoir.ForecastProperties
                            ' Composition uses the reservoir gas composition at index 0 scaled
                            ' by PGFR. Oil mass uses the current oil specific gravity.
                            RateCompositionExpressions.CO2.AddLinearExpression(PGFR * .GasComposition.CO2(0), FluidRateExpressionBeforeIncrements)
                            RateCompositionExpressions.H2S.AddLinearExpression(PGFR * .GasComposition.H2S(0), FluidRateExpressionBeforeIncrements)
                            RateCompositionExpressions.Other.AddLinearExpression(PGFR * .GasComposition.Other(0), FluidRateExpressionBeforeIncrements)
                            RateCompositionExpressions.C1.AddLinearExpression(PGFR * .GasComposition(1, 0), FluidRateExpressionBeforeIncrements)
                            RateCompositionExpressions.C2.AddLinearExpression(PGFR * .GasComposition(2, 0), FluidRateExpressionBeforeIncrements)
                            RateCompositionExpressions.C3.AddLinearExpression(PGFR * .GasComposition(3, 0), FluidRateExpressionBeforeIncrements)
                            RateCompositionExpressions.C4.AddLinearExpression(PGFR * .GasComposition(4, 0), FluidRateExpressionBeforeIncrements)
                            RateCompositionExpressions.C5.AddLinearExpression(PGFR * .GasComposition(5, 0), FluidRateExpressionBeforeIncrements)
                            RateCompositionExpressions.C6.AddLinearExpression(PGFR * .GasComposition(6, 0), FluidRateExpressionBeforeIncrements)
                            RateCompositionExpressions.C7.AddLinearExpression(PGFR * .GasComposition(7, 0), FluidRateExpressionBeforeIncrements)
                            RateCompositionExpressions.N2.AddLinearExpression(PGFR * .GasComposition.N2(0), FluidRateExpressionBeforeIncrements)
                            RateCompositionExpressions.GasMass.AddLinearExpression(PGFR * .GasComposition.SpecificGravity(0), FluidRateExpressionBeforeIncrements)
                            RateCompositionExpressions.OilMass.AddLinearExpression(OFR * CurrentOilSpecificGravity, FluidRateExpressionBeforeIncrements)
                        End With
                    End If

                    For Each AllocationVariable As Variable In GasLiftAllocationVariables
                        RateExpressions.LiftGas.AddVariable(1, AllocationVariable)
                    Next

                    RateExpressions.TotalGas.AddLinearExpression(1, RateExpressions.ProducedGas)
                    RateExpressions.TotalGas.AddLinearExpression(1, RateExpressions.LiftGas)

                    With ForecastProperties
                        RateExpressions.UserDefinedFluid.AddLinearExpression(OFR * .UdfOilWeight + PGFR * .UdfProdGasWeight + WFR * .UdfWaterWeight, FluidRateExpressionBeforeIncrements)
                        RateExpressions.UserDefinedFluid.AddLinearExpression(.UdfLiftGasWeight, RateExpressions.LiftGas)
                    End With

                Case NetworkTypeList.ftGasInjection
                    RateExpressions.Replacement.AddLinearExpression(VorRFR, FluidRateExpressionBeforeIncrements)
                    RateExpressions.InjectionGas.AddLinearExpression(1, FluidRateExpressionBeforeIncrements)
                    RateExpressions.UserDefinedFluid.AddLinearExpression(ForecastProperties.UdfProdGasWeight, FluidRateExpressionBeforeIncrements)

                Case NetworkTypeList.ftWaterInjection
                    RateExpressions.Replacement.AddLinearExpression(VorRFR, FluidRateExpressionBeforeIncrements)
                    RateExpressions.InjectionWater.AddLinearExpression(1, FluidRateExpressionBeforeIncrements)
                    RateExpressions.UserDefinedFluid.AddLinearExpression(ForecastProperties.UdfWaterWeight, FluidRateExpressionBeforeIncrements)
            End Select
        End If
        SetUpPowerUsedExpression()
    End Sub

    ''' <summary>
    ''' Works out the solution gas, condensate and reservoir-volume fractions from OFR, PGFR and
    ''' WFR at the reservoir's average pressure. Below 100, or at NaN, all three are 0.
    ''' </summary>
    Private Sub CalculateOtherFractionsFromOilGasWaterFractions()
        Dim LocalReservoirPressure As Double = ParentReservoir.ForecastProperties.Pressure
        If Not LocalReservoirPressure >= 100 Then
            m_SGFR = 0
            m_CFR = 0
            m_VorRFR = 0
            Exit Sub
        End If

        Dim SolutionGOR, CGR As Double

        With ParentReservoir.ForecastProperties.MaterialBalance
            SolutionGOR = .CurrentSolutionGOR
            CGR = .CurrentCGR
            m_VorRFR = .ReservoirFluidVolumeFromSurfaceVolumesAndPressure(OFR, PGFR, WFR, LocalReservoirPressure, True)
        End With

        If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            ' Oil is reservoir oil plus condensate, condensate is CGR x free gas, and solution
            ' gas is Rs x reservoir oil. Solving gives SG = Rs·(O - CGR·G)/(1 - CGR·Rs).
            ' Example: Rs 0.5, CGR 0.01, O 100 and G 200 give SG 49.25 and condensate 1.51.
            m_SGFR = (OFR * SolutionGOR - PGFR * CGR * SolutionGOR) / (1 - (CGR * SolutionGOR))
            ' Solution gas can be no larger in size than produced gas. The Not test also
            ' replaces NaN.
            If Not Math.Abs(m_SGFR) <= Math.Abs(PGFR) Then m_SGFR = PGFR
            ' Incremental wells keep negative solution gas, because their fractions can be
            ' negative.
            If Not IsIncrementalProfile AndAlso m_SGFR < 0 Then m_SGFR = 0
            m_CFR = (PGFR - SGFR) * CGR
            If Not Math.Abs(m_CFR) <= Math.Abs(OFR) Then
                m_CFR = OFR
            End If
        Else
            m_SGFR = 0
            m_CFR = 0
        End If
    End Sub

    Friend ReadOnly Property OperatingDaysInCurrentTimeStep As Double
        Get
            'this can differ from the uptime in a timestep as the well could finish or commence in a timestep. 
            If ForecastProperties.TerminationDate <= ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep Then
                ' Example: a 30-day step at uptime 0.95 gives 28.5.
                OperatingDaysInCurrentTimeStep = ParentModel.MeAsForecastRun.LengthOfCurrentTimeStep.TotalDays * ForecastProperties.Uptime
            Else
                OperatingDaysInCurrentTimeStep = 0
            End If
        End Get
    End Property


    Friend Overrides Sub CheckProducibility()
        ' A well is producible only if it is enabled, not incremental, has non-zero or
        ' unbounded potential, is on for part of the step, and sits under a producible parent.
        If ForecastProperties.Status = NodeStates.Enabled And ParentNode.IsProducible And MaxFluidRateIsNonZero And OperatingDaysInCurrentTimeStep > 0 And Not IsIncrementalProfile Then
            ' Table linear constants are refreshed before the lift gas limits are read.
            If ForecastProperties.IsCalculatingPressures And PipelineTableCalculation IsNot Nothing Then PipelineTableCalculation.UpdateLinearConstants()
            If ForecastProperties.Status = NodeStates.Enabled Then

                m_IsProducible = True ' However if flow constraints require a full shut down, this is changed to false.

                'LiftGas needs to be performed AFTER ProducedGas as it can be dependant upon it
                If ParentNode.HasZeroLiftGasConstraint Or MaxLiftGasRateInCalculations(False) = 0 Then
                    m_IsCapableOfReceivingFlow.LiftGas = False
                Else
                    m_IsCapableOfReceivingFlow.LiftGas = True
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets OFR, PGFR and WFR from the production model and, for tables, the fluid rate per
    ''' operating day. It returns False once the well is abandoned so the caller stops. The
    ''' fractions are of the summed surface volumes of oil, produced gas and water.
    ''' </summary>
    Private Function UpdateWellPotential_ProductionModelSpecific() As Boolean

        Dim Table_CanObtainMainExpressionsAndDeltaOpDays As Boolean
        Dim dOpdays_dx As Double, dTotalGas_dx As Double, dProdGas_dx As Double, dOil_dx As Double, dWater_dx As Double, TotalG_O_P_W As Double

        Try
            With ForecastProperties.ProductionModel
                ' Reset so that a branch which does not set it leaves 0.
                .Table.FluidProductionRate = 0
                Select Case ParentNetwork.NetworkType
                    Case NetworkTypeList.ftGasInjection
                        m_OFR = 0
                        m_WFR = 0
                        m_PGFR = 1
                        If .ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                            If .Table.IsAtEndOfTable Then
                                Abandon("End of gas injection table")
                                Return False
                            Else
                                dTotalGas_dx = .Table.dTotalGas_dx
                                dOpdays_dx = .Table.dOpDays_dx
                                If dOpdays_dx <> 0 Then
                                    ' Table derivatives are per unit of the index variable.
                                    ' Dividing by operating days per unit gives a rate per
                                    ' operating day.
                                    .Table.FluidProductionRate = dTotalGas_dx / dOpdays_dx
                                Else
                                    Throw New ApplicationException("Table.dOpDays_dx should not be zero. Please contact Evvezo - tel +44 20 7946 0000 or email future@support.example. ")
                                End If
                            End If
                        End If
                        Return True
                    Case NetworkTypeList.ftWaterInjection
                        m_OFR = 0
                        m_PGFR = 0
                        m_WFR = 1
                        If .ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                            If .Table.IsAtEndOfTable Then
                                Abandon("End of water injection table")
                                Return False
                            Else
                                dWater_dx = .Table.dWater_dx(.Table.ValueOfIndexVariable)
                                dOpdays_dx = .Table.dOpDays_dx(.Table.ValueOfIndexVariable)
                                If dOpdays_dx <> 0 Then
                                    .Table.FluidProductionRate = dWater_dx / dOpdays_dx
                                Else
                                    Throw New ApplicationException("Table.dOpDays_dx should not be zero. Please contact Evvezo - tel +44 20 7946 0000 or email future@support.example. ")
                                End If
                            End If
                        End If
                        Return True
                    Case Else
                        If .ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                            Dim GasDecline As DeclineModel_Gas = .GasDeclineModel

                            ' Gas-only fractions come from CGR and WGR per unit of gas.
                            ' Example: CGR 0.02 and WGR 0.03 give OFR 0.019, WFR 0.029 and
                            ' PGFR 0.952.
                            Dim DenomnatorForPhaseRatioFractions As Double = GasDecline.Cgr + GasDecline.Wgr + 1
                            m_OFR = GasDecline.Cgr / DenomnatorForPhaseRatioFractions
                            m_WFR = GasDecline.Wgr / DenomnatorForPhaseRatioFractions
                            m_PGFR = 1 - OFR - WFR
                            Return True
                        End If
                        If .ProductionModelType = ProductionModel.ProductionModelTypes.Decline Then
                            Dim LiquidRate As Double
                            Dim HydrocarbonRate_Oil As Double
                            Dim OilWaterDecline As DeclineModel_OilWater = ForecastProperties.ProductionModel.OilWaterDeclineModel
                            LiquidRate = OilWaterDecline.LiquidRate

                            ' the oil type may come from the curves, not cut model directly
                            If OilWaterDecline.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
                                HydrocarbonRate_Oil = LiquidRate * OilWaterDecline.CutModel.HydrocarbonCut
                            Else
                                HydrocarbonRate_Oil = OilWaterDecline.RateModel.HydrocarbonRate
                            End If

                            Dim HydroRate As Double
                            Select Case .GasOptionWithDecline
                                Case ProductionModel.GasOptionsWithDecline.DeclineModel
                                    HydroRate = .GasDeclineModel.HydrocarbonRate
                                Case ProductionModel.GasOptionsWithDecline.FglrTrend
                                    HydroRate = (.FGLRmodel.FGLR * LiquidRate) + (ParentReservoir.ForecastProperties.MaterialBalance.CurrentSolutionGOR * HydrocarbonRate_Oil)
                                Case ProductionModel.GasOptionsWithDecline.GorTrend
                                    HydroRate = HydrocarbonRate_Oil * .OilWaterDeclineModel.Gor
                            End Select


                            ' Example: liquid 1000 with oil 400 and gas 600 gives a total of
                            ' 1600, so OFR 0.25, PGFR 0.375 and WFR 0.375.
                            Dim TotalRate As Double = LiquidRate + HydroRate
                            ' A zero total only abandons here when production model rates
                            ' control the well.
                            If ForecastProperties.PrimaryControlIsProdModelRates And TotalRate <= 0 Then
                                Abandon("Fluid-rate from decline curve is zero. ")
                                Return False
                            Else
                                m_OFR = HydrocarbonRate_Oil / TotalRate
                                m_PGFR = HydroRate / TotalRate
                                m_WFR = 1 - OFR - PGFR

                                Return True
                            End If
                        End If
                        If .ProductionModelType = ProductionModel.ProductionModelTypes.Table Then

                            ' The end of the table only abandons when the table controls rates
                            ' or has no data.
                            If .Table.IsAtEndOfTable AndAlso (ForecastProperties.PrimaryControlIsProdModelRates Or .Table.NoDataAvailable) Then
                                Abandon("End of production table")
                                Return False
                            Else
                                dOil_dx = .Table.dOil_dx
                                dTotalGas_dx = .Table.dTotalGas_dx
                                dProdGas_dx = .Table.dProdGas_dx
                                dWater_dx = .Table.dWater_dx
                                dOpdays_dx = .Table.dOpDays_dx
                                TotalG_O_P_W = Math.Abs(dOil_dx) + Math.Abs(dProdGas_dx) + Math.Abs(dWater_dx)
                                ' Incremental tables skip these checks, since their
                                ' derivatives may be zero or negative.
                                If Not IsIncrementalProfile Then
                                    If TotalG_O_P_W = 0 Then
                                        Abandon("Table look up calculations give zero oil, gas, water flow rates. Please check the Table data")
                                        Return False
                                    End If

                                    ' Negative derivatives are clipped to zero, and the
                                    ' warning below is written once per well.
                                    If dOil_dx < 0 Then
                                        dOil_dx = 0
                                        Table_CanObtainMainExpressionsAndDeltaOpDays = True
                                    End If
                                    If dTotalGas_dx < 0 Then
                                        dTotalGas_dx = 0
                                        Table_CanObtainMainExpressionsAndDeltaOpDays = True
                                    End If
                                    If dProdGas_dx < 0 Then
                                        dProdGas_dx = 0
                                        Table_CanObtainMainExpressionsAndDeltaOpDays = True
                                    End If
                                    If dWater_dx < 0 Then
                                        dWater_dx = 0
                                        Table_CanObtainMainExpressionsAndDeltaOpDays = True
                                    End If

                                    If Table_CanObtainMainExpressionsAndDeltaOpDays And Not m_WarningAlreadyGivenAboutNegativeTableRates Then
                                        With New LogEntry
                                            .AboutEntity = Me
                                            .EntryType = LogEntryTypes.Calculation_Warning
                                            .TextOfEntry = "Encountered negative rates in its Table look-up calculations. Please check the Table data"
                                            .WriteAndClear()
                                        End With
                                        m_WarningAlreadyGivenAboutNegativeTableRates = True
                                    End If
                                    If dOpdays_dx <= 0 Then
                                        Abandon("Table look up calculations give non-positive rates for the look-up variable. Please check the Table data")
                                        Return False
                                    End If
                                End If
                                If TotalG_O_P_W <> 0 Then
                                    m_OFR = dOil_dx / TotalG_O_P_W
                                    m_PGFR = dProdGas_dx / TotalG_O_P_W
                                    m_WFR = dWater_dx / TotalG_O_P_W
                                Else
                                    m_OFR = 1
                                    m_PGFR = 0
                                    m_WFR = 0
                                End If
                                ' A table TGLR is only set when total gas exceeds produced
                                ' gas, that is when the table holds lift gas.
                                If dTotalGas_dx > dProdGas_dx And dWater_dx + dOil_dx > 0 Then
                                    .Table.TableTGLR = dTotalGas_dx / (dWater_dx + dOil_dx)
                                Else
                                    .Table.TableTGLR = 0
                                End If

                                ' Fluid rate per operating day is the sum of the absolute
                                ' phase derivatives over operating days per unit.
                                .Table.FluidProductionRate = TotalG_O_P_W / dOpdays_dx
                                Return True
                            End If
                        End If
                        ' Reservoir-model wells take the reservoir's fractions.
                        If .ProductionModelType = ProductionModel.ProductionModelTypes.Reservoir Then
                            m_OFR = ParentReservoir.OFR
                            m_PGFR = ParentReservoir.PGFR
                            m_WFR = ParentReservoir.WFR
                            Return True
                        End If
                        Throw New ApplicationException(Name & " - unexpected production model type = " & .ProductionModelType.ToString)

                End Select
            End With
        Catch ex As Exception
            ' Any error is rethrown with the well name, with the original kept as the inner
            ' exception.
            Throw New ApplicationException("Error in UpdateWellPotential for well '" & Name & "'", ex)
        End Try
    End Function

    Friend Overrides ReadOnly Property ActiveWellCount As Double
        Get
            Dim Total As Double = 0
            With ForecastProperties
                ' Wells shut in for this step still count.
                If .TerminationDate <= ParentModel.MeAsForecastRun.Date_StartOfCurrentTimeStep AndAlso (.Status = NodeStates.Enabled Or
                        .Status = NodeStates.ShutInForCurrentTimestep) Then Total += .WellCountContribution
            End With
            Return Total
        End Get
    End Property

    Friend Overrides Function AddNewScenarioEntity(ParentScenario As Scenario) As EntityInScenario
        Return New WellProperties(ParentScenario, Me)
    End Function

    Public Sub New(Parent_Node As Node, Parent_Reservoir As Reservoir, NameOfWell As String)
        MyBase.New(Parent_Node.ParentModel, NameOfWell, False)


        ParentNode = Parent_Node
        ParentReservoir = Parent_Reservoir
        MaximumDrawdown = 500

        CurrencyUnit = ParentModel.CurrencyString
        CashFlowName = ParentModel.CashFlows(0)

        ' The new well becomes its reservoir's active segment.
        ParentReservoir.ActiveWellSegment = Me
        SetUpPropertyValuesForAllScenarios()
    End Sub

    ''' <summary>
    ''' Minimum total gas-to-liquid ratio the lift gas must reach. It is the larger of the
    ''' constraint and the table TGLR. When TGLRonlyBelowMaxLiftGas is set, it is then cut to
    ''' what the maximum lift gas can reach at full fluid rate.
    ''' </summary>
    Friend ReadOnly Property GasLiftMinimumTGLR(IsAfterIncrement As Boolean) As Double
        Get
            Dim ReturnMinimumTGLR As Double
            If Double.IsNaN(ForecastProperties.TGLRConstraint) Then
                ReturnMinimumTGLR = 0
            Else
                ReturnMinimumTGLR = ForecastProperties.TGLRConstraint
            End If

            If ForecastProperties.PrimaryControlIsProdModelRates Then
                With ForecastProperties.ProductionModel
                    If .ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                        If ReturnMinimumTGLR < .Table.TableTGLR Then ReturnMinimumTGLR = .Table.TableTGLR
                    ElseIf .ProductionModelType = ProductionModel.ProductionModelTypes.Reservoir And ParentReservoir.ForecastProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table AndAlso ReturnMinimumTGLR < ParentReservoir.ForecastProperties.ProductionModel.Table.TableTGLR Then
                        ReturnMinimumTGLR = ParentReservoir.ForecastProperties.ProductionModel.Table.TableTGLR
                    End If
                End With
            End If
            If ForecastProperties.TGLRonlyBelowMaxLiftGas And Not Double.IsNaN(MaxFluidRateCD) Then
                Dim OilWaterRelativeFlowRate As Double, GasRelativeFlowRate As Double, Q_Max As Double, MaxLiftGasRate As Double
                ' After increments, full fluid is found by setting the fluid variable to the
                ' value that gives full rate and evaluating the expression. The variable's own
                ' value is restored afterwards.
                If IsAfterIncrement And FluidRateVariable IsNot Nothing And FluidRateExpressionAfterIncrements IsNot Nothing Then
                    OilWaterRelativeFlowRate = OFR_AI + WFR_AI
                    GasRelativeFlowRate = PGFR_AI
                    Dim MaxFluidBeforeReflation As Double = FluidRateVariable.CurrentValue(False)
                    If FluidRateVariableIsFluidShutIn <> FluidRateVariable.IsSwitched Then
                        'this will usually be the case where the well has no potential due to constraints after increments have been allocated
                        FluidRateVariable.SetValue(0)
                    Else 'can happen if a partner is inactive
                        FluidRateVariable.SetValue(MaxFluidRateCD)
                    End If
                    Q_Max = FluidRateExpressionAfterIncrements.CurrentValue(True)
                    FluidRateVariable.SetValue(MaxFluidBeforeReflation)
                Else
                    OilWaterRelativeFlowRate = OFR + WFR
                    GasRelativeFlowRate = PGFR
                    Q_Max = MaxFluidRateCD
                End If
                MaxLiftGasRate = MaxLiftGasRateInCalculations(True)

                ' Example: PGFR 0.3, maximum lift 200, full fluid 1000 and OFR + WFR 0.7 give
                ' (0.3 + 0.2)/0.7 = 0.714 as the highest TGLR that can be reached.
                If Q_Max > 0 And Not Double.IsNaN(MaxLiftGasRate) And OilWaterRelativeFlowRate > 0 Then
                    Dim AoiLiftTmp As Double = (GasRelativeFlowRate + (MaxLiftGasRate / Q_Max)) / OilWaterRelativeFlowRate
                    If ReturnMinimumTGLR > AoiLiftTmp Then ReturnMinimumTGLR = AoiLiftTmp
                End If
            End If
            Return ReturnMinimumTGLR
        End Get
    End Property

    ''' <summary>
    ''' Builds the straight line BHP = m·q + c used by the optimiser, and the THP expression
    ''' derived from it. Wells that do not calculate pressures get neither.
    ''' </summary>
    Friend Sub SetUpPressureExpressions()
        '********************************************************************************
        'If no constraint is applied, there is no need to calculate production conditions
        '********************************************************************************
        If Not ForecastProperties.IsCalculatingPressures Then
            m_ManifoldPressureLinearExpression = Nothing
            PipelineEndPressureExpression = Nothing
            Exit Sub
        End If
        '*****************************************************************************
        'CALCULATE LINEAR CONSTANTS FOR OTHER FLUID CONDITIONS THAN OPTIMISATION POINT
        '*****************************************************************************
        Dim AiManifoldPressure1 As Double
        Dim AiManifoldPressure2 As Double
        Dim AiInflow_Pwf_1D As Double
        Dim AiInflow_Pwf_2D As Double
        Dim Pdown As Double = CurrentLocalReservoirPressure
        Dim PipeTable As Node.PipelineTable_Calculation

        ' A multi-completion parent's table is used in place of the well's own.
        If ParentNode.ForecastProperties.IsMultiCompletionWell Then
            PipeTable = ParentNode.PipelineTableCalculation
        Else
            PipeTable = PipelineTableCalculation
        End If

        If PipeTable IsNot Nothing Then
            Dim OffsetAwayFromPreviousBhp As Double
            ' AiManifoldPressure1 and 2 hold fluid rates from FluidFlowRate, whatever their
            ' names say. Together with the two BHPs they give the slope.
            AiInflow_Pwf_1D = PipeTable.BHP_lm

            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                If AiInflow_Pwf_1D > Pdown Then AiInflow_Pwf_1D = 0.99 * Pdown 'do not just set the Pwf to the reservoir pressure as this means that as soon as the well switches on the flow rate would be huge - just set it to close
                ' The second point lies 0.1% of reservoir pressure further into the flowing
                ' side: lower BHP for producers, higher for injectors.
                OffsetAwayFromPreviousBhp = -0.001 * Pdown
            Else 'ftGasInjection OR FTwaterinjection
                If AiInflow_Pwf_1D < Pdown Then AiInflow_Pwf_1D = 1.01 * Pdown 'do not just set the Pwf to the reservoir pressure as this means that as soon as the well switches on the flow rate would be huge - just set it to close
                OffsetAwayFromPreviousBhp = 0.001 * Pdown
            End If
            If Not AiInflow_Pwf_1D > 100 Then AiInflow_Pwf_1D = 101 'just above minimum used in generation of table and subsequently calculation of table
            AiInflow_Pwf_2D = AiInflow_Pwf_1D + OffsetAwayFromPreviousBhp

            AiManifoldPressure1 = FluidFlowRate(AiInflow_Pwf_1D)
            AiManifoldPressure2 = FluidFlowRate(AiInflow_Pwf_2D)
        Else
            ' Without a table, the starting rate is the current rate converted to per
            ' operating day without multiplier. Failing that it is the table's last matching
            ' rates, then the maximum, and 10000 if that is NaN.
            AiManifoldPressure2 = ((RatesCD.Oil + RatesCD.Water + RatesCD.ProducedGas) * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier)
            If PipelineTableCalculation IsNot Nothing Then
                With PipelineTableCalculation
                    If .Oil_lm + .Gas_lm + .Water_lm > 0 Then
                        AiManifoldPressure2 = .Oil_lm + .Gas_lm + .Water_lm
                    End If
                End With
            End If
            If AiManifoldPressure2 <= 0 Then AiManifoldPressure2 = ((MaxFluidRateCD * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier))
            If Double.IsNaN(AiManifoldPressure2) Then AiManifoldPressure2 = 10000
            AiInflow_Pwf_2D = BhpFromFluidRate(AiManifoldPressure2)
            Dim I As Integer
            ' Halves the rate up to 7 times until the BHP is above 101, so both points lie
            ' where the inflow gives a usable pressure.
            Do
                If AiInflow_Pwf_2D > 101 Then
                    Exit Do 'Above point after which dealing with larger flow than required for allowing calculation of pressure.
                End If
                AiManifoldPressure2 *= 0.5
                AiInflow_Pwf_2D = BhpFromFluidRate(AiManifoldPressure2)
                I += 1
            Loop Until I > 6 'As above can not be achieved, things must have gone badly wrong.
            ' The second point is at 99% of the rate.
            AiManifoldPressure1 = AiManifoldPressure2 * 0.99
            AiInflow_Pwf_1D = BhpFromFluidRate(AiManifoldPressure1)
        End If

        ' Slope and intercept through the two points. Example: 990 at BHP 2010 and 1000 at BHP
        ' 2000 give m = -1 and c = 3000.
        BhpLinearisation_m = (AiInflow_Pwf_2D - AiInflow_Pwf_1D) / (AiManifoldPressure2 - AiManifoldPressure1)
        BhpLinearisation_c = AiInflow_Pwf_2D - BhpLinearisation_m * AiManifoldPressure2

        If ForecastProperties.IsCalculatingPressures Then
            Dim DataCorrectedForInjectionWells As Double
            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                DataCorrectedForInjectionWells = 1
            Else
                DataCorrectedForInjectionWells = -1
            End If

            Dim PressureNode As Node
            If ParentNode.ForecastProperties.IsMultiCompletionWell Then
                PressureNode = ParentNode
            Else
                PressureNode = Me
            End If

            Dim ReferenceManifoldPressure As Double
            ' The reference is the parent's latest pressure at non-zero rate, held no lower
            ' than the network boundary pressure for producers and no higher for injectors.
            ' For a producer whose parent does not calculate pressures it stays 0.
            If PressureNode.ParentNode.ForecastProperties.IsCalculatingPressures Then
                ReferenceManifoldPressure = PressureNode.ParentNode.MostRecentManifoldPressureForNonZeroRates
                Dim BoundaryPressure As Double = ParentNetwork.ForecastProperties.BoundaryPressure
                If DataCorrectedForInjectionWells * ReferenceManifoldPressure < DataCorrectedForInjectionWells * BoundaryPressure Then ReferenceManifoldPressure = BoundaryPressure
            ElseIf ParentNetwork.NetworkType <> NetworkTypeList.ftProduction Then
                ReferenceManifoldPressure = Double.MaxValue
            End If

            Dim Pwf_At_TB2D As Double
            If PressureNode.PipelineTableCalculation IsNot Nothing Then
                With PressureNode.PipelineTableCalculation
                    Dim CurrentFloThp As Double = .THP_lm
                    If DataCorrectedForInjectionWells * CurrentFloThp < DataCorrectedForInjectionWells * ReferenceManifoldPressure Then CurrentFloThp = ReferenceManifoldPressure
                    ' 50 above the reference for producers (below for injectors), converted to
                    ' a BHP through the table's THP gradient.
                    Dim CurrentFloQ As Double = CurrentFloThp + DataCorrectedForInjectionWells * 50
                    Pwf_At_TB2D = .BhpConstant + (.dBhp_dThp * CurrentFloQ)
                End With
            Else
                Pwf_At_TB2D = ReferenceManifoldPressure + DataCorrectedForInjectionWells * 50
            End If

            ' The intercept, the BHP at zero flow, is raised to at least that pressure for
            ' producers and lowered to it for injectors. The slope is then recomputed through
            ' the second point.
            If DataCorrectedForInjectionWells * BhpLinearisation_c < DataCorrectedForInjectionWells * Pwf_At_TB2D Then
                BhpLinearisation_c = Pwf_At_TB2D
                BhpLinearisation_m = (AiInflow_Pwf_2D - BhpLinearisation_c) / AiManifoldPressure2
            End If
        End If

        ' BHP in the optimiser is c + m x the fluid rate after increments, converted from
        ' calendar day with multiplier to operating day without.
        m_ManifoldPressureLinearExpression = New LinearExpression(Name & " pressure at manifold (BHP)")
        With m_ManifoldPressureLinearExpression
            .Constant_Set(BhpLinearisation_c)
            .AddLinearExpression(BhpLinearisation_m * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier, FluidRateExpressionAfterIncrements)
        End With

        ' THP comes from BHP = BhpConstant + dBhp_dThp·THP + phase and lift gas terms:
        ' subtract the terms and the constant, then divide by dBhp_dThp.
        PipelineEndPressureExpression = New LinearExpression(Name & " THP")
        With PipelineEndPressureExpression
            .AddLinearExpression(1.0, ManifoldPressureLinearExpression)
            .AddLinearExpression(-1.0, OilTermForManifoldExpression)
            .AddLinearExpression(-1.0, WaterTermForManifoldExpression)
            .AddLinearExpression(-1.0, GasTermForManifoldExpression)
            If PipelineTableCalculation IsNot Nothing Then
                For AllocVarIndex As Integer = 0 To ForecastProperties.NumberOfGasLiftAllocationVariables - 1
                    .AddVariable(-PipelineTableCalculation.dBhp_dLiftGas(AllocVarIndex) * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier, GasLiftAllocationVariables(AllocVarIndex))
                Next
            End If
            .Constant_NeumaierDouble += -(BhpConstant)
            Dim FinalMultiplierForEquation As Double = 1 / dBhp_dThp
            .ApplyMultiplierToCoefficients(FinalMultiplierForEquation)
            .Constant_NeumaierDouble *= FinalMultiplierForEquation
        End With
    End Sub

    Protected Overrides Sub SetUpPressureConstraints_EntitySpecific()

    End Sub

    Public Overrides Sub ReadSolutionValuesFromVariablesAndExpressions()
        MyBase.ReadSolutionValuesFromVariablesAndExpressions()

        If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            RatesCD.Voidage = RateExpressions.Voidage.CurrentValue(True)
            RatesCD.Condensate = RateExpressions.Condensate.CurrentValue(True)
            RatesCD.SolutionGas = RateExpressions.SolutionGas.CurrentValue(True)
        Else
            RatesCD.Replacement = RateExpressions.Replacement.CurrentValue(True)
        End If

        Dim AiFluidRateWithoutMultiplier As Double = 0
        If FluidRateExpressionAfterIncrements IsNot Nothing Then
            AiFluidRateWithoutMultiplier = FluidRateExpressionAfterIncrements.CurrentValue(False)
        End If
        ' Manifold pressure comes from the full inflow relation at the solved rate, not from
        ' the straight line used by the solver.
        ManifoldPressure = BhpFromFluidRate(AiFluidRateWithoutMultiplier * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier)

    End Sub

    Protected Overrides ReadOnly Property GasTermForManifoldExpression As LinearExpression
        Get
            ' Gas uses the after-increment fraction, to match the fluid expression it scales.
            Return New LinearExpression(Me.Name & " gas term for manifold", dBhp_dGas * PGFR_AI * FactorToConvertRatesFromCalDayWithMultiplierToOpDayWithoutMultiplier, FluidRateExpressionAfterIncrements)
        End Get
    End Property


    Friend Overrides Sub SetAllRateTermsToNothing()
        MyBase.SetAllRateTermsToNothing()
        ' Per-step optimiser objects and increment lists are dropped so the next step rebuilds
        ' them.
        ProfileIncrements.Clear()
        If RateCdFromIncrementExpressions IsNot Nothing Then
            RateCdFromIncrementExpressions.Delete()
            RateCdFromIncrementExpressions = Nothing
        End If
        UptimeForIncrementalWell_Expression = Nothing
        m_FluidRateExpressionBeforeIncrements = Nothing
        m_FluidRateExpressionAfterIncrements = Nothing
        m_FluidRateVariable = Nothing
    End Sub

    ''' <summary>
    ''' For recipients, fluid after increments is rebuilt as oil + gas + water including
    ''' increments, and the after-increment fractions are sampled from it. Other wells reuse the
    ''' before-increment expression and fractions. It reads the recipient flag that
    ''' SetUpIncrementalProfileTerms sets, so it has to run after that sub for every source.
    ''' </summary>
    Friend Sub SetupFluidRateExpressionsAndFluidFractionsAfterIncrements()
        If IsRecipientOfIncrementalProfile Then
            m_FluidRateExpressionAfterIncrements = New LinearExpression(Name & " fluid rate after increments")
            m_FluidRateExpressionAfterIncrements.AddLinearExpression(1, RateExpressions.Oil)
            m_FluidRateExpressionAfterIncrements.AddLinearExpression(1, RateExpressions.ProducedGas)
            m_FluidRateExpressionAfterIncrements.AddLinearExpression(1, RateExpressions.Water)
            ' The variable's value is saved and put back, so sampling leaves the solver state
            ' as it was.
            Dim MaxFluidBeforeReflation As Double = FluidRateVariable.CurrentValue(False)
            If Not Double.IsNaN(MaxFluidRateCD) Then
                FluidRateVariable.SetValue(0.5 * MaxFluidRateCD) 'gets the fractional flows when significantly above zero rate but does not impact much on other wells
            Else
                ' An unbounded potential is sampled at a fluid rate of 1.
                FluidRateVariable.SetValue(1)
            End If
            Dim AiOilRate As Double = RateExpressions.Oil.CurrentValue(False)
            Dim AiWaterRate As Double = RateExpressions.Water.CurrentValue(False)
            Dim AiProdGasRate As Double = RateExpressions.ProducedGas.CurrentValue(False)
            FluidRateVariable.SetValue(MaxFluidBeforeReflation)
            Dim AiTotalFluidRate As Double = AiOilRate + AiWaterRate + AiProdGasRate
            If AiTotalFluidRate > 0 Then
                m_OFR_AI = AiOilRate / AiTotalFluidRate
                m_WFR_AI = AiWaterRate / AiTotalFluidRate
                m_PGFR_AI = AiProdGasRate / AiTotalFluidRate
            Else
                ' Fixed fractions are used when the sampled total is not positive.
                m_OFR_AI = 0.5
                m_WFR_AI = 0.25
                m_PGFR_AI = 0.25
            End If
        Else
            m_FluidRateExpressionAfterIncrements = m_FluidRateExpressionBeforeIncrements
            m_OFR_AI = m_OFR
            m_PGFR_AI = m_PGFR
            m_WFR_AI = m_WFR
        End If
    End Sub

    ''' <summary>
    ''' Shares this incremental well's potential among its recipient wells. Each recipient gets
    ''' a share (FractionOfSource) of this well's maximum phase rates. The share is added to the
    ''' recipient's rate expressions in proportion to the recipient's own fluid rate, so the
    ''' increment rises and falls with the recipient's flow and reaches its bound at the
    ''' recipient's maximum.
    ''' </summary>
    Friend Sub SetUpIncrementalProfileTerms()
        ' Without a maximum fluid rate there is no total to share out.
        If Double.IsNaN(MaxFluidRateCD) Then Throw New ApplicationException(Name & " - Incremental wells need to have a constraint on their production/injection.")
        ' Rate expressions are rebuilt first. For an incremental well they start empty and are
        ' filled by the recipient loop at the end.
        SetUpRateExpressions()
        ' A source that is not enabled keeps its empty expressions and gives no increment.
        If ForecastProperties.Status <> NodeStates.Enabled Then Exit Sub
        Dim MaxOilRate As Double = MaxFluidRateCD * OFR
        Dim MaxPGFR As Double = MaxFluidRateCD * PGFR
        Dim MaxWFR As Double = MaxFluidRateCD * WFR
        Dim MaxCFR As Double = MaxFluidRateCD * CFR
        Dim MaxSGFR As Double = MaxFluidRateCD * SGFR
        Dim MaxVorRFR As Double = MaxFluidRateCD * VorRFR

        Dim IncrementRecipientWells As List(Of Well) = GetIncrementRecipientWells()

        Dim TotalProfileWeightingVariablesForSource, Abs_OFR, Abs_PGFR, Abs_WFR, IncrementPercentageInexcessOfLimit As Double
        Dim TotalIncrementUsedForOversizedProfiles As Double
        Dim TotalRoomAvailableForIncrement As Double

        ' When no fractions are usable, every phase is weighted equally in the recipient
        ' weighting below.
        If OFR + WFR + PGFR = 0 Or Double.IsNaN(OFR + WFR + PGFR) Then ' replacement type IPP tieback wells currently
            Abs_OFR = 1 : Abs_PGFR = 1 : Abs_WFR = 1
        Else
            Abs_OFR = Math.Abs(OFR) : Abs_PGFR = Math.Abs(PGFR) : Abs_WFR = Math.Abs(WFR)
        End If

        ' Each producible recipient is weighted by its maximum fluid rate times its own phase
        ' fractions, each phase counted with this well's fraction. Example: this well has OFR
        ' 0.5, PGFR 0.3, WFR 0.2. A recipient with maximum 1000 and fractions 0.6, 0.2, 0.2
        ' weighs 1000 x (0.3 + 0.06 + 0.04) = 400.
        For Each Recipient As Well In IncrementRecipientWells
            If Recipient.IsProducible Then

                ' Recipients also need a finite maximum, because each increment coefficient is
                ' divided by it.
                If Double.IsNaN(Recipient.MaxFluidRateCD) Then Throw New ApplicationException(Recipient.Name & " - recipients of incremental profiles need to have a constraint on their production/injection.")
                ' Recipients with zero potential get no share.
                If Recipient.MaxFluidRateCD > 0 Then
                    Dim NewProfileIncrement As New ProfileIncrement(Me, Recipient)
                    NewProfileIncrement.WeightedPreIncrementPhysicalFluidProductionRate = Recipient.MaxFluidRateCD * (Abs_OFR * Recipient.OFR + Abs_PGFR * Recipient.PGFR + Abs_WFR * Recipient.WFR)
                    TotalProfileWeightingVariablesForSource += NewProfileIncrement.WeightedPreIncrementPhysicalFluidProductionRate
                End If
            End If
        Next

        ' If no recipient carries weight, nothing is allocated and no recipient is flagged.
        If Not TotalProfileWeightingVariablesForSource > 0 Then Exit Sub

        For Each ProfileIncrement As ProfileIncrement In ProfileIncrements
            ' Before any limit is applied, the shares add up to 1.
            ProfileIncrement.FractionOfSource = ProfileIncrement.WeightedPreIncrementPhysicalFluidProductionRate / TotalProfileWeightingVariablesForSource
            ProfileIncrement.FractionLimit = 1
            Dim Recipient As Well = ProfileIncrement.ReceivingPhysicalWell
            'Works out limits for the increments of the current profile considering the well itself and the limits of other profiles on it
            If MaxOilRate < 0 Then ' water injectors!
                ' A negative source rate takes fluid away from the recipient. Together with
                ' the other increments already on that recipient, this one may remove at most
                ' 90% of the recipient's maximum phase rate. Example: recipient maximum oil
                ' 1000, no other increments, source maximum oil -2000 gives a limit of
                ' 900/2000 = 0.45.
                Dim RecipientMaxOilRate As Double = Recipient.OFR * Recipient.MaxFluidRateCD
                Dim OtherProfilesOilTotalRateBound As Double = 0
                For Each OtherProfileIncrement As ProfileIncrement In Recipient.ProfileIncrements
                    If OtherProfileIncrement IsNot ProfileIncrement Then OtherProfilesOilTotalRateBound += OtherProfileIncrement.OilRateIncrementBound
                Next
                Dim MaxNewOilProfileIncrementFraction As Double = -(0.9 * RecipientMaxOilRate + OtherProfilesOilTotalRateBound) / MaxOilRate
                If ProfileIncrement.FractionLimit > MaxNewOilProfileIncrementFraction Then ProfileIncrement.FractionLimit = MaxNewOilProfileIncrementFraction
            End If

            If MaxPGFR < 0 Then
                Dim RecipientMaxPGFR As Double = Recipient.PGFR * Recipient.MaxFluidRateCD
                Dim OtherProfilesPGFRTotalRateBound As Double = 0
                For Each OtherProfileIncrement As ProfileIncrement In Recipient.ProfileIncrements
                    If OtherProfileIncrement IsNot ProfileIncrement Then OtherProfilesPGFRTotalRateBound += OtherProfileIncrement.ProdGasRateIncrementBound
                Next
                Dim MaxNewPGFRProfileIncrementFraction As Double = -(0.9 * RecipientMaxPGFR + OtherProfilesPGFRTotalRateBound) / MaxPGFR
                If ProfileIncrement.FractionLimit > MaxNewPGFRProfileIncrementFraction Then ProfileIncrement.FractionLimit = MaxNewPGFRProfileIncrementFraction
            End If

            If MaxWFR < 0 Then
                Dim RecipientMaxWFR As Double = Recipient.WFR * Recipient.MaxFluidRateCD
                Dim OtherProfilesWFRTotalRateBound As Double = 0
                For Each OtherProfileIncrement As ProfileIncrement In Recipient.ProfileIncrements
                    If OtherProfileIncrement IsNot ProfileIncrement Then OtherProfilesWFRTotalRateBound += OtherProfileIncrement.WaterRateIncrementBound
                Next
                Dim MaxNewWaterProfileIncrementFraction As Double = -(0.9 * RecipientMaxWFR + OtherProfilesWFRTotalRateBound) / MaxWFR
                If ProfileIncrement.FractionLimit > MaxNewWaterProfileIncrementFraction Then ProfileIncrement.FractionLimit = MaxNewWaterProfileIncrementFraction
            End If

            ' The Not test catches both negative and NaN limits, for example when the other
            ' increments already remove more than 90%.
            If Not ProfileIncrement.FractionLimit >= 0 Then 'only used for some water injector wells
                ProfileIncrement.FractionLimit = 0
            End If
            ' Clipped share is collected so it can be handed to recipients that still have
            ' room.
            If ProfileIncrement.FractionLimit < ProfileIncrement.FractionOfSource Then
                TotalIncrementUsedForOversizedProfiles += ProfileIncrement.FractionOfSource - ProfileIncrement.FractionLimit
                ProfileIncrement.FractionOfSource = ProfileIncrement.FractionLimit
            Else
                TotalRoomAvailableForIncrement += ProfileIncrement.FractionLimit - ProfileIncrement.FractionOfSource
            End If
        Next

        ' The clipped total is spread over the remaining room in proportion to each
        ' recipient's room, filling it at most. Example: A has share 0.6 and limit 0.45, so
        ' 0.15 is clipped. B has share 0.4 and limit 1, so room 0.6. The ratio is 0.25, B
        ' becomes 0.4 + 0.25 x 0.6 = 0.55, and the shares again add up to 1. When the room is
        ' smaller than the clipped total, the shares add up to less than 1.
        If TotalIncrementUsedForOversizedProfiles > 0 And TotalRoomAvailableForIncrement > 0 Then
            IncrementPercentageInexcessOfLimit = TotalIncrementUsedForOversizedProfiles / TotalRoomAvailableForIncrement
            If IncrementPercentageInexcessOfLimit > 1 Then IncrementPercentageInexcessOfLimit = 1
            For Each ProfileIncrement As ProfileIncrement In ProfileIncrements
                If ProfileIncrement.FractionOfSource < ProfileIncrement.FractionLimit Then
                    ProfileIncrement.FractionOfSource += IncrementPercentageInexcessOfLimit * (ProfileIncrement.FractionLimit - ProfileIncrement.FractionOfSource)
                End If
            Next
        End If


        ' Bounds are this well's maximum phase rates times the share. They are negative for
        ' sources that remove fluid.
        For Each ProfileIncrement As ProfileIncrement In ProfileIncrements
            ProfileIncrement.OilRateIncrementBound = ProfileIncrement.FractionOfSource * MaxOilRate
            ProfileIncrement.ProdGasRateIncrementBound = ProfileIncrement.FractionOfSource * MaxPGFR
            ProfileIncrement.WaterRateIncrementBound = ProfileIncrement.FractionOfSource * MaxWFR
            ProfileIncrement.CondensateRateIncrementBound = ProfileIncrement.FractionOfSource * MaxCFR
            ProfileIncrement.SolGasRateIncrementBound = ProfileIncrement.FractionOfSource * MaxSGFR
            ProfileIncrement.VoidageRateIncrementBound = ProfileIncrement.FractionOfSource * MaxVorRFR

            Dim Recipient As Well = ProfileIncrement.ReceivingPhysicalWell
            Dim MaxOthersFluidRate As Double = Recipient.MaxFluidRateCD
            ' A recipient with no potential is skipped here. It is never flagged as a
            ' recipient and keeps its own fluid expression after increments.
            If MaxOthersFluidRate > 0 Then

                Recipient.m_IsRecipientOfIncrementalProfile = True
                Dim IncrementalOilRateExpression As LinearExpression
                Dim FractionOfIncrement As Double
                Select Case ParentNetwork.NetworkType
                    Case NetworkTypeList.ftProduction
                        ' The coefficient on the recipient's fluid rate is the bound over the
                        ' recipient's maximum. Example: bound 300 and recipient maximum 1000
                        ' give 0.3, so a recipient flowing 500 carries 150 of increment.
                        FractionOfIncrement = ProfileIncrement.OilRateIncrementBound / MaxOthersFluidRate
                        Recipient.RateExpressions.Oil.AddLinearExpression(FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        IncrementalOilRateExpression = New LinearExpression(Me.Name & " oil incremental", FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Recipient.RateCdFromIncrementExpressions.Oil.AddLinearExpression(1.0#, IncrementalOilRateExpression)
                        ' The same expression goes to both sides: the recipient's record of
                        ' increments received and this well's record of increments given.
                        ' GetRatesCdByWell uses these records to split the reported rates.
                        RateCdFromIncrementExpressions.Oil.AddLinearExpression(1.0#, IncrementalOilRateExpression)

                        FractionOfIncrement = ProfileIncrement.CondensateRateIncrementBound / MaxOthersFluidRate
                        Recipient.RateExpressions.Condensate.AddLinearExpression(FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Dim IncrementalCondensateRateExpression As New LinearExpression(Me.Name & " condensate incremental", FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Recipient.RateCdFromIncrementExpressions.Condensate.AddLinearExpression(1.0#, IncrementalCondensateRateExpression)
                        RateCdFromIncrementExpressions.Condensate.AddLinearExpression(1.0#, IncrementalCondensateRateExpression)

                        FractionOfIncrement = ProfileIncrement.ProdGasRateIncrementBound / MaxOthersFluidRate
                        Recipient.RateExpressions.ProducedGas.AddLinearExpression(FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        ' Total gas gets the same increment as produced gas. Lift gas stays
                        ' with the recipient.
                        Recipient.RateExpressions.TotalGas.AddLinearExpression(FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Dim IncrementalGasRateExpression As New LinearExpression(Me.Name & " prod gas incremental", FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Recipient.RateCdFromIncrementExpressions.ProducedGas.AddLinearExpression(1.0#, IncrementalGasRateExpression)
                        RateCdFromIncrementExpressions.ProducedGas.AddLinearExpression(1.0#, IncrementalGasRateExpression)

                        FractionOfIncrement = ProfileIncrement.SolGasRateIncrementBound / MaxOthersFluidRate
                        Recipient.RateExpressions.SolutionGas.AddLinearExpression(FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Dim IncrementalSolGasRateExpression As New LinearExpression(Me.Name & " solution gas incremental", FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Recipient.RateCdFromIncrementExpressions.SolutionGas.AddLinearExpression(1.0#, IncrementalSolGasRateExpression)
                        RateCdFromIncrementExpressions.SolutionGas.AddLinearExpression(1.0#, IncrementalSolGasRateExpression)

                        FractionOfIncrement = ProfileIncrement.VoidageRateIncrementBound / MaxOthersFluidRate
                        Recipient.RateExpressions.Voidage.AddLinearExpression(FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Dim IncrementalVoidageRateExpression As New LinearExpression(Me.Name & " voidage incremental", FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Recipient.RateCdFromIncrementExpressions.Voidage.AddLinearExpression(1.0#, IncrementalVoidageRateExpression)
                        RateCdFromIncrementExpressions.Voidage.AddLinearExpression(1.0#, IncrementalVoidageRateExpression)

                        FractionOfIncrement = ProfileIncrement.WaterRateIncrementBound / MaxOthersFluidRate
                        Recipient.RateExpressions.Water.AddLinearExpression(FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Dim IncrementalWaterRateExpression As New LinearExpression(Me.Name & " water incremental", FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Recipient.RateCdFromIncrementExpressions.Water.AddLinearExpression(1.0#, IncrementalWaterRateExpression)
                        RateCdFromIncrementExpressions.Water.AddLinearExpression(1.0#, IncrementalWaterRateExpression)

                        ' The UDF increment uses this well's UDF weights, not the recipient's.
                        Dim Increment_UDFRate_exImportWeight As Double
                        With ForecastProperties
                            Increment_UDFRate_exImportWeight = .UdfOilWeight * ProfileIncrement.OilRateIncrementBound + .UdfProdGasWeight * ProfileIncrement.ProdGasRateIncrementBound + .UdfWaterWeight * ProfileIncrement.WaterRateIncrementBound
                        End With
                        FractionOfIncrement = Increment_UDFRate_exImportWeight / MaxOthersFluidRate
                        Recipient.RateExpressions.UserDefinedFluid.AddLinearExpression(FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Dim IncrementalUdfExImportRateExpression As New LinearExpression(Me.Name & " udf incremental", FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Recipient.RateCdFromIncrementExpressions.UserDefinedFluid.AddLinearExpression(1.0#, IncrementalUdfExImportRateExpression)
                        RateCdFromIncrementExpressions.UserDefinedFluid.AddLinearExpression(1.0#, IncrementalUdfExImportRateExpression)

                    Case NetworkTypeList.ftWaterInjection
                        FractionOfIncrement = ProfileIncrement.WaterRateIncrementBound / MaxOthersFluidRate
                        Recipient.RateExpressions.InjectionWater.AddLinearExpression(FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Dim IncrementalInjectionWaterRateExpression As New LinearExpression(Me.Name & "injection water incremental", FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Recipient.RateCdFromIncrementExpressions.InjectionWater.AddLinearExpression(1.0#, IncrementalInjectionWaterRateExpression)
                        RateCdFromIncrementExpressions.InjectionWater.AddLinearExpression(1.0#, IncrementalInjectionWaterRateExpression)

                    Case NetworkTypeList.ftGasInjection
                        FractionOfIncrement = ProfileIncrement.ProdGasRateIncrementBound / MaxOthersFluidRate
                        Recipient.RateExpressions.InjectionGas.AddLinearExpression(FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Dim IncrementalInjectionGasRateExpression As New LinearExpression(Me.Name & " injection gas incremental", FractionOfIncrement, Recipient.FluidRateExpressionBeforeIncrements)
                        Recipient.RateCdFromIncrementExpressions.InjectionGas.AddLinearExpression(1.0#, IncrementalInjectionGasRateExpression)
                        RateCdFromIncrementExpressions.InjectionGas.AddLinearExpression(1.0#, IncrementalInjectionGasRateExpression)
                End Select
                ' Uptime builds up the same way: the source's uptime times its share, scaled
                ' by the recipient's flow over its maximum.
                UptimeForIncrementalWell_Expression.AddLinearExpression(ForecastProperties.Uptime * ProfileIncrement.FractionOfSource / MaxOthersFluidRate, Recipient.FluidRateExpressionBeforeIncrements)

            End If
        Next
    End Sub

    Friend Overrides Sub ReadSolutionValuesThatAreNotVariablesOrExpressions()
        SolutionValuesThatAreNotExpressionsHaveBeenReadFlag = True
    End Sub

    ''' <summary>
    ''' Caps the fluid variable at MaxFluidRateCD. In the shut-in form this keeps the fluid
    ''' rate, maximum minus variable, at or above 0.
    ''' </summary>
    Friend Overrides Sub SetUpRateConstraints()
        If Not Double.IsNaN(MaxFluidRateCD) Then
            FluidRateVariable.ApplyConstraintOnMaximumValue(MaxFluidRateCD)
        End If

        If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
            Dim ModelLiftGasRateLimit As Double, NewLinearConstraint As Constraint, LiftGasRateLimit, TestMinimumLiftGas As Double
            Dim MaxLiftGasRate As Double = MaxLiftGasRateInCalculations(False)
            ' The lift gas limit is split equally over the allocation variables. Example: 3000
            ' over 3 variables caps each at 1000. When pressures are calculated and no limit
            ' is set, 5000 times the rate multiplier is used.
            If Not Double.IsNaN(MaxLiftGasRate) Or ForecastProperties.IsCalculatingPressures Then
                If Not Double.IsNaN(MaxLiftGasRate) Then
                    LiftGasRateLimit = MaxLiftGasRate
                Else
                    LiftGasRateLimit = DefaultWellMaxLiftGas * RateMultiplierInCurrentTimeStep
                End If
                With ForecastProperties
                    Dim TestVariable As Double = LiftGasRateLimit / .NumberOfGasLiftAllocationVariables
                    For Each AllocationVariable As Variable In GasLiftAllocationVariables
                        AllocationVariable.ApplyConstraintOnMaximumValue(TestVariable)
                    Next
                End With
            End If

            ' The minimum TGLR becomes a linear constraint: (PGFR·q + L)/((OFR + WFR)·q) ≥
            ' TGLR turns into L - (TGLR·(OFR + WFR) - PGFR)·q ≥ 0, using after-increment
            ' fractions. It is only added when formation gas alone falls short. Example: TGLR
            ' 1.0, PGFR 0.3 and OFR + WFR 0.7 give a coefficient of 0.4, so 1000 of fluid
            ' needs 400 of lift gas.
            TestMinimumLiftGas = GasLiftMinimumTGLR(True)
            If OFR_AI + WFR_AI > 0 Then
                If TestMinimumLiftGas > PGFR_AI / (OFR_AI + WFR_AI) Then
                    ModelLiftGasRateLimit = TestMinimumLiftGas * (OFR_AI + WFR_AI) - PGFR_AI

                    NewLinearConstraint = New Constraint(Me)
                    NewLinearConstraint.Name = Name & " minimum TGLR"
                    NewLinearConstraint.ConstraintType = Constraint.ConstraintTypes.MoreThanOrEquals
                    NewLinearConstraint.ValueofConstraint = 0
                    For Each AllocationVariable As Variable In GasLiftAllocationVariables
                        NewLinearConstraint.ConstraintFunction.AddVariable(1, AllocationVariable)
                    Next
                    NewLinearConstraint.IsForReportingShadowPrices = False
                    NewLinearConstraint.ConstraintFunction.AddLinearExpression(-ModelLiftGasRateLimit, FluidRateExpressionAfterIncrements)
                    ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewLinearConstraint)
                End If
            End If
        End If
        ' The total gas limit covers produced plus lift gas for producers and injection gas
        ' for gas injectors. Water injectors have no total gas limit.
        If Not (Double.IsNaN(MaxTotalGasRateInCalculations) Or ParentNetwork.NetworkType = NetworkTypeList.ftWaterInjection) Then
            Dim NewLinearConstraint As New Constraint(Me)
            NewLinearConstraint.Name = Name & " max total gas rate"
            NewLinearConstraint.ConstraintType = Constraint.ConstraintTypes.LessThanOrEquals
            NewLinearConstraint.ValueofConstraint = MaxTotalGasRateInCalculations
            If ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                NewLinearConstraint.ConstraintFunction.AddLinearExpression(1, RateExpressions.ProducedGas)
                For Each AllocationVariable As Variable In GasLiftAllocationVariables
                    NewLinearConstraint.ConstraintFunction.AddVariable(1, AllocationVariable)
                Next
            Else
                NewLinearConstraint.ConstraintFunction.AddLinearExpression(1, RateExpressions.InjectionGas)
            End If
            ParentModel.MeAsForecastRun.FlowAndPressureCalculation.AddConstraint(NewLinearConstraint)
        End If
    End Sub

    Public ReadOnly Property MaxFluidRateCD As Double
        Get
            Return m_MaxFluidRateCD
        End Get
    End Property

    Public ReadOnly Property MaxFluidRateIsNonZero As Boolean
        Get
            ' NaN means unbounded and counts as non-zero.
            If m_MaxFluidRateCD > 0 Or Double.IsNaN(m_MaxFluidRateCD) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


#Region "All pupils prior to WellProperties pupil"
    Friend Overrides Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase)
        'Note that wells can have different names in different runs.

        Name = RemoveDBNullsFromString(RS.Fields("Well").Value, "")
        Id = RemoveDBNullsFromIdString(RS.Fields("Id").Value)
        Dim ParentNode As Node = ParentModel.NodeFoundFromName(RemoveDBNullsFromString(RS.Fields("Parent").Value, ""), False, False)
        ReportFlowPressureRelationFlag = RemoveDBNullsFromBoolean(RS.Fields("ReportFlowPressureRelation").Value, False)
        OmitFromImpactReport = RemoveDBNullsFromBoolean(RS.Fields("OmitFromImpactReport").Value, False)
        InStochasticReserves = RemoveDBNullsFromBoolean(RS.Fields("InStochasticReserves").Value, True)
        InStochasticRates = RemoveDBNullsFromBoolean(RS.Fields("InStochasticRates").Value, True)

        If ParentNode IsNot Nothing Then
            Me.ParentNode = ParentNode
        Else
            With New LogEntry
                .AboutEntity = Me
                .EntryType = LogEntryTypes.Input_Error
                .TextOfEntry = "Parent node '" & RemoveDBNullsFromString(RS.Fields("Parent").Value, "") & "' cannot be found. "
                .WriteAndClear()
            End With
        End If

        Dim ParentReservoir As Reservoir = ParentModel.ReservoirFoundFromName(RemoveDBNullsFromString(RS.Fields("Reservoir").Value, ""), False)
        If ParentReservoir IsNot Nothing Then
            Me.ParentReservoir = ParentReservoir
        Else
            With New LogEntry
                .AboutEntity = Me
                .EntryType = LogEntryTypes.Input_Error
                .TextOfEntry = "Reservoir '" & RemoveDBNullsFromString(RS.Fields("Reservoir").Value, "") & "' cannot be found. "
                .WriteAndClear()
            End With
        End If

        m_NodeStatusReadFromDatabase = RemoveDBNullsFromString(RS.Fields("Enabled").Value, "")

        ' The flag is read first because its setter clears the read dates and start
        ' cumulatives. The stored dates are read after it.
        ReadCumsAtPredStartFromHistFlag = RemoveDBNullsFromBoolean(RS.Fields("ReadCumsAtPredStartFromHist").Value, False)
        DateHistCumsHaveBeenReadFor = RemoveDBNullsFromDate(RS.Fields("DateHistCumsHaveBeenReadFor").Value, #1/1/1900#)
        DateHistCumsHaveBeenReadOn = RemoveDBNullsFromDate(RS.Fields("DateHistCumsHaveBeenReadOn").Value, #1/1/1900#)
        DateHistCumsActuallyAvailable = RemoveDBNullsFromDate(RS.Fields("DateHistCumsActuallyAvailable").Value, #1/1/1900#)
        IdOfSpectrefromWhichHistCumsRead = RemoveDBNullsFromString(RS.Fields("DBfromWhichHistCumsRead").Value, "")
        NameForWhichHistCumsRead = Name

        'If we are not reading Cum values then we want zero
        '********************
        CumOilAtPredStart = RemoveDBNulls(RS.Fields("CumOilAtPredictionStart").Value, 0.0#)
        CumWaterAtPredStart = RemoveDBNulls(RS.Fields("CumWaterAtPredictionStart").Value, 0.0#)

        CumulativeGasInj(0) = RemoveDBNulls(RS.Fields("CumInjGasAtPredictionStart").Value, 0.0#)
        CumulativeWaterInj(0) = RemoveDBNulls(RS.Fields("CumInjWaterAtPredictionStart").Value, 0.0#)

        If ReadCumsAtPredStartFromHistFlag Then
            ResultsProfile.LiftGas.Cumulative(0) = RemoveDBNulls(RS.Fields("CumLiftGasAtPredictionStart").Value, 0.0#)
            ResultsProfile.CumulativeOperatingDays(0) = RemoveDBNulls(RS.Fields("CumOperatingDaysAtPredStart").Value, 0.0#)
        End If
        ResultsProfile.TotalGas.Cumulative(0) = RemoveDBNulls(RS.Fields("CumGasAtPredictionStart").Value, 0.0#)
        ' Produced gas defaults to total gas less lift gas at start.
        ResultsProfile.ProdGas.Cumulative(0) = RemoveDBNulls(RS.Fields("CumProdGasAtPredictionStart").Value, CumTotalGasAtPredStart - CumulativeLiftGas(0))
        '********************

        SetDateOfFirstHistoricals(RemoveDBNullsFromDate(RS.Fields("DateOnProduction").Value, Date.MaxValue))
        ' Rereads only when the stored keys no longer match.
        If ReadCumsAtPredStartFromHistFlag Then ReadCumsAtPredStartFromHistIfNecessary()

        Dim IncrementalProfile As String
        ' Older records only have the IncrementalProfile flag, which supplies the default when
        ' ProfileType is empty.
        If RemoveDBNullsFromBoolean(RS.Fields("IncrementalProfile").Value, False) Then
            IncrementalProfile = "Increment"
        Else
            IncrementalProfile = "Simple"
        End If
        ' Enum.Parse throws on text that is not a member name.
        m_ProfileType = CType([Enum].Parse(GetType(ProfileTypes), RemoveDBNullsFromString(RS.Fields("ProfileType").Value, IncrementalProfile)), ProfileTypes)

        IncrementRecipient = CType([Enum].Parse(GetType(IncrementRecipients), RemoveDBNullsFromString(RS.Fields("IncrementRecipient").Value, "Reservoir")), IncrementRecipients)
        If IncrementRecipient = IncrementRecipients.IndividualWell Then
            NameOfSingleWellForIncAcc = RemoveDBNullsFromString(RS.Fields("SingleWellForIncAcc").Value, "")
        End If

        ReadApprovalInfoFromRecordSet(RS)

        Project = ParentModel.ProjectFoundFromName(RemoveDBNullsFromString(RS.Fields("Project").Value, ""), False)
        ProjectGroupOverriding = ParentModel.ProjectGroupFoundFromName(RemoveDBNullsFromString(RS.Fields("ProjectGroupOverriding").Value, ""), False)
        ActivityGroup = ParentModel.ActivityGroupFoundFromName(RemoveDBNullsFromString(RS.Fields("ActivityGroup").Value, ""), False)
        CurrencyUnit = RemoveDBNullsFromString(RS.Fields("CurrencyUnit").Value, ParentModel.CurrencyString)
        CashFlowName = RemoveDBNullsFromString(RS.Fields("CashFlow").Value, ParentModel.CashFlows(0))
        Me.Remarks = New StringBuilder(RemoveDBNullsFromString(RS.Fields("Remarks").Value, ""))
    End Sub

    Protected Overrides Function WriteManifoldOrReservoirFlowPressureRelation(FprInsertString As SqlInsertion) As Integer
        FprInsertString.ChangeValue("FlowType", FprFlowType.Reservoir.ToString)
        Dim NumberOfRecordsAdded As Integer
        Dim IncludeLinearRelation As Boolean = True
        If ForecastProperties.InflowEquation = WellProperties.InflowEquationTypes.GasPseudoPressure Then
            FprInsertString.ChangeValue("CalculationType", "GasPseudoPressure")
        Else
            If ForecastProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly Then
                FprInsertString.ChangeValue("CalculationType", "LinearPI")
                IncludeLinearRelation = False
            Else
                FprInsertString.ChangeValue("CalculationType", "Vogel")
            End If
        End If
        FprInsertString.ChangeValue("BoundaryPressure", Nothing)
        FprInsertString.ChangeValue("LiftGasPerOpDay", Nothing)

        ' Rate range for the relation: the potential per operating day, else four times the
        ' current rate, else 50000.
        Dim MaxMT_OpFlow As Double
        If MaxFluidRateCD > 0 Then
            MaxMT_OpFlow = MaxFluidRateCD / ForecastProperties.Uptime
        Else
            MaxMT_OpFlow = 4 * (RatesCD.Oil + RatesCD.Water + RatesCD.ProducedGas) / ForecastProperties.Uptime
        End If
        If MaxMT_OpFlow <= 0 Then
            MaxMT_OpFlow = 50000
        End If

        Dim J As Integer
        Dim N As Integer = 40
        Dim Pjx(N), Pjx_gpp(N), Pdx(N), Pdx_gpp(N), QfThpOp(N), QFgOp(N), QFgpOp(N), WFr_Op(N) As Double
        ' 41 points from 0 to the maximum in 40 equal steps. Example: a maximum of 2000 gives
        ' steps of 50. The rate is divided by the rate multiplier before the BHP is worked
        ' out.
        For J = 0 To N
            Dim AM_ProdFlo As Double = (MaxMT_OpFlow * J) / 40
            Pjx(J) = BhpFromFluidRate(AM_ProdFlo / RateMultiplierInCurrentTimeStep)
            QfThpOp(J) = OFR * AM_ProdFlo
            QFgOp(J) = PGFR * AM_ProdFlo
            WFr_Op(J) = WFR * AM_ProdFlo
            If IncludeLinearRelation Then
                Pdx(J) = BhpFromFluidRate_Linearisation(AM_ProdFlo / RateMultiplierInCurrentTimeStep)
            End If

            If Pjx(J) <= 100.0001 Then 'a value of slightly more than the basic minimum value used in constructing the table.
                ' The list ends at that point and the arrays are cut to its length.
                N = J
                ReDim Preserve Pjx(N), Pjx_gpp(N), Pdx(N), Pdx_gpp(N), QfThpOp(N), QFgOp(N), QFgpOp(N), WFr_Op(N)
                Exit For
            End If
        Next
        NumberOfRecordsAdded = N + 1
        FprInsertString.ChangeValue("JunctionPressure", Utilities.ConvertDoubleArrayToByteArray(Pjx, False))
        FprInsertString.ChangeValue("OilPerOpDay", Utilities.ConvertDoubleArrayToByteArray(QfThpOp, False))
        FprInsertString.ChangeValue("TotalGasPerOpDay", Utilities.ConvertDoubleArrayToByteArray(QFgOp, False))
        FprInsertString.ChangeValue("WaterPerOpDay", Utilities.ConvertDoubleArrayToByteArray(WFr_Op, False))
        FprInsertString.SubmitCurrentValuesToGroup()
        ' The linear record repeats the rates with the straight-line BHP, which doubles the
        ' count.
        If IncludeLinearRelation Then
            NumberOfRecordsAdded = NumberOfRecordsAdded * 2
            FprInsertString.ChangeValue("CalculationType", "Linear")
            FprInsertString.ChangeValue("JunctionPressure", Utilities.ConvertDoubleArrayToByteArray(Pdx, False))
            FprInsertString.SubmitCurrentValuesToGroup()
        End If

        Return NumberOfRecordsAdded
    End Function

    Protected Overrides Function GetWeightedNodesForHistoricals() As WeightedSet(Of Node)
        Dim thisWell As New WeightedSet(Of Node)
        Dim WellPair As New ItemWeightPair(Of Node)(Me)
        thisWell.Add(WellPair)
        Return thisWell
    End Function

    Protected Overrides Sub WritePropertiesToSqlInsertion(SharedSqlInsertion As SqlInsertion)

        'Note that wells can have different names in different runs.
        With SharedSqlInsertion
            .ChangeValue("Well", Name)
            .ChangeValue("Id", Id)
            .ChangeValue("ReportFlowPressureRelation", ReportFlowPressureRelationFlag)
            .ChangeValue("OmitFromImpactReport", OmitFromImpactReport)
            .ChangeValue("Reservoir", ParentReservoir.Name)
            .ChangeValue("Network", ParentNetwork.Name)
            .ChangeValue("Parent", ParentNode.Name)
            .ChangeValue("InStochasticReserves", InStochasticReserves)
            .ChangeValue("InStochasticRates", InStochasticRates)

            ' The effective ProfileType is written.
            .ChangeValue("ProfileType", ProfileType.ToString)
            .ChangeValue("IncrementRecipient", IncrementRecipient.ToString)
            If IncrementRecipient = IncrementRecipients.IndividualWell Then
                .ChangeValue("SingleWellForIncAcc", NameOfSingleWellForIncAcc)
            Else
                .ChangeValue("SingleWellForIncAcc", Nothing)
            End If

            .ChangeValue("ReadCumsAtPredStartFromHist", ReadCumsAtPredStartFromHistFlag)
            .ChangeValue("CumOilAtPredictionStart", CumOilAtPredStart)
            .ChangeValue("CumGasAtPredictionStart", CumTotalGasAtPredStart)
            .ChangeValue("CumWaterAtPredictionStart", CumWaterAtPredStart)
            .ChangeValue("CumProdGasAtPredictionStart", CumulativeProducedGas(0))
            .ChangeValue("CumInjGasAtPredictionStart", CumulativeGasInj(0))
            .ChangeValue("CumInjWaterAtPredictionStart", CumulativeWaterInj(0))
            .ChangeValue("CumLiftGasAtPredictionStart", CumulativeLiftGas(0))
            .ChangeValue("CumOperatingDaysAtPredStart", ResultsProfile.CumulativeOperatingDays(0))
            .ChangeValue("DateHistCumsHaveBeenReadFor", DateHistCumsHaveBeenReadFor)
            .ChangeValue("DateHistCumsHaveBeenReadOn", DateHistCumsHaveBeenReadOn)
            .ChangeValue("DateHistCumsActuallyAvailable", DateHistCumsActuallyAvailable)
            .ChangeValue("DBfromWhichHistCumsRead", IdOfSpectrefromWhichHistCumsRead)
            .ChangeValue("DateOnProduction", DateOfFirstHistoricals)
            If Project IsNot Nothing Then
                .ChangeValue("Project", Project.Name)
            Else
                .ChangeValue("Project", Nothing)
            End If
            If ProjectGroupOverriding IsNot Nothing Then
                .ChangeValue("ProjectGroupOverriding", ProjectGroupOverriding.Name)
            Else
                .ChangeValue("ProjectGroupOverriding", Nothing)
            End If
            .ChangeValue("CurrencyUnit", CurrencyUnit)
            .ChangeValue("CashFlow", CashFlowName)
            If ActivityGroup IsNot Nothing Then
                .ChangeValue("ActivityGroup", ActivityGroup.Name)
            Else
                .ChangeValue("ActivityGroup", Nothing)
            End If

            .ChangeValue("Remarks", Me.Remarks.ToString)
        End With

        WriteApprovalInfoToSqlInsertion(SharedSqlInsertion)
    End Sub

    Friend Overrides Function GetSqlInsertion(Database As FUTUREDatabase) As SqlInsertion
        ' Field names must match those written in WritePropertiesToSqlInsertion and read in
        ' ReadPropertiesFromRecordSet.
        GetSqlInsertion = New SqlInsertion(Database)
        With GetSqlInsertion
            .TableName = DatabaseTableName()
            .AddField("Run", Nothing, FutureDataType.ftString)
            .AddField("Well", Nothing, FutureDataType.ftString)
            .AddField("Id", Nothing, FutureDataType.ftString)
            .AddField("ReportFlowPressureRelation", Nothing, FutureDataType.ftBoolean)
            .AddField("OmitFromImpactReport", Nothing, FutureDataType.ftBoolean)
            .AddField("Reservoir", Nothing, FutureDataType.ftString)
            .AddField("Network", Nothing, FutureDataType.ftString)
            .AddField("Parent", Nothing, FutureDataType.ftString)
            .AddField("InStochasticReserves", Nothing, FutureDataType.ftBoolean)
            .AddField("InStochasticRates", Nothing, FutureDataType.ftBoolean)

            .AddField("ProfileType", Nothing, FutureDataType.ftString)
            .AddField("IncrementRecipient", Nothing, FutureDataType.ftString)
            .AddField("SingleWellForIncAcc", Nothing, FutureDataType.ftString)

            .AddField("ReadCumsAtPredStartFromHist", Nothing, FutureDataType.ftBoolean)
            .AddField("CumOilAtPredictionStart", Nothing, FutureDataType.ftdouble)
            .AddField("CumGasAtPredictionStart", Nothing, FutureDataType.ftdouble)
            .AddField("CumWaterAtPredictionStart", Nothing, FutureDataType.ftdouble)
            .AddField("CumProdGasAtPredictionStart", Nothing, FutureDataType.ftdouble)
            .AddField("CumInjGasAtPredictionStart", Nothing, FutureDataType.ftdouble)
            .AddField("CumInjWaterAtPredictionStart", Nothing, FutureDataType.ftdouble)
            .AddField("CumLiftGasAtPredictionStart", Nothing, FutureDataType.ftdouble)
            .AddField("CumOperatingDaysAtPredStart", Nothing, FutureDataType.ftdouble)
            .AddField("DateHistCumsHaveBeenReadFor", Nothing, FutureDataType.ftDate)
            .AddField("DateHistCumsHaveBeenReadOn", Nothing, FutureDataType.ftDate)
            .AddField("DateHistCumsActuallyAvailable", Nothing, FutureDataType.ftDate)
            .AddField("DBfromWhichHistCumsRead", Nothing, FutureDataType.ftString)
            .AddField("DateOnProduction", Nothing, FutureDataType.ftDate)
            .AddField("Project", Nothing, FutureDataType.ftString)
            .AddField("ProjectGroupOverriding", Nothing, FutureDataType.ftString)
            .AddField("CurrencyUnit", Nothing, FutureDataType.ftString)
            .AddField("CashFlow", Nothing, FutureDataType.ftString)
            .AddField("ActivityGroup", Nothing, FutureDataType.ftString)
            .AddField("Remarks", Nothing, FutureDataType.ftMemo)

        End With
        AddApprovalInfoToSqlInsertion(GetSqlInsertion)


    End Function
#End Region


    Public Overrides ReadOnly Property IsIncludedInForecast As Boolean
        Get
            Return MyBase.IsIncludedInForecast And ForecastProperties.Status > NodeStates.Abandoned
        End Get
    End Property

    Friend Overrides ReadOnly Property IsIncludedInSpecifiedForecast(SpecifiedForecastDefinition As ForecastDefinition) As Boolean
        Get
            If DirectCast(Me(SpecifiedForecastDefinition.ScenarioRun), WellProperties).Status > NodeStates.Abandoned Then
                Return MyBase.IsIncludedInSpecifiedForecast(SpecifiedForecastDefinition)
            Else
                Return False
            End If
        End Get
    End Property


    Public Overrides ReadOnly Property NodeTypeIsBase As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsWellBased As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub PasteToEntity(Destination As EntityInModel, CutOrCopy As CutCopyStates, Parent_Edit As UserEdit, Optional IncludeSubEntities As Boolean = True)
        'simplified code, only occurrence of this entity on a node is the well itself. There will be at most one well fot each of production, water injection or gas injection.

        If Destination.GetType Is GetType(Node) Then
            ' These are exact type tests: a subclass of Node, Reservoir, HCField or Project
            ' falls through to the error at the end.
            MyBase.PasteToEntity(Destination, CutOrCopy, Parent_Edit, IncludeSubEntities)
        ElseIf Destination.GetType Is GetType(Reservoir) Then
            Dim DestinationReservoir As Reservoir = CType(Destination, Reservoir)

            If DestinationReservoir.ParentModel Is ParentModel Then 'Pasting/cutting to another reservoir or another reservoir segment within this models ProductionFacility
                If CutOrCopy = CutCopyStates.ftCut Then
                    Dim TemplateEdit As New UserEdit(Me, Parent_Edit)
                    ' A cut within the same model only moves the well to the other reservoir.
                    ParentReservoir = DestinationReservoir
                Else
                    Dim NewEntityName As String = Name
                    DestinationReservoir.ParentModel.NameCheck(NewEntityName, Nothing, True)

                    Dim newWellSegment As New Well(ParentNode, DestinationReservoir, NewEntityName)
                    CopySettingsAndRelatedEntitiesTo(newWellSegment)

                    Dim TemplateEdit As New UserEdit(newWellSegment, Parent_Edit)
                    TemplateEdit.NewlyCreatedEntityFlag = True
                End If
            Else ' Destination is in a different model
                ' In another model, the well goes under the node with its parent's name, or
                ' else the head node of the first network of the same type.
                Dim DestinationNode As Node = DestinationReservoir.ParentModel.NodeFoundFromName(ParentNode.Name, False, False)
                If DestinationNode Is Nothing Then
                    For Each DestinationNetwork As Network In DestinationReservoir.ParentModel.Networks
                        If DestinationNetwork.NetworkType = ParentNetwork.NetworkType Then
                            DestinationNode = DestinationNetwork.HeadNode
                            Exit For
                        End If
                    Next
                End If
                If DestinationNode Is Nothing Then Throw New ApplicationException("Unable to paste well '" & Name & "' since there are no suitable networks in the destination run")
                Dim NewEntityName As String = Name
                Dim potentialDestinationWellSegment As Well = DestinationReservoir.ParentModel.WellSegmentFoundFromName(NewEntityName, False)
                Dim NewWellSegment As Well
                If potentialDestinationWellSegment IsNot Nothing Then
                    ' A same-named well is overwritten only when the application is set to
                    ' overwrite. Otherwise a copy under a checked name is made.
                    If FUTUREApplication.Instance.OverwriteOrCreateCopyStatus = OverwriteOrCreateCopyStates.Overwrite Then
                        NewWellSegment = potentialDestinationWellSegment
                    Else
                        DestinationReservoir.ParentModel.NameCheck(NewEntityName, Nothing, True)
                        NewWellSegment = New Well(DestinationNode, DestinationReservoir, NewEntityName)
                    End If
                Else
                    DestinationReservoir.ParentModel.NameCheck(NewEntityName, Nothing, True)
                    NewWellSegment = New Well(DestinationNode, DestinationReservoir, NewEntityName)
                End If
                CopySettingsAndRelatedEntitiesTo(NewWellSegment)
                NewWellSegment.ParentReservoir = DestinationReservoir

                Dim TemplateEdit As New UserEdit(NewWellSegment, Parent_Edit)
                TemplateEdit.NewlyCreatedEntityFlag = True
                If CutOrCopy = CutCopyStates.ftCut Then
                    ' A cut deletes the source only after the copy is complete.
                    Delete(Nothing)
                End If

            End If
        ElseIf Destination.GetType Is GetType(HCField) Then
            Dim destinationHcField As HCField = CType(Destination, HCField)

            If destinationHcField.ParentModel Is ParentModel Then 'Pasting/cutting to another Field within this models ProductionFacility.
                Throw New ApplicationException("It is not possible, within the same Model, to paste a Well to a Field. Paste it, instead, to a Node or Reservoir.")
            Else ' Destination is in a different model - paste to the equivalent reservoir in the field or the first reservoir in the destination field.
                Dim destinationEquivalentNode As Node = destinationHcField.ParentModel.NodeFoundFromName(ParentNode.Name, False, False)

                If destinationEquivalentNode Is Nothing Then
                    For Each DestinationNetwork As Network In destinationHcField.ParentModel.Networks
                        If DestinationNetwork.NetworkType = ParentNetwork.NetworkType Then
                            destinationEquivalentNode = DestinationNetwork.HeadNode
                            Exit For
                        End If
                    Next
                End If
                If destinationEquivalentNode Is Nothing Then Throw New ApplicationException("Unable to paste well '" & Name & "' since there are no suitable networks in the destination run")

                Dim destinationEquivalentReservoir As Reservoir = destinationHcField.ParentModel.ReservoirFoundFromName(ParentReservoir.Name, False)
                ' If no same-named reservoir is found in this field, the field's first
                ' reservoir is used.
                If destinationEquivalentReservoir Is Nothing OrElse destinationEquivalentReservoir.HCField IsNot destinationHcField Then
                    If destinationHcField.Reservoirs.Count < 1 Then Throw New ApplicationException("Cannot paste well to Field '" & destinationHcField.Name & "' since the Field has no Reservoirs defined.")
                    destinationEquivalentReservoir = destinationHcField.Reservoirs(0)
                End If

                Dim newEntityName As String = Name
                Dim potentialDestinationWellSegment As Well = destinationHcField.ParentModel.WellSegmentFoundFromName(newEntityName, False)
                Dim newWellSegment As Well
                If potentialDestinationWellSegment IsNot Nothing Then
                    If FUTUREApplication.Instance.OverwriteOrCreateCopyStatus = OverwriteOrCreateCopyStates.Overwrite Then
                        newWellSegment = potentialDestinationWellSegment
                        Dim TemplateEdit As New UserEdit(newWellSegment, Parent_Edit)
                    Else
                        destinationHcField.ParentModel.NameCheck(newEntityName, Nothing, True)
                        newWellSegment = New Well(destinationEquivalentNode, destinationEquivalentReservoir, newEntityName)
                        Dim TemplateEdit As New UserEdit(newWellSegment, Parent_Edit)
                        TemplateEdit.NewlyCreatedEntityFlag = True
                    End If
                Else
                    destinationHcField.ParentModel.NameCheck(newEntityName, Nothing, True)
                    newWellSegment = New Well(destinationEquivalentNode, destinationEquivalentReservoir, newEntityName)
                    Dim TemplateEdit As New UserEdit(newWellSegment, Parent_Edit)
                    TemplateEdit.NewlyCreatedEntityFlag = True
                End If
                CopySettingsAndRelatedEntitiesTo(newWellSegment)
                newWellSegment.ParentReservoir = destinationEquivalentReservoir

                If CutOrCopy = CutCopyStates.ftCut Then Delete(Nothing)
            End If
        ElseIf Destination.GetType Is GetType(Project) Then
            Dim DestinationProject As Project = CType(Destination, Project)

            If DestinationProject.ParentModel Is ParentModel Then 'Pasting/cutting to another project within this models ProductionFacility
                If CutOrCopy = CutCopyStates.ftCut Then
                    Dim TemplateEdit As New UserEdit(Me, Parent_Edit)
                    Me.Project = DestinationProject
                Else

                    Dim NewEntityName As String = Name
                    DestinationProject.ParentModel.NameCheck(NewEntityName, Nothing, True)
                    Dim newWellSegment As New Well(ParentNode, ParentReservoir, NewEntityName)
                    CopySettingsAndRelatedEntitiesTo(newWellSegment)
                    newWellSegment.Project = DestinationProject

                    Dim TemplateEdit As New UserEdit(newWellSegment, Parent_Edit)
                    TemplateEdit.NewlyCreatedEntityFlag = True
                End If
            Else ' Destination is in a different model
                Dim destinationEquivalentNode As Node = DestinationProject.ParentModel.NodeFoundFromName(ParentNode.Name, False, False)
                If destinationEquivalentNode Is Nothing Then
                    For Each DestinationNetwork As Network In DestinationProject.ParentModel.Networks
                        If DestinationNetwork.NetworkType = ParentNetwork.NetworkType Then
                            destinationEquivalentNode = DestinationNetwork.HeadNode
                            Exit For
                        End If
                    Next
                End If
                If destinationEquivalentNode Is Nothing Then Throw New ApplicationException("Unable to paste well '" & Name & "' since there are no suitable networks in the destination run")

                Dim destinationReservoir As Reservoir = DestinationProject.ParentModel.ReservoirFoundFromName(ParentReservoir.Name, False)
                If destinationReservoir Is Nothing Then
                    ' Falls back to the destination model's first reservoir.
                    destinationReservoir = DestinationProject.ParentModel.Reservoirs(0)
                End If

                Dim newEntityName As String = Name
                Dim potentialWellSegment As Well = DestinationProject.ParentModel.WellSegmentFoundFromName(newEntityName, False)
                Dim newWellSegment As Well
                If potentialWellSegment IsNot Nothing Then
                    ' A paste to a project in another model always reuses a same-named well.
                    newWellSegment = potentialWellSegment
                    Dim TemplateEdit As New UserEdit(newWellSegment, Parent_Edit)
                Else
                    DestinationProject.ParentModel.NameCheck(newEntityName, Nothing, True)
                    newWellSegment = New Well(destinationEquivalentNode, destinationReservoir, newEntityName)
                    Dim TemplateEdit As New UserEdit(newWellSegment, Parent_Edit)
                    TemplateEdit.NewlyCreatedEntityFlag = True
                End If
                CopySettingsAndRelatedEntitiesTo(newWellSegment)
                newWellSegment.Project = DestinationProject
                If CutOrCopy = CutCopyStates.ftCut Then Delete(Nothing)
            End If
        Else
            Throw New ApplicationException("Unable to paste " & Name & " to " & Destination.Name & " since it is neither a node nor a reservoir. Please contact Evvezo.")
        End If
    End Sub

    Friend Overrides Function DatabaseFieldHoldingName() As String
        Return "Well"
    End Function

    Friend Overrides Function DatabaseTableName() As String
        Return "GUIWells"
    End Function

    Friend ReadOnly Property DurationsDistribution As RandomVariable Implements IEntityWithProbabilityDistribution.DurationsDistribution
        Get
            Return StartDistribution
        End Get
    End Property

    Friend Function SetUpDurationsDistribution() As Boolean Implements IEntityWithProbabilityDistribution.SetUpDurationsDistribution
        Return SetUpStartDistribution()
    End Function

    Friend ReadOnly Property ReservesDistribution As RandomVariable Implements IEntityWithProbabilityDistribution.ReservesDistribution
        Get
            Return m_ReservesDistribution
        End Get
    End Property

    ''' <summary>
    ''' Builds a trapezium distribution of BOE reserves, one point per scenario, in order of
    ''' increasing reserves probability. In a forecast run the scenarios come from the run's
    ''' parent model. On failure a warning is logged, False is returned, and the distribution
    ''' stays Nothing.
    ''' </summary>
    Friend Function SetUpReservesDistribution() As Boolean Implements IEntityWithProbabilityDistribution.SetUpReservesDistribution
        m_ReservesDistribution = Nothing
        Dim ThisDistribution As New RandomVariable
        Dim TestModel As Model

        If ParentModel.MeAsForecastRun IsNot Nothing Then
            TestModel = ParentModel.MeAsForecastRun.ParentModel
        Else
            TestModel = ParentModel
        End If
        Dim OrderedScenarios As List(Of Scenario) = TestModel.ScenariosInOrderOfIncreasingReservesProbability
        Dim NumberOfLinkableScenarios As Integer = OrderedScenarios.Count
        Dim ReservesList(NumberOfLinkableScenarios - 1) As Double
        Dim Proportions(NumberOfLinkableScenarios - 1) As Double
        For J As Integer = 0 To OrderedScenarios.Count - 1
            Dim Scenario As Scenario = OrderedScenarios(J)
            Dim WProperties As WellProperties = ForecastProperties(Scenario)
            ReservesList(J) = WProperties.BoeReservesForStochasticCalculations
            Proportions(J) = Scenario.ReservesProbability
        Next
        Try
            ThisDistribution.DefineTrapeziumFromPointsInCDF(ReservesList, Proportions)
        Catch ex As Exception
            Dim ErrorLogEntry As New LogEntry()
            ErrorLogEntry.AboutEntity = Me
            ErrorLogEntry.EntryType = LogEntryTypes.Calculation_Warning
            ErrorLogEntry.TextOfEntry = "Error in well reserves distribution. Details = " & ex.Message
            ErrorLogEntry.WriteAndClear()
            Return False
        End Try

        ' A NaN mean or SD, or a negative mean, is rejected.
        If Double.IsNaN(ThisDistribution.Mean) Or Double.IsNaN(ThisDistribution.SD) Or ThisDistribution.Mean < 0 Then
            Dim ErrorLogEntry As New LogEntry()
            ErrorLogEntry.AboutEntity = Me
            ErrorLogEntry.EntryType = LogEntryTypes.Calculation_Warning
            ErrorLogEntry.TextOfEntry = "Error in well reserves distribution. "
            ErrorLogEntry.WriteAndClear()
            Return False
        Else
            m_ReservesDistribution = ThisDistribution
            Return True
        End If
    End Function


    Friend ReadOnly Property RatesDistribution As RandomVariable Implements IEntityWithProbabilityDistribution.RatesDistribution
        Get
            Return m_RatesDistribution
        End Get
    End Property

    ''' <summary>
    ''' Works like SetUpReservesDistribution, using the potential BOE rate at prediction start.
    ''' </summary>
    Friend Function SetUpRatesDistribution() As Boolean Implements IEntityWithProbabilityDistribution.SetUpRatesDistribution
        m_RatesDistribution = Nothing
        Dim ThisDistribution As New RandomVariable
        Dim TestModel As Model
        If ParentModel.MeAsForecastRun IsNot Nothing Then
            TestModel = ParentModel.MeAsForecastRun.ParentModel
        Else
            TestModel = ParentModel
        End If
        Dim OrderedScenarios As List(Of Scenario) = TestModel.ScenariosInOrderOfIncreasingRatesProbability
        Dim NumberOfLinkableScenarios As Integer = OrderedScenarios.Count
        Dim RatesList(NumberOfLinkableScenarios - 1) As Double
        Dim Proportions(NumberOfLinkableScenarios - 1) As Double
        For J As Integer = 0 To OrderedScenarios.Count - 1
            Dim Scenario As Scenario = OrderedScenarios(J)
            Dim WProperties As WellProperties = ForecastProperties(Scenario)
            RatesList(J) = WProperties.BoePotentialRateAtPredictionStart
            Proportions(J) = Scenario.RatesProbability
        Next
        Try
            ThisDistribution.DefineTrapeziumFromPointsInCDF(RatesList, Proportions)
        Catch ex As Exception
            Dim ErrorLogEntry As New LogEntry()
            ErrorLogEntry.AboutEntity = Me
            ErrorLogEntry.EntryType = LogEntryTypes.Calculation_Warning
            ErrorLogEntry.TextOfEntry = "Error in well rates distribution. Details = " & ex.Message
            ErrorLogEntry.WriteAndClear()
            Return False
        End Try

        If Double.IsNaN(ThisDistribution.Mean) Or Double.IsNaN(ThisDistribution.SD) Or ThisDistribution.Mean < 0 Then
            Dim ErrorLogEntry As New LogEntry()
            ErrorLogEntry.AboutEntity = Me
            ErrorLogEntry.EntryType = LogEntryTypes.Calculation_Warning
            ErrorLogEntry.TextOfEntry = "Error in well rates distribution."
            ErrorLogEntry.WriteAndClear()
            Return False
        Else
            m_RatesDistribution = ThisDistribution
            Return True
        End If
    End Function

    Friend Overrides ReadOnly Property IsSuitableForStochasticStartCalculation As Boolean
        Get
            Return MyBase.IsSuitableForStochasticStartCalculation And ForecastProperties.Status > NodeStates.AncestorDisabled
        End Get
    End Property

    Friend ReadOnly Property IsSuitableForStochasticRatesCalculation As Boolean
        Get
            ' Only wells of the forecast's own scenario take part: included, above
            ' TransferFunctionEnabled, not incremental, and flagged for rates.
            If IsIncrementalProfile Or Not IsIncludedInForecast Or ForecastProperties.Status <= NodeStates.AncestorDisabled Or Not InStochasticRates Or ScenarioNameUsedInForecast <> ParentModel.MeAsForecastRun.ForecastDefinition.ScenarioRun.ScenarioName Then Return False
            Return True
        End Get
    End Property

    Friend ReadOnly Property IsSuitableForStochasticReservesCalculation As Boolean
        Get
            ' Same rule as IsSuitableForStochasticRatesCalculation, using the reserves flag.
            If IsIncrementalProfile Or Not IsIncludedInForecast Or ForecastProperties.Status <= NodeStates.AncestorDisabled Or Not InStochasticReserves Or ScenarioNameUsedInForecast <> ParentModel.MeAsForecastRun.ForecastDefinition.ScenarioRun.ScenarioName Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Moves decline curvature part of the way toward the higher scenario's curvature so that
    ''' technical reserves reach ScaledTechnicalReserves.
    ''' </summary>
    Friend Sub ScaleDeclineCurvature(ScaledTechnicalReserves As Double)
        If ParentModel.MeAsForecastRun.OtherScenarioForBracketInReservesProbability Is Nothing Then Exit Sub
        Dim ScenarioAtStochasticHighLimit As WellProperties = DirectCast(ForecastProperties(ParentModel.MeAsForecastRun.OtherScenarioForBracketInReservesProbability), WellProperties)
        With ForecastProperties
            Dim Urbracket As Double = ScenarioAtStochasticHighLimit.BoeReservesForStochasticCalculations - .BoeReservesForStochasticCalculations
            If Urbracket = 0 Then Exit Sub
            ' Example: current 100, higher scenario 200 and target 130 give 0.3. A target at
            ' or below the current reserves changes nothing, and above the higher scenario the
            ' fraction stops at 1.
            Dim BracketFraction As Double = (ScaledTechnicalReserves - .BoeReservesForStochasticCalculations) / Urbracket
            If Not BracketFraction > 0 Then Exit Sub
            If BracketFraction > 1 Then BracketFraction = 1
            If .ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline And
                    ScenarioAtStochasticHighLimit.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline Then
                Dim PreCalculatedLiquidRate As Double = -1
                With .ProductionModel.OilWaterDeclineModel
                    'This sets the oil/liquid rate on the curve to the actual rate given the current forecasts rate and production timings prior to running the scaling calculations below.
                    If .LiquidCalculationType <> DeclineModel_OilWater.LiquidCalculationTypes.IndependentCutAndRateDeclines Then
                        .MoveToPointOnCurves_CumHC(CumOilAtPredStart)
                        PreCalculatedLiquidRate = .LiquidRate
                    End If

                    Dim SetScaledCutCurvature As Boolean = False
                    Dim SetScaledRateCurvature As Boolean = False
                    Dim UseCutThenRate As Boolean = False
                    If .LiquidCalculationType <> DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend And
                            ScenarioAtStochasticHighLimit.ProductionModel.OilWaterDeclineModel.LiquidCalculationType <> DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend Then
                        SetScaledCutCurvature = True
                        If ScenarioAtStochasticHighLimit.ProductionModel.OilWaterDeclineModel.CutModel.bh_Equivalent < .CutModel.bh_Equivalent Then
                            UseCutThenRate = True 'For cut scaling ensure that the cut rate is more extreme than the constrained oil rate to get reserves to scale.
                        End If
                    End If

                    If .LiquidCalculationType <> DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend AndAlso
                            ScenarioAtStochasticHighLimit.ProductionModel.OilWaterDeclineModel.LiquidCalculationType <> DeclineModel_OilWater.LiquidCalculationTypes.CutDeclineWithLiquidTrend Then
                        SetScaledRateCurvature = True
                    End If
                    ' Rate curvature is scaled before cut curvature when UseCutThenRate is
                    ' set, and after it otherwise.
                    If UseCutThenRate AndAlso SetScaledRateCurvature Then
                        .RateModel.ScaleCurvature(ScenarioAtStochasticHighLimit.ProductionModel.OilWaterDeclineModel.RateModel, BracketFraction)
                    End If

                    If SetScaledCutCurvature Then
                        .CutModel.ScaleCurvature(ScenarioAtStochasticHighLimit.ProductionModel.OilWaterDeclineModel.CutModel, BracketFraction)
                    End If
                    If Not UseCutThenRate AndAlso SetScaledRateCurvature Then
                        .RateModel.ScaleCurvature(ScenarioAtStochasticHighLimit.ProductionModel.OilWaterDeclineModel.RateModel, BracketFraction)
                    End If

                    If PreCalculatedLiquidRate > 0 Then 'Rate decline in operation
                        .SetLiquidRateTrendFromTwoPoints(CumOilAtPredStart, PreCalculatedLiquidRate, .PrimaryDeclineModel.TechnicalUR, .LiquidRate_Terminal, DeclineModel.SubsidiaryTrendActionOnNegativeValues.HonourFirstPoint)
                    End If
                End With
            End If
            If .ProductionModel.UsingGasDecline And ScenarioAtStochasticHighLimit.ProductionModel.UsingGasDecline Then
                .ProductionModel.GasDeclineModel.ScaleCurvature(ScenarioAtStochasticHighLimit.ProductionModel.GasDeclineModel, BracketFraction)
            End If
        End With
    End Sub


    Protected Overrides Function ApprovedMeOrDependentEntity() As EntityInModel
        ApprovedMeOrDependentEntity = MyBase.ApprovedMeOrDependentEntity()
        If ApprovedMeOrDependentEntity Is Nothing Then
            ' A well also counts as approved when any well that increments directly to it is
            ' not Working.
            For Each DependentWell As Well In GetWellsThatIncrementDirectlyToMe()
                If DependentWell.ApprovalStatus <> ApprovalStates.Working Then
                    ApprovedMeOrDependentEntity = DependentWell
                    Exit For
                End If
            Next
        End If
    End Function

    Public Overrides Sub NotifyPropertyChanged(Optional propertyName As String = "")
        MyBase.NotifyPropertyChanged(propertyName)
        ' Change notices are passed on to the parent node and the reservoir.
        ParentNode?.NotifyPropertyChanged("NotifyPropertyChanged")
        ParentReservoir?.NotifyPropertyChanged("NotifyPropertyChanged")
    End Sub

    Private Sub Well_UserActionCompleting(sender As Object, e As FUTURESEventArgs) Handles MyBase.UserActionCompleting
        Try
            ' Declines are refitted after each user action. Errors are reported, not thrown.
            For Each ScenarioProperty As WellProperties In ScenarioEntities
                ScenarioProperty.ProductionModel.AutoFitDeclinesNowIfNecessary()
            Next
        Catch ex As Exception
            Utilities.ErrorsFromCoreApp(True, ex, "", Nothing)
        End Try
    End Sub
End Class
