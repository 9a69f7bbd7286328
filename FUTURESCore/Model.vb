' Holds model-wide state for a forecasting model: entity collections, scenarios, calculation
' status flags, unit settings and event declarations. It also converts values between field units
' and the units shown in the GUI. ConvertFromFieldToGuiUnitsDbl does the outbound numeric work,
' which the string and list helpers wrap, and ConvertFromGuiStringToFieldUnits does the reverse;
' both read Units and treat only the exact string "Metric" as metric. NaN and the unchanged
' sentinel pass through both directions, so they survive a round trip. The Udf properties map
' UdfType to the quantity, multiplier and label for each user-defined measure, and two routines
' build pseudo wells from "New Parent" planned changes and from nodes with base children.
Imports System.Collections.Concurrent
Imports System.Globalization
Imports System.Threading
Imports VB = Microsoft.VisualBasic

Partial Public Class Model
Inherits Run
Implements IComparable


#Region "Member variables"
    ''' <summary>
    ''' Only the KscfGasPerBoe setter assigns this, and it sets m_BoePerKscfProdGas to the
    ''' reciprocal at the same time, so the pair stays consistent only if neither field is written
    ''' directly.
    ''' </summary>
    Private m_KscfGasPerBoe As Double
    Private m_BoePerKscfProdGas As Double
    Private m_IsForGalmelia As Boolean
    Private m_OmitChecks As Boolean

#Region "Calculation status flags"
    ''' <summary>
    ''' Three severity levels of calculation outcome (error, problems, minor problems), each exposed
    ''' through an overridable property of the same name with no side effects.
    ''' </summary>
    Private m_ErrorEncounteredDuringCalculation As Boolean
    Private m_ProblemsEncounteredDuringCalculation As Boolean
    Private m_MinorProblemsEncounteredDuringCalculations As Boolean
    Private m_cutAndRateDeclineSettingToRestore As Boolean
    Public HasHadComparisonCheckOnStartDateAndEndOfHistoricalData As Boolean
    Public IsUndoingUserEdits As Boolean
    Private m_IsReadingFromDatabase As Boolean
    Public GiveWarningAboutWellCaseMismatch As Boolean
#End Region

#Region "Collections of entities"
    Private m_Reservoirs As New List(Of Reservoir)
    Private m_Networks As New List(Of Network)
    Private m_HCFields As New List(Of HCField)
    Private m_NonbaseNodes As New List(Of Node)
    Private m_WellElements As New List(Of Well)
    Private m_Categorisations As New List(Of Categorisation)
    Private m_Categories As New List(Of Category)
    Private m_InterTankFlows As New List(Of InterTankFlow)
    Private m_Connectors As New List(Of Connector)

#End Region

#Region "Cached stuff used in calcs for particular point in time"
    Private m_ActiveReservoir As Reservoir
    Private m_ActiveNetwork As Network
    Private m_ActiveInterTankFlow As InterTankFlow
#End Region

    Private m_DateCreated As DateTime
    Private m_HistoricalSpectreID As String
    Private m_WellTestSpectreID As String
    Private m_HistoricalSpectre As DatabaseRun
    Private m_WellTestSpectre As DatabaseRun
    Private m_DataTableOfAllCategoryMembers As DataTable

    Private m_PlannedChanges As New List(Of PlannedChange)

    Private m_ReportingGroups As New List(Of ReportingGroup)
    Private m_RecurrentPayments As New List(Of RecurrentPayment)

    Private m_SpreadsheetCalculations As New List(Of SpreadsheetCalculation)
    Private m_InternalSpreadsheetInputs As New List(Of SpreadsheetInput)
    Private m_ExternalSpreadsheetInputs As New List(Of SpreadsheetExport)
    Private m_SpreadsheetOutputs As New List(Of SpreadsheetOutput)

    Private m_Curbs As New List(Of Curb)

    Private m_ActivityGroups As New List(Of ActivityGroup)

    Friend Entities As New KeyedCollectionOfEntities(Of EntityInModel)
    Friend OtherWorkItems As New KeyedCollectionOfWorkItems

    Private m_ReservoirsContainer As ReservoirsContainer
    Friend EntitiesByLowerCaseIds As New Dictionary(Of String, EntityInModel)

    Public ReportingYearStartMonth As Integer
    Public ReportingYearStartDayInMonth As Integer

    Private m_UseProjectGroupOverriding As Boolean

    Private m_VariantSalesFlag As Boolean

    Private m_WorkSequences As New List(Of WorkSequence)
    Public CalculationInProgress As Boolean
    Public ForecastOutputOption As ForecastOutputOptions
    Private m_ChangesMadeButNotSaved As Boolean
    ''' <summary>
    ''' ConcurrentQueue gives thread-safe FIFO enqueue and dequeue, so these queues can be filled
    ''' and drained from several threads without an extra lock.
    ''' </summary>
    Private m_ForecastDefsAwaitingCalculation As ConcurrentQueue(Of ForecastDefinition)
    Private m_ForecastsAwaitingRollup As ConcurrentQueue(Of ForecastRun)
    Private m_CalculateCancellationToken As CancellationToken

    Private m_SubmittedCalculationJobMonitorTask As Tasks.Task
    Private m_SubmittedCalculationJobMonitorCts As CancellationTokenSource
    Private m_SubmittedCalculationJobID As String

    ''' <summary>
    ''' A plain Object with no state; being Friend, code elsewhere in the assembly can SyncLock on
    ''' this one shared instance.
    ''' </summary>
    Friend SpreadsheetExportsLock As New Object

    Private m_ExecuteSpreadsheetExportsFlag As Boolean
    Private m_IsReportingDiagnostics As Boolean

    ''' <summary>
    ''' WithEvents lets methods in this partial class handle the time-step set's events through
    ''' Handles clauses, and assigning a new instance moves those handlers to it automatically.
    ''' </summary>
    Private WithEvents m_TimeSteps As SetOfTimeStepsSpecifications

    Private m_Units As String

    Private m_Units_Label As New UnitsLabel(False)
    Private m_CurrencyString As String
    Private m_Currencies As New List(Of String)
    Private m_CashFlows As New List(Of String)

    Private m_UdfName As String
    Public UdfType As UdfTypes
    Private m_ClientVariant As ClientVariants

    Friend CalculationTasks As List(Of Tasks.Task)

    Public LinearSolver As LinearSolvers


    Private m_ReadPermissionRule As DatabaseItem.RunPermissionRules
    Private m_WritePermissionRule As DatabaseItem.RunPermissionRules
    Private m_UsersWithReadPermission As New Collections.Specialized.StringCollection
    Private m_UsersWithWritePermission As New Collections.Specialized.StringCollection

    Private m_Database As FUTUREDatabase

    Private m_TrackOilAndGasComposition As Boolean
    Private m_UseProdPerCalDayInDeclinePlot As Boolean
    Private m_UseExactDatesForNewWellsEtc As Boolean
    Public UseReportStepsForNewWellsEtc As Boolean
    Public UseCompressedProfiles As Boolean
    Private m_ReportPeriod As Integer
    Private m_DisableInteractiveDecline_b As Boolean
    Private m_ShowWellTestsInDeclineCharts As Boolean
    Public UserInputsDeclineRateNotUR As Boolean
    Private m_TopGroupTimeCorrelation As Double
    Private m_TopGroupRatesCorrelation As Double
    Private m_TopGroupReservesCorrelation As Double
    Private m_LowerGroupTimeCorrelation As Double
    Private m_LowerGroupRatesCorrelation As Double
    Private m_LowerGroupReservesCorrelation As Double
    Private m_EntityTimeCorrelation As Double
    Private m_EntityRatesCorrelation As Double
    Private m_EntityReservesCorrelation As Double

    Private m_ScenariosInOrderOfIncreasingReservesProbability As List(Of Scenario)
    Private m_ScenariosInOrderOfIncreasingRatesProbability As List(Of Scenario)
    Private m_ScenariosInOrderOfIncreasingDurationProbability As List(Of Scenario)

#Region " Mixed uncertainty scenarios"
    Private m_ThreadForReadingWellHistoricals As System.Threading.Thread
#End Region

#Region "Events"
    Public Event ScenariosEdited As ScenariosEditedEventHandler
    Public Event ModelPropertiesEdited As ModelPropertiesEditedEventHandler
    Public Event EntityAdded As EntityAddedEventHandler
    Public Event EntityRemoved As EntityRemovedEventHandler
    Public Event EntityChanged As EntityChangedEventHandler
    Public Event UserActionCompleted As UserActionCompletedEventHandler
    Public Event ApprovalsFullRefreshNeeded As ApprovalsFullRefreshNeededEventHandler
    Public Event SubmittedCalculationJobEnded As SubmittedCalculationJobEndedEventHandler

#End Region

    Private m_Projects As New List(Of Project)
    Private m_ProjectGroups As New List(Of ProjectGroup)
    Private m_UseProjectGroups As Boolean
    Private m_Forecasts As New List(Of ForecastDefinition)
    Private m_DifferenceForecasts As New List(Of DifferenceForecast)
    Public Scenarios As New List(Of Scenario)
    Private m_ActiveScenario As Scenario
    Public Event ActiveScenarioChanged As ActiveScenarioChangedEventHandler
    Public Event ActiveScenarioChanging As ActiveScenarioChangingEventHandler
    Public UseScenarioMappingForGUICopy As Boolean

#End Region


#Region "Properties"

#Region "currency and cash flow strings and enums"
    Public Overridable Property ClientVariant As ClientVariants
        Get
            Return m_ClientVariant
        End Get
        Set(value As ClientVariants)
            m_ClientVariant = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Gas volume in kscf counted as one barrel of oil equivalent; the reciprocal is published
    ''' through BoePerKscfProdGas.
    ''' </summary>
    Public Property KscfGasPerBoe() As Double
        Get
            Return m_KscfGasPerBoe
        End Get
        Set(ByVal Value As Double)
            ' Out-of-range input falls back to 10 instead of throwing. For example, 6 is stored as
            ' 6 and BoePerKscfProdGas becomes 1/6 ≈ 0.1667. The values 0, 150 and NaN all become
            ' 10 and give 0.1, because every comparison with NaN is false.
            If Not (Value >= 1 And Value <= 100) Then Value = 10
            m_KscfGasPerBoe = Value
            m_BoePerKscfProdGas = 1 / Value
        End Set
    End Property

    ''' <summary>
    ''' Only the KscfGasPerBoe setter assigns the backing field, so this reads 0 until that setter
    ''' has run once.
    ''' </summary>
    Public ReadOnly Property BoePerKscfProdGas() As Double
        Get
            Return m_BoePerKscfProdGas
        End Get
    End Property

    ''' <summary>
    ''' Maps LinearSolver to a display name. Any LinearSolvers value without a Case here throws
    ''' NotImplementedException, so a new solver added to the enum needs its own branch.
    ''' </summary>
    Public ReadOnly Property LinearSolverToLongString As String
        Get
            Dim solverNameString As String

            Select Case LinearSolver
                Case LinearSolvers.EvvezoSimplex
                    solverNameString = "Evvezo Neumaier Simplex"

                Case LinearSolvers.HighsSimplex
                    solverNameString = "HiGHS Simplex"

                Case LinearSolvers.HighsInteriorPoint
                    solverNameString = "HiGHS Interior Point"

                Case LinearSolvers.ProrityListEmulator
                    solverNameString = "Priority List Emulator"
                Case Else
                    Throw New NotImplementedException("Unexpected linear solver. Please contact Evvezo - tel 555 0100 or email support@evvezo.example. ")
            End Select

            Return solverNameString
        End Get
    End Property

    ''' <summary>
    ''' Only for user-defined variant
    ''' </summary>
    Public Property UdfName() As String
        Get
            Return m_UdfName
        End Get
        Set(ByVal value As String)
            ' Null, empty or whitespace-only input is ignored and the previous name is kept, so
            ' this setter cannot clear the name.
            If Not String.IsNullOrWhiteSpace(value) Then m_UdfName = value
        End Set
    End Property

    ''' <summary>
    ''' This and the following Udf properties choose a result per UdfType with Select Case. Most
    ''' have no Case Else, so an unlisted UdfType returns the enum's default value for quantities, 0
    ''' for multipliers and Nothing for strings.
    ''' </summary>
    Public ReadOnly Property UdfRatePhysicalQuantity As PhysicalQuantityList
        Get
            Dim whichQuantity As PhysicalQuantityList

            Select Case UdfType
                Case UdfTypes.Gas
                    whichQuantity = PhysicalQuantityList.ftGasRate
                Case UdfTypes.Liquid
                    whichQuantity = PhysicalQuantityList.ftLiquidRate
                Case UdfTypes.Other
                    whichQuantity = PhysicalQuantityList.ftOther
            End Select
            Return whichQuantity
        End Get
    End Property

    ''' <summary>
    ''' The inverse counterpart of UdfRatePhysicalQuantity: inverse gas or inverse liquid volume,
    ''' and no conversion (ftOther) for the "Other" type.
    ''' </summary>
    Public ReadOnly Property UdfInverseRatePhysicalQuantity As PhysicalQuantityList
        Get
            Dim whichQuantity As PhysicalQuantityList

            Select Case UdfType
                Case UdfTypes.Gas
                    whichQuantity = PhysicalQuantityList.ftInverseGas
                Case UdfTypes.Liquid
                    whichQuantity = PhysicalQuantityList.ftInverseLiquid
                Case UdfTypes.Other
                    whichQuantity = PhysicalQuantityList.ftOther
            End Select
            Return whichQuantity
        End Get
    End Property

    ''' <summary>
    ''' Quantity for a UDF weighted per liquid volume. A gas UDF per liquid becomes a gas-liquid
    ''' ratio (GOR), liquid per liquid is dimensionless (ftOther), and an "Other" UDF per liquid is
    ''' an inverse liquid volume. UdfLiquidWeightUnitsString supplies the matching labels.
    ''' </summary>
    Public ReadOnly Property UdfLiquidWeightPhysicalQuantity As PhysicalQuantityList
        Get
            Dim whichQuantity As PhysicalQuantityList

            Select Case UdfType
                Case UdfTypes.Gas
                    whichQuantity = PhysicalQuantityList.ftGOR
                Case UdfTypes.Liquid
                    whichQuantity = PhysicalQuantityList.ftOther
                Case UdfTypes.Other
                    whichQuantity = PhysicalQuantityList.ftInverseLiquid
            End Select
            Return whichQuantity
        End Get
    End Property

    ''' <summary>
    ''' Mirror of the liquid weighting: gas per gas is dimensionless, liquid per gas is a
    ''' condensate-gas ratio (CGR), and an "Other" UDF per gas is an inverse gas volume.
    ''' UdfGasWeightUnitsString gives the labels.
    ''' </summary>
    Public ReadOnly Property UdfGasWeightPhysicalQuantity As PhysicalQuantityList
        Get
            Dim whichQuantity As PhysicalQuantityList

            Select Case UdfType
                Case UdfTypes.Gas
                    whichQuantity = PhysicalQuantityList.ftOther
                Case UdfTypes.Liquid
                    whichQuantity = PhysicalQuantityList.ftCGR
                Case UdfTypes.Other
                    whichQuantity = PhysicalQuantityList.ftInverseGas
            End Select
            Return whichQuantity
        End Get
    End Property

    ''' <summary>
    ''' Quantity for expressing a UDF as gas: dimensionless for gas, GOR for liquid, and a plain gas
    ''' rate for "Other". The labels come from UdfTransformationToGasUnitsString.
    ''' </summary>
    Public ReadOnly Property UdfTransformationToGasPhysicalQuantity As PhysicalQuantityList
        Get
            Dim whichQuantity As PhysicalQuantityList

            Select Case UdfType
                Case UdfTypes.Gas
                    whichQuantity = PhysicalQuantityList.ftOther
                Case UdfTypes.Liquid
                    whichQuantity = PhysicalQuantityList.ftGOR
                Case UdfTypes.Other
                    whichQuantity = PhysicalQuantityList.ftGasRate
            End Select
            Return whichQuantity
        End Get
    End Property

    Public ReadOnly Property UdfTransformationToGasUnitsString As String
        Get
            Dim whichQuantity As String

            ' Only the exact string "Metric" picks metric labels; any other Units value, including
            ' different casing, falls to the field labels.
            If Units = "Metric" Then
                Select Case UdfType
                    Case UdfTypes.Gas
                        whichQuantity = "V/V"
                    Case UdfTypes.Liquid
                        whichQuantity = "ksm³/sm³"
                    Case UdfTypes.Other
                        whichQuantity = "ksm³/unit"
                End Select
            Else
                Select Case UdfType
                    Case UdfTypes.Gas
                        whichQuantity = "V/V"
                    Case UdfTypes.Liquid
                        whichQuantity = "kscf/stb"
                    Case UdfTypes.Other
                        whichQuantity = "kscf/unit"
                End Select
            End If
            Return whichQuantity
        End Get
    End Property
    Public ReadOnly Property UdfTransformationToLiquidUnitsString As String
        Get
            Dim whichQuantity As String

            If Units = "Metric" Then
                Select Case UdfType
                    Case UdfTypes.Gas
                        whichQuantity = "sm³/ksm³"
                    Case UdfTypes.Liquid
                        whichQuantity = "V/V"
                    Case UdfTypes.Other
                        whichQuantity = "sm³/unit"
                End Select
            Else
                Select Case UdfType
                    Case UdfTypes.Gas
                        whichQuantity = "stb/kscf"
                    Case UdfTypes.Liquid
                        whichQuantity = "V/V"
                    Case UdfTypes.Other
                        whichQuantity = "stb/unit"
                End Select
            End If
            Return whichQuantity
        End Get
    End Property

    ''' <summary>
    ''' Quantity for expressing a UDF as liquid: CGR for gas, dimensionless for liquid, and a liquid
    ''' rate for "Other". The labels come from UdfTransformationToLiquidUnitsString.
    ''' </summary>
    Public ReadOnly Property UdfTransformationToLiquidPhysicalQuantity As PhysicalQuantityList
        Get
            Dim whichQuantity As PhysicalQuantityList

            Select Case UdfType
                Case UdfTypes.Gas
                    whichQuantity = PhysicalQuantityList.ftCGR
                Case UdfTypes.Liquid
                    whichQuantity = PhysicalQuantityList.ftOther
                Case UdfTypes.Other
                    whichQuantity = PhysicalQuantityList.ftLiquidRate
            End Select
            Return whichQuantity
        End Get
    End Property

    ''' <summary>
    ''' Extra factor for the to-liquid conversion. It is 1000 only for gas UDFs, whose to-liquid
    ''' quantity is CGR; liquid and "Other" use 1.
    ''' </summary>
    Public ReadOnly Property UdfTransformationToLiquidFieldToMetricConversionMultiplier As Double
        Get
            Dim multiplier As Double

            Select Case UdfType
                Case UdfTypes.Gas
                    multiplier = 1000
                Case UdfTypes.Liquid
                    multiplier = 1
                Case UdfTypes.Other
                    multiplier = 1
            End Select
            Return multiplier
        End Get
    End Property

    ''' <summary>
    ''' Extra factor for the gas-weight conversion. It is 1000 only for liquid UDFs, whose
    ''' gas-weight quantity is CGR; gas and "Other" use 1.
    ''' </summary>
    Public ReadOnly Property UdfGasWeightFieldToMetricConversionMultiplier As Double
        Get
            Dim multiplier As Double

            Select Case UdfType
                Case UdfTypes.Gas
                    multiplier = 1
                Case UdfTypes.Liquid
                    multiplier = 1000
                Case UdfTypes.Other
                    multiplier = 1
            End Select
            Return multiplier
        End Get
    End Property

    ''' <summary>
    ''' Unlike its siblings, this uses Case Else, so every type other than Gas gets 1, including any
    ''' UdfTypes value added later.
    ''' </summary>
    Public ReadOnly Property UdfRateFieldToMetricConversionMultiplier As Double
        Get
            Dim multiplier As Double

            Select Case UdfType
                Case UdfTypes.Gas
                    multiplier = 0.001 'Thousands of cubic metres
                Case Else
                    multiplier = 1 'No actual conversion
            End Select
            Return multiplier
        End Get
    End Property
    Public ReadOnly Property UdfLiquidWeightUnitsString As String
        Get
            Dim whichQuantity As String

            If Units = "Metric" Then
                Select Case UdfType
                    Case UdfTypes.Gas
                        whichQuantity = "ksm³/sm³"
                    Case UdfTypes.Liquid
                        whichQuantity = "V/V"
                    Case UdfTypes.Other
                        whichQuantity = "per sm³"
                End Select
            Else
                Select Case UdfType
                    Case UdfTypes.Gas
                        whichQuantity = "kscf/stb"
                    Case UdfTypes.Liquid
                        whichQuantity = "V/V"
                    Case UdfTypes.Other
                        whichQuantity = "per stb"
                End Select
            End If
            Return whichQuantity
        End Get
    End Property
    Public ReadOnly Property UdfGasWeightUnitsString As String
        Get
            Dim whichQuantity As String

            If Units = "Metric" Then
                Select Case UdfType
                    Case UdfTypes.Gas
                        whichQuantity = "V/V"
                    Case UdfTypes.Liquid
                        whichQuantity = "sm³/ksm³"
                    Case UdfTypes.Other
                        whichQuantity = "per ksm³"
                End Select
            Else
                Select Case UdfType
                    Case UdfTypes.Gas
                        whichQuantity = "V/V"
                    Case UdfTypes.Liquid
                        whichQuantity = "stb/kscf"
                    Case UdfTypes.Other
                        whichQuantity = "per kscf"
                End Select
            End If
            Return whichQuantity
        End Get
    End Property
    ''' <summary>
    ''' "Other" gets an empty label in both unit systems, while gas is labelled per scf in field
    ''' units and per sm³ in metric.
    ''' </summary>
    Public ReadOnly Property UdfPerVolUnitsString As String
        Get
            Dim whichQuantity As String

            If Units = "Metric" Then
                Select Case UdfType
                    Case UdfTypes.Gas
                        whichQuantity = "per sm³"
                    Case UdfTypes.Liquid
                        whichQuantity = "per sm³"
                    Case UdfTypes.Other
                        whichQuantity = ""
                End Select
            Else
                Select Case UdfType
                    Case UdfTypes.Gas
                        whichQuantity = "per scf"
                    Case UdfTypes.Liquid
                        whichQuantity = "per stb"
                    Case UdfTypes.Other
                        whichQuantity = ""
                End Select
            End If
            Return whichQuantity
        End Get
    End Property
    ''' <summary>
    ''' Gas rates are labelled in thousands (k sm³/day, k scf/day), matching the 0.001 factor from
    ''' UdfRateFieldToMetricConversionMultiplier.
    ''' </summary>
    Public ReadOnly Property UdfRateUnitsString As String
        Get
            Dim whichQuantity As String

            If Units = "Metric" Then
                Select Case UdfType
                    Case UdfTypes.Gas
                        whichQuantity = "k sm³/day"
                    Case UdfTypes.Liquid
                        whichQuantity = "sm³/day"
                    Case UdfTypes.Other
                        whichQuantity = "per day"
                End Select
            Else
                Select Case UdfType
                    Case UdfTypes.Gas
                        whichQuantity = "k scf/day"
                    Case UdfTypes.Liquid
                        whichQuantity = "stb/day"
                    Case UdfTypes.Other
                        whichQuantity = "per day"
                End Select
            End If
            Return whichQuantity
        End Get
    End Property

    ''' <summary>
    ''' Field-to-metric factor per UdfType, drawn from the shared conversion constants; "Other" UDFs
    ''' get 1, and an unlisted type gets 0.
    ''' </summary>
    Friend ReadOnly Property UdfFieldToMetricFactor As Double
        Get
            Dim fieldToMetricFactor As Double

            Select Case UdfType
                Case UdfTypes.Gas
                    fieldToMetricFactor = ftKSCFtoKM3 '1000 scf to ksm3
                Case UdfTypes.Liquid
                    fieldToMetricFactor = ftSTBtoM3 'bbl to sm3
                Case UdfTypes.Other
                    fieldToMetricFactor = 1
            End Select
            Return fieldToMetricFactor
        End Get
    End Property

    Public Overridable Property ExecuteSpreadsheetExportsFlag As Boolean
        Get
            Return m_ExecuteSpreadsheetExportsFlag
        End Get
        Set(value As Boolean)
            m_ExecuteSpreadsheetExportsFlag = value
        End Set
    End Property

    Public Overridable Property IsReportingDiagnostics As Boolean
        Get
            Return m_IsReportingDiagnostics
        End Get
        Set(value As Boolean)
            m_IsReportingDiagnostics = value
        End Set
    End Property

    ''' <summary>
    ''' Only OnlyToMemory turns off database writes; every other ForecastOutputOptions value,
    ''' including any added later, returns True.
    ''' </summary>
    Friend Overridable ReadOnly Property WriteResultsToDbFlag As Boolean
        Get
            If ForecastOutputOption = ForecastOutputOptions.OnlyToMemory Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property Units_Label As UnitsLabel
        Get
            Return m_Units_Label
        End Get
    End Property

    Public Overridable Property ErrorEncounteredDuringCalculation As Boolean
        Get
            Return m_ErrorEncounteredDuringCalculation
        End Get
        Set(value As Boolean)
            m_ErrorEncounteredDuringCalculation = value
        End Set
    End Property

    Public Overridable Property ProblemsEncounteredDuringCalculation As Boolean
        Get
            Return m_ProblemsEncounteredDuringCalculation
        End Get
        Set(value As Boolean)
            m_ProblemsEncounteredDuringCalculation = value
        End Set
    End Property

    Public Overridable Property MinorProblemsEncounteredDuringCalculations As Boolean
        Get
            Return m_MinorProblemsEncounteredDuringCalculations
        End Get
        Set(value As Boolean)
            m_MinorProblemsEncounteredDuringCalculations = value
        End Set
    End Property

#End Region

#Region "Pseudo wells"

    ''' <summary>
    ''' Creates a copy of each well that has a "New Parent" planned change and places the copy under
    ''' that new parent, so the well can be represented under both parents.
    ''' </summary>
    Public Sub CreatePseudoWellsForChangeOfParentInGalmelia()
        Dim numberOfWellsAdded As Integer
        ' The new parent is read from the Mid scenario only, whatever the other scenarios say.
        Dim midScenario As Scenario = ScenarioFoundFromName("Mid")

        ' ToArray copies the wells first, so wells added while this loop runs cannot disturb the
        ' enumeration.
        For Each existingWell As Well In WellElements().ToArray()
            Dim newParent As Node = Nothing

            For Each plannedChangeItem As PlannedChange In existingWell.PlannedChanges
                ' Ordinal StartsWith is a case-sensitive prefix match, and Exit For keeps only the
                ' first matching planned change.
                If plannedChangeItem.Name.StartsWith("New Parent", StringComparison.Ordinal) Then
                    newParent = DirectCast(plannedChangeItem(midScenario), PlannedChangeProperties).NewParentNode
                    Exit For
                End If
            Next

            If newParent IsNot Nothing Then
                ' Replaces the first character with "I"; for example, "P101" becomes "I101".
                Dim newWellName As String = "I" & existingWell.Name.Remove(0, 1)
                Dim newWell As New Well(existingWell.ParentNode, existingWell.ParentReservoir, newWellName)
                numberOfWellsAdded += 1
                ' CopySettingsTo runs before ParentNode is assigned, so the new parent wins over
                ' anything the copy writes.
                existingWell.CopySettingsTo(newWell)
                newWell.ParentNode = newParent

                For Each wellProps As WellProperties In newWell.ScenarioEntities
                    ' Pushes termination far into the future in every scenario of the copy.
                    wellProps.TerminationDate = #1/1/2200#
                Next
            End If
        Next

        ' One EntityAdded event covers the whole batch, and none is raised when no well was
        ' created.
        If numberOfWellsAdded > 0 Then
            RaiseEntityAdded(New FUTURESEventArgs(Me))
        End If
    End Sub

    ''' <summary>
    ''' For every non-base node with at least one base child, adds or updates a gas-only pseudo well
    ''' drawing on the "External Fuel Gas" reservoir. That well's termination is the earliest end of
    ''' production at the node.
    ''' </summary>
    Public Sub CreatePseudoWellsForExternalGasInGalmelia()
        Dim externalGasReservoir As Reservoir = ReservoirFoundFromName("External Fuel Gas", True)
        Dim changeOfParentPlannedChanges As New List(Of PlannedChange)

        ' "New Parent" changes are gathered once here because they are checked again for every
        ' scenario of every qualifying node below.
        For Each plannedChangeItem As PlannedChange In PlannedChanges
            If plannedChangeItem.Name.StartsWith("New Parent", StringComparison.Ordinal) Then
                changeOfParentPlannedChanges.Add(plannedChangeItem)
            End If
        Next

        For Each networkItem As Network In Networks
            ' Iterates a copy of the node list, so creating pseudo wells inside the loop cannot
            ' break the enumeration.
            For Each parentNode As Node In networkItem.NonBaseNodes.ToArray()
                Dim hasBaseChild As Boolean = False

                For Each childNode As Node In parentNode.ChildNodes
                    If childNode.NodeTypeIsBase Then
                        hasBaseChild = True
                        Exit For
                    End If
                Next

                If hasBaseChild Then
                    Dim pseudoWellName As String = "External Fuel Gas for " & parentNode.Name
                    ' An existing pseudo well with this name is reused, so running the routine
                    ' again updates it instead of adding a duplicate.
                    Dim pseudoWell As Well = WellSegmentFoundFromName(pseudoWellName, False)
                    If pseudoWell Is Nothing Then
                        pseudoWell = New Well(parentNode, externalGasReservoir, pseudoWellName)
                    End If

                    ' Every scenario's production settings are overwritten on each run, so manual
                    ' edits to a pseudo well are reset when this routine runs again.
                    For Each scenarioItem As Scenario In Scenarios
                        Dim wellProps As WellProperties = DirectCast(pseudoWell(scenarioItem), WellProperties)
                        Dim prodModel As ProductionModel = wellProps.ProductionModel
                        prodModel.ProductionModelType = ProductionModel.ProductionModelTypes.GasOnly

                        Dim gasDecline As DeclineModel_Gas = prodModel.GasDeclineModel
                        gasDecline.Equation = DeclineModel.DeclineEquation.ftExponential
                        gasDecline.TechnicalUR = 1000000000.0
                        gasDecline.UsePlateau = False
                        gasDecline.CumHydrocarbonAtPlateauEnd = 0
                        gasDecline.PredictionStartOption = ParameterSpecification.UserSpecified
                        gasDecline(False) = 100000
                        gasDecline.Cgr_Terminal = 0
                        gasDecline.Wgr_Terminal = 0
                        gasDecline.Cgr_AtChosenStart = 0
                        gasDecline.Wgr_AtChosenStart = 0

                        ' Starts at DateTime.MaxValue. If the node has no base child other than
                        ' the pseudo well and no matching change, termination stays at MaxValue.
                        Dim earliestTermination As DateTime = DateTime.MaxValue

                        For Each childNode As Node In parentNode.ChildNodes
                            ' The pseudo well is skipped because it can be among the node's own
                            ' children. Each other base child must yield WellProperties for the
                            ' scenario, or DirectCast throws InvalidCastException.
                            If childNode.NodeTypeIsBase And Not childNode Is pseudoWell Then
                                Dim childTermination As DateTime = DirectCast(childNode(scenarioItem), WellProperties).TerminationDate
                                If childTermination < earliestTermination Then
                                    earliestTermination = childTermination
                                End If
                            End If
                        Next

                        ' A change that reparents something onto this node can end production
                        ' earlier. For example, children ending in 2030 and 2027 plus a change
                        ' onto this node ending in 2025 give a termination of 2025.
                        For Each changeOfParent As PlannedChange In changeOfParentPlannedChanges
                            Dim changeProps As PlannedChangeProperties = DirectCast(changeOfParent(scenarioItem), PlannedChangeProperties)
                            If changeProps.NewParentNode Is parentNode AndAlso changeProps.TerminationDate < earliestTermination Then
                                earliestTermination = changeProps.TerminationDate
                            End If
                        Next

                        wellProps.TerminationDate = earliestTermination
                    Next
                End If
            Next
        Next
    End Sub

