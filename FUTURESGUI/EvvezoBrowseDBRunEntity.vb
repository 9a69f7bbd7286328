' Lets the user pick a database, then a run stored in it, then entities from that run. Initialize
' sets up both browse controls, stores the list type and can prefill them from a default model.
' Editing the database entry points the run browser at the matching database. Picking a run
' refills the entity table using the stored list type. The properties read back the entered text,
' the chosen run and the selected entity names.
Imports System.Collections.Specialized
Imports FUTURES.Core

Public Class EvvezoBrowseDBRunEntity
    ''' <summary>
    ''' Set only by Initialize; it decides which entities FillTable lists whenever the run entry
    ''' changes.
    ''' </summary>
    Private m_listType As EvvezoListTable.ListTypes = EvvezoListTable.ListTypes.EntitiesWithProfiles

    Public Sub Initialize(Optional ByVal defaultModel As Run = Nothing,
                          Optional ByVal allowMultipleEntities As Boolean = False,
                          Optional ByVal recentFolderType As FUTUREDatabase.RecentFolderTypes = FUTUREDatabase.RecentFolderTypes.OpenRun,
                          Optional ByVal dbItemFilter As EvvezoBrowser.TypesToOpen = EvvezoBrowser.TypesToOpen.Models,
                          Optional ByVal listType As EvvezoListTable.ListTypes = EvvezoListTable.ListTypes.EntitiesWithProfiles)


        m_listType = listType
        'intiailzie the database and the model browse cntrols
        DatabaseBrowseControl.Initialize("Databases", FUTURES.Core.ftrBrowserMode.Open, "")

        DBItemBrowseControl.Initialize(FUTURES.Core.ftrBrowserMode.Open, "", recentFolderType, dbItemFilter, False)
        ' The null-conditional makes this Nothing when no default model is given, so prefilling
        ' happens only for a model that was opened from a database run.
        If Not (defaultModel?.DatabaseRunOpenedFrom(False) Is Nothing) Then
            DatabaseBrowseControl.Text = defaultModel.Database.Address
            DBItemBrowseControl.Text = defaultModel.DatabaseRunOpenedFrom(False).LongName
        End If
    End Sub

    Public Property DBAddress As String
        Get
            Return DatabaseBrowseControl.Text
        End Get
        Set(ByVal value As String)
            DatabaseBrowseControl.Text = value
        End Set
    End Property

    Public Property ModelLongName As String
        Get
            Return DBItemBrowseControl.Text
        End Get
        Set(ByVal value As String)
            DBItemBrowseControl.Text = value
        End Set
    End Property

    Public ReadOnly Property GetDBRun As DatabaseRun
        Get
            ' Nothing when no item is chosen or the chosen item is not a DatabaseRun.
            Return TryCast(DBItemBrowseControl.DBItem, DatabaseRun)
        End Get
    End Property

    Public ReadOnly Property SelectedEntityNames As StringCollection
        Get
            Return EntityListTable.GetSelectedEntities()
        End Get
    End Property


    Private Sub DatabaseBrowseControl_EntryChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatabaseBrowseControl.EntryChanged
        Try
            ' An unknown address gives Nothing, which disables the run browser so no run can be
            ' picked from a previously set database.
            Dim db As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)
            If Not db Is Nothing Then
                Me.DBItemBrowseControl.Enabled = True
                Me.DBItemBrowseControl.SetDatabase(db)
            Else
                Me.DBItemBrowseControl.Enabled = False
            End If

            Me.ToolTip1.SetToolTip(DatabaseBrowseControl, DatabaseBrowseControl.Text)
        Catch ex As Exception
            ' A failed lookup is reported, and the run browser is then disabled just as for an
            ' unknown address.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.DBItemBrowseControl.Enabled = False
        End Try

    End Sub

    Private Sub DBItemBrowseControl_EntryChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBItemBrowseControl.EntryChanged
        Try
            ' Cleared first, so a non-run item or an exception leaves the table empty rather than
            ' still showing the previous run's entities.
            EntityListTable.RowCount = 0
            Dim aRun As DatabaseRun = TryCast(DBItemBrowseControl.DBItem, DatabaseRun)

            If Not aRun Is Nothing Then
                EntityListTable.FillTable(aRun, Nothing, m_listType)
            End If

            Me.ToolTip1.SetToolTip(DBItemBrowseControl, DBItemBrowseControl.Text)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
