' Builds the forecast-level run that sits under a parent model. Most settings are read from that
' model, including time steps, database, folder, flags and units, and several setters throw or
' ignore writes so the values can only be changed at the model. A stored run is opened together
' with its forecast definition, wells and modifications left out of the forecast are neutralised,
' and recurring planned changes and curbs are expanded into dated copies. One-off payments and run
' properties are written through grouped SQL insertions, and reporting profiles are served by
' entity name. Most members dereference ParentModel directly, so a parent must be set before they
' are used.
Imports System.Runtime.InteropServices
Imports MathNet.Numerics
Imports System.Collections.Specialized
Imports FutureUtilities

Partial Public Class ForecastRun
    Inherits Model
    Implements IProductionProfileSource, IForecastCalculation


#Region "Enums"

    Public Enum ForecastTypes
        StandardFlows
        VariantFlows
        IncrementalSales
        DifferentialSales
        FlowsDifference
        SalesDifference
    End Enum

#End Region

#Region "Private Class"
    ''' <summary>
    ''' Pairs a wellhead well with the well that receives sales-increment results, plus quantities
    ''' and cumulatives for both the primary and secondary wellhead; WriteScaledRate writes into the
    ''' sales-increment well only.
    ''' </summary>
    Private Class WellRollUp
        Friend WellHeadWell As Well
        Friend SalesIncrementWell As Well
        Friend WellHeadQuantity As Double
        Friend SecondaryWellHeadQuantity As Double
        Friend WellHeadCumulativeAtFirstNonZeroDate As Double
        Friend SecondaryWellHeadCumulativeAtFirstNonZeroDate As Double

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Rates are indexed by period (TimeIndex - 1) and cumulatives by time point (TimeIndex),
        ''' so TimeIndex must be at least 1. Example: previous cumulative 1000, rate 50 per day, 30
        ''' days gives a new cumulative of 1000 + 50 * 30 = 2500.
        ''' </summary>
        Friend Sub WriteScaledRate(ScaledRate As Double, _
                              TimeIndex As Integer, _
                              FluidIndex As Integer, _
                              CalDaysInPeriod As Double)

            With SalesIncrementWell.ResultsProfileForReporting.RateAndCumulativeArrays(FluidIndex)
                .RatePerCalendarDay(TimeIndex - 1) = ScaledRate
                .Cumulative(TimeIndex) = .Cumulative(TimeIndex - 1) + ScaledRate * CalDaysInPeriod
            End With

        End Sub

    End Class
    ''' <summary>
    ''' Maps a sales fluid index to the matching well, secondary well and removed fluid indices used
    ''' during roll-up.
    ''' </summary>
    Private Class FluidRollUpSpec
        Friend SalesFluidIndex As Integer
        Friend WellFluidIndex As Integer
        Friend SecondaryWellFluidIndex As Integer
        Friend RemovedFluidIndex As Integer
        Public Sub New(SalesFluid As Integer, _
                       WellFluid As Integer, _
                       SecondaryWellFluid As Integer, _
                       RemovedFluid As Integer)

            SalesFluidIndex = SalesFluid
            ' A negative well fluid index means "same as the sales fluid": (2, -1, x, y) gives
            ' WellFluidIndex = 2. The secondary and removed indices are stored as given, negatives
            ' included.
            If WellFluid >= 0 Then
                WellFluidIndex = WellFluid
            Else
                WellFluidIndex = SalesFluid
            End If
            SecondaryWellFluidIndex = SecondaryWellFluid
            RemovedFluidIndex = RemovedFluid
        End Sub


    End Class


#End Region

