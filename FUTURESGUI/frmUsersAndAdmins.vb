' Lets an administrator view and edit the Windows user IDs and privilege flags held in a
' database's UserWindowsIDs table. Whenever the path in dbBox changes, whether on load, by
' browsing or by typing, DBBox_TextChanged opens that database into m_FutureDB and refills the
' grid from the table. Adding and deleting users changes only the grid, and nothing is stored
' until OK. OK checks the administrator flag on m_FutureDB and then rewrites the whole table from
' the grid. Cancel closes without writing.
Imports FUTURES.Core

Friend Class frmUsersAndAdmins

    Inherits FutureBaseModalForm

    ''' <summary>
    ''' The database named in dbBox, shared by OK and FillUsersTable. It is Nothing until the box
    ''' names an existing file, and it is reset to Nothing whenever the box stops naming one.
    ''' </summary>
    Private m_FutureDB As FUTUREDatabase

#Region "Form handlers and related functions"

    Public Sub New()
        InitializeComponent()
        ApplyOSFont(Me)
    End Sub

    ''' <summary>
    ''' Removes the row from the grid only. The stored record disappears when OK rewrites the table
    ''' without it.
    ''' </summary>
    Private Sub deleteUserButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles deleteUserButton.Click
        Try
            dgvUsers.DeleteCurrentRow()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub newUserButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles newUserButton.Click
        Try
            Dim newRowNumber As Integer, UserWindowsID As String

            ' InputBox returns an empty string on cancel, so cancelling adds nothing. Existing
            ' rows are not checked, so the same ID can be entered twice, and both rows are then
            ' written on OK.
            UserWindowsID = InputBox("Windows' ID of new user (NB - User IDs are recorded automatically whenever a user accesses a FUTURES database).", "Evvezo FUTURES - Adding to list of users")

            UserWindowsID = Trim(UserWindowsID)
            If UserWindowsID <> "" Then
                newRowNumber = dgvUsers.Rows.Add()
                ' Only the name is set. The privilege cells of the new row are left without
                ' values.
                dgvUsers("clmUserName", newRowNumber).Value = UserWindowsID
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

	Private Sub okButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles okButton.Click
		Try
            If m_FutureDB Is Nothing Then
                EvvezoMsgBox("Unable to find database '" & dbBox.Text & "'", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Exit Sub
            End If

			Dim i As Integer

			SetMicePointers(Cursors.WaitCursor)
			' The check runs before anything is written, so a user without the flag leaves the
			' table untouched.
			If m_FutureDB.Administrator = False Then
				EvvezoMsgBox("You do not have application administrator privileges on the database '" & dbBox.Text & "'. The changes requested will not be implemented.", MsgBoxStyle.Critical, "Evvezo FUTURES")
				SetMicePointers(Cursors.Default)
				Exit Sub
			End If

            ' The table is emptied and then refilled row by row from the grid, in one transaction that
            ' is committed only once every row is in, so a failure leaves the stored list as it was.
            ' A user removed from the grid therefore loses every privilege.
            Using UsersConnection As IDbConnection = m_FutureDB.CreateADONETConnection, UsersTransaction As IDbTransaction = UsersConnection.BeginTransaction
                Using DeleteCommand As IDbCommand = UsersConnection.CreateCommand
                    DeleteCommand.CommandText = "DELETE FROM UserWindowsIDs"
                    DeleteCommand.Transaction = UsersTransaction
                    DeleteCommand.ExecuteNonQuery()
                End Using
                For i = 0 To dgvUsers.RowCount - 1
                    With New SqlInsertion(m_FutureDB)
                        .TableName = "UserWindowsIDs"
                        .AddField("FutureUser", dgvUsers("clmUserName", i).Value, FutureDataType.ftString)
                        .AddField("Administrator", dgvUsers("clmAdministrator", i).Value, FutureDataType.ftBoolean)
                        .AddField("Approver", dgvUsers("clmApprover", i).Value, FutureDataType.ftBoolean)
                        .AddField("Endorser", dgvUsers("clmEndorser", i).Value, FutureDataType.ftBoolean)
                        .AddField("SubmitWells", dgvUsers("clmSubmitWells", i).Value, FutureDataType.ftBoolean)
                        .AddField("SubmitNodes", dgvUsers("clmSubmitNodes", i).Value, FutureDataType.ftBoolean)
                        .AddField("SubmitModifications", dgvUsers("clmSubmitMods", i).Value, FutureDataType.ftBoolean)
                        .AddField("Calculate", dgvUsers("clmCalculate", i).Value, FutureDataType.ftBoolean)
                        Using InsertCommand As IDbCommand = .CreateParameterisedCommandWithSingleRecordValue()
                            ' The command is built without a connection. Both the connection and
                            ' the transaction are set so that each insert runs in the same
                            ' transaction as the delete.
                            InsertCommand.Connection = UsersConnection
                            InsertCommand.Transaction = UsersTransaction
                            InsertCommand.ExecuteNonQuery()
                        End Using
                    End With
                Next i
                UsersTransaction.Commit()
            End Using
            ' Reached only after the commit. If any statement throws, the catch handler reports
            ' the error and the form stays open with the grid unchanged.
            m_FutureDB.UpdateAdminStatus()
			Close()
			SetMicePointers(Cursors.Default)
		Catch ex As Exception
			ErrorsFromGUI(True, ex)
		End Try
	End Sub

    Private Sub browse1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles browse1.Click
        Try
            Dim OFD As New FutureOpenFileDialog

            SetMicePointers(Cursors.WaitCursor)
            With OFD.OFD
                ' The name is cleared first so that a cancelled dialog leaves it empty. The method
                ' then exits without touching dbBox.
                .FileName = ""
                .Title = "Specify database"
                .ShowDialog(frmMainV2.Instance)
                If Len(.FileName) = 0 Then
                    SetMicePointers(Cursors.Default)
                    Exit Sub
                End If

                ' Setting the text raises DBBox_TextChanged, which loads the chosen database and
                ' refills the grid.
                dbBox.Text = .FileName
            End With ' OFD.OFD

            SetMicePointers(Cursors.Default)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub cancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cancelButton_Renamed.Click
        Try
            ' Grid edits are discarded, because only OK writes to the database.
            Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub DBBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dbBox.TextChanged
		Try
			If My.Computer.FileSystem.FileExists(dbBox.Text) = False Then
				m_FutureDB = Nothing
				Exit Sub
			Else
                ' Runs only when the text names an existing file. Otherwise m_FutureDB is set to
                ' Nothing, so OK reports that the database cannot be found.
                m_FutureDB = FUTUREApplication.Instance.FutureDatabaseFromAddress(dbBox.Text)
                FillUsersTable()
			End If
		Catch ex As Exception
			ErrorsFromGUI(True, ex)
		End Try
	End Sub

    ''' <summary>
    ''' Needs m_FutureDB to be set, and is only called right after it is assigned.
    ''' </summary>
    Private Sub FillUsersTable()
        Dim rs As FutureRecordSet, SQL As String, i As Integer, oldUserName As String

        ' Clears the grid so that switching databases does not mix their users.
        dgvUsers.RowCount = 0
        SQL = "SELECT DISTINCT * FROM  UserWindowsIDs ORDER BY FutureUser"
        rs = m_FutureDB.OpenReadOnlyRecordSet(SQL)
        With rs
            If Not .EOF Then .MoveFirst()
            Do While Not .EOF
                ' Rows arrive sorted by user, so only the first row for each name is shown. For
                ' example, two rows for "alice" with different flags followed by one for "bob"
                ' give two grid rows. oldUserName starts as Nothing, which VB compares equal to
                ' "", so a first record with an empty name would be skipped.
                If CStr(.Fields("FutureUser").Value) <> oldUserName Then
                    i = dgvUsers.Rows.Add()
                    dgvUsers("clmUserName", i).Value = .Fields("FutureUser").Value
                    dgvUsers("clmAdministrator", i).Value = .Fields("Administrator").Value
                    dgvUsers("clmApprover", i).Value = .Fields("Approver").Value
                    dgvUsers("clmEndorser", i).Value = .Fields("Endorser").Value
                    dgvUsers("clmSubmitWells", i).Value = .Fields("SubmitWells").Value
                    dgvUsers("clmSubmitNodes", i).Value = .Fields("SubmitNodes").Value
                    dgvUsers("clmSubmitMods", i).Value = .Fields("SubmitModifications").Value
                    dgvUsers("clmCalculate", i).Value = .Fields("Calculate").Value
                    oldUserName = CStr(.Fields("FutureUser").Value)
                End If
                .MoveNext()
            Loop
        End With ' rs
        rs.Close()
        rs = Nothing
    End Sub

	Private Sub frmUsersAndAdmins_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Try
            Dim fdb As FUTUREDatabase
			fdb = frmMainV2.Instance.GetActiveDatabase()
			If fdb Is Nothing Then
				Exit Sub
			Else
				' Setting the address raises DBBox_TextChanged, which fills the grid. When no
				' database is active, the box stays empty and m_FutureDB stays Nothing.
				dbBox.Text = fdb.Address
			End If
		Catch ex As Exception
			ErrorsFromGUI(True, ex)
		End Try
	End Sub
#End Region
End Class
