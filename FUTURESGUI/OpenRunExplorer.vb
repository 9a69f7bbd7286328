' A modal dialog lets the user pick a run from a database browser control hosted on the form. The
' constructor stores the database address, recent-folder type, item filter and two flags.
' ApplySettings then pushes these into the browser and loads it at the folder last remembered for
' that type. OK accepts only when a list item is selected, saves the selected tree node as the new
' recent folder, and closes with OK. Changing the database swaps the stored address and reruns
' ApplySettings, so the browser reloads against the new database.
Imports System.ComponentModel
Imports FUTURES.BatchDirectory
Imports System.Windows.Forms
Imports FUTURES.Core
Imports FUTURES.Core.Utility
Imports FUTURES.GUI.Utility
Imports Microsoft.Win32
Imports Syncfusion.Windows.Forms

Public Class OpenRunExplorer
    Inherits FutureBaseModalForm

#Region "Form Management"
    Private m_DatabaseAddress As String
    Private m_recentFolderType As FUTUREDatabase.RecentFolderTypes
    Private m_dbItemFilter As EvvezoBrowser.TypesToOpen
    Private m_ShowBackupFolder As Boolean
    Private m_AllowChangingDatabase As Boolean

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Try
            If Me.OpenRunEvvezoBrowser.ListView.SelectedItems.Count = 0 Then
                EvvezoTaskDialog.EvvezoMsgBox("No run was selected. Please select one or click Cancel to exit", MsgBoxStyle.Exclamation, "Selection error")
                Exit Sub
            End If
            ' The selected tree node, not the list item, is stored under m_recentFolderType, so
            ' the next ApplySettings for that type reopens this folder.
            OpenRunEvvezoBrowser.Database.RecentFolderID(m_recentFolderType) = Me.OpenRunEvvezoBrowser. _
                    TreeView.SelectedNode.Name
            Dim defaultcursor As Cursor = Cursors.Default
            Utilities.SetMicePointers(defaultcursor)
            ' The caller reads this result after the dialog closes, which tells it a run was
            ' chosen.
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Try
            DialogResult = DialogResult.Cancel
            Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub OpenRunEvvezoBrowser_ListViewItemDoubleClick(sender As Object, e As EventArgs) Handles OpenRunEvvezoBrowser.ListViewItemDoubleClick
        Try
            ' A double-click takes the OK path, so it gets the same selection check and the same
            ' recent-folder save.
            Me.OK_Button_Click(sender, e)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Sub New(InitialDatabaseAddress As String, recentFolderType As FUTUREDatabase.RecentFolderTypes,
                   dbItemFilter As EvvezoBrowser.TypesToOpen, Optional ShowBackupFolder As Boolean = False,
                   Optional AllowChangingDatabase As Boolean = False)

        ' This call is required by the designer.
        Me.InitializeComponent()
        FormTools.ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.
        Me.m_DatabaseAddress = InitialDatabaseAddress
        Me.m_recentFolderType = recentFolderType
        Me.m_dbItemFilter = dbItemFilter
        Me.m_ShowBackupFolder = ShowBackupFolder
        Me.m_AllowChangingDatabase = AllowChangingDatabase
        ' This runs only after every field is assigned, because ApplySettings reads each of them.
        ApplySettings()
        Me.ChangeDatabaseButton.Enabled = AllowChangingDatabase
    End Sub

#End Region

#Region "Settings"
    Friend Sub ApplySettings()
        ' The address is set before Database is read on the next line and before the load below.
        OpenRunEvvezoBrowser.DatabaseAddress = m_DatabaseAddress
        ' Read before EvvezoBrowser_Load below, which opens at this folder.
        Dim recentFolderId As String = OpenRunEvvezoBrowser.Database.RecentFolderID(m_recentFolderType)
        'It is possible for the recent folder to be the base folder, but if a filter has been specified then it isn't the base folder when opening.
        If Not (m_dbItemFilter = EvvezoBrowser.TypesToOpen.Spectres And OpenRunEvvezoBrowser.TypeToOpen(True) = EvvezoBrowser.TypesToOpen.Forecasts) Then
            OpenRunEvvezoBrowser.TypeToOpen(False) = m_dbItemFilter
        End If
        OpenRunEvvezoBrowser.ShowBackupFolder = m_ShowBackupFolder
        ' Loading comes after the filter and backup flag are set, so the first view already
        ' reflects them.
        OpenRunEvvezoBrowser.EvvezoBrowser_Load(EvvezoBrowser.DisplayTypes.ftFolder, recentFolderId)
        OpenRunEvvezoBrowser.BrowserRole = ftBrowserRoles.ftOpenDialog
        ' Each run overwrites the title, so a DialogTitle set earlier is replaced after a database
        ' change.
        Me.Text = "Select Model in " & m_DatabaseAddress
    End Sub

    Friend Property DialogTitle As String
        Get
            Return Me.Text
        End Get
        Set(value As String)
            Me.Text = value
        End Set
    End Property
#End Region

    Private Sub OpenRunEvvezoBrowser_Load(sender As Object, e As EventArgs) Handles OpenRunEvvezoBrowser.Load
        Try
            DBTypeToOpenComboBox.Items.Clear()
            For Each enumVal As EvvezoBrowser.TypesToOpen In [Enum].GetValues(GetType(EvvezoBrowser.TypesToOpen))
                ' Underscores in enum names are shown as spaces, so a member A_B appears as "A B";
                ' the selection handler reverses this.
                DBTypeToOpenComboBox.Items.Add(enumVal.ToString.Replace("_", " "))
            Next
            DBTypeToOpenComboBox.Text = OpenRunEvvezoBrowser.TypeToOpen(True).ToString.Replace("_", " ")
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DBTypeToOpenComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DBTypeToOpenComboBox.SelectedIndexChanged
        Try
            ' Spaces are turned back into underscores before parsing. Text that matches no member
            ' throws and is reported by ErrorsFromGUI.
            OpenRunEvvezoBrowser.TypeToOpen(True) = CType([Enum].Parse(GetType(EvvezoBrowser.TypesToOpen), DBTypeToOpenComboBox.Text.Replace(" ", "_")), EvvezoBrowser.TypesToOpen)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ChangeDatabaseButton_Click(sender As Object, e As EventArgs) Handles ChangeDatabaseButton.Click
        Try
            Dim DatabaseLocation As String = ShowOpenFileDialog("Open Database File", OpenRunEvvezoBrowser.DatabaseAddress, frmMainV2.Instance.MyFutureUserSettings.GetMRU("Databases"), True, True)
            If Not String.IsNullOrWhiteSpace(DatabaseLocation) Then
                'First have a look to see if the file name exists and return an error message if it does not.
                If Not System.IO.File.Exists(DatabaseLocation) Then Throw New FUTUREException(String.Format("'{0}' does not exist.", DatabaseLocation))
                Utilities.SetToWaitCursor()

                Dim NewDatabase As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseLocation)
                ' If no database comes back, the address and browser stay as they were.
                If NewDatabase IsNot Nothing Then
                    'If we found an existing open database, simply sets the database addresses to the selected one of that database.
                    m_DatabaseAddress = NewDatabase.Address
                    ApplySettings()
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' This runs on every exit path, undoing the wait cursor set above.
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Sub
End Class