#End Region

#Region "Functions to generate string versions of numbers"
    ''' <summary>
    ''' Outbound string form. NaN gives an empty string, the unchanged sentinel gives
    ''' "&lt;Unchanged&gt;", and anything else is converted and then formatted in the current
    ''' culture (default "G12").
    ''' </summary>
    Public Function ConvertFromFieldToGuiUnitsString(ByVal Value As Double,
                                                     ByVal PhyQuantity As PhysicalQuantityList,
                                                     Optional ByVal MetricMultiplier As Double = 1,
                                                     Optional ByVal FieldMultiplier As Double = 1,
                                                     Optional ByVal stringFormat As String = "G12",
                                                     Optional ByVal numSigFig As Integer = 0) As String
        ' ***********************************************************************
        '  Converts a double to a string, avoiding NaN
        '  Returns the string result of the unit conversion
        ' ***********************************************************************
        If Double.IsNaN(Value) Then
            Return ""
        ElseIf Value = ActivityProperties.VALUEFORUNCHANGED Then
            Return "<Unchanged>"
        Else
            ' With numSigFig above 0, the converted value is rounded to that many significant
            ' figures by sig_fig_convert before formatting; 0 skips the rounding.
            If numSigFig > 0 Then
                Return ConversionUtilities.sig_fig_convert(ConvertFromFieldToGuiUnitsDbl(Value, PhyQuantity, MetricMultiplier, FieldMultiplier), numSigFig).ToString(stringFormat, CultureInfo.CurrentCulture)
            Else
                Return ConvertFromFieldToGuiUnitsDbl(Value, PhyQuantity, MetricMultiplier, FieldMultiplier).ToString(stringFormat, CultureInfo.CurrentCulture)
            End If
        End If
    End Function
    ''' <summary>
    ''' Numeric field-to-GUI conversion. NaN and the unchanged sentinel are returned untouched, so
    ''' callers can test for them after conversion.
    ''' </summary>
    Public Function ConvertFromFieldToGuiUnitsDbl(ByVal Value As Double, ByVal PhyQuantity As PhysicalQuantityList, Optional ByVal MetricMultiplier As Double = 1, Optional ByVal FieldMultiplier As Double = 1) As Double
        ' ***********************************************************************
        '  Purpose: Convert a double value from field to GUI units
        ' ***********************************************************************
        If Double.IsNaN(Value) Or Value = ActivityProperties.VALUEFORUNCHANGED Then
            Return Value
        Else
            ' The metric branch converts units without Round_Value, and the field branch rounds
            ' without converting. Each multiplier affects only its own branch; for example,
            ' MetricMultiplier 0.001 scales metric display alone and leaves field display as is.
            If Units = "Metric" Then
                Return MetricMultiplier * ConversionUtilities.ConvertUnit(Value, PhyQuantity, UnitsSystem.ftField, UnitsSystem.ftMetric)
            Else
                Return FieldMultiplier * ConversionUtilities.Round_Value(Value)
            End If
        End If
    End Function

    ''' <summary>
    ''' Inbound counterpart. Nothing and non-numeric text give NaN, text containing "unchanged"
    ''' gives the sentinel, and numeric text is parsed and converted to field units.
    ''' </summary>
    Public Function ConvertFromGuiStringToFieldUnits(ByVal Value As String, ByVal PhyQuantity As PhysicalQuantityList, Optional ByRef MetricMultiplier As Double = 1, Optional ByRef FieldMultiplier As Double = 1) As Double
        ' ***********************************************************************
        '  Converts a string in Gui units to a double in Field units
        '  Returns the double value after the unit conversion
        ' ***********************************************************************
        If Value Is Nothing Then
            Return Double.NaN
        ElseIf VB.IsNumeric(Value) Then
            If Units = "Metric" Then
                ' MetricMultiplier multiplies the converted value here, the same way it does in
                ' ConvertFromFieldToGuiUnitsDbl; the ByRef multipliers are only read, never
                ' assigned.
                Return MetricMultiplier * ConversionUtilities.ConvertUnit(Utilities.ftCDbl(Value), PhyQuantity, UnitsSystem.ftMetric, UnitsSystem.ftField)
            Else
                Return FieldMultiplier * Utilities.ftCDbl(Value)
            End If
        Else
            ' ToLower makes the match case-insensitive, so "<Unchanged>" from
            ' ConvertFromFieldToGuiUnitsString maps back to the sentinel. Any other text gives
            ' NaN, which mirrors how NaN is shown as an empty string.
            If Value.ToLower.Contains("unchanged") Then
                Return ActivityProperties.VALUEFORUNCHANGED
            Else
                Return Double.NaN
            End If
        End If
    End Function
#End Region

#Region "Functions to convert collections and arrays between GUI units and Field units"

    ''' <summary>
    ''' Nothing passes through as Nothing. An empty list gives a zero-length array, because the
    ''' upper bound is Count - 1 = -1. Each element uses the default multipliers, "G12" format and
    ''' no significant-figure rounding.
    ''' </summary>
    Public Function ConvertListOfFieldUnitDoublesToGUIStringArray(ListOfDoublesInFieldUnits As List(Of Double), PhyQuantity As PhysicalQuantityList) As String()
        If ListOfDoublesInFieldUnits Is Nothing Then
            Return Nothing
        Else
            Dim outputStringArray(ListOfDoublesInFieldUnits.Count - 1) As String

            For i = 0 To ListOfDoublesInFieldUnits.Count - 1
                outputStringArray(i) = ConvertFromFieldToGuiUnitsString(ListOfDoublesInFieldUnits(i), PhyQuantity)
            Next

            Return outputStringArray
        End If
    End Function

    ''' <summary>
    ''' The reverse of ConvertListOfFieldUnitDoublesToGUIStringArray: Nothing passes through, and
    ''' each string becomes a field-unit Double, NaN or the unchanged sentinel, in the same order as
    ''' the input.
    ''' </summary>
    Public Function ConvertGUIStringArrayToListOfFieldUnitDoubles(inputStringArray As String(), PhyQuantity As PhysicalQuantityList) As List(Of Double)
        If inputStringArray Is Nothing Then
            Return Nothing
        Else
            Dim outputListOfDoublesInFieldUnits As New List(Of Double)(inputStringArray.Length)

            For i = 0 To inputStringArray.Length - 1
                outputListOfDoublesInFieldUnits.Add(ConvertFromGuiStringToFieldUnits(inputStringArray(i), PhyQuantity))
            Next

            Return outputListOfDoublesInFieldUnits
        End If
    End Function

#End Region

End Class