#Region "Properties and Private fields"

    ''' <summary>
    ''' Read from the parent model; the setter always throws, so this flag can only be changed on
    ''' the model.
    ''' </summary>
    Public Overrides Property ExecuteSpreadsheetExportsFlag As Boolean
        Get
            Return ParentModel.ExecuteSpreadsheetExportsFlag
        End Get
        Set(value As Boolean)
            Throw New NotImplementedException("Currently, this property is designed to be set only at the Model level, not the Forecast level")
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as above: the value comes from the parent model and setting it here throws.
    ''' </summary>
    Public Overrides Property IsReportingDiagnostics As Boolean
        Get
            Return ParentModel.IsReportingDiagnostics
        End Get
        Set(value As Boolean)
            Throw New NotImplementedException("Currently, this property is designed to be set only at the Model level, not the Forecast level")
        End Set
    End Property

    ''' <summary>
    ''' Sends every log entry queued in the grouped log insertion in one submission.
    ''' </summary>
    Private Sub SubmitLogMessages()
        SqlInsertionForLogEntries.SubmitGroup()
    End Sub

    Friend Overrides ReadOnly Property WriteResultsToDbFlag As Boolean
        Get
            ' Results are written only when both the model and the forecast definition allow it;
            ' `And` evaluates both operands, so both objects must exist.
            Return ParentModel.WriteResultsToDbFlag And ForecastDefinition.WriteResultsToDbFlag
        End Get
    End Property
    ''' <summary>
    ''' Returns reporting profiles for wells whose status converts to True (non-zero) and is not
    ''' AncestorDisabled. Each profile gets this run's TimeStepArray as its dates before it is
    ''' added.
    ''' </summary>
    Function GetDatabaseProductionProfilesForAllWells() As List(Of DatabaseProductionProfile)

        Dim AllProfiles As New List(Of DatabaseProductionProfile)

        For Each Reservoir As Reservoir In Reservoirs
            For Each Well As Well In Reservoir.WellSegments
                If CBool(Well.ForecastProperties.Status) And Not Well.ForecastProperties.Status = NodeStates.AncestorDisabled Then
                    Well.ResultsProfileForReporting.DatesArray = TimeStepArray
                    AllProfiles.Add(Well.ResultsProfileForReporting)
                End If
            Next
        Next

        Return AllProfiles
    End Function


    Friend ReadOnly Property AllEntityInModelWithForecastProfile As List(Of EntityInModelWithForecastProfile)
        Get
            ' The list is built on first access and cached, so entities added afterwards do not
            ' appear until the field is reset.
            If m_AllEntityInModelWithForecastProfiles Is Nothing Then
                m_AllEntityInModelWithForecastProfiles = GetAllEntityInModelWithForecastProfile
            End If
            Return m_AllEntityInModelWithForecastProfiles
        End Get
    End Property

    ''' <summary>
    ''' Only enabled wells that have an incremental profile are included. The order comes from the
    ''' default comparison of WellProperties used by Sort.
    ''' </summary>
    Function GetWellsWithIncrementalProfilesSortedByDateOnProduction() As List(Of WellProperties)

        Dim WellsWithProfile As New List(Of WellProperties)

        For Each Reservoir As Reservoir In Reservoirs
            For Each Well As Well In Reservoir.WellSegments
                If Well.IsIncrementalProfile Then
                    If Well.ForecastProperties.Status = NodeStates.Enabled Then
                        WellsWithProfile.Add(Well.ForecastProperties)
                    End If
                End If
            Next
        Next

        WellsWithProfile.Sort()
        Return WellsWithProfile
    End Function
    '''  <summary>
    ''' Returns the TimeSteps specified for the Model - WITHOUT "exclusions" if an activity is disabled (Major <> 0) 
    ''' </summary>
    ''' <value></value>
    Public Overrides ReadOnly Property TimeSteps As SetOfTimeStepsSpecifications
        Get
            ' Without a parent model, the base class time steps are used instead.
            If ParentModel IsNot Nothing Then
                Return ParentModel.TimeSteps
            Else
                Return MyBase.TimeSteps
            End If
        End Get
    End Property


    ''' <summary>
    ''' Replicate Modifications until the end of the excution period. 
    ''' ModificationProperties.RepeatInterval and .RepeatTimeUnit have been specified. 
    ''' ModificationProperties.RepeatEndDate has also been specified. 
    ''' 
    ''' Modifications are repeated in groups for all Modifications with the same Repeat BOTH 
    ''' Frequency AN going forwords, so that re-calculation is only needed once. 
    ''' </summary>
    ''' <remarks>This does NOT create copies for all Executionsteps. Calculations are done only once.</remarks>
    Friend Sub CreateModificationRepeats()

        ' Only the originals gathered here are repeated; copies created below are not scanned
        ' again for repeats of their own. A repeat interval of 0 or less means no repetition.
        Dim AllModifications As New List(Of Modification)

        For Each plch As PlannedChange In PlannedChanges
            If plch.IsIncludedInForecast And plch.ForecastProperties.RepeatInterval > 0 Then
                AllModifications.Add(plch)
            End If
        Next
        For Each crb As Curb In Curbs
            If crb.IsIncludedInForecast And crb.ForecastProperties.RepeatInterval > 0 Then
                AllModifications.Add(crb)
            End If
        Next

        For Each Modification As Modification In AllModifications

            'CONSTRUCT MODIFICATION PROPERTIES
            Dim xModificationProperties As ModificationProperties
            Dim xInterval As String
            Dim xRepeatDate As Date
            Dim xRepeatInterval As Integer
            Dim IsPlannedChange As Boolean

            If TypeOf Modification Is PlannedChange Then
                xModificationProperties = DirectCast(Modification, PlannedChange).ForecastProperties
                IsPlannedChange = True
            Else
                xModificationProperties = DirectCast(Modification, Curb).ForecastProperties
                IsPlannedChange = False
            End If

            ' Converts the DateInterval unit into the interval strings that DateAdd accepts.
            Select Case xModificationProperties.RepeatTimeUnit
                Case DateInterval.Day : xInterval = "d"
                Case DateInterval.Month : xInterval = "m"
                Case DateInterval.Year : xInterval = "yyyy"
            End Select

            xRepeatInterval = 0

            ' Each repeat is offset by k * interval from the original anchor date rather than from
            ' the previous repeat. For example, Jan 31 plus 2 months gives Mar 31 instead of
            ' drifting to Mar 28 or 29 through Feb. The first date that reaches RepeatEndDate
            ' creates no copy and ends the loop.
            Do
                xRepeatInterval += 1
                If IsPlannedChange Then
                    ' A planned change is anchored on its termination date, and only that date is
                    ' moved in the copy.
                    xRepeatDate = DateAdd(xInterval, xRepeatInterval * xModificationProperties.RepeatInterval, xModificationProperties.TerminationDate)
                Else
                    xRepeatDate = DateAdd(xInterval, xRepeatInterval * xModificationProperties.RepeatInterval, xModificationProperties.ImplementationDate)
                End If

                If xRepeatDate < xModificationProperties.RepeatEndDate Then
                    If IsPlannedChange Then
                        ' The stored-format date suffix gives each repeat a distinct name, e.g.
                        ' Name_<repeat date>.
                        Dim RepeatedModification As New PlannedChange(Me, Modification.Name & "_" & xRepeatDate.ToFUTUREStoredDateAndTimeFormat)
                        Modification.CopySettingsTo(RepeatedModification)
                        ' The copy is detached from any activity group, so only the original
                        ' belongs to the group.
                        If RepeatedModification.ActivityGroup IsNot Nothing Then
                            RepeatedModification.ActivityGroup = Nothing
                        End If
                        RepeatedModification.EntityForModification = Modification.EntityForModification
                        RepeatedModification.ForecastProperties.TerminationDate = xRepeatDate
                    Else
                        Dim RepeatedModification As New Curb(Me, Modification.Name & "_" & xRepeatDate.ToFUTUREStoredDateAndTimeFormat)
                        Modification.CopySettingsTo(RepeatedModification)
                        If RepeatedModification.ActivityGroup IsNot Nothing Then
                            RepeatedModification.ActivityGroup = Nothing
                        End If
                        ' The duration is measured from the copied dates before ImplementationDate
                        ' is moved. Example: an original running Jan 1–Jan 11 with a 1 month
                        ' interval and repeat end Apr 15 yields Feb 1–11, Mar 1–11 and Apr 1–11;
                        ' May 1 is past the end and stops the loop.
                        RepeatedModification.InStochasticDurations = False
                        Dim xDuration As TimeSpan = RepeatedModification.ForecastProperties.TerminationDate - RepeatedModification.ForecastProperties.ImplementationDate
                        RepeatedModification.EntityForModification = Modification.EntityForModification
                        RepeatedModification.ForecastProperties.ImplementationDate = xRepeatDate
                        RepeatedModification.ForecastProperties.TerminationDate = xRepeatDate.Add(xDuration)
                    End If


                End If


            Loop While xRepeatDate < xModificationProperties.RepeatEndDate

        Next

    End Sub


