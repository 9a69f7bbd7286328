' Lets the user pick a database file, a run in it and either all entities or selected ones,
' gathers their payment profiles, and shows them in a table viewer or writes them to a spreadsheet
' workbook. The database and run text boxes are checked in order. A changed database clears the
' run, and a changed run refills the entity list, which in turn rebuilds the shared profile
' collection from the run's leaf sub-runs. Preview and export both turn each profile set in that
' collection into one DataTable, optionally resampled onto user-entered dates. Export also merges
' those tables into one sheet. Each text box's Tag holds its last accepted value, so Escape can
' revert it and the Validated handlers act only on a real change.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports FUTURES.Core
Imports FUTURES.Core.ADONETUtilities

Public Class ExportPaymentsForm
    Inherits FutureBaseModalForm

    ''' <summary>
    ''' Stays True while the constructor fills in the controls, so the grouping radio handler does
    ''' not rebuild profiles before setup is complete.
    ''' </summary>
    Private m_initializing As Boolean = True
    ''' <summary>
    ''' Last file chosen in the save dialog, offered again as the default name next time.
    ''' </summary>
    Dim m_excelfilename As String
    ''' <summary>
    ''' Cleared and refilled by UpdateProfilesCollection. Preview and export read it and never
    ''' change it. Its order follows the sub-run recursion and then the entity selection.
    ''' </summary>
    Dim m_ProfilesCollection As List(Of SetOfDatabasePaymentProfiles)
    ''' <summary>
    ''' Set only by DisplayOptionCheckedChanged. It is False until the dates-in-rows option becomes
    ''' checked.
    ''' </summary>
    Dim m_TransposeTable As Boolean
    ''' <summary>
    ''' Interval boundaries for resampling: N dates give N-1 periods. It is filled just before
    ''' tables are built, and only when the specify-dates option is checked.
    ''' </summary>
    Dim m_DatesArray() As DateTime
    Friend m_FirstDateInSourceProfile As DateTime
    Public m_FirstDateInDatesProfile As DateTime
    ''' <summary>
    ''' Both radio buttons raise this on check and on uncheck. Acting only for the checked one keeps
    ''' the date grid enabled exactly while dates are to be specified.
    ''' </summary>
    Private Sub ResamplingDateOptionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpecifyDatesOption.CheckedChanged, NoResamplingOption.CheckedChanged
        Try
            If CType(sender, RadioButton).Checked Then
                Me.UcDateIntervalStep1.Enabled = Me.SpecifyDatesOption.Checked
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one table per profile set, named "Entity (Run)". When dateColumnAsOADate is True, the
    ''' table starts as Date, OADate, CashAmount, CurrencyUnit, CashFlow. Dropping Date and renaming
    ''' OADate, then prepending the two name columns, gives RunName, EntityName, Date, CashAmount,
    ''' CurrencyUnit, CashFlow. The Date column therefore ends at ordinal 2, which the
    ''' non-transposed export formats.
    ''' </summary>
    Private Function CreateTableForOneSetOfProfiles(ByVal sourceSetOfProfiles As FUTURES.Core.SetOfDatabasePaymentProfiles, ByVal dateColumnAsOADate As Boolean, ByVal transposeTable As Boolean) As DataTable
        Dim DestDT As New DataTable(sourceSetOfProfiles.EntityName & " (" & sourceSetOfProfiles.ParentRun.Name & ")")
        Dim dblType As Type = GetType(System.Double)
        Dim dteType As Type = GetType(System.DateTime)
        Dim strType As Type = GetType(System.String)
        Dim DestDTColumns As System.Data.DataColumnCollection = DestDT.Columns

        With DestDTColumns
            DestDTColumns.Add("Date", dteType)
            DestDTColumns.Add("OADate", dblType)
            DestDTColumns.Add("CashAmount", dblType)
            DestDTColumns.Add("CurrencyUnit", strType)
            DestDTColumns.Add("CashFlow", strType)
        End With
        ' Without resampling, each stored point of each profile becomes one row, so profiles with
        ' different dates simply stack.
        If Me.NoResamplingOption.Checked Then
            For Each prof In sourceSetOfProfiles.PaymentProfiles
                For i = 0 To prof.UpperBound
                    Dim NewRow As System.Data.DataRow = DestDT.NewRow
                    NewRow("Date") = prof.Dates(i)
                    NewRow("OADate") = prof.Dates(i).ToOADate
                    NewRow("CashAmount") = prof.Payments(i)
                    NewRow("CurrencyUnit") = prof.CurrencyUnit
                    NewRow("CashFlow") = prof.CashFlow
                    DestDT.Rows.Add(NewRow)
                Next
            Next
        Else
            ' Upper bound, not count. For dates 1 Jan, 1 Feb and 1 Mar it is 2, so the loop makes
            ' two rows, each stamped with its period's start date.
            Dim numberOfDateSteps As Integer = m_DatesArray.GetUpperBound(0)
            For Each prof In sourceSetOfProfiles.PaymentProfiles
                Dim SumPayments As Double = 0
                For i = 0 To numberOfDateSteps - 1
                    Dim newRow = DestDT.NewRow
                    newRow("Date") = m_DatesArray(i)
                    newRow("OADate") = m_DatesArray(i).ToOADate
                    ' A period's amount is the cumulative total at its end minus the total at its
                    ' start. With cumulative 100 on 1 Jan and 250 on 1 Feb, the 1 Jan row gets
                    ' 150.
                    Dim endOfPeriodPayments As Double = prof.CumulativePaymentsAtDate(m_DatesArray(i + 1))
                    Dim startOfPeriodPayments As Double = prof.CumulativePaymentsAtDate(m_DatesArray(i))
                    newRow("CashAmount") = endOfPeriodPayments - startOfPeriodPayments
                    newRow("CurrencyUnit") = prof.CurrencyUnit
                    newRow("CashFlow") = prof.CashFlow
                    DestDT.Rows.Add(newRow)
                Next
            Next
        End If

        ' Both date forms are built for every row so that only one has to be dropped here. The
        ' survivor is always called Date, which the transpose and the export formatting rely on.
        If dateColumnAsOADate Then
            DestDTColumns.Remove(DestDTColumns("Date"))
            DestDTColumns("OADate").ColumnName = "Date"
        Else
            DestDTColumns.Remove(DestDTColumns("OADate"))
        End If

        ' The transpose takes place before the run and entity columns are added, so those two
        ' columns are not pivoted. It leaves a column named Date for the lookup.
        If transposeTable Then DestDT = DestDT.Transpose(True, ("Flow Parameters"), DestDT.Columns("Date").Ordinal)
        With DestDT
            ' The name columns are forced to the front, ordinals 0 and 1, and filled for every row
            ' so that merged tables stay distinguishable.
            .Columns.Add("RunName", strType).SetOrdinal(0)
            .Columns.Add("EntityName", strType).SetOrdinal(1)
            For i = 0 To .Rows.Count - 1
                .Rows(i)("RunName") = sourceSetOfProfiles.ParentRun.Name
                .Rows(i)("EntityName") = sourceSetOfProfiles.EntityName
            Next
        End With

        Return DestDT
    End Function

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
        m_initializing = True
        m_ProfilesCollection = New List(Of SetOfDatabasePaymentProfiles)
        ' Adjusts the interval grid in the date-step control: renames column 2, hides column 4 and
        ' makes the first cell editable.
        UcDateIntervalStep1.dgvTimeStepCollection.Columns(2).HeaderText = "Interval length"
        UcDateIntervalStep1.dgvTimeStepCollection.Columns(4).Visible = False
        UcDateIntervalStep1.dgvTimeStepCollection(0, 0).ReadOnly = False
        ' Prefills the form from the run the active model was opened from, if any.
        If frmMainV2.Instance.GetActiveModel(True) Is Nothing = False AndAlso frmMainV2.Instance.GetActiveModel(True).DatabaseRunOpenedFrom(False) Is Nothing = False Then
            DatabaseTextBox.Text = frmMainV2.Instance.GetActiveModel(True).DatabaseRunOpenedFrom(False).Database.Address
            ' Setting Text in code raises neither Validating nor Validated, so both handlers are
            ' called by hand. This sets Tag and enables the run controls just as user entry would.
            DatabaseTextBox_Validating(DatabaseTextBox, New System.ComponentModel.CancelEventArgs)
            DatabaseTextBox_Validated(DatabaseTextBox, New System.ComponentModel.CancelEventArgs)
            RunNameTextBox.Text = frmMainV2.Instance.GetActiveModel(True).DatabaseRunOpenedFrom(False).LongName
            RunNameTextBox_Validating(RunNameTextBox, New System.ComponentModel.CancelEventArgs)
            ' This fills the entity list, selects its first row and builds the profile collection
            ' for that entity.
            RunTextBox_Validated(RunNameTextBox, New System.ComponentModel.CancelEventArgs)
            ' The DataGridView indexer is (column, row): the model's start and end dates go into
            ' the first row's first two cells.
            UcDateIntervalStep1.dgvTimeStepCollection(0, 0).Value = frmMainV2.Instance.GetActiveModel(True).StartDate
            UcDateIntervalStep1.dgvTimeStepCollection(1, 0).Value = frmMainV2.Instance.GetActiveModel(True).EndDate
        End If
        SetControlEnabling()
        UpdateProfilesCollection()

        m_initializing = False
    End Sub

    ''' <summary>
    ''' Recurses through sub-runs and loads profiles only from runs that have none, so a parent run
    ''' contributes through its leaves only.
    ''' </summary>
    Private Sub AddProfilesToCollection(ByVal dbRun As DatabaseRun)
        If dbRun.GetSubRuns.Count = 0 Then
            Dim aSetOfSelectedEntities As System.Collections.Specialized.StringCollection
            If GroupAllRadioButon.Checked Then
                ' In group-all mode the list selection is ignored. A one-item collection holding
                ' an empty string is passed instead, so each leaf run yields at most one set.
                aSetOfSelectedEntities = New System.Collections.Specialized.StringCollection : aSetOfSelectedEntities.Add("")
            Else
                aSetOfSelectedEntities = Me.EntitiesListTable.GetSelectedEntities
            End If
            For Each anEntity In aSetOfSelectedEntities
                Dim PaymentPorfiles As New SetOfDatabasePaymentProfiles(dbRun, anEntity, True)
                ' Sets that report no data are dropped, so the collection can end up empty even
                ' with entities selected.
                If Not PaymentPorfiles.NoDataFound Then m_ProfilesCollection.Add(PaymentPorfiles)
            Next
        Else
            For Each subRun In dbRun.GetSubRuns
                AddProfilesToCollection(subRun)
            Next
        End If
    End Sub

    Private Sub ResampleAndSaveToExcelSSG(ByVal excelFileName As String)
        If Me.SpecifyDatesOption.Checked Then
            ' When resampling is off, the dates array is left untouched and the table builder does
            ' not read it.
            m_DatesArray = Me.UcDateIntervalStep1.ActualSetOfTimespecification.DatesOfAllSteps
        End If

        Dim ProfileDatabase As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseTextBox.Text)
        Dim RunName As String = RunNameTextBox.Text
        Dim dbRun As DatabaseRun = ProfileDatabase.DatabaseRunFromLongName(RunName)
        Dim cashAccname As String = "Cash"
        ' Callers check that the collection is not empty before this. The first table sets the
        ' columns, later tables add any they lack, and ImportRow copies rows by column name.
        Dim newDt As DataTable = CreateTableForOneSetOfProfiles(m_ProfilesCollection(0), True, m_TransposeTable)
        For j = 1 To m_ProfilesCollection.Count - 1
            Dim SourceSetOfProfiles = m_ProfilesCollection(j)
            Dim tempDT = CreateTableForOneSetOfProfiles(SourceSetOfProfiles, True, m_TransposeTable)
            For Each aCol As DataColumn In tempDT.Columns
                If Not newDt.Columns.Contains(aCol.ColumnName) Then newDt.Columns.Add(aCol.ColumnName, aCol.DataType)
            Next
            For Each aRow As DataRow In tempDT.Rows
                newDT.ImportRow(aRow)
            Next
        Next

        ' The merged table becomes an object grid, with header rows built separately from the
        ' column names.
        Dim value2DArray As Object(,) = newDT.To2DArray(False)
        Dim DataHeaderArray(,) As String = InitializeDataHeaderArray()
        Dim ColumnHeaderArray(,) As Object = InitializeColumnHeadersArray(newDT)

        ' The named sheet is found or created in the chosen file, and only the ranges below are
        ' written into it.
        Dim ssgWB As SpreadsheetGear.IWorkbook = GetOrCreateSpreadsheetGearWorkbookForWriting(excelFileName)
        Dim ssgSheet As SpreadsheetGear.IWorksheet = FindOrCreateExcelSheetSSG(ssgWB, "FUTURE_Resampled_Data", True)
        With ssgSheet
            ' The title block fills A1:B3. Rows 4 to 6 stay empty, column headers go on zero-based
            ' row 6 (sheet row 7), and data starts on the row after.
            .Range("A1:B3").Value = DataHeaderArray
            Dim FillRange As SpreadsheetGear.IRange
            If m_TransposeTable Then
                ' SpreadsheetGear Range(row1, col1, row2, col2) uses zero-based indexes. This
                ' spans the header row across every merged column.
                FillRange = .Range(6, 0, 6, newDT.Columns.Count - 1)
                FUTURES.Core.Utilities.FillRangeWithArray(FillRange, False, ColumnHeaderArray, 0, 0)
                .Range(6, 0, 6, newDT.Columns.Count - 1).Font.Bold = True
                ' In the transposed layout, the headers from column 3 onward are dates stored as
                ' OA numbers by InitializeColumnHeadersArray, so they need a date format.
                .Range(6, 3, 6, newDT.Columns.Count - 1).NumberFormat = "d-mmm-yyyy"
                .Range(6, 0, 6, 0).ColumnWidth = 54.14
                .Range(6, 1, 6, 1).ColumnWidth = 12.0
                .Range(6, 2, 6, 2).ColumnWidth = 32.0
                .Range(6, 3, 6, newDT.Columns.Count - 1).ColumnWidth = 11.0
                ' The data block has as many rows as the merged table and the same width as the
                ' header row above it.
                FillRange = .Range(7, 0, 7 + newDT.Rows.Count - 1, newDT.Columns.Count - 1)
                FUTURES.Core.Utilities.FillRangeWithArray(FillRange, False, value2DArray, 0, 0)
            Else
                FillRange = .Range(6, 0, 6, newDT.Columns.Count - 1)
                FUTURES.Core.Utilities.FillRangeWithArray(FillRange, False, ColumnHeaderArray, 0, 0)
                .Range(6, 0, 6, newDT.Columns.Count - 1).Font.Bold = True
                FillRange = .Range(7, 0, 7 + newDT.Rows.Count - 1, newDT.Columns.Count - 1)
                FUTURES.Core.Utilities.FillRangeWithArray(FillRange, False, value2DArray, 0, 0)
                ' Not transposed, column 2 holds the OADate numbers in every data row (see the
                ' column order on CreateTableForOneSetOfProfiles).
                .Range(7, 2, 7 + newDT.Rows.Count - 1, 2).NumberFormat = "d-mmm-yyyy"
            End If
        End With

        FileUtilities.BackgroundSaveExcelWorkbookSGG(ssgWB, True, True)
    End Sub

    Private Function InitializeDataHeaderArray() As String(,)
        ' VB bounds are upper indexes, so this is 4 by 3. Only the first three rows and two
        ' columns are filled, matching A1:B3.
        Dim DataHeaderArray(3, 2) As String
        Try
            DataHeaderArray(0, 0) = "List of payments from run " & RunNameTextBox.Text
            DataHeaderArray(1, 0) = "Created by Evvezo FUTURES on " & Now
            DataHeaderArray(2, 0) = "DATABASE" : DataHeaderArray(2, 1) = DatabaseTextBox.Text
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' Assigning in Finally returns the array even after an error has been reported, with
            ' whatever cells were filled.
            InitializeDataHeaderArray = DataHeaderArray
        End Try
    End Function

    Private Function InitializeColumnHeadersArray(ByVal sourcedt As DataTable) As Object(,)
        Dim ColumnHeaderArray(,) As Object
        Try
            ' Only row 0 is filled: column names that parse as dates become OA numbers, and the
            ' others stay as text.
            ReDim ColumnHeaderArray(1, sourcedt.Columns.Count)
            Dim i As Integer = 0
            Dim ColName As String
            Dim dteTest As DateTime
            For i = 0 To sourcedt.Columns.Count - 1
                ColName = sourcedt.Columns(i).ColumnName
                If DateTime.TryParse(ColName, dteTest) Then
                    ColumnHeaderArray(0, i) = dteTest.ToOADate
                Else
                    ColumnHeaderArray(0, i) = ColName
                End If
            Next
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            InitializeColumnHeadersArray = ColumnHeaderArray
        End Try
    End Function


    Private Sub RevertToPreviousEntry(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DatabaseTextBox.KeyDown, RunNameTextBox.KeyDown
        Try
            Dim tb As TextBox = CType(sender, TextBox)
            ' Escape puts back the last value the Validated handler accepted, which is stored in
            ' Tag.
            If e.KeyCode = Keys.Escape Then tb.Text = CStr(tb.Tag)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DatabaseBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatabaseBrowseButton.Click
        Dim theMouse As Cursor
        Try
            theMouse = Cursors.WaitCursor
            SetMicePointers(theMouse)
            Dim aBrowserDialog As New FutureOpenFileDialog
            With aBrowserDialog.OFD
                .Title = "Specify database"
                If .ShowDialog(frmMainV2.Instance) = Windows.Forms.DialogResult.OK Then
                    ' Only an existing file is accepted. Validated is called directly because
                    ' setting Text does not raise it.
                    If My.Computer.FileSystem.FileExists(.FileName) Then
                        DatabaseTextBox.Text = .FileName
                        DatabaseTextBox_Validated(DatabaseTextBox, New System.EventArgs)
                    End If
                End If
            End With
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            theMouse = Cursors.Default
            SetMicePointers(theMouse)
        End Try
    End Sub

    Private Sub DatabaseTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DatabaseTextBox.Validating
        Try
            With CType(sender, TextBox)
                ' An empty box is allowed. Otherwise the address must resolve to a database, and
                ' if it does not, cancelling keeps focus in the box.
                If .Text = "" OrElse FUTUREApplication.Instance.FutureDatabaseFromAddress(.Text) IsNot Nothing Then
                    ErrorProvider1.SetError(sender, "")
                Else
                    e.Cancel = True
                    .SelectAll()
                    ErrorProvider1.SetError(sender, "Invalid database file")
                End If
            End With

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub DatabaseTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatabaseTextBox.Validated
        Try
            Dim dbt As TextBox = DatabaseTextBox
            Dim dbrt As TextBox = RunNameTextBox
            Dim browsebutn As Button = RunBrowseButton
            Dim rname As Label = RunNameLabel
            With dbt
                ' Acting only when the text differs from Tag keeps refocusing from clearing a
                ' chosen run.
                If Not .Text.Equals(CStr(.Tag)) Then
                    'run name changes
                    dbrt.Text = ""
                    ' Clearing the run and running its Validated handler empties and disables the
                    ' entity list, because "" differs from the run's Tag.
                    RunTextBox_Validated(dbrt, New System.EventArgs)
                    If Len(.Text) > 0 Then
                        dbrt.Enabled = True
                        browsebutn.Enabled = True
                        rname.Enabled = True
                    Else
                        dbrt.Enabled = False
                        browsebutn.Enabled = False
                        rname.Enabled = False
                    End If
                    ' Recording the accepted value here is what lets Escape and the change check
                    ' work.
                    .Tag = .Text
                End If
            End With
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub RunBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunBrowseButton.Click
        Dim theMouse As Cursor
        Try
            theMouse = Cursors.WaitCursor
            SetMicePointers(theMouse)
            Dim rt As TextBox = RunNameTextBox
            Dim db As TextBox = DatabaseTextBox

            ' The run dialog writes the chosen name into the run box, so Validated is run by hand
            ' to load its entities.
            If FileUtilities.ShowOpenRunDialog(rt, db.Text, FUTUREDatabase.RecentFolderTypes.OpenRun, EvvezoBrowser.TypesToOpen.Models, False) = System.Windows.Forms.DialogResult.OK Then
                RunTextBox_Validated(rt, New System.EventArgs)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            theMouse = Cursors.Default
            SetMicePointers(theMouse)
        End Try
    End Sub

    Private Sub RunNameTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles RunNameTextBox.Validating
        Try
            Dim rt As TextBox = RunNameTextBox
            Dim db As TextBox = DatabaseTextBox
            Dim listbox As EvvezoListTable = Me.EntitiesListTable
            Dim listboxlabel As Label = Me.EntityListLabel

            Dim fdb As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(db.Text)
            If fdb IsNot Nothing Then
                ErrorProvider1.SetError(db, "")
            Else
                ErrorProvider1.SetError(db, "Invalid database file")
                ' If the database is invalid, the run is cleared without cancelling, so focus can
                ' move back to the database box.
                rt.ResetText()
                Return
            End If
            Dim dbrun As DatabaseRun
            dbrun = fdb.DatabaseRunFromLongName(rt.Text)
            ' An empty run name is accepted. A name that does not resolve in the database cancels
            ' and keeps focus.
            If rt.Text = "" OrElse dbrun IsNot Nothing Then
                ErrorProvider1.SetError(rt, "")
            Else
                e.Cancel = True
                rt.SelectAll()
                ErrorProvider1.SetError(rt, "Run name is not valid")
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub RunTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunNameTextBox.Validated
        Dim theMouse As Cursor
        Try
            theMouse = Cursors.WaitCursor
            SetMicePointers(theMouse)
            Dim rt As TextBox = RunNameTextBox
            Dim db As TextBox = DatabaseTextBox
            Dim listbox As EvvezoListTable = Me.EntitiesListTable
            Dim listboxlabel As Label = Me.EntityListLabel

            With rt
                If Not .Text.Equals(CStr(.Tag)) Then
                    ' The entity list is emptied before reloading, so a failed lookup leaves it
                    ' empty and disabled below.
                    listbox.RowCount = 0
                    Dim fdb As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(db.Text)
                    If fdb IsNot Nothing Then
                        Dim dbrun As DatabaseRun = fdb.DatabaseRunFromLongName(rt.Text)
                        If dbrun IsNot Nothing Then
                            listbox.FillTable(dbrun, Nothing, EvvezoListTable.ListTypes.EntitiesWithPayment)
                        End If
                    End If
                    If listbox.RowCount > 0 Then
                        listbox.Enabled = True
                        listboxlabel.Enabled = True
                        If sender Is RunNameTextBox Then
                            ' Selecting the first row raises SelectionChanged, which enables
                            ' Preview and Save, and the collection is then rebuilt for that
                            ' entity.
                            listbox.Rows.Item(0).Selected = True
                            Me.UpdateProfilesCollection()
                        End If
                    Else
                        listbox.Enabled = False
                        listboxlabel.Enabled = False
                    End If
                    .Tag = .Text
                End If
            End With
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            theMouse = Cursors.Default
            SetMicePointers(theMouse)
        End Try
    End Sub

    ''' <summary>
    ''' The collection is rebuilt when focus leaves the list, not on each selection change.
    ''' </summary>
    Private Sub EntityNameListBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EntitiesListTable.Leave
        Dim theMouse As Cursor
        Try
            theMouse = Cursors.WaitCursor
            SetMicePointers(theMouse)
            UpdateProfilesCollection()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            theMouse = Cursors.Default
            SetMicePointers(theMouse)
        End Try
    End Sub

    Private Sub UpdateProfilesCollection()
        ' Nothing is rebuilt until both a database and a run are given. The old collection is then
        ' kept.
        If DatabaseTextBox.Text = "" Or RunNameTextBox.Text = "" Then Exit Sub
        Dim dbrun As DatabaseRun = FUTURES.Core.Utilities.GetDBRun(DatabaseTextBox.Text, RunNameTextBox.Text)
        ' Clearing before the recursive add ensures that repeated rebuilds never duplicate sets.
        m_ProfilesCollection.Clear()
        AddProfilesToCollection(dbrun)
    End Sub

    Private Sub EntityNameListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EntitiesListTable.SelectionChanged
        Try
            ' The buttons follow list selection only. An empty profile collection is caught later
            ' by the click handlers.
            If Me.EntitiesListTable.SelectedRows.Count > 0 Then
                PreviewButton.Enabled = True
                SaveToExcelButton.Enabled = True
            Else
                PreviewButton.Enabled = False
                SaveToExcelButton.Enabled = False
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub PreviewButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreviewButton.Click
        Dim theMouse As Cursor
        Dim dtv As DataTableViewer = Nothing
        Try
            theMouse = Cursors.WaitCursor
            SetMicePointers(theMouse)
            ' Exit Sub still runs Finally, so the cursor is restored.
            If m_ProfilesCollection.Count = 0 Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("No production profiles available.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If SpecifyDatesOption.Checked Then
                ' With resampling on, the date steps must exist before the tables read the dates
                ' array.
                If UcDateIntervalStep1.ActualSetOfTimespecification Is Nothing Then
                    Throw New ApplicationException("There are no time step definition entered")
                End If
                m_DatesArray = UcDateIntervalStep1.ActualSetOfTimespecification.DatesOfAllSteps
            End If

            Dim LastDTs As New DataSet
            For Each newSetOfProfiles In m_ProfilesCollection
                ' Preview keeps the Date column as DateTime values, while export uses OA numbers.
                Dim DestDT As DataTable = CreateTableForOneSetOfProfiles(newSetOfProfiles, False, m_TransposeTable)
                LastDTs.Tables.Add(DestDT)
            Next
            If LastDTs Is Nothing Then Throw New ApplicationException("There are no data to show")
            dtv = New DataTableViewer(LastDTs)
            dtv.ShowDialog(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' The viewer is modal, so it is closed and disposed only after the user dismisses it or
            ' an error occurs.
            If dtv IsNot Nothing Then dtv.Close() : dtv.Dispose() : dtv = Nothing
            theMouse = Cursors.Default
            SetMicePointers(theMouse)
        End Try
    End Sub

    Private Sub SaveToExcelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToExcelButton.Click
        Dim theMouse As Cursor
        Dim ExcelSaveDialog As SaveFileDialog = Nothing
        Dim excelFileName As String
        Try
            theMouse = Cursors.WaitCursor
            SetMicePointers(theMouse)

            If m_ProfilesCollection.Count = 0 Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("No production profiles available.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ExcelSaveDialog = New SaveFileDialog
            With ExcelSaveDialog
                .Title = "Save As"
                .Filter = "Excel Workbook (*.xlsx)|*.xlsx|Excel Macro-Enabled Workbook (*.xlsm)|*.xlsm|Excel 97-2003 Workbook (*.xls)|*.xls|CSV (Comma delimited) (*.csv)|*.csv|Unicode Text (*.txt)|*.txt"
                .AddExtension = True
                .FileName = m_excelfilename
                ' No overwrite prompt is shown, because the workbook is opened or created for
                ' writing and only the named sheet is filled.
                .OverwritePrompt = False
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    excelFileName = .FileName
                    ' The chosen file's folder becomes the application's export directory.
                    FUTUREApplication.Instance.ExportDirectory = FileUtilities.ftDirectory(excelFileName)
                    m_excelfilename = excelFileName
                    Me.ResampleAndSaveToExcelSSG(excelFileName)
                End If
            End With
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            If ExcelSaveDialog IsNot Nothing Then ExcelSaveDialog = Nothing
            theMouse = Cursors.Default
            SetMicePointers(theMouse)
        End Try
    End Sub

    Private Sub DisplayOptionCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatesInColumnsOption.CheckedChanged, DatesInRowsOptions.CheckedChanged
        Try
            Dim theradiobutton As RadioButton
            If sender.GetType Is GetType(RadioButton) Then theradiobutton = CType(sender, RadioButton) _
            Else Throw New ApplicationException("Resample Data form error in casting table display options. Please contact Evvezo Ltd.")
            ' Both buttons fire on uncheck too. Only the newly checked one sets the transpose
            ' flag.
            If theradiobutton.Checked Then
                If sender Is DatesInColumnsOption Then
                    m_TransposeTable = False
                ElseIf sender Is DatesInRowsOptions Then
                    m_TransposeTable = True
                End If
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SetControlEnabling()
        ' The entity list is usable only in per-entity mode. In group-all mode its selection is
        ' not read.
        If Me.GroupEntityRadioButton.Checked Then
            Me.EntityListLabel.Enabled = True
            Me.EntitiesListTable.Enabled = True
        Else
            Me.EntityListLabel.Enabled = False
            Me.EntitiesListTable.Enabled = False

        End If
    End Sub

    Private Sub GroupAllRadioButon_CheckedChanged(sender As Object, e As EventArgs) Handles GroupAllRadioButon.CheckedChanged, GroupEntityRadioButton.CheckedChanged
        Try
            ' During the constructor, the initial radio state must not trigger a rebuild, because
            ' the constructor does its own at the end.
            If m_initializing Then Return
            ' Only the newly checked button reacts, so a single switch rebuilds once rather than
            ' twice.
            If Not CType(sender, RadioButton).Checked Then Return
            SetControlEnabling()
            Me.UpdateProfilesCollection()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ExportPaymentsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Keeps the form within the visible screen area when it first opens.
            FormTools.ConstrainSizeToVisibleScreenArea(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
