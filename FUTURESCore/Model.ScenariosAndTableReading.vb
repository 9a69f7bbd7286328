' Model construction, the scenario helpers and the background loading of model data. The
' constructor registers every Model that is not a ForecastRun with the application and seeds the
' default lists and permissions. The scenario members create, copy, find and order scenarios, and
' each probability ordering is kept in a field once it has been computed.
' GetNumberOfCalculationThreadsToBeUsed sizes forecast parallelism from the pending work, the
' memory estimate in MemoryRequiredPerForecast and a configured cap. Two background threads read
' lazily loaded data: the historicals thread is stored in a field so that
' PopulateTablesFromDatabase can join it before reading tables, pipelines and head-node
' historicals.
Option Strict On

Imports System.Threading
Imports FutureUtilities

Partial Public Class Model
    Inherits Run
    Implements IComparable

    Friend Sub New()
        MyBase.New()

        ' ForecastRun instances are kept out of the application's model list, so they also do not
        ' raise the count used in the default name below.
        If Not TypeOf Me Is ForecastRun Then
            FUTUREApplication.Instance.Models.Add(Me)
        End If
        m_ReservoirsContainer = New ReservoirsContainer(Me)
        ' The count is read after this model has been added. If two models are already registered,
        ' the new one becomes the third and is named Model_3.
        Name = "Model_" & FUTUREApplication.Instance.Models.Count
        With m_Currencies
            .Add("$ MM")
            .Add("£ MM")
            .Add("€ MM")
            .Add("USD")
            .Add("DKK")
            .Add("GBP")
            .Add("EUR")
        End With
        With m_CashFlows
            .Add("CAPEX")
            .Add("OPEX")
            .Add("REVENUE")
        End With
        SetFieldUnits()
        ' Read and write access both start as public.
        m_ReadPermissionRule = DatabaseItem.RunPermissionRules.ftPublic
        m_WritePermissionRule = DatabaseItem.RunPermissionRules.ftPublic
        ' This block runs only when the exact type is Model, not a subclass. Time steps start on
        ' day 1 of the current month, and the specification ends 15 years after that same day 1.
        If Me.GetType Is GetType(Model) Then
            Dim StartOfMonth As New DateTime(Today.Year, Today.Month, 1)
            TimeSteps.StartDate = StartOfMonth
            Dim StepsSpecification As New SetOfTimeStepsSpecifications.TimeStepsSpecification(TimeSteps)
            StepsSpecification.EndDate = DateAdd(DateInterval.Year, 15, StartOfMonth)
        End If

    End Sub
    Public ReadOnly Property MyReservoirsContainer() As ReservoirsContainer
        Get
            Return m_ReservoirsContainer
        End Get
    End Property
 
    ''' <summary>
    ''' Builds a minimal starting structure: a "Base" scenario, a production network with a named
    ''' head node, one reservoir, a well linked to both the head node and the reservoir, and a
    ''' "BaseCase" forecast definition. The locals are not returned or stored here, so the new
    ''' objects are reachable only through what their constructors do with Me.
    ''' </summary>
    Public Sub SetUpScenarioNetworkEtcForNewRun()

        Dim sc As Scenario
        Dim net As Network
        Dim res As Reservoir
        Dim ForecastDef As ForecastDefinition

        sc = New Scenario(Me)
        sc.ScenarioName = "Base"
        net = New Network(Me, "Production Network 1", NetworkTypeList.ftProduction)
        net.CreateHeadNode()
        net.HeadNode.Name = "Head Node"
        res = New Reservoir(Me, "Reservoir 1")
        Dim NewWell As New Well(net.HeadNode, res, "NewWell_1")
        ForecastDef = New ForecastDefinition(Me, "BaseCase")

    End Sub

    ''' <summary>
    ''' A null, empty or whitespace name leaves the name given by the Scenario constructor. Settings
    ''' are copied from the given base scenario if there is one, otherwise from the first existing
    ''' scenario; with neither, nothing is copied.
    ''' </summary>
    Public Function AddNewScenario(ByVal nameToApply As String, Optional ByVal ScenarioUsedAsBase As Scenario = Nothing) As Scenario

        Dim newSc As Scenario = New Scenario(Me)
        If Not String.IsNullOrWhiteSpace(nameToApply) Then
            newSc.ScenarioName = nameToApply
        End If
        If ScenarioUsedAsBase IsNot Nothing Then
            ScenarioUsedAsBase.CopySettingsTo(newSc)
        ElseIf Me.Scenarios.Any Then
            Me.Scenarios.First.CopySettingsTo(newSc)
        End If

        Return newSc

    End Function

    Public ReadOnly Property ScenariosInOrderOfIncreasingReservesProbability() As List(Of Scenario)
        Get

            ' The ordering is computed on first access and then returned from the field. This
            ' getter never recomputes it while the field is set.
            If m_ScenariosInOrderOfIncreasingReservesProbability Is Nothing Then
                'Use System.Reflection to get ReservesProbability property of scenario
                m_ScenariosInOrderOfIncreasingReservesProbability = GetScenariosInOrderOfIncreasingProperty(GetType(Scenario).GetProperty("ReservesProbability"))
            End If
            Return m_ScenariosInOrderOfIncreasingReservesProbability
        End Get
    End Property

    Public ReadOnly Property ScenariosInOrderOfIncreasingRatesProbability() As List(Of Scenario)
        Get

            ' Same caching as the reserves ordering, applied to RatesProbability.
            If m_ScenariosInOrderOfIncreasingRatesProbability Is Nothing Then
                'Use System.Reflection to get RatesProbability property of scenario
                m_ScenariosInOrderOfIncreasingRatesProbability = GetScenariosInOrderOfIncreasingProperty(GetType(Scenario).GetProperty("RatesProbability"))
            End If
            Return m_ScenariosInOrderOfIncreasingRatesProbability
        End Get
    End Property

    Public ReadOnly Property ScenariosInOrderOfIncreasingDurationsProbability() As List(Of Scenario)
        Get

            ' Same caching again, applied to DurationsProbability.
            If m_ScenariosInOrderOfIncreasingDurationProbability Is Nothing Then
                'Use System.Reflection to get DurationsProbability property of scenario
                m_ScenariosInOrderOfIncreasingDurationProbability = GetScenariosInOrderOfIncreasingProperty(GetType(Scenario).GetProperty("DurationsProbability"))
            End If
            Return m_ScenariosInOrderOfIncreasingDurationProbability
        End Get
    End Property

    ''' <summary>
    ''' Insertion sort by a Double property read through reflection. ForProperty must name a
    ''' readable property of Scenario whose value converts to Double.
    ''' </summary>
    Private Function GetScenariosInOrderOfIncreasingProperty(ByVal ForProperty As System.Reflection.PropertyInfo) As List(Of Scenario)
        'THIS ROUTINE COULD BE MORE EFFICIENT, BUT RATHER COMPLICATED THAT WAY SO LEAVE AT MOMENT

        Dim sortedScenarios As New List(Of Scenario)
        For Each sc As Scenario In Me.Scenarios
            Dim prob As Double = CType(ForProperty.GetValue(sc), Double)
            ' Scenarios whose value is NaN are left out of the result completely.
            If Not Double.IsNaN(prob) Then
                Dim scenarioInserted As Boolean = False
                For i As Integer = 0 To sortedScenarios.Count - 1
                    ' A strict less-than places a new scenario after any existing entries with an
                    ' equal value, so ties keep their order from Scenarios. For values 0.5, 0.1,
                    ' NaN, 0.5 the result is 0.1, then the first 0.5, then the second 0.5.
                    If prob < CType(ForProperty.GetValue(sortedScenarios.Item(i)), Double) Then
                        sortedScenarios.Insert(i, sc)
                        scenarioInserted = True
                        Exit For
                    End If
                Next
                If Not scenarioInserted Then
                    sortedScenarios.Add(sc)
                End If
            End If
        Next

        Return sortedScenarios

    End Function

    ''' <summary>
    ''' Returns a new list of the editable scenarios, in the same order as Scenarios.
    ''' </summary>
    Public Function GetEditableScenarios() As List(Of Scenario)

        Dim editableScenarios As New List(Of Scenario)
        For Each s As Scenario In Me.Scenarios
            If s.IsEditable Then editableScenarios.Add(s)
        Next

        Return editableScenarios

    End Function

    ''' <summary>
    ''' Counts the editable scenarios one by one on every read, without building a list.
    ''' </summary>
    Public ReadOnly Property CountOfEditableScenarios() As Integer
        Get
            Dim countOf As Integer
            For Each sc In Me.Scenarios
                If sc.IsEditable Then countOf += 1
            Next

            Return countOf

        End Get
    End Property

    Public Function ScenarioFoundFromName(ByVal NameOfScenario As String) As Scenario

        ' Only the argument is trimmed. Stored names are compared exactly as they are, the first
        ' match is returned, and Nothing is returned when no name matches.
        NameOfScenario = Trim(NameOfScenario)

        For Each sc As Scenario In Me.Scenarios

            If sc.ScenarioName = NameOfScenario Then
                Return sc
            End If

        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' The lookup trims the name, but a new scenario receives the untrimmed argument. A
    ''' whitespace-only name that matches no scenario creates one that keeps its default name.
    ''' </summary>
    Public Function FindOrCreateScenario(ByVal nameOfScenario As String) As Scenario
        Dim newSc As Scenario = Me.ScenarioFoundFromName(nameOfScenario)
        If newSc Is Nothing Then
            newSc = AddNewScenario(nameOfScenario)
        End If
        Return newSc
    End Function

    ''' <summary>
    ''' Counts only the forecast definitions whose ReportImpactsFlag is set.
    ''' </summary>
    Public ReadOnly Property NumberOfForecastsReportingImpacts() As Integer
        Get
            Dim i As Integer
            For Each ForecastDef As ForecastDefinition In Me.ForecastDefinitions
                If ForecastDef.ReportImpactsFlag Then
                    i += 1
                End If
            Next

            Return i

        End Get
    End Property
    Friend Function GetNumberOfCalculationThreadsToBeUsed() As Integer
        Dim TotalNumberOfCalculations As Integer
        ' When background SQL threads are off, the result is always a single thread, whatever the
        ' memory or pending work.
        If Not Database.BackgroundSqlThreadsToBeUsed Then
            Return 1
        End If

        TotalNumberOfCalculations = m_ForecastDefsAwaitingCalculation.Count

        If MemoryRequiredPerForecast > 0 Then
            ' Integer division gives how many forecasts fit in available memory, and one
            ' forecast's share is held back. For example, available 4,500,000 with 1,000,000 per
            ' forecast gives 4 - 1 = 3 threads.
            Dim NumberOfThreadsAllowedForMemoryReasons As Integer = CInt(FUTUREApplication.GetMemoryAvailable() \ MemoryRequiredPerForecast) - 1
            If NumberOfThreadsAllowedForMemoryReasons < TotalNumberOfCalculations Then
                ' Forces a blocking, compacting collection of all generations, then measures
                ' memory again before reducing parallelism.
                System.GC.Collect(System.GC.MaxGeneration, GCCollectionMode.Forced, True, True)
                NumberOfThreadsAllowedForMemoryReasons = CInt(FUTUREApplication.GetMemoryAvailable() \ MemoryRequiredPerForecast) - 1
                If NumberOfThreadsAllowedForMemoryReasons < TotalNumberOfCalculations Then
                    ' If results must stay only in memory and memory is still short, the method
                    ' throws. Otherwise output is switched to the database and the count is cut to
                    ' what fits; with 8 pending and 3 allowed, it runs 3 threads.
                    If Me.ForecastOutputOption = ForecastOutputOptions.OnlyToMemory Then
                        Throw New ApplicationException("Insufficient memory (RAM) to hold Forecast results, so these need to be written to database.")
                    End If
                    Me.ForecastOutputOption = ForecastOutputOptions.OnlyToDatabase


                    TotalNumberOfCalculations = NumberOfThreadsAllowedForMemoryReasons
                End If
            End If
        End If

        ' The configured maximum applies after any memory limit.
        If TotalNumberOfCalculations > FUTUREApplication.Instance.CoreSettings.MaxNumberOfCalculationThreads Then
            TotalNumberOfCalculations = FUTUREApplication.Instance.CoreSettings.MaxNumberOfCalculationThreads
        End If

        ' The floor of 1 covers no pending forecasts, or a memory result of zero or -1 when
        ' available memory is below one forecast's requirement.
        If TotalNumberOfCalculations < 1 Then
            TotalNumberOfCalculations = 1
        End If

        Return TotalNumberOfCalculations

    End Function
    ''' <summary>
    ''' Estimate of 10000 per well element per time step, in the units GetMemoryAvailable returns.
    ''' For example, 50 wells and 180 steps give 90,000,000. With no wells or no steps it is 0, and
    ''' the memory check in GetNumberOfCalculationThreadsToBeUsed is skipped.
    ''' </summary>
    Friend ReadOnly Property MemoryRequiredPerForecast() As ULong
        Get
            'WARNING: IF THIS ROUTINE IS CHANGED, THEN IT SHOULD BE REVIEWED TO CONSIDER CHANGING THE MEMORY TO ALLOW FOR FORECAST PROFILING (SEE getMemoryAvailableForForecastProfiling method)
            Return CULng(10000UL * Me.WellElements.Count * Me.TimeSteps.NumberOfAllSteps)
        End Get

    End Property

    Public Property ActiveScenario() As Scenario
        Get
            ' A missing or non-editable active scenario is replaced by the first editable scenario
            ' in Scenarios, or by Nothing if none is editable. This replacement is stored without
            ' raising either event.
            If m_ActiveScenario Is Nothing OrElse m_ActiveScenario.IsEditable = False Then
                m_ActiveScenario = Nothing
                For Each sc As Scenario In Me.Scenarios
                    If sc.IsEditable Then
                        m_ActiveScenario = sc
                        Exit For
                    End If
                Next
            End If

            Return m_ActiveScenario

        End Get
        Set(ByVal value As Scenario)
            Dim e As New System.ComponentModel.CancelEventArgs
            ' Assigning the same instance does nothing. Otherwise handlers of
            ' ActiveScenarioChanging can cancel through e.Cancel, and ActiveScenarioChanged is
            ' raised only after the field changes. The setter accepts a non-editable scenario, but
            ' the next read of the getter replaces it.
            If Not m_ActiveScenario Is value Then
                RaiseEvent ActiveScenarioChanging(Me, e)
                If Not e.Cancel Then
                    m_ActiveScenario = value
                    RaiseEvent ActiveScenarioChanged(Me, New System.EventArgs)
                End If
            End If

        End Set
    End Property

    Public Function ScenarioNamesMatch(AnotherModel As Model) As Boolean

        ' With scenario mapping in use, names are treated as matching even when AnotherModel is
        ' Nothing.
        If UseScenarioMappingForGUICopy Then
            Return True
        End If
        If AnotherModel Is Nothing Then
            Return False
        End If
        If AnotherModel Is Me Then
            Return True
        End If
        If AnotherModel.Scenarios.Count <> Me.Scenarios.Count Then
            Return False
        End If
        'Confirm that every scenario in me is in anotherModel - given that the number is the same, this means they match.
        For Each SCIn1 As Scenario In Me.Scenarios
            ' The lookup goes through ScenarioFoundFromName, so the names follow its trimming and
            ' exact-comparison rules.
            Dim SCIn2 As Scenario = AnotherModel.ScenarioFoundFromName(SCIn1.ScenarioName)
            If SCIn2 Is Nothing Then
                Return False
            End If
        Next
        Return True
    End Function

    Friend Sub ReadWellHistoricalsFromDatabase_Async()

        ' The thread is kept in a field so that PopulateTablesFromDatabase can wait for it. As a
        ' background thread, it does not keep the process alive.
        m_ThreadForReadingWellHistoricals = New Thread(New ThreadStart(AddressOf ReadWellHistoricalsFromDatabase))
        m_ThreadForReadingWellHistoricals.Name = "Reading well historicals for " & Me.Name
        m_ThreadForReadingWellHistoricals.IsBackground = True
        m_ThreadForReadingWellHistoricals.Start()

    End Sub
    Friend Overridable Sub ReadWellHistoricalsFromDatabase()

        Try

            Dim well As Well
            Dim IsClosingModel As Boolean
            ' GetRange(0, Count) enumerates a copy, so changes made to the live list by other
            ' threads do not disturb the loop.
            For Each Res As Reservoir In Me.Reservoirs.GetRange(0, Me.Reservoirs.Count)
                For Each well In Res.WellSegments.GetRange(0, Res.WellSegments.Count)
                    ' A closing or deleted model ends both loops early. The scenario autofit below
                    ' still runs afterwards.
                    If Me.IsClosing Or Me.IsDeleted Then
                        IsClosingModel = True
                        Exit For
                    End If
                    ' The property is read only for what its getter does, and the value is
                    ' discarded.
                    Dim tmp As DatabaseProductionProfile = well.HistoricalProductionProfile
                Next
                If IsClosingModel Then Exit For
            Next

            For Each sc As Scenario In Me.Scenarios
                ' Decline autofit runs after every well's historical profile has been read, or
                ' after the loop has ended early.
                sc.AutoFitAllDeclineIfNecessary()
            Next

        Catch ex As Exception

            ' Any exception ends the whole remaining pass and is written to the log as a
            ' calculation error.
            LogEntry.WriteToLog("Error in background thread reading historical data. ", True, Me, LogEntryTypes.Calculation_Error)

        Finally

            ' Clearing the field in Finally means a later join in PopulateTablesFromDatabase sees
            ' Nothing and does not wait.
            m_ThreadForReadingWellHistoricals = Nothing

        End Try

    End Sub

    Friend Sub PopulateTablesFromDatabase_Async()

        ' Unlike the historicals thread, this thread is not kept in a field, so nothing in this
        ' class can join it.
        Dim poptableThrd As New Thread(New ThreadStart(AddressOf PopulateTablesFromDatabase)) With {
            .Name = "Populating tables " & Me.Name,
            .IsBackground = True
        }
        poptableThrd.Start()

    End Sub
    Friend Overridable Sub PopulateTablesFromDatabase()

        Try
            'Reading the table data here as it can take a while if there is a large amount of table data (should have done after model read/updated from Frontend read etc. in background threads)

            Dim senarioName As String = "Unknown"
            Dim ErrorMessage As Boolean

            ' Waits for the historicals thread so that table and pipeline loading does not overlap
            ' it. The Finally block of that thread clears the field, so the field is read once
            ' into a local before it is joined.
            Dim historicalsThread As Thread = m_ThreadForReadingWellHistoricals
            If historicalsThread IsNot Nothing Then
                historicalsThread.Join()
            End If

            ' Reservoirs, their scenario entities, wells and their scenario entities are all
            ' enumerated through GetRange copies. A closing or deleted model is checked once per
            ' reservoir and once per well, and leaves the Sub without raising the summary message.
            For Each Reservoir In Me.Reservoirs.GetRange(0, Me.Reservoirs.Count)
                If Me.IsClosing Or Me.IsDeleted Then Exit Sub
                For Each RES As ReservoirProperties In Reservoir.ScenarioEntities.GetRange(0, Reservoir.ScenarioEntities.Count)
                    With RES.ProductionModel
                        ' Only table models that are not adjustable and that have a source run are
                        ' touched. Their Table and run profile properties are read for their
                        ' getters' effect.
                        If .ProductionModelType = ProductionModel.ProductionModelTypes.Table Then
                            If Not .TableIsAdjustable Then
                                If .TableFromProfile.Run IsNot Nothing Then

                                    ' senarioName holds the current item and scenario for error
                                    ' text, and it stays "Unknown" until the first item is
                                    ' reached.
                                    senarioName = "Reservoir '" & Reservoir.Name & "'; Scenario '" & RES.ParentScenario.ScenarioName & "'"
                                    Try
                                        'Spawn loading data from database for each of the Table model data of each year
                                        Dim tmp As Boolean = .Table.NoDataAvailable

                                        Dim p As SortedDictionary(Of String, String) = .TableFromProfile.Run.EntitiesWithProfiles
                                    Catch ex As Exception
                                        ' While the model is closing, failures are dropped
                                        ' silently. Otherwise each one is reported, flagged, and
                                        ' the loop moves on to the next item.
                                        If Me.IsClosing Then Exit Try
                                        Utilities.ErrorsFromCoreApp(False, ex, "Error occurred in background thread reading table data for " & senarioName, Nothing)
                                        ErrorMessage = True
                                    End Try

                                End If
                            End If
                        End If
                    End With

                Next

                For Each Well As Well In Reservoir.WellSegments.GetRange(0, Reservoir.WellSegments.Count)
                    If Me.IsClosing Or Me.IsDeleted Then Exit Sub
                    For Each WellProperty As WellProperties In Well.ScenarioEntities.GetRange(0, Well.ScenarioEntities.Count)
                        Try
                            senarioName = "WellElement '" & Well.Name & "'; Scenario '" & WellProperty.ParentScenario.ScenarioName & "'"
                            With WellProperty.ProductionModel
                                Select Case .ProductionModelType
                                    Case ProductionModel.ProductionModelTypes.Table
                                        ' Table models with data load their run profiles and then
                                        ' their oil and produced-gas UR limits. Decline models
                                        ' re-align their oil and water values to the prediction
                                        ' start, and the gas decline model is re-aligned only when
                                        ' gas is set to use it. GasOnly models re-align rate, CGR
                                        ' and WGR, each keeping tech UR.
                                        If Not .TableIsAdjustable AndAlso Not .Table.NoDataAvailable Then
                                            Dim p As SortedDictionary(Of String, String) = .TableFromProfile.Run.EntitiesWithProfiles
                                            WellProperty.GetOilUR_Limit()
                                            WellProperty.GetProducedGasUR_Limit()
                                        End If

                                    Case ProductionModel.ProductionModelTypes.Decline
                                        .OilWaterDeclineModel.SetAllValuesToHonorPredictionStartOptions()
                                        If .GasOptionWithDecline = ProductionModel.GasOptionsWithDecline.DeclineModel Then .GasDeclineModel.Set_dQ_dX_ToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)

                                    Case ProductionModel.ProductionModelTypes.GasOnly
                                        .GasDeclineModel.Set_dQ_dX_ToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
                                        .GasDeclineModel.SetCgrToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
                                        .GasDeclineModel.SetWgrToHonorPredictionStartOption(DeclineModel.OptionsWhenSettingRatesToHonourPredStartOption.MaintainTechUR)
                                End Select
                            End With
                            ' This read happens for every production model type, but a failure
                            ' earlier in the same Try skips it for that well property only.
                            Dim tmp As PipelineTable = WellProperty.TopPipeline 'Forces pipeline to be loaded from database

                        Catch ex As Exception
                            If Me.IsClosing Then Exit Try
                            Utilities.ErrorsFromCoreApp(False, ex, "Error occurred in background thread reading table data for " & senarioName, Nothing)
                            ErrorMessage = True
                        End Try

                    Next

                Next
            Next
            For Each Network As Network In Me.Networks.GetRange(0, Me.Networks.Count)
                Try
                    ' Head-node historical failures are reported with the network name. They do
                    ' not set ErrorMessage and are reported even while the model is closing.
                    Dim Prof As DatabaseProductionProfile = Network.HeadNode.HistoricalProductionProfile
                Catch ex As Exception
                    Utilities.ErrorsFromCoreApp(False, ex, $"Error while generating historicals for head node of network '{Network.Name}'", Nothing)
                End Try
                For Each nd As Node In Network.Nodes
                    ' Only nodes that are not base nodes have their per-scenario pipelines read.
                    If Not nd.NodeTypeIsBase Then
                        For Each NodeProperty As NodeProperties In nd.ScenarioEntities.GetRange(0, nd.ScenarioEntities.Count)
                            senarioName = "Node '" & nd.Name & "'; Scenario '" & NodeProperty.ParentScenario.ScenarioName & "'"
                            Try
                                Dim tmp As PipelineTable = NodeProperty.TopPipeline 'Forces pipeline to be loaded from database
                            Catch ex As Exception
                                If Me.IsClosing Then Exit Try
                                Utilities.ErrorsFromCoreApp(False, ex, "Error occurred in background thread reading table data for " & senarioName, Nothing)
                                ErrorMessage = True
                            End Try
                        Next


                    End If
                Next
            Next
            ' A single summary message is raised after all items, and only if at least one
            ' per-item failure was flagged.
            If ErrorMessage Then
                FUTUREApplication.RaiseMessage("Error occurred in background thread reading tables and pipelines from database. See Session Log for details. ", FTR_MessageIcon.Exclamation)
            End If
        Catch ex As Exception
            ' The outer handler covers failures outside the per-item Try blocks, such as the join
            ' or a GetRange call.
            If Me.IsClosing Then Exit Try
            Utilities.ErrorsFromCoreApp(False, ex, "Error occurred in background thread setting up tables and pipelines. ", Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Overridable, so subclasses can change how the flag is stored or read.
    ''' </summary>
    Friend Overridable Property OmitChecks() As Boolean
        Get
            Return m_OmitChecks
        End Get
        Set(ByVal Value As Boolean)
            m_OmitChecks = Value
        End Set
    End Property

    ''' <summary>
    ''' NameToBeChecked is ByRef, so the caller's variable receives the trimmed name, any
    ''' copy-suffixed replacement, or a mangled name when the method throws.
    ''' </summary>
    Public Overridable Sub NameCheck(ByRef NameToBeChecked As String, Optional ByVal ObjectToBeRenamed As Object = Nothing, Optional ByVal IncrementNameIfNotUnique As Boolean = False)

        'INPUTS:
        'ObjectToBeRenamed        IF PRESENT THEN ERROR IS ONLY GENERATED IF 1)NAME OF OBJECT IS NOT NAME IN DATABASE (I.E. IT'S BEEN RENAMED)
        '                                                                   AND 2)THE NAME FROM DATABASE IS NOT THE NAME BEING PASSED TO THIS ROUTINE

        NameToBeChecked = Trim(NameToBeChecked)
        ' An empty name after trimming and a name containing a single quote are both rejected
        ' before any duplicate check.
        If NameToBeChecked = "" Then
            Throw New InvalidEntityNameException("A name has been Set To Nothing")
        ElseIf InStr(NameToBeChecked, "'") > 0 Then
            Throw New InvalidEntityNameException(String.Format("The name {0} should not contain a single quote, ', since this has a special meaning in SQL", NameToBeChecked))
        End If

        'TEST IF NAME IS THE SAME AS AN EXISTING OBJECT
        Dim DuplicateName As Boolean
        Dim DuplicateEntityObject As EntityInModel
        Dim DuplicateWorkItem As WorkItem
        Dim DuplicateObjectType As String
        ' Entities and OtherWorkItems are looked up by the lower-case name. A match that is
        ' ObjectToBeRenamed itself is not a duplicate, and an entity match on that object still
        ' falls through to the work-item check.
        Dim NameToBeCheckedLowerCase As String = NameToBeChecked.ToLower
        If Me.Entities.TryGetValue(NameToBeCheckedLowerCase, DuplicateEntityObject) AndAlso Not DuplicateEntityObject Is ObjectToBeRenamed Then
            DuplicateName = True
            DuplicateObjectType = DuplicateEntityObject.GetType.Name
        ElseIf Me.OtherWorkItems.TryGetValue(NameToBeCheckedLowerCase, DuplicateWorkItem) AndAlso Not DuplicateWorkItem Is ObjectToBeRenamed Then
            DuplicateName = True
            DuplicateObjectType = "WorkItem"
        End If

        If DuplicateName Then
            ' Recursion adds a copy suffix and checks again, until a name is free of conflicts
            ' with entities and work items other than ObjectToBeRenamed.
            If IncrementNameIfNotUnique Then
                NameToBeChecked = Utilities.NameWithCopySuffix(NameToBeChecked)
                NameCheck(NameToBeChecked, ObjectToBeRenamed, True)
            Else
                ' The message uses the clashing name. After that, the caller's variable gets a
                ' suffix with a new GUID. DuplicateEntityObject is Nothing when the clash is with
                ' a work item.
                Dim NewMessage As String = "The name '" & NameToBeChecked & "' is already used by a " & DuplicateObjectType
                NameToBeChecked = NameToBeChecked & "_ERROR_DUPLICATE_" & Guid.NewGuid.ToString
                Throw New InvalidEntityNameException(NewMessage, DuplicateEntityObject)
            End If
        End If

    End Sub

End Class
