' Copies well-test rows from an external source database into a well-test spectre held in a
' FUTURES database. On load the dialog prefills its pickers from the active model and from saved
' user settings. Changing the FUTURES database either points both spectre pickers at that database
' or disables them. OK runs the whole import: it validates the source query, resolves the
' historical model, clears existing rows according to the chosen option, walks each well's tests
' in date order and batches the accepted rows through one SqlInsertion. It then updates the
' spectre's dates, properties and size, and deletes a locally resolved historical model on both
' the success and the failure path.
Imports FUTURES.Core

Friend Class LoadWellTestData

    Private m_doubleProfileControls As Collection

    ''' <summary>
    ''' The two database pickers and the historical picker open existing items, while the well-test
    ''' spectre picker uses SaveAs mode, matching GetOrCreateWellTestSpectre on OK.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
        OFMDatabaseBrowseControl.Initialize("OFMFiles", ftrBrowserMode.Open, "Specify source database address")
        FuturesDBBrowseControl.Initialize("Databases", ftrBrowserMode.Open, "Specify FUTURES database address")
        WelltestSpectreBrowseControl.Initialize(ftrBrowserMode.SaveAs, "", FUTUREDatabase.RecentFolderTypes.SaveSpectre, EvvezoBrowser.TypesToOpen.Spectres, False)
        HistoricalSpectreBrowseControl.Initialize(ftrBrowserMode.Open, "", FUTUREDatabase.RecentFolderTypes.LoadHistoricalSpectre, EvvezoBrowser.TypesToOpen.Spectres, False)
    End Sub

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        On Error Resume Next

        Close()

    End Sub

    ''' <summary>
    ''' Each validation step throws ApplicationException, which the Catch at the end reports, so any
    ''' failure leaves the dialog open. The user settings are saved as soon as the source query
    ''' returns a well, even if a later step fails.
    ''' </summary>
    Private Sub CommandButtonOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandButtonOK.Click
        ' These are sentinels for the min and max test dates. If no row is accepted, they stay
        ' unchanged and the spectre's dates are left as they were.
        Dim FirstDateOfTest As Date = Date.MaxValue
        Dim LastDateOfTest As Date = Date.MinValue
        ' TryResolveHistoricalModel fills both values; when histModelIsLocal is True the model is
        ' deleted on either exit path below.
        Dim histModel As Model = Nothing
        Dim histModelIsLocal As Boolean = False
        Try
            Dim theMouse As Cursor = Cursors.WaitCursor
            Utilities.SetMicePointers(theMouse)
            Dim theGenericDB As GenericDatabase = FUTUREApplication.Instance.GenericDatabaseFromAddress(OFMDatabaseBrowseControl.Text)
            If theGenericDB Is Nothing Then
                EvvezoTaskDialog.EvvezoMsgBox("Unable to connect to source database", MsgBoxStyle.Critical, "Evvezo FUTURES")
                ' Exit Sub skips the cursor reset near the end of the Try, so the cursor is
                ' restored here.
                Utilities.SetToDefaultCursor()
                Exit Sub
            End If
            Dim theQueryName As String = Trim(QueryNameTextBox.Text)
            ' The name is pasted straight into SQL text, and Trim has already removed outer
            ' spaces, so this rejects interior whitespace: "Well Tests" fails while "WellTests"
            ' passes.
            For i As Integer = 0 To theQueryName.ToCharArray().Length - 1
                If Char.IsWhiteSpace(theQueryName.ToCharArray()(i)) Then
                    Throw New ApplicationException("The query/view name cannot contain spaces")
                End If
            Next i
            ' DISTINCT with ORDER BY gives one row per well name in sorted order; these rows drive
            ' the outer loop.
            Dim StringUsedToCreateQueryAndTitle As String = "SELECT DISTINCT Well FROM " & theQueryName & " ORDER BY Well"
            Dim WellList As FutureRecordSet = theGenericDB.OpenReadOnlyRecordSet(StringUsedToCreateQueryAndTitle)
            If WellList.EOF Then
                Throw New ApplicationException("Query/View " & theQueryName & " was executed in the production database, but gave no results.")
            End If

            'We've passed all the checks. Store the values of the source and query name for next time.
            frmMainV2.Instance.MyFutureUserSettings.DatabaseForLoadingWellTestData = Trim(OFMDatabaseBrowseControl.Text)
            frmMainV2.Instance.MyFutureUserSettings.QueryNameForWellTestData = theQueryName
            WellList.MoveFirst()

            ' The FUTURES database address must name an existing file before it is opened.
            If Not System.IO.File.Exists(FuturesDBBrowseControl.Text) Then Throw New ApplicationException("Please specify a FUTURES database. '" & FuturesDBBrowseControl.Text & "' does not exist")
            Dim theFutureDB As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(FuturesDBBrowseControl.Text)
            Dim historicalSource As DatabaseRun = LoadWellTestFunctionality.GetHistoricalSource(theFutureDB, HistoricalSpectreBrowseControl.Text, HistoricalSpectreBrowseControl.DBItem)
            If historicalSource Is Nothing Then Throw New ApplicationException("Unable to find historical data (Model or Spectre) '" & HistoricalSpectreBrowseControl.Text & "'")
            If Not LoadWellTestFunctionality.TryResolveHistoricalModel(historicalSource, histModel, histModelIsLocal) Then
                Throw New ApplicationException("Unable to open historical model '" & HistoricalSpectreBrowseControl.Text & "'")
            End If
            Dim outputSpectre As DatabaseRun = LoadWellTestFunctionality.GetOrCreateWellTestSpectre(theFutureDB, WelltestSpectreBrowseControl.Text, WelltestSpectreBrowseControl.DBItem)
            ' Rows are staged against the output spectre's ID and sent in groups; the SubmitGroup
            ' after the loop sends whatever is still staged.
            Dim TheInsertion As SqlInsertion = LoadWellTestFunctionality.GetSqlInsertionString(theFutureDB, outputSpectre.ID)

            ' OptionDeleteAll clears every row of the run once, up front. optionDeleteWell clears
            ' one well at a time, optionOverwrite clears rows from the well's first test onward,
            ' and OptionKeep deletes nothing.
            If OptionDeleteAll.Checked Then
                theFutureDB.Execute("DELETE FROM CumulativesandPressures WHERE Run = '" & outputSpectre.ID & "'", True)
            End If

            Dim secondWellRecord As FutureRecordSet
            Dim nameOfWell As String
            Dim secondWellString As String
            Dim thirdStringUsed As String
            Dim latestProd As Date
            Dim thirdwellRecord As FutureRecordSet
            Dim datePointOfTest As Date
            Dim count As Integer
            Dim nameOfWellsWithNoHistory As String = ""
            Dim countWellsNoProd As Integer = 0

            While Not WellList.EOF
                nameOfWell = FUTURES.Core.Utilities.RemoveDBNullsFromString(WellList.Fields("Well").Value, "")
                secondWellString = "SELECT * FROM " & theQueryName & " WHERE Well = '" & nameOfWell.Replace("'", "''") & "' ORDER BY DateOfTest"
                secondWellRecord = theGenericDB.OpenReadOnlyRecordSet(secondWellString)
                If optionDeleteWell.Checked Then
                    theFutureDB.Execute("DELETE FROM CumulativesandPressures WHERE Run = '" & outputSpectre.ID & "' AND Name = '" & nameOfWell.Replace("'", "''") & "'", True)
                End If
                If optionOverwrite.Checked Then
                    ' The per-well query is ordered by DateOfTest, so the first record is the
                    ' earliest test. If the earliest test is day D, stored rows dated D or later
                    ' are deleted, and rows before D remain.
                    secondWellRecord.MoveFirst()
                    theFutureDB.Execute("DELETE FROM CumulativesandPressures WHERE Run = '" & outputSpectre.ID & "' AND Name = '" & nameOfWell.Replace("'", "''") & _
                    "' AND DatePoint >= " & theFutureDB.FormatDateForSQL(FUTURES.Core.Utilities.RemoveDBNullsFromDate(secondWellRecord.Fields("DateOfTest").Value, #1/1/1900#)), True)
                End If

                ' latestProd becomes the well's last stored DatePoint in this run, and only tests
                ' after it are inserted. With Keep, this adds only tests newer than the existing
                ' rows. With Overwrite, it is the last row left before the first test date.
                ' Otherwise it stays 1/1/1900.
                latestProd = #1/1/1900#
                If OptionKeep.Checked Or optionOverwrite.Checked Then
                    thirdStringUsed = "SELECT * FROM CumulativesandPressures WHERE " & _
                    "Name = '" & nameOfWell.Replace("'", "''") & "' AND " & _
                    "Run = '" & outputSpectre.ID & "' " & _
                    "ORDER BY DatePoint"
                    thirdwellRecord = theFutureDB.OpenReadOnlyRecordSet(thirdStringUsed)
                    If Not thirdwellRecord.EOF Then
                        thirdwellRecord.MoveLast()
                        latestProd = FUTURES.Core.Utilities.RemoveDBNullsFromDate(thirdwellRecord.Fields("DatePoint").Value, #1/1/1900#)
                    End If
                    thirdwellRecord.Close()
                    thirdwellRecord = Nothing
                End If

                Dim theCumulByDate As SetOfCumulativesOrRatesAsXYFns = Nothing
                ' Missing history only warns: theCumulByDate stays Nothing and the well's tests
                ' are still written. Only the last such name is kept, because a name is shown only
                ' when exactly one well lacks history.
                Dim production As DatabaseProductionProfile = LoadWellTestFunctionality.GetHistoricalProductionProfile(nameOfWell, histModel, historicalSource)
                If production Is Nothing OrElse production.NoDataFound Then
                    LogEntry.WriteToLog(nameOfWell & " - WARNING during Load Well Test data. This well has test data, but no loaded historical data.", False, Nothing, LogEntryTypes.Calculation_Warning)
                    countWellsNoProd += 1
                    nameOfWellsWithNoHistory = nameOfWell
                Else
                    theCumulByDate = production.CumulativesAsXYfnsOfTime
                End If

                ' Nothing for a Date is Date.MinValue. The variable holds the last accepted test
                ' date for this well and is reset for each well.
                Dim datestring As Date = Nothing

                While Not secondWellRecord.EOF
                    ' A null DateOfTest maps to 1/1/1900, which can never be later than
                    ' latestProd, so such rows are always skipped.
                    datePointOfTest = FUTURES.Core.Utilities.RemoveDBNullsFromDate(secondWellRecord.Fields("DateOfTest").Value, #1/1/1900#)
                    Dim theOilRate As Double = FUTURES.Core.Utilities.RemoveDBNulls(secondWellRecord.Fields("OilRate").Value, 0)
                    Dim theWaterRate As Double = FUTURES.Core.Utilities.RemoveDBNulls(secondWellRecord.Fields("WaterRate").Value, 0)
                    Dim theGasRate As Double = FUTURES.Core.Utilities.RemoveDBNulls(secondWellRecord.Fields("TotalGasRate").Value, 0)
                    Dim theLiftGasRate As Double = FUTURES.Core.Utilities.RemoveDBNulls(secondWellRecord.Fields("LiftGasRate").Value, 0)
                    Dim theFBHP As Double = FUTURES.Core.Utilities.RemoveDBNulls(secondWellRecord.Fields("FBHP").Value, 0)
                    Dim theFTHP As Double = FUTURES.Core.Utilities.RemoveDBNulls(secondWellRecord.Fields("FTHP").Value, 0)
                    ' Because the rows arrive in date order, a repeated date is taken only once.
                    ' With tests dated D, D and E, all after latestProd, the first D is accepted,
                    ' the second D fails the datestring check, and E is accepted.
                    If datePointOfTest > latestProd And datePointOfTest > datestring Then
                        datestring = datePointOfTest
                        If datePointOfTest < FirstDateOfTest Then FirstDateOfTest = datePointOfTest
                        If datePointOfTest > LastDateOfTest Then LastDateOfTest = datePointOfTest
                        'use this call to ensure consistency between Load Well Test and Output Data to Database routines.
                        LoadWellTestFunctionality.PopulateInsertStringForWellTest(TheInsertion, nameOfWell, datePointOfTest, theCumulByDate, theOilRate, theGasRate, theWaterRate, theLiftGasRate, theFBHP, theFTHP, FUTURES.Core.Utilities.RemoveDBNulls(secondWellRecord.Fields("Choke").Value, 0))
                        ' count counts the accepted rows across all wells; it later decides
                        ' whether dates are set and becomes the spectre size.
                        TheInsertion.SubmitCurrentValuesToGroup()

                        count = count + 1
                    End If
                    secondWellRecord.MoveNext()
                End While
                secondWellRecord.Close()
                WellList.MoveNext()
            End While

            'submit the final set of values.
            TheInsertion.SubmitGroup()

            WellList.Close()
            WellList = Nothing
            secondWellRecord = Nothing
            historicalSource = Nothing
            ' With no accepted row, the sentinel dates are never written and the spectre keeps its
            ' old dates.
            If count > 0 Then
                outputSpectre.SetStartDate(FirstDateOfTest)
                outputSpectre.SetEndDate(LastDateOfTest)
            End If
            ' The description records the source address and today's date.
            ' UpdateSizeOfSpectreOrForecastToDB gets only the rows added in this run.
            outputSpectre.WriteSpectrePropertiesToDB("Loaded from external database " & OFMDatabaseBrowseControl.Text & vbCr & "on " & Today.ToFUTUREStoredDateAndTimeFormat(), OFMDatabaseBrowseControl.Text)
            outputSpectre.SubmitProfilesWriteCompleteCommand()
            outputSpectre.UpdateSizeOfSpectreOrForecastToDB(count)
            ' Other views are told the database changed only after the spectre has been fully
            ' written.
            theFutureDB.RaiseGuiNeedsUpdatingEvent(Me)
            theMouse = Cursors.Default
            Utilities.SetMicePointers(theMouse)

            If countWellsNoProd > 0 Then
                Dim msg As String
                If countWellsNoProd = 1 Then
                    msg = "Well '" & nameOfWellsWithNoHistory & "' has test data, but no loaded historical data. "
                Else
                    msg = countWellsNoProd.ToString & " wells have test data, but no loaded historical data. See Session Log for details. "
                End If
                EvvezoTaskDialog.EvvezoMsgBox(msg, MsgBoxStyle.Exclamation, "Missing historical data")
            End If

            ' A locally resolved model is removed before the dialog closes. The Catch repeats this
            ' so an error does not leave it behind.
            If histModelIsLocal AndAlso histModel IsNot Nothing Then histModel.Delete()
            Close()

        Catch ex As Exception
            If histModelIsLocal AndAlso histModel IsNot Nothing Then histModel.Delete()
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The FUTURES database and spectre names are prefilled only when the active model was opened
    ''' from a database run; the ?. operator skips the block when there is no active model. The
    ''' source address and query name come from the settings that OK saves.
    ''' </summary>
    Private Sub LoadHistoricalData_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Dim theCurrentModel As Model = frmMainV2.Instance.GetActiveModel(True)

            If theCurrentModel?.DatabaseRunOpenedFrom(False) IsNot Nothing Then
                ' Setting this text presumably raises EntryChanged, which points the spectre
                ' pickers at the database.
                FuturesDBBrowseControl.Text = theCurrentModel.DatabaseRunOpenedFrom(False).Database.Address

                If theCurrentModel.WellTestSpectre IsNot Nothing Then Me.WelltestSpectreBrowseControl.Text = theCurrentModel.WellTestSpectre.LongName

                HistoricalSpectreBrowseControl.Text = theCurrentModel.LongName

            End If

            OFMDatabaseBrowseControl.Text = frmMainV2.Instance.MyFutureUserSettings.DatabaseForLoadingWellTestData
            QueryNameTextBox.Text = frmMainV2.Instance.MyFutureUserSettings.QueryNameForWellTestData
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' If the address does not resolve to a database, or resolving it throws, both spectre pickers
    ''' are disabled, so a spectre cannot be picked from a database that does not match the address.
    ''' </summary>
    Private Sub FuturesDBBrowseControl_EntryChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles FuturesDBBrowseControl.EntryChanged
        Try
            Dim theFutureDB As FUTUREDatabase
            theFutureDB = FUTUREApplication.Instance.FutureDatabaseFromAddress(Me.FuturesDBBrowseControl.Text)
            If theFutureDB IsNot Nothing Then
                Me.WelltestSpectreBrowseControl.SetDatabase(theFutureDB)
                Me.HistoricalSpectreBrowseControl.SetDatabase(theFutureDB)
                Me.WelltestSpectreBrowseControl.Enabled = True
                Me.HistoricalSpectreBrowseControl.Enabled = True
            Else
                Me.WelltestSpectreBrowseControl.Enabled = False
                Me.HistoricalSpectreBrowseControl.Enabled = False
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.WelltestSpectreBrowseControl.Enabled = False
            Me.HistoricalSpectreBrowseControl.Enabled = False
        End Try
    End Sub
End Class
