Option Explicit On
Option Compare Binary
Imports FUTURES.Core.ComparisonMode
Imports MathNet.Numerics
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.IO.Compression
Imports System.Threading
Imports System.Xml.Serialization
Imports SpreadsheetGear

Partial Public Class Model
    Inherits Run
    Implements IComparable

    ''' <summary>
    ''' Only a HistoricalSpectre run accepts these profiles. Wells are left untouched. The return
    ''' value is the number of errors, and failures do not throw.
    ''' </summary>
    Function SaveHistoricalAggragatesToSpectre(ToSpectre As DatabaseRun) As Integer

        If Not ToSpectre.RunType = DatabaseRun.RunTypes.HistoricalSpectre Then
            Throw New ApplicationException("Historical aggregate profiles (for reservoirs, nodes etc) cannot be saved in a " & _
                ToSpectre.RunType.ToString & ". It is recommended you save the aggregate profiles under a new name.")
        End If

        Dim allHistEntities = GetAllEntityInModelWithForecastProfile

        'remove well profiles from spectre model
        For Each absFor In allHistEntities
            ' Every non-well profile is deleted before any is written, so profiles from an earlier
            ' write do not remain.
            If Not TypeOf absFor Is Well Then ToSpectre.DeleteProfiles(absFor.Name)
        Next

        Dim NumberOfErrors As Integer
        'write nodes and reservoirs generating historical profiles
        For Each absFor In allHistEntities
            If Not TypeOf absFor Is Well Then
                NumberOfErrors += absFor.HistoricalProductionProfile.WriteToDatabaseRunWithTimeStepMerging(ToSpectre, 0)
            End If
        Next

        Return NumberOfErrors

    End Function

    ''' <summary> Saves the current Model in the database. </summary>
    ''' <param name="newLongName">  The new long name. </param>
    Friend Overridable Sub SaveRunToFile(newLongName As String)
        Debug.Print(String.Format("Attempting to save Model {0} by renaming to {1}.", Name, newLongName))
        ' A blank name keeps the current name and folder. An existing name throws before anything
        ' is changed.
        If Not String.IsNullOrWhiteSpace(newLongName) Then 'new name has been supplied
            If Not Database.DatabaseItemFromLongName(newLongName) Is Nothing Then 'an object with that name already exists
                Throw New FUTUREException(String.Format("The name '{0}' already exists in the database.", newLongName))
            Else
                Dim newFolder = Database.DatabaseFolderFromLongNameOfItemWithin(newLongName)
                Folder = newFolder 'update Run's SpectreFolder
                Name = FUTUREDatabase.ShortNameFromLongNameString(newLongName)
            End If
        End If
        ' This overload always assigns a new ID, even when no new name is supplied.
        SaveRunToFile(True)
    End Sub

    Friend Overridable Sub SaveRunToFile(setNewID As Boolean)
        If setNewID Then Me.SetNewID()
        SaveRunToFile()
    End Sub

    Overridable Sub SaveRunToFile()

        If m_IsDeleted Then Throw New FUTUREException("FUTURES is trying to save a run, '" & Name & "', that has already been deleted. Please contact support - tel 555 0100 or email help@vendor.example. ")

        If FUTUREApplication.Instance.LicenceLevelHeld = LicenceLevels.None Then
            Throw New ApplicationException("Invalid license. Save operation has been cancelled. Please contact support - tel 555 0100 or email help@vendor.example. ")
        End If

        Dim overwriting As Boolean

        Dim runFolderID = FolderID
        Dim dbType = Database.DatabaseType
        ' This is captured before any writes. It is used later to release the lock, to move the
        ' old entry to backup and to build the version list.
        Dim existingDatabaseRun As DatabaseRun = Me(False)
        Dim userWasWarnedShutDown = DatabaseVersioning.AskUserToDisconnectIfCompatibilityViolationAchieved(Database, 2)
        'overwrite case
        Dim newDatabaseFolder As DatabaseFolder = Database.DatabaseFolderFromId(runFolderID)
        ' An unknown folder ID falls back to the head folder for the duplicate-name check.
        If newDatabaseFolder Is Nothing Then newDatabaseFolder = Database.HeadFolder

        'if existing DatabaseRun for Me exists then delete the entry, now and later write over it
        'Forecast: if any IncrementalSales are required by other runs then throw an error
        'Model: if incoming DF/Forecasts are required by other Models then throw error
        If Me(False) IsNot Nothing Then
            With Me(False)
                'if not required by other Models then can overwrite
                If .ParentFolder.ID = runFolderID And .Name = Name Then
                    ' A run whose current forecasts feed other runs cannot be replaced in place.
                    If .IsUsedAsInputToOtherRuns Then
                        Throw New FUTUREException(Name & " cannot be saved under the existing name, since one or more of its current Forecasts are used as input by other Models. " & _
                                                  "You will need to save under a new name (or rename or move the original Model). ")
                    Else
                        overwriting = True
                    End If
                Else 'if Me is being renamed, it must first be saved to have a different name
                    DateCreated_Set(Now)
                End If
            End With
        End If

        'remove run from its current database folder
        'the database entry is deleted later, as below to avoid duplicating entries for the same run in database
        Dim existingEntryInTargetDatabaseFolder As DatabaseRun = newDatabaseFolder.DatabaseRunFromName(Name)
        If Not existingEntryInTargetDatabaseFolder Is Nothing Then
            ' A different run with this name in the target folder blocks the save. A matching ID
            ' is the overwrite case handled above.
            If Me(False) Is Nothing OrElse existingEntryInTargetDatabaseFolder.ID <> Me(False).ID Then _
                Throw New ApplicationException("There Is an existing Model With the same name In the same folder.")
        End If

        DateOfLastComputation = Now 'MUST be before WritePropertiesToDatabase
        ' Entity writes return error counts instead of throwing. The save carries on and reports
        ' the total at the end.
        Dim numberOfErrorsEncountered = 0
        For Each hcfi In HCFields
            numberOfErrorsEncountered += hcfi.WritePropertiesAndScenarioPropertiesToDatabase
        Next

        For Each reservoiri In Reservoirs
            numberOfErrorsEncountered += reservoiri.WritePropertiesAndScenarioPropertiesToDatabase
        Next
        numberOfErrorsEncountered += MyReservoirsContainer.WritePropertiesAndScenarioPropertiesToDatabase

        For Each reservoiri In Reservoirs
            For Each wellSegi In reservoiri.WellSegments
                Dim ProdPro = wellSegi.HistoricalProductionProfile
                numberOfErrorsEncountered += wellSegi.WritePropertiesAndScenarioPropertiesToDatabase
            Next
        Next

        For Each networki In Networks
            ' Node generations are refreshed before the network and its nodes are written.
            networki.RefreshNodeGenerations()
            numberOfErrorsEncountered += networki.WritePropertiesAndScenarioPropertiesToDatabase()
            For Each nodei In networki.Nodes
                ' Base-type nodes are not written.
                If Not nodei.NodeTypeIsBase Then numberOfErrorsEncountered += nodei.WritePropertiesAndScenarioPropertiesToDatabase()
            Next
        Next

        For Each plannedChangeI In PlannedChanges
            numberOfErrorsEncountered += plannedChangeI.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each curbi In Curbs
            numberOfErrorsEncountered += curbi.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each activityGroupI In ActivityGroups
            numberOfErrorsEncountered += activityGroupI.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each recPayI In RecurrentPayments
            numberOfErrorsEncountered += recPayI.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each reportingGroupi In ReportingGroups
            numberOfErrorsEncountered += reportingGroupi.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each cati In Categorisations
            numberOfErrorsEncountered += cati.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each cI In Categories
            numberOfErrorsEncountered += cI.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each itfi In InterTankFlows
            numberOfErrorsEncountered += itfi.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each connectorI In Connectors
            numberOfErrorsEncountered += connectorI.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each wsqi In WorkSequences
            numberOfErrorsEncountered += wsqi.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each proji In m_Projects
            numberOfErrorsEncountered += proji.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each pgi In m_ProjectGroups
            numberOfErrorsEncountered += pgi.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each fd In m_Forecasts
            numberOfErrorsEncountered += fd.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each dfi In DifferenceForecasts
            numberOfErrorsEncountered += dfi.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        For Each scex In SpreadsheetCalculations
            numberOfErrorsEncountered += scex.WritePropertiesAndScenarioPropertiesToDatabase()
            ' A calculation's inputs and outputs are written with it.
            For Each input As SpreadsheetInput In scex.SpreadsheetInputOrExports
                numberOfErrorsEncountered += input.WritePropertiesAndScenarioPropertiesToDatabase()
            Next
            For Each output In scex.SpreadsheetOutputs
                numberOfErrorsEncountered += output.WritePropertiesAndScenarioPropertiesToDatabase()
            Next
        Next

        For Each scei In SpreadsheetExports
            numberOfErrorsEncountered += scei.WritePropertiesAndScenarioPropertiesToDatabase()
        Next

        ' Rows are keyed by this model's ID, so they follow any new ID set before the save.
        WriteProfileEntityTypesToDatabase()

        Database.SubmitAllSqlInsertions()

        'remove lock from existing DatabaseEntry, if this is in the same session
        If Not existingDatabaseRun Is Nothing Then
            ' Only a lock held by this session is released.
            If existingDatabaseRun.Locked And existingDatabaseRun.IDofSessionLockingRun = SessionRunID Then
                existingDatabaseRun.RemoveLock(False)
            End If
            ' The old entry is backed up only when it is replaced under the same folder and name.
            If overwriting Then existingDatabaseRun.MoveToBackup()
            Try
                ' A failure here is counted rather than thrown, so the save still completes.
                CreatePreviousVersionsList(existingDatabaseRun) 'print error if failed
            Catch ex As Exception
                Utilities.ErrorsFromCoreApp(False, ex, "", Nothing)
                numberOfErrorsEncountered += 1
            End Try
        End If

        ' Each scenario failure is counted, and its opened-from ID is updated whether or not its
        ' write succeeded.
        For Each s In Scenarios
            s.DateOfLastComputation = Now
            Try
                s.WritePropertiesToDatabase(s.ID, s.Name_ReadOnly, runFolderID, Nothing)
            Catch ex As Exception
                Utilities.ErrorsFromCoreApp(False, ex, "", Nothing)
                numberOfErrorsEncountered += 1
            End Try
            s.DatabaseRunOpenedFromID = s.ID
        Next
        ' The model's own entry is written after its scenarios and its version list.
        WritePropertiesToDatabase(ID, Name, runFolderID, Nothing)
        'finalise save
        DatabaseRunOpenedFromID = ID
        ' The new entry is locked for this session.
        Me(False).SetLock(SessionRunID)
        'write permissions
        If MeAsForecastRun Is Nothing Then 'only write permissions for Models
            ' When both lists are empty, no access rows are written at all, not even the saving
            ' user's write row.
            If UsersWithReadPermission.Count + UsersWithWritePermission.Count > 0 Then
                Dim ThisUser = FUTUREApplication.Instance.UserName
                Dim accessLists = New SqlInsertion(Database) With {.TableName = "RunAccessLists"}
                ' These three fields are declared once, and each row only changes values.
                ' WritePermission stays False for every read row, so the read users must be
                ' submitted before it is switched to True below.
                accessLists.AddField("Run", ID, FutureDataType.ftString)
                accessLists.AddField("WritePermission", False, FutureDataType.ftBoolean)
                accessLists.AddField("FutureUser", Nothing, FutureDataType.ftString)
                For Each user In UsersWithReadPermission
                    ' The comparison ignores case, so the saving user never gets a read-only row
                    ' and ends up with exactly one write row.
                    If ThisUser.ToUpper <> user.ToUpper Then 'if it is the user entering the data, they will always have write permission to new Run
                        accessLists.ChangeValue("FutureUser", user)
                        accessLists.SubmitCurrentValuesToGroup()
                    End If
                Next
                accessLists.ChangeValue("WritePermission", True)
                accessLists.ChangeValue("FutureUser", ThisUser)
                accessLists.SubmitCurrentValuesToGroup()
                For Each user In UsersWithWritePermission
                    If ThisUser.ToUpper <> user.ToUpper Then 'if it is the user entering the data, they will always have write permission to new Run
                        accessLists.ChangeValue("FutureUser", user)
                        accessLists.SubmitCurrentValuesToGroup()
                    End If
                Next
                accessLists.SubmitGroup()
            End If
        End If

        ' Cleared even when errors were counted, and those errors are shown only as a message.
        ChangesMadeButNotSaved = False

        Me(False).SubmitPropsWriteCompleteCommand()

        Dim logE As New LogEntry With {.AboutRun = Me, .AlsoWriteStatusBar = True, .TextOfEntry = "Model  saved In " & Database.Address}
        logE.WriteAndClear()

        If numberOfErrorsEncountered > 0 Then _
            FUTUREApplication.RaiseMessage("Number Of errors encounted When saving Model = " & numberOfErrorsEncountered & ". See session log For details." _
                                         & Environment.NewLine & "Please contact support - tel 555 0100 or email help@vendor.example. ", FTR_MessageIcon.Critical)

    End Sub

    Friend Sub WriteProfileEntityTypesToDatabase()

        Dim profileEntityTypes As New SqlInsertion(Database) With {.TableName = "ProfileEntityTypes"}
        profileEntityTypes.AddField("Run", ID, FutureDataType.ftString)
        profileEntityTypes.AddField("Entity", Nothing, FutureDataType.ftString)
        profileEntityTypes.AddField("Type", Nothing, FutureDataType.ftString)
        profileEntityTypes.AddField("StartDate", Nothing, FutureDataType.ftDate)
        profileEntityTypes.AddField("ParentField", Nothing, FutureDataType.ftString)
        profileEntityTypes.AddField("ParentReservoir", Nothing, FutureDataType.ftString)
        profileEntityTypes.AddField("ParentNode", Nothing, FutureDataType.ftString)
        profileEntityTypes.AddField("ParentProject", Nothing, FutureDataType.ftString)
        profileEntityTypes.AddField("ParentProjectGroup", Nothing, FutureDataType.ftString)

        For Each efpi In GetAllEntityInModelWithProfileIncludingSpreadsheetOutput
            Dim entityType = efpi.GetType
            profileEntityTypes.ChangeValue("Entity", efpi.Name)
            profileEntityTypes.ChangeValue("Type", entityType.Name)
            ' Exact type match, so a subclass of Well falls to the Else branch and gets no start
            ' date or parents.
            If entityType Is GetType(Well) Then
                Dim wellEntity = CType(efpi, Well)
                Dim WellHistsStartDate = wellEntity.DateOfFirstHistoricals
                'only save well start date if it is before model start date (this removes issue of Spec trying to calculate for Models before the historical start date)
                'future requirements as yet undefined make be put an alternative requirement in place (but for now, once the members of these collections have been removed, then the
                'collections should be removed from these routines.
                If WellHistsStartDate <= StartDate Then profileEntityTypes.ChangeValue("StartDate", WellHistsStartDate) Else profileEntityTypes.ChangeValue("StartDate", Nothing)
                'entity dependencies
                profileEntityTypes.ChangeValue("ParentField", wellEntity.ParentHCField_AsString)
                profileEntityTypes.ChangeValue("ParentReservoir", wellEntity.ParentReservoir.Name)
                profileEntityTypes.ChangeValue("ParentNode", wellEntity.ParentNode.Name)
                profileEntityTypes.ChangeValue("ParentProject", wellEntity.ProjectAsString)
                profileEntityTypes.ChangeValue("ParentProjectGroup", wellEntity.ProjectGroupResultantAsString)
            Else
                ' Each well-only column is reset here so that a non-well row never carries the
                ' previous well's start date or parents.
                profileEntityTypes.ChangeValue("StartDate", Nothing)
                profileEntityTypes.ChangeValue("ParentField", Nothing)
                profileEntityTypes.ChangeValue("ParentReservoir", Nothing)
                profileEntityTypes.ChangeValue("ParentNode", Nothing)
                profileEntityTypes.ChangeValue("ParentProject", Nothing)
                profileEntityTypes.ChangeValue("ParentProjectGroup", Nothing)
            End If
            profileEntityTypes.SubmitCurrentValuesToGroup()
        Next
        profileEntityTypes.SubmitGroup()

    End Sub

    Public Sub CreatePreviousVersionsList(mostRecentVersion As DatabaseRun)

        ' The history is read from the entry being replaced, and the rows are stored under this
        ' model's ID.
        Dim allPreviousVersions = mostRecentVersion.GetPreviousVersionsList
        ' The run being replaced becomes index 1, followed by its own history.
        allPreviousVersions.Insert(0, mostRecentVersion.ID)
        ' Example: a maximum of 10 with a history of 3 gives a list of 4, so rows 1 to 4 are
        ' written. A maximum of zero or less writes no rows.
        Dim sizeOfList = Database.MaxPreviousVersionsToStore
        If allPreviousVersions.Count < sizeOfList Then sizeOfList = allPreviousVersions.Count
        With New SqlInsertion(Database) With {.TableName = "PreviousVersionsOfRuns"}
            .AddField("Run", ID, FutureDataType.ftString)
            .AddField("PreviousVersion", Nothing, FutureDataType.ftString)
            .AddField("IndexNumber", Nothing, FutureDataType.ftInteger)
            For i = 1 To sizeOfList
                .ChangeValue("PreviousVersion", allPreviousVersions(i - 1))
                .ChangeValue("IndexNumber", i)
                ' The first five rows are submitted one by one, and the rest go into the group
                ' submitted after the loop.
                If i < 6 Then
                    .SubmitSingleRecordImmediately()
                Else
                    .SubmitCurrentValuesToGroup()
                End If
            Next
            .SubmitGroup()
        End With


    End Sub

    ''' <summary>
    ''' Any exception from NameCheck counts as a failed check.
    ''' </summary>
    Public Function TryNameCheck(NameToCheck As String) As Boolean
        Try
            NameCheck(NameToCheck, Nothing, False)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Sub CalculateDifferenceForecastsWithIncrementalSales(ByVal ct As CancellationToken)

        Try

            ' Only enabled forecasts with incremental sales are handled here. The other enabled
            ' ones are handled by the loop below.
            Dim dfsRemaining = New List(Of DifferenceForecast)
            For Each df In DifferenceForecasts
                If df.Enabled = True And df.IsWithIncrementalSales Then dfsRemaining.Add(df)
            Next
            Do While dfsRemaining.Count > 0
                If CalculationCancelledByUser Then Exit Sub
                If ErrorEncounteredDuringCalculation Then Exit Sub
                Dim readyToCalculate = False
                'make sure that it is not dependent on another DifferenceForecast that hasn't completed yet
                Dim df As DifferenceForecast
                ' The first remaining forecast whose minuend and subtrahend are both finished is
                ' taken. If none is ready, the loop sleeps 100 ms and scans again until it is
                ' cancelled or the error flag is set.
                For Each diffForeI In dfsRemaining
                    If Not (diffForeI.SubtrahendForecast.AwaitingCompletionOfCalculations Or _
                         diffForeI.MinuendForecast.AwaitingCompletionOfCalculations) Then
                        'diff Fore B is complete
                        readyToCalculate = True
                        df = diffForeI
                        Exit For
                    End If
                Next
                If readyToCalculate Then
                    dfsRemaining.Remove(df)
                    df.CalculateAndWriteProfilesToDatabaseForMeAndMyIncrementalSalesForecasts()
                Else
                    'sleep to allow other calculations to free up threads
                    Thread.Sleep(100)
                End If
            Loop

        Catch ex As Exception
            ' This flag is shared with the other calculation loops, which exit on their next pass.
            ErrorEncounteredDuringCalculation = True
            Utilities.ErrorsFromCoreApp(True, ex, "", Nothing)
        End Try

    End Sub

    Friend Sub CalculateDifferenceForecastsWithoutIncrementalSales(ByVal ct As CancellationToken)
        Thread.CurrentThread.Name = Name + " calculation of non-Roll-up Difference Forecasts"
        Try

            Dim dfsRemaining = New List(Of DifferenceForecast)
            For Each df In DifferenceForecasts
                If df.Enabled = True And Not df.IsWithIncrementalSales Then dfsRemaining.Add(df)
            Next
            Do While dfsRemaining.Count > 0
                If CalculationCancelledByUser Then Exit Sub
                If ErrorEncounteredDuringCalculation Then Exit Sub
                Dim readyToCalculate = False
                'make sure that it is not dependent on another DifferenceForecast that hasn't completed yet
                Dim df As DifferenceForecast
                For Each diffForeI In dfsRemaining
                    If Not (diffForeI.SubtrahendForecast.AwaitingCompletionOfCalculations Or _
                         diffForeI.MinuendForecast.AwaitingCompletionOfCalculations) Then
                        'diff Fore B is complete
                        readyToCalculate = True
                        df = diffForeI
                        Exit For
                    End If
                Next
                If readyToCalculate Then
                    dfsRemaining.Remove(df)
                    df.CalculateAndWriteProfilesToDatabaseForMeAndMyIncrementalSalesForecasts()
                    ' Unneeded forecast runs are cleared after each forecast in this loop. The
                    ' incremental-sales loop does not do this.
                    DeleteUnneededForecastRuns()
                Else
                    'sleep to allow other calculations to free up threads
                    Thread.Sleep(100)
                End If
            Loop

        Catch ex As Exception
            ErrorEncounteredDuringCalculation = True
            Utilities.ErrorsFromCoreApp(True, ex, "", Nothing)
        End Try

    End Sub

    ReadOnly Property Curbs() As List(Of Curb)
        Get
            Return m_Curbs
        End Get
    End Property
    ReadOnly Property ActivityGroups() As List(Of ActivityGroup)
        Get
            Return m_ActivityGroups
        End Get
    End Property

    Friend Sub ReadCumsAtPredStartFromHist()
        For Each efi In GetAllEntityInModelWithControllableForecastProfile
            efi.ReadCumsAtPredStartFromHist()
        Next
    End Sub

    Private Function GetNextForecastCalculation() As IForecastCalculation

        'always complete the rollups of the last forecasts, since these are currently locked - maximising the number of open computational streams
        Dim forecastRunAwaitingRollup As ForecastRun
        ' Rollups are dequeued before new definitions so that finishing forecasts release their
        ' locks first. When both queues are empty this returns Nothing, which ends the calling
        ' loop.
        m_ForecastsAwaitingRollup.TryDequeue(forecastRunAwaitingRollup)
        If Not forecastRunAwaitingRollup Is Nothing Then Return forecastRunAwaitingRollup

        Dim forecastDefAwaitingCalculation As ForecastDefinition
        m_ForecastDefsAwaitingCalculation.TryDequeue(forecastDefAwaitingCalculation)
        If Not forecastDefAwaitingCalculation Is Nothing Then Return forecastDefAwaitingCalculation

        Return Nothing

    End Function

    Friend Sub CalculateForecastsFromThoseAwaiting(ByVal ct As CancellationToken)

        Thread.CurrentThread.Name = Name + " calculation thread"

        Try

            Dim forecastCalculation = GetNextForecastCalculation() 'GetNextForcastCalculation is a mutually-exclusive dequeue action
            Do While forecastCalculation IsNot Nothing
                ' Cancellation is checked only between calculations. A calculation that has
                ' started runs to the end.
                If CalculationCancelledByUser Then Exit Sub
                forecastCalculation.ExecuteCalculationQueueAction()
                DeleteUnneededForecastRuns()
                forecastCalculation = GetNextForecastCalculation()
            Loop

        Catch ex As Exception
            ' Reporting is skipped after a cancellation. Any failure while reporting is swallowed
            ' so the thread ends quietly.
            Try
                ErrorEncounteredDuringCalculation = True
                If Not CalculationCancelledByUser Then
                    Utilities.ErrorsFromCoreApp(True, ex, "", Nothing)
                End If
            Catch
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' The writer task of a calculation: waits until every other calculation task has finished, then until the
    ''' database's background writers have emptied the queue of results.
    ''' </summary>
    Private Sub WriteQueuedDataToDatabase(ByVal ct As CancellationToken)
        Do While Not ct.IsCancellationRequested AndAlso CalculationTasks.ToArray().Any(Function(T) T IsNot Nothing AndAlso T.Id <> Tasks.Task.CurrentId AndAlso Not T.IsCompleted)
            Thread.Sleep(100)
        Loop
        If Not ct.IsCancellationRequested Then Database.EnsureBackgroundWriteCompleted(Nothing, ct)
    End Sub

    ''' <summary> True if an enabled forecast has NamePart as one of the '_'-separated parts of its name (e.g. "Mid" in "Potential_Mid"). </summary>
    Friend Function HasMatchingEnabledForecast(NamePart As String) As Boolean
        Return ForecastDefinitions.Any(Function(FD) FD.Enabled AndAlso FD.Name.Split("_"c).Contains(NamePart))
    End Function

    ''' <summary> The list of all variable names from HC fields, reservoirs, nodes and curbs that are set in this Model. </summary>
    Public Overrides ReadOnly Property CashFlows As List(Of String)
        Get
            Return m_CashFlows
        End Get
    End Property
    ''' <summary> The list of all currencies of any <see cref="EntityWithCurrencyProfile"/> assocaited with this forecast. </summary>
    Public Overrides ReadOnly Property Currencies As List(Of String)
        Get
            Return m_Currencies
        End Get
    End Property

