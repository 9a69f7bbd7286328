' Shows a database's folder hierarchy in a tree and the contents of the selected folder in a list
' view, filtered by TypeToOpen, and renames items through label edits in either view.
' DatabaseAddress must be set before EvvezoBrowser_Load, because loading reads Database.HeadFolder
' to build the tree and choose the default folder. Selecting a tree node runs
' TreeView_BeforeSelect, which pushes the old node onto BackPath unless IsBackClick is set, and
' then TreeView_AfterSelect, which refills the list through LoadList and raises
' AfterSelectedFolderChanged. Both views' renames write to the database and then reload.
' m_ContextMenuTreeNode decides whether context-menu actions target the right-clicked tree folder
' or the list selection.
Imports Futures.Core
Imports FUTURES.Core.Extensions

Partial Public Class EvvezoBrowser
    Inherits UserControl

    ''' <summary>
    ''' Raised by TreeView_AfterSelect after the list has been refilled for the newly selected node.
    ''' </summary>
    Public Event AfterSelectedFolderChanged As AfterSelectedFolderChangedEventHandler
    ''' <summary>
    ''' Raised by TreeView_BeforeSelect only when a previous node exists and IsBackClick is False,
    ''' so back navigation does not raise it.
    ''' </summary>
    Public Event BeforeSelectedFolderChanged As BeforeSelectedFolderChangedEventHandler
    ''' <summary>
    ''' Forwards the list view's SelectedIndexChanged, passing the list view as sender rather than
    ''' this control.
    ''' </summary>
    Public Event ListSelectionChanged As ListSelectionChangedEventHandler

    Public Property DatabaseAddress() As String
        Get
            Return m_DatabaseAddress
        End Get
        Set(ByVal Value As String)
            ' Skips reopening only when the address is unchanged and either a database is already
            ' open or the value is empty. If an earlier open of the same address failed,
            ' m_Database is Nothing, so setting that address again retries the lookup.
            If m_DatabaseAddress = Value AndAlso (m_Database IsNot Nothing Or Value = "") Then
                Exit Property
            End If

            ' The address is stored before the lookup, so after a failed open it keeps the new
            ' value while Database returns Nothing.
            m_DatabaseAddress = Value
            m_Database = FUTUREApplication.Instance.FutureDatabaseFromAddress(m_DatabaseAddress)
            If m_Database Is Nothing Then
                ' Raises error 7000 to the caller; the address stays set and m_Database stays
                ' Nothing.
                Err.Raise(7000, "EvvezoBrowser.DatabaseAddress_Set", "Unable to open database '" & Value & "'")
            End If
        End Set
    End Property

    Public ReadOnly Property Database() As FUTUREDatabase
        Get
            Return m_Database
        End Get
    End Property

    Public Property BrowserRole() As ftBrowserRoles
        Get
            BrowserRole = m_BrowserRole
        End Get
        Set(ByVal Value As ftBrowserRoles)
            m_BrowserRole = Value
        End Set
    End Property

    ''' <summary>
    ''' Depth-first search of the descendants of NodeToSearch, matching node Name, which holds a
    ''' folder ID. NodeToSearch itself is never compared, so searching from the root cannot return
    ''' the root.
    ''' </summary>
    Private Function GetNodeGivenFolderID(selectedFolderID As String, NodeToSearch As TreeNode) As TreeNode
        For Each nodeNow As TreeNode In NodeToSearch.Nodes
            If nodeNow.Name = selectedFolderID Then
                Return nodeNow
            End If
            Dim Result As TreeNode = GetNodeGivenFolderID(selectedFolderID, nodeNow)
            If Result IsNot Nothing Then
                Return Result
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Requires Database to be set. The display type picks the list columns and the tree to build,
    ''' and then the default folder is selected and listed.
    ''' </summary>
    Public Sub EvvezoBrowser_Load(HierarchyType As DisplayTypes, defaultFolderID As String)
        ' Len of Nothing is 0, so a Nothing or empty ID both fall back to the head folder.
        If Len(defaultFolderID) = 0 Then
            defaultFolderID = Database.HeadFolder.ID
        End If

        DisplayType = HierarchyType
        ' Cleared so that later tree selections are pushed onto BackPath.
        IsBackClick = False
        If DisplayType = DisplayTypes.ftNotDefined Then
            DisplayType = DisplayTypes.ftFolder
        End If

        SetUpListViewColumns(DisplayType)
        Select Case DisplayType
            Case DisplayTypes.ftFolder
                LoadFoldersTree()
                If TreeView.Nodes.Count > 0 Then
                    ' For the head folder's ID the search returns Nothing, because it only checks
                    ' the root's descendants. The fallback below then selects Nodes(0), which is
                    ' the head folder's node.
                    TreeView.SelectedNode = GetNodeGivenFolderID(defaultFolderID, TreeView.Nodes(0))
                    If TreeView.SelectedNode Is Nothing Then
                        TreeView.SelectedNode = TreeView.Nodes(0)
                    End If
                    ' Called explicitly because setting SelectedNode to the node that is already
                    ' selected raises no AfterSelect and so would not refill the list.
                    LoadList(TreeView, TreeView.SelectedNode)
                End If

            Case DisplayTypes.ftAsset
                ShowAssets()
                If TreeView.Nodes.Count > 0 Then
                    TreeView.SelectedNode = TreeView.Nodes(0)
                    LoadList(TreeView, TreeView.SelectedNode)
                End If
            Case DisplayTypes.ftUserGroup
                ShowUsers()
                If TreeView.Nodes.Count > 0 Then
                    TreeView.SelectedNode = TreeView.Nodes(0)
                    LoadList(TreeView, TreeView.SelectedNode)
                End If
            Case DisplayTypes.ftUser
        End Select
    End Sub

    ''' <summary>
    ''' Column order must match the sub-items that AddDbItemToListOfListViewItems adds: Name, Type,
    ''' created date, modified date, owner, size, and a trailing blank, seven columns in the folder
    ''' case.
    ''' </summary>
    Private Sub SetUpListViewColumns(HierarchyType As DisplayTypes)
        ListView.Columns.Clear()
        Select Case HierarchyType
            Case DisplayTypes.ftFolder
                ListView.Columns.Add("Name")
                ListView.Columns.Add("Type")
                ListView.Columns.Add("Date Created")
                ListView.Columns.Add("Last Modified")
                ListView.Columns.Add("Owner")
                ' A width of -2 makes WinForms size the column to its header text.
                ListView.Columns.Add("Size (KB)", -2, HorizontalAlignment.Right)
                ListView.Columns.Add("")
                ' Index 3 is the "Last Modified" column: 0 Name, 1 Type, 2 Date Created, 3 Last
                ' Modified.
                IndexOfListViewColumnForInitialSorting = 3
                SetView(View:=View.Details)

            Case DisplayTypes.ftUserGroup
                ListView.Columns.Add("Name")
                ListView.Columns.Add("Type")
                ListView.Columns.Add("Created By")
                ListView.Columns.Add("Last Modified")
                ListView.Columns.Add("Last Modified By")
                IndexOfListViewColumnForInitialSorting = 3
                SetView(View:=View.Details)
            Case DisplayTypes.ftAsset
                ListView.Columns.Add("Name")
                ListView.Columns.Add("Type")
                ListView.Columns.Add("Date Added")
                ListView.Columns.Add("Added By")
                ' Index 2 here is "Date Added".
                IndexOfListViewColumnForInitialSorting = 2
                SetView(View:=View.Details)
            Case DisplayTypes.ftUser
        End Select
    End Sub

    Private Sub SetView(View As View)
        Me.ListView.View = View
    End Sub
    ''' <summary>
    ''' Requires node.Tag to hold a DatabaseFolder; the CType cast throws otherwise. Items are
    ''' gathered in a list and added in one AddRange between BeginUpdate and EndUpdate. They appear
    ''' as filtered runs, then spreadsheets, pipelines, images and auto-imports, with subfolders
    ''' last.
    ''' </summary>
    Public Sub LoadList(ByVal TreeView As TreeView, ByVal node As TreeNode)
        Dim Pagecollection As New Collection
        Dim item As ListViewItem

        Dim IsFound As Boolean
        Dim ImageIndexToUse As Integer
        Dim ParentFolder As DatabaseFolder
        Me.ListView.BeginUpdate()

        ParentFolder = CType(node.Tag, DatabaseFolder)
        m_ClearingList = True ' Mono ends a label edit in progress from Clear, raising AfterLabelEdit
        Me.ListView.Items.Clear()
        ' The flag is True only across Clear, which is the window in which ListView_AfterLabelEdit
        ' must ignore the edit.
        m_ClearingList = False

        Dim items As New List(Of ListViewItem)

        'check whether have read persmission.
        If ParentFolder.ReadPermission = False Then
            ' Shows a single text-only message and returns early. EndUpdate is still called on
            ' this path to balance BeginUpdate.
            Me.ListView.Items.Add("You do not have permission to view this folder.")
            Me.ListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
            Me.ListView.EndUpdate()
            Exit Sub
        End If

        '1) Filter out runs depending on user selection of TypeOfRunToOpen
        Dim Run As DatabaseRun
        For Each Run In ParentFolder.DbRuns
            ' IsFound is inverted: True means skip the run. Each case sets it False only when the
            ' run type matches TypeToOpen. For example, with Scenarios_And_Forecasts a Model run
            ' stays True and is skipped, while a Forecast run is listed with image 11.
            IsFound = True

            '2) Get associated image index
            Select Case Run.RunType
                Case DatabaseRun.RunTypes.Model
                    If ((Me.TypeToOpen = TypesToOpen.Models) Or (Me.TypeToOpen = TypesToOpen.All)) Then
                        IsFound = False
                        ' ImageIndexToUse is read only when IsFound is False, and every branch
                        ' that clears IsFound also sets it, so a value left over from an earlier
                        ' run is never used.
                        ImageIndexToUse = 1
                    End If
                Case DatabaseRun.RunTypes.Scenario
                    If (Me.TypeToOpen = TypesToOpen.Scenarios) Or (Me.TypeToOpen = TypesToOpen.Scenarios_And_Forecasts) Or (Me.TypeToOpen = TypesToOpen.All) Then
                        IsFound = False
                        ImageIndexToUse = 10
                    End If
                Case DatabaseRun.RunTypes.Forecast
                    If (Me.TypeToOpen = TypesToOpen.Forecasts) Or (Me.TypeToOpen = TypesToOpen.Scenarios_And_Forecasts) Or (Me.TypeToOpen = TypesToOpen.All) Then
                        IsFound = False
                        ImageIndexToUse = 11
                    End If
                ' The three spectre run types share one filter. A plain Spectre gets image 2, and
                ' historical and well-test spectres get image 7.
                Case DatabaseRun.RunTypes.Spectre, DatabaseRun.RunTypes.HistoricalSpectre, DatabaseRun.RunTypes.WellTestSpectre
                    If (Me.TypeToOpen = TypesToOpen.Spectres) Or (Me.TypeToOpen = TypesToOpen.All) Then
                        IsFound = False
                        If Run.RunType = DatabaseRun.RunTypes.Spectre Then
                            ImageIndexToUse = 2
                        Else
                            ImageIndexToUse = 7
                        End If
                    End If
                ' Run types not named above are listed only when TypeToOpen is All.
                Case Else
                    If Me.TypeToOpen = TypesToOpen.All Then
                        IsFound = False
                        ImageIndexToUse = 12
                    End If
            End Select

            '3) For items to be shown, create ListViewItem and add to collection.
            If Not IsFound Then

                AddDbItemToListOfListViewItems(Run, ImageIndexToUse, items)
            End If
        Next

        ' Non-run items are filtered only by TypeToOpen and use a fixed image index for each kind:
        ' 13 for spreadsheets, 15 for pipelines, 14 for images and 16 for auto-imports.
        If (Me.TypeToOpen = TypesToOpen.Spreadsheets) Or (Me.TypeToOpen = TypesToOpen.All) Then
            'Spreadsheets
            Dim sheet As DatabaseSpreadsheet
            For Each sheet In ParentFolder.DbSpreadsheets
                AddDbItemToListOfListViewItems(sheet, 13, items)
            Next
        End If

        'pipelines
        If (Me.TypeToOpen = TypesToOpen.Pipelines) Or (Me.TypeToOpen = TypesToOpen.All) Then
            Dim pipeline As DatabasePipeline
            For Each pipeline In ParentFolder.DbPipelines
                AddDbItemToListOfListViewItems(pipeline, 15, items)
            Next
        End If

        If (Me.TypeToOpen = TypesToOpen.Images) Or (Me.TypeToOpen = TypesToOpen.All) Then
            Dim Image As DatabaseImage
            For Each Image In ParentFolder.DbImages

                AddDbItemToListOfListViewItems(Image, 14, items)
            Next
        End If

        'DatabaseAutoImports
        If (Me.TypeToOpen = TypesToOpen.AutoImports) Or (Me.TypeToOpen = TypesToOpen.All) Then
            Dim AutoImport As DatabaseAutoImport
            For Each AutoImport In ParentFolder.DbAutoImports
                AddDbItemToListOfListViewItems(AutoImport, 16, items)
            Next
        End If

        ' Subfolders are listed for every TypeToOpen. Deleted folders are skipped, and so are
        ' backup folders unless ShowBackupFolder is set, which is the same rule the tree uses in
        ' AddLowerFoldersToTreeNode.
        For Each subFolder In ParentFolder.Folders
            If subFolder.IsDeletedFromDatabase = False And (Me.ShowBackupFolder = True Or subFolder.IsBackupFolder = False) Then
                AddDbItemToListOfListViewItems(subFolder, 0, items)
            End If
        Next

        Me.ListView.Items.AddRange(items.ToArray)

        items.Clear()
        items = Nothing
        ' The placeholder is plain text with no Tag. It also appears when subfolders and items
        ' exist but all were filtered out.
        If Me.ListView.Items.Count = 0 Then
            Me.ListView.Items.Add("This folder is empty")
        End If

        Me.ListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        ListView.EndUpdate()

    End Sub

    ''' <summary>
    ''' Tag keeps the DatabaseItem for later lookup, and Name holds its ID so the item can be found
    ''' by key. The six sub-items follow the folder column layout whatever columns are set up.
    ''' </summary>
    Private Sub AddDbItemToListOfListViewItems(ByVal DbItemToAdd As DatabaseItem, ByVal ImageIndexToUse As Integer, ByVal ListOfLvItems As List(Of ListViewItem))
        Dim item As New ListViewItem
        item.ImageIndex = ImageIndexToUse
        item.Tag = DbItemToAdd
        item.Text = DbItemToAdd.Name
        item.Name = DbItemToAdd.ID
        item.ToolTipText = "ID = " & DbItemToAdd.ID
        item.SubItems.AddRange({DbItemToAdd.DatabaseItemType, DbItemToAdd.DateCreated.ToFUTUREStoredDateAndTimeFormat, DbItemToAdd.DateLastModified.ToFUTUREStoredDateAndTimeFormat, DbItemToAdd.Owner, DbItemToAdd.GetSizeAsString_InKB(), ""})
        ListOfLvItems.Add(item)

    End Sub
    ''' <summary>
    ''' Selects a node whose Name matches and expands its parent. Exit Sub leaves only the current
    ''' recursion level, and outer levels keep scanning. m_IsNodeFound is only ever set True here,
    ''' so a caller must clear it before searching.
    ''' </summary>
    Private Sub FindSelectedNode(ByVal NameOfNodeToFind As String, ByVal NodeToSearch As TreeNode)

        Dim node As New TreeNode
        For Each node In NodeToSearch.Nodes
            If node.Name = NameOfNodeToFind Then
                Me.TreeView.SelectedNode = node
                NodeToSearch.Expand()
                m_IsNodeFound = True
                Exit Sub
            Else
                FindSelectedNode(NameOfNodeToFind, node)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch. The root holds the head folder and image 0, and its folder
    ''' descendants are added recursively.
    ''' </summary>
    Public Sub LoadFoldersTree()
        Me.TreeView.Nodes.Clear()


        Dim node As TreeNode
        Dim HeadFolder As DatabaseFolder = Me.Database.HeadFolder
        With HeadFolder
            node = New TreeNode
            node.Name = .ID
            node.Text = .Name
            node.Tag = HeadFolder
            node.ImageIndex = 0

            Me.TreeView.Nodes.Add(node)

            AddLowerFoldersToTreeNode(node)
        End With

        Me.TreeView.Width = 150

        Me.ListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

    End Sub
    ''' <summary>
    ''' Finds the database folder by the node's Name, which is its ID, not by its Tag. If the lookup
    ''' returns Nothing the node gets no children. Child nodes set no ImageIndex, so they use the
    ''' tree's default image.
    ''' </summary>
    Private Sub AddLowerFoldersToTreeNode(ByVal Node As TreeNode)

        Dim CurrentDBFolder As DatabaseFolder = Me.Database.DatabaseFolderFromId(Node.Name)
        Dim subNode As TreeNode
        If CurrentDBFolder IsNot Nothing Then
            ' ToArray iterates over a snapshot of the folder collection.
            For Each folder In CurrentDBFolder.Folders.ToArray
                ' Skips deleted folders, and skips backup folders unless ShowBackupFolder is set.
                ' Recursion goes as deep as the folder hierarchy.
                If folder.IsDeletedFromDatabase = False And (folder.IsBackupFolder = False Or Me.ShowBackupFolder = True) Then
                    subNode = New TreeNode
                    subNode.Name = folder.ID
                    subNode.Text = folder.Name
                    subNode.Tag = folder
                    Node.Nodes.Add(subNode)
                    AddLowerFoldersToTreeNode(subNode)
                End If

            Next
        End If
    End Sub


    Public Sub ShowUsers()
        Me.TreeView.Nodes.Clear()

    End Sub

    Public Sub ShowAssets()
        Me.TreeView.Nodes.Clear()

    End Sub

    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterSelect
        Try

            ' Normalises sender so LoadList always receives this control's tree.
            If Not (sender Is TreeView) Then sender = TreeView

            Select Case DisplayType

                Case DisplayTypes.ftFolder
                    ' The node whose text is "DB:" gets image 5 both normally and when selected;
                    ' every other folder node shows image 0 when selected.
                    If (TreeView.SelectedNode.Text = "DB:") Then
                        TreeView.Nodes(0).ImageIndex = 5
                        TreeView.SelectedNode.SelectedImageIndex = 5
                    Else
                        TreeView.SelectedNode.SelectedImageIndex = 0
                    End If

                Case DisplayTypes.ftUserGroup
                    TreeView.SelectedNode.SelectedImageIndex = 3
                Case DisplayTypes.ftAsset
                    TreeView.SelectedNode.SelectedImageIndex = 4
            End Select


            ' If SelectedNode is Nothing, the lines above already throw, and the Catch reports the
            ' error.
            LoadList(sender, TreeView.SelectedNode)

            ' The highlight is undone by TreeView_BeforeSelect on the next selection change, so
            ' only the current node is beige.
            TreeView.SelectedNode.BackColor = Color.Beige

            RaiseEvent AfterSelectedFolderChanged(Me, e)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub TreeView_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView.BeforeSelect
        'This statement is causing the folder to refresh and to return to the head folder
        'so note that it doesn't return the treeview to the head folder, it just goes up one level 
        'when it resets the selected node.
        Try
            If Me.TreeView.SelectedNode IsNot Nothing Then
                TreeView.SelectedNode.BackColor = Color.Transparent
                If Not Me.IsBackClick Then
                    ' Records the node being left so back navigation can return to it. While
                    ' IsBackClick is True nothing is pushed, so a node reached through back
                    ' navigation is not pushed again.
                    Me.BackPath.Push(TreeView.SelectedNode)
                    RaiseEvent BeforeSelectedFolderChanged(Me, e)
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub TreeView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView.MouseDown
        Try
            ' Selects the node under the pointer for any mouse button, so a right-click also
            ' changes the selection and refills the list before a menu opens.
            TreeView.SelectedNode = TreeView.GetNodeAt(e.X, e.Y)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub TreeView_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView.NodeMouseClick
        Try
            ' Only folder nodes in folder display get the tree context menu.
            If e.Button = MouseButtons.Right AndAlso Me.DisplayType = DisplayTypes.ftFolder AndAlso TypeOf e.Node.Tag Is DatabaseFolder Then
                If Not Me.TreeView.SelectedNode Is e.Node Then
                    Me.TreeView.SelectedNode = e.Node
                End If

                ' From here on, ContextMenuTargetItem and ContextMenuTargetItems resolve to this
                ' folder instead of the list selection.
                m_ContextMenuTreeNode = e.Node
                Me.RunSpectreContextMenuStrip.Show(Me.TreeView, e.Location)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub TreeView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView.AfterLabelEdit

        Dim itemRenamed As Boolean = False
        Try

            ' The edit is always cancelled so the control never applies the typed text itself. A
            ' successful rename appears only through the later reload.
            e.CancelEdit = True
            If String.IsNullOrEmpty(e.Label) OrElse e.Label = e.Node.Text Then
                Exit Sub
            End If

            ' Looks the folder up by the node's ID; a node with no matching folder is left
            ' unrenamed.
            Dim FolderToRename As DatabaseItem = Me.Database.DatabaseFolderFromId(e.Node.Name)
            If FolderToRename Is Nothing Then
                Exit Sub
            End If

            'New code to rename DbItem.
            FolderToRename.Rename(e.Label, True)
            If FolderToRename.ParentFolder IsNot Nothing Then
                ' Marks the parent's contents stale so the reload picks up the new name.
                FolderToRename.ParentFolder.RequireRefreshOfContents()
            End If
            itemRenamed = True

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' BeginInvoke defers FinishTreeViewLabelEdit until this handler has returned, so
            ' LabelEdit is turned off and the tree rebuilt outside the label-edit event. The
            ' Finally block runs on the early exits too, passing False.
            Dim a As New Action(Of Boolean)(AddressOf FinishTreeViewLabelEdit)
            Me.BeginInvoke(a, itemRenamed)
        End Try
    End Sub
    Private Sub FinishTreeViewLabelEdit(ByVal renamed As Boolean)
        Try
            ' Turns editing off after every attempt, so each rename needs LabelEdit enabled again
            ' first.
            TreeView.LabelEdit = False

            If renamed Then

                Me.ReloadData(False, False)

            Else
                'Nothing - no need to reload data
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the treeview's context menu selected dbitem, or, if it is empty, the ListView's selected dbitem.
    ''' </summary>
    Private Function ContextMenuTargetItem() As DatabaseItem
        ' The right-clicked tree folder takes precedence over the list selection. The ID lookup
        ' may return Nothing.
        If m_ContextMenuTreeNode IsNot Nothing Then
            Return Me.Database.DatabaseFolderFromId(m_ContextMenuTreeNode.Name)
        Else
            Return Me.SelectedDatabaseItem
        End If
    End Function

    ''' <summary>
    ''' Returns the treeview's context menu selected dbitems, or, if it is empty, the ListView's selected dbitems.
    ''' </summary>
    Private Function ContextMenuTargetItems() As List(Of DatabaseItem)
        ' Returns a one-item list for the tree folder, or an empty list when the folder is not
        ' found.
        If m_ContextMenuTreeNode IsNot Nothing Then
            Dim items As New List(Of DatabaseItem)
            Dim item = ContextMenuTargetItem()
            If item IsNot Nothing Then
                items.Add(item.GetCurrentDbItemWithMyLongName)
            End If
            Return items
        Else
            Return Me.SelectedDatabaseItems
        End If
    End Function

    Private Sub ListView_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles ListView.BeforeLabelEdit
        'This event doesn't allow you to access SelectItem.
        'This enables you to view old name.
        Try
            ' e.Item is the index of the item being edited. Its text is saved before the edit
            ' replaces it.
            OldItemName = ListView.Items(e.Item).Text
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ListView_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView.MouseClick

        Try
            ' A list click clears IsBackClick, so the next tree selection is recorded on BackPath
            ' again.
            Me.IsBackClick = False

            If e.Button = MouseButtons.Right Then

                'ContextMenu will be different for different types of DbItems in list
                Dim DbItem As DatabaseItem = Me.SelectedDatabaseItem
                ' With nothing selected, the general list menu is used.
                If DbItem Is Nothing Then
                    ListView.ContextMenuStrip = Me.ListViewContextMenuStrip
                Else
                    ' The menu is chosen by the item's type string. Users and user groups share
                    ' one menu, and folders and all other types use the run/spectre menu.
                    Select Case DbItem.DatabaseItemType
                        Case "Folder"
                            ListView.ContextMenuStrip = Me.RunSpectreContextMenuStrip
                        Case "FUTURES User"
                            ListView.ContextMenuStrip = Me.FutureUserContextMenuStrip
                        Case "Users Group"
                            ListView.ContextMenuStrip = Me.FutureUserContextMenuStrip
                        Case Else
                            ListView.ContextMenuStrip = Me.RunSpectreContextMenuStrip
                    End Select


                End If

            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub ListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView.SelectedIndexChanged

        Try
            RaiseEvent ListSelectionChanged(sender, e)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' True only while LoadList clears the list, so that ListView_AfterLabelEdit can ignore edits
    ''' ended by the clear.
    ''' </summary>
    Private m_ClearingList As Boolean
    Private Sub ListView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles ListView.AfterLabelEdit
        'Renames name of dbItem and its ID (name) on the folder.
        Dim newListItem As ListViewItem

        Try

            ' Cancelled so the old text stays until ReloadData shows the renamed item.
            e.CancelEdit = True
            NewItemName = e.Label
            ' In VB a Nothing string equals "", so a cancelled edit also exits here; so does an edit ended by clearing the list.
            If NewItemName = "" OrElse m_ClearingList Then Exit Sub

            ' Needs a selected item. With none, the call throws and ErrorsFromGUI reports the
            ' error.
            Dim SelectedDbItem As DatabaseItem = Me.SelectedDatabaseItem.GetCurrentDbItemWithMyLongName()
            SelectedDbItem.Rename(NewItemName, True)
            ' Marks the parent folder's contents stale so ReloadData lists the new name.
            SelectedDbItem.ParentFolder.RequireRefreshOfContents()

            'Reload data to reflect new folder name.
            ReloadData(False, False)


            'Go through the listview's items to see if you find the renamed ID.
            'Should be able to do this differently by getting index of selected folder.
            For Each newListItem In ListView.Items
                ' After the reload, every item whose text equals the new name is selected, so two
                ' items with the same name would both be selected.
                If newListItem.Text = e.Label Then
                    newListItem.Selected = True

                End If
            Next newListItem

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub RunSpectreContextMenuStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles RunSpectreContextMenuStrip.Closed, FutureUserContextMenuStrip.Closed

        Try
            ' Both item-specific menus restore the general list menu when they close, so each
            ' right-click starts again from ListViewContextMenuStrip.
            ListView.ContextMenuStrip = Me.ListViewContextMenuStrip
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
