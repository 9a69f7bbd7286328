' Lets the user pick a database and a run, choose entities from those in the run that have
' production profiles, and write the chosen profiles of a compressed run to the database in
' uncompressed form. Picking a database fills the run picker, and picking a run fills the entity
' list. Once the choice of entities is final, a background thread reads one profile per chosen
' entity from every leaf run into a shared list. That list is also the lock object, and it is read
' only through ProfilesCollection, which first waits for any running load. Each new load, choice
' change or cancel interrupts the previous load.
Imports FUTURES.Core
Imports System.Threading
Imports System.Collections.ObjectModel
Imports EvvezoTaskDialog

Public Class UncompressProfilesForm

    ''' <summary>
    ''' Stays True until the constructor ends, so run changes made while the pickers are prefilled
    ''' only refresh the entity list and start no load; the Load handler starts the first one.
    ''' </summary>
    Private m_initializing As Boolean = True

    ''' <summary>
    ''' Filled only by the load thread, under a lock on this list itself; the field is assigned
    ''' once, so every load locks the same object.
    ''' </summary>
    Private m_ProfilesCollection As List(Of DatabaseProductionProfile)
    ''' <summary>
    ''' The newest load thread, or Nothing when none is pending; a finishing load clears it only if
    ''' it still holds that thread.
    ''' </summary>
    Private m_UpdatingProfilesCollectionThread As Thread
    Private m_DbRun As DatabaseRun
    ''' <summary>
    ''' Entity names to choose in the list when the form loads; the caller sets them before the form
    ''' is shown.
    ''' </summary>
    Friend NamesToBeSelectedAtFormLoad As SortedSet(Of String)

    Sub New()
        m_initializing = True

        ' This call is required by the designer.
        InitializeComponent()

        FormTools.ApplyOSFont(Me)
        m_initializing = True


        m_ProfilesCollection = New List(Of DatabaseProductionProfile)
        DatabaseBrowseControl.Initialize("Databases", ftrBrowserMode.Open)

        DBItemBrowseControl.Initialize(ftrBrowserMode.Open, "Open")
        ' When the active model was opened from a database run, the pickers start at that run's
        ' database address and long name.
        Dim m As Model = frmMainV2.Instance.GetActiveModel()

        'Pensate a run in history mode:
        If m?.DatabaseRunOpenedFrom() IsNot Nothing Then
            DatabaseBrowseControl.Text = m.DatabaseRunOpenedFrom.Database.Address
            DBItemBrowseControl.Text = m.DatabaseRunOpenedFrom.LongName
        End If

        m_initializing = False

    End Sub

    Friend ReadOnly Property ProfilesCollection As ReadOnlyCollection(Of DatabaseProductionProfile)
        Get
            ' Blocks the caller until the current load ends, so the uncompress step sees a
            ' complete list; with no pending load it returns at once.
            m_UpdatingProfilesCollectionThread?.Join()
            Return m_ProfilesCollection.AsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Recurses through sub runs and reads profiles only from runs that have no sub runs, one per
    ''' chosen entity name, skipping profiles with no data; for example, two sub runs with three
    ''' chosen names each add up to six profiles.
    ''' </summary>
    Private Sub AddProfilesToCollection(ByVal dbRun As DatabaseRun)
        If dbRun.GetSubRuns.Count = 0 Then
            Dim threadCounter As Integer
            Dim resultsNames As New SortedSet(Of String)(EvvezoFilteredSelectionEntities1.GetChosenItemNames)
            For Each entityName As String In resultsNames
                Dim profile As DatabaseProductionProfile = FUTUREApplication.Instance.GetDatabaseProfile(dbRun, entityName, True)
                If Not profile.NoDataFound Then
                    m_ProfilesCollection.Add(profile)
                End If
                threadCounter += 1
                ' Sleeping after every tenth entity gives a pending interrupt a point to throw
                ' ThreadInterruptedException, so a replaced load stops early; with 25 names it
                ' sleeps after the 10th and the 20th.
                If threadCounter = 10 Then
                    Thread.Sleep(1)
                    threadCounter = 0
                End If
            Next
        Else
            For Each sub_run As DatabaseRun In dbRun.GetSubRuns
                AddProfilesToCollection(sub_run)
            Next
        End If
    End Sub

    Private Sub DatabaseBrowseControl_EntryChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DatabaseBrowseControl.EntryChanged
        Try
            ' An address that resolves to no database disables the run picker, and so does any
            ' error while resolving it.
            Dim selectedDB As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)
            If selectedDB IsNot Nothing Then
                DBItemBrowseControl.Enabled = True
                DBItemBrowseControl.SetDatabase(selectedDB)
            Else
                ' The folder is not valid
                DBItemBrowseControl.Enabled = False
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            DBItemBrowseControl.Enabled = False
        End Try
    End Sub

    Private Sub DBItemBrowseControl_EntryChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DBItemBrowseControl.EntryChanged
        Try
            Dim updateProfileCollection As Boolean = False
            ' A chosen item that is not a run leaves m_DbRun Nothing, which empties the entity
            ' list and makes the next load produce an empty list.
            m_DbRun = TryCast(DBItemBrowseControl.DBItem, DatabaseRun)
            UpdateEntitiesSelection(m_DbRun)
            If Not m_initializing Then updateProfileCollection = True
            If updateProfileCollection Then UpdateProfilesCollection_Async()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub UpdateEntitiesSelection(ByVal sourceDBRun As DatabaseRun)
        If sourceDBRun Is Nothing Then
            EvvezoFilteredSelectionEntities1.ClearDataSource()
        Else
            EvvezoFilteredSelectionEntities1.FillTable(sourceDBRun, Nothing, EvvezoFilteredSelectionEntities.ListTypes.EntitiesWithProfiles)
        End If
        ' An empty entity list also loses its selection and is disabled together with its label.
        If EvvezoFilteredSelectionEntities1.TotalItemCount > 0 Then
            EvvezoFilteredSelectionEntities1.Enabled = True
            Me.EntityListLabel.Enabled = True
        Else
            EvvezoFilteredSelectionEntities1.ClearSelection()
            EvvezoFilteredSelectionEntities1.Enabled = False
            Me.EntityListLabel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A load starts when the chosen items are read from the list or when focus leaves it, not on
    ''' every selection change.
    ''' </summary>
    Private Sub EntityNameListBox_LeaveOrSelectionReadFromList(sender As Object, e As EventArgs) Handles EvvezoFilteredSelectionEntities1.ChosenItemsReadFromList, EvvezoFilteredSelectionEntities1.Leave
        Try
            UpdateProfilesCollection_Async()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub UpdateProfilesCollection_Async()
        ' The previous load is interrupted before the field moves on. The thread check inside the
        ' lock then makes any older load that still reaches it leave the list alone.
        m_UpdatingProfilesCollectionThread?.Interrupt()
        m_UpdatingProfilesCollectionThread = New Thread(AddressOf UpdateProfilesCollection)
        m_UpdatingProfilesCollectionThread.Name = "Running UpdateProfileCollection (reading profiles from database)"
        m_UpdatingProfilesCollectionThread.Start()
    End Sub

    Friend Sub UpdateProfilesCollection() ' Sub runs on a separate thread, do not set/read gui elements.
        ' An interrupt from a newer load or from Close lands in the empty Catch and ends this load
        ' quietly; any other error is reported on the UI thread. The lock lets one thread at a
        ' time fill the list, and a load that a newer one has replaced by the time it gets the
        ' lock leaves the list to the newer one.
        Try
            SyncLock m_ProfilesCollection
                If m_UpdatingProfilesCollectionThread Is Thread.CurrentThread Then
                    m_ProfilesCollection.Clear()
                    If m_DbRun IsNot Nothing Then
                        AddProfilesToCollection(m_DbRun)
                    End If
                End If
            End SyncLock
            ' Clearing the field marks the load as finished, so ProfilesCollection no longer
            ' joins. It is cleared only while it still holds this thread, not a newer load.
            Interlocked.CompareExchange(m_UpdatingProfilesCollectionThread, Nothing, Thread.CurrentThread)
        Catch ex As ThreadInterruptedException
            'Thread interrupted
        Catch ex As Exception
            ' BeginInvoke does not wait: the UI thread may be joining this one in ProfilesCollection.
            If IsHandleCreated Then BeginInvoke(New Action(Sub() Utilities.ErrorsFromGUI(True, ex, "", Nothing)))
        End Try
    End Sub

    Private Sub EntityNameListBox_ChosenItemsChanged(sender As Object, e As EventArgs) Handles EvvezoFilteredSelectionEntities1.ChosenItemsChanged
        Try
            ' A change of choice stops the running load; clearing the field means
            ' ProfilesCollection will not wait on it until the next load starts.
            If m_UpdatingProfilesCollectionThread IsNot Nothing Then
                m_UpdatingProfilesCollectionThread.Interrupt()
                m_UpdatingProfilesCollectionThread = Nothing
            End If

            ' The button is enabled only while at least one entity is chosen.
            If EvvezoFilteredSelectionEntities1.GetChosenItemsCount > 0 Then
                UncompressButton.Enabled = True
            Else
                UncompressButton.Enabled = False
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub UncompressButton_Click(sender As Object, e As EventArgs) Handles UncompressButton.Click
        Try
            Dim entitiesWithCompressedProfiles As HashSet(Of String)
            Dim csr As Cursor
            csr = Cursors.WaitCursor
            Utilities.SetMicePointers(csr)

            ' A run that does not use compressed profiles has nothing to uncompress; the Finally
            ' block restores the cursor after this early exit.
            If Not m_DbRun.UseCompressedProfiles Then
                EvvezoMessageBox.Show("These profiles are already in uncompressed format. ", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Reading ProfilesCollection waits for the background load to end before counting.
            If ProfilesCollection.Count() = 0 Then
                csr = Cursors.Default
                Utilities.SetMicePointers(csr)
                EvvezoMessageBox.Show("No production profiles available.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Profiles whose entity names are in this set are skipped; each other profile is
            ' written to its own parent run, which can be a sub run of m_DbRun.
            entitiesWithCompressedProfiles = m_DbRun.GetEntitiesWithUncompressedProfiles
            For Each profile In ProfilesCollection
                If Not entitiesWithCompressedProfiles.Contains(profile.EntityName) Then
                    profile.WriteToCumulativesAndPressuresTableWithTimestepMerging(m_DbRun.Database, profile.ParentRun.ID, 0)
                End If
            Next

            ' Answering No closes the form; answering Yes clears the choice so that another set of
            ' entities can be picked.
            If vbNo = EvvezoMsgBox("Selected profiles will now be available in uncompressed format. " & vbLf & vbLf &
                                    "Do you want to uncompress other profiles? ", vbYesNo, "Uncompressed profiles writing to database") Then
                Me.Close()
            Else
                EvvezoFilteredSelectionEntities1.ClearSelection()
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Dim csr As Cursor
            csr = Cursors.Default
            Utilities.SetMicePointers(csr)
        End Try
    End Sub

    Private Sub CancelButton_Renamed_Click(sender As Object, e As EventArgs) Handles CancelButton_Renamed.Click
        Try
            ' Stops and forgets the running load; this handler closes the form only after an
            ' error.
            If m_UpdatingProfilesCollectionThread IsNot Nothing Then
                m_UpdatingProfilesCollectionThread.Interrupt()
                m_UpdatingProfilesCollectionThread = Nothing
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.Close()
        End Try
    End Sub

    Private Sub ResampleDataAndResultsForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            FormTools.ConstrainSizeToVisibleScreenArea(Me)

            ' Preselects the caller's names and then starts the first load, which the constructor
            ' held back; any error raised here is swallowed.
            EvvezoFilteredSelectionEntities1.ChooseListedItems(NamesToBeSelectedAtFormLoad)

            UpdateProfilesCollection_Async()

        Catch
        End Try
    End Sub
End Class