#Region "Written as part of the database"
    Public Overrides ReadOnly Property Database As FUTUREDatabase
        Get
            Return m_Database
        End Get
    End Property
    Public Sub SetDatabase(value As FUTUREDatabase)
        'if database has changed then set to nothing
        Dim RunIDsMustBeChanged = False
        ' Data is copied only when both databases exist and differ. Assigning from or to Nothing
        ' just replaces the reference.
        If m_Database IsNot Nothing And value IsNot Nothing Then
            If Not m_Database.IsSameDatabase(value) Then
                ' Pending background writes must finish before locks are removed and tables are
                ' copied out of the old database.
                m_Database.PauseUntilBackgroundTransactionsExecuted("Changing database")
                'remove lock from any DB Runs with entries in the existing database
                RemoveLockFromDB()
                'if the new database is not the same as the current database, then ensure IDs are complete and not conflicting
                CopyInputTablesToAnotherDatabase(value)
                RunIDsMustBeChanged = True
            End If
        End If
        m_Database = value
        If RunIDsMustBeChanged Then
            ' m_Database is now the new database, so this waits on its writes before historical
            ' profiles are re-read under new IDs.
            m_Database.PauseUntilBackgroundTransactionsExecuted("Changing database")
            'the original historical profiles must be re-read from db to have the new ID
            'the reals profiles exist in the original database but are written to the current run folder in the new database
            RequireRefreshOfAllHistoricalProfiles()
            RequireRefreshOfAllWellTestProfiles()
            m_DatabaseRunOpenedFrom = Nothing
        End If
    End Sub
    Public Overrides Property DatabaseRunOpenedFromID As String
        Set(value As String)
            MyBase.DatabaseRunOpenedFromID = value
            ' Setting the ID drops the cached run, so the next read resolves it again from the new
            ' ID.
            m_DatabaseRunOpenedFrom = Nothing
        End Set
        Get
            Return MyBase.DatabaseRunOpenedFromID
        End Get
    End Property
