' Runs a forecast case through its time steps, either in one call or in several calls that each
' stop at a given date. The first call initialises every model entity, checks that the model has
' wells and sorts the planned changes. Each step then applies the changes that start in it,
' refreshes potentials, optionally measures impacts by re-solving with each new item toggled,
' solves or copies results from a base forecast, updates cumulatives and writes report-step
' results. After the last step it finalises profiles and spreadsheets, writes the final results
' and logs timings.
Imports FUTURES.Core.CollectionExtenders
Imports MSG = FUTURES.Core.GlobalConstants.FUTURES_Constants.ModelMessages
Imports FUTURES.Core.GlobalConstants.FUTURES_Constants
Imports Devart.Data.Oracle
Imports FutureConstants = FUTURES.Core.GlobalConstants.FUTURES_Constants
Imports System.Collections.ObjectModel
Imports System.Threading
Imports FUTURES.Core.Profiles

Partial Public Class ForecastRun
    Inherits Model
    Implements IForecastCalculation, IProductionProfileSource

    ''' <summary>
    ''' Position in m_PlannedChangesInOrder of the first change not yet executed; kept across calls
    ''' so a run that stopped at an intermediate date resumes its scan here instead of re-executing
    ''' earlier changes.
    ''' </summary>
    Private m_IndexOfNextPlannedChangeToCheck As Int32 = 0

    ''' <summary>
    ''' Advances the run from the next uncalculated step while that step's start date is earlier
    ''' than UpToDate; the default far-future date means all remaining steps are run.
    ''' </summary>
    Public Sub CalculateSingleCase(Optional ByVal UpToDate As DateTime = #1/1/9999#)
        Try
            ' Local cursor over the sorted planned changes, seeded from the saved field so a
            ' resumed call continues where the previous call stopped.
            Dim IndexToLookForEndOfChangeActionsThatEndOnOrAfterStartOfCurrentCalculationStep As Int32 = m_IndexOfNextPlannedChangeToCheck
            Dim nTotalResultsRecordsUpdated As Int32
            Dim CurrentReservoir As Reservoir
            Dim CurrentNetwork As Network
            Dim timeSpentOnCalculation As New TimeSpan()
            Dim timeSpentOnInitialisation As New TimeSpan()
            ' These flags are set before anything can fail, so the Catch block and any polling
            ' runs always see the current state of this call.
            CalculationInProgress = True
            ErrorEncounteredDuringCalculation = False
            Me.IsFinishedTimeStepping = False

            Dim starttime As DateTime = Now
            ' Database write time is counted per call and reported in the timing log at the end.
            m_TimeSpentOnWritingToDatabase = New TimeSpan()


            Dim endtime As DateTime
            ' Initialisation runs only when no step has completed yet; later calls for a larger
            ' UpToDate skip it and keep all entity state built so far.
            If m_LastCompletedTimeStepIndex = 0 Then
                Dim LogEntryStartCalc As New LogEntry() With {.AboutRun = Me, .TextOfEntry = "START Of CALCULATION For Forecast '" & Name & "'"}
                LogEntryStartCalc.WriteAndClear()

                ' The order of these initialisations is fixed: networks, reservoirs, inter-tank
                ' flows and connectors come before the history pressure calculation, and fields,
                ' well datum shifts, reporting groups, projects, spreadsheets and categories come
                ' after it.
                SetDateOfEndOfDuplicationOfBaseForecast()

                For Each CurrentNetwork In Networks
                    CurrentNetwork.Initialise()
                Next

                Dim totalSegmentsInCurrentModel As Integer = 0
                For Each CurrentReservoir In Me.Reservoirs
                    CurrentReservoir.Initialise()
                    totalSegmentsInCurrentModel += CurrentReservoir.WellSegments.Count()
                Next
                ' Err.Raise throws, so a model without well segments reaches the Catch block,
                ' which flags the error and rethrows.
                If totalSegmentsInCurrentModel = 0 Then
                    Err.Raise(5010, " Run.Calculate", "FUTURES - " & Name & ".Calculate - There are no wells In the current model.")
                End If

                For Each Flow In InterTankFlows
                    Flow.Initialise()
                Next

                For Each Connector In Connectors
                    Connector.Initialise()
                Next

                CalculatePressuresDuringHistory()

                For Each CurrentField In HCFields
                    CurrentField.Initialise()
                Next


                For Each CurrentReservoir In Me.Reservoirs
                    For Each CurrentSegment In CurrentReservoir.WellSegments
                        CurrentSegment.SetReservoirWellDatumShiftFactor()
                    Next
                Next


                For Each ReportingGroup In ReportingGroups
                    ReportingGroup.Initialise()
                Next


                ' Only projects and project groups marked as included go into the active lists;
                ' later cumulative updates run over these lists alone.
                ActiveProjects = New List(Of Project)()
                For Each CurrentProject In Projects
                    CurrentProject.Initialise()
                    If CurrentProject.IncludedInForecast Then ActiveProjects.Add(CurrentProject)
                Next

                ActiveProjectGroups = New List(Of ProjectGroup)()
                For Each CurrentProjectGroup In ProjectGroups
                    CurrentProjectGroup.Initialise()
                    If CurrentProjectGroup.IncludedInForecast Then ActiveProjectGroups.Add(CurrentProjectGroup)
                Next

                For Each SpreadsheetCalcuation In SpreadsheetCalculations
                    For Each SpreadsheetOutput In SpreadsheetCalcuation.SpreadsheetOutputs
                        SpreadsheetOutput.Initialise()
                    Next
                Next

                For Each Category In Categories
                    Category.Initialise()
                Next
                ' Changes are sorted by termination date, with ties broken by name ignoring case;
                ' the per-step scan and the reverse impact pass both rely on this order.
                m_PlannedChangesInOrder = PlannedChanges.OrderBy(Function(pc) pc.ForecastProperties.TerminationDate).ThenBy(Function(pc) pc.Name, StringComparer.OrdinalIgnoreCase).ToList
                ' The cursor restarts at the head of the newly sorted list because this branch
                ' only runs on a fresh calculation.
                IndexToLookForEndOfChangeActionsThatEndOnOrAfterStartOfCurrentCalculationStep = 0

                ' Value multipliers are set up only for this solver and client variant
                ' combination.
                If LinearSolver = LinearSolvers.ProrityListEmulator And Me.ClientVariant = ClientVariants.RenaissanceGalmelia Then
                    SetUpValueMultipliersForGalmeliaForecast()
                End If

                ' Resetting starttime here separates initialisation time from the calculation time
                ' measured in the loop.
                endtime = Now()
                timeSpentOnInitialisation = (endtime - starttime)
                starttime = endtime
            End If

            ' The activities are fetched once per call and used at the end of each step to write
            ' impacts for those that start in it.
            Dim Activities As ReadOnlyCollection(Of Activity) = GetActivities()

            ' The index is incremented before use, so step i spans TimeStepArray(i-1) to
            ' TimeStepArray(i); the loop tests the start of the next step, TimeStepArray(i),
            ' against UpToDate.
            Do While m_CurrentTimeStepIndex < Me.NumberOfCalculationSteps AndAlso TimeStepArray(m_CurrentTimeStepIndex) < UpToDate


                m_CurrentTimeStepIndex += 1

                Me.m_EncounteredCalculationExceptionInThisTimeStep = False
                ' Step length in days; for example, array entries of 1 Jan and 1 Feb give 31.
                Me.m_TotalDaysInCurrentTimeStep = (TimeStepArray(m_CurrentTimeStepIndex) - TimeStepArray(m_CurrentTimeStepIndex - 1)).TotalDays
                ' The started event follows OriginalReportStepFlags, while database writing below
                ' follows m_ReportStepFlags.
                If OriginalReportStepFlags(m_CurrentTimeStepIndex) = True Then
                    RaiseEventReportTimeStepStarted(New FUTURESEventArgs("(" & Date_EndOfCurrentTimeStep & ") - " & CaseName))
                End If


                'Handle change at start of current time step 
                Dim IndexOfFirstChangeInCurrentCalculationStep As Int32 = IndexToLookForEndOfChangeActionsThatEndOnOrAfterStartOfCurrentCalculationStep
                ' -1 means no change starts in this step; with first index 0 the reverse loop then
                ' runs from -1 to 0 with Step -1 and does nothing.
                Dim IndexOfLastChangeInCurrentCalculationStep As Integer = -1
                ' Relies on m_PlannedChangesInOrder being sorted. Scanning stops at the first
                ' change that does not start in this step, and the cursor only moves forward,
                ' also across calls. The first and last indices bound this step's changes for the
                ' impact pass.
                Do While IndexToLookForEndOfChangeActionsThatEndOnOrAfterStartOfCurrentCalculationStep < m_PlannedChangesInOrder.Count
                    ' Every change that starts in this step advances the cursor, even if it is
                    ' excluded from the forecast, so the impact pass still sees excluded changes.
                    Dim CurrentPlannedChange As PlannedChange = m_PlannedChangesInOrder(IndexToLookForEndOfChangeActionsThatEndOnOrAfterStartOfCurrentCalculationStep)

                    If Not CurrentPlannedChange.WouldStartInThisCalculationStep Then
                        Exit Do
                    Else
                        IndexOfLastChangeInCurrentCalculationStep = IndexToLookForEndOfChangeActionsThatEndOnOrAfterStartOfCurrentCalculationStep
                        IndexToLookForEndOfChangeActionsThatEndOnOrAfterStartOfCurrentCalculationStep += 1
                        If CurrentPlannedChange.IsIncludedInForecast Then
                            If ForecastDefinition.ReportImpactsFlag Then
                                ' When impacts are reported, the reverse change is set up before
                                ' execution so the impact pass can later undo the change.
                                CurrentPlannedChange.SetupReverseChange()
                            End If
                            CurrentPlannedChange.Execute()
                            CurrentPlannedChange.ExecuteMaxWellCountChange()
                        End If
                    End If
                Loop
                ' Saving the cursor lets the next call continue from the first change that has not
                ' yet started.
                m_IndexOfNextPlannedChangeToCheck = IndexToLookForEndOfChangeActionsThatEndOnOrAfterStartOfCurrentCalculationStep

                For Each Curb In Curbs
                    ' NaN means no maximum well count is set; only active curbs with a number are
                    ' applied to the entity they modify.
                    Dim MaxWellCount As Double = Curb.ForecastProperties.MaxWellCount
                    If Not Double.IsNaN(MaxWellCount) AndAlso Curb.IsActiveInCurrentForecastSolution Then
                        Curb.EntityForModification.ApplyMaxWellCount(MaxWellCount)
                    End If
                Next

                ' For each network this applies well-count limits, reopens shut-in nodes,
                ' refreshes each node's active-curb list and then recalculates node uptimes from
                ' those lists.
                For Each CurrentNetwork In Networks
                    CurrentNetwork.ApplyMaxWellCounts()
                    CurrentNetwork.ReopenShutinNodes()

                    For Each CurrentNode In CurrentNetwork.Nodes
                        CurrentNode.UpdateActiveCurbsList()
                    Next

                    CurrentNetwork.UpdateNodeUptimes()
                Next

                ' Reservoir potential is updated before each segment's well potential, after this
                ' step's changes and curbs have been applied.
                For Each CurrentReservoir In Reservoirs
                    CurrentReservoir.UpdatePotential()
                    For Each CurrentSegment In CurrentReservoir.WellSegments
                        CurrentSegment.UpdateWellPotential()
                    Next
                Next


                ' GetNetworksWithProductionFirst sets the order in which the producible
                ' collections are rebuilt.
                For Each CurrentNetwork In GetNetworksWithProductionFirst()
                    CurrentNetwork.UpdateProduciblesCollections()
                Next

                For Each CurrentNetwork In Networks
                    If CurrentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                        For Each ImportedWellNode In CurrentNetwork.ProducibleBaseNodes
                            ' Only infill-type base nodes in production networks not yet marked as
                            ' allocated get their accelerated ultimate recovery allocated.
                            If ImportedWellNode.ProfileType = Well.ProfileTypes.Infill And Not ImportedWellNode.InfillAccelerationAllocated Then
                                ImportedWellNode.AllocateInfillAcceleratedUR()
                            End If
                        Next
                    End If
                Next

                ' Impact pass: each new item is temporarily put into the opposite state, the model
                ' is solved, and reference-node production is recorded as the counterpart case
                ' before the item is restored.
                If ForecastDefinition.ReportImpactsFlag Then
                    m_IsCalculatingImpacts = True
                    For Each CurrentReservoir In Me.Reservoirs
                        For Each CurrentSegment In CurrentReservoir.WellSegments
                            ' Segments starting this step flip status, so an included segment is
                            ' solved as disabled and an excluded one as enabled; the original
                            ' status and well potential are restored afterwards.
                            If (CurrentSegment.WouldStartInThisCalculationStep And Not CurrentSegment.OmitFromImpactReport) Then
                                Dim InitialState As NodeStates
                                If CurrentSegment.IsIncludedInForecast Then
                                    InitialState = NodeStates.Enabled
                                    CurrentSegment.ForecastProperties.Status = NodeStates.Disabled
                                Else
                                    InitialState = NodeStates.Disabled
                                    CurrentSegment.ForecastProperties.Status = NodeStates.Enabled
                                End If
                                CurrentSegment.UpdateWellPotential()
                                Solve()
                                CurrentSegment.TakeNoteOfReferenceNodesProduction()
                                CurrentSegment.ForecastProperties.Status = InitialState
                                CurrentSegment.UpdateWellPotential()

                            End If
                        Next
                    Next

                    'Calculate results for the changes without case in which changes already in case
                    Dim NodesWithChangesAlreadyCalculated As New List(Of Node)
                    ' Walks this step's changes from last to first; the first change met for a
                    ' node is measured, and earlier changes on that node are marked overwritten
                    ' and skipped when impacts are written.
                    For CurrentChangeIndex As Int32 = IndexOfLastChangeInCurrentCalculationStep To IndexOfFirstChangeInCurrentCalculationStep Step -1
                        Dim CurrentChange As PlannedChange = m_PlannedChangesInOrder(CurrentChangeIndex)
                        If Not CurrentChange.OmitFromImpactReport Then
                            If NodesWithChangesAlreadyCalculated.Contains(CurrentChange.NodeForModification) Then
                                CurrentChange.IsOverwrittenPlannedChange = True
                            Else
                                NodesWithChangesAlreadyCalculated.Add(CurrentChange.NodeForModification)
                                ' An included change is reversed, solved and then re-executed; an
                                ' excluded change is executed, solved and then reversed, so either
                                ' way the model returns to the forecast state.
                                If CurrentChange.IsIncludedInForecast Then
                                    CurrentChange.ApplyReverseChange()
                                Else
                                    CurrentChange.SetupReverseChange()
                                    CurrentChange.Execute()
                                End If
                                ' Uptimes and well potentials are refreshed after each toggle, so
                                ' the solve and the next item see the toggled and then the
                                ' restored state.
                                CurrentChange.UpdateRelevantNodeUptimesAndWellPotentialsDuringImpactCalculations()
                                Solve()
                                CurrentChange.TakeNoteOfReferenceNodesProduction()
                                If CurrentChange.IsIncludedInForecast Then
                                    CurrentChange.Execute()
                                Else
                                    CurrentChange.ApplyReverseChange()
                                End If
                                CurrentChange.UpdateRelevantNodeUptimesAndWellPotentialsDuringImpactCalculations()
                            End If
                        End If
                    Next
                    ' Only this step's overwrite detection uses the node list, so it is discarded
                    ' here.
                    NodesWithChangesAlreadyCalculated.Clear()
                    NodesWithChangesAlreadyCalculated = Nothing

                    'Calculate change in cases with curbs implemented
                    For Each Curb In Curbs
                        ' Curbs are toggled in the node's active-curb list, removed if included
                        ' and added if not, then solved and restored the same way as changes.
                        If Curb.WouldStartInThisCalculationStep And Not Curb.OmitFromImpactReport Then
                            Dim currentNode As Node = Curb.NodeForModification
                            If currentNode IsNot Nothing Then
                                If Curb.IsIncludedInForecast Then
                                    'Curb in case, remove from case for calculations
                                    currentNode.CurbsActiveThisCalculation.Remove(Curb)
                                Else
                                    currentNode.CurbsActiveThisCalculation.Add(Curb)
                                End If


                                Curb.UpdateRelevantNodeUptimesAndWellPotentialsDuringImpactCalculations()
                                Solve()
                                Curb.TakeNoteOfReferenceNodesProduction()
                                If Curb.IsIncludedInForecast Then
                                    currentNode.CurbsActiveThisCalculation.Add(Curb)
                                Else
                                    currentNode.CurbsActiveThisCalculation.Remove(Curb)
                                End If

                                Curb.UpdateRelevantNodeUptimesAndWellPotentialsDuringImpactCalculations()

                            Else
                                ' A curb without a modification node is instead marked as in its
                                ' own impact calculation for the duration of the solve.
                                Curb.IsInCalculationOfMyImpact = True
                                Curb.UpdateRelevantNodeUptimesAndWellPotentialsDuringImpactCalculations()
                                Solve()
                                Curb.TakeNoteOfReferenceNodesProduction()
                                Curb.IsInCalculationOfMyImpact = False
                                Curb.UpdateRelevantNodeUptimesAndWellPotentialsDuringImpactCalculations()
                            End If
                        End If
                    Next

                    ' Clearing this flag ends the impact pass before the real solution for the
                    ' step is computed.
                    m_IsCalculatingImpacts = False
                End If


                ' Here results come from the base forecast rather than the solver; this polls
                ' every 100 ms until the base has moved past this step's end date, has finished,
                ' or has reported an error.
                If IsUsingResultsFromBaseForecastInCurrentTimeStep Then
                    Dim BaseModel As ForecastRun = BaseForecastRunInRollup
                    Do While BaseModel.ForecastDefinition.AwaitingCompletionOfCalculations AndAlso Me.Date_EndOfCurrentTimeStep > BaseModel.Date_StartOfCurrentTimeStep
                        Thread.Sleep(100)
                        If BaseModel.ErrorEncounteredDuringCalculation Then
                            Exit Do
                        End If
                    Loop
                    ' Base profile records are indexed from 0, so step i reads record i-1;
                    ' entities that sum their wells are skipped, and each other entity is matched
                    ' to the base by name.
                    Dim CurrentRecordIndex As Int32 = Me.CurrentTimeStepIndex - 1
                    For Each ProfileEntity As EntityInModelWithForecastProfile In Me.AllEntityInModelWithForecastProfile
                        If Not ProfileEntity.UsesSumOfWellsForProfiles Then
                            Dim EntityFromBase As EntityInModelWithForecastProfile = BaseModel.EntityWithProfileFoundFromName(ProfileEntity.Name)
                            ProfileEntity.ReadSolutionValuesFromDatabaseProfile(EntityFromBase.ResultsProfile, CurrentRecordIndex)
                        End If
                    Next

                    'Read well increment results from base
                    For Each Well In WellElements()
                        ' Each well reads its results from the base with its own increments kept
                        ' separate.
                        Well.ReadResultsWithIncrementsSeparatedFromMeInBase(BaseModel, CurrentRecordIndex)
                    Next

                Else
                    'linear solver
                    If Not Me.m_HasBeenSolved Then
                        m_IsCalculatingImpacts = True
                        Solve()
                        m_IsCalculatingImpacts = False
                    End If
                    ' A failed solve flags the error and leaves the step loop; the incomplete run
                    ' then only trims its profiles.
                    If Solve() = False Then
                        ErrorEncounteredDuringCalculation = True
                        Exit Do
                    End If
                End If
                ' At report steps the elapsed time is split so the database write is counted as
                ' writing time, not calculation time.
                If WriteResultsToDbFlag AndAlso m_ReportStepFlags(m_CurrentTimeStepIndex) = True Then
                    endtime = Now()
                    timeSpentOnCalculation = timeSpentOnCalculation.Add(endtime - starttime)
                    starttime = endtime
                    nTotalResultsRecordsUpdated += WriteFlowPressureDataToDatabase()
                    endtime = Now()
                    AddToTimeSpentOnWritingToDatabase(endtime - starttime)
                    starttime = endtime
                End If

                If Me.ForecastDefinition.IsVariant Then
                    ' A variant forecast waits for its parent standard forecast to pass this
                    ' step's end date, and stops waiting if the parent reports an error.
                    Do While Me.ForecastDefinition.ParentStandardForecastDefinition.AwaitingCompletionOfCalculations AndAlso Me.Date_EndOfCurrentTimeStep > Me.ForecastDefinition.ParentStandardForecastDefinition.ForecastRun.Date_StartOfCurrentTimeStep
                        Thread.Sleep(100)
                        If Me.ForecastDefinition.ParentStandardForecastDefinition.ForecastRun?.ErrorEncounteredDuringCalculation Then
                            Exit Do
                        End If
                    Loop
                End If

                ' Cumulatives are updated after the solution is fixed: nodes first, then reporting
                ' groups and reservoirs, then material-balance pressure for reservoirs that use
                ' it.
                For Each CurrentNetwork In Networks
                    For Each CurrentNode In CurrentNetwork.Nodes
                        CurrentNode.UpdateCumulatives()
                    Next
                Next

                For Each CurrentReportingGroup In ReportingGroups
                    CurrentReportingGroup.UpdateCumulatives()
                Next

                For Each CurrentReservoir In Reservoirs
                    CurrentReservoir.UpdateCumulatives()
                Next

                For Each CurrentReservoir In Reservoirs
                    If CurrentReservoir.ForecastProperties.MaterialBalance.UseForReservoirPressure Then
                        CurrentReservoir.ForecastProperties.MaterialBalance.Update()
                    End If
                Next

                ' Non-variant runs sub-step inter-tank flows about once per day; CInt rounds half
                ' to even, so 30.5 days gives 30 iterations of about 1.0167 days each, and 0.5
                ' days gives 0, raised to 1 iteration of 0.5 days.
                If Not Me.ForecastDefinition.IsVariant Then
                    Dim NumberOfRateCalcs As Int32 = CInt(LengthOfCurrentTimeStep.TotalDays)

                    If NumberOfRateCalcs < 1 Then NumberOfRateCalcs = 1
                    Dim TimeAsFractionOfLoopIteration As Double = LengthOfCurrentTimeStep.TotalDays / NumberOfRateCalcs
                    For CurrentCalcIteration As Int32 = 1 To NumberOfRateCalcs

                        ' All flows are calculated in each iteration before any tank is updated,
                        ' so every flow in the iteration sees the same tank state.
                        For Each InterTankFlow In InterTankFlows
                            InterTankFlow.CalculateFlowInCurrentStep(TimeAsFractionOfLoopIteration)
                        Next

                        For Each InterTankFlow In InterTankFlows
                            InterTankFlow.UpdateTanksWithFlow()
                        Next
                    Next

                End If


                ' Cumulatives for flows, connectors, fields, active projects, project groups and
                ' categories are updated every step, whether or not it is a report step.
                For Each InterTankFlow In InterTankFlows
                    InterTankFlow.UpdateCumulatives()
                Next

                For Each CurrentConnector In Connectors
                    CurrentConnector.UpdateCumulatives()
                Next

                For Each CurrentHCField In Me.HCFields
                    CurrentHCField.UpdateCumulatives()
                Next
                For Each CurrentProject In ActiveProjects
                    CurrentProject.UpdateCumulatives()
                Next
                For Each CurrentProjectGroup In ActiveProjectGroups
                    CurrentProjectGroup.UpdateCumulatives()
                Next
                For Each CurrentCategory In Me.Categories
                    CurrentCategory.UpdateCumulatives()
                Next

                If Me.ForecastDefinition.ReportImpactsFlag Then
                    ' This length is not used further in the shown code.
                    Dim LengthOfCurrentStepInDays As Double = (Me.Date_EndOfCurrentTimeStep - Me.Date_StartOfCurrentTimeStep).TotalDays
                    Dim SqlCommandsForImpactsOfCurrentStep As List(Of IDbCommand) = Nothing
                    ' Overwritten or omitted activities are skipped; the command list is created
                    ' only when some activity has an impact to write, and is then queued for
                    ' background writing.
                    For Each Change In Activities
                        If Change.WouldStartInThisCalculationStep And Not Change.IsOverwrittenPlannedChange And Not Change.OmitFromImpactReport Then
                            If SqlCommandsForImpactsOfCurrentStep Is Nothing Then SqlCommandsForImpactsOfCurrentStep = New List(Of IDbCommand)
                            Change.WriteImpactToDatabase(SqlCommandsForImpactsOfCurrentStep)
                        End If
                    Next
                    If SqlCommandsForImpactsOfCurrentStep IsNot Nothing Then
                        Database.SubmitToBackgroundWritingQueueIfPossible(SqlCommandsForImpactsOfCurrentStep, Nothing, Nothing, 0)
                    End If

                End If

                ' Recording the completed step here means a resumed call skips initialisation and
                ' starts at the following step.
                m_LastCompletedTimeStepIndex = m_CurrentTimeStepIndex

                For Each SpreadsheetCalcuation In Me.SpreadsheetCalculations
                    If SpreadsheetCalcuation.DatesForWriteRead = SpreadsheetCalculation.DatesForWriteReadOptions.EveryReportStep Then
                        SpreadsheetCalcuation.WriteAndReadNow()
                    End If
                Next


                ' At report steps the reporting profiles are updated; uncompressed results and
                ' recurrent payments are written now, while compressed profiles are written only
                ' when the run ends.
                If m_ReportStepFlags(m_CurrentTimeStepIndex) Then
                    UpdateReportingProfiles()
                    If WriteResultsToDbFlag Then
                        WriteRecurrentPaymentsToDatabase()
                        If Not UseCompressedProfiles Then
                            endtime = Now()
                            timeSpentOnCalculation = timeSpentOnCalculation.Add(endtime - starttime)
                            starttime = endtime
                            nTotalResultsRecordsUpdated += WriteResultsToDatabase_Uncompressed()
                            endtime = Now()
                            AddToTimeSpentOnWritingToDatabase(endtime - starttime)
                            starttime = endtime
                        End If
                    End If
                    ' Marks this step as the last one reported.
                    m_PreviousReportStepIndex = CurrentTimeStepIndex

                End If

                ' Abandonment is checked after the step's results are recorded, for non-base
                ' producibles first and then base wells, in production networks only.
                For Each CurrentNetwork In Networks
                    If CurrentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                        For Each NonbaseProducible In CurrentNetwork.ProducibleNonbaseNodes
                            NonbaseProducible.CheckForAbandonment()
                        Next
                        For Each WellNode In CurrentNetwork.ProducibleBaseNodes
                            WellNode.CheckForAbandonment()
                        Next

                    End If
                Next
                endtime = Now()
                timeSpentOnCalculation = timeSpentOnCalculation.Add(endtime - starttime)
                starttime = endtime

                ' On cancellation logs are submitted and the run stops without final writes,
                ' leaving IsFinishedTimeStepping False.
                If ParentModel.CalculationCancelledByUser Then
                    SubmitLogMessages()
                    CalculationInProgress = False
                    Exit Sub
                End If

            Loop

            ' A partial run that stops before the model end date returns here without logging,
            ' final writing or clearing CalculationInProgress; the saved step index and change
            ' cursor let a later call continue.
            If UpToDate < ParentModel.EndDate Then
                Exit Sub
            End If
            IsFinishedTimeStepping = True

            ' Final processing runs only when every step was calculated; a run stopped by a solver
            ' failure only has its profiles trimmed.
            If m_CurrentTimeStepIndex = NumberOfCalculationSteps Then
                For Each SpreadsheetCalcuation In SpreadsheetCalculations
                    If SpreadsheetCalcuation.DatesForWriteRead = SpreadsheetCalculation.DatesForWriteReadOptions.EveryReportStep Then
                        ' Spreadsheets written at every report step only need their outputs read
                        ' back here; the others are written and read for all dates at once.
                        For Each SpreadsheetOutput In SpreadsheetCalcuation.SpreadsheetOutputs
                            SpreadsheetOutput.ReadFromSpreadsheet()
                        Next
                    Else
                        SpreadsheetCalcuation.WriteAndReadForAllDates()
                    End If
                Next

                m_CurrentTimeStepIndex = NumberOfCalculationSteps
                UpdateReportingProfiles()
                ' History and reporting profiles are merged before trimming, and the trimmed
                ' profiles are what get written to the database.
                MergeCalculatedHistoryAndReportProfiles()
                TrimReportingProfiles()
                WriteRecurrentPaymentsToDatabase()
                For Each SpreadsheetCalcuation In SpreadsheetCalculations
                    For Each SpreadsheetOutput In SpreadsheetCalcuation.SpreadsheetOutputs
                        ' Output profiles are set to derive rates from cumulatives before
                        ' workbooks are saved or disposed of and before the outputs are written.
                        SpreadsheetOutput.ResultsProfile.RatesCalculatedFromCumulatives = True
                    Next
                    If SpreadsheetCalcuation.SaveAtEndOfCalculationFlag Then
                        SpreadsheetCalcuation.SaveSpreadsheet()
                    End If
                    SpreadsheetCalcuation.DisposeOfSsgWorkbook()
                Next
                ' Compressed profiles are written in one pass here; uncompressed results get a
                ' final write after the per-step writes.
                If WriteResultsToDbFlag Then
                    If UseCompressedProfiles Then
                        nTotalResultsRecordsUpdated += WriteResultsToDatabase_Compressed()
                    Else
                        nTotalResultsRecordsUpdated += WriteResultsToDatabase_Uncompressed()
                    End If
                    WriteOneOffCostsToDatabase()
                    'Write Spreadsheet outputs
                    For Each SpreadsheetCalcuation In SpreadsheetCalculations
                        For Each SpreadsheetOutput In SpreadsheetCalcuation.SpreadsheetOutputs
                            SpreadsheetOutput.WriteResultsToDatabase()
                        Next
                    Next
                    endtime = Now()
                    AddToTimeSpentOnWritingToDatabase(endtime - starttime)
                End If

                If ExecuteSpreadsheetExportsFlag Then ExecuteSpreadsheetExports()


            Else
                TrimReportingProfiles()
            End If

            ' This completion message is logged both for a full run and for a run stopped by a
            ' solver failure.
            Dim LogEntryFinishedCalcn As New LogEntry() With {.AboutRun = Me, .AlsoWriteStatusBar = True, .TextOfEntry = "Forecast '" & Name & "' calculation completed."}
            LogEntryFinishedCalcn.WriteAndClear()

            ' Solver averages divide the summed variable and constraint counts by the number of
            ' linear solutions run.
            Dim LogEntryTimings As New LogEntry() With {.AboutRun = Me, .TextOfEntry = "Time spent on solver = " & FUTUREApplication.Instance.LongFormatTimeSpan(m_SumOfLinearSolverTime) & " (" & m_nLinearSolutionsRun.ToString & " linear solutions run). " & "Average # variables = " & CStr(m_SumOfVariableCounts / m_nLinearSolutionsRun) & ". Average # constraints = " & CStr(m_SumOfConstraintCounts / m_nLinearSolutionsRun) & ". Time spent on initialisation = " & FUTUREApplication.Instance.LongFormatTimeSpan(timeSpentOnInitialisation) & ". Time spent on calculation = " & FUTUREApplication.Instance.LongFormatTimeSpan(timeSpentOnCalculation) & ". Time spent on submitting results to database queue = " & FUTUREApplication.Instance.LongFormatTimeSpan(TimeSpentOnWritingToDatabase())}
            LogEntryTimings.WriteAndClear()
            LogEntryTimings = Nothing


            ' The profiles write-complete command is submitted whether or not results were
            ' written; the record count is stored only when writing is enabled.
            Dim databaserun As DatabaseRun = Database.DatabaseRunFromId(ID)
            databaserun.SubmitProfilesWriteCompleteCommand()
            If WriteResultsToDbFlag Then
                databaserun.UpdateSizeOfSpectreOrForecastToDB(nTotalResultsRecordsUpdated)
            End If
            databaserun = Nothing

            SubmitLogMessages()
            CalculationInProgress = False
        Catch ex As System.Exception
            CalculationInProgress = False
            ErrorEncounteredDuringCalculation = True
            If UseCompressedProfiles Then
                TrimReportingProfiles()
                If WriteResultsToDbFlag Then
                    WriteResultsToDatabase_Compressed()
                End If
            End If
            SubmitLogMessages()
            Throw
        End Try

    End Sub


End Class
