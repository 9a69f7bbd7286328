' Builds a working copy of a parent model for one forecast definition and holds the state of its
' time-stepping calculation. SetupFromParentModel copies the parent's groups, fields, reservoirs,
' networks, curbs and spreadsheets into this run, then adjusts excluded wells and modifications,
' sets the rollup flags and prepares the time steps. When the run is in a rollup,
' SetDateOfEndOfDuplicationOfBaseForecast polls the base run, which is still calculating, to find
' the date up to which that run's results can be reused. The write methods share lazily created
' SQL insertion helpers: entities queue their rows, then each helper is flushed once with
' SubmitGroup.
Option Strict On

Imports System.Threading
Partial Public Class ForecastRun
    Inherits Model
    Implements IForecastCalculation
    Implements IProductionProfileSource
#Region "Instance Variables"

    ''' <summary>
    ''' Set from the definition's ScenarioRun at setup, and used there to read the parent model's
    ''' planned-change properties.
    ''' </summary>
    Private m_ParentScenario As Scenario

    Private m_OtherScenarioForBracketInReservesProbability As Scenario

    Private m_ForecastDefinition As ForecastDefinition

    ''' <summary>
    ''' ReadOnly fixes the list instance for the life of the run, so its contents must be changed in
    ''' place.
    ''' </summary>
    Private ReadOnly m_CurbsActiveInCurrentForecastSolution As New List(Of Curb)

    Private ReadOnly m_NonNodesWithConstraintsInCurrentForecastSolution As New HashSet(Of EntityInModelWithForecastProfile)

    Private m_AllEntityInModelWithForecastProfiles As List(Of EntityInModelWithForecastProfile)

    Private m_TimeStepArray() As Date

    Private m_TotalDaysInCurrentTimeStep As Double

    Private m_ReportStepArray() As Date

    Private m_ReportStepFlags() As Boolean

    Private m_IsInRollUp As Boolean = False

    Private m_IsCalculatingImpacts As Boolean = False

    Friend HasNodesAbandonedInImpactCalculation As Boolean = False

    Private OriginalReportStepFlags() As Boolean


    Private m_CurrentTimeStepIndex As Integer

    Private m_LastCompletedTimeStepIndex As Integer

    Private m_HasBeenSolved As Boolean = False


    'Index of the last completed forecast step in the Report step array
    '= Length of the Report step array minus one at the start of the Calculation 
    Private m_NumberOfCalculationSteps As Integer = -1

    Private m_PreviousReportStepIndex As Integer

    Private m_SqlInsertStringForProdProfile As SqlInsertStringForProductionProfile

    Private m_SqlInsertStringForProfileArrays As SqlInsertStringForProfileArray

    Private m_SqlInsertionForFPR As SqlInsertionForFlowPressureRelation

    Private m_SqlInsertionForPayments As SqlInsertionForPayments

    Private m_SqlInsertionForLogEntries As SqlInsertion

    Private m_SimplexEPS As Double = 0.0000000001

    Private m_SimplexIteration As Integer

    Private m_EncounteredCalculationExceptionInThisTimeStep As Boolean

    Private m_RequiresIdentificationOfCauseOfCalculationException As Boolean

    Private m_IdentifyingCauseOfCalculationException As Boolean

    Private m_WellNodesInOrWithImpossibleConstraints As New HashSet(Of Node)

    Private m_NodesInOrWithImpossibleConstraints As New HashSet(Of Node)

    Private m_NonNodesWithImpossibleConstraints As New List(Of EntityInModelWithForecastProfile)

    Private m_FlowAndPressureCalculation As SimplexMethodLinearOptimizationProblem

    Private PartitionOfConnectedReservoirsWithMaterialBalance As List(Of Reservoir.SetOfConnectedReservoirs)

    Public Const MaxAveragePressureResidualFraction As Double = 0.2

    Public Const MaxSplitFractionResidual As Double = 0.2

    ''' <summary>
    ''' A field rather than a constant, so the iteration limit can be changed for an individual run.
    ''' </summary>
    Friend MaxNumberOfSimplexIterations As Integer = 3

    Private m_SalesIncrementForecasts As List(Of ForecastOfIncrementalSales)

    ''' <summary>
    ''' With the default Date.MinValue no time step can start earlier, so
    ''' IsUsingResultsFromBaseForecastInCurrentTimeStep stays False until
    ''' SetDateOfEndOfDuplicationOfBaseForecast raises it.
    ''' </summary>
    Private m_DateOfEndOfDuplicationOfBaseForecast As Date = Date.MinValue

    Private m_nLinearSolutionsRun As Integer

    Private m_SumOfLinearSolverTime As TimeSpan

    Private m_SumOfVariableCounts As Integer

    Private m_SumOfConstraintCounts As Integer

    ''' <summary>
    ''' Exposed read-only through MinimumTimeStep.
    ''' </summary>
    Private m_MinimumTimeStep As TimeSpan = TimeSpan.FromMinutes(1)

    Private ActiveProjects As List(Of Project)

    Private ActiveProjectGroups As List(Of ProjectGroup)

    ''' <summary>
    ''' Stays Nothing until SalesPointNodes is first read, and is then cached.
    ''' </summary>
    Private m_SalesPointNodes As List(Of Node)

    Private m_PlannedChangesInOrder As List(Of PlannedChange)

    Friend IsFinishedTimeStepping As Boolean = False

    ''' <summary>
    ''' SetIsInRollUpFlag sets this to True whenever the run is in a rollup.
    ''' </summary>
    Friend IsAwaitingCompletionOfRollupOfThisTranche As Boolean = False

#End Region

    Friend ReadOnly Property HasBeenSolved() As Boolean
        Get
            Return m_HasBeenSolved
        End Get
    End Property

    Private ReadOnly Property DateOfEndOfDuplicationOfBaseForecast() As Date
        Get
            Return m_DateOfEndOfDuplicationOfBaseForecast
        End Get
    End Property

    Public ReadOnly Property MinimumTimeStep() As TimeSpan
        Get
            Return m_MinimumTimeStep
        End Get
    End Property

    ''' <summary>
    ''' Rates come from cumulatives only for non-variant definitions; derived classes may override
    ''' this.
    ''' </summary>
    Friend Overridable ReadOnly Property IsRatesCalculatedFromCumulatives() As Boolean
        Get
            Return Not ForecastDefinition.IsVariant
        End Get
    End Property

    ''' <summary>
    ''' True only while the current step starts strictly before the duplication end date, so a step
    ''' starting exactly on that date is calculated normally.
    ''' </summary>
    Friend ReadOnly Property IsUsingResultsFromBaseForecastInCurrentTimeStep() As Boolean
        Get
            If Date_StartOfCurrentTimeStep < DateOfEndOfDuplicationOfBaseForecast Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private Sub SetDateOfEndOfDuplicationOfBaseForecast()
        ' Reset first, so every early exit below leaves the run with no reuse of base results.
        m_DateOfEndOfDuplicationOfBaseForecast = Date.MinValue

        If IsInRollUp Then
            Dim baseRun As ForecastRun = BaseForecastRunInRollup

            ' Reuse needs the same ScenarioRun object, neither definition allowing individual
            ' scenarios, and both runs agreeing on whether stochastic calculations are used.
            If baseRun IsNot Nothing AndAlso Not (baseRun.ForecastDefinition.ScenarioRun IsNot ForecastDefinition.ScenarioRun _
                Or (baseRun.ForecastDefinition.AllowIndividualScenarios Or ForecastDefinition.AllowIndividualScenarios) _
                Or baseRun.ForecastDefinition.IsUsingStochasticCalculations <> ForecastDefinition.IsUsingStochasticCalculations) Then

                If ForecastDefinition.IsUsingStochasticCalculations Then
                    With baseRun.ForecastDefinition
                        ' For stochastic runs the duration, rate and reserves sum probabilities
                        ' must each match to within 1E-12, or both be NaN; otherwise the method
                        ' returns with no reuse.
                        If Not (Utilities.IsWithinToleranceOrBothNaN(.DurationsSumProbability, ForecastDefinition.DurationsSumProbability, 0.000000000001) _
                            And Utilities.IsWithinToleranceOrBothNaN(.RatesSumProbability, ForecastDefinition.RatesSumProbability, 0.000000000001) _
                            And Utilities.IsWithinToleranceOrBothNaN(.ReservesSumProbability, ForecastDefinition.ReservesSumProbability, 0.000000000001)) Then
                            Exit Sub
                        End If
                    End With
                End If

                ' Polls every 100 ms until the base run has moved past this run's StartDate or has
                ' finished, and gives up, leaving Date.MinValue, if the base run reports an error.
                Do While baseRun.ForecastDefinition.AwaitingCompletionOfCalculations AndAlso baseRun.Date_StartOfCurrentTimeStep <= StartDate
                    Thread.Sleep(100)
                    If baseRun.ErrorEncounteredDuringCalculation Then
                        Exit Sub
                    End If
                Loop

                ' Starts at Date.MaxValue and can only decrease, because the loop lowers the date
                ' only to earlier impact start dates. It ends at the earliest impact start of an
                ' included activity that the base run lacks or excludes.
                m_DateOfEndOfDuplicationOfBaseForecast = Date.MaxValue

                For Each thisActivity As Activity In GetActivities()
                    If thisActivity.IsIncludedInForecast AndAlso thisActivity.ForecastProperties.ImpactStartDate < m_DateOfEndOfDuplicationOfBaseForecast Then
                        Dim baseActivity As Activity = baseRun.ActivityFoundFromName(thisActivity.Name, False)
                        ' Example: this run includes activity B with impact start T, and the base
                        ' run has no B, so duplication ends at T. If every included activity is
                        ' also included in the base run, the date stays Date.MaxValue.
                        If baseActivity Is Nothing OrElse Not baseActivity.IsIncludedInForecast Then
                            m_DateOfEndOfDuplicationOfBaseForecast = thisActivity.ForecastProperties.ImpactStartDate
                        End If
                    End If
                Next

                Dim waitUntilDate As Date
                ' Date.MaxValue lies past any real end date, so the wait is capped at EndDate.
                If m_DateOfEndOfDuplicationOfBaseForecast > EndDate Then
                    waitUntilDate = EndDate
                Else
                    waitUntilDate = m_DateOfEndOfDuplicationOfBaseForecast
                End If

                ' Waits until the base run has reached the duplication end or stopped calculating.
                ' This loop does not check for errors itself, so the check after it decides the
                ' outcome.
                Do While baseRun.ForecastDefinition.AwaitingCompletionOfCalculations AndAlso baseRun.Date_StartOfCurrentTimeStep < waitUntilDate
                    Thread.Sleep(100)
                Loop

                ' A failed base run cannot supply results, so reuse is cancelled completely.
                If baseRun.ErrorEncounteredDuringCalculation Then
                    m_DateOfEndOfDuplicationOfBaseForecast = Date.MinValue
                End If
            End If
        End If
    End Sub

    Friend ReadOnly Property BaseForecastRunInRollup() As ForecastRun
        Get
            ' Returns Nothing when the definition has no base definition in the rollup.
            If ForecastDefinition.m_BaseForecastDefinitionInRollUp_USE_ONLY_IN_FORECASTING IsNot Nothing Then
                Return ForecastDefinition.m_BaseForecastDefinitionInRollUp_USE_ONLY_IN_FORECASTING.ForecastRun
            End If
            Return Nothing
        End Get
    End Property

    Friend ReadOnly Property ForecastRunWithMeAsBaseInRollup() As ForecastRun
        Get
            ' The reverse link of BaseForecastRunInRollup: the run that uses this one as its base.
            If ForecastDefinition.m_ForecastDefinitionWithMeAsBaseInRollUp_USE_ONLY_IN_FORECASTING IsNot Nothing Then
                Return ForecastDefinition.m_ForecastDefinitionWithMeAsBaseInRollUp_USE_ONLY_IN_FORECASTING.ForecastRun
            End If
            Return Nothing
        End Get
    End Property

    Friend ReadOnly Property IsInRollUp() As Boolean
        Get
            Return m_IsInRollUp
        End Get
    End Property

    Friend ReadOnly Property IsCalculatingImpacts() As Boolean
        Get
            Return m_IsCalculatingImpacts
        End Get
    End Property

    Friend Overridable ReadOnly Property ReportStepArray() As Date()
        Get
            Return m_ReportStepArray
        End Get
    End Property

    Friend Overridable ReadOnly Property TimeStepArray() As Date()
        Get
            Return m_TimeStepArray
        End Get
    End Property

    Public ReadOnly Property SalesPointNodes() As List(Of Node)
        Get
            ' Built once on first read and not rebuilt afterwards, so later changes to sales-point
            ' flags are not reflected.
            If m_SalesPointNodes Is Nothing Then
                m_SalesPointNodes = New List(Of Node)

                For Each Network As Network In Networks
                    For Each Node As Node In Network.Nodes
                        If Node.IsSalesPoint Then
                            m_SalesPointNodes.Add(Node)
                        End If
                    Next
                Next

                ' With no node flagged as a sales point, each network's head node is used instead,
                ' so the list is empty only when there are no networks.
                If m_SalesPointNodes.Count = 0 Then
                    For Each Network As Network In Networks
                        m_SalesPointNodes.Add(Network.HeadNode)
                    Next
                End If
            End If

            Return m_SalesPointNodes
        End Get
    End Property

    Public ReadOnly Property FlowAndPressureCalculation() As LinearOptimizationProblem
        Get
            ' The same object is also exposed as its simplex type by
            ' FlowAndPressureCalculationAsSimplexMethod.
            Return m_FlowAndPressureCalculation
        End Get
    End Property

    Friend ReadOnly Property FlowAndPressureCalculationAsSimplexMethod() As SimplexMethodLinearOptimizationProblem
        Get
            Return m_FlowAndPressureCalculation
        End Get
    End Property

    Friend ReadOnly Property SqlInsertion_For_Payments() As SqlInsertionForPayments
        Get
            If m_SqlInsertionForPayments Is Nothing Then
                m_SqlInsertionForPayments = New SqlInsertionForPayments(Database)
            End If
            Return m_SqlInsertionForPayments
        End Get
    End Property

    Friend ReadOnly Property SqlInsertionForFPR() As SqlInsertionForFlowPressureRelation
        Get
            If m_SqlInsertionForFPR Is Nothing Then
                m_SqlInsertionForFPR = New SqlInsertionForFlowPressureRelation(Database)
            End If
            Return m_SqlInsertionForFPR
        End Get
    End Property

    Friend ReadOnly Property SqlInsertStringForProfileArrays() As SqlInsertStringForProfileArray
        Get
            If m_SqlInsertStringForProfileArrays Is Nothing Then
                ' The variant is chosen on first access from TrackOilAndGasComposition. A later
                ' change to that flag does not replace the cached instance.
                If TrackOilAndGasComposition Then
                    m_SqlInsertStringForProfileArrays = New SqlInsertStringForProfileAndCompositionArray(Database)
                Else
                    m_SqlInsertStringForProfileArrays = New SqlInsertStringForProfileArray(Database)
                End If
            End If
            Return m_SqlInsertStringForProfileArrays
        End Get
    End Property

    Friend ReadOnly Property SqlInsertStringForProdProfile() As SqlInsertStringForProductionProfile
        Get
            If m_SqlInsertStringForProdProfile Is Nothing Then
                If TrackOilAndGasComposition Then
                    m_SqlInsertStringForProdProfile = New SqlInsertStringForProductionAndCompositionProfile(Database)
                Else
                    m_SqlInsertStringForProdProfile = New SqlInsertStringForProductionProfile(Database)
                End If
            End If
            Return m_SqlInsertStringForProdProfile
        End Get
    End Property

    Friend ReadOnly Property SqlInsertionForLogEntries() As SqlInsertion
        Get
            ' The log insertion helper is supplied by the database object instead of being
            ' constructed here.
            If m_SqlInsertionForLogEntries Is Nothing Then
                m_SqlInsertionForLogEntries = Database.GetSqlInsertionForLogEntries()
            End If
            Return m_SqlInsertionForLogEntries
        End Get
    End Property


    Friend Sub New(ByVal Forecast_Definition As ForecastDefinition)
        ' Stores only the definition; SetupFromParentModel must run before anything that reads
        ' ParentModel or the copied entities.
        m_ForecastDefinition = Forecast_Definition
    End Sub

    Friend Sub SetupFromParentModel()
        ReadPropertiesFromParentModel()

        ' Must be captured before the planned-change loop, which indexes the parent's planned
        ' changes with it.
        m_ParentScenario = ForecastDefinition.ScenarioRun

        Dim scenarioForRun As New Scenario(Me)


        ' Only the name and the three probabilities of the definition's scenario are copied into
        ' the run's scenario.
        With ForecastDefinition.ScenarioRun
            scenarioForRun.ScenarioName = ForecastDefinition.ScenarioRun.ScenarioName
            scenarioForRun.DurationsProbability = .DurationsProbability
            scenarioForRun.RatesProbability = .RatesProbability
            scenarioForRun.ReservesProbability = .ReservesProbability

        End With

        For Each SourceProjectGroup As ProjectGroup In Me.ParentModel.ProjectGroups

            ' Each copy is created under this run by name and then receives the source's settings,
            ' so later steps can find it by name.
            Dim projectGroup As New ProjectGroup(Me, SourceProjectGroup.Name)

            SourceProjectGroup.CopySettingsTo(projectGroup)

        Next


        For Each SourceProject As Project In Me.ParentModel.Projects
            Dim project As New Project(Me, SourceProject.Name)

            SourceProject.CopySettingsTo(project)


        Next

        For Each sourceActivityGroup As ActivityGroup In Me.ParentModel.ActivityGroups

            Dim activityGroup As New ActivityGroup(Me, sourceActivityGroup.Name)

            sourceActivityGroup.CopySettingsTo(activityGroup)

        Next

        For Each SourceCategorisation As Categorisation In Me.ParentModel.Categorisations
            Dim Categorisation As New Categorisation(Me, SourceCategorisation.Name)
            SourceCategorisation.CopySettingsTo(Categorisation)

            For Each sourceCategory As Category In SourceCategorisation.Categories
                ' Categories are recreated only by name; no settings are copied for them.
                Dim category As New Category(Categorisation, sourceCategory.Name)
            Next
        Next


        ' Fields are copied before reservoirs so that each reservoir's HCField can be resolved by
        ' name in this run.
        For Each SourceHCField As HCField In Me.ParentModel.HCFields
            Dim field As New HCField(Me, SourceHCField.Name)
            SourceHCField.CopySettingsTo(field)


        Next

        For Each SourceReservoir As Reservoir In Me.ParentModel.Reservoirs

            Dim reservoir As New Reservoir(Me, SourceReservoir.Name)
            SourceReservoir.CopySettingsTo(reservoir)
            If SourceReservoir.HCField IsNot Nothing Then reservoir.HCField = HCFieldFoundFromName(SourceReservoir.HCField.Name, False)
        Next

        For Each SourceNetwork As Network In Me.ParentModel.GetNetworksWithProductionFirst

            Dim network As New Network(Me, SourceNetwork.Name, SourceNetwork.NetworkType)

            ' The head node is created before the network's settings and related entities are
            ' copied into it.
            network.CreateHeadNode()
            SourceNetwork.CopySettingsAndRelatedEntitiesTo(network)

        Next

        For Each SourceConnector As Connector In Me.ParentModel.Connectors
            Dim connector As New Connector(Me, SourceConnector.Name)
            SourceConnector.CopySettingsTo(connector)
        Next

        For Each SourcePlannedChange As PlannedChange In Me.ParentModel.PlannedChanges
            ' Planned changes are not created here. The run's counterpart is looked up by name,
            ' and its NewParentNode is filled by name only when it is still empty.
            Dim PlannedChangeBase As PlannedChangeProperties = DirectCast(SourcePlannedChange(m_ParentScenario), PlannedChangeProperties)

            If PlannedChangeBase.NewParentNode Is Nothing = False Then

                Dim corresspondingPlannedChangeBase As PlannedChangeProperties = DirectCast(
                PlannedChangeFoundFromName(SourcePlannedChange.Name, True).
                EntityInActiveScenario, PlannedChangeProperties)

                If corresspondingPlannedChangeBase.NewParentNode Is Nothing Then
                    corresspondingPlannedChangeBase.NewParentNode =
                    NodeFoundFromName(PlannedChangeBase.NewParentNode.Name, True, True)
                End If


            End If

        Next

        For Each SourceWorkSequence In Me.ParentModel.WorkSequences
            Dim workSequence As New WorkSequence(Me, SourceWorkSequence.Name, False)
            SourceWorkSequence.CopySettingsTo(workSequence)
        Next

        For Each SourceReportingGroup In Me.ParentModel.ReportingGroups
            Dim reportingGroup As New ReportingGroup(Me, SourceReportingGroup.Name)
            SourceReportingGroup.CopySettingsTo(reportingGroup)
        Next

        'IMPORTANT: do not add anything here that forecasts or curbs depend upon, e.g. default WorkSequence, which must
        'be added when the network is added above
        For Each SourceCurb As Curb In Me.ParentModel.Curbs
            ' Curbs that have a NodeForModification are skipped here. The others get
            ' EntityForModification re-pointed to this run's entity of the same name, so that
            ' entity must already exist.
            If SourceCurb.NodeForModification Is Nothing Then
                Dim Curb As Curb
                Curb = New Curb(Me, SourceCurb.Name)
                SourceCurb.CopySettingsTo(Curb)
                Curb.EntityForModification = EntityWithProfileFoundFromName(SourceCurb.EntityForModification.Name)
            End If
        Next

        For Each SourceInterTankFlow As InterTankFlow In Me.ParentModel.InterTankFlows
            Dim ITF As New InterTankFlow(Me, SourceInterTankFlow.Name)
            SourceInterTankFlow.CopySettingsTo(ITF)
        Next

        For Each sourceSpreadsheet As SpreadsheetCalculation In Me.ParentModel.SpreadsheetCalculations
            Dim spreadsheet As New SpreadsheetCalculation(Me, sourceSpreadsheet.Name)
            sourceSpreadsheet.CopySettingsTo(spreadsheet)

            For Each SourceInput As SpreadsheetInput In sourceSpreadsheet.SpreadsheetInputOrExports
                Dim input As New SpreadsheetInput(spreadsheet, SourceInput.Name)
                SourceInput.CopySettingsTo(input)
            Next
            For Each SourceOutput As SpreadsheetOutput In sourceSpreadsheet.SpreadsheetOutputs
                Dim Output As New SpreadsheetOutput(spreadsheet, SourceOutput.Name)
                SourceOutput.CopySettingsTo(Output)
            Next
        Next


        ' Spreadsheet exports come from the forecast definition, not from the parent model.
        For Each sourceSpreadsheetExport As SpreadsheetExport In ForecastDefinition.SpreadsheetExports
            Dim sheet As New SpreadsheetExport(Me, sourceSpreadsheetExport.Name)
            sourceSpreadsheetExport.CopySettingsTo(sheet)
        Next


        ' Pressure table objects are set up only after every network has been copied.
        For Each Network As Network In Networks
            For Each Node In Network.Nodes
                Node.SetUpPressureTableCalculationObjectIfToBeUsed()
            Next
        Next
        For Each Reservoir As Reservoir In Reservoirs

            For Each Well As Well In Reservoir.WellSegments
                ' Wells excluded from the forecast are disabled, and their implementation work
                ' takes no time unless its sequence keeps its schedule.
                If Well.IsIncludedInForecast = False Then
                    Well.ForecastProperties.Status = NodeStates.Disabled

                    If Well.ForecastProperties.ImplementationWork IsNot Nothing Then
                        If Well.ForecastProperties.ImplementationWork.ParentSequenceProperties.WorkSequence.KeepScheduleDuringCalculation = False Then
                            Well.ForecastProperties.ImplementationWork.Duration = 0.0
                        End If

                    End If
                Else

                    Well.SetUpSingleWellForIncAccFromNameIfNecessary()
                End If

            Next


        Next

        For Each modification As Modification In GetModifications()
            ' Excluded modifications are not disabled here; only the duration of their
            ' implementation work is zeroed, read through ScenarioEntities(0).
            If modification.IsIncludedInForecast = False Then
                Dim modificationProperties As ModificationProperties = DirectCast(modification.ScenarioEntities(0),
                    ModificationProperties)

                If modificationProperties.ImplementationWork IsNot Nothing Then
                    If modificationProperties.ImplementationWork.ParentSequenceProperties.WorkSequence.
                        KeepScheduleDuringCalculation = False Then
                        modificationProperties.ImplementationWork.Duration = 0.0
                    End If
                End If
            End If

        Next


        ' These final steps run only after all entities have been copied, since they act on the
        ' run's own entities.
        SetIsInRollUpFlag()


        ApplyStochasticCalculationsForDurationsReservesRates()


        CreateModificationRepeats()

        SetUpNodeListsOfCurbsIndirectlySpecified()

        FinishSetupOfTimeStepArray()

    End Sub

    Private Sub SetIsInRollUpFlag()

        ' Both flags are reset first, so a run that was previously in a rollup is cleared when the
        ' definition no longer qualifies.
        m_IsInRollUp = False

        IsAwaitingCompletionOfRollupOfThisTranche = False

        ' A run is in a rollup when its definition is a rollup, is a variant with sales, or has an
        ' enabled parent rollup definition.
        If ForecastDefinition.IsRollup Or ForecastDefinition.IsVariantWithSales _
        Or ForecastDefinition.ParentRollupForecastDefinitionIfEnabled IsNot Nothing Then
            m_IsInRollUp = True

            IsAwaitingCompletionOfRollupOfThisTranche = True
        End If
    End Sub
    Public ReadOnly Property ParentModel() As Model
        Get
            ' Returns Nothing while the run has no forecast definition.
            If ForecastDefinition Is Nothing Then
                Return Nothing
            Else
                Return ForecastDefinition.ParentModel
            End If

        End Get

    End Property

    Friend Function WriteFlowPressureDataToDatabase() As Integer
        ' The function's return value is the sum of the counts returned by each node. The queued
        ' relations are then sent in one SubmitGroup call.
        For Each Network As Network In Networks
            For Each Node As Node In Network.Nodes
                WriteFlowPressureDataToDatabase +=
                Node.WriteFlowPressureRelnsToDatabaseIfNecessary()

            Next
        Next

        SqlInsertionForFPR.SubmitGroup()

    End Function

    Friend Sub TrimReportingProfiles()
        For Each EntityInModelWithForecastProfile As EntityInModelWithForecastProfile In AllEntityInModelWithForecastProfile
            EntityInModelWithForecastProfile.TrimReportingProfile()
        Next
    End Sub

    Private Sub WriteRecurrentPaymentsToDatabase()
        ' Each payment queues its rows, and the shared payments helper sends them all in a single
        ' submission.
        For Each RecurrentPayment As RecurrentPayment In RecurrentPayments
            RecurrentPayment.WritePaymentsToDatabase()
        Next
        SqlInsertion_For_Payments.SubmitGroup()
    End Sub

    Friend Sub UpdateReportingProfiles()
        For Each Network As Network In Networks
            For Each Node As Node In Network.Nodes
                Node.UpdateReportingProfile()
            Next
        Next

        For Each ReportingGroup As ReportingGroup In ReportingGroups
            ReportingGroup.UpdateReportingProfile()
        Next

        For Each Reservoir As Reservoir In Reservoirs
            Reservoir.UpdateReportingProfile()


        Next

        For Each HCField As HCField In HCFields
            HCField.UpdateReportingProfile()


        Next

        ' ActiveProjects and ActiveProjectGroups must have been filled before this is called,
        ' since they are read without a check.
        For Each Project As Project In ActiveProjects
            Project.UpdateReportingProfile()


        Next

        For Each ProjectGroup In ActiveProjectGroups
            ProjectGroup.UpdateReportingProfile()
        Next


        For Each category As Category In Categories
            category.UpdateReportingProfile()
        Next

        For Each ITF As InterTankFlow In InterTankFlows
            ITF.UpdateReportingProfile()
        Next

        For Each Connector As Connector In Connectors
            Connector.UpdateReportingProfile()
        Next


    End Sub

    Friend Sub MergeCalculatedHistoryAndReportProfiles()
        ' Only reservoirs and inter-tank flows merge calculated history into their report
        ' profiles.
        For Each Reservoir As Reservoir In Reservoirs
            Reservoir.MergeCalculatedHistoryAndReportProfiles()
        Next

        For Each InterTankFlow As InterTankFlow In InterTankFlows
            InterTankFlow.MergeCalculatedHistoryAndReportProfiles()
        Next
    End Sub

    Friend Function WriteResultsToDatabase_Compressed() As Integer

        ' Entities whose profiles are the sum of their wells write nothing here.
        For Each Entity As EntityInModelWithForecastProfile In AllEntityInModelWithForecastProfile
            If Entity.UsesSumOfWellsForProfiles = False Then
                Entity.WriteResultsToDatabase_Compressed()

                ' The return value counts 20 per entity written; for example, three entities
                ' written gives 60.
                WriteResultsToDatabase_Compressed += 20
            End If
        Next

        ' A single flush sends the profile arrays queued by all entities.
        SqlInsertStringForProfileArrays.SubmitGroup()

    End Function
End Class
