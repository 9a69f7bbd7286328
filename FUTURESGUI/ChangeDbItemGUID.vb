' Dialog that gives a named Spectre run inside a chosen database a new GUID. On load it fills the
' database path from the main window's active database, and two browse buttons let the user pick a
' database file and a Spectre. OK trims and checks all three text boxes, finds the database and
' the run, changes the GUID, then tells the GUI to refresh before closing. Each handler passes
' exceptions to Utilities.ErrorsFromGUI.
Imports FUTURES.Core
Friend Class ChangeDbItemGUID

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub browseButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles browseButton.Click

        Try

            ' The variable holds the cursor to apply, not the previous one: it is set to the wait
            ' cursor here and put back to Default before each normal exit.
            Dim oldCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Utilities.SetMicePointers(oldCursor)
            Dim S As System.Windows.Forms.OpenFileDialog = New FutureOpenFileDialog().OFD
            S.FileName = "" ' Default file name
            S.Title = "Specify database"
            S.ShowDialog(frmMainV2.Instance)
            ' An empty file name means the dialog was cancelled, so the cursor is restored and
            ' DBLocationBox keeps its current text.
            If Len(S.FileName) = 0 Then
                oldCursor = System.Windows.Forms.Cursors.Default
                Utilities.SetMicePointers(oldCursor)
                Exit Sub
            End If
            DBLocationBox.Text = S.FileName
            S = Nothing
            oldCursor = System.Windows.Forms.Cursors.Default
            Utilities.SetMicePointers(oldCursor)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
    Private Sub cancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cancelButton_Renamed.Click

        Try
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
    Private Sub renameItemInDB_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Try
            ' With no active database the box stays as it is, and the user must browse or type a
            ' path.
            If (frmMainV2.Instance.GetActiveDatabase() IsNot Nothing) Then
                DBLocationBox.Text = frmMainV2.Instance.GetActiveDatabase().Address
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
    Private Sub okButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click

        Try
            ' Trimmed values are written back so the boxes show exactly what is checked and used,
            ' and whitespace-only input counts as empty. The checks run in the order GUID,
            ' Spectre, database, and the first empty field is reported and the form stays open.
            newGuidBox.Text = Trim(newGuidBox.Text)
            spectreNameBox.Text = Trim(spectreNameBox.Text)
            DBLocationBox.Text = Trim(DBLocationBox.Text)
            If newGuidBox.Text = "" Then
                EvvezoTaskDialog.EvvezoMsgBox("Please supply a new GUID", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Exit Sub
            End If
            If spectreNameBox.Text = "" Then
                EvvezoTaskDialog.EvvezoMsgBox("Please specify the Spectre whose GUID is to be changed", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Exit Sub
            End If
            If DBLocationBox.Text = "" Then
                EvvezoTaskDialog.EvvezoMsgBox("Please specify the database", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Exit Sub
            End If

            Dim oldCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Utilities.SetMicePointers(oldCursor)
            Dim FDB As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DBLocationBox.Text)
            If FDB Is Nothing Then
                ' A missing database becomes an exception so the catch block reports it like any
                ' other failure.
                Throw New ApplicationException("Unable to find database at " & DBLocationBox.Text)
            End If
            Dim X As DatabaseRun = FDB.DatabaseRunFromLongName(spectreNameBox.Text, True)
            X.ChangeGuid(newGuidBox.Text)
            ' Raised after the GUID change so views of this database refresh, with this form
            ' passed as the source.
            FDB.RaiseGuiNeedsUpdatingEvent(Me)
            oldCursor = System.Windows.Forms.Cursors.Default
            Utilities.SetMicePointers(oldCursor)
            Me.Close()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
    Private Sub BrowseSpectreButton_Click(sender As Object, e As EventArgs) Handles BrowseSpectreButton.Click

        Try
            ' Fills spectreNameBox using the database path currently in DBLocationBox, so that box
            ' should be set first.
            FileUtilities.ShowOpenRunDialog(spectreNameBox, DBLocationBox.Text, FUTUREDatabase.RecentFolderTypes.OpenSpectre, EvvezoBrowser.TypesToOpen.Spectres, False)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
End Class
