' Shows a modal dialog for choosing a run from a browser control bound to a database, opening at
' the folder last remembered for a given recent-folder type. The constructor builds the form and
' calls ApplyInitialSettings, which stores that type, reads the saved folder ID and loads the
' browser at it. Confirming with a selection, by button or double-click, writes the selected tree
' node's name back under the same type, so the next dialog opens there. A combo box lists every
' TypesToOpen value with underscores shown as spaces, and choosing one converts the text back to
' set the browser's type.
Option Strict On

Public Class OpenRunExplorer
    Inherits FutureBaseModalForm


    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click

        Try

            ' With no selected item, nothing is saved and the dialog stays open so the user can
            ' pick again or cancel.
            If Me.OpenRunEvvezoBrowser.ListView.SelectedItems.Count = 0 Then
                EvvezoTaskDialog.EvvezoMsgBox("No run was selected. Please select one or click Cancel to exit", MsgBoxStyle.Exclamation, "Selection error")
                Exit Sub
            End If

            ' Saved under the same recent-folder type that ApplyInitialSettings read from, so the
            ' next dialog opened with that type starts in this folder.
            OpenRunEvvezoBrowser.Database.RecentFolderID(Me.m_StoreToRecentFolderType) = OpenRunEvvezoBrowser.TreeView.SelectedNode.Name

            Dim RestoreOldMouse As Cursor = Cursors.Default
            SetMicePointers(RestoreOldMouse)

            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click

        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub OpenRunEvvezoBrowser_ListViewItemDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenRunEvvezoBrowser.ListViewItemDoubleClick

        Try
            ' Double-click goes through the OK handler, so the same selection check and
            ' recent-folder save apply.
            Me.OK_Button_Click(sender, e)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Public Sub New(InitialDatabaseAddress As String, recentFolderType As FUTURES.Core.FUTUREDatabase.RecentFolderTypes, dbItemFilter As EvvezoBrowser.TypesToOpen, Optional ShowBackupFolder As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()
        ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.
        ApplyInitialSettings(InitialDatabaseAddress, recentFolderType, dbItemFilter, ShowBackupFolder)

    End Sub

    ''' <summary>
    ''' Set in ApplyInitialSettings and read in OK_Button_Click; it is the key for both reading and
    ''' writing the remembered folder.
    ''' </summary>
    Private m_StoreToRecentFolderType As FUTURES.Core.FUTUREDatabase.RecentFolderTypes

    Friend Sub ApplyInitialSettings(InitialDatabaseAddress As String, recentFolderType As FUTURES.Core.FUTUREDatabase.RecentFolderTypes, dbItemFilter As EvvezoBrowser.TypesToOpen, ShowBackupFolder As Boolean)
        ' Load run explorer at the last place left off
        OpenRunEvvezoBrowser.DatabaseAddress = InitialDatabaseAddress
        Me.m_StoreToRecentFolderType = recentFolderType
        ' Read before the browser is loaded, then passed to EvvezoBrowser_Load so the browser
        ' opens at the remembered folder.
        Dim ID As String = Me.OpenRunEvvezoBrowser.Database.RecentFolderID(recentFolderType)

        'Add type unless spectra are to be viewed. Thus if spectra is active don't change any other type
        If Not (dbItemFilter = EvvezoBrowser.TypesToOpen.Spectres And OpenRunEvvezoBrowser(True) = EvvezoBrowser.TypesToOpen.Forecasts) Then
            ' Skipped only when Spectres is requested while the value read with argument True is
            ' already Forecasts; for example, Spectres requested on a browser at Forecasts leaves
            ' its type unchanged.
            OpenRunEvvezoBrowser(False) = dbItemFilter
        End If
        ' Assigned before EvvezoBrowser_Load, so it is already in place when the load runs.
        OpenRunEvvezoBrowser.ShowBackupFolder = ShowBackupFolder
        OpenRunEvvezoBrowser.EvvezoBrowser_Load(EvvezoBrowser.DisplayTypes.ftFolder, ID)

        OpenRunEvvezoBrowser.BrowserRole = ftBrowserRoles.ftOpenDialog
        ' This default title can be replaced afterwards through DialogTitle, which reads and
        ' writes the same form text.
        Me.Text = "Select Model in " & InitialDatabaseAddress
    End Sub

    Friend Property DialogTitle() As String

        Get

            Return Me.Text

        End Get

        Set(value As String)

            Me.Text = value

        End Set

    End Property


    Private Sub OpenRunEvvezoBrowser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenRunEvvezoBrowser.Load
        Try
            Me.DBTypeToOpenComboBox.Items.Clear()

            ' Lists every enum value, shown with underscores turned into spaces, so a name such as
            ' A_B appears as "A B".
            For Each DBType As EvvezoBrowser.TypesToOpen In [Enum].GetValues(GetType(EvvezoBrowser.TypesToOpen))

                DBTypeToOpenComboBox.Items.Add(DBType.ToString.Replace("_", " "))
            Next
            DBTypeToOpenComboBox.Text = OpenRunEvvezoBrowser(True).ToString.Replace("_", " ")


        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DBTypeToOpenComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DBTypeToOpenComboBox.SelectedIndexChanged

        Try

            ' Reverses the display conversion by turning spaces back into underscores; text that
            ' matches no enum name makes Enum.Parse throw, and ErrorsFromGUI handles it.
            OpenRunEvvezoBrowser(True) = CType([Enum].Parse(GetType(EvvezoBrowser.TypesToOpen), DBTypeToOpenComboBox.Text.Replace(" ", "_")), EvvezoBrowser.TypesToOpen)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

End Class
