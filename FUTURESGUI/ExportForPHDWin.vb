' Exports a run's per-well production as monthly volumes to one of three destinations: a formatted
' CSV file, a simple CSV file, or the ExportForPHDWin table of another database. The three output
' radio buttons select the destination, and both okButton_Click and WriteCaseProfiles read them.
' okButton_Click checks the inputs and prepares the output: it either writes a header into the
' shared m_CsvStringBuilder or connects to m_OutputDB. It then calls WriteCaseProfiles once for
' each profile run. WriteCaseProfiles turns cumulative history and forecast curves into
' month-by-month differences and appends CSV rows or submits insert rows. The TextChanged handlers
' discard the cached database objects so that the next export reconnects to whatever the boxes now
' name.
Imports FUTURES.Core

Friend Class ExportForPHDWin
    Inherits FutureBaseModalForm

    Private m_FutureDB As Core.FUTUREDatabase  'Database containing model to be exported
    Private m_OutputDB As FUTURES.Core.FUTUREDatabase  'Database for export output
    ''' <summary>
    ''' Holds the CSV text for a CSV export. okButton_Click creates it with the header,
    ''' WriteCaseProfiles appends rows for every well, and okButton_Click writes it to disk in one
    ''' go and then sets it to Nothing.
    ''' </summary>
    Private m_CsvStringBuilder As System.Text.StringBuilder

    ' -------
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Ensure correct font is applied to all elements
        FormTools.ApplyOSFont(Me)
    End Sub

    ''' <summary>
    ''' Format number written into both CSV header lines, directly after the literal company field.
    ''' </summary>
    Private ReadOnly Property CsvToPHDWinFileFormatVersion As Integer
        Get
            Return 1
        End Get
    End Property
    ' ---------

    Private Sub browse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles browse.Click
        Try
            Dim SaveCursor As Cursor
            ' The wait cursor is set before the dialog and put back to Default on both the cancel
            ' path and the success path.
            SaveCursor = System.Windows.Forms.Cursors.WaitCursor
            SetMicePointers(SaveCursor)

            Dim ofd As OpenFileDialog = (New FutureOpenFileDialog).OFD

            ' FileName is cleared first so that an empty name after ShowDialog can be read as
            ' Cancel, because the dialog result itself is not checked.
            ofd.FileName = ""
            ofd.Title = "Specify database"
            ofd.ShowDialog(frmMainV2.Instance)
            If Len(ofd.FileName) = 0 Then
                SaveCursor = System.Windows.Forms.Cursors.Default
                SetMicePointers(SaveCursor)
                Exit Sub 'user choose Cancel
            End If

            ' Setting the text raises DBBox_TextChanged, which clears the run box and the cached
            ' source database, so a previously chosen run cannot be paired with the new file.
            dbBox.Text = ofd.FileName
            ofd = Nothing

            SaveCursor = System.Windows.Forms.Cursors.Default
            SetMicePointers(SaveCursor)
        Catch ex As System.Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ' ---------

    Private Sub cancelbutton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cancelbutton_Renamed.Click
        ' Errors on close are ignored so the cancel button always just attempts to close the form.
        On Error Resume Next
        Me.Close()
    End Sub
    ' ---------

    Private Sub DBBox_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dbBox.TextChanged
        On Error Resume Next
        ' A run name only has meaning inside one database, and m_FutureDB is dropped so
        ' okButton_Click reconnects from the new address.
        futureRunBox.Clear()
        m_FutureDB = Nothing
    End Sub
    ' ----------

    Private Sub ExportForPHDWin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Errors are ignored here, so a failure in any step leaves the form usable with whatever
        ' fields were already filled.
        On Error Resume Next
        FormTools.ConstrainSizeToVisibleScreenArea(Me)
        Dim activeModel As FUTURES.Core.Run = frmMainV2.Instance.GetActiveModel(True)
        If activeModel Is Nothing Then Exit Sub
        ' The order matters: assigning dbBox.Text fires DBBox_TextChanged, which clears m_FutureDB
        ' and futureRunBox, so both must be set again afterwards.
        dbBox.Text = activeModel.Database.Address
        m_FutureDB = activeModel.Database
        If activeModel.DatabaseRunOpenedFrom(False) IsNot Nothing Then futureRunBox.Text = activeModel.DatabaseRunOpenedFrom(False).LongName

        If activeModel.Database IsNot Nothing Then
            'Look for any existing export details and use the same PHDWin run name (rather than generate a fresh one)
            Dim sql As String = "SELECT DISTINCT RunNameForPHDWin FROM ExportForPHDWin"
            Dim rs As FUTURES.Core.FutureRecordSet = activeModel.Database.OpenReadOnlyRecordSet(sql)
            ' Only the first row is used; an empty record set (EOF or BOF) leaves the PHDWin run
            ' name box as it was.
            If Not (rs.EOF Or rs.BOF) Then
                rs.MoveFirst()
                pHDWinRunBox.Text = rs.Fields("RunNameForPHDWin").Value
            End If
            rs.Close()
            rs = Nothing
        End If

    End Sub
    ' --------

    Private Sub okButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles okbutton.Click
        Try
            ' Used only for the elapsed time shown in the completion message.
            Dim startTime As DateTime = Now
            Dim activecursor As Cursor = System.Windows.Forms.Cursors.WaitCursor
            SetMicePointers(activecursor)

            'Read user inputs
            Dim futureRunName As String = Trim(futureRunBox.Text) 'FUTURE Run
            Dim phdwinRunName As String = Trim(pHDWinRunBox.Text) 'Identifier for insertion into PHDWin

            ' Connects lazily. m_FutureDB is set from the active model at load and cleared
            ' whenever the database box changes, so it is reopened here from the typed address
            ' only when needed.
            If m_FutureDB Is Nothing Then m_FutureDB = FUTUREApplication.Instance.FutureDatabaseFromAddress(dbBox.Text)
            If m_FutureDB Is Nothing Then
                EvvezoTaskDialog.EvvezoMsgBox("Unable to connect to database " & dbBox.Text, MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
                activecursor = System.Windows.Forms.Cursors.Default
                SetMicePointers(activecursor)
                Exit Sub
            End If

            ' The run is looked up by the long name typed or browsed into futureRunBox, within the
            ' source database just resolved.
            Dim futureRun As DatabaseRun = m_FutureDB.DatabaseRunFromLongName(futureRunName)
            If futureRun Is Nothing Then
                EvvezoTaskDialog.EvvezoMsgBox("Unable to find the run '" & futureRunName & "'", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Exit Sub
            End If

            If Not futureRun.ReadPermission Then
                EvvezoTaskDialog.EvvezoMsgBox("You do not have read permission for the run '" & futureRunName & "'.", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Exit Sub
            End If

            ' Three modes: formatted CSV (.fut), simple CSV (.csv), or otherwise output to a
            ' database table. The same radio checks are repeated in WriteCaseProfiles.
            If CsvOutputRadioButton.Checked Then
                ' A name with no dot gets the default extension, for example "results" becomes
                ' "results.fut".
                If Not outputFileTextBox.Text.Contains(".") Then outputFileTextBox.Text = Trim(outputFileTextBox.Text) & ".fut"
                If My.Computer.FileSystem.FileExists(outputFileTextBox.Text) Then
                    If EvvezoTaskDialog.EvvezoMsgBox("The existing file " & outputFileTextBox.Text & " will be over-written. Do you wish to proceed?", MsgBoxStyle.YesNo,
                                     "Over-writing existing file") = MsgBoxResult.No Then Exit Sub
                End If
                ' The file is replaced at once with a marker line. A failed export then leaves
                ' that marker rather than stale data, and write access is tested before any work
                ' starts. The file is overwritten again with the full text at the end.
                My.Computer.FileSystem.WriteAllText(outputFileTextBox.Text, "FUTURES ExportToPHDWin - write in progress", False)
                Dim futureVersion As String = Core.FUTUREApplication.Instance.VersionString
                ' First record of the formatted file, tagged [A]: the source metadata as
                ' comma-separated key=value items. WriteCaseProfiles adds [H] well headers and [P]
                ' monthly rows beneath it.
                m_CsvStringBuilder = New System.Text.StringBuilder("[A], FUTUREVersion=" & futureVersion & " ,EvvezoLtd," & CsvToPHDWinFileFormatVersion)
                m_CsvStringBuilder.Append(",DateOfExport=" & Today.ToIso8601AutoTruncateTimeString)
                m_CsvStringBuilder.Append(",ExportedBy=" & FUTUREApplication.Instance.UserName)
                m_CsvStringBuilder.Append(",SourceDatabase=" & m_FutureDB.Address)
                m_CsvStringBuilder.Append(",RunAddress=" & futureRun.LongName)
                m_CsvStringBuilder.Append(",FutureRunID=" & futureRun.ID)
                ' This order matches the value columns written for each [P] row in
                ' WriteCaseProfiles, and any change must be made in both places.
                m_CsvStringBuilder.Append(",DataOrder=Oil;TotalGas;ProdGas;InjGas;InjWater;ProdWater;LiftGas;OpDays")
            ElseIf SimpleCsvRadioButton.Checked Then
                If Not outputFileTextBox.Text.Contains(".") Then outputFileTextBox.Text = Trim(outputFileTextBox.Text) & ".csv"
                If My.Computer.FileSystem.FileExists(outputFileTextBox.Text) Then
                    If EvvezoTaskDialog.EvvezoMsgBox("The existing file " & outputFileTextBox.Text & " will be over-written. Do you wish to proceed?", MsgBoxStyle.YesNo,
                                     "Over-writing existing file") = MsgBoxResult.No Then Exit Sub
                End If
                My.Computer.FileSystem.WriteAllText(outputFileTextBox.Text, "FUTURES ExportToPHDWin - write in progress", False)
                Dim futureVersion As String = Core.FUTUREApplication.Instance.VersionString
                ' The simple CSV has the same metadata line but no [A] tag, followed by a column
                ' header line; each data row repeats the run names.
                m_CsvStringBuilder = New System.Text.StringBuilder("FUTUREVersion=" & futureVersion & " ,EvvezoLtd," & CsvToPHDWinFileFormatVersion)
                m_CsvStringBuilder.Append(",DateOfExport=" & Today.ToIso8601AutoTruncateTimeString)
                m_CsvStringBuilder.Append(",ExportedBy=" & FUTUREApplication.Instance.UserName)
                m_CsvStringBuilder.Append(",SourceDatabase=" & m_FutureDB.Address)
                m_CsvStringBuilder.Append(",RunAddress=" & futureRun.LongName)
                m_CsvStringBuilder.Append(",FutureRunID=" & futureRun.ID)
                m_CsvStringBuilder.AppendLine()
                m_CsvStringBuilder.Append("FutureForecastName, PHDWinRunName, EntityName, DateAtStartOfMonth, Oil, TotalGas, ProdGas, InjGas, InjWater, ProdWater, LiftGas, OpDays")
            Else
                ' The output database stays cached between clicks until outputFileTextBox changes.
                If m_OutputDB Is Nothing Then m_OutputDB = FUTUREApplication.Instance.FutureDatabaseFromAddress(outputFileTextBox.Text)
                If m_OutputDB Is Nothing Then
                    EvvezoTaskDialog.EvvezoMsgBox("Unable to connect to database " & outputFileTextBox.Text, MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
                    activecursor = System.Windows.Forms.Cursors.Default
                    SetMicePointers(activecursor)
                    Exit Sub
                End If

                ' Removes every row in the table, not only rows from this run.
                If deletePreviousContentCheckBox.Checked Then 'delete previous content of table ExportForPHDWin
                    Dim sql As String = "DELETE FROM ExportForPHDWin"
                    m_OutputDB.Execute(sql, True)
                End If
            End If

            'Run data export
            Select Case futureRun.RunType
                ' Both run types export every profile run returned by GetProfileRuns, and
                ' futureRun is passed as the parent so that wells and history come from it.
                Case FUTURES.Core.DatabaseRun.RunTypes.Forecast
                    'Run is a core spectre containing atleast one sub run.
                    For Each subRun As Core.DatabaseRun In futureRun.GetProfileRuns
                        WriteCaseProfiles(subRun, futureRun)
                    Next subRun
                Case FUTURES.Core.DatabaseRun.RunTypes.Model
                    'Run is a standalone model
                    For Each subRun As Core.DatabaseRun In futureRun.GetProfileRuns : WriteCaseProfiles(subRun, futureRun) : Next
            End Select

            ' CSV output is held in memory until every well is done, so the file holds either the
            ' complete export or the in-progress marker.
            If CsvOutputRadioButton.Checked Or SimpleCsvRadioButton.Checked Then
                'Write CSV table to file on disk
                My.Computer.FileSystem.WriteAllText(outputFileTextBox.Text, m_CsvStringBuilder.ToString, False, System.Text.Encoding.ASCII)
                m_CsvStringBuilder = Nothing
            Else 'Writing to internal Database
                ' Waits for the output database's pending background transactions, so the timing
                ' and success message cover the submitted rows.
                m_OutputDB.PauseUntilBackgroundTransactionsExecuted("Export to PHDWin")
            End If
            Dim timeTaken As TimeSpan = Now - startTime

            'Report success and restore cursor to default status
            activecursor = System.Windows.Forms.Cursors.Default
            SetMicePointers(activecursor)
            Dim progressMessage As String = "Data successfully written to ExportForPHDWin table" & vbLf & "Time taken = "
            ' Minutes is only the minutes part of the TimeSpan, so hours are not shown; 125
            ' seconds gives "2 mins; 5 secs".
            If timeTaken.Minutes > 0 Then progressMessage &= timeTaken.Minutes & " mins; "
            progressMessage &= timeTaken.Seconds & " secs"
            EvvezoTaskDialog.EvvezoMsgBox(progressMessage, MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
        Catch ex As System.Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' Runs on every path, including the early Exit Sub returns inside Try, so the cursor
            ' always goes back to Default.
            Dim activecursor As Cursor = System.Windows.Forms.Cursors.Default
            SetMicePointers(activecursor)
        End Try
    End Sub
    ' ----------

    Private Sub WriteCaseProfiles(ByVal CaseToWrite As Core.DatabaseRun, ByVal ParentRun As Core.DatabaseRun)
        Dim phdwinExport As Core.SqlInsertion = Nothing
        Dim PHDHistoricalProfile As DatabaseProductionProfile = Nothing
        'Cumulative profiles as functions of time, for forecast and history
        Dim oilForecast, totalGasForecast, waterForecast, injectionGasForecast, injectionWaterForecast, liftGasForecast, opDaysForecast As xyFunction
        Dim oilHistory, totalGasHistory, waterHistory, injectionGasHistory, injectionWaterHistory, liftGasHistory, opDaysHistory As xyFunction
        Dim forecastFirstDate As Date

        Dim futureRunName As String = CaseToWrite.LongName 'FUTURE Run
        Dim phdwinRunName As String = Trim(pHDWinRunBox.Text) 'Identifier for insertion into PHDWin
        If CsvOutputRadioButton.Checked Or SimpleCsvRadioButton.Checked Then
            ' In CSV modes, commas in names are replaced with underscores so they cannot split a
            ' field.
            futureRunName = futureRunName.Replace(",", "_")
            phdwinRunName = phdwinRunName.Replace(",", "_")
        End If

        Dim rs As FUTURES.Core.FutureRecordSet
        Dim connectionString As String 'Specifies the table to write data into

        'Set up query string to create record set comprising all the wells associated with the case to be exported
        Dim CaseParentRunString As String = "SELECT DISTINCT Well AS Name, Reservoir FROM GUIWells WHERE Run = '" & ParentRun.ID.Replace("'", "''") & "'"
        rs = m_FutureDB.OpenReadOnlyRecordSet(CaseParentRunString)

        'Inform operator if no wells are present for the input run name
        If rs.EOF Then rs.Close() : Throw New ApplicationException("No wells found in the run " & futureRunName)

        rs.MoveFirst() 'Move to first well in record set
        ' From here on, rs is closed even when a well fails partway through.
        Try

        If FutureDbOutputRadioButton.Checked Then
            'Write export table to Output DB
            connectionString = "ExportForPHDWin"

            'Set up set insertion object in preparation for adding/updating records in PHDWin export table
            phdwinExport = New Core.SqlInsertion(m_OutputDB)
            phdwinExport.TableName = connectionString

            'Assign fields and set default values in PHDWin export table
            phdwinExport.AddField("RunNameForFUTURE", futureRunName, FutureDataType.ftString)
            phdwinExport.AddField("RunNameForPHDWin", phdwinRunName, FutureDataType.ftString)
            ' This default entity name is replaced by ChangeValue for each well before any row is
            ' submitted.
            phdwinExport.AddField("EntityName", "Dummy6984783", FutureDataType.ftString)
            phdwinExport.AddField("DateAtStartOfMonth", Date.MinValue, FutureDataType.ftDate)
            phdwinExport.AddField("Oil", 0.0, FutureDataType.ftdouble)
            phdwinExport.AddField("TotalGas", 0.0, FutureDataType.ftdouble)
            phdwinExport.AddField("ProducedGas", 0.0, FutureDataType.ftdouble)
            phdwinExport.AddField("InjectionGas", 0.0, FutureDataType.ftdouble)
            phdwinExport.AddField("InjectionWater", 0.0, FutureDataType.ftdouble)
            phdwinExport.AddField("ProducedWater", 0.0, FutureDataType.ftdouble)
            phdwinExport.AddField("LiftGas", 0.0, FutureDataType.ftdouble)
            phdwinExport.AddField("OperatingDays", 0.0, FutureDataType.ftdouble)
        End If

        Do
            'Fix well name in PHDWIN to be well name with associated reservoir name as prefix: "Reservoir_Well"
            'Names must always be returned in the same order to ensure export order remains OK
            'So NEVER use dictionary of names!!!!!!!!!!!!
            Dim ResWellName As String = rs.Fields("Name").Value
            Dim PhdWinEntityName As String = ResWellName
            If ParentRun IsNot Nothing Then
                ' Example: reservoir "R1", well "W2" and case name "Low", with both boxes checked,
                ' give "R1_W2_Low".
                If fieldNamePrefixCheckBox.Checked Then PhdWinEntityName = rs.Fields("Reservoir").Value & "_" & PhdWinEntityName
                If caseNameSuffixCheckBox.Checked Then PhdWinEntityName = PhdWinEntityName & "_" & CaseToWrite.CaseName
            End If
            If CsvOutputRadioButton.Checked Or SimpleCsvRadioButton.Checked Then
                PhdWinEntityName = PhdWinEntityName.Replace(",", "_")
                ResWellName = ResWellName.Replace(",", "_")
            Else
                ' In database mode the entity name is set once per well and then shared by every
                ' monthly row that follows.
                phdwinExport.ChangeValue("EntityName", PhdWinEntityName)
            End If

            ' MaxValue and MinValue defaults mean the month loop cannot run for a well with
            ' neither history nor forecast. A MaxValue forecastDateStart sends every month to the
            ' history branch.
            Dim monthStart As Date = Date.MaxValue
            Dim forecastDateStart As Date = Date.MaxValue
            Dim historyFirstDate As Date
            Dim endDate As Date = Date.MinValue
            Dim OneMonthLater As Date
            Dim oilDelta, liftGasDelta, totalGasDelta, waterDelta, injectionWaterDelta, injectionGasDelta, OpDayDelta As Double

            'Extract historical profile for well
            Dim AddHistoricalProduction As Boolean = False
            ' History comes from the parent run's historical spectre and only counts when the
            ' profile reports that data was found.
            If ParentRun.HistoricalSpectre IsNot Nothing Then
                PHDHistoricalProfile = ParentRun.HistoricalSpectre.GetProductionProfile(ResWellName)
                If Not PHDHistoricalProfile.NoDataFound Then AddHistoricalProduction = True
            End If
            If AddHistoricalProduction Then
                With PHDHistoricalProfile
                    historyFirstDate = .Dates(0)
                    oilHistory = .CumulativesAsXYfnsOfTime.Oil
                    totalGasHistory = .CumulativesAsXYfnsOfTime.TotalGas
                    waterHistory = .CumulativesAsXYfnsOfTime.Water
                    injectionGasHistory = .CumulativesAsXYfnsOfTime.InjectionGas
                    injectionWaterHistory = .CumulativesAsXYfnsOfTime.InjectionWater
                    liftGasHistory = .CumulativesAsXYfnsOfTime.LiftGas
                    opDaysHistory = .CumulativesAsXYfnsOfTime.OperatingDays

                    'Ensure PHDWIN's 'history date' is set to start of month, so that analogous disaggregate
                    ' forecast profile is treated as a separate month (albeit with zero production deltas)
                    monthStart = DateSerial(Year(historyFirstDate), Month(historyFirstDate), 1)
                    ' When history exists, rows stop at the parent run's start date unless
                    ' forecast data below moves endDate to the last forecast date.
                    endDate = ParentRun.StartDate
                End With
            End If
            Dim PHDWinProfile As DatabaseProductionProfile = CaseToWrite.GetProductionProfile(ResWellName)

            'Extract Prediction Profile
            If Not PHDWinProfile.NoDataFound Then
                forecastFirstDate = PHDWinProfile.Dates(0)
                With PHDWinProfile
                    ' The last forecast date ends the month loop, since rows are written while
                    ' monthStart < endDate.
                    endDate = PHDWinProfile.Dates(.UpperBound)
                    oilForecast = .CumulativesAsXYfnsOfTime.Oil
                    totalGasForecast = .CumulativesAsXYfnsOfTime.TotalGas
                    waterForecast = .CumulativesAsXYfnsOfTime.Water
                    injectionGasForecast = .CumulativesAsXYfnsOfTime.InjectionGas
                    injectionWaterForecast = .CumulativesAsXYfnsOfTime.InjectionWater
                    liftGasForecast = .CumulativesAsXYfnsOfTime.LiftGas
                    opDaysForecast = .CumulativesAsXYfnsOfTime.OperatingDays
                End With
                'Set forecast start date to ensure PHDWIN 'forecast start date' is set to start of month, else PhdWin omits first month of
                'forecast production from output database
                forecastDateStart = DateSerial(Year(forecastFirstDate), Month(forecastFirstDate), 1)
                ' Without history, rows begin at the first month of the forecast.
                If Not AddHistoricalProduction Then monthStart = forecastDateStart
            End If

            ' Wells that have only history are written only when IncludeHistoricalWellsCheckBox is
            ' checked; wells with no data write nothing, not even an [H] line.
            If Not PHDWinProfile.NoDataFound Or (AddHistoricalProduction And IncludeHistoricalWellsCheckBox.Checked) Then
                If CsvOutputRadioButton.Checked Then
                    With m_CsvStringBuilder
                        .AppendLine()
                        ' Well header for the formatted file: the entity name, then the plain well
                        ' name.
                        .Append("[H]," & PhdWinEntityName & "," & ResWellName)
                    End With
                End If
                Do While monthStart < endDate

                    'Compute each of the deltas
                    OneMonthLater = DateAdd(DateInterval.Month, 1, monthStart)
                    ' Months that start before the first forecast month are taken wholly from
                    ' history. The history and forecast lookups differ only in the second argument
                    ' passed to f.
                    If monthStart < forecastDateStart Then
                        oilDelta = oilHistory.f(Core.Utilities.ftCDbl(OneMonthLater), True, True, Double.NaN) - oilHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN)
                        liftGasDelta = liftGasHistory.f(Core.Utilities.ftCDbl(OneMonthLater), True, True, Double.NaN) - liftGasHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN)
                        totalGasDelta = totalGasHistory.f(Core.Utilities.ftCDbl(OneMonthLater), True, True, Double.NaN) - totalGasHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN)
                        waterDelta = waterHistory.f(Core.Utilities.ftCDbl(OneMonthLater), True, True, Double.NaN) - waterHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN)
                        injectionGasDelta = injectionGasHistory.f(Core.Utilities.ftCDbl(OneMonthLater), True, True, Double.NaN) - injectionGasHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN)
                        injectionWaterDelta = injectionWaterHistory.f(Core.Utilities.ftCDbl(OneMonthLater), True, True, Double.NaN) - injectionWaterHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN)
                        ' Operating days are floored at zero, so a falling cumulative never gives
                        ' a negative count.
                        OpDayDelta = Core.Utilities.Max(opDaysHistory.f(Core.Utilities.ftCDbl(OneMonthLater), True, True, Double.NaN) - opDaysHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN), 0.0)
                    Else
                        oilDelta = oilForecast.f(Core.Utilities.ftCDbl(OneMonthLater), False, True, Double.NaN) - oilForecast.f(Core.Utilities.ftCDbl(monthStart), False, True, Double.NaN)
                        liftGasDelta = liftGasForecast.f(Core.Utilities.ftCDbl(OneMonthLater), False, True, Double.NaN) - liftGasForecast.f(Core.Utilities.ftCDbl(monthStart), False, True, Double.NaN)
                        totalGasDelta = totalGasForecast.f(Core.Utilities.ftCDbl(OneMonthLater), False, True, Double.NaN) - totalGasForecast.f(Core.Utilities.ftCDbl(monthStart), False, True, Double.NaN)
                        waterDelta = waterForecast.f(Core.Utilities.ftCDbl(OneMonthLater), False, True, Double.NaN) - waterForecast.f(Core.Utilities.ftCDbl(monthStart), False, True, Double.NaN)
                        injectionGasDelta = injectionGasForecast.f(Core.Utilities.ftCDbl(OneMonthLater), False, True, Double.NaN) - injectionGasForecast.f(Core.Utilities.ftCDbl(monthStart), False, True, Double.NaN)
                        injectionWaterDelta = injectionWaterForecast.f(Core.Utilities.ftCDbl(OneMonthLater), False, True, Double.NaN) - injectionWaterForecast.f(Core.Utilities.ftCDbl(monthStart), False, True, Double.NaN)
                        OpDayDelta = Core.Utilities.Max(opDaysForecast.f(Core.Utilities.ftCDbl(OneMonthLater), False, True, Double.NaN) - opDaysForecast.f(Core.Utilities.ftCDbl(monthStart), False, True, Double.NaN), 0.0)

                        ' Fills the month in which the forecast begins. Example: forecast starting
                        ' on 10 Jun gives forecastDateStart = 1 Jun. The 1 Jun row takes the
                        ' forecast change over June plus the history change from 1 Jun to 10 Jun,
                        ' so the days before the forecast are not lost.
                        If monthStart < forecastFirstDate And AddHistoricalProduction Then
                            oilDelta += oilHistory.f(Core.Utilities.ftCDbl(forecastFirstDate), True, True, Double.NaN) - oilHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN)
                            liftGasDelta += liftGasHistory.f(Core.Utilities.ftCDbl(forecastFirstDate), True, True, Double.NaN) - liftGasHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN)
                            totalGasDelta += totalGasHistory.f(Core.Utilities.ftCDbl(forecastFirstDate), True, True, Double.NaN) - totalGasHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN)
                            waterDelta += waterHistory.f(Core.Utilities.ftCDbl(forecastFirstDate), True, True, Double.NaN) - waterHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN)
                            injectionGasDelta += injectionGasHistory.f(Core.Utilities.ftCDbl(forecastFirstDate), True, True, Double.NaN) - injectionGasHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN)
                            injectionWaterDelta += injectionWaterHistory.f(Core.Utilities.ftCDbl(forecastFirstDate), True, True, Double.NaN) - injectionWaterHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN)
                            OpDayDelta += Core.Utilities.Max(opDaysHistory.f(Core.Utilities.ftCDbl(forecastFirstDate), True, True, Double.NaN) - opDaysHistory.f(Core.Utilities.ftCDbl(monthStart), True, True, Double.NaN), 0.0)
                        End If
                    End If

                    If CsvOutputRadioButton.Checked Then
                        With m_CsvStringBuilder
                            .AppendLine()
                            .Append("[P]")
                            .Append("," & PhdWinEntityName)
                            .Append("," & monthStart.ToIso8601AutoTruncateTimeString)
                            .Append("," & oilDelta.ToString)
                            .Append("," & totalGasDelta.ToString)
                            ' Produced gas is written as total gas minus lift gas. The same
                            ' formula is used in all three output modes.
                            .Append("," & (totalGasDelta - liftGasDelta).ToString)
                            .Append("," & injectionGasDelta.ToString)
                            .Append("," & injectionWaterDelta.ToString)
                            .Append("," & waterDelta.ToString)
                            .Append("," & liftGasDelta.ToString)
                            .Append("," & OpDayDelta.ToString)
                        End With
                    ElseIf SimpleCsvRadioButton.Checked Then
                        With m_CsvStringBuilder
                            .AppendLine()
                            ' Simple CSV rows repeat the case name and the PHDWin run name on
                            ' every line, matching the header columns written in okButton_Click.
                            .Append(futureRunName)
                            .Append("," & phdwinRunName)
                            .Append("," & PhdWinEntityName)
                            .Append("," & monthStart.ToIso8601AutoTruncateTimeString)
                            .Append("," & oilDelta.ToString)
                            .Append("," & totalGasDelta.ToString)
                            .Append("," & (totalGasDelta - liftGasDelta).ToString)
                            .Append("," & injectionGasDelta.ToString)
                            .Append("," & injectionWaterDelta.ToString)
                            .Append("," & waterDelta.ToString)
                            .Append("," & liftGasDelta.ToString)
                            .Append("," & OpDayDelta.ToString)
                        End With
                    Else 'Write to database
                        phdwinExport.ChangeValue("DateAtStartOfMonth", monthStart)
                        phdwinExport.ChangeValue("Oil", oilDelta)
                        phdwinExport.ChangeValue("LiftGas", liftGasDelta)
                        phdwinExport.ChangeValue("TotalGas", totalGasDelta)
                        phdwinExport.ChangeValue("ProducedGas", totalGasDelta - liftGasDelta)
                        phdwinExport.ChangeValue("ProducedWater", waterDelta)
                        phdwinExport.ChangeValue("InjectionGas", injectionGasDelta)
                        phdwinExport.ChangeValue("InjectionWater", injectionWaterDelta)
                        phdwinExport.ChangeValue("OperatingDays", OpDayDelta)
                        ' Queues this row in the group; nothing is sent until SubmitGroup after
                        ' the last well.
                        phdwinExport.SubmitCurrentValuesToGroup()
                    End If
                    ' OneMonthLater already holds the next month start, so each row's end boundary
                    ' becomes the next row's start.
                    monthStart = OneMonthLater 'Increment to next month
                Loop
            End If

            rs.MoveNext() 'Move on to next well
        Loop Until rs.EOF
        ' Submits all queued rows for every well of this case at once.
        If FutureDbOutputRadioButton.Checked Then phdwinExport.SubmitGroup()
        Finally
            rs.Close()
            rs = Nothing
        End Try
    End Sub
    ' -------

    Private Sub runBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles runBrowse.Click
        On Error Resume Next
        ' Lets the user pick a model run from the database named in dbBox, and puts the chosen
        ' name into futureRunBox. Errors are ignored.
        FileUtilities.ShowOpenRunDialog(futureRunBox, dbBox.Text, Core.FUTUREDatabase.RecentFolderTypes.ExportForPHDWin, EvvezoBrowser.TypesToOpen.Models, False)
    End Sub
    ' ------

    Private Sub browseOutputDbButton_Click(sender As Object, e As EventArgs) Handles browseOutputFileButton.Click
        Try
            ' In CSV modes a save dialog is shown; in database mode an open dialog is shown,
            ' because the output database must already exist.
            If CsvOutputRadioButton.Checked Or SimpleCsvRadioButton.Checked Then
                Dim SFD = New SaveFileDialog()
                SFD.FileName = ""
                If CsvOutputRadioButton.Checked Then 'Formatted CSV file
                    SFD.Title = "Save formatted CSV profiles as"
                Else 'Simple CSV file
                    SFD.Title = "Save simple CSV profiles as"
                End If
                ' The overwrite prompt is turned off here because okButton_Click asks before
                ' replacing an existing file.
                SFD.OverwritePrompt = False
                SFD.InitialDirectory = frmMainV2.Instance.MyFutureUserSettings.PHDWinCsvDirectory

                'Set filter for file extension and default file type
                If CsvOutputRadioButton.Checked Then
                    SFD.Filter = "FUTURES CSV Export to PHDWin Files (*.fut*)|*.fut*|All files (*.*)|*.*"
                Else
                    SFD.Filter = "Simple CSV Files (*.csv*)|*.csv*|All files (*.*)|*.*"
                End If

                SFD.ShowDialog(frmMainV2.Instance)
                If Len(SFD.FileName) = 0 Then
                    Dim Cursor = System.Windows.Forms.Cursors.Default
                    SetMicePointers(Cursor)
                    Exit Sub 'Operator has clicked cancel on save as dialog
                End If
                ' The chosen folder is stored in the user settings and used as the starting
                ' directory next time.
                frmMainV2.Instance.MyFutureUserSettings.PHDWinCsvDirectory = My.Computer.FileSystem.GetParentPath(SFD.FileName)
                ' The same default-extension rule as in okButton_Click, applied early so the box
                ' shows the final name.
                If SFD.FileName.Contains(".") = False Then
                    If CsvOutputRadioButton.Checked Then
                        SFD.FileName = Trim(SFD.FileName) & ".fut"
                    Else
                        SFD.FileName = Trim(SFD.FileName) & ".csv"
                    End If
                End If
                outputFileTextBox.Text = SFD.FileName
                SFD = Nothing
            Else
                ' Database browsing uses the FutureOpenFileDialog built with the
                ' "PHDWinFutureDirectory" argument.
                Dim ofd As OpenFileDialog = (New FutureOpenFileDialog("PHDWinFutureDirectory")).OFD
                ofd.FileName = ""
                ofd.Title = "Specify database"
                ofd.ShowDialog(frmMainV2.Instance)
                If Len(ofd.FileName) = 0 Then
                    Dim Cursor = System.Windows.Forms.Cursors.Default
                    SetMicePointers(Cursor)
                    Exit Sub 'user choose Cancel
                End If

                outputFileTextBox.Text = ofd.FileName
                ofd = Nothing
            End If
        Catch ex As System.Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub outputDbTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles outputFileTextBox.TextChanged
        Try
            'Ensure new database will be instantiated when text is changed
            m_OutputDB = Nothing
        Catch ex As System.Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all three radio buttons. It fires for the button being unchecked and for
    ''' the one being checked, and returns early for the unchecked one, so the label is set once by
    ''' the new selection.
    ''' </summary>
    Private Sub CsvOutputRadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles CsvOutputRadioButton.CheckedChanged, FutureDbOutputRadioButton.CheckedChanged, SimpleCsvRadioButton.CheckedChanged
        Try
            'Write output destination prompt depending on selection of file or database
            Dim RadioButton = CType(sender, Windows.Forms.RadioButton)
            If Not RadioButton.Checked Then Exit Sub
            If ReferenceEquals(RadioButton, CsvOutputRadioButton) Then 'Formatted CSV option selected
                outputFileLabel.Text = "Output File Name (.fut)"
                deletePreviousContentCheckBox.Visible = False
            ElseIf ReferenceEquals(RadioButton, SimpleCsvRadioButton) Then 'Simple CSV option selected
                outputFileLabel.Text = "Output File Name (.csv)"
                deletePreviousContentCheckBox.Visible = False
            Else
                outputFileLabel.Text = "FUTURES database for output"
                ' The option to delete previous content applies only to database output, so it is
                ' shown only for that mode.
                deletePreviousContentCheckBox.Visible = True
            End If
        Catch ex As System.Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
