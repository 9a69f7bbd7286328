' Loads a saved run from a database into this Model, one table at a time, and returns the number
' of recoverable errors it met. The rows are read in a fixed order because later objects look up
' earlier ones by name: wells need reservoirs and nodes, spreadsheet inputs and outputs need their
' calculations, and spreadsheet exports need forecasts. Each row is built and filled inside its
' own Try, so a bad row is reported through ErrorsFromCoreApp and counted instead of stopping the
' load. Two model-wide flags, m_IsReadingFromDatabase and OmitChecks, stay set while the rows are
' read and are cleared just before the background reads at the end.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.IO.Compression

Partial Public Class Model
    Inherits [Run]
    Implements IComparable

#Region "Opening and closing a run"


    ''' <summary>
    ''' Builds every object of the run in DbRunToOpen and attaches it to this Model. The result is
    ''' the number of rows or fallbacks that went wrong: 0 means every row loaded, and 3 could mean
    ''' two rows whose constructors threw plus one well that had to be put under the active
    ''' reservoir. SetLock applies only when MeAsForecastRun is Nothing. Every progress report
    ''' passes -1 with a message naming the stage being loaded.
    ''' </summary>
    Public Function OpenAndReadDbRun(ByVal DbRunToOpen As DatabaseRun, ByVal SetLock As Boolean, progress As IProgress(Of (Integer, String))) As Integer

        ' Stays True for the whole load and is cleared near the end, after spreadsheet exports are
        ' read, so that code running while objects are built can tell they come from the database.
        m_IsReadingFromDatabase = True

        OmitChecks = True ' set a value to avoid checks which are unnecessary if data is being read from database

        ' The database is set on the model first, before any object is created from its tables.
        SetDatabase(DbRunToOpen.Database)

        Dim nErrors As Integer = 0
        Dim name As String = ""
        Dim Network As Network
        Dim Node As Node
        Dim Reservoir As Reservoir
        Dim thisWell As Well

        Dim ParentName As String

        ' The permission test runs before anything is read or locked. The reading flag is cleared
        ' before Err.Raise so that a refused run does not leave the model marked as loading.
        ' OmitChecks is not reset on this path.
        If DbRunToOpen.ReadPermission = False Then
            m_IsReadingFromDatabase = False
            Err.Raise(7001, " Application.CreateRunFromFile", "The run '" & DbRunToOpen.Name & "' cannot be opened, because you do not have read permission. See user '" & DbRunToOpen.Owner & "' or a FUTURES administrator to get permission")
        End If

        progress.Report((-1, $"Loading '{DbRunToOpen.Name}'..."))

        ' The source run is recorded before the run's own properties are read, so it is already
        ' available while those properties and all later objects are loaded.
        DatabaseRunOpenedFromID = DbRunToOpen.ID
        m_DatabaseRunOpenedFrom = DbRunToOpen

        ' the run ID is only ever written into the queries with its quotes doubled
        Dim runIdForSql As String = Replace(DbRunToOpen.ID, "'", "''")

        ' read the properties of the run itself
        Dim sqlstring As String = "SELECT * FROM Runs WHERE  Run = '" & runIdForSql & "'"
        Dim RecordSet As FutureRecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        ' The run's own row is read before any child table. Its ID, database and DBformat are
        ' passed along so the properties can be read in the layout of that database.
        ReadPropertiesFromRecordSet(RecordSet, DbRunToOpen.ID, DbRunToOpen.Database, DbRunToOpen.DBformat)
        RecordSet.Close()
        RecordSet = Nothing

        'if we have already created the run, don't change the unique session ID. But if we are just reading the run - change the unique session ID so not considered to be locked
        If MeAsForecastRun Is Nothing Then
            ID = DbRunToOpen.ID ' notice that this also changes the InitialisationTime of the run. This happens if a run has been created using default settings (from individual sessioon ID) and the need to overwrite ist initialisation time with that of the original run
            ' The lock is taken with the session ID only after ID has been replaced above, and
            ' only when SetLock is True.
            If SetLock Then DbRunToOpen.SetLock(SessionRunID)
        End If


        ' start with the project groups
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Project Groups)..."))
        ' Project groups are read before projects, and projects before activity groups. All rows
        ' are sorted by IndexNumber, so objects are created in their saved order.
        sqlstring = "SELECT * FROM ProjectGroups WHERE  Run = '" & runIdForSql & "' ORDER by IndexNumber"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            ' Checking EOF first means an empty table skips the loop without calling MoveFirst.
            ' The same pattern is used for every table below.
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Dim ProjectGroup As ProjectGroup
                    Try
                        ' The name is read inside the Try here. If reading it throws, the message
                        ' shows whatever name is still left from the previous row.
                        name = RemoveDBNullsFromString(.Fields("ProjectGroup").Value, "")
                        ProjectGroup = New ProjectGroup(Me, name)
                        ProjectGroup.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    ' MoveNext sits outside the Try, so a row that fails is counted and the loop
                    ' still moves on to the next row instead of retrying the same row forever.
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        ' then do the projects
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Projects)..."))
        sqlstring = "SELECT * FROM Projects WHERE  Run = '" & runIdForSql & "' ORDER by IndexNumber"

        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Dim newProject As Project
                    Try
                        name = RemoveDBNullsFromString(.Fields("Project").Value, "")
                        newProject = New Project(Me, name)
                        newProject.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        ' then do the activity groups
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Activity Groups)..."))
        sqlstring = "SELECT * FROM ActivityGroups WHERE  Run = '" & runIdForSql & "' ORDER BY Name"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Dim newActivityGroup As ActivityGroup
                    ' Here the name is read before the Try, so an error message from the
                    ' constructor or the property read always shows this row's name.
                    name = RemoveDBNullsFromString(.Fields("Name").Value, "")
                    Try
                        newActivityGroup = New ActivityGroup(Me, name)
                        newActivityGroup.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        ' Reservoirs' Containers
        '---------------------------
        sqlstring = "SELECT * FROM GUIReservoirsContainers WHERE  Run = '" & runIdForSql & "' ORDER by ReservoirsContainer"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Try
                    MyReservoirsContainer.ReadPropertiesFromRecordSet(RecordSet)
                Catch ex As Exception
                    nErrors += 1
                    ErrorsFromCoreApp(False, ex, "")
                End Try
            End If
            .Close()
        End With
        ' The reservoirs container's map labels and containers are read straight after its
        ' properties, before any reservoir or network exists.
        MyReservoirsContainer.MapModel.ReadLabelsAndContainersFromDatabase(DbRunToOpen.ID, DbRunToOpen.Database, False)


        ' then do the GUI High Cost Fields
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Fields)..."))
        ' High cost fields are created before reservoirs. This order is kept as it stands.
        sqlstring = "SELECT * FROM GUIHCFields WHERE  Run = '" & runIdForSql & "' ORDER by HCField"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Dim HCField As HCField
                    Try
                        name = RemoveDBNullsFromString(.Fields("HCField").Value, "")
                        HCField = New HCField(Me, name)
                        HCField.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        ' then do reservoirs
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Reservoirs)..."))
        ' Reservoirs must exist before wells are read, because each well finds its reservoir by
        ' name further down.
        sqlstring = "SELECT * FROM GUIReservoirs WHERE  Run = '" & runIdForSql & "' ORDER BY Reservoir"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Try
                        name = RemoveDBNullsFromString(.Fields("Reservoir").Value, "")
                        Reservoir = New Reservoir(Me, name)
                        Reservoir.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With
        ' -------- gets the network details from the database into a set of datatables -------------------------
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Networks)..."))
        ' SetUpNetworksFromDbRun returns its own error count, which is added to the total.
        nErrors += SetUpNetworksFromDbRun(DbRunToOpen)

        'Then, Now that maplabels exist for networks as well, get the map labels for tank-based networks

        For Each Network In Networks
            ' This runs once per network, after all networks are set up, so each network's map
            ' model reads its own labels for this run.
            Network.MapModel.ReadLabelsAndContainersFromDatabase(DbRunToOpen.ID, DbRunToOpen.Database, False)
        Next

        ' -------- gets the node details from the database into a set of datatables -------------------------
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Nodes)..."))
        ' Nodes must be loaded before wells, because each well is attached to its parent node by
        ' name.
        nErrors += SetUpNodesFromDbRun(DbRunToOpen)

        ' then do wells
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Wells)..."))
        ' Each well row names both a reservoir and a parent node, and both are looked up among
        ' objects that were already loaded.
        sqlstring = "SELECT * FROM GUIWells WHERE  Run = '" & runIdForSql & "' ORDER BY Well"

        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Try
                        name = RemoveDBNullsFromString(.Fields("Well").Value, "")
                        Reservoir = ReservoirFoundFromName(RemoveDBNullsFromString(.Fields("Reservoir").Value, ""), False)
                        ' In a single-line If, the statement after the colon belongs to the Then
                        ' branch. So the error is counted only when the reservoir lookup fails and
                        ' ActiveReservoir is used in its place.
                        If Reservoir Is Nothing Then Reservoir = ActiveReservoir : nErrors += 1
                        ParentName = RemoveDBNullsFromString(.Fields("Parent").Value, "")
                        Node = NodeFoundFromName(ParentName, False, False)
                        ' A parent node that cannot be found is replaced by the active network's
                        ' head node, and the row counts as one error. The well is still created,
                        ' so no data is lost.
                        If Node Is Nothing Then
                            Node = ActiveNetwork.HeadNode
                            nErrors += 1
                        End If
                        thisWell = New Well(Node, Reservoir, name)
                        thisWell.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With
        ' This runs only after every well row has been read, so the per-well setup can see the
        ' full set of wells in each reservoir. A failure here counts against that well's name.
        For Each Reservoir In Reservoirs
            For Each thisWell In Reservoir.WellSegments
                Try
                    thisWell.SetUpSingleWellForIncAccFromNameIfNecessary()
                Catch ex As Exception
                    nErrors += 1
                    ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & thisWell.Name & "'.")
                End Try
            Next
        Next

        ' REPORTING GROUPS
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Reporting Groups)..."))
        ' DISTINCT returns one row per GroupLabel and Id pair, sorted by label. Each pair creates
        ' one ReportingGroup.
        sqlstring = "SELECT DISTINCT GroupLabel, Id FROM ReportingGroup WHERE  Run = '" & runIdForSql & "' ORDER BY GroupLabel"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Dim obj As ReportingGroup
                    name = RemoveDBNullsFromString(.Fields("GroupLabel").Value, "")
                    Try
                        ' NameCheck runs before the constructor. If it throws, the row is counted
                        ' as an error and no group is created for that label.
                        NameCheck(name, Nothing, False)
                        obj = New ReportingGroup(Me, name)
                        obj.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Categorisations)..."))
        sqlstring = "SELECT * FROM Categorisations WHERE  Run = '" & runIdForSql & "'  ORDER BY Name"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    name = RemoveDBNullsFromString(.Fields("Name").Value, "")
                    Try
                        ' Categorisations are read first. Only after that is the member table
                        ' built for the categories loop.
                        Dim newCategorisation = New Categorisation(Me, name)
                        newCategorisation.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
        End With
        ' The table of all category members is built after the categorisations are read and
        ' disposed of after the categories are read. It exists only while the categories are being
        ' created.
        GetDataTableOfAllCategoryMembers()

        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Categories)..."))
        sqlstring = "SELECT * FROM Categories WHERE  Run = '" & runIdForSql & "' ORDER BY Name"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    name = RemoveDBNullsFromString(.Fields("Name").Value, "")
                    Try
                        Dim newcategory = New Category(Me, name)
                        newcategory.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
        End With
        DisposeOfDataTableOfAllCategoryMembers()

        ' Sales-allocation categories are set up only after all categories are loaded. Any errors
        ' this reports are added to the total.
        nErrors += SetUpCategoriesForSalesAllocationIfNecessary()


        ' InterTank Trasnfer Standards
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Inter-Tank Flows)..."))
        ' Inter-tank flows and connectors are read after categories, each sorted by name.
        sqlstring = "SELECT * FROM InterTankFlows WHERE  Run = '" & runIdForSql & "'  ORDER BY Name"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    name = RemoveDBNullsFromString(.Fields("Name").Value, "")
                    Try
                        Dim newTransferFlow = New InterTankFlow(Me, name)
                        newTransferFlow.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
        End With

        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Connectors)..."))
        sqlstring = "SELECT * FROM Connectors WHERE  Run = '" & runIdForSql & "'  ORDER BY Name"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    name = RemoveDBNullsFromString(.Fields("Name").Value, "")
                    Try
                        Dim newlinkage = New Connector(Me, name)
                        newlinkage.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
        End With

        ' planned changes
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Planned Changes)..."))
        ' Planned changes, curbs, recurrent payments and work sequences follow in that order. Each
        ' is keyed on its own name column.
        sqlstring = "SELECT * FROM GUIPlannedChanges WHERE  Run = '" & runIdForSql & "' ORDER BY NameOfChange"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Dim PlannedChange As PlannedChange
                    Try
                        name = RemoveDBNullsFromString(.Fields("NameOfChange").Value, "")
                        PlannedChange = New PlannedChange(Me, name)
                        PlannedChange.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        ' curbs
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Curbs)..."))
        sqlstring = "SELECT * FROM Curbs WHERE  Run = '" & runIdForSql & "' ORDER BY Name"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Dim Curb As Curb
                    name = RemoveDBNullsFromString(.Fields("Name").Value, "")
                    Try
                        Curb = New Curb(Me, name)
                        Curb.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        ' recurrent payments
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Recurrent Payments)..."))
        sqlstring = "SELECT * FROM RecurrentPayments WHERE  Run = '" & runIdForSql & "' ORDER BY PaymentName"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Try
                        name = RemoveDBNullsFromString(.Fields("PaymentName").Value, "")
                        Dim newRecurrentPayment = New RecurrentPayment(Me, name)
                        newRecurrentPayment.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        ' work sequences
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Work Sequences)..."))
        sqlstring = "SELECT * FROM WorkSequences  WHERE  Run = '" & runIdForSql & "' ORDER BY WorkSequenceName"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Dim WorkSequence As WorkSequence
                    Try
                        name = RemoveDBNullsFromString(.Fields("WorkSequenceName").Value, "")
                        ' Work sequences must be loaded before the currency conversion below,
                        ' which walks through their work items.
                        WorkSequence = New WorkSequence(Me, name, False)
                        WorkSequence.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (User Permissions)..."))
        ' to handle the RunAccessLists, no functions are provided in routine to return a properties collection. Instead, a record set is produced which is simple and straightforward to use
        sqlstring = "SELECT * FROM RunAccessLists WHERE Run = '" & runIdForSql & "' ORDER BY FutureUser"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    ' Any nonzero value, such as -1 or 1, puts the user in the write list. A value
                    ' of 0 puts the user in the read list only.
                    If CInt(.Fields("WritePermission").Value) <> 0 Then
                        UsersWithWritePermission.Add(.Fields("FutureUser").Value)
                    Else
                        UsersWithReadPermission.Add(.Fields("FutureUser").Value)
                    End If
                    .MoveNext()
                Loop
            End If
            .Close()
        End With
        RecordSet = Nothing


        ' spreasheet calculations
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Spreadsheet Calculations)..."))
        ' Spreadsheet calculations are read before their inputs and outputs, because those rows
        ' find their parent calculation by name.
        sqlstring = "SELECT * FROM SpreadsheetCalculations WHERE  Run = '" & runIdForSql & "' ORDER BY Name"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Dim SpreadsheetCalculation As SpreadsheetCalculation
                    name = RemoveDBNullsFromString(.Fields("Name").Value, "")
                    Try
                        SpreadsheetCalculation = New SpreadsheetCalculation(Me, name)
                        SpreadsheetCalculation.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        ' spreasheet inputs and outputs
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Spreadsheet Inputs)..."))
        sqlstring = "SELECT * FROM SpreadsheetInputs WHERE  Run = '" & runIdForSql & "' ORDER BY Name"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Dim SpreadsheetInput As SpreadsheetInput
                    Dim spreadsheet As SpreadsheetCalculation
                    name = RemoveDBNullsFromString(.Fields("Name").Value, "")
                    Try
                        ' The parent calculation is looked up from ParentCalculationName. A failed
                        ' lookup or constructor counts as one error for this input.
                        spreadsheet = SpreadsheetCalculationFoundFromName(RemoveDBNullsFromString(.Fields("ParentCalculationName").Value, ""), True)
                        SpreadsheetInput = New SpreadsheetInput(spreadsheet, name)
                        SpreadsheetInput.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Spreadsheet Outputs)..."))
        sqlstring = "SELECT * FROM SpreadsheetOutputs WHERE  Run = '" & runIdForSql & "' ORDER BY Name"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Dim SpreadsheetOutput As SpreadsheetOutput
                    Dim spreadsheet As SpreadsheetCalculation
                    name = RemoveDBNullsFromString(.Fields("Name").Value, "")

                    Try
                        ' Outputs are attached to their parent calculation in the same way as
                        ' inputs.
                        spreadsheet = SpreadsheetCalculationFoundFromName(RemoveDBNullsFromString(.Fields("ParentCalculationName").Value, ""), True)
                        SpreadsheetOutput = New SpreadsheetOutput(spreadsheet, name)
                        SpreadsheetOutput.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Time Steps)..."))
        ' The time steps specification is read after all model objects and before scenarios are
        ' created.
        ReadTimeStepsSpecificationFromDb()

        ' this to check for where currency was held as MM $ in previous versions. Following release 18
        ' then this value is used to denote something else. If this case applies here,
        ' then need to change all the fundef values by a factor of 1E6

        If m_CurrencyString = "MM $" Then
            m_CurrencyString = "USD"
            For Each w In WorkSequences
                For Each p As WorkSequenceProperties In w.ScenarioEntities
                    For Each wi In p.WorkItems
                        wi.FixedCostElement *= (1000000)
                    Next
                Next
            Next
        End If


        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Scenario Properties)..."))
        ' The progress reporter is passed down so scenario creation can report its own stages. Its
        ' error count joins the total.
        nErrors += CreateScenariosOrForecastProperties(progress)

        ' Scenarios.Count is tested only after CreateScenariosOrForecastProperties has run, so
        ' zero means the stored run had no scenario rows at all.
        If Scenarios.Count = 0 Then ' an earlier version of Redt200 was being opened, where no scenarios . 
            ' Only a first run was created, which
            ' then must be removed if it needs to be compared with new run
            ' create a scenario and copy the existing run into it
            SetNewID() ' reset the ID (and the OriginalID) 
            Dim singleScenario As New Scenario(Me)
            ' The new scenario reads the same database run as the model, and its error count is
            ' added to the total.
            nErrors += singleScenario.OpenAndReadDbRun(DbRunToOpen)
            ' note that this ID is for a one-off database run, so would not be saved with this ID in ALM
            singleScenario.SetNewID() ' set new ID for ALM, so that on save a new unique run in the actual project
            ' note that ID is used in ALM and NOT ORIGINAL ID
            ' Notice that NewID has not been made identical by ID in this case
            singleScenario.ScenarioName = "Scenario_1"
            ' The description includes the date on which the conversion happened, taken from the
            ' local clock.
            singleScenario.Description = "Scenario created at " & Now.ToLongDateString & " during conversion of old, simple run to a run using scenarios"
        End If

        ' Forecasts are created here because the spreadsheet exports below look up their parent
        ' forecast by name.
        CreateForecastsFromDBrun()

        ' spreadsheet exports
        progress.Report((-1, $"Loading '{DbRunToOpen.Name}' (Spreadsheet Exports)..."))
        sqlstring = "SELECT * FROM SpreadsheetExports WHERE  Run = '" & runIdForSql & "' ORDER BY Name"
        RecordSet = DbRunToOpen.Database.OpenReadOnlyRecordSet(sqlstring)
        With RecordSet
            If Not .EOF Then
                .MoveFirst()
                Do While Not .EOF
                    Dim SpreadsheetExport As SpreadsheetExport
                    Dim Forecast As ForecastDefinition
                    name = RemoveDBNullsFromString(.Fields("Name").Value, "")

                    Try
                        ' ParentForecastName links each export to a forecast created just above. A
                        ' failed lookup or constructor counts as one error for this export.
                        Forecast = ForecastFoundFromName(RemoveDBNullsFromString(.Fields("ParentForecastName").Value, ""))
                        SpreadsheetExport = New SpreadsheetExport(Forecast, name)
                        SpreadsheetExport.ReadPropertiesFromRecordSet(RecordSet)
                    Catch ex As Exception
                        nErrors += 1
                        ErrorsFromCoreApp(False, ex, "Error encountered when creating '" & name & "'.")
                    End Try
                    .MoveNext()
                Loop
            End If
            .Close()
        End With

        ' Ready is reported after the last table is read and before the two well and table reads
        ' start.
        progress.Report((-1, $"Ready"))

        ' Checks and the reading flag are restored only after every object has been created, so
        ' checks apply again to anything done after this point.
        OmitChecks = False
        m_IsReadingFromDatabase = False

        ' Both calls are made without waiting on a result, and nothing they report is added to
        ' nErrors.
        ReadWellHistoricalsFromDatabase_Async
        PopulateTablesFromDatabase_Async


        ' The count covers row failures, lookup fallbacks and the counts returned by the helper
        ' routines. It does not include anything from the two reads started just above.
        Return nErrors

    End Function

#End Region

End Class