#Region "ForecastDefinition"


    ''' <summary>
    ''' Assigned in OpenAndReadDbRun; it stays Nothing until then and is cleared again by Delete.
    ''' </summary>
    Public Overridable ReadOnly Property ForecastDefinition As ForecastDefinition
        Get
            Return m_ForecastDefinition
        End Get
    End Property
#End Region

#End Region

#Region "Overrides : Delete, Properties"

    Friend Overrides Sub AddToTimeSpentOnWritingToDatabase(TimeSpanToAdd As TimeSpan)
        ' The time is added both to this run and to the parent model, so the model's total
        ' includes time spent by the forecast.
        MyBase.AddToTimeSpentOnWritingToDatabase(TimeSpanToAdd)
        If ParentModel IsNot Nothing Then
            ParentModel.AddToTimeSpentOnWritingToDatabase(TimeSpanToAdd)
        End If

    End Sub

    Public Overrides Sub RaiseEventReportTimeStepStarted(CalcProgressEventArgs As FUTURESEventArgs)
        ' Progress events are raised through the parent model, so listeners subscribe there.
        ParentModel.RaiseEventReportTimeStepStarted(CalcProgressEventArgs)
    End Sub
    Sub OpenAndReadDbRun(DbRunToOpen As DatabaseRun, _
                         Case_Definition As ForecastDefinition)

        ' The definition and scenario are assigned before the base read, so any override here that
        ' uses ForecastDefinition, such as CreateScenariosOrForecastProperties, can use it if
        ' called during that read.
        m_ForecastDefinition = Case_Definition
        m_ParentScenario = Case_Definition.ScenarioRun

        ' The progress reporter passed here is newly created and not observed by this method.
        MyBase.OpenAndReadDbRun(DbRunToOpen, False, New Progress(Of (Integer, String))())
        Description = Case_Definition.Description

        'Set Well status to NodeStates.Disabled for Wells that are not included for the Forecast
        For Each reservoir As Reservoir In Reservoirs

            For Each Well As Well In reservoir.WellSegments
                ' Wells left out of the forecast are disabled. Their implementation work takes
                ' zero duration unless the owning work sequence keeps its schedule during
                ' calculation.
                If Not Well.IsIncludedInForecast Then
                    Well.ForecastProperties.Status = NodeStates.Disabled
                    If Well.ForecastProperties.ImplementationWork IsNot Nothing Then
                        If Not Well.ForecastProperties.ImplementationWork.ParentSequenceProperties.WorkSequence.KeepScheduleDuringCalculation Then
                            Well.ForecastProperties.ImplementationWork.Duration = 0
                        End If
                    End If

                End If
            Next


        Next

        ' Excluded modifications get the same treatment through their first scenario entity, but
        ' their status is not changed.
        For Each Modification As Modification In GetModifications()
            If Not Modification.IsIncludedInForecast Then
                Dim xModificationProperties As ModificationProperties = Modification.ScenarioEntities(0)
                If xModificationProperties.ImplementationWork IsNot Nothing Then
                    If Not xModificationProperties.ImplementationWork.ParentSequenceProperties.WorkSequence.KeepScheduleDuringCalculation Then
                        xModificationProperties.ImplementationWork.Duration = 0
                    End If
                End If
            End If
        Next

    End Sub
    Protected Overrides Function CreateScenariosOrForecastProperties(progress As IProgress(Of (Integer, String))) As Integer

        ' A new Scenario owned by this run reads the definition's scenario run. The returned count
        ' is that read's result, since Result starts at 0.
        Dim ParentScenario As New Scenario(Me)
        Dim Result As Integer
        Result += ParentScenario.OpenAndReadDbRun(ForecastDefinition.ScenarioRun(False))
        Return Result

    End Function


    Public Overrides ReadOnly Property Database As FUTUREDatabase
        Get
            ' Without a parent model this is Nothing, so the database-writing methods below need a
            ' parent.
            If ParentModel IsNot Nothing Then
                Return ParentModel.Database
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overridable ReadOnly Property CaseName As String Implements IProductionProfileSource.CaseName
        Get
            Return ForecastDefinition.Name
        End Get
    End Property

    Public Overrides ReadOnly Property RunTypeAsString As String
        Get
            Return "Forecast"
        End Get
    End Property

    Public Overrides ReadOnly Property MeAsForecastRun As ForecastRun
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property ParentScenario As FUTURES.Core.Scenario
        Get
            Return m_ParentScenario
        End Get
    End Property

    ''' <summary>
    ''' Chooses the scenario whose reserves probability lies on the other side of IndividualCumProb
    ''' from the parent scenario's, and closest to it. The product (Ps - p) * (p - P0) is positive
    ''' only in that case. Example: parent 0.5, p 0.6, candidates 0.7, 0.9 and 0.3 give 0.01, 0.03
    ''' and a negative value, so 0.7 is chosen. If no candidate qualifies, including when p equals
    ''' the parent's probability, the result stays Nothing.
    ''' </summary>
    Sub GetOtherScenarioForBracketInReservesProbability(IndividualCumProb As Double)
        m_OtherScenarioForBracketInReservesProbability = Nothing
        Dim OtherScenario As Scenario
        Dim DifInPercProb As Double = IndividualCumProb - ParentScenario.ReservesProbability
        Dim MinProduct As Double = Double.MaxValue
        For Each Scn As FUTURES.Core.Scenario In ParentModel.ScenariosInOrderOfIncreasingReservesProbability
            If Scn IsNot ParentScenario Then
                Dim ProductProb As Double = (Scn.ReservesProbability - IndividualCumProb) * DifInPercProb
                If ProductProb > 0 And ProductProb < MinProduct Then
                    OtherScenario = Scn
                    MinProduct = ProductProb
                End If
            End If
        Next
        m_OtherScenarioForBracketInReservesProbability = OtherScenario
    End Sub

    Public ReadOnly Property OtherScenarioForBracketInReservesProbability As Scenario
        Get
            Return m_OtherScenarioForBracketInReservesProbability
        End Get
    End Property

    ''' <summary>
    ''' Read from the parent model; setting it here always throws NotSupportedException.
    ''' </summary>
    Public Overrides Property VariantSalesFlag As Boolean
        Get
            Return ParentModel.VariantSalesFlag
        End Get
        Set(value As Boolean)
            Throw New System.NotSupportedException("VariantSalesFlag should be set in the Model, not in ForecastRun. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")

        End Set

    End Property


#Region "Name, ID and version"
    ''' <summary>
    ''' The name is derived as "&lt;model name&gt;_&lt;case name&gt;", or just the case name without
    ''' a parent. Assignments are silently ignored.
    ''' </summary>
    Public Overrides Property Name As String
        Get
            If ParentModel IsNot Nothing Then
                Return ParentModel.Name & "_" & CaseName
            Else
                Return CaseName
            End If
        End Get
        Set(value As String)
            'Name is Read Only and derived from the Parent Model and the Case Name
        End Set

    End Property

#End Region

#End Region
#Region "Calculate methods"

    ''' <summary>
    ''' Uses the cached entity list, so only entities present when that list was built are cleaned
    ''' up.
    ''' </summary>
    Friend Sub DeleteUnneededProfiles()

        For Each EntityInModel As EntityInModelWithForecastProfile In AllEntityInModelWithForecastProfile
            EntityInModel.DeleteUnneededProfiles()
        Next


    End Sub
    ''' <summary>
    ''' The sales-increment forecasts are deleted and released before the base Delete runs, and the
    ''' scenario and definition references are dropped first.
    ''' </summary>
    Public Overrides Sub Delete()

        m_ParentScenario = Nothing
        m_ForecastDefinition = Nothing
        If m_SalesIncrementForecasts IsNot Nothing Then
            For Each SalesIncrementForecast As ForecastOfIncrementalSales In m_SalesIncrementForecasts
                SalesIncrementForecast.Delete()
            Next
            m_SalesIncrementForecasts.Clear()
            m_SalesIncrementForecasts = Nothing
        End If

        MyBase.Delete()

    End Sub

#End Region

#Region "Folders"
    Public Overrides ReadOnly Property FolderID As String
        Get
            ' Read from the parent model, with no null check.
            Return ParentModel.FolderID
        End Get
    End Property
#End Region

#Region "Read Data from scenario"
    Friend Sub ReadPropertiesFromParentModel()

        Source = ParentModel.ID
        ' Metric units are switched on only when the parent's Units is exactly "Metric"; otherwise
        ' the current units are kept.
        If ParentModel.Units = "Metric" Then SetMetricUnits()
        SetCurrencyString(ParentModel.CurrencyString)
        SetTrackOilAndGasComposition(ParentModel.TrackOilAndGasComposition)
        SetUseProdPerCalDayInDeclineChart(ParentModel.UseProdPerCalDayInDeclineChart)
        SetUseExactDatesForNewWellsEtc(ParentModel.UseExactDatesForNewWellsEtc)
        UseReportStepsForNewWellsEtc = ParentModel.UseReportStepsForNewWellsEtc
        UseCompressedProfiles = ParentModel.UseCompressedProfiles
        AdjTableLinearInterpolationInLiquid = ParentModel.AdjTableLinearInterpolationInLiquid
        UseProjectGroups = ParentModel.UseProjectGroups
        UseProjectGroupsOverriding = ParentModel.UseProjectGroupsOverriding
        PrimaryWellControlIsAlwaysProdModelRates = ParentModel.PrimaryWellControlIsAlwaysProdModelRates
        HistoricalSpectreID = ParentModel.HistoricalSpectreID
        WellTestSpectreID = ParentModel.WellTestSpectreID
        EntityReservesCorrelation = ParentModel.EntityReservesCorrelation
        LowerGroupReservesCorrelation = ParentModel.LowerGroupReservesCorrelation
        TopGroupReservesCorrelation = ParentModel.TopGroupReservesCorrelation
        EntityRatesCorrelation = ParentModel.EntityRatesCorrelation
        LowerGroupRatesCorrelation = ParentModel.LowerGroupRatesCorrelation
        TopGroupRatesCorrelation = ParentModel.TopGroupRatesCorrelation
        EntityTimeCorrelation = ParentModel.EntityTimeCorrelation
        LowerGroupTimeCorrelation = ParentModel.LowerGroupTimeCorrelation
        TopGroupTimeCorrelation = ParentModel.TopGroupTimeCorrelation
        UdfName = ParentModel.UdfName
        UdfType = ParentModel.UdfType
        KscfGasPerBoe = ParentModel.KscfGasPerBoe
        LinearSolver = ParentModel.LinearSolver
    End Sub


#End Region

#Region "Write Results "

    Friend Sub WriteOneOffCostsToDatabase()
        ' One insertion is reused for every row. The fields are declared once with Nothing, then
        ' each row sets its values and queues them. The final SubmitGroup sends all queued rows
        ' together.
        Dim xDBINSERT As New SqlInsertion(Database)
        With xDBINSERT
            .TableName = "PaymentsMade"
            .AddField("Run", ID, FutureDataType.ftString)
            .AddField("PaymentName", Nothing, FutureDataType.ftString)
            .AddField("DatePoint", Nothing, FutureDataType.ftDate)
            .AddField("EntityName", Nothing, FutureDataType.ftString)
            .AddField("CashFlow", Nothing, FutureDataType.ftString)
            .AddField("CurrencyUnit", Nothing, FutureDataType.ftString)
            .AddField("CashAmount", Nothing, FutureDataType.ftdouble)
        End With
        For Each Activity As ActivityBase In GetActivitiesAndActivityGroups()
            With Activity
                ' An activity is reported only if it is included, terminates within [StartDate,
                ' EndDate], and has a cost that is neither NaN nor zero. `And` evaluates every
                ' condition, so ForecastProperties must be present on each activity.
                If .IsIncludedInForecast And .ForecastProperties.TerminationDate <= EndDate And .ForecastProperties.TerminationDate >= StartDate And Not Double.IsNaN(.ForecastProperties.Cost) And .ForecastProperties.Cost <> 0 Then
                    Dim xProjectName As String
                    If .Project IsNot Nothing Then
                        xProjectName = .Project.Name
                    Else : xProjectName = "Project=Unassigned"
                    End If
                    xDBINSERT.ChangeValue("PaymentName", xProjectName)
                    xDBINSERT.ChangeValue("DatePoint", .ForecastProperties.TerminationDate)
                    xDBINSERT.ChangeValue("EntityName", .Name)
                    xDBINSERT.ChangeValue("CashFlow", .ForecastProperties.CashFlowName)
                    xDBINSERT.ChangeValue("CurrencyUnit", .ForecastProperties.CurrencyUnit)
                    xDBINSERT.ChangeValue("CashAmount", .ForecastProperties.Cost)
                    xDBINSERT.SubmitCurrentValuesToGroup()
                End If
            End With
        Next

        ' Work items are reported only if their name is in the definition's list. Their cash flow
        ' and currency come from the owning work sequence, not from the item.
        Dim ReportedWorkItems As StringCollection = ForecastDefinition.NamesOfOtherWorkItems

        For Each WorkSequence As WorkSequence In WorkSequences
            With WorkSequence
                For Each WorkItem As WorkItem In .ForecastProperties.WorkItems
                    If ReportedWorkItems.Contains(WorkItem.Name) AndAlso (WorkItem.FinishDate >= StartDate And WorkItem.FinishDate <= EndDate And Not Double.IsNaN(WorkItem.TotalCost) And WorkItem.TotalCost <> 0) Then
                        Dim xProjectName As String
                        If WorkItem.Project IsNot Nothing Then
                            xProjectName = WorkItem.Project.Name
                        Else : xProjectName = "ItemFrom" & WorkSequence.Name
                        End If

                        xDBINSERT.ChangeValue("PaymentName", xProjectName)
                        xDBINSERT.ChangeValue("DatePoint", WorkItem.FinishDate)
                        xDBINSERT.ChangeValue("EntityName", WorkItem.Name)
                        xDBINSERT.ChangeValue("CashFlow", .CashFlowName)
                        xDBINSERT.ChangeValue("CurrencyUnit", .CurrencyUnit)
                        xDBINSERT.ChangeValue("CashAmount", WorkItem.TotalCost)
                        xDBINSERT.SubmitCurrentValuesToGroup()
                    End If
                Next
            End With


        Next

        xDBINSERT.SubmitGroup()
    End Sub

    Public Sub API_ResultsToDatabase()
        ' Results are written only when compressed profiles are in use; otherwise this call does
        ' nothing.
        If UseCompressedProfiles Then
            WriteResultsToDatabase_Compressed
        End If
    End Sub


    Friend Overrides Sub WritePropertiesToDatabase(ID As String,
                             Optional RunNameToBeUsedInDB As String = "",
                             Optional FolderIDtoUse As String = "",
                             Optional xINSERTstr As SqlInsertion = Nothing)

        ' The caller's insertion is reused if one is given. The forecast-specific fields are added
        ' first, and the base call then adds the shared fields to the same insertion.
        DateOfLastComputation = Now
        If xINSERTstr Is Nothing Then
            xINSERTstr = New SqlInsertion(Database)
        End If
        xINSERTstr.AddField("CaseName", CaseName, FutureDataType.ftString)
        xINSERTstr.AddField("ParentRun", ParentModel.ID, FutureDataType.ftString)
        xINSERTstr.AddField("ParentScenario", ForecastDefinition.ScenarioRun.ID, FutureDataType.ftString)
        xINSERTstr.AddField("IndexNumber", ForecastDefinition.Index, FutureDataType.ftInteger)
        xINSERTstr.AddField("ImpactsReported", ForecastDefinition.ReportImpactsFlag, FutureDataType.ftBoolean)

        MyBase.WritePropertiesToDatabase(ID, RunNameToBeUsedInDB, FolderIDtoUse, xINSERTstr)

    End Sub

#End Region

#Region "Overrides, not implemented and methods used for interaction between Model and Forecast"
    ''' <summary>
    ''' Not implemented for Forecast
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ApplyRateAndReservesMultiplier(NameOfEntity As String, RateMultiplier As Double, ReservesMultiplier As Double)
        Throw New ApplicationException("Currently disabled. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
    End Sub

    ''' <summary>
    ''' Always True; assignments are ignored.
    ''' </summary>
    Friend Overrides Property OmitChecks As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)
        End Set
    End Property


    Public Overrides Sub NameCheck(ByRef NameToBeChecked As String, _
                                   Optional ByVal ObjectToBeRenamed As Object = Nothing, _
                                   Optional ByVal IncrementNameIfNotUnique As Boolean = False)
        'Overridden: renaming is not allowed for Forecasts, so no check is done.
    End Sub


    ''' <summary>
    ''' Returns the DatabaseProductionProfile for Entity with the Name entityName
    ''' </summary>
    ''' <returns>If no Entity with the Name entityName is found, null is returned</returns>
    Public Function GetProductionProfile(entityName As String) As DatabaseProductionProfile Implements IProductionProfileSource.GetProductionProfile

        ' If the name matches an entity, its profile is either summed from its wells or taken
        ' directly. Otherwise a spreadsheet output with that name is tried. Nothing is returned
        ' when neither is found.
        Dim EntityFound As EntityInModelWithForecastProfile = EntityWithProfileFoundFromName(entityName)

        Dim DbProfile As DatabaseProductionProfile = Nothing
        If EntityFound IsNot Nothing Then
            If EntityFound.UsesSumOfWellsForProfiles Then
                DbProfile = EntityFound.GetReportingProfileFromSumOfWells()
            Else
                DbProfile = EntityFound.ReportingProfile
            End If
        Else
            Dim SpreadsheetOutput As SpreadsheetOutput = SpreadsheetOutputFoundFromName(entityName, False)
            If SpreadsheetOutput IsNot Nothing Then
                DbProfile = SpreadsheetOutput.GetReportingProfile()
            End If
        End If

        Return DbProfile

    End Function

#End Region
End Class
