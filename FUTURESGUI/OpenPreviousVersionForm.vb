''' <summary>
''' A dialog for choosing a previous version of a database run to restore: the user picks a
''' database, then a run in it, and the grid lists that run's earlier versions. Changing the
''' database box points the run browser at the resolved database, or disables it when the address
''' resolves to nothing. Changing the selected run rebuilds the grid, with each row's Tag holding a
''' run ID. OK, or a double-click on a row, re-resolves the database from its box and turns the
''' selected row's Tag into the run stored in DBRunToRestore, closing with DialogResult OK; Cancel
''' closes with DialogResult Cancel.
''' </summary>
Public Class OpenPreviousVersionForm

    ''' <summary>
    ''' Stays Nothing unless OK resolves a run; the OK handler resets it to Nothing whenever that
    ''' fails.
    ''' </summary>
    Public DBRunToRestore As Core.DatabaseRun = Nothing

    Sub New(Optional ByVal currentDBRun As Core.DatabaseRun = Nothing)

        ' This call is required by the designer
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        DatabaseBrowseControl.Initialize("Databases", Core.ftrBrowserMode.Open, "")
        DBItemBrowseControl.Initialize(Core.ftrBrowserMode.Open, "", Core.FUTUREDatabase.RecentFolderTypes.OpenRun, EvvezoBrowser.TypesToOpen.Models, True)

        ' A run passed in prefills both boxes; otherwise only the database box is prefilled, from
        ' the main window's active database, when one exists.
        If currentDBRun IsNot Nothing Then
            DatabaseBrowseControl.Text = currentDBRun.Database.Address
            DBItemBrowseControl.Text = currentDBRun.LongName
        Else
            If frmMainV2.Instance.GetActiveDatabase IsNot Nothing Then
                DatabaseBrowseControl.Text = frmMainV2.Instance.GetActiveDatabase.Address
            End If
        End If

    End Sub

    Private Sub DatabaseBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DatabaseBrowseControl.EntryChanged
        Try
            ' Whether the run browser is usable depends only on this lookup: a null result or an
            ' exception leaves it disabled.
            Dim db As Core.FUTUREDatabase = Core.FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)
            If db IsNot Nothing Then
                DBItemBrowseControl.Enabled = True
                DBItemBrowseControl.SetDatabase(db)
            Else
                DBItemBrowseControl.Enabled = False
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            DBItemBrowseControl.Enabled = False
        End Try
    End Sub

    Private Sub DBItemBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DBItemBrowseControl.EntryChanged
        Try
            ' TryCast gives Nothing when the selected item is not a DatabaseRun; the grid is then
            ' only cleared.
            Dim dbRun As Core.DatabaseRun = TryCast(DBItemBrowseControl.DBItem, Core.DatabaseRun)
            FillBackupListTable(dbRun)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub FillBackupListTable(sourceDBRun As Core.DatabaseRun)
        ' The grid is emptied first; for a Nothing run it stays empty and the no-backup label
        ' keeps its current visibility.
        dgvBackupList.RowCount = 0

        Dim itemIndex As Integer
        If sourceDBRun IsNot Nothing Then
            Dim IDString As String, IsBackup As Boolean, dbName As String, saveDate As DateTime, author As String, description As String
            Dim versionsListIDs As List(Of String) = sourceDBRun.GetPreviousVersionsList
            Dim otherDBRun As Core.DatabaseRun
            Dim firstDataRow As Integer
            Dim firstIndex As Integer

            With sourceDBRun
                ' When the chosen run is itself a backup copy, row 0 shows that run with index 0
                ' and its pre-backup name, so version rows start at row 1.
                If .IsBackupCopy Then
                    ' Rows are allocated for every listed ID; rows for IDs that do not resolve are
                    ' trimmed after the loop.
                    dgvBackupList.RowCount = versionsListIDs.Count + 1
                    firstDataRow = 1
                    With dgvBackupList.Rows(itemIndex)
                        .Tag = sourceDBRun.ID
                        .Cells("IndexColumn").Value = 0
                        .Cells("IsBackupColumn").Value = True
                        .Cells("RunNameColumn").Value = sourceDBRun.NamePriorToBackupOrDelete
                        .Cells("SaveDateColumn").Value = sourceDBRun.DateLastModified
                        .Cells("AuthorColumn").Value = sourceDBRun.Owner
                        .Cells("DescriptionColumn").Value = sourceDBRun.Description
                    End With
                Else
                    dgvBackupList.RowCount = versionsListIDs.Count
                    firstDataRow = 0
                End If
                ' Counts the runs actually found, starting at -1 so the first found run lands at
                ' index 0; unresolved IDs are skipped without leaving gaps.
                firstIndex = -1
                For itemIndex = 0 To versionsListIDs.Count - 1
                    otherDBRun = sourceDBRun.Database.DatabaseRunFromId(versionsListIDs(itemIndex))
                    If otherDBRun IsNot Nothing Then
                        With otherDBRun
                            firstIndex += 1
                            IDString = .ID
                            IsBackup = .IsBackupCopy
                            If .IsBackupCopy Then
                                dbName = .NamePriorToBackupOrDelete
                            Else
                                dbName = .Name
                            End If
                            saveDate = .DateLastModified
                            author = .Owner
                            description = .Description
                        End With
                        ' Example: a backup-copy source listing 3 IDs, the second missing, fills
                        ' rows 1 and 2, with index values 1 and 2.
                        With dgvBackupList.Rows(firstIndex + firstDataRow)
                            .Tag = IDString
                            .Cells("IndexColumn").Value = firstIndex + 1
                            .Cells("IsBackupColumn").Value = IsBackup
                            .Cells("RunNameColumn").Value = dbName
                            .Cells("SaveDateColumn").Value = saveDate
                            .Cells("AuthorColumn").Value = author
                            .Cells("DescriptionColumn").Value = description
                            ' A run with an empty ID still takes a row, but the row is hidden.
                            If Len(IDString) = 0 Then .Visible = False
                        End With
                    End If
                Next
            End With
            ' Example: the case above ends with firstIndex 1 and firstDataRow 1, giving 3 rows; a
            ' non-backup source with no resolvable IDs gives -1 + 0 + 1 = 0 rows.
            dgvBackupList.RowCount = firstIndex + firstDataRow + 1

            ' The label can only appear for a non-backup source, because a backup source always
            ' keeps its own row 0.
            If dgvBackupList.RowCount = 0 Then
                NoBackupFoundLabel.Visible = True
            Else
                NoBackupFoundLabel.Visible = False
            End If
            dgvBackupList.AutoResizeColumns()
        End If
    End Sub

    Private Sub dgvBackupList_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvBackupList.CellDoubleClick
        Try
            ' A double-click goes through the same single-selection check and lookup as the OK
            ' button.
            OK_Button_Click(dgvBackupList, New EventArgs())
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Try
            If dgvBackupList.SelectedRows.Count = 1 Then
                ' The database is looked up again from the box text rather than taken from the run
                ' browser.
                Dim db As Core.FUTUREDatabase = Core.FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)
                If db Is Nothing Then Throw New Core.FUTUREException($"Error encountered while opening database file '{DatabaseBrowseControl.Text}'.")
                ' The row's Tag holds the run ID that FillBackupListTable stored, including row
                ' 0's own ID for a backup-copy source.
                DBRunToRestore = db.DatabaseRunFromId(CStr(dgvBackupList.SelectedRows(0).Tag), True)
                DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                EvvezoTaskDialog.EvvezoMessageBox.Show("Please select a previous version to restore.", "Invalid selection", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            ' Clearing the field means that a failed lookup never leaves a run set for the caller.
            DBRunToRestore = Nothing
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Try
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub OpenPreviousVersionForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            ' Columns are sized again once the form is displayed, after any grid filling done
            ' during construction.
            dgvBackupList.AutoResizeColumns()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
