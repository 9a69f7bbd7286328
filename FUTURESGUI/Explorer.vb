' Explorer is a dockable window that hosts one EvvezoBrowser over a single database and wires the
' window's menus and toolbars to that browser. The constructor resolves the database from its
' address and hands the address to the browser; Load then sizes the window against the main form
' and fills the folder tree. Back and Forward move tree nodes between the browser's two history
' stacks and keep the toolbar buttons enabled to match. The Users, Folders and Assets buttons
' switch the browser's display type, reload its tree and clear both stacks. Cut, copy, paste,
' delete and the selection properties pass straight through to the browser.
Option Strict On

Public Class Explorer
    Inherits FutureGUIDockableControl

#Region "Browser stuff"

    ''' <summary>
    ''' The value is stored on the browser, so this property and ExplorerEvvezoBrowser.DisplayType
    ''' always agree.
    ''' </summary>
    Public Property DisplayType() As EvvezoBrowser.DisplayTypes
        Get
            Return ExplorerEvvezoBrowser.DisplayType
        End Get
        Set(ByVal Value As EvvezoBrowser.DisplayTypes)
            ExplorerEvvezoBrowser.DisplayType = Value
        End Set
    End Property

#End Region

    Private ChangingSelectedNode As Boolean

    Private IsBackClick As Boolean
    Private BackPath As New Stack(10)
    Private ForwardPath As New Stack(10)
    ''' <summary>
    ''' Backing field for SelectedNodeID; the property below only reads and writes this value and
    ''' does not touch the browser's tree selection.
    ''' </summary>
    Public m_SelectedNodeID As Double
    Private m_Database As FUTURES.Core.FUTUREDatabase
    Public OldItemName As String
    Public NewItemName As String
    Private IsNodeFound As Boolean = False

    Public ReadOnly Property Database() As FUTURES.Core.FUTUREDatabase
        Get
            Return m_Database
        End Get
    End Property

    Public Property DatabaseAddress() As String
        Get
            ' With no resolved database the address reads as an empty string, so the constructor's
            ' title becomes just "Explorer - ".
            If m_Database Is Nothing Then
                Return ""
            Else : Return m_Database.Address
            End If
        End Get
        Set(ByVal value As String)
            ' The setter keeps only the database object returned for the address, and the getter
            ' reports that object's Address rather than the string that was passed in.
            m_Database = Core.FUTUREApplication.Instance.FutureDatabaseFromAddress(value)

        End Set
    End Property

    Public Property SelectedNodeID() As Double
        Get
            Return m_SelectedNodeID
        End Get
        Set(ByVal Value As Double)
            m_SelectedNodeID = Value
        End Set
    End Property

    Private Sub FutureExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Integer division truncates, and the width is capped at 1800. For a 1000-pixel main
            ' form this gives 800; for a 2500-pixel one it gives 2000, which is capped to 1800.
            Dim CustomSetting As Int32 = 4 * frmMainV2.Instance.Width \ 5
            If CustomSetting > 1800 Then CustomSetting = 1800
            Me.Width = CustomSetting
            ' Height is three quarters of the main form's height, for example 750 for a 1000-pixel
            ' form. The splitter below is set to a tenth of the width already chosen, so 80 for an
            ' 800-pixel window.
            Me.Height = 3 * frmMainV2.Instance.Height \ 4

            ExplorerEvvezoBrowser.SplitContainer1.SplitterDistance = Me.Width \ 10

            Me.Left = frmMainV2.Instance.Width \ 10
            Me.Top = frmMainV2.Instance.Height \ 10

            ' Loading must finish before TopNode is read. If the tree comes back empty, TopNode is
            ' Nothing, Expand throws, and the Catch reports the error.
            ExplorerEvvezoBrowser.EvvezoBrowser_Load(EvvezoBrowser.DisplayTypes.ftFolder, "")
            ExplorerEvvezoBrowser.TreeView.TopNode.Expand()

            ' Sorting runs after the list has been filled, so it applies to the items that were
            ' just loaded.
            ExplorerEvvezoBrowser.SortListView(-1, SortOrder.Descending)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        Try
            ' The menu item's Checked state is the single source of truth: it is flipped first,
            ' and visibility is then copied from it.
            ToolBarToolStripMenuItem.Checked = Not ToolBarToolStripMenuItem.Checked
            ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        Try
            StatusBarToolStripMenuItem.Checked = Not StatusBarToolStripMenuItem.Checked
            StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The menu item and the toolbar button both route here, so either click flips the menu item,
    ''' copies its state to the button, and collapses the tree panel whenever the menu item ends up
    ''' unchecked.
    ''' </summary>
    Private Sub ToggleFoldersVisible()
        FoldersToolStripMenuItem.Checked = Not FoldersToolStripMenuItem.Checked
        FoldersToolStripButton.Checked = FoldersToolStripMenuItem.Checked
        ExplorerEvvezoBrowser.SplitContainer1.Panel1Collapsed = Not FoldersToolStripMenuItem.Checked
    End Sub

    Private Sub FoldersToolStripMenuItemOrButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripMenuItem.Click, FoldersToolStripButton.Click
        Try
            ToggleFoldersVisible()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Any view other than Details, SmallIcon or LargeIcon, such as List or Tile, falls back to
    ''' Details, so the list and the checked menu item never disagree.
    ''' </summary>
    Private Sub SetView(ByVal View As System.Windows.Forms.View)

        Dim SelectedMenu As System.Windows.Forms.ToolStripMenuItem = Nothing
        Select Case View
            Case System.Windows.Forms.View.Details : SelectedMenu = DetailsToolStripMenuItem
            Case System.Windows.Forms.View.SmallIcon : SelectedMenu = SmallIconsToolStripMenuItem
            Case System.Windows.Forms.View.LargeIcon : SelectedMenu = LargeIconsToolStripMenuItem
            Case Else
                View = System.Windows.Forms.View.Details
                SelectedMenu = DetailsToolStripMenuItem
        End Select

        ' The loop variable's type casts every drop-down item, so every entry in
        ' ListViewToolStripButton's drop-down must be a ToolStripMenuItem or the loop throws
        ' InvalidCastException. Exactly one item, the selected one, ends up checked.
        For Each m As System.Windows.Forms.ToolStripMenuItem In ListViewToolStripButton.DropDownItems
            If m Is SelectedMenu Then
                m.Checked = True
            Else
                m.Checked = False
            End If
        Next

        ExplorerEvvezoBrowser.ListView.View = View

    End Sub


    Private Sub DetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailsToolStripMenuItem.Click
        Try
            SetView(View.Details)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SmallIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SmallIconsToolStripMenuItem.Click
        Try
            SetView(View.SmallIcon)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub LargeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LargeIconsToolStripMenuItem.Click
        Try
            SetView(View.LargeIcon)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    'Results:      Class constructor
    Public Sub New(ByVal DBAddress As String)
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
        ' DatabaseAddress must be set before the browser is given it. The browser receives the
        ' resolved database's own address, or an empty string if none was found.
        Me.DatabaseAddress = DBAddress

        ExplorerEvvezoBrowser.DatabaseAddress = DatabaseAddress

        Me.Text = "Explorer - " & DatabaseAddress
        MenuStrip1.Visible = False
        UtilitiesToolStrip.Visible = False

    End Sub

#Region "BackForward"

    ''' <summary>
    ''' Back pops the latest node from the browser's BackPath and pushes the currently selected node
    ''' onto ForwardPath, so Forward can return to it. The popped node is then selected, and its
    ''' list is reloaded.
    ''' </summary>
    Private Sub BackToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripButton.Click
        Try
            Dim ParentNode As TreeNode
            Dim LastClickedNode As TreeNode
            Dim EvvezoFolder As EvvezoBrowser
            ' The browser's IsBackClick stays True for the whole change of SelectedNode and the
            ' LoadList call that follows, and is lowered only after both finish.
            ExplorerEvvezoBrowser.IsBackClick = True

            EvvezoFolder = ExplorerEvvezoBrowser
            If EvvezoFolder.BackPath.Count <> 0 Then
                LastClickedNode = CType(EvvezoFolder.BackPath.Pop, TreeNode)
                EvvezoFolder.ForwardPath.Push(EvvezoFolder.TreeView.SelectedNode)
                ForwardToolStripButton.Enabled = True
                EvvezoFolder.TreeView.SelectedNode = LastClickedNode
                EvvezoFolder.LoadList(EvvezoFolder.TreeView, LastClickedNode)

                ' Only root-level nodes are compared by Name, so a restored node deeper in the
                ' tree is not expanded by this loop.
                For Each ParentNode In EvvezoFolder.TreeView.Nodes
                    If ParentNode.Name = LastClickedNode.Name Then
                        ParentNode.Expand()
                    End If
                Next
            End If
            ' Back is disabled once the stack empties. With two entries, the first click leaves
            ' one and keeps Back enabled; the second click disables it.
            If EvvezoFolder.BackPath.Count = 0 Then
                BackToolStripButton.Enabled = False
            End If
            EvvezoFolder.IsBackClick = False
            EvvezoFolder = Nothing
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Forward mirrors Back: it pops from ForwardPath, pushes the current node onto BackPath, and
    ''' re-enables Back because that stack now holds at least one node.
    ''' </summary>
    Private Sub ForwardToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForwardToolStripButton.Click
        Try
            Dim ParentNode As New TreeNode
            Dim LastClickedNode As New TreeNode
            Dim EvvezoFolder As EvvezoBrowser

            EvvezoFolder = ExplorerEvvezoBrowser
            EvvezoFolder.IsBackClick = True
            If EvvezoFolder.ForwardPath.Count <> 0 Then
                LastClickedNode = CType(EvvezoFolder.ForwardPath.Pop, TreeNode)
                EvvezoFolder.BackPath.Push(EvvezoFolder.TreeView.SelectedNode)
                BackToolStripButton.Enabled = True
                EvvezoFolder.TreeView.SelectedNode = LastClickedNode
                EvvezoFolder.LoadList(EvvezoFolder.TreeView, LastClickedNode)

                For Each ParentNode In EvvezoFolder.TreeView.Nodes
                    If ParentNode.Name = LastClickedNode.Name Then
                        ParentNode.Expand()
                    End If
                Next
            End If
            If EvvezoFolder.ForwardPath.Count = 0 Then
                ForwardToolStripButton.Enabled = False
            End If
            EvvezoFolder.IsBackClick = False
            EvvezoFolder = Nothing
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Back is re-enabled here only when the browser's BackPath already holds entries; this handler
    ''' never disables it.
    ''' </summary>
    Private Sub ExplorerEvvezoBrowser_BeforeSelectedFolderChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ExplorerEvvezoBrowser.BeforeSelectedFolderChanged
        Try
            If ExplorerEvvezoBrowser.BackPath.Count > 0 Then
                BackToolStripButton.Enabled = True
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

