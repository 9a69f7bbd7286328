' Edits the read and write permission settings of the active model in a dialog with three list
' boxes: users who can read, users who can write, and users with neither. Load copies the model's
' two rules into option buttons and its two user collections into readList and writeList, then
' fills noPermList with every user name from UserWindowsIDs that is in neither collection. The
' transfer buttons move names along the chain noPermList to readList to writeList and back, and
' adjustEnabledControls keeps the option buttons and labels consistent. Nothing reaches the model
' until OK, which rewrites both rules and both collections from the current state of the form.
Imports System.Windows.Forms
Imports FUTURES.Core

Partial Friend Class frmPermissionLists
    Inherits EditNonEntityInModelForm

    ''' <summary>
    ''' Builds the form controls and then applies the OS font to the form, passing the eight
    ''' transfer buttons as extra arguments.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Must run after InitializeComponent, because the buttons it receives are created there.
        FormTools.ApplyOSFontFiltered(Me, addButton, addAllButton, removeButton, removeAllButton, _
            addButton2, addAllButton2, removeButton2, removeAllButton2)
    End Sub

    ''' <summary>
    ''' Commits the dialog to the model: write rule, read rule, then both user collections rebuilt
    ''' from scratch, then the unsaved-changes flag. Any exception is reported through ErrorsFromGUI
    ''' and the form stays open.
    ''' </summary>
    Private Sub okButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles okButton.Click
        Dim i As Short
        Dim activeModel As Model

        Try
            ' The flag is set before Close because Close raises the closing events straight away,
            ' and the inherited form can only see the flag if it is already set.
            IsClosingFromOkOrCancelButton = True
            Dim cursorWas As System.Windows.Forms.Cursor = System.Windows.Forms.Cursors.WaitCursor : Utilities.SetMicePointers(cursorWas)
            ' If there is no active model, the first call on activeModel throws and the Catch
            ' reports it, unlike Load, which checks for Nothing.
            activeModel = frmMainV2.Instance.GetActiveModel(True)

            ' clear everything - permission rules, user lists etc
            If writePrivateOption.Checked Then
                ' Private is tested first and Public is the fallback, so a form where neither
                ' Private nor List is checked is saved as Public.
                activeModel.SetWritePermissionRule(DatabaseItem.RunPermissionRules.ftPrivate)
            ElseIf writeListOption.Checked Then
                activeModel.SetWritePermissionRule(DatabaseItem.RunPermissionRules.ftList)
            Else
                activeModel.SetWritePermissionRule(DatabaseItem.RunPermissionRules.ftPublic)
            End If

            If readPrivateOption.Checked Then
                activeModel.SetReadPermissionRule(DatabaseItem.RunPermissionRules.ftPrivate)
            ElseIf readListOption.Checked Then
                activeModel.SetReadPermissionRule(DatabaseItem.RunPermissionRules.ftList)
            Else
                activeModel.SetReadPermissionRule(DatabaseItem.RunPermissionRules.ftPublic)
            End If

            activeModel.UsersWithReadPermission.Clear()
            activeModel.UsersWithWritePermission.Clear()

            ' The loop counter is 1-based and the list index is 0-based, hence i - 1; an empty
            ' list skips the loop and leaves the collection empty.
            For i = 1 To readList.Items.Count
                activeModel.UsersWithReadPermission.Add(CStr(((readList.Items(i - 1)))))
            Next i

            For i = 1 To writeList.Items.Count
                activeModel.UsersWithWritePermission.Add(CStr(((writeList.Items(i - 1)))))
            Next i

            ' Marks the model dirty even if the user changed nothing, because the rules and
            ' collections were rewritten in any case.
            activeModel.ChangesMadeButNotSaved = True
            Me.Close()

            Dim cursorWas2 As System.Windows.Forms.Cursor = System.Windows.Forms.Cursors.Default : Utilities.SetMicePointers(cursorWas2)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected names from readList to writeList.
    ''' </summary>
    Private Sub removeButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles removeButton.Click
        Dim i As Short
        Try
            ' Walks backwards so RemoveAt never shifts an index not yet visited. With A, B, C and
            ' A and C selected: i=3 moves C, i=2 skips B, i=1 moves A, so writeList gains C then
            ' A, in reverse order.
            For i = readList.Items.Count To 1 Step -1
                If readList.GetSelected(i - 1) Then
                    writeList.Items.Add((readList.Items(i - 1)))
                    readList.Items.RemoveAt(i - 1)
                End If
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every name from readList to writeList, last item first, so the names are appended in
    ''' reverse order.
    ''' </summary>
    Private Sub removeAllButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles removeAllButton.Click
        Dim i As Short
        Try
            For i = readList.Items.Count To 1 Step -1
                writeList.Items.Add((readList.Items(i - 1)))
                readList.Items.RemoveAt(i - 1)
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected names from writeList back to readList, walking backwards for the same
    ''' index reason as removeButton_Click.
    ''' </summary>
    Private Sub addButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles addButton.Click
        Dim i As Short
        Try
            For i = writeList.Items.Count To 1 Step -1
                If writeList.GetSelected(i - 1) Then
                    readList.Items.Add((writeList.Items(i - 1)))
                    writeList.Items.RemoveAt(i - 1)
                End If
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every name from writeList to readList, appending them in reverse order.
    ''' </summary>
    Private Sub addAllButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles addAllButton.Click
        Dim i As Short
        Try
            For i = writeList.Items.Count To 1 Step -1
                readList.Items.Add((writeList.Items(i - 1)))
                writeList.Items.RemoveAt(i - 1)
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the selected users without permission read access by moving them from noPermList into
    ''' readList.
    ''' </summary>
    Private Sub removeButton2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles removeButton2.Click
        Dim i As Short

        Try
            For i = noPermList.Items.Count To 1 Step -1
                If noPermList.GetSelected(i - 1) Then
                    readList.Items.Add((noPermList.Items(i - 1)))
                    noPermList.Items.RemoveAt(i - 1)
                End If
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every name in noPermList into readList, leaving noPermList empty.
    ''' </summary>
    Private Sub removeAllButton2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles removeAllButton2.Click
        Dim i As Short

        Try
            For i = noPermList.Items.Count To 1 Step -1
                readList.Items.Add((noPermList.Items(i - 1)))
                noPermList.Items.RemoveAt(i - 1)
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Takes read access away from the selected users by moving them from readList into noPermList.
    ''' </summary>
    Private Sub addButton2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles addButton2.Click
        Dim i As Short

        Try
            For i = readList.Items.Count To 1 Step -1
                If readList.GetSelected(i - 1) Then
                    noPermList.Items.Add((readList.Items(i - 1)))
                    readList.Items.RemoveAt(i - 1)
                End If
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Empties readList into noPermList. Names in writeList are not touched.
    ''' </summary>
    Private Sub addAllButton2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles addAllButton2.Click
        Dim i As Short

        Try
            For i = readList.Items.Count To 1 Step -1
                noPermList.Items.Add((readList.Items(i - 1)))
                readList.Items.RemoveAt(i - 1)
            Next i
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Closes without touching the model, so every move and option change made in the dialog is
    ''' discarded.
    ''' </summary>
    Private Sub cancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cancelButton_Renamed.Click
        Try
            IsClosingFromOkOrCancelButton = True
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the form from the active model. The Finally closes the record set on every path,
    ''' including the early Exit Sub, where rst is still Nothing and is skipped.
    ''' </summary>
    Private Sub frmPermissionLists_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim rst As FutureRecordSet = Nothing
        Dim item As Object
        Dim found As Boolean
        Dim activeModel As Run

        Try
            activeModel = frmMainV2.Instance.GetActiveModel(True)

            If activeModel Is Nothing Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("No Active Model Selected")
                Me.Close()
                Exit Sub
            End If

            ' Any rule value other than List or Private shows as Public, matching the fallback
            ' used by okButton_Click.
            Select Case activeModel.WritePermissionRule
                Case DatabaseItem.RunPermissionRules.ftList
                    writeListOption.Checked = True
                Case DatabaseItem.RunPermissionRules.ftPrivate
                    writePrivateOption.Checked = True
                Case Else
                    writePublicOption.Checked = True
            End Select

            Select Case activeModel.ReadPermissionRule
                Case DatabaseItem.RunPermissionRules.ftList
                    readListOption.Checked = True
                Case DatabaseItem.RunPermissionRules.ftPrivate
                    readPrivateOption.Checked = True
                Case Else
                    readPublicOption.Checked = True
            End Select

            ' Names are copied as they are, without checking for duplicates, so a user held in
            ' both collections appears in both readList and writeList.
            For Each item In activeModel.UsersWithReadPermission
                readList.Items.Add((item))
            Next

            For Each item In activeModel.UsersWithWritePermission
                writeList.Items.Add((item))
            Next

            ' DISTINCT keeps a user with several Windows IDs from appearing more than once, and
            ' ORDER BY gives noPermList alphabetical order.
            rst = activeModel.Database.OpenReadOnlyRecordSet("SELECT DISTINCT FutureUser FROM UserWindowsIDs " & _
                                                       "ORDER BY FutureUser")
            Do While Not rst.EOF
                found = False
                ' Each row is compared with the late-bound = operator against both collections, so
                ' the cost grows with the number of rows times the collection sizes.
                For Each item In activeModel.UsersWithReadPermission
                    If item = rst.Fields("FutureUser").Value Then
                        found = True
                        Exit For
                    End If
                Next
                If Not found Then
                    For Each item In activeModel.UsersWithWritePermission
                        If item = rst.Fields("FutureUser").Value Then
                            found = True
                            Exit For
                        End If
                    Next
                End If

                ' Only users found in neither collection are offered in the no-permission list.
                If Not found Then noPermList.Items.Add(rst.Fields("FutureUser").Value)
                rst.MoveNext()
            Loop
            ' Called explicitly because setting Checked above may not raise CheckedChanged for
            ' every option, and the enabled states must match the loaded rules.
            adjustEnabledControls()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            If rst IsNot Nothing Then rst.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Enforces the dependency between the two rules: public write forces public read and locks the
    ''' read options. It also enables each list label only when its List option is chosen, and
    ''' enables the no-permission label when either rule uses a list.
    ''' </summary>
    Private Sub adjustEnabledControls()
        If writePublicOption.Checked Then
            ' Setting this raises readPublicOption_CheckedChanged, which calls this method once
            ' more; on that second pass the value no longer changes, so the recursion stops.
            readPublicOption.Checked = True
            readPublicOption.Enabled = False
            readListOption.Enabled = False
            readPrivateOption.Enabled = False
        Else
            ' Leaves the current read choice as it is; only the lock is lifted.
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
    ''' A radio group raises CheckedChanged on both the button losing the check and the button
    ''' gaining it. Testing the sender's late-bound Checked property ensures the controls are
    ''' adjusted only once per switch.
    ''' </summary>
    Private Sub writePublicOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles writePublicOption.CheckedChanged
        Try
            ' Reacts only when this button becomes checked, which gives one adjustment per switch.
            If eventSender.Checked Then adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub writeListOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles writeListOption.CheckedChanged
        Try
            If eventSender.Checked Then adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub writePrivateOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles writePrivateOption.CheckedChanged
        Try
            If eventSender.Checked Then adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub readPublicOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles readPublicOption.CheckedChanged
        Try
            If eventSender.Checked Then adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub readListOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles readListOption.CheckedChanged
        Try
            If eventSender.Checked Then adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub readPrivateOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles readPrivateOption.CheckedChanged
        Try
            If eventSender.Checked Then adjustEnabledControls()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
