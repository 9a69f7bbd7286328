' Dialog that looks for runs whose name contains the entered text, either in one chosen database
' file or in every *.ftr* file under a folder, and lists the matches in a grid. The search button
' validates the inputs, builds the list of database paths, queries each database's Runs table and
' merges all rows into one DataTable. That table is bound through a BindingSource, so the filter
' button can narrow it in place. Two link columns let the user open a database or a single run
' from a row. The status label is updated and the form repainted at each stage because the whole
' search runs synchronously inside the click handler.
Imports EvvezoTaskDialog
Imports FUTURES.Core
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class SearchRunForm
    Inherits FutureBaseModalForm

    ''' <summary>
    ''' Upper bound in pixels for any result column when columns are sized to their content.
    ''' </summary>
    Private Const MaxColumnWidth As Integer = 300
    Private m_dgvAutoSizing As Boolean

    ''' <summary>
    ''' The copy menu item is routed to the grid's own copy handler rather than to a handler on this
    ''' form.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)
        'Connect a click event to the copy button to copy data grid information to the clipboard
        AddHandler CopyToolStripMenuItem.Click, AddressOf dgvSearchResults.CopyToolStripMenuItem_Click
        ' Prepares the database picker in open mode; its Text holds the chosen file path that is
        ' later validated and searched.
        DatabaseBrowseControl.Initialize("Databases", ftrBrowserMode.Open, "")
    End Sub

    ''' <summary>
    ''' Collects matching files recursively and reports the count in the status label. An empty
    ''' result makes the caller stop before any query is run.
    ''' </summary>
    Public Function GetDBAddresses(searchPath As String) As List(Of String)

        ' Find all listed FUTURES databases (ftr or ftrx) in the search directory.
        Dim DBAddresses As List(Of String) = FUTUREGetFiles(searchPath, FileIO.SearchOption.SearchAllSubDirectories, "*.ftr*")

        ' Refresh forces a repaint now, since the UI thread stays busy until the search finishes.
        If DBAddresses.Count > 0 Then
            ToolStripStatusLabel1.Text = "Searching through " & DBAddresses.Count & " FUTURES databases..."
            Me.Refresh()
        Else
            ToolStripStatusLabel1.Text = "No FUTURES databases found in '" & searchPathTextBox.Text & "'."
            Me.Refresh()
        End If

        Return DBAddresses

    End Function

    ''' <summary>
    ''' Opens each address in turn, runs the same Runs query against it and appends the rows to one
    ''' table. Databases that fail to open are logged and skipped, so one bad file does not stop the
    ''' rest.
    ''' </summary>
    Public Function SearchDatabases(DBAddresses As List(Of String)) As DataTable
        Dim db As FUTUREDatabase
        Dim strSQL As String
        Dim dt As New DataTable   'built-in table structure
        Dim errCount As Integer
        Dim errMsg As String
        ' The first merge gives the empty table its columns; each later merge appends rows to it.
        For Each DBAddress As String In DBAddresses
            ToolStripStatusLabel1.Text = "Searching '" & DBAddress & "'..."
            Me.Refresh()

            Try
                db = FUTUREApplication.Instance.FutureDatabaseFromAddress(DBAddress)
            Catch ex As Exception
                Utilities.ErrorsFromGUI(False, ex, "Unable to open " & DBAddress, Nothing)
                errCount += 1
                ' Only the last message is shown, so it names the file after a single failure and
                ' gives the total after several. For example, three failures read "Errors
                ' encountered with 3 FUTURES databases...".
                If errCount = 1 Then
                    errMsg = "Error encountered when opening '" & DBAddress & "'. See session log for details."
                Else
                    errMsg = "Errors encountered with " & errCount.ToString & " FUTURES databases when opening. See session log for details."
                End If
                ' Clearing db makes the check below skip the query for this address.
                db = Nothing
            End Try

            If db IsNot Nothing Then
                ' Single quotes are doubled so the path and search text stay inside their SQL
                ' literals, e.g. O'Brien becomes O''Brien. The path is returned as a literal
                ' DatabaseFile column so each row records which file it came from. Like '%text%'
                ' matches any RunName containing the text.
                strSQL = "SELECT '" & DBAddress.Replace("'", "''") & "' AS DatabaseFile, " _
                            & " RunName, RunType, LongName, DateOfComputation, Author, ApprovedAndFrozenBy, DateOfApproval, ConfirmedBy, DateOfConfirmation, FolderID, Run AS RunID" _
                        & " FROM Runs" _
                        & " WHERE (RunName Like '%" & simpleSearchTextBox.Text.Replace("'", "''") & "%')"

                ' Rows flagged as backup copies are excluded, and a NULL flag counts as not a
                ' backup.
                strSQL &=
                        " AND (Runs.BackupCopy = 0 Or Runs.BackupCopy Is NULL)"

                dt.Merge(db.OpenDataTable(strSQL, Nothing))
            End If
        Next

        ' Warns once after the loop, however many databases failed.
        If errCount > 0 Then
            EvvezoTaskDialog.EvvezoMessageBox.Show(errMsg, "Search FUTURES Databases", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Rebuilds the grid columns on each display. DatabaseFile and RunName are added first as link
    ''' columns bound by DataPropertyName, so their values appear as clickable links.
    ''' </summary>
    Private Sub DisplaySearchResults(dt As DataTable)
        dgvSearchResults.Columns.Clear()

        Dim linkDBA As DataGridViewLinkColumn = New DataGridViewLinkColumn()
        linkDBA.Name = "DatabaseFile"
        linkDBA.DataPropertyName = "DatabaseFile"
        linkDBA.HeaderText = "DatabaseFile"
        linkDBA.SortMode = DataGridViewColumnSortMode.Automatic
        dgvSearchResults.Columns.Add(linkDBA)

        Dim linkRun As DataGridViewLinkColumn = New DataGridViewLinkColumn()
        linkRun.Name = "RunName"
        linkRun.DataPropertyName = "RunName"
        linkRun.HeaderText = "RunName"
        linkRun.SortMode = DataGridViewColumnSortMode.Automatic
        dgvSearchResults.Columns.Add(linkRun)

        ' Binding through a BindingSource, not the table directly, is what lets FilterButton_Click
        ' apply a row filter later.
        Dim bs As New BindingSource()
        bs.DataSource = dt

        dgvSearchResults.DataSource = bs


        AutoSizeDGVColumnWithMaxValue()

    End Sub

    ''' <summary>
    ''' Defaults to searching the Documents folder. It switches to single-database mode only when
    ''' the active model uses a database other than the one used for new runs.
    ''' </summary>
    Private Sub SearchRunForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim currentDBAddress As String

        Try
            Me.searchPathTextBox.Text = My.Computer.FileSystem.SpecialDirectories.MyDocuments

            searchPathOption.Checked = True
            Dim model = frmMainV2.Instance.GetActiveModel(True)
            If model IsNot Nothing Then
                currentDBAddress = model.Database.Address
            End If

            ' The comparison ignores case, so paths that differ only in letter case count as the
            ' same database.
            If Not String.IsNullOrWhiteSpace(currentDBAddress) AndAlso Not String.Equals(currentDBAddress, FUTUREApplication.Instance.DBForNewRuns.Address, StringComparison.OrdinalIgnoreCase) Then
                Me.DatabaseBrowseControl.Text = currentDBAddress
                searchDBOption.Checked = True
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub BrowsePathButton_Click(sender As Object, e As EventArgs) Handles BrowsePathButton.Click
        Try
            Dim fd As New FolderBrowserDialog
            fd.ShowNewFolderButton = False
            fd.Description = "Please select the folder containing FUTURES database files."

            If fd.ShowDialog(Me) = DialogResult.OK Then
                Me.searchPathTextBox.Text = fd.SelectedPath
            End If
            fd = Nothing     'memory cleanup
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub closeButton_Click(sender As Object, e As EventArgs) Handles closeButton.Click
        Try
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both options share this handler, so each control is enabled only in the mode that uses it.
    ''' </summary>
    Private Sub searchOption_CheckedChanged(sender As Object, e As EventArgs) Handles searchPathOption.CheckedChanged, searchDBOption.CheckedChanged
        Try

            Me.searchPathTextBox.Enabled = searchPathOption.Checked
            Me.BrowsePathButton.Enabled = searchPathOption.Checked
            Me.DatabaseBrowseControl.Enabled = searchDBOption.Checked

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any validation message arrives here as an exception and is shown through ErrorsFromGUI.
    ''' </summary>
    Private Sub SearchButton_Click(sender As Object, e As EventArgs) Handles SearchButton.Click
        Try
            ValidateEntries()

            ' Old results are cleared first, so a failed or empty search leaves no stale rows.
            Me.dgvSearchResults.DataSource = Nothing

            Dim DBAddresses As List(Of String)

            If searchPathOption.Checked Then
                DBAddresses = GetDBAddresses(searchPathTextBox.Text)
            Else
                DBAddresses = New List(Of String)
                DBAddresses.Add(DatabaseBrowseControl.Text)
            End If

            ' GetDBAddresses has already set the status text when nothing was found.
            If DBAddresses.Count = 0 Then Exit Sub

            Dim dt As DataTable = SearchDatabases(DBAddresses)

            If dt.Rows.Count > 0 Then
                DisplaySearchResults(dt)
                ToolStripStatusLabel1.Text = "Ready"
            Else
                ToolStripStatusLabel1.Text = "No Runs matching the search criteria were found."
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Clicking a DatabaseFile cell opens that database. Clicking a RunName cell opens the run,
    ''' using the DatabaseFile and RunID values from the same row.
    ''' </summary>
    Private Sub dgvSearchResults_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvSearchResults.CellContentClick
        Try
            Dim DatabaseIndex As Integer
            Dim ModelIndex As Integer
            Dim RunIDIndex As Integer

            ' Columns are found by header text on each click; any header not found leaves its
            ' index at 0.
            For Each oColumn As DataGridViewColumn In dgvSearchResults.Columns
                Select Case oColumn.HeaderText
                    Case "DatabaseFile"
                        DatabaseIndex = oColumn.Index
                    Case "RunName"
                        ModelIndex = oColumn.Index
                    Case "RunID"
                        RunIDIndex = oColumn.Index
                End Select
            Next

            ' Header clicks only sort, so they open nothing.
            If e.RowIndex < 0 Then Exit Sub

            Select Case e.ColumnIndex
                Case DatabaseIndex
                    frmMainV2.Instance.OpenDBExplorer(CStr(Me.dgvSearchResults.Item(DatabaseIndex, e.RowIndex).Value))
                Case ModelIndex
                    ' The run is located through the row's RunID column, not through its displayed
                    ' name.
                    OpenFUTURERun(CStr(Me.dgvSearchResults.Item(DatabaseIndex, e.RowIndex).Value), CStr(Me.dgvSearchResults.Item(RunIDIndex, e.RowIndex).Value))
            End Select
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The text is used as a BindingSource filter expression over the result table, and an empty
    ''' text shows all rows again. An invalid expression throws, and the error is reported by the
    ''' catch block.
    ''' </summary>
    Private Sub FilterButton_Click(sender As Object, e As EventArgs) Handles FilterButton.Click
        Try
            If dgvSearchResults.DataSource Is Nothing Then Exit Sub
            Dim RowFilter As String = FilterTextBox.Text

            CType(Me.dgvSearchResults.DataSource, BindingSource).Filter = RowFilter
            ' Widths are recomputed because the visible rows have changed.
            AutoSizeDGVColumnWithMaxValue()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Throws with a user-facing message instead of returning a flag, and the caller's catch shows
    ''' it. Overridable, so a derived form can change the rules.
    ''' </summary>
    Protected Overridable Sub ValidateEntries()
        If searchPathOption.Checked Then
            If Len(searchPathTextBox.Text) = 0 Then
                Throw New ApplicationException("Please specify a directory to search.")
            ElseIf My.Computer.FileSystem.DirectoryExists(searchPathTextBox.Text) = False Then
                Throw New ApplicationException("The specified search directory was not found.")
            End If

        Else
            If String.IsNullOrWhiteSpace(DatabaseBrowseControl.Text) Then
                Throw New FUTUREException("Please specify a FUTURES database to search.")
            ElseIf My.Computer.FileSystem.FileExists(DatabaseBrowseControl.Text) = False Then
                Throw New FUTUREException("The specified database was not found.")
            End If

        End If

        ' Any non-empty text passes, including text made only of spaces.
        If Len(simpleSearchTextBox.Text) = 0 Then
            Throw New ApplicationException("Please enter some characters to search for.")
        End If
    End Sub

    ''' <summary>
    ''' Sizes each column to fit all of its cells, capped at MaxColumnWidth. For example, a
    ''' preferred width of 450 becomes 300, while 120 stays 120.
    ''' </summary>
    Private Sub AutoSizeDGVColumnWithMaxValue()
        Dim colWidth As Integer
        For Each col As DataGridViewColumn In dgvSearchResults.Columns
            colWidth = col.GetPreferredWidth(DataGridViewAutoSizeColumnMode.AllCells, False)
            If colWidth > MaxColumnWidth Then
                colWidth = MaxColumnWidth
            End If
            col.Width = colWidth
        Next
    End Sub

    ''' <summary>
    ''' Walks the tree by hand, one level per call, rather than asking for a full recursive listing.
    ''' A folder that throws UnauthorizedAccessException then loses only its own results instead of
    ''' ending the whole search.
    ''' </summary>
    Private Function FUTUREGetFiles(path As String, searchType As FileIO.SearchOption, searchPattern As String) As List(Of String)

        Dim returnFiles As New List(Of String)

        Try
            ' Files in the current folder are added before its subfolders are visited.
            returnFiles.AddRange(My.Computer.FileSystem.GetFiles(path, FileIO.SearchOption.SearchTopLevelOnly, searchPattern))

            ' Each subfolder is searched by a recursive call that gets its own try block.
            If searchType = FileIO.SearchOption.SearchAllSubDirectories Then
                For Each subDir As String In My.Computer.FileSystem.GetDirectories(path)
                    returnFiles.AddRange(FUTUREGetFiles(subDir, FileIO.SearchOption.SearchAllSubDirectories, searchPattern))
                Next
            End If
        Catch UE As UnauthorizedAccessException
            ' Ignore all directories that cannot be opened to search for Run.FTR files.
        End Try

        ' Other exception types are not caught here and reach the caller.
        Return returnFiles
    End Function

    ''' <summary>
    ''' Opens the database by path and looks up the run by its ID; if either lookup gives Nothing,
    ''' nothing is opened.
    ''' </summary>
    Private Sub OpenFUTURERun(DBAddress As String, runID As String)
        Try
            Dim db As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DBAddress)
            If db Is Nothing Then Exit Sub

            Dim run As DatabaseRun = db.DatabaseRunFromId(runID)
            If run IsNot Nothing Then
                FUTUREApplicationInGui.Instance.OpenDBrun(run)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