#End Region

    Private Sub UtilitiesBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UtilitiesBarToolStripMenuItem.Click
        Try
            UtilitiesBarToolStripMenuItem.Checked = Not UtilitiesBarToolStripMenuItem.Checked
            UtilitiesToolStrip.Visible = UtilitiesBarToolStripMenuItem.Checked
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
    End Sub

    Private Sub ExplorerEvvezoBrowser_AfterSelectedFolderChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ExplorerEvvezoBrowser.AfterSelectedFolderChanged
        Try
            ' The status bar shows the selected folder's path. CStr(Now) stamps the local time in
            ' the current culture's format each time the selection changes.
            ToolStripStatusLabel.Text = ExplorerEvvezoBrowser.FolderPath(Nothing, 0)
            ToolStripStatusDateLabel.Text = "Content last updated on: " & CStr(Now)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#Region "Utilities Bar botton handlers"

    ''' <summary>
    ''' handle the user utility bar button
    ''' </summary>
    Private Sub UsersToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsersToolStripButton.Click
        Try
            ' Choosing the mode that is already shown returns early, so repeated clicks neither
            ' reload the tree nor clear the history.
            If Me.DisplayType = EvvezoBrowser.DisplayTypes.ftUserGroup Then
                Exit Sub
            Else
                Me.DisplayType = EvvezoBrowser.DisplayTypes.ftUserGroup

                With ExplorerEvvezoBrowser
                    .DisplayType = DisplayType
                    .ShowUsers()
                    ' The users tree is checked for at least one node before its first node is
                    ' selected, so an empty result leaves nothing selected instead of throwing.
                    If .TreeView.Nodes.Count > 0 Then
                        .TreeView.SelectedNode = .TreeView.Nodes.Item(0)
                    End If

                    ' History is cleared on every mode switch because the stacked nodes belong to
                    ' the tree that was just replaced. Both navigation buttons are disabled to
                    ' match the empty stacks.
                    .BackPath.Clear()
                    .ForwardPath.Clear()
                    ForwardToolStripButton.Enabled = False
                    BackToolStripButton.Enabled = False
                End With
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub ToolStripButtonFolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonFolders.Click
        Try

            If Me.DisplayType = EvvezoBrowser.DisplayTypes.ftFolder Then
                Exit Sub
            Else
                Me.DisplayType = EvvezoBrowser.DisplayTypes.ftFolder

                With ExplorerEvvezoBrowser
                    .DisplayType = DisplayType
                    ' Folders mode expects LoadFoldersTree to add at least one node. On an empty
                    ' tree, Nodes.Item(0) throws ArgumentOutOfRangeException, which the Catch
                    ' reports.
                    .TreeView.Nodes.Clear()
                    .LoadFoldersTree()
                    .TreeView.SelectedNode = .TreeView.Nodes.Item(0)
                    .LoadList(ExplorerEvvezoBrowser.TreeView, .TreeView.SelectedNode)
                    .BackPath.Clear()
                    .ForwardPath.Clear()
                    ForwardToolStripButton.Enabled = False
                    BackToolStripButton.Enabled = False
                End With
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub AssetsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssetsToolStripButton.Click
        Try

            If Me.DisplayType = EvvezoBrowser.DisplayTypes.ftAsset Then
                Exit Sub
            Else
                Me.DisplayType = EvvezoBrowser.DisplayTypes.ftAsset

                With ExplorerEvvezoBrowser
                    .DisplayType = DisplayType
                    ' Assets mode follows the same order as Folders mode: clear the tree, fill it,
                    ' select the first node, load that node's list, then clear the history. The
                    ' first node must exist here too.
                    .TreeView.Nodes.Clear()
                    .ShowAssets()
                    .TreeView.SelectedNode = .TreeView.Nodes.Item(0)
                    .LoadList(ExplorerEvvezoBrowser.TreeView, .TreeView.SelectedNode)
                    .BackPath.Clear()
                    .ForwardPath.Clear()
                    ForwardToolStripButton.Enabled = False
                    BackToolStripButton.Enabled = False
                End With
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

#End Region

    Private Sub RefreshToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshToolStripButton.Click
        Try
            ' The database call runs before ReloadData, so the browser reloads only after the
            ' database has been told that folders and runs need refreshing.
            Database.RequireFoldersAndRunsRefresh()
            ExplorerEvvezoBrowser.ReloadData(False, False)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Cut and Copy differ only in the CutCopyStates value passed to the browser. These overrides
    ''' have no Try block, so any exception goes back to whoever called the base-class hook.
    ''' </summary>
    Friend Overrides Sub CutSelectedItems()
        ExplorerEvvezoBrowser.SendSelectedDBItemsToClipboard(Core.DatabaseItem.CutCopyStates.ftCut, Nothing)
    End Sub

    Friend Overrides Sub CopySelectedItems()
        ExplorerEvvezoBrowser.SendSelectedDBItemsToClipboard(Core.DatabaseItem.CutCopyStates.ftCopy, Nothing)
    End Sub

    ''' <summary>
    ''' Paste and delete are forwarded unchanged to the browser, which acts on its own current
    ''' selection and target.
    ''' </summary>
    Friend Overrides Sub PasteFromClipboard()
        ExplorerEvvezoBrowser.PasteFromClipboard(True, Nothing)
    End Sub

    Friend Overrides Sub DeleteSelectedItems()
        ExplorerEvvezoBrowser.DeleteSelectedDBItems(Nothing)
    End Sub

    ''' <summary>
    ''' Both selection properties read the browser's current selection each time they are accessed,
    ''' so the result follows the browser's state at that moment.
    ''' </summary>
    Friend ReadOnly Property SelectedDBItems As System.Collections.Generic.List(Of Core.DatabaseItem)
        Get
            Return ExplorerEvvezoBrowser.SelectedDatabaseItems
        End Get
    End Property

    Friend ReadOnly Property SelectedDBItem As Core.DatabaseItem
        Get
            Return ExplorerEvvezoBrowser.SelectedDatabaseItem
        End Get
    End Property

End Class
