' Modal dialog that picks a database, a run, a set of entities and display options, then builds a
' profile chart and docks it on the main form. Selection flows database → run → entity list: a
' database change rebinds the run browser, and a run change refills the entity list. An optional
' second database, run and entity list sets up a comparison run, whose entities are either the
' same as the first list or picked from the second list. On OK, each chosen entity gets profiles
' from the run and from whichever extra sources are checked, and a shared flag records whether any
' add succeeded. Callers may set PreselectedModel and NamesToBeSelectedAtFormLoad before showing,
' and Load applies them.
Imports FUTURES.Core

Partial Public Class frmProfileOnScreen
    Inherits FutureBaseModalForm

    ''' <summary>
    ''' Applied to EntityListTable1 during Load and then set to Nothing, so the preselection happens
    ''' only at the first load.
    ''' </summary>
    Friend NamesToBeSelectedAtFormLoad As SortedSet(Of String)
    ''' <summary>
    ''' Used at Load only when the first database box is still blank, so it never overwrites an
    ''' address already entered.
    ''' </summary>
    Friend PreselectedModel As Model
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        ' Both database/run browser pairs get the same settings, so the second run can be any item
        ' the first could be.
        DatabaseBrowseControl.Initialize("Databases", ftrBrowserMode.Open, "")
        ModelBrowseControl.Initialize(ftrBrowserMode.Open, "", FUTUREDatabase.RecentFolderTypes.OpenRun, EvvezoBrowser.TypesToOpen.All, False)

        DB2BrowseControl.Initialize("Databases", ftrBrowserMode.Open, "")
        Model2BrowseControl.Initialize(ftrBrowserMode.Open, "", FUTUREDatabase.RecentFolderTypes.OpenRun, EvvezoBrowser.TypesToOpen.All, False)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The dialog is hidden and a wait cursor shown while profiles are gathered; whether this
    ''' succeeds or throws, the Finally block restores the default cursor and closes the form.
    ''' </summary>
    Private Sub okButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKbutton.Click
        Try
            Dim OldCursor As Cursor
            OldCursor = Cursors.WaitCursor
            SetMicePointers(OldCursor)
            Me.Hide()
            Dim AreProfilesReadyForChart As Boolean = False
            Dim ThereAreSignificantWellsMissed As Boolean = False

            ' Colour2 maps to "Green" and anything else to "Red"; the Load handler reads the
            ' setting back with the same mapping.
            If OptionButtonColour2.Checked Then
                frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Green"
            Else
                frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red"
            End If
            Dim DB As FUTUREDatabase
            DB = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)
            ' Exceptions raised here are caught below, reported by ErrorsFromGUI, and the form
            ' still closes.
            If DB Is Nothing Then Throw New ApplicationException(String.Format("Unable to connect to '{0}'", DatabaseBrowseControl.Text))
            Dim Run As DatabaseRun
            ' Run is Nothing when no item is picked or the item is not a DatabaseRun.
            Run = TryCast(ModelBrowseControl.DBItem?.GetCurrentDbItemWithMyLongName(), DatabaseRun)
            Dim Run2 As DatabaseRun
            ' Run2 is only resolved and required when a comparison run is requested; every later
            ' use of Run2 lies behind the same option.
            If RunBelowButton.Checked Then
                Run2 = TryCast(Model2BrowseControl.DBItem?.GetCurrentDbItemWithMyLongName(), DatabaseRun)
                If Run2 Is Nothing Then Throw New FUTUREException(String.Format("Unable to access '{0}'", Model2BrowseControl.Text))
            End If
            ' The SortedSet drops duplicate names and orders them, so each entity is profiled once
            ' and in a stable order.
            Dim NamesToProfile As SortedSet(Of String) = New SortedSet(Of String)(Me.EntityListTable1.GetChosenItemNames())

            Dim ChartForm As frmFutureProfileChart
            ChartForm = New frmFutureProfileChart

            If OptionFieldUnits.Checked = True Then
                ChartForm.IsMetricUnits = False
            Else
                ChartForm.IsMetricUnits = True
            End If
            ' The single type is passed on only when all chosen entities share it, e.g. two wells
            ' give "well" and a well plus a reservoir leave it unset.
            Dim MyType = EntityListTable1.GetTypesOfChosenEntities()
            If MyType.Count = 1 Then
                ChartForm.SingleTypeOfEntities = MyType.First()
            End If
            MyType = Nothing

            ' A False return from any add means only that the source had nothing for this entity;
            ' a single success anywhere is enough to show the chart.
            For i = 0 To NamesToProfile.Count - 1
                Dim EntityToProfile As String = NamesToProfile(i)
                If ChartForm.AddProfilesForOneEntity(Run, EntityToProfile) Then AreProfilesReadyForChart = True
                If Me.HistoricalButton.Checked Then
                    ' Historical data is found by falling back through three sources: a profile
                    ' held in memory, then the run's historical spectre, then a new profile that
                    ' sums, in the historical spectre, the wells that belong to the entity in the
                    ' run.
                    Dim Profile1 As DatabaseProductionProfile = FUTUREApplication.Instance.GetHistoricalProfileFromMemory(Run.ID, EntityToProfile)
                    If Not Profile1 Is Nothing Then
                        If ChartForm.AddProfilesForOneEntity(Profile1) Then AreProfilesReadyForChart = True
                    Else
                        'No historical profile in memory. Look for historical spectre called 'EntityToProfile':
                        Dim HistSectre As DatabaseRun = Run.HistoricalSpectre
                        ' If the spectre has no profile under this name, the summed profile built
                        ' below is given the entity's name before it is added.
                        If ChartForm.AddProfilesForOneEntity(HistSectre, EntityToProfile) Then
                            AreProfilesReadyForChart = True
                        Else
                            'No historical spectre. Go to Data Run, sum the the profiles there for the list of well in the parent run:
                            Dim NewProfile As New DatabaseProductionProfile(HistSectre, Run.WellMembership(EntityToProfile))
                            NewProfile.EntityName = EntityToProfile
                            If ChartForm.AddProfilesForOneEntity(NewProfile) Then AreProfilesReadyForChart = True
                        End If
                    End If

                End If
                If Me.WellTestButton.Checked Then
                    ' Well-test profiles come from the run's well-test spectre, looked up by the
                    ' same entity name.
                    Dim WellTestSpectre As DatabaseRun = Run.WellTestSpectre()
                    If ChartForm.AddProfilesForOneEntity(WellTestSpectre, EntityToProfile) Then AreProfilesReadyForChart = True
                End If
                If Me.InputTablesButton.Checked Then
                    ' in case of a sole model run:
                    '    We look for SubRuns that are input spectres. If found we add all profiles for which entity name = EntityToProfile 
                    ' in case of a scenario:
                    '    Look for parent
                    Dim ListOfRunsContainingInputSpectres As New List(Of DatabaseRun)
                    ' Model runs search their Forecast sub-runs and scenarios search their parent
                    ' model; any other run type leaves the list empty, so no input-table profiles
                    ' are added.
                    If Run.RunType = DatabaseRun.RunTypes.Model Then
                        For Each dbi In Run.GetSubRuns()
                            Dim Dbr As DatabaseRun = dbi
                            If Dbr.RunType = DatabaseRun.RunTypes.Forecast Then
                                ListOfRunsContainingInputSpectres.Add(Dbr)
                            End If
                        Next
                    ElseIf Run.RunType = DatabaseRun.RunTypes.Scenario Then
                        Dim ParentSoleModel As DatabaseRun = Run.Database.DatabaseRunFromId(Run.ParentScenarioId)
                        If Not ParentSoleModel Is Nothing Then ListOfRunsContainingInputSpectres.Add(ParentSoleModel)
                    End If
                    For Each InputRun In ListOfRunsContainingInputSpectres
                        ' For soleModel or scenario, old Way, with input spectres stored as data runs:
                        Dim SafeEntity As String = Replace(EntityToProfile, "'", "''")
                        Dim SafeRunId As String = Replace(InputRun.ID, "'", "''")
                        ' The UNION checks the wells and reservoirs tables together, since the
                        ' entity may be either; only rows with a table run are returned.
                        Dim Sql As String = "SELECT TableRun, TableEntity FROM GUIWells WHERE Well = '" & SafeEntity & "' AND Run = '" & SafeRunId & "' AND TableRun IS NOT NULL" &
                        " UNION SELECT TableRun, TableEntity FROM GUIReservoirs WHERE Reservoir = '" & SafeEntity & "' AND Run = '" & SafeRunId & "' AND TableRun IS NOT NULL "
                        Dim rs = DB.OpenReadOnlyRecordSet(Sql)
                        ' Only the first returned row is used, so each input run adds at most one
                        ' table profile per entity.
                        If Not rs.EOF Then
                            Dim SpectreRun = DB.DatabaseRunFromId(CStr(rs.Fields("TableRun").Value))
                            Dim SpectreEntity As String = RemoveDBNullsFromString(rs.Fields("TableEntity").Value, "")
                            ' Both the table run must resolve and the table entity must be
                            ' non-empty; a DBNull entity becomes "" and is skipped.
                            If Not SpectreRun Is Nothing And SpectreEntity <> "" Then
                                If ChartForm.AddProfilesForOneEntity(SpectreRun, SpectreEntity) Then AreProfilesReadyForChart = True
                            End If
                        End If
                        rs.Close()
                        rs = Nothing
                    Next
                End If

                ' In same-entities mode the second run is first asked directly; if it has no
                ' profile for the name, and the primary run is a Model, Forecast or Scenario, a
                ' profile is built by summing in Run2 the wells the entity has in the primary run.
                If RunBelowButton.Checked And SameEntitiesButton.Checked Then
                    If ChartForm.AddProfilesForOneEntity(Run2, EntityToProfile) Then
                        AreProfilesReadyForChart = True
                    ElseIf Run.RunType = DatabaseRun.RunTypes.Model Or Run.RunType = DatabaseRun.RunTypes.Forecast Or Run.RunType = DatabaseRun.RunTypes.Scenario Then
                        Dim ProfileToAdd As New DatabaseProductionProfile(Run2, Run.WellMembership(EntityToProfile))
                        ' A summed profile with no data is not added at all.
                        If ProfileToAdd.NoDataFound = False Then
                            ProfileToAdd.EntityName = EntityToProfile
                            If Not ProfileToAdd.EntitiesNotFound Is Nothing Then
                                ' Missing wells are logged in one line, e.g. missing W1 and W2
                                ' gives "... but misses W1, W2", and the flag raises the warning
                                ' dialog after the loop.
                                If ProfileToAdd.EntitiesNotFound.Count > 0 Then
                                    ThereAreSignificantWellsMissed = True
                                    Dim MessageWarning As String = "Chart of " & EntityToProfile & " in '" & Run2.Name & "' is constructed from sum of wells, but misses " & ProfileToAdd.EntitiesNotFound(0)
                                    For n = 1 To ProfileToAdd.EntitiesNotFound.Count - 1
                                        MessageWarning = MessageWarning & ", " & ProfileToAdd.EntitiesNotFound(n)
                                    Next
                                    LogEntry.WriteToLog(MessageWarning, False, Nothing, LogEntryTypes.Information)
                                End If
                            End If
                            If ChartForm.AddProfilesForOneEntity(ProfileToAdd) Then AreProfilesReadyForChart = True
                        End If
                    End If
                End If
            Next

            ' In separate-entities mode the second list's names are added from Run2 after the main
            ' loop, reusing NamesToProfile.
            If RunBelowButton.Checked = True And EntitiesBelowButton.Checked = True Then
                NamesToProfile = New SortedSet(Of String)(Me.EntityListTable2.GetChosenItemNames())
                For Each EntityToProfile In NamesToProfile
                    If ChartForm.AddProfilesForOneEntity(Run2, EntityToProfile) Then AreProfilesReadyForChart = True
                Next
            End If
            ' With nothing added, the user is warned and the unused chart form is closed instead
            ' of shown.
            If AreProfilesReadyForChart Then
                ' The warning appears only if wells were missed and the user has not opted out;
                ' answering No turns the preference off.
                If ThereAreSignificantWellsMissed And frmMainV2.Instance.ShowWarningAboutWellsMissingFromAggregateChart Then
                    If EvvezoTaskDialog.EvvezoMessageBox.Show("Some of the profiles for '" & Run2.Name & "' have been generated just now by adding together well profiles (assuming the same well membership as in the FUTURES Model). However, some of these aggregate (sum of wells) profiles appear to be missing some wells. See Session Log for details. " & vbLf & vbLf & "Do you want to continue to be shown such warnings?", "Some wells missing from aggregate profiles", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                        frmMainV2.Instance.ShowWarningAboutWellsMissingFromAggregateChart = False
                    End If
                End If
                ChartForm.ShowOnMainForm(frmMainV2.Instance.ChartsDockPage)
            Else
                EvvezoTaskDialog.EvvezoMessageBox.Show("No profiles found for the requested chart.", "View Profiles Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ChartForm.Close()
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Dim NewCursor As Cursor
            NewCursor = Cursors.Default
            SetMicePointers(NewCursor)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The run browser stays disabled while the address does not resolve or resolving it throws, so
    ''' a run can be picked only from a reachable database.
    ''' </summary>
    Private Sub DatabaseBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DatabaseBrowseControl.EntryChanged
        Try
            Dim db As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)
            If Not db Is Nothing Then
                ModelBrowseControl.SetDatabase(db)
                ModelBrowseControl.Enabled = True
            Else
                ModelBrowseControl.Enabled = False
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            ModelBrowseControl.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the first database handler for the comparison pair.
    ''' </summary>
    Private Sub DB2BrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DB2BrowseControl.EntryChanged
        Try
            Dim db As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DB2BrowseControl.Text)
            If Not db Is Nothing Then
                Model2BrowseControl.SetDatabase(db)
                Model2BrowseControl.Enabled = True
            Else
                Model2BrowseControl.Enabled = False
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            Model2BrowseControl.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Both database boxes get the model's database address; the first run box gets the run the
    ''' model was opened from, and the second gets that run's first non-backup run, if there is one.
    ''' </summary>
    Friend Sub GetInitialSettingsFromModel(ByVal ModelToUse As Model)
        If ModelToUse.DatabaseRunOpenedFrom(False) IsNot Nothing And ModelToUse.Database IsNot Nothing Then
            DatabaseBrowseControl.Text = ModelToUse.Database.Address
            ModelBrowseControl.Text = ModelToUse.DatabaseRunOpenedFrom(False).LongName

            DB2BrowseControl.Text = ModelToUse.Database.Address
            Dim FirstRun As DatabaseRun = ModelToUse.DatabaseRunOpenedFrom(False).GetFirstNonBackupDBRun()
            If Not FirstRun Is Nothing Then Model2BrowseControl.Text = FirstRun.LongName

        End If
        ' Only the exact value "Metric" selects metric units; any other value selects field units.
        If ModelToUse.Units = "Metric" Then
            OptionMetricUnits.Checked = True
        Else
            OptionFieldUnits.Checked = True
        End If

    End Sub

    Private Sub frmProfileOnScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormTools.ConstrainSizeToVisibleScreenArea(Me)
            ' Seeding from the model happens only when no database address has been entered yet.
            If Not Me.PreselectedModel Is Nothing And String.IsNullOrWhiteSpace(Me.DatabaseBrowseControl.Text) Then
                GetInitialSettingsFromModel(PreselectedModel)
            End If
            ' Only "Red" checks Colour1; any other stored value checks Colour2, matching the OK
            ' handler's mapping.
            If frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red" Then
                OptionButtonColour1.Checked = True
            Else
                OptionButtonColour2.Checked = True
            End If

            EntityListTable1.ChooseListedItems(Me.NamesToBeSelectedAtFormLoad)
            Me.NamesToBeSelectedAtFormLoad = Nothing
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ModelBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles ModelBrowseControl.EntryChanged
        Try
            Dim Run As DatabaseRun
            Run = TryCast(ModelBrowseControl.DBItem, DatabaseRun)
            ' The entity list is refilled on every run change, with entities that have profiles; a
            ' non-run item passes Nothing.
            EntityListTable1.FillTable(Run, Nothing, EvvezoFilteredSelectionEntities.ListTypes.EntitiesWithProfiles)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub Model2BrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles Model2BrowseControl.EntryChanged
        Try
            UpdateSecondRunEntityList()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The second list is filled only when both the comparison run and separate entities are
    ''' chosen; otherwise it is cleared and disabled, so stale names cannot be used.
    ''' </summary>
    Private Sub UpdateSecondRunEntityList()
        Dim Run As DatabaseRun
        Run = TryCast(Model2BrowseControl.DBItem, DatabaseRun)
        If RunBelowButton.Checked AndAlso EntitiesBelowButton.Checked Then
            Me.EntityListTable2.FillTable(Run, Nothing, EvvezoFilteredSelectionEntities.ListTypes.EntitiesWithProfiles)
            Me.EntityListTable2.Enabled = True
        Else
            Me.EntityListTable2.ClearDataSource()
            Me.EntityListTable2.Enabled = False
        End If
    End Sub

    Private Sub RunBelowButton_CheckedChanged(sender As Object, e As EventArgs) Handles RunBelowButton.CheckedChanged
        Try
            SetEnablingForSecondRunControls()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SetEnablingForSecondRunControls()
        ' A blank second database box is filled with the first box's address, so the comparison
        ' run defaults to the same database.
        If Me.RunBelowButton.Checked And String.IsNullOrWhiteSpace(Me.DB2BrowseControl.Text) Then Me.DB2BrowseControl.Text = Me.DatabaseBrowseControl.Text
        Me.EntitiesFor2ndRunGroupBox.Enabled = Me.RunBelowButton.Checked
        Me.Model2Panel.Enabled = Me.RunBelowButton.Checked
        UpdateSecondRunEntityList()
    End Sub

    ''' <summary>
    ''' Shares the enabling routine with RunBelowButton, since the second list depends on both
    ''' options.
    ''' </summary>
    Private Sub EntitiesBelowButton_CheckedChanged(sender As Object, e As EventArgs) Handles EntitiesBelowButton.CheckedChanged
        Try
            SetEnablingForSecondRunControls()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