#End Region

    Friend Function GetAllForecastRuns() As List(Of ForecastRun)
        Dim ForecastRuns As New List(Of ForecastRun)
        For Each fd In ForecastDefinitions
            Dim fr = fd.ForecastRun
            If fr IsNot Nothing Then
                ForecastRuns.Add(fr)
                ' Sales increment forecasts are included only for rollup or variant-with-sales
                ' definitions. Definitions without a run are skipped.
                If fd.IsRollup OrElse fd.IsVariantWithSales Then
                    If fr.SalesIncrementForecasts IsNot Nothing Then
                        For Each forecastOfincrementalSale In fr.SalesIncrementForecasts
                            ForecastRuns.Add(forecastOfincrementalSale)
                        Next
                    End If
                End If
            End If
        Next
        Return ForecastRuns
    End Function
    ReadOnly Property PlannedChanges As List(Of PlannedChange)
        Get
            Return m_PlannedChanges
        End Get
    End Property
    ''' <summary>
    ''' The list holds curbs first, then planned changes. It is a new read-only copy, so changes to
    ''' it do not affect the model's lists.
    ''' </summary>
    Function GetModifications() As ReadOnlyCollection(Of Modification)
        Dim theModifications = New List(Of Modification)
        theModifications.AddRange(Curbs)
        theModifications.AddRange(PlannedChanges)
        Return theModifications.AsReadOnly
    End Function
    ''' <summary>
    ''' This also includes the well segments of every reservoir, in reservoir order.
    ''' </summary>
    Function GetActivities() As ReadOnlyCollection(Of Activity)
        Dim theActivities = New List(Of Activity)
        theActivities.AddRange(Curbs)
        theActivities.AddRange(PlannedChanges)
        For Each reservoir In Reservoirs
            theActivities.AddRange(reservoir.WellSegments)
        Next
        Return theActivities.AsReadOnly
    End Function

End Class
