' Jobs on saved models and database items, by the Core calls that the GUI's handlers make: closing a model
' (Model.Delete), Model Approval (frmFreezeRun), Remove User Lock (LockedRunsForm), renaming in the Explorer,
' Change Spectre GUID, maintenance, search and opening a previous version.
Public Class DatabaseItemTests

    ''' <summary>A model saved in a new .ftrs database and opened again (so locked by this session), handed to Test.</summary>
    Private Shared Sub WithSavedModel(Test As Action(Of Model, FUTUREDatabase))
        Dim App = API.GetFUTURESApp("")
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_DatabaseItem_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            Dim Db = CreateFtrsDatabase(App, FileName)
            Dim M = API.CreateNewModel("Saved", Db)
            M.SaveRunToFile()
            Dim RunID = M(False).ID
            M.Delete()
            Db.PauseUntilBackgroundTransactionsExecuted("") ' the save is written by the database's background writer
            Test(API.OpenModel(Db.DatabaseRunFromId(RunID), False), Db)
        Finally
            DisposeOfDatabasesOnceWritten(App)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingAModelReleasesItsLock()
        WithSavedModel(
            Sub(M, Db)
                Dim Run = M(False)
                Assert.True(Run.Locked)
                M.Delete()
                Assert.True(M.IsDeleted)
                Assert.DoesNotContain(M, FUTUREApplication.Instance.Models)
                Assert.False(Db.DatabaseRunFromId(Run.ID).Locked)
            End Sub)
    End Sub

    ''' <summary>As LockedRunsForm: the runs locked in the last three days are listed, and the chosen lock removed.</summary>
    <Fact>
    Public Sub RemovesAUsersLock()
        WithSavedModel(
            Sub(M, Db)
                Dim Rec = Db.OpenReadOnlyRecordSet("SELECT * FROM Runs WHERE DateTimeRunLocked > " + Db.FormatDateForSQL(Now().AddDays(-3)))
                Dim Locked As New List(Of DatabaseRun)
                While Not Rec.EOF
                    Dim R = Db.GetDatabaseRunFromRecordSet(Rec)
                    If R.RunType = DatabaseRun.RunTypes.Model Then Locked.Add(R)
                    Rec.MoveNext()
                End While
                Dim Run = Assert.Single(Locked)
                Assert.Equal(M(False).ID, Run.ID)
                Assert.Equal(FUTUREApplication.Instance.UserName, Run.NameOfUserLockingRun)
                Run.RemoveLock(False)
                Assert.False(Run.Locked)
                Assert.False(Db.DatabaseRunFromId(Run.ID).Locked)
                M.Delete()
            End Sub)
    End Sub

    ''' <summary>As frmFreezeRun: approve and freeze a run, then (as administrator) unfreeze it.</summary>
    <Fact>
    Public Sub FreezesAndUnfreezesARun()
        WithSavedModel(
            Sub(M, Db)
                Dim Run = Db.DatabaseRunFromLongName(M(False).LongName)
                M.Delete()
                Assert.True(Db.Approver)
                Run.Freeze("approved")
                Assert.True(Run.Frozen)
                Assert.True(Db.DatabaseRunFromId(Run.ID).Frozen)
                Assert.True(Db.Administrator)
                Run.Unfreeze("reopened")
                Assert.False(Run.Frozen)
            End Sub)
    End Sub

    ''' <summary>
    ''' As the Explorer's label edits: DatabaseItem.Rename on a folder (tree) and on a model (list), whose scenario
    ''' runs follow its name; a name already in the folder is refused. The names are read back from the file.
    ''' </summary>
    <Fact>
    Public Sub RenamesAFolderAndAModel()
        WithSavedModel(
            Sub(M, Db)
                Dim RunID = M(False).ID
                M.Delete()
                Dim Folder As New DatabaseFolder(Db.HeadFolder, "Wells 2020")
                Dim Other As New DatabaseFolder(Db.HeadFolder, "Other")
                Assert.Throws(Of FUTUREException)(Sub() Other.Rename("Wells 2020", True))
                Folder.Rename("Wells 2021", True)
                Dim Run = Db.DatabaseRunFromId(RunID).GetCurrentDbItemWithMyLongName()
                Run.Rename("Renamed", True)
                Dim Path = Db.Address
                DisposeOfDatabasesOnceWritten(FUTUREApplication.Instance)
                Dim Reopened = FUTUREApplication.Instance.FutureDatabaseFromAddress(Path)
                Assert.NotNull(Reopened.HeadFolder.SubFolderFromName("Wells 2021"))
                Assert.Null(Reopened.HeadFolder.SubFolderFromName("Wells 2020"))
                Dim RenamedRun = Reopened.DatabaseRunFromLongName("Renamed")
                Assert.Equal(RunID, RenamedRun.ID)
                Assert.All(RenamedRun.GetSubRuns, Sub(S) Assert.StartsWith("Renamed", S.Name))
            End Sub)
    End Sub

    ''' <summary>
    ''' As "Run Monthly Maintenance" on a .ftrs file (no SQL Server Compact check): maintenance runs in the background,
    ''' removing rows of runs that are not in the database and keeping those of the saved model.
    ''' </summary>
    <Fact>
    Public Sub MaintenanceRemovesOrphanedRowsAndKeepsTheModel()
        WithSavedModel(
            Sub(M, Db)
                Dim RunID = M(False).ID
                M.Delete()
                Db.Execute("INSERT INTO GUIReservoirs (Run, Reservoir) VALUES ('no such run', 'Lost')")
                Assert.False(GenericDatabase.AddressAppearsToBeOfSqlServerCe(Db.Address))
                FUTUREApplication.Instance.FutureDatabaseFromAddress(Db.Address).CarryOutMaintainence_Async()
                Dim Count = Function(Sql As String) CInt(Db.OpenDataTable(Sql).Rows(0)(0))
                Dim Waited = Stopwatch.StartNew
                Do While Count("SELECT COUNT(*) FROM GUIReservoirs WHERE Run = 'no such run'") > 0 AndAlso Waited.Elapsed.TotalSeconds < 60
                    Threading.Thread.Sleep(200)
                Loop
                Assert.Equal(0, Count("SELECT COUNT(*) FROM GUIReservoirs WHERE Run = 'no such run'"))
                Assert.Equal(1, Count("SELECT COUNT(*) FROM GUIReservoirs WHERE Run = '" & RunID & "'"))
            End Sub)
    End Sub

    ''' <summary>The opened model, its well's oil constraint edited to 100, then to 200, saved over itself each time; returns its run.</summary>
    Private Shared Function SavedTwice(M As Model, Db As FUTUREDatabase) As DatabaseRun
        For Each Constraint In {100, 200}
            DirectCast(M.Reservoirs.First.WellSegments.First()(M.Scenarios.First), WellProperties).OilConstraint = Constraint
            M.ChangesMadeButNotSaved = True ' as the well's edit form
            M.SaveRunToFile()
            Db.PauseUntilBackgroundTransactionsExecuted("")
        Next
        Return Db.DatabaseRunFromId(M(False).ID)
    End Function

    ''' <summary>
    ''' As "Open Previous Version": the model's previous versions are listed (OpenPreviousVersionForm), and the back-up
    ''' copy chosen is opened into a new name and folder (GetDBRunRestoreLocation, OpenDBrun), which saves it there.
    ''' </summary>
    <Fact>
    Public Sub OpensAPreviousVersionIntoANewModel()
        WithSavedModel(
            Sub(M, Db)
                Dim Run = SavedTwice(M, Db)
                M.Delete()
                ' The newest previous version is chosen; OpenDBrun reads its properties again before opening it.
                Dim Backup = Db.DatabaseRunFromId(Run.GetPreviousVersionsList.First)
                Backup.ReadRunProperties()
                Assert.True(Backup.IsBackupCopy)
                Assert.Equal("Saved", Backup.NamePriorToBackupOrDelete)
                Dim Restored = FUTUREApplication.OpenModel(Backup, False, Nothing, DBRunOpenOverrides.None, New DBItemFileEntry With {.FileName = "Saved_Restored", .Folder = Db.HeadFolder})
                Assert.Equal("Saved_Restored", Restored.Name)
                Assert.Equal(100.0, DirectCast(Restored.Reservoirs.First.WellSegments.First()(Restored.Scenarios.First), WellProperties).OilConstraint, 6)
                Restored.Delete()
                Db.PauseUntilBackgroundTransactionsExecuted("")
                Assert.NotNull(Db.HeadFolder.DatabaseRunFromName("Saved_Restored"))
            End Sub)
    End Sub

    ''' <summary>
    ''' As SearchRunForm: each FUTURES database under a folder is opened and its runs whose names contain the text are
    ''' listed, back-up copies left out.
    ''' </summary>
    <Fact>
    Public Sub SearchesTheDatabasesUnderAFolderForAModel()
        WithSavedModel(
            Sub(M, Db)
                Dim Run = SavedTwice(M, Db)
                M.Delete()
                Dim Found As New DataTable
                For Each Address In My.Computer.FileSystem.GetFiles(Path.GetDirectoryName(Db.Address), FileIO.SearchOption.SearchTopLevelOnly, "*.ftr*").Where(Function(F) F = Db.Address)
                    Found.Merge(FUTUREApplication.Instance.FutureDatabaseFromAddress(Address).OpenDataTable("SELECT '" & Address.Replace("'", "''") & "' AS DatabaseFile, " &
                        " RunName, RunType, LongName, DateOfComputation, Author, ApprovedAndFrozenBy, DateOfApproval, ConfirmedBy, DateOfConfirmation, FolderID, Run AS RunID" &
                        " FROM Runs WHERE (RunName Like '%" & "ave" & "%') AND (Runs.BackupCopy = 0 Or Runs.BackupCopy Is NULL)", Nothing))
                Next
                Dim Row = Assert.Single(Found.Rows.Cast(Of DataRow).Where(Function(R) CStr(R("RunType")) = "Model"))
                Assert.Equal(Run.ID, CStr(Row("RunID")))
                Assert.Equal(Db.Address, CStr(Row("DatabaseFile")))
            End Sub)
    End Sub

    ''' <summary>As the Map tab's "Read from Model": the saved model's network map and node positions go to the open model's.</summary>
    <Fact>
    Public Sub ReadsNetworkLayoutsFromASavedModel()
        WithSavedModel(
            Sub(M, Db)
                Dim N = M.AddNewEntity(GetType(Node)).AsNode
                N.PictogramProps.UpdateCoordinates(300, 200, True)
                M.ChangesMadeButNotSaved = True
                M.SaveRunToFile()
                Db.PauseUntilBackgroundTransactionsExecuted("")
                Dim Other = API.CreateNewModel("Other", Db)
                Dim OtherN = Other.AddNewEntity(GetType(Node)).AsNode
                Assert.Equal(N.Name, OtherN.Name)
                Assert.NotEqual(300.0F, OtherN.LeftCoordinate)
                Other.ReadNetworkLayoutsFromDbModel(Db.DatabaseRunFromId(M(False).ID))
                Assert.Equal(N.LeftCoordinate, OtherN.LeftCoordinate)
                Assert.Equal(N.TopCoordinate, OtherN.TopCoordinate)
                Other.Delete()
                M.Delete()
            End Sub)
    End Sub

    ''' <summary>As ChangeDbItemGUID: the spectre is found by its long name and given a new GUID.</summary>
    <Fact>
    Public Sub ChangesASpectresGuid()
        WithSavedModel(
            Sub(M, Db)
                Dim RunID = M(False).ID
                M.Delete()
                Dim Spectre As New DatabaseRun(Db, "Imported history")
                Spectre.SetRunTypetoSpectre()
                Spectre.WriteSpectrePropertiesToDB("imported", "test")
                Dim OldID = Db.DatabaseRunFromLongName("Imported history", True).ID
                Dim NewID = Guid.NewGuid.ToString
                Db.DatabaseRunFromLongName("Imported history", True).ChangeGuid(NewID)
                Dim Path = Db.Address
                DisposeOfDatabasesOnceWritten(FUTUREApplication.Instance)
                Dim Reopened = FUTUREApplication.Instance.FutureDatabaseFromAddress(Path)
                Assert.Equal(NewID, Reopened.DatabaseRunFromLongName("Imported history", True).ID)
                Assert.Null(Reopened.DatabaseRunFromId(OldID))
                Assert.Throws(Of ApplicationException)(Sub() Reopened.DatabaseRunFromId(RunID).ChangeGuid(Guid.NewGuid.ToString))
            End Sub)
    End Sub

End Class
