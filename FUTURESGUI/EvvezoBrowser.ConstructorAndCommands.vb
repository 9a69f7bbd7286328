' Hosts a database browser control: a folder tree beside a list of database items, with
' context-menu commands for importing, saving, permissions, properties, merging time steps and
' opening earlier versions. The constructor wires a column sorter into the list, and SortListView
' drives every later sort through it. Most commands read their target from
' ContextMenuTargetItem(s) or SelectedDatabaseItem, open a modal dialog owned by the main form,
' then mark folders and runs for refresh and call ReloadData. Database change notifications come
' in through the GuiNeedsUpdating handler. Disposal drops the database reference, which stops
' those notifications.
Imports FUTURES.Core
Imports FUTURES.Core.FileUtilities.FileAccess
Imports System.Net.Mail
Imports SpreadsheetGear
Imports System.Collections.Immutable
Imports System.Data.Common
Imports Syncfusion.SfDataGrid.WinForms
Imports Syncfusion.WinForms.DataGridConverter
Imports Syncfusion.Data
Imports FUTURES.GUI.FUTUREApplicationInGui

Partial Public Class EvvezoBrowser
    Inherits UserControl

    Public Delegate Sub AfterSelectedFolderChangedEventHandler(ByVal sender As Object, ByVal e As TreeViewEventArgs)
    Public Delegate Sub BeforeSelectedFolderChangedEventHandler(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs)
    Public Delegate Sub ListViewItemDoubleClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ListSelectionChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Private Delegate Sub SubWithNoParams()

    Public Event ListViewItemDoubleClick As ListViewItemDoubleClickEventHandler

    Public ItemsTypes As New Collection
    ''' <summary>
    ''' Back and forward navigation stacks; the 10 is only the initial capacity of
    ''' System.Collections.Stack, which grows as needed.
    ''' </summary>
    Friend BackPath As New Stack(10)
    Friend ForwardPath As New Stack(10)
    ''' <summary>
    ''' A field rather than a local, so that the folder search in ListView_DoubleClick can read it
    ''' after its loop to decide whether to fall back to the first root node.
    ''' </summary>
    Private m_IsNodeFound As Boolean = False
    Private m_TypeToOpen As TypesToOpen = TypesToOpen.All
    Public ShowBackupFolder As Boolean = False

    Public Enum TypesToOpen
        All = 0
        Models = 1
        Spectres = 2
        Scenarios_And_Forecasts = 3
        Scenarios = 4
        Forecasts = 5
        Spreadsheets = 6
        Pipelines = 7
        Images = 8
        AutoImports = 9
    End Enum

    Public Enum DisplayTypes
        ''' <summary>
        ''' Only ftFolder is given a value; the later members take 1 to 4 in order.
        ''' </summary>
        ftFolder = 0
        ftUser
        ftUserGroup
        ftAsset
        ftNotDefined
    End Enum

    ''' <summary>
    ''' Binds ReloadData to fixed arguments (no forced reload of either kind) so it can be passed
    ''' around as a parameterless delegate.
    ''' </summary>
    Private DelegatetoReloadData As SubWithNoParams = Sub()
                                                          ReloadData(False, False)
                                                      End Sub

    Public Sub New()
        InitializeComponent()

        'List Column Header Sort configuration by Column
        lvwColumnSorter = New ListViewColumnSorter

        ' Create an instance of a ListView column sorter and assign it to the ListView control.
        ListView.ListViewItemSorter = lvwColumnSorter

        UpdateMenuAndListImages()

    End Sub
    ''' <summary>
    ''' Takes the icons from the main form's image lookup by key; the same "paste" image serves both
    ''' the run menu and the list menu.
    ''' </summary>
    Private Sub UpdateMenuAndListImages()
        Dim frm = frmMainV2.Instance
        RunPrivilegeToolStripMenuItem.Image = frm.GetFuturesImage("databaserole")
        CutRunSpectreToolStripMenuItem.Image = frm.GetFuturesImage("cut")
        CopyRunSpectreToolStripMenuItem.Image = frm.GetFuturesImage("copy")
        PasteRunSpectreToolStripMenuItem.Image = frm.GetFuturesImage("paste")
        DeleteRunSpectreToolStripMenuItem.Image = frm.GetFuturesImage("delete")
        RenameRunSpectreToolStripMenuItem.Image = frm.GetFuturesImage("rename")
        NewLVToolStripMenuItem.Image = frm.GetFuturesImage("new")
        PasteLVToolStripMenuItem.Image = frm.GetFuturesImage("paste")
        FolderLVToolStripMenuItem.Image = frm.GetFuturesImage("folderopen")
        frm = Nothing
    End Sub

    Private Sub FromRSMFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FromRSMFileToolStripMenuItem.Click, FromRSMFileToolStripMenuItem1.Click
        Try
            Dim m_LoadRSMData As New LoadRSMData
            Dim newItemName As String

            Dim frmNewItemName As New frmExplorerNewItemName
            frmNewItemName.Text = "Enter New Spectre name"
            frmNewItemName.ShowDialog(frmMainV2.Instance)
            If frmNewItemName.DialogResult = Windows.Forms.DialogResult.Cancel Then
                frmNewItemName.Dispose()
                m_LoadRSMData.Dispose()
                SetMicePointers(Cursors.Default)
                Exit Sub
            Else
                newItemName = frmNewItemName.NewItemNameTextBox.Text
            End If
            frmNewItemName.Dispose()
            frmNewItemName = Nothing

            With m_LoadRSMData
                .DatabaseTextBox.Text = DatabaseAddress
                ' Proposes the run name as the current folder path plus the typed name, e.g.
                ' folder "Projects\A" and name "Run1" give "Projects\A\Run1"; the box stays
                ' editable.
                .RunNameTextBox.Text = FolderPath(Nothing, 0) & "\" & newItemName
                .RunNameTextBox.Enabled = True
                .RunNameLabel.Enabled = True
                .RunBrowseButton.Enabled = True
                .ShowDialog(frmMainV2.Instance)
                .Dispose()
            End With
            ' Runs whether or not the import dialog completed, so the list always reflects the
            ' database after the dialog closes.
            Database.RequireFoldersAndRunsRefresh()
            ReloadData(False, False)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub FromExcelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FromExcelToolStripMenuItem.Click

    End Sub


    Private Sub ChangeView(ByVal sender As Object, ByVal e As EventArgs) Handles LargeIconsLVToolStripMenuItem.Click, SmallIconsLVToolStripMenuItem.Click, DetailsToolLVStripMenuItem.Click
        Try
            Dim clickedMenuItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

            ' Items are compared by reference, because one handler serves all three view menu
            ' items.
            If clickedMenuItem Is LargeIconsLVToolStripMenuItem Then
                ListView.View = View.LargeIcon
            ElseIf clickedMenuItem Is SmallIconsLVToolStripMenuItem Then
                ListView.View = View.SmallIcon
            ElseIf clickedMenuItem Is DetailsToolLVStripMenuItem Then
                ListView.View = View.Details
            End If

            ' Clears all three checks before checking the clicked item, so exactly one view option
            ' shows as checked, like a radio group.
            LargeIconsLVToolStripMenuItem.Checked = False
            SmallIconsLVToolStripMenuItem.Checked = False
            DetailsToolLVStripMenuItem.Checked = False

            If clickedMenuItem IsNot Nothing Then
                clickedMenuItem.Checked = True
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub ListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView.ColumnClick
        Try
            ' A header click always passes Ascending, so a newly chosen column sorts ascending and
            ' a repeat click on the same column toggles.
            SortListView(e.Column, System.Windows.Forms.SortOrder.Ascending)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sorts by a column, toggling the direction if that column is already the sort column.
    ''' Example: column 2 ascending, sort on 2 gives descending; then sorting on 3 sets column 3
    ''' with SortOrderIfColumnIsChanged. A negative index means the initial sort column, which also
    ''' toggles if it is already current.
    ''' </summary>
    Friend Sub SortListView(ByVal ByColumnIndex As Integer, ByVal SortOrderIfColumnIsChanged As System.Windows.Forms.SortOrder)
        If ByColumnIndex < 0 Then
            ByColumnIndex = IndexOfListViewColumnForInitialSorting
        End If
        If ByColumnIndex = lvwColumnSorter.SortColumn Then
            If lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending Then
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending
            End If
        Else
            lvwColumnSorter.SortColumn = ByColumnIndex
            lvwColumnSorter.Order = SortOrderIfColumnIsChanged
        End If
        ListView.Sort()
        ' After sorting, the view scrolls back to the first item; an empty list is skipped because
        ' Items(0) would throw.
        If ListView.Items.Count > 0 Then
            ListView.TopItem = ListView.Items(0)
        End If
    End Sub

    ''' <summary>
    ''' Any exception from the reload is ignored here, so a failed refresh is never reported from
    ''' this event.
    ''' </summary>
    Private Sub m_Database_GuiNeedsUpdating(ByVal sender As Object, ByVal e As Core.FUTURESEventArgs) Handles m_Database.GuiNeedsUpdating
        Try
            ReloadData_PossiblyFromAnotherThread()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub EvvezoBrowser_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            ' m_Database is bound through Handles, so setting it to Nothing also detaches the
            ' GuiNeedsUpdating handler from the disposed control.
            m_Database = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MergeSpectreTimeStepsMenuItem_Click(sender As Object, e As EventArgs) Handles MergeSpectreTimeStepsMenuItem.Click
        Dim m_Run As DatabaseRun
        Try
            Dim cntr As Integer
            SetMicePointers(Cursors.WaitCursor)
            ' Only runs of type Spectre or Scenario are converted; other targets are skipped
            ' silently, and cntr counts the conversions.
            For Each DbItm In ContextMenuTargetItems()
                If TypeOf DbItm Is DatabaseRun Then
                    m_Run = DirectCast(DbItm, DatabaseRun)
                    If m_Run.RunType = DatabaseRun.RunTypes.Spectre Or m_Run.RunType = DatabaseRun.RunTypes.Scenario Then
                        ' The timestamp suffix gives each new Spectre a distinct name, even when
                        ' the same run is merged more than once.
                        Dim newSpectreName As String = m_Run.LongName & "_TimeStepsMerged_" & DateAndTime.Now.ToFUTUREStoredDateAndTimeFormat()
                        m_Run.SaveProfilesAsNewSpectreWithTimeStepsMergedAsRequired(newSpectreName, 10)
                        cntr += 1
                    End If
                End If
            Next
            SetMicePointers(Cursors.Default)
            ' With at least one conversion the database raises its GUI update event so that
            ' browsers reload; with none, the user is told what to select.
            If cntr > 0 Then
                Me.Database.RaiseGuiNeedsUpdatingEvent(Me)
            Else
                EvvezoMsgBox("Select one Or more Spectres that need resampling To fewer time-steps (e.g. because Of excessive memory use)", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SaveToFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToFileToolStripMenuItem.Click
        Try

            ' Nothing happens with no list selection or when the selected item is not a
            ' spreadsheet.
            If ListView.SelectedItems.Count = 0 Then Exit Sub
            If TypeOf SelectedDatabaseItem Is DatabaseSpreadsheet Then
                Dim m_DatabaseSpreadsheet = DirectCast(SelectedDatabaseItem, DatabaseSpreadsheet)
                Dim SaveFileDialog1 As New SaveFileDialog
                With SaveFileDialog1
                    .Title = "Save '" & m_DatabaseSpreadsheet.Name & "' As"
                    ' A known extension (compared in lower case, so ".XLSX" matches) restricts the
                    ' dialog to that one format; any other extension offers all five formats.
                    Select Case m_DatabaseSpreadsheet.FileExtension.ToLower
                        Case ".xlsx"
                            .Filter = "Excel Workbook (*.xlsx)|*.xlsx"
                        Case ".xlsm"
                            .Filter = "Excel Macro-Enabled Workbook (*.xlsm)|*.xlsm"
                        Case ".xls"
                            .Filter = "Excel 97-2003 Workbook (*.xls)|*.xls"
                        Case Else
                            .Filter = "Excel Workbook (*.xlsx)|*.xlsx" _
                                    & "|Excel Macro-Enabled Workbook (*.xlsm)|*.xlsm" _
                                    & "|Excel 97-2003 Workbook (*.xls)|*.xls" _
                                    & "|CSV (Comma delimited) (*.csv)|*.csv" _
                                    & "|Unicode Text (*.txt)|*.txt"
                    End Select
                    .AddExtension = True 'adds default extension if user does not supply an extension: Not used if user supplies a valid extension from FileAccess
                    .FileName = m_DatabaseSpreadsheet.Name
                    .OverwritePrompt = True ' If the user indicates that Yes they wish to overwrite an existing file, the save operation will complete successfully

                    .InitialDirectory = FUTUREApplication.Instance.ExportDirectory
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' The chosen file's directory becomes the new export directory before
                        ' writing, so the next save dialog opens there.
                        FUTUREApplication.Instance.ExportDirectory = ftDirectory(.FileName)
                        Dim FullFileName = .FileName
                        m_DatabaseSpreadsheet.WriteSpreadsheetToFile(FullFileName)
                    End If
                End With
                SaveFileDialog1.Dispose()
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub RunPrivilegeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RunPrivilegeToolStripMenuItem.Click
        Try
            Dim m_DatabaseItem = ContextMenuTargetItem()
            ' The exact type must match, so subclasses of DatabaseRun or DatabaseFolder are
            ' refused; a null target throws and the exception is reported by the Catch.
            If m_DatabaseItem.GetType Is GetType(DatabaseRun) Or m_DatabaseItem.GetType Is GetType(DatabaseFolder) Then
                Using frmPermForm = New frmPermissionsForDbRunOrFolder
                    frmPermForm.Initialize(m_DatabaseItem)
                    frmPermForm.ShowDialog(frmMainV2.Instance)
                End Using
            Else
                EvvezoTaskDialog.EvvezoMessageBox.Show("Please select a single Folder, Model or Spectre", "Edit Permissions", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub PropertiesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertiesToolStripMenuItem.Click
        Try

            Dim m_DatabaseItem = ContextMenuTargetItem()
            If m_DatabaseItem IsNot Nothing Then
                ' The list item is found by the old name before the dialog opens, because the
                ' dialog may rename the item and the lookup would then fail.
                Dim lvItm = GetItemByName(m_DatabaseItem.Name)
                Using frmPropertiesForm As New DBItemPropertiesWindow(m_DatabaseItem)
                    frmPropertiesForm.ShowDialog(frmMainV2.Instance)
                End Using
                'Update the names of the property shown in the ListView
                If lvItm IsNot Nothing Then lvItm.Text = m_DatabaseItem.Name

                ' The parent folder is marked for refresh before ReloadData(True, True), so a
                ' rename or move shows in the reloaded folder contents.
                If m_DatabaseItem.ParentFolder IsNot Nothing Then m_DatabaseItem.ParentFolder.RequireRefreshOfContents() 'Called from here in case the folder changed
                ReloadData(True, True)
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Linear scan returning the first item whose text equals the name; with duplicate names only
    ''' the first is found, and Nothing means no match.
    ''' </summary>
    Public Function GetItemByName(ByVal itemName As String) As System.Windows.Forms.ListViewItem

        For Each lvItm As ListViewItem In ListView.Items
            If lvItm.Text = itemName Then Return lvItm
        Next

        Return Nothing

    End Function
    Private Sub CopyAsPathToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyAsPathToolStripMenuItem.Click
        Try
            Dim m_DatabaseItem = ContextMenuTargetItem()
            ' Copies the item's LongName rather than its short Name, so the clipboard gets the
            ' full path-style name.
            If m_DatabaseItem IsNot Nothing Then Clipboard.SetText(m_DatabaseItem.LongName)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Async Sub ListView_DoubleClick(sender As Object, e As EventArgs) Handles ListView.DoubleClick
        Try
            Dim m_ListViewItem As ListViewItem = ListView.FocusedItem
            If m_ListViewItem Is Nothing Then Exit Sub
            Dim m_DatabaseItem As DatabaseItem = SelectedDatabaseItem
            If m_DatabaseItem Is Nothing Then Exit Sub
            If m_DatabaseItem.DatabaseItemType = "Folder" Then
                ' For a folder, the root nodes are checked by Name first: a direct match is
                ' selected, expanded and ends the handler, and otherwise the search goes into that
                ' root's subtree.
                If m_ListViewItem.Selected Then
                    Dim FolderTN As TreeNode
                    m_IsNodeFound = False
                    For Each FolderTN In TreeView.Nodes
                        If FolderTN.Name = m_ListViewItem.Name Then
                            TreeView.SelectedNode = FolderTN
                            FolderTN.Expand()
                            m_IsNodeFound = True
                            Exit Sub
                        Else
                            FindSelectedNode(m_ListViewItem.Name, FolderTN)
                        End If
                    Next
                    ' When no node matched, the tree falls back to its first root node and its
                    ' list is reloaded explicitly.
                    If Not m_IsNodeFound Then
                        TreeView.SelectedNode = TreeView.Nodes.Item(0)
                        LoadList(TreeView, TreeView.SelectedNode)
                    End If
                End If
            Else
                ' Only exact DatabaseRun or DatabasePipeline items react. In explore mode the item
                ' is opened with a wait cursor; in open-dialog mode the host is notified through
                ' ListViewItemDoubleClick; any other role does nothing.
                If m_DatabaseItem.GetType Is GetType(DatabaseRun) Or m_DatabaseItem.GetType Is GetType(DatabasePipeline) Then
                    If BrowserRole = ftBrowserRoles.ftExplore Then
                        SetMicePointers(Cursors.WaitCursor)
                        FUTUREApplicationInGui.Instance.OpenDBItem(m_DatabaseItem)
                        SetMicePointers(Cursors.Default)
                    ElseIf BrowserRole = ftBrowserRoles.ftOpenDialog Then
                        RaiseEvent ListViewItemDoubleClick(Me, e)
                    End If
                End If
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Async Sub OpenPreviousVersionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenPreviousVersionToolStripMenuItem.Click
        Try
            Dim m_DatabaseItem = ContextMenuTargetItem()
            ' The check is made on the current item with the same long name, not on the clicked
            ' entry itself.
            Dim m_CurrentDBItem = m_DatabaseItem.GetCurrentDbItemWithMyLongName
            If m_CurrentDBItem.GetType Is GetType(DatabaseRun) Then 'only implemented for models
                Dim vform As New OpenPreviousVersionForm(DirectCast(m_CurrentDBItem, DatabaseRun))
                If vform.ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                    ' A restored run is opened only if the form set one, but the refresh and
                    ' reload follow any OK result.
                    If vform.DBRunToRestore IsNot Nothing Then FUTUREApplicationInGui.Instance.OpenDBrun(vform.DBRunToRestore)
                    Database.RequireFoldersAndRunsRefresh()
                    ReloadData(False, False)
                End If
                ' Closed and disposed on both the OK and the cancelled path.
                vform.Close() : vform.Dispose() : vform = Nothing
            Else
                EvvezoTaskDialog.EvvezoMessageBox.Show("Please select a single Model to open.", "Open Previous Versions", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#Disable Warning S3267 'Added for FUTURES project, April 2025
#Disable Warning S3264 'Added for FUTURES project, April 2025
#Disable Warning S1451 'Added for FUTURES project, April 2025
End Class
#Enable Warning S1451
#Enable Warning S3264
#Enable Warning S3267
