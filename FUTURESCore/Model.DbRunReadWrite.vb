' Loads a Model's contents from the rows of a database run and writes its run-level settings back.
' Scenarios, forecast definitions, networks, nodes and network layouts are each built by querying
' one table filtered on the run ID, walking the recordset, and constructing objects with this
' Model as their owner. Node rows look up their network by name, and node properties are read in a
' second pass after every node row has been processed. ReadPropertiesFromRecordSet and
' WritePropertiesToDatabase use the same column names, with the base Run class handling its own
' share of the fields. The network and node loaders count failing rows, report each one, and carry
' on with the next row.
Option Explicit On
Option Strict Off

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Text.Json
Imports Software.Serialization
Imports System.Text.Json.Serialization
Imports FutureUtilities.Networks
Imports Microsoft.VisualBasic.FileIO
Imports FutureUtilities.FutureCurbs
Imports FutureUtilities.FiguresOfMerit
Imports FutureUtilities.Wells.ProductionHistories
Imports FutureUtilities.Projects

Partial Public Class Model

    Inherits Run
    Implements IComparable

    ''' <summary>
    ''' With no forecast run attached (MeAsForecastRun is Nothing), each scenario-type sub-run in
    ''' the same parent folder is opened into a new Scenario. For a forecast run, only the scenario
    ''' run named by its forecast definition is opened. The return value is the sum of the counts
    ''' returned by each OpenAndReadDbRun call; it is 0 when no sub-run qualifies.
    ''' </summary>
    Protected Overridable Function CreateScenariosOrForecastProperties(progress As IProgress(Of (Integer, String))) As Integer
        Dim dbRun As DatabaseRun
        Dim scenario As Scenario
        Dim totalCount As Integer
        If IsNothing(MeAsForecastRun) Then
            For Each dbRun In Me(False).GetSubRuns()
                ' VB's And evaluates both comparisons; a sub-run must be of scenario type and
                ' share this run's parent folder.
                If dbRun.RunType = DatabaseRun.RunTypes.Scenario And dbRun.ParentFolderID = Me(False).ParentFolderID Then
                    Dim foundScenario As Scenario
                    ' The name lookup happens before the new Scenario is built, so the first
                    ' sub-run with a given name is loaded and any later one with the same name
                    ' only logs a warning.
                    foundScenario = ScenarioFoundFromName(dbRun.ScenarioName)
                    If foundScenario Is Nothing Then
                        progress.Report((-1, $"Loading '{Me(False).Name}' (Scenario properties '{dbRun.ScenarioName}')..."))
                        scenario = New Scenario(Me)
                        totalCount += scenario.OpenAndReadDbRun(dbRun)
                    Else
                        LogEntry.WriteToLog($"Warning - database holds duplicate copies of Scenario '{foundScenario.ScenarioName}'. ", False, Me, LogEntryTypes.Bug)
                    End If
                End If
            Next
        Else
            ' The forecast branch skips the duplicate-name check and the folder filter entirely.
            dbRun = Database.DatabaseRunFromId(MeAsForecastRun.ForecastDefinition.ScenarioRun.ID)
            scenario = New Scenario(Me)
            totalCount += scenario.OpenAndReadDbRun(dbRun)
        End If
        ' Only non-forecast models pick a default active scenario, namely the first entry in
        ' Scenarios; with no scenarios ActiveScenario is left as it was.
        If IsNothing(MeAsForecastRun) And Scenarios.Count > 0 Then
            ActiveScenario = Scenarios(0)
        End If
        Return totalCount
    End Function


    ''' <summary>
    ''' On a plain Model this always throws NotSupportedException, so only overriding classes can
    ''' return a value.
    ''' </summary>
    Friend Overridable ReadOnly Property TotalDaysInCurrentTimeStep As Double
        Get
            Throw New NotSupportedException("Unexpected call of property that is to be used only in Forecasts. Please contact Evvezo - tel +44 20 7946 0000 or email support@evvezo.example. ")
        End Get
    End Property


    ''' <summary>
    ''' Reads forecast definitions from Cases ordered by IndexNumber in two passes, and then
    ''' difference forecasts from DifferenceForecasts ordered by IndexOf. Every Cases row without a
    ''' ParentStandardForecast is constructed before any row that names one.
    ''' </summary>
    Protected Overridable Sub CreateForecastsFromDBrun()
        Dim RS As FutureRecordSet
        'Open forecast properties to check which are output and which are inputs. If any forecast is input then create input type forecast: StandardForecast,OutputForecast
        Dim Query As String = "SELECT * FROM Cases WHERE  Run = " & "'" & Replace(Me(False).ID, "'", "''") & "'" & " ORDER by IndexNumber"
        RS = Me(False).Database.OpenReadOnlyRecordSet(Query)
        ' An empty Cases result skips both passes, but the recordset is still closed below.
        If Not RS.EOF Then
            RS.MoveFirst()
            While Not RS.EOF
                If IsDBNull(RS.Fields("ParentStandardForecast").Value) Then
                    Dim forB_L As New ForecastDefinition(Me, RemoveDBNullsFromString(RS.Fields("CalculationCase").Value))
                    forB_L.ReadPropertiesFromRecordSet(RS)
                End If
                RS.MoveNext()
            End While
            ' Rewinding is required here, because the first pass leaves the cursor at EOF and the
            ' second loop would otherwise not run at all.
            RS.MoveFirst()
            While Not RS.EOF
                If Not IsDBNull(RS.Fields("ParentStandardForecast").Value) Then
                    Dim forB_L As New ForecastDefinition(Me, RemoveDBNullsFromString(RS.Fields("CalculationCase").Value))
                    forB_L.ReadPropertiesFromRecordSet(RS)
                End If
                RS.MoveNext()
            End While
        End If
        RS.Close()

        ' Difference forecasts are only read once all rows from Cases have been processed.
        Query = "SELECT * FROM DifferenceForecasts WHERE  Run = " & "'" & Replace(Me(False).ID, "'", "''") & "'" & " ORDER by IndexOf"
        RS = Me(False).Database.OpenReadOnlyRecordSet(Query)
        If Not RS.EOF Then
            RS.MoveFirst()
            While Not RS.EOF
                Dim forD_l As New DifferenceForecast(Me, RemoveDBNullsFromString(RS.Fields("Name").Value))
                forD_l.ReadPropertiesFromRecordSet(RS)
                RS.MoveNext()
            End While
        End If
        RS.Close()
    End Sub


    ''' <summary>
    ''' Returns the number of row failures across both passes, so one bad row can be counted twice.
    ''' Rows are ordered by ConstructionOrder and then by Node, and that order decides which parents
    ''' already exist when each node is wired.
    ''' </summary>
    Private Function SetUpNodesFromDbRun(DbRunToOpen As DatabaseRun) As Integer
        Dim Query As String
        Dim RS As FutureRecordSet
        Query = "SELECT * FROM GUIPlatforms WHERE  Run = " & "'" & Replace(DbRunToOpen.ID, "'", "''") & "'" & " ORDER BY ConstructionOrder, Node"
        RS = DbRunToOpen.Database.OpenReadOnlyRecordSet(Query)
        Dim myNetw As Network
        Dim MyNode As Node
        Dim ParentNode As Node
        Dim errorCount As Integer = 0
        'setup nodes
        If Not RS.EOF Then
            RS.MoveFirst()
            While Not RS.EOF
                Try
                    MyNode = New Node(Me, RemoveDBNullsFromString(RS.Fields("Node").Value, ""), True)
                    myNetw = NetworkFoundFromName(RemoveDBNullsFromString(RS.Fields("Network").Value, ""), True)
                    ' The literal parent value "<HeadNode>" makes this node the head node of its
                    ' network instead of giving it a parent.
                    If RemoveDBNullsFromString(RS.Fields("Parent").Value, "") = "<HeadNode>" Then
                        myNetw.SetHeadNode(MyNode)
                    Else
                        ' If the named parent isn't found, for example because its row comes later
                        ' in ConstructionOrder, the lookup returns Nothing and the node is
                        ' attached to the network's head node.
                        ParentNode = NodeFoundFromName(RemoveDBNullsFromString(RS.Fields("Parent").Value, ""), False, False)
                        If Not ParentNode Is Nothing Then
                            MyNode.ParentNode = ParentNode
                        Else
                            MyNode.ParentNode = myNetw.HeadNode
                        End If
                    End If
                Catch ex As Exception
                    errorCount += 1
                    ErrorsFromCoreApp(False, ex, "", Nothing)
                End Try
                RS.MoveNext()
            End While
            ' The second pass reads properties only after every row has had a chance to create its
            ' node.
            RS.MoveFirst()
            While Not RS.EOF

                Try
                    ' If the node wasn't created in the first pass, this lookup or the property
                    ' read throws and is counted as a second error for the same row.
                    MyNode = NodeFoundFromName(RemoveDBNullsFromString(RS.Fields("Node").Value, ""), False, True)
                    MyNode.ReadPropertiesFromRecordSet(RS)
                Catch ex As Exception
                    errorCount += 1
                    ErrorsFromCoreApp(False, ex, "", Nothing)
                End Try
                RS.MoveNext()
            End While
        End If
        RS.Close()

        Return errorCount
    End Function

    ''' <summary>
    ''' Builds one Network per GUINetworks row, ordered by name, with the integer Type column cast
    ''' to NetworkTypeList. A null or non-numeric Type or Network value throws inside the Try and is
    ''' counted. errorCount starts at its default of 0.
    ''' </summary>
    Private Function SetUpNetworksFromDbRun(DbRun As DatabaseRun) As Integer
        Dim Query As String = "SELECT * FROM GUINetworks WHERE  Run = " & "'" & Replace(DbRun.ID, "'", "''") & "'" & " ORDER BY Network"
        Dim RS As FutureRecordSet
        RS = DbRun.Database.OpenReadOnlyRecordSet(Query)
        Dim errorCount As Integer
        If Not RS.EOF Then
            RS.MoveFirst()
            While Not RS.EOF
                Try
                    With New Network(Me, CStr(RS.Fields("Network").Value), CType(CInt(RS.Fields("Type").Value), NetworkTypeList))
                        .ReadPropertiesFromRecordSet(RS)
                    End With
                Catch ex As Exception
                    errorCount += 1
                    ErrorsFromCoreApp(False, ex, "", Nothing)
                End Try
                RS.MoveNext()
            End While
        End If
        RS.Close()
        Return errorCount
    End Function

    ''' <summary>
    ''' The argument is trimmed but stored names are compared as they are, so a stored name with
    ''' surrounding spaces never matches. The first match is returned; with no match, Nothing is
    ''' returned.
    ''' </summary>
    Public Function ForecastFoundFromName(NameOfForecast As String) As ForecastDefinition
        Dim forecast_D As ForecastDefinition
        NameOfForecast = Trim(NameOfForecast)
        For Each forecast_D In ForecastDefinitions
            If forecast_D.Name = NameOfForecast Then
                Return forecast_D
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads display-only data: map diagram properties and labels and containers for each network
    ''' row, then pictogram properties for each node row. Errors are only summarised in one message
    ''' at the end, with the details left to ErrorsFromCoreApp.
    ''' </summary>
    Sub ReadNetworkLayoutsFromDbModel(DbRun As DatabaseRun)
        Dim errorCount As Integer
        Dim Query As String
        Dim RS As FutureRecordSet
        'First load the networks-----------------------------------
        Query = "SELECT * FROM GUINetworks WHERE  Run = " & "'" & Replace(DbRun.ID, "'", "''") & "'" & " ORDER BY Network"
        RS = DbRun.Database.OpenReadOnlyRecordSet(Query)
        Dim MyNode As Node
        If Not RS.EOF Then
            RS.MoveFirst()
            While Not RS.EOF
                Try
                    ' A null Network value makes CStr throw, and that row is counted as an error.
                    With NetworkFoundFromName(CStr(RS.Fields("Network").Value), True)
                        .ReadMapDiagramPropertiesFromRecordSet(RS)
                        .MapModel.ReadLabelsAndContainersFromDatabase(DbRun.ID, DbRun.Database, True)
                    End With
                Catch ex As Exception
                    errorCount += 1
                    ErrorsFromCoreApp(False, ex, "", Nothing)
                End Try
                RS.MoveNext()
            End While
        End If
        RS.Close()
        'Now load the pictograms
        Query = "SELECT * FROM GUIPlatforms WHERE  Run = " & "'" & Replace(DbRun.ID, "'", "''") & "'" & " ORDER BY Node"
        RS = DbRun.Database.OpenReadOnlyRecordSet(Query)
        If Not RS.EOF Then
            RS.MoveFirst()
            While Not RS.EOF
                Try
                    ' Rows whose node can't be found are skipped silently and are not counted as
                    ' errors.
                    MyNode = NodeFoundFromName(CStr(RS.Fields("Node").Value), False, False)
                    If Not MyNode Is Nothing Then
                        MyNode.PictogramProps.ReadPictogramPropertiesFromRecordSet(RS)
                    End If
                Catch ex As Exception
                    errorCount += 1
                    ErrorsFromCoreApp(False, ex, "", Nothing)
                End Try
                RS.MoveNext()
            End While
        End If
        RS.Close()
        If errorCount > 0 Then
            FUTUREApplication.RaiseMessage("Errors encountered while reading Network layouts. See Session Log for details.", FTR_MessageIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' The base Run fields are read first, then the run-level settings. Most columns fall back to a
    ''' default when null: False for flags, 0.0 for correlations, and the literal defaults shown for
    ''' strings.
    ''' </summary>
    Friend Overloads Sub ReadPropertiesFromRecordSet(RS As FutureRecordSet, RunID As String, DatabaseToRead As FUTUREDatabase, RunDBFormat As Integer)

        MyBase.ReadPropertiesFromRecordSet(RS)


        ' A null creation date falls back to DateOfLastComputation.
        DateCreated_Set(RemoveDBNullsFromDate(RS.Fields("CurrentCopy_DateCreated").Value, DateOfLastComputation))

        Name = RemoveDBNullsFromString(RS.Fields("RunName").Value, "")
        m_FolderID = RemoveDBNullsFromString(RS.Fields("FolderID").Value, "1")


        ' Existing time-step specifications are cleared and a single specification is built.
        ' StartDate and EndDate use CDate with no null handling, so a null date throws.
        With TimeSteps
            .Specifications.Clear()
            Dim thisSpec = New SetOfTimeStepsSpecifications.TimeStepsSpecification(TimeSteps)
            .StartDate = CDate(RS.Fields("StartDate").Value)
            .EndDate = CDate(RS.Fields("EndDate").Value)
            thisSpec.EndDate = .EndDate
            Dim LengthOfSingleStep As Double
            ' A null or unrecognised StepUnits value is treated as Month.
            Select Case RemoveDBNullsFromString(RS.Fields("StepUnits").Value, "Month")
                Case "Year"
                    thisSpec.StepLengthUnit = DateInterval.Year
                Case "Day"
                    thisSpec.StepLengthUnit = DateInterval.Day
                Case Else
                    thisSpec.StepLengthUnit = DateInterval.Month
            End Select
            With thisSpec
                .NumberOfSubstepsPerPrimaryStep = RemoveDBNullsFromInteger(RS.Fields("OutputStepLength").Value, 1)
                LengthOfSingleStep = RemoveDBNulls(RS.Fields("StepLength").Value, 1.0)
                ' The primary step length is the number of substeps times the single-step length.
                ' For example, OutputStepLength 3 and StepLength 1 give 3; both default to 1 when
                ' null.
                .PrimaryStepLength = .NumberOfSubstepsPerPrimaryStep * LengthOfSingleStep
            End With
        End With

        ' Only the exact text "Metric" switches units; any other value leaves the current units
        ' unchanged.
        If RemoveDBNullsFromString(RS.Fields("RunUnits").Value, "") = "Metric" Then SetMetricUnits()

        SetCurrencyString(RemoveDBNullsFromString(RS.Fields("CurrencyString").Value, "USD"))

        ' For run formats numbered below 569, reservoir map properties are also read from this run
        ' record.
        If RunDBFormat < 569 Then
            MyReservoirsContainer.MapModel.DEPRECATED_ReadReservoirMapPropertiesFromRUNSRecordSet(RS)
        End If

        SetTrackOilAndGasComposition(RemoveDBNullsFromBoolean(RS.Fields("TrackOilAndGasComposition").Value, False))
        SetUseProdPerCalDayInDeclineChart(RemoveDBNullsFromBoolean(RS.Fields("UseProdPerCalDayInDeclinePlot").Value, False))
        SetUseExactDatesForNewWellsEtc(RemoveDBNullsFromBoolean(RS.Fields("UseExactDatesForNewWellsEtc").Value, False))

        UseReportStepsForNewWellsEtc = RemoveDBNullsFromBoolean(RS.Fields("UseReportStepsForNewWellsEtc").Value, False)
        UseCompressedProfiles = RemoveDBNullsFromBoolean(RS.Fields("UseCompressedProfiles").Value, False)

        ' The column stores the inverted flag, so a null value means overriding is enabled; the
        ' write side inverts it again.
        UseProjectGroupsOverriding = Not RemoveDBNullsFromBoolean(RS.Fields("HideProjGpOverriding").Value, False)
        VariantSalesFlag = RemoveDBNullsFromBoolean(RS.Fields("VariantSalesFlag").Value, False)

        ' A null or unrecognised permission rule becomes public; the write rule below follows the
        ' same mapping.
        Select Case RemoveDBNullsFromString(RS.Fields("ReadPermissionRule").Value, "")
            Case "Private"
                SetReadPermissionRule(DatabaseItem.RunPermissionRules.ftPrivate)
            Case "List"
                SetReadPermissionRule(DatabaseItem.RunPermissionRules.ftList)
            Case Else
                SetReadPermissionRule(DatabaseItem.RunPermissionRules.ftPublic)
        End Select


        Select Case RemoveDBNullsFromString(RS.Fields("WritePermissionRule").Value, "")
            Case "Private"
                SetWritePermissionRule(DatabaseItem.RunPermissionRules.ftPrivate)
            Case "List"
                SetWritePermissionRule(DatabaseItem.RunPermissionRules.ftList)
            Case Else
                SetWritePermissionRule(DatabaseItem.RunPermissionRules.ftPublic)
        End Select

        AdjTableLinearInterpolationInLiquid = RemoveDBNullsFromBoolean(RS.Fields("AT_LinearInterpInLiquid").Value, False)

        SetDisableInteractiveDecline_b(RemoveDBNullsFromBoolean(RS.Fields("DisableInteractiveDecline_b").Value, False))
        SetShowWellTestsInDeclineCharts(RemoveDBNullsFromBoolean(RS.Fields("ShowWellTestsInDeclineCharts").Value, False))

        UseProjectGroups = RemoveDBNullsFromBoolean(RS.Fields("UseProjectGroups").Value, False)
        PrimaryWellControlIsAlwaysProdModelRates = RemoveDBNullsFromBoolean(RS.Fields("AlwaysProduceAtTableRates").Value, False)

        HistoricalSpectreID = RemoveDBNullsFromString(RS.Fields("HistoricalSpectre").Value, "HISTORICAL")
        WellTestSpectreID = RemoveDBNullsFromString(RS.Fields("WellTestSpectre").Value, "WELLTEST")

        TopGroupTimeCorrelation = RemoveDBNulls(RS.Fields("InterSeqDurationsCorrel").Value, 0.0)
        EntityTimeCorrelation = RemoveDBNulls(RS.Fields("IntraSeqDurationsCorrel").Value, 0.0)
        TopGroupRatesCorrelation = RemoveDBNulls(RS.Fields("InterFieldRatesCorrel").Value, 0.0)
        TopGroupReservesCorrelation = RemoveDBNulls(RS.Fields("InterFieldReservesCorrel").Value, 0.0)
        LowerGroupRatesCorrelation = RemoveDBNulls(RS.Fields("IntraFieldRatesCorrel").Value, 0.0)
        LowerGroupReservesCorrelation = RemoveDBNulls(RS.Fields("IntraFieldReservesCorrel").Value, 0.0)
        LowerGroupTimeCorrelation = RemoveDBNulls(RS.Fields("IntraFieldDurationsCorrel").Value, 0.0)
        EntityRatesCorrelation = RemoveDBNulls(RS.Fields("IntraResRatesCorrel").Value, 0.0)
        EntityReservesCorrelation = RemoveDBNulls(RS.Fields("IntraResReservesCorrel").Value, 0.0)

        UdfName = RemoveDBNullsFromString(RS.Fields("UdfName").Value, "UserDefinedFluid")
        ' Enum.Parse throws when the stored text isn't a member name; a null value falls back to
        ' the default name. The same applies to LinearSolver and ClientVariant.
        UdfType = CType([Enum].Parse(GetType(UdfTypes), RemoveDBNullsFromString(RS.Fields("UdfType").Value, "Gas")), UdfTypes)
        KscfGasPerBoe = RemoveDBNulls(RS.Fields("KscfGasPerBoe").Value, 10.0)
        LinearSolver = CType([Enum].Parse(GetType(LinearSolvers), RemoveDBNullsFromString(RS.Fields("LinearSolver").Value, "EvvezoSimplex")), LinearSolvers)
        ClientVariant = CType([Enum].Parse(GetType(ClientVariants), RemoveDBNullsFromString(RS.Fields("ClientVariant").Value, "Standard")), ClientVariants)

    End Sub

    ''' <summary>
    ''' Adds this Model's fields to the supplied insertion, or to a new SqlInsertion on this Model's
    ''' Database, then passes the same insertion to the base class, and finally writes the time
    ''' steps separately under the same ID.
    ''' </summary>
    Friend Overrides Sub WritePropertiesToDatabase(ID As String, Optional RunNameToBeUsedInDB As String = "",
                                      Optional FolderIDtoUse As String = "", Optional xINSERTstr As SqlInsertion = Nothing)


        If IsNothing(xINSERTstr) Then
            xINSERTstr = New SqlInsertion(Database)
        End If
        With xINSERTstr
            .AddField("TrackOilAndGasComposition", TrackOilAndGasComposition, FutureDataType.ftBoolean)
            .AddField("UseProdPerCalDayInDeclinePlot", UseProdPerCalDayInDeclineChart, FutureDataType.ftBoolean)
            .AddField("UseExactDatesForNewWellsEtc", UseExactDatesForNewWellsEtc, FutureDataType.ftBoolean)
            .AddField("UseReportStepsForNewWellsEtc", UseReportStepsForNewWellsEtc, FutureDataType.ftBoolean)
            .AddField("UseCompressedProfiles", UseCompressedProfiles, FutureDataType.ftBoolean)
            .AddField("AlwaysProduceAtTableRates", PrimaryWellControlIsAlwaysProdModelRates, FutureDataType.ftBoolean)

            .AddField("HideProjGpOverriding", Not UseProjectGroupsOverriding, FutureDataType.ftBoolean)
            .AddField("AT_LinearInterpInLiquid", AdjTableLinearInterpolationInLiquid, FutureDataType.ftBoolean)

            .AddField("DisableInteractiveDecline_b", DisableInteractiveDecline_b, FutureDataType.ftBoolean)
            .AddField("ShowWellTestsInDeclineCharts", ShowWellTestsInDeclineCharts, FutureDataType.ftBoolean)
            .AddField("UseProjectGroups", UseProjectGroups, FutureDataType.ftBoolean)
            .AddField("VariantSalesFlag", VariantSalesFlag, FutureDataType.ftBoolean)
            ' The spectre IDs are written only when the objects exist. Otherwise the column isn't
            ' added, and a null read back yields the defaults "HISTORICAL" and "WELLTEST".
            If Not HistoricalSpectre Is Nothing Then
                .AddField("HistoricalSpectre", HistoricalSpectre.ID, FutureDataType.ftString)
            End If
            If Not WellTestSpectre Is Nothing Then .AddField("WellTestSpectre", WellTestSpectre.ID, FutureDataType.ftString)

            ' The estimated size is 1.05 × wells × SizePerWell_MB + 0.01. For example, 100 wells
            ' at 0.2 MB each give 21.01; with no wells the value is 0.01.
            .AddField("Size_MB", 1.05 * WellElements.Count * Database.SizePerWell_MB + 0.01, FutureDataType.ftdouble)
            .AddField("NumberOfWells", WellElements.Count, FutureDataType.ftInteger)
            .AddField("NumberOfNodes", NumberOfNodes, FutureDataType.ftInteger)
            .AddField("NumberOfReservoirs", Reservoirs.Count, FutureDataType.ftInteger)
            .AddField("NumberOfChanges", PlannedChanges.Count, FutureDataType.ftInteger)
            .AddField("NumberOfCurbs", Curbs.Count, FutureDataType.ftInteger)
            .AddField("NumberOfProjects", Projects.Count, FutureDataType.ftInteger)

            .AddField("LinearSolver", LinearSolver.ToString, FutureDataType.ftString)
            .AddField("ClientVariant", ClientVariant.ToString, FutureDataType.ftString)

            .AddField("InterSeqDurationsCorrel", TopGroupTimeCorrelation, FutureDataType.ftdouble)
            .AddField("IntraSeqDurationsCorrel", EntityTimeCorrelation, FutureDataType.ftdouble)
            .AddField("InterFieldRatesCorrel", TopGroupRatesCorrelation, FutureDataType.ftdouble)
            .AddField("InterFieldReservesCorrel", TopGroupReservesCorrelation, FutureDataType.ftdouble)
            .AddField("IntraFieldRatesCorrel", LowerGroupRatesCorrelation, FutureDataType.ftdouble)
            .AddField("IntraFieldReservesCorrel", LowerGroupReservesCorrelation, FutureDataType.ftdouble)
            .AddField("IntraFieldDurationsCorrel", LowerGroupTimeCorrelation, FutureDataType.ftdouble)
            .AddField("IntraResRatesCorrel", EntityRatesCorrelation, FutureDataType.ftdouble)
            .AddField("IntraResReservesCorrel", EntityReservesCorrelation, FutureDataType.ftdouble)

            .AddField("UdfName", UdfName, FutureDataType.ftString)
            .AddField("UdfType", UdfType.ToString, FutureDataType.ftString)
            .AddField("UdfFieldToMetricFactor", UdfFieldToMetricFactor, FutureDataType.ftdouble)
            .AddField("KscfGasPerBoe", KscfGasPerBoe, FutureDataType.ftdouble)

        End With
        ' The base call comes after this class's fields have been added, so one insertion carries
        ' both sets of fields.
        MyBase.WritePropertiesToDatabase(ID, RunNameToBeUsedInDB, FolderIDtoUse, xINSERTstr)

        Me.TimeSteps.WritePropertiesToDatabase(Database, ID)

    End Sub

    ''' <summary>
    ''' Sets every activity and non-base node whose approval status compares above NotSet to
    ''' Working, using the checked setter; entries at NotSet are left unchanged.
    ''' </summary>
    Sub ResetAllApprovalsToWorking()
        For Each act In GetActivities()
            If act.ApprovalStatus > EntityInModel.ApprovalStates.NotSet Then
                act.SetApprovalStatusWithChecks(EntityInModel.ApprovalStates.Working)
            End If
        Next
        For Each nd In NonBaseNodes()
            If nd.ApprovalStatus > EntityInModel.ApprovalStates.NotSet Then
                nd.SetApprovalStatusWithChecks(EntityInModel.ApprovalStates.Working)
            End If
        Next
    End Sub

End Class
