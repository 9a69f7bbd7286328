' Handles the browser control's context menus and rebuilds its tree and list. It shows or hides
' the entries of the "New" submenus for the current DisplayType and enables items on the run
' context menu depending on whether they target the tree's top node. It carries out rename, new
' folder, new model, cut/copy/paste and delete. Cut and copy fill the application-wide
' ExplorerItemsCopied list, and paste later reads that list. Most handlers that change data end by
' calling ReloadData or by raising the database's GUI update event, so the tree and list are
' rebuilt from the database.
Option Strict On
Option Explicit On 

Imports FUTURES.Core
Imports FUTURES.GUI.Utilities

Partial Public Class EvvezoBrowser
    Inherits UserControl

#Region "Context Menu Events"

    ''' <summary>
    ''' Runs each time the list view's New submenu opens, so visibility always follows the current
    ''' DisplayType: asset view shows only asset kinds, folder view shows folder, run and spectre
    ''' kinds, and the user views show user and group entries. Any other DisplayType matches no
    ''' case, and the items keep the visibility left from the previous opening.
    ''' </summary>
    Private Sub NewLVToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles NewLVToolStripMenuItem.DropDownOpening

        Try

            Select Case DisplayType
                Case DisplayTypes.ftAsset
                    ' New submenu
                    UserDisplayToolStripSeparator.Visible = False
                    UserNewLVToolStripMenuItem.Visible = False
                    UserGroupLVToolStripMenuItem.Visible = False
                    FolderLVToolStripMenuItem.Visible = False
                    RunLVToolStripMenuItem.Visible = False
                    HistoricalRunLVToolStripMenuItem.Visible = False
                    HistoricalSpectreLVToolStripMenuItem.Visible = False
                    SpectreLVToolStripMenuItem.Visible = False
                    AssetsGroupToolStripSeparator.Visible = False
                    WellLVToolStripMenuItem.Visible = True
                    ReservoirLVToolStripMenuItem.Visible = True
                    PlatformLVToolStripMenuItem.Visible = True
                    FieldLVToolStripMenuItem.Visible = True
                    CountryLVToolStripMenuItem.Visible = True
                    LeaseLVToolStripMenuItem.Visible = True
                Case DisplayTypes.ftFolder
                    ' New submenu
                    UserDisplayToolStripSeparator.Visible = False
                    UserNewLVToolStripMenuItem.Visible = False
                    UserGroupLVToolStripMenuItem.Visible = False
                    FolderLVToolStripMenuItem.Visible = True
                    RunLVToolStripMenuItem.Visible = True
                    HistoricalRunLVToolStripMenuItem.Visible = True
                    HistoricalSpectreLVToolStripMenuItem.Visible = True
                    SpectreLVToolStripMenuItem.Visible = True
                    AssetsGroupToolStripSeparator.Visible = False
                    WellLVToolStripMenuItem.Visible = False
                    ReservoirLVToolStripMenuItem.Visible = False
                    PlatformLVToolStripMenuItem.Visible = False
                    FieldLVToolStripMenuItem.Visible = False
                    CountryLVToolStripMenuItem.Visible = False
                    LeaseLVToolStripMenuItem.Visible = False
                Case DisplayTypes.ftUser, DisplayTypes.ftUserGroup
                    ' New submenu
                    UserDisplayToolStripSeparator.Visible = False
                    UserNewLVToolStripMenuItem.Visible = True
                    UserGroupLVToolStripMenuItem.Visible = True
                    FolderLVToolStripMenuItem.Visible = False
                    RunLVToolStripMenuItem.Visible = False
                    HistoricalRunLVToolStripMenuItem.Visible = False
                    HistoricalSpectreLVToolStripMenuItem.Visible = False
                    SpectreLVToolStripMenuItem.Visible = False
                    AssetsGroupToolStripSeparator.Visible = False
                    WellLVToolStripMenuItem.Visible = False
                    ReservoirLVToolStripMenuItem.Visible = False
                    PlatformLVToolStripMenuItem.Visible = False
                    FieldLVToolStripMenuItem.Visible = False
                    CountryLVToolStripMenuItem.Visible = False
                    LeaseLVToolStripMenuItem.Visible = False
            End Select

        Catch ex As Exception
            ' Errors are passed to ErrorsFromGUI instead of escaping the event handler.
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the run/spectre context menu just before it is shown; setting e.Cancel stops the
    ''' menu from appearing at all.
    ''' </summary>
    Private Sub RunSpectreContextMenuStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles RunSpectreContextMenuStrip.Opening
        Try

            ' m_ContextMenuTreeNode only stands for the clicked node when the menu came from the
            ' tree; clearing it otherwise makes later handlers such as rename and paste take their
            ' list-view path instead of acting on an old tree node.
            If RunSpectreContextMenuStrip.SourceControl IsNot TreeView Then m_ContextMenuTreeNode = Nothing

            Dim targetItem As DatabaseItem = ContextMenuTargetItem()
            ' With no target item the menu is cancelled, so none of its commands can run against
            ' Nothing.
            If targetItem Is Nothing Then
                e.Cancel = True
                Exit Sub
            End If

            ' A node without a Parent is a top node of the tree; for it the privilege, cut, copy,
            ' delete, rename and properties items are disabled, while the other entries stay
            ' usable.
            Dim menuAppliesToRoot As Boolean = (m_ContextMenuTreeNode IsNot Nothing AndAlso m_ContextMenuTreeNode.Parent Is Nothing)
            RunPrivilegeToolStripMenuItem.Enabled = Not menuAppliesToRoot
            CutRunSpectreToolStripMenuItem.Enabled = Not menuAppliesToRoot
            CopyRunSpectreToolStripMenuItem.Enabled = Not menuAppliesToRoot
            DeleteRunSpectreToolStripMenuItem.Enabled = Not menuAppliesToRoot
            RenameRunSpectreToolStripMenuItem.Enabled = Not menuAppliesToRoot
            PropertiesToolStripMenuItem.Enabled = Not menuAppliesToRoot

            ' Depending on whether a folder, df experition or other kind of item is
            ' selected, we adjust the visibility of the "lock" menu item accordingly.
            SaveToFileToolStripMenuItem.Visible = False
            ' Save-to-file was hidden just above so that only the spreadsheet case turns it on;
            ' lock and plot visibility is set per case below.
            Select Case DisplayType
                Case DisplayTypes.ftFolder
                    ' In folder view the item's type string decides: a folder shows neither lock
                    ' nor plot, a scenario only lock, a spreadsheet only save-to-file, and any
                    ' other type both lock and plot.
                    Select Case targetItem.DatabaseItemType
                        Case "Folder"
                            LockUnlockToolStripMenuItem.Visible = False
                            PlotResultsToolStripMenuItem.Visible = False
                        Case "ProductionForecastScenario"
                            LockUnlockToolStripMenuItem.Visible = True
                            PlotResultsToolStripMenuItem.Visible = False
                        Case "Spreadsheet"
                            LockUnlockToolStripMenuItem.Visible = False
                            PlotResultsToolStripMenuItem.Visible = False
                            SaveToFileToolStripMenuItem.Visible = True
                        Case Else
                            LockUnlockToolStripMenuItem.Visible = True
                            PlotResultsToolStripMenuItem.Visible = True
                    End Select
                Case DisplayTypes.ftAsset
                    LockUnlockToolStripMenuItem.Visible = False
                    PlotResultsToolStripMenuItem.Visible = False
                ' For display types other than folder and asset, lock and plot keep their earlier
                ' visibility.
                Case Else

            End Select
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same scheme as the list view's New submenu, but for the context menu; the user display types
    ''' have no case here, so in those views items keep their prior visibility.
    ''' </summary>
    Private Sub NewRunSpectreToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles NewRunSpectreToolStripMenuItem.DropDownOpening
        Try
            ' depending on the view selected (assets, folders or users), the
            ' menu items that should be displayed are different

            Select Case DisplayType
                Case DisplayTypes.ftFolder
                    ' Run & Spectre submenu
                    FolderNewToolStripMenuItem.Visible = True
                    RunNewToolStripMenuItem.Visible = True
                    SpectreNewToolStripMenuItem.Visible = True
                    HistoricalRunNewToolStripMenuItem.Visible = True
                    HistoricalSpectreNewToolStripMenuItem.Visible = True
                    AssetGroupNewToolStripSeparator.Visible = False
                    CountryNewToolStripMenuItem.Visible = False
                    LeaseNewToolStripMenuItem.Visible = False
                    FieldNewToolStripMenuItem.Visible = False
                    PlatformNewToolStripMenuItem.Visible = False
                    WellNewToolStripMenuItem.Visible = False
                    ReservoirNewToolStripMenuItem.Visible = False
                Case DisplayTypes.ftAsset
                    ' Asset submenu
                    FolderNewToolStripMenuItem.Visible = False
                    RunNewToolStripMenuItem.Visible = False
                    SpectreNewToolStripMenuItem.Visible = False
                    HistoricalRunNewToolStripMenuItem.Visible = False
                    HistoricalSpectreNewToolStripMenuItem.Visible = False
                    AssetGroupNewToolStripSeparator.Visible = False
                    CountryNewToolStripMenuItem.Visible = True
                    LeaseNewToolStripMenuItem.Visible = True
                    FieldNewToolStripMenuItem.Visible = True
                    PlatformNewToolStripMenuItem.Visible = True
                    WellNewToolStripMenuItem.Visible = True
                    ReservoirNewToolStripMenuItem.Visible = True
            End Select

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tree rename turns on LabelEdit before BeginEdit and never applies to a top node; list rename
    ''' stores the current name in OldItemName before editing starts on the focused item.
    ''' </summary>
    Private Sub RenameRunSpectreToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RenameRunSpectreToolStripMenuItem.Click
        Try

            If m_ContextMenuTreeNode IsNot Nothing Then
                If m_ContextMenuTreeNode.Parent Is Nothing Then Exit Sub
                TreeView.LabelEdit = True
                m_ContextMenuTreeNode.BeginEdit()
            Else
                OldItemName = SelectedDatabaseItem.Name
                ListView.FocusedItem.BeginEdit()
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a folder with an empty name under the tree's selected node, reloads, then finds it
    ''' in the list by newFolder.Name and starts label edit so the user names it at once.
    ''' </summary>
    Private Sub FolderLVToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FolderLVToolStripMenuItem.Click
        Try

            Dim newLvItem As New ListViewItem

            Dim ParentFolder As DatabaseFolder = Database.DatabaseFolderFromId(SelectedNodeID)
            Dim newFolder As New DatabaseFolder(ParentFolder, "")

            ' Folders and runs are flagged for refresh before ReloadData so that the reload can
            ' show the new folder.
            Database.RequireFoldersAndRunsRefresh()
            ReloadData(False, False)
            ' Every list item whose text equals the new name is selected and put into edit, so
            ' more than one can match if names repeat.
            For Each item In ListView.Items
                If CType(item, ListViewItem).Text = newFolder.Name Then
                    CType(item, ListViewItem).EnsureVisible()
                    CType(item, ListViewItem).Selected = True ' AfterLabelEdit renames the selected item; Mono's BeginEdit selects none
                    CType(item, ListViewItem).BeginEdit()
                End If
            Next

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a model name in a modal dialog, then creates the model under the selected node,
    ''' saves it and reloads. The wait cursor is set first, and the Finally block restores the
    ''' default cursor even after Cancel, because Exit Sub inside Try still runs Finally.
    ''' </summary>
    Private Sub RunLVToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RunLVToolStripMenuItem.Click
        Dim strName As String
        Dim SetInsertCursor As Cursor
        Try
            ' Create a new run within the selected node.

            SetInsertCursor = Cursors.WaitCursor
            SetMicePointers(SetInsertCursor)
            ' The Using block disposes the dialog on both paths, including the early Exit Sub.
            Using frmAddToFolder As New frmExplorerNewItemName
            With frmAddToFolder
                .Text = "Enter name for new Model"
                .NewItemNameTextBox.Text = "New Model"
                .ShowDialog(frmMainV2.Instance)
                ' Only Cancel aborts; any other result takes the text box value, even the
                ' unchanged "New Model".
                If .DialogResult = Windows.Forms.DialogResult.Cancel Then
                    SetInsertCursor = Cursors.Default
                    SetMicePointers(SetInsertCursor)
                    Exit Sub
                Else
                    strName = .NewItemNameTextBox.Text
                End If
            End With
            End Using

            ' The model is created under SelectedNodeID and saved to file before the reload, so
            ' the rebuilt list can include it.
            Dim myRun As Model = frmMainV2.Instance.CreateNewModel(strName, Database, SelectedNodeID)
            myRun.SaveRunToFile()
            ReloadData(False, False)

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        Finally
            SetInsertCursor = Cursors.Default
            SetMicePointers(SetInsertCursor)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves both items: the copy item's sender selects copy, and any other sender is
    ''' treated as cut.
    ''' </summary>
    Private Sub CutOrCopyRunSpectreToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CutRunSpectreToolStripMenuItem.Click, CopyRunSpectreToolStripMenuItem.Click
        Try

            If sender Is CopyRunSpectreToolStripMenuItem Then
                SendSelectedDBItemsToClipboard(DatabaseItem.CutCopyStates.ftCopy, ContextMenuTargetItems())
            Else
                SendSelectedDBItemsToClipboard(DatabaseItem.CutCopyStates.ftCut, ContextMenuTargetItems())
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the application-wide clipboard: it is cleared first, so a new cut or copy drops
    ''' earlier items even when nothing new is added. With no list passed, the list view selection
    ''' is used, and an empty selection leaves the clipboard empty. Each item is tagged with the
    ''' status, which PasteFromClipboard later reads from the first item.
    ''' </summary>
    Friend Sub SendSelectedDBItemsToClipboard(ByVal CutCopyStatus As DatabaseItem.CutCopyStates, Optional ByVal ItemsToSend As List(Of DatabaseItem) = Nothing)
        FUTUREApplication.Instance.ExplorerItemsCopied.Clear()

        If ItemsToSend Is Nothing Then
            If ListView.SelectedItems.Count = 0 Then Exit Sub
            ItemsToSend = SelectedDatabaseItems
        End If

        For Each item As DatabaseItem In ItemsToSend
            item.CutCopyStatus = CutCopyStatus
            FUTUREApplication.Instance.ExplorerItemsCopied.Add(item)
        Next

    End Sub

    ''' <summary>
    ''' Four menu items share this handler: the two "without spectres" items pass False, the others
    ''' True. A destination is only taken from ContextMenuTargetItem for the two context-menu paste
    ''' items when the menu came from the tree; otherwise Nothing is passed and PasteFromClipboard
    ''' picks the destination from the selection.
    ''' </summary>
    Private Sub PasteLVToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasteRunSpectreToolStripMenuItem.Click, PasteLVToolStripMenuItem.Click, PasteWithoutSpectresToolStripMenuItem.Click, PasteWithoutSpectresToolStripMenuItem1.Click
        Dim SetInsertCursor As Cursor
        Try
            SetInsertCursor = Cursors.WaitCursor
            SetMicePointers(SetInsertCursor)
            Dim selectedItem As DatabaseItem = Nothing

            If (sender Is PasteRunSpectreToolStripMenuItem OrElse sender Is PasteWithoutSpectresToolStripMenuItem) AndAlso m_ContextMenuTreeNode IsNot Nothing Then
                selectedItem = ContextMenuTargetItem()
            End If

            If sender Is PasteWithoutSpectresToolStripMenuItem OrElse sender Is PasteWithoutSpectresToolStripMenuItem1 Then
                PasteFromClipboard(False, selectedItem)
            Else
                PasteFromClipboard(True, selectedItem)
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        Finally
            SetInsertCursor = Cursors.Default
            SetMicePointers(SetInsertCursor)
        End Try
    End Sub

    ''' <summary>
    ''' Pastes the application-wide copied items into a folder of this browser. Only folder view
    ''' pastes anything; other display types skip straight to the cut and update steps. The whole
    ''' batch uses the cut/copy status of its first item.
    ''' </summary>
    Friend Sub PasteFromClipboard(ByVal ShouldSpectresBeIncluded As Boolean, Optional ByVal DestinationItemToUse As DatabaseItem = Nothing)
        ' The list of already processed IDs is cleared at the start and again at the end, so IDs
        ' from one paste never carry into the next.
        FUTUREApplication.Instance.IDsOfItemsAlreadyProcessedInThisPaste.Clear()

        ' An empty or missing clipboard returns at once, without raising any GUI update.
        If FUTUREApplication.Instance.ExplorerItemsCopied Is Nothing OrElse FUTUREApplication.Instance.ExplorerItemsCopied.Count = 0 Then Exit Sub

        Dim dbItem As DatabaseItem = Nothing
        Dim folder As DatabaseFolder = Nothing
        Dim PasteAction As DatabaseItem.CutCopyStates = FUTUREApplication.Instance.ExplorerItemsCopied.Item(0).CutCopyStatus
        ' The first item's database is captured before pasting so that a cut from another database
        ' can also update that database's browser.
        Dim OriginalDB As FUTUREDatabase = FUTUREApplication.Instance.ExplorerItemsCopied.Item(0).Database 'get the original database

        Select Case DisplayType
            Case DisplayTypes.ftFolder
                ' Destination priority: the explicit item, then the selected list item through
                ' GetCurrentDbItemWithMyLongName, and finally SelectedFolder.
                If DestinationItemToUse IsNot Nothing Then
                    dbItem = DestinationItemToUse
                ElseIf SelectedDatabaseItem IsNot Nothing Then
                    dbItem = SelectedDatabaseItem.GetCurrentDbItemWithMyLongName
                End If
                If dbItem Is Nothing Then dbItem = SelectedFolder
                ' A folder receives the paste itself; a run or any other item uses its
                ' ParentFolder. The checks compare exact types with GetType Is, so a subclass of
                ' DatabaseFolder falls to the last branch.
                If dbItem.GetType Is GetType(DatabaseFolder) Then
                    folder = CType(dbItem, DatabaseFolder)
                ElseIf dbItem.GetType Is GetType(DatabaseRun) Then
                    folder = CType(dbItem, DatabaseRun).ParentFolder
                Else
                    folder = dbItem.ParentFolder
                End If

                ' A single Model run anywhere in the batch turns this flag off for all items;
                ' copying a Model together with a Forecast therefore pastes the Forecast through
                ' plain Paste(folder) rather than Paste(folder, True, True).
                Dim IsItOkToIncludeRunsWithSpectresOrCases As Boolean = True
                For Each iDBItem As DatabaseItem In FUTUREApplication.Instance.ExplorerItemsCopied
                    If TypeOf iDBItem Is DatabaseRun AndAlso CType(iDBItem, DatabaseRun).RunType = DatabaseRun.RunTypes.Model Then
                        IsItOkToIncludeRunsWithSpectresOrCases = False
                        Exit For
                    End If
                Next

                For Each iDBItem As DatabaseItem In FUTUREApplication.Instance.ExplorerItemsCopied
                    ' Three paths: Forecast runs in a batch without Models use Paste(folder, True,
                    ' True); Model runs with spectres excluded use Paste(folder, False, False);
                    ' everything else, including Models with spectres, uses Paste(folder).
                    If IsItOkToIncludeRunsWithSpectresOrCases And TypeOf iDBItem Is DatabaseRun AndAlso CType(iDBItem, DatabaseRun).RunType = DatabaseRun.RunTypes.Forecast Then
                        'Do not include case within cases or spectres
                        CType(iDBItem, DatabaseRun).Paste(folder, True, True)
                    ElseIf TypeOf iDBItem Is DatabaseRun AndAlso CType(iDBItem, DatabaseRun).RunType = DatabaseRun.RunTypes.Model AndAlso ShouldSpectresBeIncluded = False Then
                        'Only include runs if we want to, and if we do, only include the case
                        CType(iDBItem, DatabaseRun).Paste(folder, False, ShouldSpectresBeIncluded)
                    Else
                        iDBItem.Paste(folder)
                    End If
                Next
        End Select

        ' A cut empties the clipboard so the same items cannot be pasted twice, and it updates the
        ' source browser when the source is another database; a copy keeps the list for repeated
        ' pastes.
        If PasteAction = DatabaseItem.CutCopyStates.ftCut Then
            FUTUREApplication.Instance.ExplorerItemsCopied.Clear()
            'reload source db browser
            If OriginalDB IsNot Database Then OriginalDB.RaiseGuiNeedsUpdatingEvent(Me)
        End If

        ' The destination database is notified on every paste, after any notification of the
        ' source.
        Database.RaiseGuiNeedsUpdatingEvent(Me)

        'Display a warning if user attempted to paste Cases or Spectres into their database, and those Cases already existed.
        'They should have been ignored automatically without annoying the user with a 'are you sure' warning.
        FUTUREApplication.Instance.CheckAndReportErrorsIfAny("Unable to copy some items, since they already exist in the destination database.", FTR_MessageIcon.Exclamation)
        ' Cleared after the report so the next paste starts with no remembered IDs.
        FUTUREApplication.Instance.IDsOfItemsAlreadyProcessedInThisPaste.Clear()
    End Sub

    ''' <summary>
    ''' The default cursor is restored on both paths; in the Catch it is reset before the error is
    ''' reported.
    ''' </summary>
    Private Sub DeleteRunSpectreToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteRunSpectreToolStripMenuItem.Click
        Try
            Dim SetInsertCursor As Cursor = Cursors.WaitCursor
            SetMicePointers(SetInsertCursor)

            DeleteSelectedDBItems(ContextMenuTargetItems())

            SetInsertCursor = Cursors.Default
            SetMicePointers(SetInsertCursor)
        Catch ex As Exception
            SetMicePointers(Cursors.Default)
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation and then deletes the given items, or the list selection when none are
    ''' given. Nothing happens for an empty list. Only the first item's ParentFolder is flagged for
    ''' refresh before the GUI update event is raised.
    ''' </summary>
    Friend Sub DeleteSelectedDBItems(Optional ByVal ItemsToDelete As List(Of DatabaseItem) = Nothing)

        Dim msg As String
        Dim item As DatabaseItem
        Dim selectedItems As List(Of DatabaseItem)
        If ItemsToDelete Is Nothing Then
            selectedItems = SelectedDatabaseItems
        Else
            selectedItems = ItemsToDelete
        End If

        If selectedItems.Count = 0 Then Exit Sub

        Dim SelectedFolder As DatabaseFolder = selectedItems(0).ParentFolder

        If selectedItems.Count = 1 Then
            item = selectedItems(0)
            msg = "Are you sure you want to delete the " + item.DatabaseItemType + " '" + item.Name + "'?"
        Else
            msg = "Are you sure you want to delete the " + CStr(selectedItems.Count) + " selected item?"
        End If

        Dim Answer As DialogResult = EvvezoTaskDialog.EvvezoMessageBox.Show(msg, "Confirm Delete From FUTURES Database", MessageBoxButtons.YesNo)
        ' Any answer other than Yes leaves the database untouched.
        If Answer = DialogResult.Yes Then
            For Each item In selectedItems
                item.DeleteFromDatabase()
            Next
            SelectedFolder.RequireRefreshOfContents()
            'manually change the selected node in tree view if root node isnt selected
            If TreeView.SelectedNode IsNot Nothing AndAlso TreeView.SelectedNode.Parent IsNot Nothing Then
                For Each item In selectedItems
                    If TypeOf item Is DatabaseFolder AndAlso CType(item, DatabaseFolder).ID = TreeView.SelectedNode.Name Then
                        TreeView.SelectedNode = TreeView.SelectedNode.Parent
                        Exit For
                    End If
                Next
            End If

            Database.RaiseGuiNeedsUpdatingEvent(Me)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Runs the reload delegate on the control's UI thread through Invoke, which waits until it
    ''' finishes; before the window handle exists nothing is done, since Invoke needs a handle.
    ''' </summary>
    Public Sub ReloadData_PossiblyFromAnotherThread()
        If IsHandleCreated Then
            Invoke(DelegatetoReloadData)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tree for the current DisplayType and reselects the previously selected node by
    ''' ID. List selection, focus and top item are remembered only by item text, so all items
    ''' sharing a remembered text get reselected, and renamed items lose their selection.
    ''' </summary>
    Public Sub ReloadData(Optional ByVal KeepSelection As Boolean = False, Optional ByVal KeepScrollPosition As Boolean = False)
        Dim selectedNames As List(Of String) = Nothing
        Dim focusedName As String = Nothing
        Dim topItemName As String = Nothing

        If KeepSelection Then
            ' Selected and focused names are captured before the tree and list are rebuilt.
            selectedNames = New List(Of String)(ListView.SelectedItems.Cast(Of ListViewItem)().Select(Function(x As ListViewItem) x.Text))
            If ListView.FocusedItem IsNot Nothing Then
                focusedName = ListView.FocusedItem.Text
            End If
        End If

        If KeepScrollPosition Then
            ' The top item is only remembered in Details and List views.
            If ListView.View = View.Details OrElse ListView.View = View.List Then
                If ListView.TopItem IsNot Nothing Then
                    topItemName = ListView.TopItem.Text
                End If
            End If
        End If

        ' Redrawing is suspended while the tree is cleared and refilled; EndUpdate below resumes
        ' it.
        ListView.BeginUpdate()
        TreeView.BeginUpdate()

        Dim node As TreeNode
        Dim msg As String
        ' The selected ID is read before the nodes are cleared; an empty ID falls back to the head
        ' folder.
        Dim nodeID As String = SelectedNodeID

        Database.CheckIfFoldersAndRunsNeedRefreshing(True)
        If nodeID = "" Then
            nodeID = Database.HeadFolder.ID
        End If

        ' Back and forward history are cleared because they refer to nodes that are about to be
        ' replaced.
        ForwardPath.Clear()
        BackPath.Clear()
        TreeView.Nodes.Clear()

        ' Only folder, asset and user-group views fill the tree here.
        Select Case DisplayType
            Case DisplayTypes.ftFolder
                LoadFoldersTree()
            Case DisplayTypes.ftAsset
                ShowAssets()
            Case DisplayTypes.ftUserGroup
                ShowUsers()
        End Select

        ' m_IsNodeFound is reset and set on a top-level match; for each top node that does not
        ' match, FindSelectedNode is called with the same ID.
        m_IsNodeFound = False
        For Each node In TreeView.Nodes
            If node.Name = nodeID Then
                TreeView.SelectedNode = node
                node.Expand()
                m_IsNodeFound = True
                Exit For
            End If
            FindSelectedNode(nodeID, node)
        Next

        ' When the node is not found, the user is told and the first top node is selected and its
        ' list loaded.
        If Not m_IsNodeFound Then
            msg = "The "
            Select Case DisplayType
                Case DisplayTypes.ftAsset
                    msg &= "asset "
                Case DisplayTypes.ftFolder
                    msg &= "folder "
                Case DisplayTypes.ftUserGroup
                    msg &= "user group "
            End Select
            msg &= "you were viewing has been deleted from the database."
            EvvezoTaskDialog.EvvezoMsgBox(msg, MsgBoxStyle.Information, "Evvezo FUTURES")
            TreeView.SelectedNode = TreeView.Nodes(0)
            LoadList(TreeView, TreeView.SelectedNode)
        End If

        ' Reselection happens before EndUpdate; focus goes to GetItemByName's result for the
        ' remembered focused name.
        If KeepSelection Then
            For Each lvItem As ListViewItem In ListView.Items
                If selectedNames.Contains(lvItem.Text) Then
                    lvItem.Selected = True
                End If
            Next
            ListView.FocusedItem = GetItemByName(focusedName)
        End If

        TreeView.EndUpdate()
        ListView.EndUpdate()

        ' The top item is restored only after EndUpdate, and only if an item with the remembered
        ' text still exists.
        If KeepScrollPosition Then
            Dim topItem As ListViewItem = GetItemByName(topItemName)
            If topItem IsNot Nothing Then
                ListView.TopItem = topItem
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks Parent links from the given node, or from the tree's selection, and joins node texts
    ''' with backslashes; a top node alone gives just its text. For Root &gt; A &gt; B it builds
    ''' "\B", then "\A\B", and then prefixes the top node to give "Root\A\B".
    ''' </summary>
    Public Function FolderPath(Optional ByVal Node As TreeNode = Nothing, Optional ByVal FolderID As Double = 0) As String
        Dim path As String
        Dim parentNode As TreeNode
        Dim currentNode As New TreeNode

        If Node Is Nothing Then
            currentNode = TreeView.SelectedNode
        Else
            currentNode = Node
        End If

        parentNode = New TreeNode
        parentNode = currentNode.Parent
        If parentNode Is Nothing Then
            path = currentNode.Text
        Else
            path = ""
            ' parentNode stays one level above currentNode, so the loop stops with currentNode on
            ' the top node, whose text is added last.
            Do While parentNode IsNot Nothing
                path = "\" & currentNode.Text & path
                currentNode = currentNode.Parent
                parentNode = parentNode.Parent
            Loop
            path = currentNode.Text & path
        End If

        Return path
    End Function

End Class
