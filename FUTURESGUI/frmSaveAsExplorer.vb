' A save-as dialog in which the user picks a target folder in a database browser tree and types an
' item name. The constructor binds the browser to a database address, opens it at the last folder
' remembered for the given recent-folder type, and switches it to the save-as role. On OK, the
' selected node is stored back as that type's recent folder. Callers read the name, full path,
' address and folder ID properties once the dialog returns OK.
Imports FUTURES.Core

Public Class frmSaveAsExplorer
    Private m_ItemName As String
    Private m_DatabaseAddress As String
    Private m_StoreToRecentFolderType As FUTUREDatabase.RecentFolderTypes

    Public ReadOnly Property NewItemName As String
        Get
            Dim MyDatabase As FutureDatabase

            ' The database is looked up by the stored address. If one is found, the name goes
            ' through its SQL string formatting; if not, the raw typed text is returned.
            MyDatabase = FutureApplication.Instance.FutureDatabaseFromAddress(m_DatabaseAddress)
            If MyDatabase IsNot Nothing Then
                Return MyDatabase.FormatValueForSQL(m_ItemName, FutureDataType.ftString)
            Else
                Return m_ItemName
            End If
        End Get
    End Property

    Public ReadOnly Property NewItemLongName As String
        Get
            ' The path comes from the label that the folder-change handler keeps current, joined
            ' with a backslash to the formatted name, not the raw text.
            Return FullPathLabel.Text & "\" & NewItemName
        End Get
    End Property

    Public ReadOnly Property DatabaseAddress As String
        Get
            Return SaveAsEvvezoBrowser.DatabaseAddress
        End Get
    End Property

    Public ReadOnly Property TargetFolderID As String
        Get
            Return SaveAsEvvezoBrowser.SelectedNodeID
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Try
            ' An empty name blocks closing only while FileNameRequired is True, and the dialog
            ' stays open for correction.
            If Len(NameTextBox.Text) = 0 AndAlso FileNameRequired = True Then
                EvvezoTaskDialog.EvvezoMsgBox("A name is required.", MsgBoxStyle.Exclamation, "FUTURES Warning")
                Exit Sub
            End If
            ' The selected node's Name is remembered under the type passed to the constructor, so
            ' the next dialog opened for that type starts in this folder. Nothing is stored when
            ' no node is selected.
            If SaveAsEvvezoBrowser.TreeView.SelectedNode IsNot Nothing Then
                SaveAsEvvezoBrowser.Database.RecentFolderID(m_StoreToRecentFolderType) = SaveAsEvvezoBrowser.TreeView.SelectedNode.Name
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Any error while setting the result or closing is ignored, so Cancel never reports a
        ' failure.
        On Error Resume Next
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SaveAsEvvezoBrowser_AfterSelectedFolderChanged(sender As Object, e As TreeViewEventArgs) Handles SaveAsEvvezoBrowser.AfterSelectedFolderChanged
        Try
            Me.FullPathLabel.Text = Me.SaveAsEvvezoBrowser.FolderPath(Nothing, 0)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub TypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TypeComboBox.SelectedIndexChanged
        Try
            ' Spaces are turned back into underscores to reverse the Load formatting, so a member
            ' shown as "My Items" parses as My_Items. Text that matches no member throws and is
            ' reported.
            Me.SaveAsEvvezoBrowser.TypeToOpen(True) = System.Enum.Parse(GetType(EvvezoBrowser.TypesToOpen), TypeComboBox.Text.Replace(" ", "_"))
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub NameTextBox_TextChanged(sender As Object, e As EventArgs) Handles NameTextBox.TextChanged
        Try
            ' This is the only place m_ItemName changes, so NewItemName always mirrors the text
            ' box.
            m_ItemName = NameTextBox.Text
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Sub New(ByVal InitialDatabaseAddress As String, ByVal recentFolderType As FUTURES.Core.FUTUREDatabase.RecentFolderTypes)

        ' This call is required by the designer.
        InitializeComponent()
        ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.
        m_StoreToRecentFolderType = recentFolderType
        SaveAsEvvezoBrowser.DatabaseAddress = InitialDatabaseAddress      'now that the tree view has an associated database, we can get the last recent folder for this
        ' This reads with the same type that OK_Button_Click writes with, so each type keeps its
        ' own last folder.
        Dim InitialFolderID As String = SaveAsEvvezoBrowser.Database.RecentFolderID(recentFolderType)
        SaveAsEvvezoBrowser.EvvezoBrowser_Load(EvvezoBrowser.DisplayTypes.ftFolder, InitialFolderID)
        SaveAsEvvezoBrowser.BrowserRole = ftBrowserRoles.ftSaveAsDialog
    End Sub

    Friend Property DialogTitle As String
        Get
            Return Me.Text
        End Get
        Set(value As String)
            Me.Text = value
        End Set
    End Property

    Public OverwritePrompt As Boolean = False
    ''' <summary>
    ''' Callers set this to False to allow an empty name.
    ''' </summary>
    Public FileNameRequired As Boolean = True

    Private Sub ListSelectionChanged(sender As Object, e As System.EventArgs) Handles SaveAsEvvezoBrowser.ListSelectionChanged
        Try
            If SaveAsEvvezoBrowser.SelectedDatabaseItem IsNot Nothing Then
                ' Folder selections are skipped so they don't replace the typed name. Picking an
                ' existing item copies its name into the box.
                If SaveAsEvvezoBrowser.SelectedDatabaseItem.DatabaseItemType <> "Folder" Then
                    NameTextBox.Text = SaveAsEvvezoBrowser.SelectedDatabaseItem.Name
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub frmSaveAsExplorer_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim type As EvvezoBrowser.TypesToOpen

        Try
            TypeComboBox.Items.Clear
            For Each type In System.Enum.GetValues(GetType(EvvezoBrowser.TypesToOpen))
                TypeComboBox.Items.Add(type.ToString.Replace("_", " "))
            Next
            ' Setting Text selects the browser's current type. If that changes the selection,
            ' SelectedIndexChanged writes the same type back to the browser.
            TypeComboBox.Text = SaveAsEvvezoBrowser.TypeToOpen(True).ToString.Replace("_", " ")
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
