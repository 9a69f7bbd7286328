' Lets the user pick a database and one of its items (a run or folder) and then edit that item's
' read and write permission rules and its per-user access lists. Typing or browsing a database
' address resolves m_DB and blanks the item name, and that blanking empties the three user lists.
' Entering an item name reloads the option buttons and the lists from the database. The add and
' remove buttons move user names among writeList, readList and noPermList. OK checks locks and
' write permission, then writes the rules and the two lists back to the item. m_DB is shared by
' every handler, so the address has to be resolved before any item name is looked up.
Imports FUTURES.Core

Partial Friend Class frmPermissionsForDbRunOrFolder
    Inherits FutureBaseModalForm

    ''' <summary>
    ''' Database resolved from the address in DBBox; stays Nothing while the address does not
    ''' resolve, which is how the OK handler and the item name handler detect an unusable address.
    ''' </summary>
    Private m_DB As FUTUREDatabase

    ''' <summary>
    ''' DBBox is set first because its TextChanged handler blanks runNameBox; setting the item name
    ''' afterwards raises runNameBox_TextChanged, which loads that item's rules and lists. A Nothing
    ''' item leaves both boxes as they were.
    ''' </summary>
    Public Overloads Sub Initialize(ByVal initialDBItem As DatabaseItem)
        If Not initialDBItem Is Nothing Then
            Me.DBBox.Text = initialDBItem.Database.Address
            Me.runNameBox.Text = initialDBItem.LongName
        End If
    End Sub
    ''' <summary>
    ''' The item name is blanked here as well, so no item stays selected even when the new address
    ''' matches the current text and DBBox raises no TextChanged.
    ''' </summary>
    Public Overloads Sub Initialize(ByVal initialDatabase As FUTUREDatabase)
        If Not initialDatabase Is Nothing Then
            Me.DBBox.Text = initialDatabase.Address
            Me.runNameBox.Text = ""
        End If
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The eight buttons that move names between the lists are passed to the font helper along
        ' with the form itself.
        FormTools.ApplyOSFontFiltered(Me, addButton, addAllButton, removeButton, removeAllButton, addButton2, addAllButton2, removeButton2, removeAllButton2)
    End Sub

    Private Sub browse1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles browse1.Click
        Try
            'Show the wait cursor (Hourglass)
            Dim oldCursor As Cursor = Cursors.WaitCursor
            Utilities.SetMicePointers(oldCursor)
            Dim OFD As OpenFileDialog = (New FutureOpenFileDialog).OFD
            OFD.FileName = ""
            OFD.Title = "Specify database"
            OFD.ShowDialog(GUI.frmMainV2.Instance)
            ' An empty file name means the dialog was closed without a choice, so the cursor is
            ' restored and the address box is left unchanged.
            If Len(OFD.FileName) = 0 Then
                oldCursor = Cursors.Default
                Utilities.SetMicePointers(oldCursor)
                Exit Sub
            End If

            ' Setting the address raises DBBox_TextChanged, which resolves m_DB and clears the
            ' item name and the lists.
            Me.DBBox.Text = OFD.FileName
            OFD = Nothing

            oldCursor = Cursors.Default
            Utilities.SetMicePointers(oldCursor)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Errors from the lookup are ignored, so an address that does not resolve leaves m_DB as
    ''' Nothing, and OK then reports the database as not found.
    ''' </summary>
    Private Sub DBBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DBBox.TextChanged
        On Error Resume Next
        ' m_DB is cleared before the lookup so that a failing lookup leaves Nothing rather than
        ' the previous database.
        m_DB = Nothing
        m_DB = FUTUREApplication.Instance.FutureDatabaseFromAddress(Me.DBBox.Text)
        ' Blanking the name raises runNameBox_TextChanged, so lists loaded for the previous
        ' database are emptied.
        Me.runNameBox.Text = ""
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: database found, item found, run not locked, write permission
    ''' (or an administrator's consent), and only then are the settings written. Every failed check
    ''' shows a message and returns with the dialog still open.
    ''' </summary>
    Private Sub okButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles okButton.Click
        Try
            If m_DB Is Nothing Then
                EvvezoTaskDialog.EvvezoMsgBox("Unable to find the database '" & Me.DBBox.Text & "'", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Exit Sub
            Else
                ' The database refresh is requested before DatabaseItemFromLongName so that the
                ' lookup below works against freshly loaded folders and runs.
                m_DB.RequireFoldersAndRunsRefresh()
                m_DB.CheckIfFoldersAndRunsNeedRefreshing(False) 'Force a database refresh
            End If

            Dim idb As DatabaseItem = m_DB.DatabaseItemFromLongName(runNameBox.Text)
            If idb Is Nothing Then
                EvvezoTaskDialog.EvvezoMsgBox("Unable to find the Database Item '" & Me.runNameBox.Text & "'", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Exit Sub
            End If

            ' Only runs are checked for locks; a folder goes straight on to the permission checks.
            If TypeOf idb Is DatabaseRun Then
                Dim r As DatabaseRun = CType(idb, DatabaseRun)
                If r.Locked Then
                    ' A run locked by the current user gets a different message, pointing to the
                    ' menu that sets permissions for the open model; either way nothing is
                    ' changed.
                    If r.NameOfUserLockingRun = FUTUREApplication.Instance.UserName Then
                        EvvezoTaskDialog.EvvezoMsgBox("The Model '" & Me.runNameBox.Text & "' is opened by you." & " To set its permissions, click on FUTURES Main Menu > File > User Permissions for Current Model", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                    Else
                        EvvezoTaskDialog.EvvezoMsgBox("The Model '" & Me.runNameBox.Text & "' is locked by " & _
                         r.NameOfUserLockingRun & "' so you cannot change its permission settings. ", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                    End If
                    Exit Sub
                End If
            End If

            'Show the wait cursor (Hourglass)
            Dim oldCursor As Cursor = Cursors.WaitCursor
            Utilities.SetMicePointers(oldCursor)

            ' A parent folder without write permission stops the change even for administrators.
            ' Otherwise an administrator is asked Yes/No and on Yes the code simply continues; a
            ' non-administrator is refused.
            If Not idb.WritePermission Then
                Dim parentFolder As DatabaseFolder = idb.ParentFolder
                If Not parentFolder Is Nothing Then
                    If Not parentFolder.WritePermission Then
                        EvvezoTaskDialog.EvvezoMsgBox("You do not have write permission for the Parent Folder '" & parentFolder.Name & "'. Without write permission, you cannot change permission settings of items in the Folder.", MsgBoxStyle.Exclamation, "Problems with write permission")
                        oldCursor = Cursors.Default
                        Utilities.SetMicePointers(oldCursor)
                        Exit Sub
                    End If
                End If
                If m_DB.Administrator Then
                    If MsgBoxResult.No = EvvezoTaskDialog.EvvezoMsgBox("You do not have write permission for the item '" & Me.runNameBox.Text & "'." & " Without write permission, you cannot change the item's permission settings. Do you want to use your administrator privileges to grant yourself write permission?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "Problems with write permission") Then
                        oldCursor = Cursors.Default
                        Utilities.SetMicePointers(oldCursor)
                        Exit Sub
                    End If
                Else
                    EvvezoTaskDialog.EvvezoMsgBox("You do not have write permission for the item '" & Me.runNameBox.Text & "'." & " Without write permission, you cannot change the item's permission settings.", MsgBoxStyle.Exclamation, "Problems with write permission")
                    oldCursor = Cursors.Default
                    Utilities.SetMicePointers(oldCursor)
                    Exit Sub
                End If
            End If
            ' Option buttons map to rules, with Public as the fallback when neither Private nor
            ' List is checked. For example, writeList checked and readPrivate checked gives wpr =
            ' ftList and rpr = ftPrivate.
            Dim wpr As DatabaseItem.RunPermissionRules
            If Me.writePrivateOption.Checked Then
                wpr = DatabaseItem.RunPermissionRules.ftPrivate
            ElseIf Me.writeListOption.Checked Then
                wpr = DatabaseItem.RunPermissionRules.ftList
            Else
                wpr = DatabaseItem.RunPermissionRules.ftPublic
            End If
            Dim rpr As DatabaseItem.RunPermissionRules
            If Me.readPrivateOption.Checked Then
                rpr = DatabaseItem.RunPermissionRules.ftPrivate
            ElseIf Me.readListOption.Checked Then
                rpr = DatabaseItem.RunPermissionRules.ftList
            Else
                rpr = DatabaseItem.RunPermissionRules.ftPublic
            End If
            idb.WritePermissionRule = wpr
            idb.ReadPermissionRule = rpr

            ' For an empty list the bound is -1, which gives a zero-length array, so an item can
            ' be saved with no named users.
            Dim wl(Me.writeList.Items.Count - 1) As String
            Dim i As Integer
            For i = 0 To Me.writeList.Items.Count - 1
                wl(i) = CStr(Me.writeList.Items.Item(i))
            Next i
            Dim rl(Me.readList.Items.Count - 1) As String
            For i = 0 To Me.readList.Items.Count - 1
                rl(i) = CStr(Me.readList.Items.Item(i))
            Next i

            ' Only the write and read lists are sent; names left in noPermList are not passed to
            ' the item at all.
            idb.SpecifyUserPermissionsList(wl, rl)

            oldCursor = Cursors.Default
            Utilities.SetMicePointers(oldCursor)

            ' The dialog closes only after a successful save; every early exit above leaves it
            ' open so the user can correct the input.
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves selected names from readList to writeList. Walking from the end keeps RemoveAt from
    ''' shifting the indexes of entries not yet visited. Moved names are appended, so a selection of
    ''' A, B, C arrives as C, B, A.
    ''' </summary>
    Private Sub removeButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles removeButton.Click
        Try
            Dim i As Short
            For i = Me.readList.Items.Count To 1 Step -1
                If Me.readList.GetSelected(i - 1) Then
                    Me.writeList.Items.Add(Me.readList.Items(i - 1))
                    Me.readList.Items.RemoveAt((i - 1))
                End If
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every name from readList to writeList, last entry first, so readList ends empty.
    ''' </summary>
    Private Sub removeAllButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles removeAllButton.Click
        Try
            Dim i As Short
            For i = Me.readList.Items.Count To 1 Step -1
                Me.writeList.Items.Add(Me.readList.Items.Item(i - 1))
                Me.readList.Items.RemoveAt((i - 1))
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves selected names from writeList back to readList, walking backwards for the same index
    ''' reason as the other transfer handlers.
    ''' </summary>
    Private Sub addButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles addButton.Click
        Try
            Dim i As Short
            For i = Me.writeList.Items.Count To 1 Step -1
                If Me.writeList.GetSelected(i - 1) Then
                    Me.readList.Items.Add(Me.writeList.Items.Item(i - 1))
                    Me.writeList.Items.RemoveAt((i - 1))
                End If
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every name from writeList to readList.
    ''' </summary>
    Private Sub addAllButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles addAllButton.Click
        Try
            Dim i As Short
            For i = Me.writeList.Items.Count To 1 Step -1
                Me.readList.Items.Add(Me.writeList.Items.Item(i - 1))
                Me.writeList.Items.RemoveAt((i - 1))
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves selected names from noPermList to readList.
    ''' </summary>
    Private Sub removeButton2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles removeButton2.Click
        Try
            Dim i As Short
            For i = Me.noPermList.Items.Count To 1 Step -1
                If Me.noPermList.GetSelected(i - 1) Then
                    Me.readList.Items.Add(Me.noPermList.Items.Item(i - 1))
                    Me.noPermList.Items.RemoveAt((i - 1))
                End If
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every name from noPermList to readList.
    ''' </summary>
    Private Sub removeAllButton2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles removeAllButton2.Click
        Try
            Dim i As Short
            For i = Me.noPermList.Items.Count To 1 Step -1
                Me.readList.Items.Add(Me.noPermList.Items.Item(i - 1))
                Me.noPermList.Items.RemoveAt((i - 1))
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves selected names from readList to noPermList.
    ''' </summary>
    Private Sub addButton2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles addButton2.Click
        Try
            Dim i As Short
            For i = Me.readList.Items.Count To 1 Step -1
                If Me.readList.GetSelected(i - 1) Then
                    Me.noPermList.Items.Add(Me.readList.Items.Item(i - 1))
                    Me.readList.Items.RemoveAt((i - 1))
                End If
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every name from readList to noPermList.
    ''' </summary>
    Private Sub addAllButton2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles addAllButton2.Click
        Try
            Dim i As Short
            For i = Me.readList.Items.Count To 1 Step -1
                Me.noPermList.Items.Add(Me.readList.Items.Item(i - 1))
                Me.readList.Items.RemoveAt((i - 1))
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Closes without writing anything; settings reach the item only through the OK handler.
    ''' </summary>
    Private Sub cancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cancelButton_Renamed.Click
        Try
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the option buttons consistent. A Public write rule forces Public read and locks the
    ''' read choices, because a narrower read rule could not be paired with it. Each list label is
    ''' enabled only while its List option is checked, and the no-permission label is enabled while
    ''' either one is.
    ''' </summary>
    Private Sub adjustEnabledControls()
        If writePublicOption.Checked Then
            readPublicOption.Checked = True
            readPublicOption.Enabled = False
            readListOption.Enabled = False
            readPrivateOption.Enabled = False
        Else
            readPublicOption.Enabled = True
            readListOption.Enabled = True
            readPrivateOption.Enabled = True
        End If

        If writeListOption.Checked Then
            writeListLabel.Enabled = True
        Else
            writeListLabel.Enabled = False
        End If

        If readListOption.Checked Then
            readListLabel.Enabled = True
        Else
            readListLabel.Enabled = False
        End If

        If readListOption.Checked Or writeListOption.Checked Then
            noPermLabel.Enabled = True
        Else
            noPermLabel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Reloads the form for the named item. It empties all three lists, resolves m_DB if it is
    ''' still missing, sets the option buttons from the item's rules and then refills the lists. If
    ''' the database or the item is not found, it returns early with the lists empty.
    ''' </summary>
    Private Sub runNameBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles runNameBox.TextChanged
        Try
            writeList.Items.Clear()
            readList.Items.Clear()
            noPermList.Items.Clear()

            If m_DB Is Nothing Then
                m_DB = FUTUREApplication.Instance.FutureDatabaseFromAddress(DBBox.Text)
            End If

            If m_DB Is Nothing Then
                Exit Sub
            Else
                Dim idb As DatabaseItem = m_DB.DatabaseItemFromLongName(Me.runNameBox.Text)
                If idb Is Nothing Then
                    Exit Sub
                Else
                    ' Setting Checked raises the CheckedChanged handlers, which call
                    ' adjustEnabledControls. The call at the end of this method covers the case
                    ' where no button changes state.
                    Select Case idb.WritePermissionRule
                        Case DatabaseItem.RunPermissionRules.ftList
                            writeListOption.Checked = True
                            writePrivateOption.Text = "Private (current user only)"
                        Case DatabaseItem.RunPermissionRules.ftPrivate
                            writePrivateOption.Checked = True
                            ' For a Private rule, the option text shows the item's current owner;
                            ' for the other rules it reverts to the generic wording.
                            writePrivateOption.Text = "Private (was " & idb.Owner & " only)"
                        ' Any value other than ftList or ftPrivate is shown as Public.
                        Case Else 'DatabaseItem.RunPermissionRules.Public
                            writePublicOption.Checked = True
                            writePrivateOption.Text = "Private (current user only)"
                    End Select

                    Select Case idb.ReadPermissionRule
                        Case DatabaseItem.RunPermissionRules.ftList
                            readListOption.Checked = True
                            readPrivateOption.Text = "Private (current user only)"
                        Case DatabaseItem.RunPermissionRules.ftPrivate
                            readPrivateOption.Checked = True
                            readPrivateOption.Text = "Private (was " & idb.Owner & " only)"
                        Case Else 'DatabaseItem.RunPermissionRules.Public
                            readPublicOption.Checked = True
                            readPrivateOption.Text = "Private (current user only)"
                    End Select

                    ' Single quotes are doubled for the SQL literals, so a value a'b is sent as
                    ' a''b. The current user is excluded from the lists.
                    Dim t As DataTable = m_DB.OpenDataTable("SELECT * FROM RunAccessLists WHERE Run = '" & Replace(idb.ID, "'", "''") & "' AND FutureUser <> '" & Replace(FUTUREApplication.Instance.UserName, "'", "''") & "'", Nothing)
                    Dim i As Integer
                    For i = 0 To t.Rows.Count - 1
                        ' Rows whose WritePermission is null count as write access and go to
                        ' writeList; all other rows go to readList.
                        If Core.Utilities.RemoveDBNullsFromBoolean(t.Rows(i)("WritePermission"), True) Then
                            writeList.Items.Add(t.Rows(i)("FutureUser"))
                        Else
                            readList.Items.Add(t.Rows(i)("FutureUser"))
                        End If
                    Next i
                    ' The first table is disposed before the variable is reused for the user
                    ' query.
                    t.Dispose()
                    ' Every other known user who is not already in readList or writeList is
                    ' offered in noPermList.
                    t = m_DB.OpenDataTable("SELECT DISTINCT FutureUser FROM UserWindowsIDs WHERE FutureUser <> '" & Replace(FUTUREApplication.Instance.UserName, "'", "''") & "' ORDER BY FutureUser", Nothing)
                    For i = 0 To t.Rows.Count - 1
                        Dim newItem As String = Core.Utilities.RemoveDBNullsFromString(t.Rows(i)("FutureUser"), "")
                        ' Blank or null user names are skipped so that no empty entry appears in
                        ' the list.
                        If String.IsNullOrWhiteSpace(newItem) Then
                            Continue For
                        End If
                        Dim Found As Boolean = False

                        Dim j As Integer
                        ' Linear search of both loaded lists, so a user is never shown in two
                        ' lists at once.
                        For j = 1 To readList.Items.Count
                            If CStr(readList.Items.Item(j - 1)) = newItem Then
                                Found = True
                                Exit For
                            End If
                        Next j
                        If Not Found Then
                            For j = 1 To writeList.Items.Count
                                If CStr(writeList.Items.Item(j - 1)) = newItem Then
                                    Found = True
                                    Exit For
                                End If
                            Next j
                        End If
                        If Not Found Then
                            noPermList.Items.Add(newItem)
                        End If
                    Next i
                    t.Dispose()
                End If
            End If
            ' Reached only when the item was found, after the option buttons and lists have been
            ' loaded.
            adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the button being cleared and for the one being set; acting
    ''' only when Checked is true runs the adjustment once per switch.
    ''' </summary>
    Private Sub writePublicOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles writePublicOption.CheckedChanged
        Try
            If eventSender.Checked Then Call adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub writeListOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles writeListOption.CheckedChanged
        Try
            If eventSender.Checked Then Call adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub writePrivateOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles writePrivateOption.CheckedChanged
        Try
            If eventSender.Checked Then Call adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub readPublicOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles readPublicOption.CheckedChanged
        Try
            If eventSender.Checked Then Call adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub readListOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles readListOption.CheckedChanged
        Try
            If eventSender.Checked Then Call adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub readPrivateOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles readPrivateOption.CheckedChanged
        Try
            If eventSender.Checked Then Call adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the item name box and the current database address to the shared open-run dialog
    ''' helper. Any text that ends up in the box reloads the form through runNameBox_TextChanged.
    ''' </summary>
    Private Sub runBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles runBrowse.Click
        Try
            FileUtilities.ShowOpenRunDialog(runNameBox, DBBox.Text, FUTUREDatabase.RecentFolderTypes.OpenRun, EvvezoBrowser.TypesToOpen.All, False)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
