Imports System.Collections.Concurrent
Imports FUTURES.Core.FUTUREApplication

Partial Public Class Model
    Inherits Run
    Implements IComparable

    Friend ReadOnly Property DataTableOfAllCategoryMembers As DataTable
        Get
            Return m_DataTableOfAllCategoryMembers
        End Get
    End Property


    ''' <summary>
    ''' Make the data in the model anonymous
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Anonymize()
        Dim ReservoirChangeByFactor, WellChangeByFactor As Double

        Dim ListOfHistoricalReservoirs As New Dictionary(Of Reservoir, Double)

        Dim ListOfHistoricalWells As New Dictionary(Of Well, Double)

        Dim rnd As New Random
        ' Scale factor for the whole model, 2^(2u-1) with u in [0, 1), so it lies in [0.5, 2). For
        ' example, u = 0.75 gives 2^0.5 ≈ 1.41. Every reservoir and well factor below is a
        ' multiple of it.
        Dim TotalChangeByFactor As Double = Math.Pow(2, 2 * rnd.NextDouble() - 1)

        Dim NewHist As DatabaseRun = Nothing
        Dim NewWellTests As DatabaseRun = Nothing
        Dim FieldNameCandidate As String = ""
        Dim FirstDate As Date = DateTime.MaxValue
        Dim LastDate As Date = DateTime.MinValue
        Dim ReservoirNameCandidate As String = ""
        Dim WellNameCandidate As String = ""
        Dim WellTestFirstDate As Date = DateTime.MaxValue
        Dim WellTestLastDate As Date = DateTime.MinValue
        Dim SumSizes As Integer = 0
        Dim WellTestSumSizes As Integer = 0
        Dim NetworkNameCandidate As String = ""
        Dim NodeNameCandidate As String = ""
        Dim ProjectGroupNameCandidate As String = ""
        Dim ProjectNameCandidate As String = ""

        If HistoricalSpectre IsNot Nothing Then
            'Create new run for storing historicals
            Dim NewHistorialsRunName As String =
                Me(False).ParentFolder.LongName & "\AnonymizedHistoricals"
            'Find an unused run with this name
            Do
                ' Probe the database until the name is free, incrementing it each time a run with
                ' that name already exists. The new run is only created after the loop, under the
                ' first unused name.
                NewHist = Database.DatabaseRunFromLongName(NewHistorialsRunName)
                If NewHist IsNot Nothing Then
                    NewHistorialsRunName = Utilities.NameIncrementedByOne(NewHistorialsRunName)
                Else
                    Exit Do
                End If
            Loop

            NewHist = New DatabaseRun(Database, NewHistorialsRunName)
            NewHist.SetRunTypetoHistoricalSpectre()
            NewHist.UseCompressedProfiles = HistoricalSpectre.UseCompressedProfiles
        End If

        If WellTestSpectre IsNot Nothing Then
            'Create new run for storing well tests
            Dim NewWellTestsRunName As String =
                Me(False).ParentFolder.LongName & "\AnonymizedWellTests"
            'Find an unused run with this name
            Do
                NewWellTests = Database.DatabaseRunFromLongName(NewWellTestsRunName)
                If NewWellTests IsNot Nothing Then
                    NewWellTestsRunName = Utilities.NameIncrementedByOne(NewWellTestsRunName)
                Else
                    Exit Do
                End If
            Loop

            NewWellTests = New DatabaseRun(Database, NewWellTestsRunName)
            NewWellTests.SetRunTypetoWellTestSpectre()
            NewWellTests.UseCompressedProfiles = WellTestSpectre.UseCompressedProfiles
        End If

        'Set all approvals to working
        ResetAllApprovalsToWorking()

        FieldNameCandidate = "Field_1"
        For Each HCField In HCFields
            ' The same candidate variable is reused on every pass. The name assigned is whatever
            ' NameCheck leaves in it.
            NameCheck(FieldNameCandidate, Nothing, True)
            CType(HCField, EntityInModelWithForecastProfile).Name = FieldNameCandidate
        Next

        ReservoirNameCandidate = "Reservoir_1"
        WellNameCandidate = "Well_1"
        For Each R In Reservoirs
            NameCheck(ReservoirNameCandidate, Nothing, True)
            R.Name = ReservoirNameCandidate

            ' The per-reservoir multiplier 2^(u-1) lies in [0.5, 1), so reservoir factors lie in
            ' [0.25, 2). With total factor 1.41 and u = 0.5, the factor is 1.41 × 0.707 ≈ 1.0.
            ReservoirChangeByFactor = TotalChangeByFactor * Math.Pow(2, rnd.NextDouble - 1)

            For Each res_sc_entity In R.ScenarioEntities
                Dim MB As MatBal = CType(res_sc_entity, ReservoirProperties).MaterialBalance
                ' Only material balances used for reservoir pressure are rebuilt. STOIIP, GIIP and
                ' WIIP are all scaled by the same factor, so their ratios are kept.
                If MB.UseForReservoirPressure Then
                    Dim FGLR As Double
                    ' When the FGLR is not fixed, NaN is passed in its place instead of the stored
                    ' equilibrium ratio.
                    If MB.FixedFGLR Then
                        FGLR = MB.EquilibriumFreeGasLiquidRatio
                    Else
                        FGLR = Double.NaN
                    End If
                    MB.SetupOilGasWaterModel(MB.STOIIP * ReservoirChangeByFactor, MB.GIIP * ReservoirChangeByFactor,
                                             MB.WIIP * ReservoirChangeByFactor, MB.ResTemp, MB.InitResPress,
                                             MB.OilFVF, MB.InitialSolutionGOR, MB.InitialCGR,
                                             MB.BubblePointPressure, MB.OilCompressibilityAboveBubblePt,
                                             MB.PoreCompressibility, FGLR)
                End If
                MB = Nothing
            Next
            ' Iterate over a snapshot, so the loop is unaffected if the well collection changes
            ' while wells are renamed.
            For Each wel As Well In R.WellSegments.ToArray
                ' A further 2^(2u-1) multiplier in [0.5, 2), so a well's factor lies in [0.125, 4)
                ' of the original volumes.
                WellChangeByFactor = ReservoirChangeByFactor * Math.Pow(2, 2 * rnd.NextDouble - 1)
                ' WellNameCandidate is set once before the reservoir loop, so well numbering
                ' continues across reservoirs rather than restarting.
                NameCheck(WellNameCandidate, Nothing, True)

                'Change the volumes of historical production data
                If wel.HistoricalProductionProfile IsNot Nothing _
                    AndAlso wel.HistoricalProductionProfile.NoDataFound = False Then

                    Dim NewProfile As New DatabaseProductionProfile
                    Dim LastRateIndex As Integer = wel.HistoricalProductionProfile.UpperBound
                    ' The new profile gets the same upper bound and dates as the original. Adding
                    ' the original with the factor then yields a scaled copy on identical time
                    ' steps.
                    NewProfile.ReDimArrays(wel.HistoricalProductionProfile.UpperBound, False)
                    wel.HistoricalProductionProfile.DatesArray.CopyTo(NewProfile.DatesArray, 0)

                    NewProfile.AddAnotherProfileToMe(wel.HistoricalProductionProfile, WellChangeByFactor)

                    ' Profiles are written under the new well name, before the well itself is
                    ' renamed.
                    NewProfile.EntityName = WellNameCandidate

                    NewProfile.UpdateDatesOfFirstAndLastData()

                    Dim FirstProductionDateOfThisWell As Date = NewProfile.DateOfFirstProductionOrInjectionData
                    Dim LastProductionDateOfThisWell As Date = NewProfile.DateOfLastProductionOrInjectionData

                    ' FirstDate starts at Date.MaxValue and LastDate at Date.MinValue, so the
                    ' first well with data sets both. If no well has historical data, the run is
                    ' given these extreme values as its start and end dates.
                    If FirstProductionDateOfThisWell < FirstDate Then
                        FirstDate = FirstProductionDateOfThisWell
                    End If

                    If LastProductionDateOfThisWell > LastDate Then
                        LastDate = LastProductionDateOfThisWell
                    End If

                    'Add the profile to the database
                    NewProfile.ParentRun = NewHist
                    ' The sizes returned by each write are summed and recorded later as the size
                    ' of the new run.
                    SumSizes += NewProfile.WriteToDatabaseRunWithTimeStepMerging(NewHist, 0)
                End If

                'Change the volumes of well-test data
                If wel.WellTestProfile IsNot Nothing _
                    AndAlso wel.WellTestProfile.NoDataFound = False Then

                    Dim NewWellTestsProfile As New DatabaseProductionProfile
                    NewWellTestsProfile.RatesCalculatedFromCumulatives = False
                    Dim LastRateIndex As Integer = wel.WellTestProfile.UpperBound
                    NewWellTestsProfile.ReDimArrays(wel.WellTestProfile.UpperBound, False)
                    wel.WellTestProfile.DatesArray.CopyTo(NewWellTestsProfile.DatesArray, 0)

                    NewWellTestsProfile.AddAnotherProfileToMe(wel.WellTestProfile, WellChangeByFactor)

                    NewWellTestsProfile.EntityName = WellNameCandidate

                    NewWellTestsProfile.UpdateDatesOfFirstAndLastData()

                    Dim FirstProductionDateOfThisWell As Date = NewWellTestsProfile.DateOfFirstProductionOrInjectionData
                    Dim LastProductionDateOfThisWell As Date = NewWellTestsProfile.DateOfLastProductionOrInjectionData

                    If FirstProductionDateOfThisWell < WellTestFirstDate Then
                        WellTestFirstDate = FirstProductionDateOfThisWell
                    End If

                    If LastProductionDateOfThisWell > WellTestLastDate Then
                        WellTestLastDate = LastProductionDateOfThisWell
                    End If

                    'Add the profile to the database
                    NewWellTestsProfile.ParentRun = NewWellTests
                    WellTestSumSizes += NewWellTestsProfile.WriteToDatabaseRunWithTimeStepMerging(NewWellTests, 0)
                End If

                'Rename the well to Well_N
                wel.Name = WellNameCandidate

                For Each wel_sc_entity As WellProperties In wel.ScenarioEntities
                    wel_sc_entity.ProductionModel.Annonymize(WellChangeByFactor)
                Next

            Next
        Next

        ' Dates, properties and size are written only after every well has been processed, because
        ' FirstDate, LastDate and SumSizes span all wells.
        If Not (NewHist Is Nothing) Then
            NewHist.SetStartDate(FirstDate)
            NewHist.SetEndDate(LastDate)
            Dim propertiesString As String = "Historical data anonymized on " &
                    Format$(Now(), "d MMM yyyy")
            NewHist.WriteSpectrePropertiesToDB(propertiesString, " Model.Anonymize")
            NewHist.UpdateSizeOfSpectreOrForecastToDB(SumSizes)
            NewHist.SubmitProfilesWriteCompleteCommand()
        End If

        If Not (NewWellTests Is Nothing) Then
            NewWellTests.SetStartDate(WellTestFirstDate)
            NewWellTests.SetEndDate(WellTestLastDate)
            Dim propertiesString As String = "Well-test data anonymized on " &
                    Format$(Now(), "d MMM yyyy")
            NewWellTests.WriteSpectrePropertiesToDB(propertiesString, " Model.Anonymize")
            NewWellTests.UpdateSizeOfSpectreOrForecastToDB(WellTestSumSizes)
            NewWellTests.SubmitProfilesWriteCompleteCommand()
        End If

        NetworkNameCandidate = "Network_1"
        NodeNameCandidate = "Node_1"
        For Each Ntwk In Networks
            NameCheck(NetworkNameCandidate, Nothing, True)
            Ntwk.Name = NetworkNameCandidate
            For Each Node In Ntwk.Nodes
                ' Base nodes keep their names. Only non-base nodes are renumbered.
                If Node.NodeTypeIsBase = False Then
                    NameCheck(NodeNameCandidate, Nothing, True)
                    CType(Node, EntityInModelWithForecastProfile).Name = NodeNameCandidate
                End If
            Next
        Next

        ProjectGroupNameCandidate = "ProjectGroup_1"
        For Each PG In ProjectGroups
            NameCheck(ProjectGroupNameCandidate, Nothing, True)
            CType(PG, EntityInModelWithForecastProfile).Name = ProjectGroupNameCandidate
        Next

        ProjectNameCandidate = "Project_1"
        For Each Proj In Projects
            NameCheck(ProjectNameCandidate, Nothing, True)
            CType(Proj, EntityInModelWithForecastProfile).Name = ProjectNameCandidate
        Next

        ' Iterate over a copy, since Delete may remove the item from the collection being
        ' enumerated. The same applies to planned changes and categorisations.
        For Each Curb In Curbs.ToArray
            Curb.Delete(Nothing)
        Next
        For Each PC In PlannedChanges.ToArray
            PC.Delete(Nothing)
        Next

        For Each C In Categorisations.ToArray
            C.Delete(Nothing)
        Next


        ' Other anonymizing work runs between submitting the write-complete command and this wait.
        ' The model is pointed at the new runs only after their profiles are written.
        If Not (NewHist Is Nothing) Then
            NewHist.PauseUntilProfilesWriteExecuted()
            HistoricalSpectreID = NewHist.ID
        End If
        If Not (NewWellTests Is Nothing) Then
            NewWellTests.PauseUntilProfilesWriteExecuted()
            WellTestSpectreID = NewWellTests.ID
        End If

        Name = "Anonymized Model " & Now.ToString("yyyy-MM-dd")
    End Sub

    ''' <summary>
    ''' This routine should not be needed.  Since Forecast roll-up also rolls up forecast run info, then that should be used elsewhere, rather than this
    ''' This routine should be used for info that needs to be obtained quickly when a model set is opened
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub GetDataTableOfAllCategoryMembers()
        ' Single quotes in the run ID are doubled so the ID stays inside the SQL literal. A
        ' Nothing ID becomes an empty string.
        Dim SQLSt As String = "SELECT Category, Entity FROM CategoryMembership WHERE  Run = '" & If(DatabaseRunOpenedFromID, "").Replace("'", "''") & "' ORDER BY Category"

        m_DataTableOfAllCategoryMembers = Database.OpenDataTable(SQLSt, Nothing)

    End Sub

    Friend Sub DisposeOfDataTableOfAllCategoryMembers()
        ' Must follow GetDataTableOfAllCategoryMembers. Calling it again while the field is
        ' Nothing throws NullReferenceException.
        m_DataTableOfAllCategoryMembers.Dispose()
        m_DataTableOfAllCategoryMembers = Nothing

    End Sub

    Friend Sub AddForecastToQueueForRollUp(ByVal ForecastRunToAdd As ForecastRun)
        ' The queue is replaced at the start of each Calculate, so anything enqueued before then
        ' is discarded. ConcurrentQueue allows calculation tasks to enqueue concurrently.
        m_ForecastsAwaitingRollup.Enqueue(ForecastRunToAdd)
    End Sub

    ''' <summary>
    ''' Delete all forecast runs that are not required (e.g. could have been left as default because of the roll-up)
    ''' This can apply when forecasts are solely saved to the database
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub DeleteUnneededForecastRuns()
        If ForecastOutputOption = ForecastOutputOptions.OnlyToDatabase Then
            For Each FD In ForecastDefinitions
                FD.DeleteForecastRunIfNotNeeded()
            Next
        End If
    End Sub

    Private Function IsSubjectToProfessionalLicenceRestrictions() As Boolean
        Dim Restricted As Boolean = False
        If FUTUREApplication.Instance.LicenceLevelHeld = LicenceLevels.Professional Then
            Const MaxAllowedNumberOfEntities As Integer = 25
            ' The limit is exceeded strictly: 26 wells triggers it, 25 does not. Or does not
            ' short-circuit, so all five counts are evaluated.
            If WellElements.Count > MaxAllowedNumberOfEntities _
                Or NonBaseNodes.Count > MaxAllowedNumberOfEntities _
                Or Reservoirs.Count > MaxAllowedNumberOfEntities _
                Or PlannedChanges.Count > MaxAllowedNumberOfEntities _
                Or Curbs.Count > MaxAllowedNumberOfEntities Then
                Restricted = True
            End If
        End If
        Return Restricted
    End Function

    ''' <summary>
    ''' Returns true if professional license restriction is needed
    ''' </summary>
    ''' <returns></returns>
    Public Function IsProfessionalLicenseRestrictionNeeded() As Boolean
        Dim Restricted As Boolean = False
        ' A restriction is needed only when the model is over the size limit and also uses a
        ' premium feature: stochastic sums, roll-ups or pressure calculation.
        If IsSubjectToProfessionalLicenceRestrictions() = False Then
            Restricted = False
        Else
            'Determine whether any calculations or forecasts require Premium level
            For Each FD In ForecastDefinitions
                If FD.IsUsingStochasticCalculations = True Or FD.IsRollup = True Then
                    Restricted = True
                    Exit For
                End If
            Next

            If Restricted = False Then
                For Each Node In GetAllNodesAndWells()
                    For Each Node_SC In Node.ScenarioEntities
                        If CType(Node_SC, NodeProperties).IsCalculatingPressures Then
                            Restricted = True
                            Exit For
                        End If
                    Next
                    If Restricted Then
                        Exit For
                    End If
                Next
            End If
        End If
        Return Restricted
    End Function

    Private Sub ApplyProfessionalLicenceRestrictions()
        ' Turns off the same three feature groups that IsProfessionalLicenseRestrictionNeeded
        ' tests for.
        For Each FD In ForecastDefinitions
            If FD.IsRollup = True Then
                FD.IsRollup = False
            End If

            If FD.IsUsingStochasticCalculations = True Then
                FD.DurationsSumProbability = Double.NaN
                FD.RatesSumProbability = Double.NaN
                FD.ReservesSumProbability = Double.NaN
            End If
        Next

        For Each Node In GetAllNodesAndWells()
            For Each Node_SC In Node.ScenarioEntities
                CType(Node_SC, NodeProperties).PressureCalcType = NodeProperties.PressureCalcTypes.None
            Next
        Next
    End Sub

    ''' <summary>
    ''' Routine to be run prior to calculations
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub InitialiseForCalculation(ByVal RemovePressureStochasticAndIncrementalCalculationsIfNecessary As Boolean)
        ' Privileges and the presence of forecasts are checked before anything is changed.
        If Database.CalculatePrivs = False Then
            Throw New ApplicationException("You do not have 'Calculate Forecasts' privileges in the database '" & Database.Address & "'. (For more information, click on Main Menu > Database > Users and Administrators).")
        End If


        If ForecastDefinitions.Count = 0 Then
            Throw New ApplicationException("You need to define at least one Forecast (click on Main Menu > Forecasts > Add/Edit Forecasts).")
        End If

        If IsProfessionalLicenseRestrictionNeeded() Then
            If RemovePressureStochasticAndIncrementalCalculationsIfNecessary Then
                ApplyProfessionalLicenceRestrictions()
            Else
                ' When restrictions apply and may not be removed, the remaining preparation below
                ' is skipped.
                Exit Sub
            End If
        End If


        For Each Ntwk In Networks
            Ntwk.RefreshNodeGenerations()

            'Ensure the nodes are sorted so that they can be calculated in order of rank
            'Initially sort by generation.  Nodes with no generation will be at the top of the list.
            'Then sort by name, so that when solving networks, we solve in number order (e.g. Node_11 is solved before Node_2).
            Ntwk.Nodes.Sort(Function(x, y)
                                ' List.Sort is not stable, so nodes equal in both generation and
                                ' name may come out in any order.
                                Dim result As Integer = x.Generation.CompareTo(y.Generation)
                                If result = 0 Then
                                    result = String.Compare(x.Name,
                                                            y.Name,
                                                            StringComparison.CurrentCultureIgnoreCase)
                                End If
                                Return result
                            End Function
            )
        Next

        'Ensures that aggregated rates match cumulatives and the product of the two calculations
        m_cutAndRateDeclineSettingToRestore = FUTUREApplication.Instance.CoreSettings.AllowRateAndCutDeclinesToChangeEachOthersURs
        ' The previous value is saved here and restored near the end of Calculate.
        FUTUREApplication.Instance.CoreSettings.AllowRateAndCutDeclinesToChangeEachOthersURs = True

        ErrorEncounteredDuringCalculation = False
        ProblemsEncounteredDuringCalculation = False
        MinorProblemsEncounteredDuringCalculations = False

        TimeSteps.CreateArraysOfAllStepDates()

        ' The field is read once into a local, since the thread's Finally clears it.
        Dim historicalsThread As System.Threading.Thread = m_ThreadForReadingWellHistoricals
        If Not historicalsThread Is Nothing Then
            ' Wait for the background read of well historicals, because the cumulatives read next
            ' depend on them.
            historicalsThread.Join()
        End If

        ReadCumsAtPredStartFromHist()


        'Read the historical profile of each reservoir
        'only if reservoir pressures are calculated
        For Each R In Reservoirs
            Dim OneOrMoreScenarioEntitiesCalculateReservoirPressures As Boolean = False
            For Each R_Scenario_Entity In R.ScenarioEntities
                If CType(R_Scenario_Entity, ReservoirProperties).MaterialBalance.UseForReservoirPressure Then
                    OneOrMoreScenarioEntitiesCalculateReservoirPressures = True
                    Exit For
                End If
            Next

            If OneOrMoreScenarioEntitiesCalculateReservoirPressures Then
                ' The property is read only so the profile is loaded before calculation. The local
                ' variable is not used.
                Dim hist As DatabaseProductionProfile = R.HistoricalProductionProfile
            End If
        Next
    End Sub

    Public Function Calculate(starttime As DateTime, ByVal progress As IProgress(Of (s1 As Integer, s2 As String)), ByVal RemovePressureStochasticAndIncrementalCalculationsIfNecessary As Boolean, ct As System.Threading.CancellationToken) As Boolean
        'Set the cancellation token and initialise variables
        m_CalculateCancellationToken = ct
        ' May throw before the queues are created. In that case no tasks are started.
        InitialiseForCalculation(RemovePressureStochasticAndIncrementalCalculationsIfNecessary)

        'Initialise queue of Forecast definitions waiting to processed
        m_ForecastDefsAwaitingCalculation = New ConcurrentQueue(Of ForecastDefinition)
        m_ForecastsAwaitingRollup = New ConcurrentQueue(Of ForecastRun)

        ResetToZeroTimeSpentOnWritingToDatabase()

        'Add forecasts to the queue of those to be calculated
        Dim FD As ForecastDefinition

        For Each Ntwk In Networks
            For Each Nd In Ntwk.Nodes
                ' Wells are excluded. Their ConstraintsEffect is left as it is.
                If Not TypeOf Nd Is Well Then
                    'This must be done early so that results can be used when calculating submodels involving pressures
                    Nd.ConstraintsEffect = Node.ConstraintsEffects.Unknown
                End If
            Next
        Next

        FUTUREApplication.ChangeStatusMessage("Calculating", -1)
        progress.Report((-1, $"Calculating '{Name}' ..."))

        'Attempt to read the Table-related production table data.  
        'This is important to load the data into reporting Database before the 'master' Calculation.Calculate thread starts, so that two threads do not try to load it at the same time
        'Since the table data may also be used for network flow modelling in stochastic scenarios, the table data should be read before the forecast scenario threads are started
        For Each Reservoir In Reservoirs
            For Each ReservoirWell In Reservoir.WellSegments
                For Each WellScenario In ReservoirWell.ScenarioEntities
                    Dim WS As WellProperties = CType(WellScenario, WellProperties)
                    If WS.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table And WS.ProductionModel.TableIsAdjustable = False Then
                        Try
                            ' Reading NoDataAvailable forces the table to load. The empty body is
                            ' intended, and a failure is reported without stopping the
                            ' calculation.
                            If WS.ProductionModel.Table.NoDataAvailable Then

                            End If
                        Catch ex As Exception
                            progress.Report((-1, $"Exception encountered while trying to read production table for well '{WS.Name}' in scenario '{WS.ParentScenario.ScenarioName}'"))
                        End Try
                    End If
                    WS = Nothing
                Next

            Next
        Next
        progress.Report((-1, "Table production data validated"))

        Dim RollupForecasts As New List(Of ForecastDefinition)

        For Each FD In ForecastDefinitions
            'Delete any unnecessary forecast run
            FD.DeleteForecastRun()

            If FD.Enabled Then
                FD.AwaitingCompletionOfCalculations = True

                If FD.IsRollup Then
                    RollupForecasts.Add(FD)
                Else
                    ' Queue order is each stand-alone forecast followed by its enabled variants.
                    If FD.IsVariant = False _
                    And FD.ParentRollupForecastDefinitionIfEnabled Is Nothing Then
                        'Cannot queue a variant, or a child of a roll-up for calculation separately from the roll-up itself
                        m_ForecastDefsAwaitingCalculation.Enqueue(FD)
                        For Each VariantFC In FD.GetVariantForecastDefinitions
                            If VariantFC.Enabled Then
                                m_ForecastDefsAwaitingCalculation.Enqueue(VariantFC)
                            End If
                        Next
                    End If
                End If
            End If
        Next

        progress.Report((-1, "Forecast queue created"))

        GC.Collect()

        For Each RollupFD In RollupForecasts
            RollupFD.AwaitingCompletionOfRollUpCalculations = True
            RollupFD.SetUpForecastRunIfNecessary()
            RollupFD.ForecastRun.SetUpRollup()

            ' Tranches and their variants are enqueued before the roll-up itself, so they are
            ' dequeued first. Several tasks draining the queue do not guarantee they finish first.
            For Each TrancheForecastDefinition In RollupFD.GetRollupTrancheForecastDefinitions
                TrancheForecastDefinition.AwaitingCompletionOfRollUpCalculations = True
                m_ForecastDefsAwaitingCalculation.Enqueue(TrancheForecastDefinition)
                For Each VariantFC In TrancheForecastDefinition.GetVariantForecastDefinitions
                    If VariantFC.Enabled Then
                        m_ForecastDefsAwaitingCalculation.Enqueue(VariantFC)
                    End If
                Next
            Next

            m_ForecastDefsAwaitingCalculation.Enqueue(RollupFD)

            'If the forecast has variant forecasts (other than those used for roll-up), these must be queued for calculation
            For Each VariantFC In RollupFD.GetVariantForecastDefinitions
                If VariantFC.Enabled Then
                    m_ForecastDefsAwaitingCalculation.Enqueue(VariantFC)

                    If VariantSalesFlag Then
                        VariantFC.AwaitingCompletionOfRollUpCalculations = True
                        VariantFC.SetUpForecastRunIfNecessary()
                        VariantFC.ForecastRun.SetUpRollup()
                    End If
                End If
            Next

        Next

        If RollupForecasts.Count > 0 Then
            progress.Report((-1, "Forecast rollups enqueued"))
        End If

        ' Difference forecasts are not queued, so they alone do not prevent this exception.
        If m_ForecastDefsAwaitingCalculation.IsEmpty Then
            Throw New ApplicationException("All Forecasts are currently disabled")
        End If

        'Start up the sub-threads
        CalculationTasks = New List(Of System.Threading.Tasks.Task)

        ' Each worker task runs the same loop over the shared queue. One further task, added
        ' below, writes queued data to the database.
        For ThreadCounter As Integer = 1 To GetNumberOfCalculationThreadsToBeUsed()
            CalculationTasks.Add(System.Threading.Tasks.Task.Run(Sub() CalculateForecastsFromThoseAwaiting(ct), ct))
        Next

        'Handle the difference forecasts with incremental sales now, if they are required
        For Each DiffFC In DifferenceForecasts
            If DiffFC.Enabled Then
                DiffFC.AwaitingCompletionOfCalculations = True
                DiffFC.WriteRunInformationToDatabase()
            End If
        Next

        ' The writer task is included in CalculationTasks, so the wait below also waits for it.
        CalculationTasks.Add(System.Threading.Tasks.Task.Run(Sub() WriteQueuedDataToDatabase(ct), ct))


        Dim OneOrMorePartsStillLeftToCalculate As Boolean
        Do
            Threading.Thread.Sleep(100)
            OneOrMorePartsStillLeftToCalculate = False
            For Each calcTask In CalculationTasks
                If calcTask.IsCompleted = False Then
                    OneOrMorePartsStillLeftToCalculate = True
                    Exit For
                End If
            Next
        Loop Until Not OneOrMorePartsStillLeftToCalculate Or (CalculationCancelledByUser And ct.IsCancellationRequested)

        progress.Report((100, "Finalizing calculations..."))

        'Set the queue to nothing since it is no longer required
        m_ForecastDefsAwaitingCalculation = Nothing

        ' Node constraint effects and difference forecasts are finalized only after a run with no
        ' cancellation and no error.
        If Not (CalculationCancelledByUser Or ErrorEncounteredDuringCalculation) Then
            'Calculate the functions that depend on the results of other forecasts (e.g. difference forecasts and roll-up forecasts)
            'Roll-up forecasts are calculated as forecasts are individually completed

            progress.Report((100, "Finalizing Roll-Up calculations..."))
            'Once all networks are solved, the final NCEs will be known
            WriteNodeConstraintsEffectsToDatabase()

            'Difference calcs with incremental sales
            Try

                progress.Report((100, "Finalizing difference calculations..."))

                CalculateDifferenceForecastsWithIncrementalSales(ct)

            Catch ex As Exception
                ErrorEncounteredDuringCalculation = True
                Utilities.ErrorsFromCoreApp(False, ex, "", Nothing)
            End Try
        End If

        'Delete any forecast runs that may need to be deleted (e.g. to be replaced by the forecast run associated with a roll-up with the same (default) name
        progress.Report((100, "Cleaning up profiles..."))

        If ForecastOutputOption = ForecastOutputOptions.OnlyToDatabase Then
            'Delete all forecasts from the memory, but retain in the database
            For Each fcst In ForecastDefinitions
                fcst.DeleteForecastRun()
            Next

        Else
            'In FUTURES 3.2.2, for each forecast being calculated we compile profiles for total oil, total gas, etc across the forecast
            'After this is done for each forecast, we also compile profiles for each segment, and the total of each type of entity for each forecast.
            'If the segment-level profiles for a forecast are being saved to disk , this data is then deleted
            For Each fcst In ForecastDefinitions
                fcst.DeleteUnneededProfiles()
            Next
        End If

        'Clean up probability arrays not needed
        If Not (m_ScenariosInOrderOfIncreasingReservesProbability Is Nothing) Then
            m_ScenariosInOrderOfIncreasingReservesProbability.Clear()
            m_ScenariosInOrderOfIncreasingReservesProbability = Nothing
        End If

        If Not (m_ScenariosInOrderOfIncreasingDurationProbability Is Nothing) Then
            m_ScenariosInOrderOfIncreasingDurationProbability.Clear()
            m_ScenariosInOrderOfIncreasingDurationProbability = Nothing
        End If

        If Not (m_ScenariosInOrderOfIncreasingRatesProbability Is Nothing) Then
            m_ScenariosInOrderOfIncreasingRatesProbability.Clear()
            m_ScenariosInOrderOfIncreasingRatesProbability = Nothing
        End If

        ' Restores the value saved in InitialiseForCalculation.
        FUTUREApplication.Instance.CoreSettings.AllowRateAndCutDeclinesToChangeEachOthersURs = m_cutAndRateDeclineSettingToRestore

        progress.Report((100, "Cleaning up memory..."))
        ' Non-blocking and non-compacting, so finishing the calculation is not held up by a full
        ' collection.
        GC.Collect(GC.MaxGeneration, GCCollectionMode.Optimized, blocking:=False, compacting:=False)

        'Update the indicators on the forecast form to show node constraint effects
        progress.Report((100, "Updating bottleneck indicators..."))
        For Each Ntwk In Networks
            For Each Node In Ntwk.Nodes
                Node.NotifyPropertyChanged("ConstraintsEffect")
            Next
        Next

        Database.RaiseGuiNeedsUpdatingEvent(Me)

        'Write results to Log file
        If CalculationCancelledByUser = False Then
            progress.Report((100, "Preparing log file..."))
            Dim ResultString As String
            Dim TimeDiff As TimeSpan = Now - starttime
            Dim TimeNow As String = "The total time taken was " & FUTUREApplication.Instance.LongFormatTimeSpan(TimeDiff) & ". "
            ' In the plain success branch, error_type keeps its default, which is the enum's zero
            ' value.
            Dim error_type As LogEntryTypes
            If ErrorEncounteredDuringCalculation Then
                ResultString = "Model calculations ended. Errors were encountered.  " & TimeNow
                error_type = LogEntryTypes.Calculation_Error
            ElseIf ProblemsEncounteredDuringCalculation Then
                ResultString = "Model calculations completed, but encountered problems (e.g. network solution problems that needed nodes to be shut-in, or problems with the allocation of incremental sales)." & TimeNow
                error_type = LogEntryTypes.Calculation_Problem
            ElseIf MinorProblemsEncounteredDuringCalculations Then
                ResultString = "Model calculations completed, with some minor network flow convergence problems. " & TimeNow
                error_type = LogEntryTypes.Calculation_Warning
            Else
                ResultString = "Model calculations completed. " & TimeNow
            End If

            Dim LinearsolverString As String = LinearSolverToLongString & " linear solver was used. "

            Dim FinalString As String = ResultString & LinearsolverString

            progress.Report((100, "Writing log file..."))
            Dim ResultLogEntry As New LogEntry With {.AboutRun = Me, .EntryType = error_type, .TextOfEntry = FinalString}
            ResultLogEntry.WriteAndClear()
        Else
            progress.Report((100, "Writing log file..."))
            Dim CancelLogEntry As New LogEntry With {.AboutRun = Me, .TextOfEntry = "Calculations cancelled by user. "}
            CancelLogEntry.WriteAndClear()
        End If

        FUTUREApplication.ChangeStatusMessage("Ready", -1)

        ' This is the only return. Failures show up as exceptions or through the error and problem
        ' flags.
        Return True

    End Function

    ''' <summary>
    ''' Sets ActiveNetwork to be the next Network
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub NextNetwork()
        ' Does nothing when there is no active network.
        If m_ActiveNetwork IsNot Nothing Then
            Dim ActiveNetworkIndex As Integer
            Dim ActiveNetworkFound As Boolean = False
            For ActiveNetworkIndex = 0 To Networks.Count - 1
                If Networks(ActiveNetworkIndex) Is m_ActiveNetwork Then
                    'Active Network found
                    ActiveNetworkFound = True
                    Exit For
                End If
            Next

            If ActiveNetworkFound Then
                'Set the ActiveNetwork to the next one
                ActiveNetworkIndex += 1
                ' Wraps around. With 3 networks and the active one at index 2, the next is index
                ' 0.
                If ActiveNetworkIndex > Networks.Count - 1 Then
                    'Loop to the first node
                    ActiveNetworkIndex = 0
                End If
                ActiveNetwork = Networks(ActiveNetworkIndex)
            Else
                ' The active network should always be one of Networks. Otherwise an assertion is
                ' raised and ActiveNetwork is left unchanged.
                Trace.Assert(False, "Active Network does not belong to Run")
            End If
        End If

    End Sub

End Class
