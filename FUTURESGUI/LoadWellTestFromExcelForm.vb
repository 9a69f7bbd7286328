' Imports a spreadsheet range of well-test rows into a well-test run in a chosen database, with
' each well's points linked to its historical production data where that data exists. The
' constructors set up the browse controls. The database selection then enables the two run
' pickers. The OK handler calls LoadWellTestData, which reads the range into a DataTable, checks
' it and resolves both runs and a historical model. It then queues one insert per accepted row,
' submits the whole group and updates the run's dates, properties and size.
Imports FUTURES.Core
Public Class LoadWellTestFromExcelForm

    ''' <summary>
    ''' Positional column indices into the imported range, so the spreadsheet columns must come in
    ''' this order; ConvertFromMetric uses the same numbers 2 to 7 directly rather than through
    ''' these names.
    ''' </summary>
    Private Enum WellTestColumnIndices
        WellName = 0
        DatePoint = 1
        OilRate = 2
        WaterRate = 3
        TotalGasRate = 4
        LiftGasRate = 5
        FBHP = 6
        FTHP = 7
        ChokeSize = 8
    End Enum

    ''' <summary>
    ''' Shared setup, reachable only through Me.New in the public constructor.
    ''' </summary>
    Private Sub New()

        InitializeComponent()

        FormTools.ApplyOSFont(Me)

        Me.AcceptButton = OK_Button
        Me.CancelButton = Cancel_Button

        Me.CancelButton.DialogResult = DialogResult.Cancel
        ' OK_Button has no DialogResult of its own: under Mono that would close the form before OkButton_Click runs,
        ' which sets OK once the data are loaded and leaves the form open when they are refused.

        ExcelBrowseControl.Initialize("ExcelImportFiles", ftrBrowserMode.Open, "")
        DatabaseBrowseControl.Initialize("Databases", ftrBrowserMode.Open, "")
        ' The well-test picker is in SaveAs mode because GetOrCreateWellTestSpectre may create the
        ' run, while the historical picker opens an existing item.
        WelltestBrowseControl.Initialize(ftrBrowserMode.SaveAs, "", FUTUREDatabase.RecentFolderTypes.SaveSpectre, EvvezoBrowser.TypesToOpen.Spectres, False)
        HistoricalSpectreBrowseControl.Initialize(ftrBrowserMode.Open, "", FUTUREDatabase.RecentFolderTypes.LoadHistoricalSpectre, EvvezoBrowser.TypesToOpen.Spectres, False)

    End Sub

    Public Sub New(activeFUTUREModel As Model)

        Me.New()

        ' Prefills the pickers only when a model is given and its database is not the
        ' application's database for new runs; otherwise the fields stay at their initialized
        ' values.
        If Not activeFUTUREModel Is Nothing AndAlso Not activeFUTUREModel.Database Is FUTUREApplication.Instance.DBForNewRuns Then ApplySpectreSettingsFromModel(activeFUTUREModel)

    End Sub

    Private Sub ApplySpectreSettingsFromModel(referenceModel As Model)

        With referenceModel
            DatabaseBrowseControl.Text = .Database.Address
            If Not .WellTestSpectre Is Nothing Then WelltestBrowseControl.Text = .WellTestSpectre.LongName
            If Not .HistoricalSpectre Is Nothing Then HistoricalSpectreBrowseControl.Text = .LongName
        End With

    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try

            Dim errorMessage As String = ""

            If LoadWellTestData(errorMessage) Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("WellTest data successfully loaded.")
                Me.DialogResult = DialogResult.OK
            Else
                EvvezoTaskDialog.EvvezoMessageBox.Show(errorMessage,
                                            Me.Text,
                                            MessageBoxButtons.OK,
                                            MessageBoxIcon.Exclamation)
                ' Clears the progress text after a refusal, and the form stays open so the user
                ' can correct the inputs.
                UpdateStatusLabel("")
            End If


        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SelectRangeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectRangeButton.Click
        Try
            ShowSelectRangeDialog(ExcelBrowseControl.Text, ExcelRangeTextBox.Text)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The two run pickers browse inside the selected database, so they are enabled only while the
    ''' typed address resolves to one; a failed lookup or an exception leaves them disabled.
    ''' </summary>
    Private Sub DatabaseBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DatabaseBrowseControl.EntryChanged
        Try
            Dim _db = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)
            If Not _db Is Nothing Then
                WelltestBrowseControl.SetDatabase(_db)
                HistoricalSpectreBrowseControl.SetDatabase(_db)

                WelltestBrowseControl.Enabled = True
                HistoricalSpectreBrowseControl.Enabled = True

            Else
                WelltestBrowseControl.Enabled = False
                HistoricalSpectreBrowseControl.Enabled = False
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            WelltestBrowseControl.Enabled = False
            HistoricalSpectreBrowseControl.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing with a message when the range has no rows or fewer than 9 columns; extra
    ''' columns are accepted and ignored. The date column is converted only after the column count
    ''' passes, and the conversion produces the Date values that LoadWellTestData casts to with
    ''' DirectCast.
    ''' </summary>
    Private Function ReadExcelDataIntoDatatable(ByRef errorMessage As String) As DataTable

        Dim _dt As DataTable

        Dim _dataTableCreationOptions = Syncfusion.XlsIO.ExcelExportDataTableOptions.ComputedFormulaValues Or
                Syncfusion.XlsIO.ExcelExportDataTableOptions.PreserveOleDate

        ' Be careful here - GetDataTableFromXLSIORange will close and release Syncfusion's 'ExcelEngine", which resides on the same thread as the sGear 'ExcelApplication' which is shared. So all sGear interactions are bad after that call.
        _dt = GetDataTableFromXLSIORange(ExcelBrowseControl.Text, ExcelRangeTextBox.Text, _dataTableCreationOptions)

        If _dt.Rows.Count = 0 Then
            errorMessage = "The specified range did not contain any rows."
            Return Nothing
        End If

        If _dt.Columns.Count < 9 Then
            errorMessage = "Well test data from Excel requires 9 data columns."
            Return Nothing

        Else
            _dt.ConvertColumnOADateToDate(WellTestColumnIndices.DatePoint)
        End If

        Return _dt

    End Function

    ''' <summary>
    ''' Hands over both the typed text and the picker's selected item, so the helper can find the
    ''' run or create it under the typed name.
    ''' </summary>
    Private Function GetWellTestSpectre(dbToOpen As FUTUREDatabase) As DatabaseRun
        Return LoadWellTestFunctionality.GetOrCreateWellTestSpectre(dbToOpen, WelltestBrowseControl.Text, WelltestBrowseControl.DBItem)
    End Function

    Private Function GetHistoricalSpectre(dbToOpen As FUTUREDatabase) As DatabaseRun
        Return LoadWellTestFunctionality.GetHistoricalSource(dbToOpen, HistoricalSpectreBrowseControl.Text, HistoricalSpectreBrowseControl.DBItem)
    End Function

    Private Function GetSQLInsertionString(DatabaseToWriteTo As FUTUREDatabase, runID As String) As SqlInsertion
        Return LoadWellTestFunctionality.GetSqlInsertionString(DatabaseToWriteTo, runID)
    End Function

    ''' <summary>
    ''' Distinct uses ordinal comparison, so each spelling gets its own pass in the loop; names that
    ''' differ only in case are rejected earlier, which keeps one pass per well.
    ''' </summary>
    Private Function GetDistinctWellNames(dt As DataTable, colIndexOfNames As Integer) As List(Of String)
        Dim _filteredWellNames As List(Of String)
        _filteredWellNames = (From r In dt
                   Select r.Field(Of String)(colIndexOfNames)).Distinct(StringComparer.Ordinal).ToList

        Return _filteredWellNames

    End Function

    ''' <summary>
    ''' Refresh repaints at once, because the load runs inside the click handler and the label would
    ''' otherwise not change until the handler returns.
    ''' </summary>
    Private Sub UpdateStatusLabel(statusMessage As String)
        LoadWellTestStatusLabel.Text = statusMessage
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Scales columns 2 to 3, 4 to 5 and 6 to 7 in place by fixed factors, so an oil-rate cell
    ''' holding 10 becomes 62.898224. Other columns keep a factor of 1.0 and are skipped, and cells
    ''' that fail IsNumeric are left unchanged.
    ''' </summary>
    Protected Sub ConvertFromMetric(dt As DataTable)

        Dim _conversionFactor As Double
        Dim cellValue As Object

        For _colNum As Integer = 0 To dt.Columns.Count - 1

            _conversionFactor = 1.0
            Select Case _colNum
                Case 2, 3
                    _conversionFactor = 6.2898224
                Case 4, 5
                    _conversionFactor = 35.315
                Case 6, 7
                    _conversionFactor = 14.503774
            End Select

            If _conversionFactor <> 1.0 Then

                For _rowNum As Integer = 0 To dt.Rows.Count - 1
                    cellValue = dt.Rows(_rowNum).Item(_colNum)
                    If IsNumeric(cellValue) Then dt.Rows(_rowNum).Item(_colNum) = _conversionFactor * CDbl(cellValue)
                Next

            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns False with a message for any refusal before the Try, so the caller can show it. Once
    ''' the historical model is resolved, an exception deletes any temporary model and is rethrown.
    ''' </summary>
    Private Function LoadWellTestData(ByRef errorMessage As String) As Boolean
        Dim _earliestDateInGroup As Date = Date.MaxValue
        Dim _latestDateInGroup As Date = Date.MinValue
        Dim _dbToWriteTo As FUTUREDatabase
        Dim _sqlInsertGroup As SqlInsertion
        Dim _numMissingProductionProfiles As Integer = 0
        Dim _singleMissingWellName As String = ""

        Dim responseChars As String

        errorMessage = String.Empty

        UpdateStatusLabel(String.Format("Reading file {0}...", ExcelBrowseControl.Text))
        Dim _welltestData As DataTable = ReadExcelDataIntoDatatable(errorMessage)
        If _welltestData Is Nothing Then
            If String.IsNullOrEmpty(errorMessage) Then errorMessage = "Problems were encountered reading the specified excel file."
            Return False
        End If

        ' Checked before the database is touched, so a refused file leaves the target run
        ' unchanged.
        If _welltestData.IsCaseSensitiveDuplicatePresent(WellTestColumnIndices.WellName) Then
            errorMessage = "Welltest data contains well names that differ only in the use of upper/lower case."
            Return False
        End If

        UpdateStatusLabel(String.Format("Opening database {0}...", DatabaseBrowseControl.Text))
        _dbToWriteTo = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)

        If _dbToWriteTo Is Nothing Then
            errorMessage = String.Format("Could not open database '{0}'.", DatabaseBrowseControl.Text)
            Return False
        End If

        Dim _wellTestRun As DatabaseRun
        Dim _HistoricalSpectre As DatabaseRun

        _wellTestRun = GetWellTestSpectre(_dbToWriteTo)
        _HistoricalSpectre = GetHistoricalSpectre(_dbToWriteTo)

        If _wellTestRun Is Nothing Then
            errorMessage = "Unable To find or create the specified Welltest Spectre"
            Return False
        End If

        If _HistoricalSpectre Is Nothing Then
            errorMessage = "Unable To find the specified historical data (Model or Spectre)"
            Return False
        End If

        Dim _tempHistoricalModel As Model = Nothing
        Dim _deleteHistoricalModel As Boolean = False

        ' Runs after both runs are found, so the Try below is entered only when a model, possibly
        ' temporary, is held.
        If Not LoadWellTestFunctionality.TryResolveHistoricalModel(_HistoricalSpectre, _tempHistoricalModel, _deleteHistoricalModel) Then
            errorMessage = "Unable To find the specified historical data (Model or Spectre)"
            Return False
        End If

        Try

        ' Scaling has to run before any rate or pressure is read from the table in the loop.
        If OptionMetricUnits.Checked Then
            ConvertFromMetric(_welltestData)
        End If

        Dim _numItems As Integer = 0

        Dim _DistinctWellNames As List(Of String)

        _DistinctWellNames = GetDistinctWellNames(_welltestData, WellTestColumnIndices.WellName)

        _sqlInsertGroup = GetSQLInsertionString(_dbToWriteTo, _wellTestRun.ID)

        ' Clears the whole run before any row is queued, so the rows queued below, which are
        ' submitted only after the loop, are not removed by this delete.
        If OptionDeleteAll.Checked Then
            ' Delete comand here to delete everything from the WellTest Spectre
            _dbToWriteTo.Execute("DELETE FROM CumulativesandPressures WHERE Run = '" & Replace(_wellTestRun.ID, "'", "''") & "'", True)
        End If
        Dim _NumProfiles As Integer = _DistinctWellNames.Count

        ' The well count is formatted once and reused in every progress message.
        responseChars = _NumProfiles.ToString

        For _WellIndex As Integer = 0 To _DistinctWellNames.Count - 1
            Dim _currentWellName As String
            _currentWellName = _DistinctWellNames(_WellIndex)

            UpdateStatusLabel("Reading well data ( " & (_WellIndex + 1).ToString & " of " &
                                responseChars & ") '" & _currentWellName & "'...")
            Dim _PotentialHistoricalProductionProfile As DatabaseProductionProfile = Nothing
            Dim _HistoricalProductionProfile As SetOfCumulativesOrRatesAsXYFns
            ' Every pass reuses the table's single DefaultView and replaces its filter and sort.
            ' Doubled quotes let a name containing an apostrophe match in the filter expression,
            ' and the expression needs column names rather than indices.
            Dim currentWellTestSource As DataView = _welltestData.DefaultView
            currentWellTestSource.RowFilter = _welltestData.Columns(WellTestColumnIndices.WellName).ColumnName & " = '" & Replace(_currentWellName, "'", "''") & "'"
            currentWellTestSource.Sort = _welltestData.Columns(WellTestColumnIndices.DatePoint).ColumnName & " ASC"

            ' The per-well delete runs before this well's rows are queued, so any existing points
            ' for the well are replaced by the new ones.
            If optionDeleteWell.Checked Then
                _dbToWriteTo.Execute("DELETE FROM CumulativesandPressures WHERE Run = '" & Replace(_wellTestRun.ID, "'", "''") & "' AND Name = '" & Replace(_currentWellName, "'", "''") & "'", True)
            End If

            _HistoricalProductionProfile = Nothing

            _PotentialHistoricalProductionProfile = LoadWellTestFunctionality.GetHistoricalProductionProfile(_currentWellName, _tempHistoricalModel, _HistoricalSpectre)

            ' A well without historical data is still loaded; Nothing is passed as its profile,
            ' and the warning is logged and counted for the summary message.
            If _PotentialHistoricalProductionProfile Is Nothing OrElse _PotentialHistoricalProductionProfile.NoDataFound Then
                LogEntry.WriteToLog(_currentWellName & " - WARNING during Load Well Test data. This well/reservoir has test or pressure data, but no loaded historical data.", False, Nothing, LogEntryTypes.Calculation_Warning)

                _numMissingProductionProfiles += 1
                ' Holds the last missing name, which is shown only when the count is exactly 1.
                _singleMissingWellName = _currentWellName

            Else
                _HistoricalProductionProfile = _PotentialHistoricalProductionProfile.CumulativesAsXYfnsOfTime
            End If

            Dim prevDate As Date = Date.MinValue

            Dim _dateValue As Date

            For Each ptTestRow As DataRowView In currentWellTestSource
                With ptTestRow
                    ' Throws InvalidCastException if the cell is not a Date, such as an empty date
                    ' cell; the exception reaches the Catch below and then the OK handler.
                    _dateValue = DirectCast(.Item(WellTestColumnIndices.DatePoint), Date)


                    ' In case there are hidden spaces, etc. in the cells
                    Dim _oilRate As Double = RemoveNonNumericFromDouble(.Item(WellTestColumnIndices.OilRate), 0.0)
                    Dim _waterRate As Double = RemoveNonNumericFromDouble(.Item(WellTestColumnIndices.WaterRate), 0.0)

                    Dim _totalGasRate As Double = RemoveNonNumericFromDouble(.Item(WellTestColumnIndices.TotalGasRate), 0.0)
                    Dim _liftGasRate As Double = RemoveNonNumericFromDouble(.Item(WellTestColumnIndices.LiftGasRate), 0.0)

                    Dim _fbhp As Double = RemoveNonNumericFromDouble(.Item(WellTestColumnIndices.FBHP), 0.0)
                    Dim _fthp As Double = RemoveNonNumericFromDouble(.Item(WellTestColumnIndices.FTHP), 0.0)

                    ' Rows are sorted by ascending date, so only the first row for each date is
                    ' kept. For rows on days 1, 1 and 3, the second day-1 row fails the test, and
                    ' two inserts are queued.
                    If _dateValue > prevDate Then
                        prevDate = _dateValue
                        If _dateValue < _earliestDateInGroup Then _earliestDateInGroup = _dateValue
                        If _dateValue > _latestDateInGroup Then _latestDateInGroup = _dateValue

                        With _sqlInsertGroup

                            LoadWellTestFunctionality.PopulateInsertStringForWellTest(_sqlInsertGroup, _currentWellName, _dateValue, _HistoricalProductionProfile, _oilRate, _totalGasRate, _waterRate, _liftGasRate, _fbhp, _fthp, RemoveDBNulls(ptTestRow.Item(WellTestColumnIndices.ChokeSize), 0.0))

                        End With

                        ' Adds the values just set to the batch; nothing reaches the database
                        ' until SubmitGroup after the loop.
                        _sqlInsertGroup.SubmitCurrentValuesToGroup()

                        ' Counts accepted rows across all wells; the total becomes the run's
                        ' stored size.
                        _numItems += 1

                    End If
                End With
            Next
            currentWellTestSource = Nothing
        Next

        UpdateStatusLabel("Writing WellTest spectre to database...")
        ' Writes every queued insert at once, after all per-well deletes have already run.
        _sqlInsertGroup.SubmitGroup()
        _DistinctWellNames = Nothing
        _welltestData.Dispose()
        _welltestData = Nothing
        _HistoricalSpectre = Nothing

        ' Set the start and end dates for the well test spectre on the database item
        _wellTestRun.SetStartDate(_earliestDateInGroup)
        _wellTestRun.SetEndDate(_latestDateInGroup)

        ' Write out the file directory and file name in the properties of the Well Test Spectre
        _wellTestRun.WriteSpectrePropertiesToDB("Loaded from Excel file " & ExcelBrowseControl.Text & vbCr &
                                                        "on " & Today.ToFUTUREStoredDateAndTimeFormat(), ExcelBrowseControl.Text)

        _wellTestRun.SubmitProfilesWriteCompleteCommand()

        ' Update the number of items on the database item
        _wellTestRun.UpdateSizeOfSpectreOrForecastToDB(_numItems)

        ' Update the Gui
        _dbToWriteTo.RaiseGuiNeedsUpdatingEvent(Me)


        ' One missing well is named in the message; two or more are only counted and left to the
        ' session log.
        If _numMissingProductionProfiles > 0 Then
            Dim missingWellsMessage As String

            If _numMissingProductionProfiles = 1 Then
                missingWellsMessage = "Well/Reservoir '" & _singleMissingWellName & "' has test data, but no loaded historical data. "
            Else
                missingWellsMessage = _numMissingProductionProfiles.ToString & " wells/reservoirs have test data, but no loaded historical data. " &
                                                    "See Session Log for details. "
            End If

            EvvezoTaskDialog.EvvezoMessageBox.Show(missingWellsMessage,
                                    "Missing historical data",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
        End If


        ' The temporary model is deleted only if TryResolveHistoricalModel asked for it, either
        ' on this completed path or when an exception ends the load.
        If _deleteHistoricalModel And Not _tempHistoricalModel Is Nothing Then

            _tempHistoricalModel.Delete()

        End If

        UpdateStatusLabel("Completed")
        Return True

        Catch
            ' The bare Catch rethrows after cleanup, so the caller still sees the original
            ' exception.
            If _deleteHistoricalModel And Not _tempHistoricalModel Is Nothing Then _tempHistoricalModel.Delete()
            Throw
        End Try


    End Function


End Class
