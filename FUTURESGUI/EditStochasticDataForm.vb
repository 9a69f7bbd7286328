' Lets the user edit a model's stochastic settings and estimate some of them from historical
' production. The settings are nine correlation coefficients (entity, lower group and top group
' levels for reserves, rates and time) and per-scenario and per-forecast probability values. Load
' copies values from the Model into text boxes and two grids, tagging each grid row with its
' Scenario or ForecastDefinition. The validation handlers check entries as they are typed, and the
' OK handler checks the scenario rows as a set before writing everything back. All handlers share
' the m_initialising flag, so values filled in by Load are neither validated nor converted. The
' two estimate buttons only fill text boxes, so estimates reach the model only through OK.
Imports FUTURES.Core
Imports System.Collections.Concurrent
Imports System.Threading

Friend Class EditStochasticDataForm

    ''' <summary>
    ''' True while the form fills its own controls. The validation and value-changed handlers exit
    ''' early while it is set, because filling grid cells raises CellValueChanged. If Load raises an
    ''' exception partway through, it stays True and those handlers stay idle.
    ''' </summary>
    Private m_initialising As Boolean = True
    ''' <summary>
    ''' The model being edited. Only Load reads it for display and only the OK handler writes to it,
    ''' so closing by Cancel leaves it exactly as it was.
    ''' </summary>
    Private m_Run As Model

    Public Sub New(ByVal ParentRun As Model)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent because the font is applied to controls that must already
        ' exist.
        FUTURES.GUI.FormTools.ApplyOSFont(Me)
        ' Add any initialization after the InitializeComponent() call.
        m_Run = ParentRun
        ' Cleared here, but Load sets it again while it fills the controls.
        m_initialising = False

    End Sub

    ''' <summary>
    ''' Fills every control from m_Run, so the constructor must already have stored m_Run. On an
    ''' exception the error goes to ErrorsFromGUI and the form stays open with whatever had been
    ''' filled so far.
    ''' </summary>
    Private Sub EditStochasticDataForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            m_initialising = True

            EntityReservesCorrelationTextBox.Text = m_Run.ConvertFromFieldToGuiUnitsString(m_Run.EntityReservesCorrelation, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
            LowerGroupReservesCorrelationTextBox.Text = m_Run.ConvertFromFieldToGuiUnitsString(m_Run.LowerGroupReservesCorrelation, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
            TopGroupReservesCorrelationTextBox.Text = m_Run.ConvertFromFieldToGuiUnitsString(m_Run.TopGroupReservesCorrelation, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)

            EntityRatesCorrelationTextBox.Text = m_Run.ConvertFromFieldToGuiUnitsString(m_Run.EntityRatesCorrelation, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
            LowerGroupRatesCorrelationTextBox.Text = m_Run.ConvertFromFieldToGuiUnitsString(m_Run.LowerGroupRatesCorrelation, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
            TopGroupRatesCorrelationTextBox.Text = m_Run.ConvertFromFieldToGuiUnitsString(m_Run.TopGroupRatesCorrelation, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)

            EntityTimeCorrelationTextBox.Text = m_Run.ConvertFromFieldToGuiUnitsString(m_Run.EntityTimeCorrelation, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
            LowerGroupTimeCorrelationTextBox.Text = m_Run.ConvertFromFieldToGuiUnitsString(m_Run.LowerGroupTimeCorrelation, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
            TopGroupTimeCorrelationTextBox.Text = m_Run.ConvertFromFieldToGuiUnitsString(m_Run.TopGroupTimeCorrelation, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)

            ' Setting RowCount first creates one row per scenario, so rows and cells can be
            ' addressed by index and row i always matches m_Run.Scenarios(i).
            ScenariosDGV.RowCount = m_Run.Scenarios.Count
            Dim aScen As Scenario
            For i As Integer = 0 To m_Run.Scenarios.Count - 1
                aScen = m_Run.Scenarios(i)
                ScenariosDGV.Rows(i).Tag = aScen ' so that we can link back to Entity in the model when updating
                ' Column 0 holds the name and columns 1 to 3 hold the reserves, rates and
                ' durations probabilities. The cell handlers and the OK handler rely on this
                ' column order.
                ScenariosDGV.Item(0, i).Value = aScen.ScenarioName
                ScenariosDGV.Item(1, i).Value = m_Run.ConvertFromFieldToGuiUnitsString(aScen.ReservesProbability, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
                ScenariosDGV.Item(2, i).Value = m_Run.ConvertFromFieldToGuiUnitsString(aScen.RatesProbability, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
                ScenariosDGV.Item(3, i).Value = m_Run.ConvertFromFieldToGuiUnitsString(aScen.DurationsProbability, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
            Next

            ' The forecasts grid uses the same layout: name in column 0 and the three sum
            ' probabilities in columns 1 to 3, so one set of cell handlers serves both grids.
            ForecastsDGV.RowCount = m_Run.ForecastDefinitions.Count
            Dim aFcst As ForecastDefinition
            For i As Integer = 0 To m_Run.ForecastDefinitions.Count - 1
                aFcst = m_Run.ForecastDefinitions(i)
                ForecastsDGV.Rows(i).Tag = aFcst ' so that we can link back to Entity in the model when updating
                ForecastsDGV.Item(0, i).Value = aFcst.Name
                ForecastsDGV.Item(1, i).Value = m_Run.ConvertFromFieldToGuiUnitsString(aFcst.ReservesSumProbability, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
                ForecastsDGV.Item(2, i).Value = m_Run.ConvertFromFieldToGuiUnitsString(aFcst.RatesSumProbability, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
                ForecastsDGV.Item(3, i).Value = m_Run.ConvertFromFieldToGuiUnitsString(aFcst.DurationsSumProbability, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
            Next

            ' Reached only if every value loaded without error. From here on, user edits are
            ' validated and converted.
            m_initialising = False

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Checks first and writes second. Because the duplicate check runs before anything is
    ''' assigned, a rejected OK leaves the model unchanged and the form open for correction.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try

            ' Validate inputs as sets:
            Dim resProb As Double
            Dim ratesProb As Double
            Dim durnProb As Double
            Dim resProb_2 As Double
            Dim ratesProb_2 As Double
            Dim durnProb_2 As Double
            ' Compares each pair of scenario rows once, because j starts at i + 1. For n rows this
            ' makes n(n-1)/2 comparisons; for example, 4 rows give 6. Forecast rows are not part
            ' of this check.
            For i As Integer = 0 To ScenariosDGV.RowCount - 1

                resProb = m_Run.ConvertFromGuiStringToFieldUnits(ScenariosDGV.Item(1, i).Value, PhysicalQuantityList.ftOther)
                ratesProb = m_Run.ConvertFromGuiStringToFieldUnits(ScenariosDGV.Item(2, i).Value, PhysicalQuantityList.ftOther)
                durnProb = m_Run.ConvertFromGuiStringToFieldUnits(ScenariosDGV.Item(3, i).Value, PhysicalQuantityList.ftOther)

                For j As Integer = i + 1 To ScenariosDGV.RowCount - 1

                    resProb_2 = m_Run.ConvertFromGuiStringToFieldUnits(ScenariosDGV.Item(1, j).Value, PhysicalQuantityList.ftOther)
                    ratesProb_2 = m_Run.ConvertFromGuiStringToFieldUnits(ScenariosDGV.Item(2, j).Value, PhysicalQuantityList.ftOther)
                    durnProb_2 = m_Run.ConvertFromGuiStringToFieldUnits(ScenariosDGV.Item(3, j).Value, PhysicalQuantityList.ftOther)

                    ' A pair is rejected if any single column matches. For example, two rows with
                    ' reserves 0.1 and 0.1 fail even when their rates and durations differ. Values
                    ' that convert to NaN are not counted as matches.
                    If (resProb = resProb_2 And Not Double.IsNaN(resProb)) Or (ratesProb = ratesProb_2 And Not Double.IsNaN(ratesProb)) Or (durnProb = durnProb_2 And Not Double.IsNaN(durnProb)) Then
                        MsgBox("Error - it is not possible for two Scenarios to have the same reserves cumulative probability values (and similarly for rates and durations).", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                Next
            Next

            ' Set only after the duplicate check has passed, so an OK that the check rejects
            ' leaves this flag as it was.
            IsClosingFromOkOrCancelButton = True
            ' The correlations are written from the text boxes as they stand. Their Validating
            ' handler keeps them in the range above -1 up to 1 whenever the user has left a box
            ' after editing it.
            m_Run.EntityReservesCorrelation = m_Run.ConvertFromGuiStringToFieldUnits(EntityReservesCorrelationTextBox.Text, PhysicalQuantityList.ftOther)
            m_Run.LowerGroupReservesCorrelation = m_Run.ConvertFromGuiStringToFieldUnits(LowerGroupReservesCorrelationTextBox.Text, PhysicalQuantityList.ftOther)
            m_Run.TopGroupReservesCorrelation = m_Run.ConvertFromGuiStringToFieldUnits(TopGroupReservesCorrelationTextBox.Text, PhysicalQuantityList.ftOther)

            m_Run.EntityRatesCorrelation = m_Run.ConvertFromGuiStringToFieldUnits(EntityRatesCorrelationTextBox.Text, PhysicalQuantityList.ftOther)
            m_Run.LowerGroupRatesCorrelation = m_Run.ConvertFromGuiStringToFieldUnits(LowerGroupRatesCorrelationTextBox.Text, PhysicalQuantityList.ftOther)
            m_Run.TopGroupRatesCorrelation = m_Run.ConvertFromGuiStringToFieldUnits(TopGroupRatesCorrelationTextBox.Text, PhysicalQuantityList.ftOther)

            m_Run.EntityTimeCorrelation = m_Run.ConvertFromGuiStringToFieldUnits(EntityTimeCorrelationTextBox.Text, PhysicalQuantityList.ftOther)
            m_Run.LowerGroupTimeCorrelation = m_Run.ConvertFromGuiStringToFieldUnits(LowerGroupTimeCorrelationTextBox.Text, PhysicalQuantityList.ftOther)
            m_Run.TopGroupTimeCorrelation = m_Run.ConvertFromGuiStringToFieldUnits(TopGroupTimeCorrelationTextBox.Text, PhysicalQuantityList.ftOther)

            Dim aScen As Scenario
            For i As Integer = 0 To ScenariosDGV.RowCount - 1

                ' The Tag is the Scenario that Load attached to this row. Rows without a Tag are
                ' skipped instead of failing.
                aScen = ScenariosDGV.Rows(i).Tag
                If Not (aScen Is Nothing) Then
                    aScen.ReservesProbability = m_Run.ConvertFromGuiStringToFieldUnits(ScenariosDGV.Item(1, i).Value, PhysicalQuantityList.ftOther)
                    aScen.RatesProbability = m_Run.ConvertFromGuiStringToFieldUnits(ScenariosDGV.Item(2, i).Value, PhysicalQuantityList.ftOther)
                    aScen.DurationsProbability = m_Run.ConvertFromGuiStringToFieldUnits(ScenariosDGV.Item(3, i).Value, PhysicalQuantityList.ftOther)
                    ' Called only after all three probabilities of this scenario have been
                    ' assigned, so it works from the new values.
                    aScen.AutoFitAllDeclineIfNecessary()
                End If

            Next

            Dim aFcst As ForecastDefinition
            For i As Integer = 0 To ForecastsDGV.RowCount - 1

                ' Same Tag link as for scenarios, here to the ForecastDefinition that Load stored
                ' in the row.
                aFcst = ForecastsDGV.Rows(i).Tag
                If Not (aFcst Is Nothing) Then
                    aFcst.ReservesSumProbability = m_Run.ConvertFromGuiStringToFieldUnits(ForecastsDGV.Item(1, i).Value, PhysicalQuantityList.ftOther)
                    aFcst.RatesSumProbability = m_Run.ConvertFromGuiStringToFieldUnits(ForecastsDGV.Item(2, i).Value, PhysicalQuantityList.ftOther)
                    aFcst.DurationsSumProbability = m_Run.ConvertFromGuiStringToFieldUnits(ForecastsDGV.Item(3, i).Value, PhysicalQuantityList.ftOther)
                End If

            Next

            ' Reached only if every write succeeded. An exception partway through goes to
            ' ErrorsFromGUI, leaves the values already assigned in the model, and keeps the form
            ' open.
            Me.Close()

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all nine correlation boxes. It accepts values above -1 and up to 1: -1 is
    ''' rejected, while 1 and 0.35 are accepted. Setting e.Cancel keeps the focus in the box until
    ''' the entry is fixed.
    ''' </summary>
    Private Sub correlationsTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EntityReservesCorrelationTextBox.Validating, EntityRatesCorrelationTextBox.Validating, EntityTimeCorrelationTextBox.Validating, LowerGroupReservesCorrelationTextBox.Validating, LowerGroupRatesCorrelationTextBox.Validating, LowerGroupTimeCorrelationTextBox.Validating, TopGroupReservesCorrelationTextBox.Validating, TopGroupRatesCorrelationTextBox.Validating, TopGroupTimeCorrelationTextBox.Validating

        Try
            If m_initialising Then Exit Sub

            Dim aTextBox As TextBox = sender
            Dim aVal As Double
            ' TryParse reads the text with the current culture. OrElse makes text that is not a
            ' number fail before the range tests run on an unset value.
            If Not Double.TryParse(aTextBox.Text, aVal) OrElse aVal > 1 OrElse aVal <= -1 Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("Please enter a value greater than -1 and less than or equal to 1.", "Invalid Correlation Coefficient", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                e.Cancel = True
            Else
                ' Writes the parsed number back as text, so the box shows its normalised form; for
                ' example, "0.50" becomes "0.5".
                aTextBox.Text = aVal
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Handles cell edits in both grids. The two grids share one column layout, so the same rules
    ''' apply to their probability columns.
    ''' </summary>
    Private Sub dgv_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles ForecastsDGV.CellValidating, ScenariosDGV.CellValidating

        Try

            If m_initialising Then Exit Sub
            Dim aDgv As EvvezoDataGridView = sender

            ' Read-only cells cannot be edited, so there is nothing to check.
            If aDgv.Item(e.ColumnIndex, e.RowIndex).ReadOnly Then Exit Sub

            Select Case e.ColumnIndex

                Case 0
                    ' nothing to do - not Validating
                Case 1, 2, 3

                    ' A blank cell passes. Any other value must be a number, read as the value-changed
                    ' handler stores it, so text that is not a number is rejected before the 0 to 1
                    ' range is checked.
                    If Not String.IsNullOrWhiteSpace(e.FormattedValue) Then
                        ' Text that is not numeric is mapped to -1 only because -1 lies outside 0
                        ' to 1 and so fails the test below. For example, "abc" becomes -1 and is
                        ' rejected, "0.7" is accepted, and "1.2" is rejected.
                        Dim aVal = If(IsNumeric(e.FormattedValue), Core.Utilities.ftCDbl(e.FormattedValue), -1)
                        If aVal > 1 Or aVal < 0 Then
                            EvvezoTaskDialog.EvvezoMessageBox.Show("Please enter a value less than or equal to 1, or press <Esc> to cancel.", "Edit Stochastic Calculations", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            e.Cancel = True
                        End If
                    End If

            End Select

        Catch ex As Exception ' sender might not be a EvvezoDataGridView
            ' Cancelling on any error keeps the cell in edit mode instead of committing a value
            ' that was never checked.
            e.Cancel = True
            ErrorsFromGUI(True, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Turns committed text in columns 1 to 3 into a Double stored in the cell, so later reads get
    ''' numbers.
    ''' </summary>
    Private Sub dgv_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles ForecastsDGV.CellValueChanged, ScenariosDGV.CellValueChanged

        Try

            If m_initialising Then Exit Sub
            Dim aDGV As EvvezoDataGridView = sender
            ' This is called every time a change is triggered, even when the value is not changed. It may be called more than once for each change.

            Select Case e.ColumnIndex

                Case 0
                    ' nothing to do - not validating
                Case 1, 2, 3
                    ' A blank cell is left blank instead of being converted.
                    If String.IsNullOrWhiteSpace(aDGV.Item(e.ColumnIndex, e.RowIndex).Value) Then Exit Sub
                    If TypeOf aDGV.Item(e.ColumnIndex, e.RowIndex).Value Is Double Then Exit Sub ' Mono raises it even for an unchanged value
                    ' This assignment raises CellValueChanged again. In that second call the cell
                    ' already holds a Double, so the check above ends it and each edit is
                    ' converted only once.
                    aDGV.Item(e.ColumnIndex, e.RowIndex).Value = Core.Utilities.ftCDbl(aDGV.Item(e.ColumnIndex, e.RowIndex).Value)
            End Select

        Catch ex As Exception ' sender might not be a EvvezoDataGridView
            ErrorsFromGUI(True, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only sets the flag. Nothing is written back, so every edit in the form, including any
    ''' estimated correlations, is discarded.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            IsClosingFromOkOrCancelButton = True
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Estimates reserves correlations at three levels and writes each weighted average into the
    ''' matching text box: wells within each reservoir into the entity box, reservoirs within each
    ''' field into the lower group box, and fields across the run into the top group box. Each
    ''' coefficient comes from a CorrelationEstimate over two dated autofit-EUR histories. corrCount
    ''' runs across all three levels. A summary dialog then reports the total and the elapsed time,
    ''' and a chart shows every coefficient together with the three means.
    ''' </summary>
    Private Sub EstimateReservesCorrelationsButton_Click(sender As Object, e As EventArgs) Handles EstimateReservesCorrelationsButton.Click

        Try

            ' Evaluate reserves correlations
            Dim weightedAverageWellsEntityReservesCorrelations As New BlockingCollection(Of Double)
            ' Running totals of weight and of weight times coefficient across all reservoirs. The
            ' run-wide value is therefore weighted by each pair, not by each reservoir.
            Dim wellsResSum As Double = 0
            Dim wellsResCorrWeightedSum As Double = 0
            Dim wellsReservesCorrelation As Double
            Dim corrCount As Integer = 0
            ' Holds corrCount as it stood at the last logged group, so corrCount minus this value
            ' gives the count shown in each log entry. A group whose weight sum is not positive is
            ' not logged, so its coefficients count toward the next logged group.
            Dim prevCorrCount As Integer = 0
            Dim newWeight As Integer
            Dim entityCorrelationLogMessage As String = Nothing
            Dim historicalDataString As String
            Dim sw As New Stopwatch
            sw.Start()
            ' Restored both at the end of the method and in the Catch block, so an error does not
            ' leave the wait cursor showing.
            SetMicePointers(Cursors.WaitCursor) ' change mice to hourglass

            ' Wells in the same reservoir
            For Each aReservoir As Reservoir In m_Run.Reservoirs

                ' Per-reservoir sums, reset for each reservoir and updated by all parallel
                ' iterations of that reservoir.
                Dim resSum As Double = 0
                Dim resCorrWeightedSum As Double = 0

                ' One iteration per well runs in parallel, and each compares its well with every
                ' other well in the same reservoir.
                Parallel.ForEach(aReservoir.WellSegments,
                             Sub(xWell As Well)
                                 If xWell.HistoricalProductionExistsAtRunStart Then
                                     For Each otherWell As Well In aReservoir.WellSegments
                                         ' The name ordering keeps each unordered pair once and
                                         ' never pairs a well with itself. For example, wells A, B
                                         ' and C give (B,A), (C,A) and (C,B): three coefficients.
                                         ' Two wells with equal names are never paired. Only wells
                                         ' that have historical production at the start of the run
                                         ' are used.
                                         If otherWell.Name < xWell.Name And otherWell.HistoricalProductionExistsAtRunStart Then

                                             ' work out correlation co-efficient
                                             ' uses CorrelationEstimate class - with Weight property for weighted averages of multiple calculations
                                             Dim aCorrCoef As New CorrelationEstimate
                                             ' Correlates the two wells' autofit EUR histories
                                             ' over their own date arrays. A NaN result is dropped
                                             ' and adds nothing to the sums or the count.
                                             aCorrCoef.CalculateFromTimeSeries(xWell.HistoricalProductionProfile.DatesArray, xWell.HistoricalAutofitEURs, otherWell.HistoricalProductionProfile.DatesArray, otherWell.HistoricalAutofitEURs, True)
                                             If Not Double.IsNaN(aCorrCoef.CorrelationValue) Then
                                                 ' BlockingCollection accepts Add calls from several
                                                 ' threads at once. It gathers every raw coefficient
                                                 ' for the chart.
                                                 weightedAverageWellsEntityReservesCorrelations.Add(aCorrCoef.CorrelationValue)
                                                 ' Parallel iterations add to these shared locals
                                                 ' concurrently, so the sums go through
                                                 ' IncrementDouble_ThreadSafe and the count through
                                                 ' Interlocked instead of plain addition.
                                                 IncrementDouble_ThreadSafe(resSum, aCorrCoef.Weight)
                                                 IncrementDouble_ThreadSafe(resCorrWeightedSum, aCorrCoef.CorrelationValue * aCorrCoef.Weight)
                                                 Interlocked.Increment(corrCount)
                                             End If
                                         End If
                                     Next
                                 End If
                             End Sub)

                ' if calculated weighted average then log it
                If resSum > 0 Then
                    ' Parallel.ForEach has returned, so every increment is complete. For example,
                    ' coefficients 0.5 with weight 10 and 0.2 with weight 30 give 11 / 40 = 0.275.
                    Dim resCorrelation As Double = resCorrWeightedSum / resSum
                    newWeight = corrCount - prevCorrCount
                    prevCorrCount = corrCount
                    Dim logEntryStr As String = "Average correlation coefficient (of " & newWeight.ToString & ") for historical well reserves = " & resCorrelation.ToString("G4")
                    ' Logged against the reservoir itself, so the session log shows one entry per
                    ' reservoir that produced a positive weight.
                    Dim aLogEntry As New LogEntry With {.AboutEntity = aReservoir, .EntryType = LogEntryTypes.Information, .TextOfEntry = logEntryStr}
                    aLogEntry.WriteAndClear()
                    ' Only reservoirs with a positive weight sum feed the run-wide totals.
                    wellsResSum = wellsResSum + resSum
                    wellsResCorrWeightedSum = wellsResCorrWeightedSum + resCorrWeightedSum
                End If
            Next

            ' Closes the collection to further Add calls before it is handed to the chart.
            weightedAverageWellsEntityReservesCorrelations.CompleteAdding()

            ' if calculated weighted average then display it in the text box
            If wellsResSum > 0 Then
                ' For example, reservoir R1 with weighted sum 3 and weight 10 (average 0.3) and R2
                ' with 4 and 5 (average 0.8) give 7 / 15 ≈ 0.47, not 0.55, the plain mean of the
                ' two averages.
                wellsReservesCorrelation = wellsResCorrWeightedSum / wellsResSum
                ' Shown to two decimals. Only the text box changes here; the model receives the
                ' value only if OK is pressed.
                EntityReservesCorrelationTextBox.Text = wellsReservesCorrelation.ToString("F2")
            Else
                ' If no wells had historical data then give up
                wellsReservesCorrelation = Double.NaN
                ' NaN is passed to the chart as this level's mean, the text box keeps its previous
                ' value, and the note is collected for the final dialog.
                entityCorrelationLogMessage = entityCorrelationLogMessage & "Unable to evaluate historical reserves correlation between wells in the same reservoir. "
            End If


            ' Other reservoirs within a field
            Dim weightedAverageReservoirsFieldReservesCorrelations As New BlockingCollection(Of Double)
            Dim reservoirsResSum As Double = 0
            Dim reservoirsResCorrWeightedSum As Double = 0
            Dim reservoirsReservesCorrelation As Double
            ' The same scheme one level up: reservoirs are paired within each field and the result
            ' is logged against the field.
            For Each aField In m_Run.HCFields

                Dim resCorrSum As Double = 0
                Dim resCorrWeightedSum As Double = 0

                Parallel.ForEach(aField.Reservoirs,
                             Sub(xRes As Reservoir)
                                 ' At this level a reservoir qualifies when its historical profile
                                 ' does not report NoDataFound, rather than through the well-level
                                 ' flag.
                                 If Not xRes.HistoricalProductionProfile.NoDataFound Then
                                     For Each otherRes As Reservoir In aField.Reservoirs
                                         ' The same name ordering as the well level, so each pair
                                         ' of reservoirs in a field is counted once.
                                         If otherRes.Name < xRes.Name And Not otherRes.HistoricalProductionProfile.NoDataFound Then

                                             ' work out correlation co-efficient
                                             ' uses CorrelationEstimate class - with Weight property for weighted averages of multiple calculations
                                             Dim aCorr As New CorrelationEstimate
                                             aCorr.CalculateFromTimeSeries(xRes.HistoricalProductionProfile.DatesArray, xRes.HistoricalAutofitEURs, otherRes.HistoricalProductionProfile.DatesArray, otherRes.HistoricalAutofitEURs, True)
                                             If Not Double.IsNaN(aCorr.CorrelationValue) Then
                                                 weightedAverageReservoirsFieldReservesCorrelations.Add(aCorr.CorrelationValue)
                                                 IncrementDouble_ThreadSafe(resCorrSum, aCorr.Weight)
                                                 IncrementDouble_ThreadSafe(resCorrWeightedSum, aCorr.CorrelationValue * aCorr.Weight)
                                                 ' corrCount carries on from the well level, so the
                                                 ' final total covers both levels.
                                                 Interlocked.Increment(corrCount)
                                             End If

                                         End If
                                     Next
                                 End If
                             End Sub)

                ' if calculated weighted average then log it
                If resCorrSum > 0 Then
                    Dim resCorrelation As Double = resCorrWeightedSum / resCorrSum
                    newWeight = corrCount - prevCorrCount
                    prevCorrCount = corrCount
                    Dim logEntryStr As String = "Average correlation coefficient (of " & newWeight.ToString & ") for historical reservoir reserves = " & resCorrelation.ToString("G4")
                    Dim aLogEntry As New LogEntry With {.AboutEntity = aField, .EntryType = LogEntryTypes.Information, .TextOfEntry = logEntryStr}
                    aLogEntry.WriteAndClear()
                    reservoirsResSum = reservoirsResSum + resCorrSum
                    reservoirsResCorrWeightedSum = reservoirsResCorrWeightedSum + resCorrWeightedSum
                End If

            Next

            weightedAverageReservoirsFieldReservesCorrelations.CompleteAdding()

            ' if calculated weighted average then display it in the text box
            If reservoirsResSum > 0 Then
                reservoirsReservesCorrelation = reservoirsResCorrWeightedSum / reservoirsResSum
                ' The weighted average over all qualifying fields goes into the lower group box.
                LowerGroupReservesCorrelationTextBox.Text = reservoirsReservesCorrelation.ToString("F2")
            Else
                ' If there was no historical data then give up
                reservoirsReservesCorrelation = Double.NaN
                entityCorrelationLogMessage = entityCorrelationLogMessage & "Unable to evaluate historical reserves correlation between reservoirs in the same field. "
            End If

            ' Fields within the run
            Dim aCorrCollection As New BlockingCollection(Of Double)
            ' The field level runs sequentially, so plain additions are enough. All pairs form one
            ' group with a single log entry against the run.
            Dim fieldsResSum As Double = 0
            Dim fieldsResCorrWeightedSum As Double = 0
            Dim weightedAverageFieldsReservesCorrelations As Double
            For Each aField In m_Run.HCFields
                If Not aField.HistoricalProductionProfile.NoDataFound Then
                    For Each otherField In m_Run.HCFields

                        ' Work out correlation co-efficient.
                        ' Uses CorrelationEstimate class - with Weight property for weighted averages of multiple calculations
                        If otherField.Name < aField.Name And Not otherField.HistoricalProductionProfile.NoDataFound Then
                            Dim aCorr As New CorrelationEstimate
                            ' Correlates the two fields' autofit EUR histories over their own date
                            ' arrays; NaN results are skipped as at the other levels.
                            aCorr.CalculateFromTimeSeries(aField.HistoricalProductionProfile.DatesArray, aField.HistoricalAutofitEURs, otherField.HistoricalProductionProfile.DatesArray, otherField.HistoricalAutofitEURs, True)
                            If Not Double.IsNaN(aCorr.CorrelationValue) Then
                                aCorrCollection.Add(aCorr.CorrelationValue)
                                fieldsResSum = fieldsResSum + aCorr.Weight
                                fieldsResCorrWeightedSum = fieldsResCorrWeightedSum + aCorr.CorrelationValue * aCorr.Weight
                                corrCount = corrCount + 1
                            End If
                        End If
                    Next
                End If
            Next

            aCorrCollection.CompleteAdding()

            ' if calculated weighted average then display it in the text box
            If fieldsResSum > 0 Then
                weightedAverageFieldsReservesCorrelations = fieldsResCorrWeightedSum / fieldsResSum
                ' The count since the last logged reservoir group, which covers the field pairs
                ' found here.
                newWeight = corrCount - prevCorrCount
                prevCorrCount = corrCount

                Dim logEntryStr As String = "Average correlation coefficient (of " & newWeight.ToString() & ") for historical field reserves = " & weightedAverageFieldsReservesCorrelations.ToString("G4")
                Dim aLogEntry As New LogEntry With {.AboutRun = m_Run, .EntryType = LogEntryTypes.Information, .TextOfEntry = logEntryStr}
                aLogEntry.WriteAndClear()

                ' The top group box receives the run-wide field correlation.
                TopGroupReservesCorrelationTextBox.Text = weightedAverageFieldsReservesCorrelations.ToString("F2")
            Else
                ' If only one field was entered then give up
                weightedAverageFieldsReservesCorrelations = Double.NaN
                ' Reached when no field pair produced a positive weight, for example when fewer
                ' than two fields have historical data.
                entityCorrelationLogMessage = entityCorrelationLogMessage & "Unable to evaluate historical reserves correlation between fields. "
            End If

            ' Called once, after all three levels have read the historical data.
            m_Run.RequireRefreshOfHistoricalDataUsedForCorrelations()

            SetMicePointers(Cursors.Default)
            sw.Stop()
            ' Reports the total over all three levels and the elapsed seconds to three significant
            ' digits, followed after a line feed by any collected failure notes.
            historicalDataString = "Evaluated " & corrCount.ToString & " correlation co-efficients in " & sw.Elapsed.TotalSeconds.ToString("G3") & " secs. See Session Log for further details. " & vbLf & entityCorrelationLogMessage
            EvvezoTaskDialog.EvvezoMsgBox(historicalDataString, MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")

            ' Runs after the summary dialog closes. Any of the three means may be NaN when its
            ' level found no usable pairs.
            ShowPlot(weightedAverageWellsEntityReservesCorrelations, weightedAverageReservoirsFieldReservesCorrelations, aCorrCollection, wellsReservesCorrelation, reservoirsReservesCorrelation, weightedAverageFieldsReservesCorrelations)

        Catch ex As Exception
            SetMicePointers(Cursors.Default)
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the reserves estimate with the same three levels, pair selection, weighting and
    ''' logging, but correlates HistoricalLiquidRatesPerWell series and fills the three rates text
    ''' boxes. It does not call RequireRefreshOfHistoricalDataUsedForCorrelations.
    ''' </summary>
    Private Sub EstimateRateCorrelationsButton_Click(sender As Object, e As EventArgs) Handles EstimateRateCorrelationsButton.Click

        Try

            ' Evaluate rates correlations
            Dim weightedAverageWellsEntityRatesCorrelations As New BlockingCollection(Of Double)
            Dim wellsRateSum As Double = 0
            Dim wellsRateCorrWeightedSum As Double = 0
            Dim wellsRatesCorrelation As Double
            ' Counts coefficients across all three levels for the summary dialog; prevCorrCount
            ' splits it into the per-group counts that appear in the log.
            Dim corrCount As Integer = 0
            Dim prevCorrCount As Integer = 0
            Dim newWeight As Integer
            Dim entityCorrelationLogMessage As String = Nothing
            Dim historicalDataString As String
            Dim sw As New Stopwatch
            sw.Start()
            SetMicePointers(Cursors.WaitCursor) ' change mice to hourglass

            ' Wells in the same reservoir
            For Each aReservoir As Reservoir In m_Run.Reservoirs

                Dim resSum As Double = 0
                Dim resCorrWeightedSum As Double = 0

                ' Parallel over the wells of one reservoir, as in the reserves estimate, so the
                ' sums below also go through thread-safe increments.
                Parallel.ForEach(aReservoir.WellSegments,
                             Sub(xWell As Well)
                                 If xWell.HistoricalProductionExistsAtRunStart Then
                                     For Each otherWell As Well In aReservoir.WellSegments
                                         If otherWell.Name < xWell.Name And otherWell.HistoricalProductionExistsAtRunStart Then

                                             ' work out correlation co-efficient
                                             ' uses CorrelationEstimate class - with Weight property for weighted averages of multiple calculations
                                             Dim aCorrCoef As New CorrelationEstimate
                                             ' The only change from the reserves well level: each
                                             ' well's liquid rate per well history is correlated
                                             ' instead of its autofit EURs.
                                             aCorrCoef.CalculateFromTimeSeries(xWell.HistoricalProductionProfile.DatesArray, xWell.HistoricalLiquidRatesPerWell, otherWell.HistoricalProductionProfile.DatesArray, otherWell.HistoricalLiquidRatesPerWell, True)
                                             If Not Double.IsNaN(aCorrCoef.CorrelationValue) Then
                                                 weightedAverageWellsEntityRatesCorrelations.Add(aCorrCoef.CorrelationValue)
                                                 IncrementDouble_ThreadSafe(resSum, aCorrCoef.Weight)
                                                 IncrementDouble_ThreadSafe(resCorrWeightedSum, aCorrCoef.CorrelationValue * aCorrCoef.Weight)
                                                 Interlocked.Increment(corrCount)
                                             End If
                                         End If
                                     Next
                                 End If
                             End Sub)

                ' if calculated weighted average then log it
                If resSum > 0 Then
                    ' Weighted average for this reservoir only, for the log. The run-wide value is
                    ' built from the summed totals below.
                    Dim rateCorrelation As Double = resCorrWeightedSum / resSum
                    newWeight = corrCount - prevCorrCount
                    prevCorrCount = corrCount
                    Dim logEntryStr As String = "Average correlation coefficient (of " & newWeight.ToString & ") for historical well rates = " & rateCorrelation.ToString("G4")
                    Dim aLogEntry As New LogEntry With {.AboutEntity = aReservoir, .EntryType = LogEntryTypes.Information, .TextOfEntry = logEntryStr}
                    aLogEntry.WriteAndClear()
                    wellsRateSum = wellsRateSum + resSum
                    wellsRateCorrWeightedSum = wellsRateCorrWeightedSum + resCorrWeightedSum
                End If
            Next

            weightedAverageWellsEntityRatesCorrelations.CompleteAdding()

            ' if calculated weighted average then display it in the text box
            If wellsRateSum > 0 Then
                wellsRatesCorrelation = wellsRateCorrWeightedSum / wellsRateSum
                ' Shown to two decimals in the entity rates box and applied to the model only on
                ' OK.
                EntityRatesCorrelationTextBox.Text = wellsRatesCorrelation.ToString("F2")
            Else
                ' If no wells had historical data then give up
                wellsRatesCorrelation = Double.NaN
                entityCorrelationLogMessage = entityCorrelationLogMessage & "Unable to evaluate historical rates correlation between wells in the same reservoir. "
            End If


            ' Other reservoirs within a field
            Dim weightedAverageReservoirsFieldRatesCorrelations As New BlockingCollection(Of Double)
            Dim reservoirsRateSum As Double = 0
            Dim reservoirsRateCorrWeightedSum As Double = 0
            Dim reservoirsRatesCorrelation As Double
            For Each aField In m_Run.HCFields

                Dim resCorrSum As Double = 0
                Dim resCorrWeightedSum As Double = 0

                ' Pairs reservoirs within each field in parallel, skipping any reservoir whose
                ' historical profile reports NoDataFound.
                Parallel.ForEach(aField.Reservoirs,
                             Sub(xRes As Reservoir)
                                 If Not xRes.HistoricalProductionProfile.NoDataFound Then
                                     For Each otherRes As Reservoir In aField.Reservoirs
                                         If otherRes.Name < xRes.Name And Not otherRes.HistoricalProductionProfile.NoDataFound Then

                                             ' work out correlation co-efficient
                                             ' uses CorrelationEstimate class - with Weight property for weighted averages of multiple calculations
                                             Dim aCorr As New CorrelationEstimate
                                             ' Liquid rates per well series of the two reservoirs,
                                             ' correlated over their own date arrays.
                                             aCorr.CalculateFromTimeSeries(xRes.HistoricalProductionProfile.DatesArray, xRes.HistoricalLiquidRatesPerWell, otherRes.HistoricalProductionProfile.DatesArray, otherRes.HistoricalLiquidRatesPerWell, True)
                                             If Not Double.IsNaN(aCorr.CorrelationValue) Then
                                                 weightedAverageReservoirsFieldRatesCorrelations.Add(aCorr.CorrelationValue)
                                                 IncrementDouble_ThreadSafe(resCorrSum, aCorr.Weight)
                                                 IncrementDouble_ThreadSafe(resCorrWeightedSum, aCorr.CorrelationValue * aCorr.Weight)
                                                 Interlocked.Increment(corrCount)
                                             End If

                                         End If
                                     Next
                                 End If
                             End Sub)

                ' if calculated weighted average then log it
                If resCorrSum > 0 Then
                    Dim rateCorrelation As Double = resCorrWeightedSum / resCorrSum
                    newWeight = corrCount - prevCorrCount
                    prevCorrCount = corrCount
                    Dim logEntryStr As String = "Average correlation coefficient (of " & newWeight.ToString & ") for historical reservoir rates = " & rateCorrelation.ToString("G4")
                    Dim aLogEntry As New LogEntry With {.AboutEntity = aField, .EntryType = LogEntryTypes.Information, .TextOfEntry = logEntryStr}
                    aLogEntry.WriteAndClear()
                    reservoirsRateSum = reservoirsRateSum + resCorrSum
                    reservoirsRateCorrWeightedSum = reservoirsRateCorrWeightedSum + resCorrWeightedSum
                End If

            Next

            weightedAverageReservoirsFieldRatesCorrelations.CompleteAdding()

            ' if calculated weighted average then display it in the text box
            If reservoirsRateSum > 0 Then
                reservoirsRatesCorrelation = reservoirsRateCorrWeightedSum / reservoirsRateSum
                ' The combined reservoir-level rates correlation goes into the lower group rates
                ' box.
                LowerGroupRatesCorrelationTextBox.Text = reservoirsRatesCorrelation.ToString("F2")
            Else
                ' If there was no historical data then give up
                reservoirsRatesCorrelation = Double.NaN
                entityCorrelationLogMessage = entityCorrelationLogMessage & "Unable to evaluate historical rates correlation between reservoirs in the same field. "
            End If

            ' Fields within the run
            Dim aCorrCollection As New BlockingCollection(Of Double)
            Dim fieldsRateSum As Double = 0
            Dim fieldsRateCorrWeightedSum As Double = 0
            Dim weightedAverageFieldsRateCorrelations As Double
            ' Sequential field pairing over the whole run, so plain additions suffice and all
            ' pairs form one logged group.
            For Each aField In m_Run.HCFields
                If Not aField.HistoricalProductionProfile.NoDataFound Then
                    For Each otherField In m_Run.HCFields

                        ' Work out correlation co-efficient.
                        ' Uses CorrelationEstimate class - with Weight property for weighted averages of multiple calculations
                        If otherField.Name < aField.Name And Not otherField.HistoricalProductionProfile.NoDataFound Then
                            Dim aCorr As New CorrelationEstimate
                            ' Correlates the fields' liquid rate histories; a NaN result is left
                            ' out of the sums and the count.
                            aCorr.CalculateFromTimeSeries(aField.HistoricalProductionProfile.DatesArray, aField.HistoricalLiquidRatesPerWell, otherField.HistoricalProductionProfile.DatesArray, otherField.HistoricalLiquidRatesPerWell, True)
                            If Not Double.IsNaN(aCorr.CorrelationValue) Then
                                aCorrCollection.Add(aCorr.CorrelationValue)
                                fieldsRateSum = fieldsRateSum + aCorr.Weight
                                fieldsRateCorrWeightedSum = fieldsRateCorrWeightedSum + aCorr.CorrelationValue * aCorr.Weight
                                corrCount = corrCount + 1
                            End If
                        End If
                    Next
                End If
            Next

            aCorrCollection.CompleteAdding()

            ' if calculated weighted average then display it in the text box
            If fieldsRateSum > 0 Then
                weightedAverageFieldsRateCorrelations = fieldsRateCorrWeightedSum / fieldsRateSum
                newWeight = corrCount - prevCorrCount
                prevCorrCount = corrCount

                Dim logEntryStr As String = "Average correlation coefficient (of " & newWeight.ToString() & ") for historical field rates = " & weightedAverageFieldsRateCorrelations.ToString("G4")
                Dim aLogEntry As New LogEntry With {.AboutRun = m_Run, .EntryType = LogEntryTypes.Information, .TextOfEntry = logEntryStr}
                aLogEntry.WriteAndClear()

                ' The top group rates box receives the run-wide field value.
                TopGroupRatesCorrelationTextBox.Text = weightedAverageFieldsRateCorrelations.ToString("F2")
            Else
                ' If only one field was entered then give up
                weightedAverageFieldsRateCorrelations = Double.NaN
                entityCorrelationLogMessage = entityCorrelationLogMessage & "Unable to evaluate historical rates correlation between fields. "
            End If

            ' The cursor is restored before the summary dialog appears, and again in the Catch
            ' block if anything fails.
            SetMicePointers(Cursors.Default)
            sw.Stop()
            historicalDataString = "Evaluated " & corrCount.ToString & " correlation co-efficients in " & sw.Elapsed.TotalSeconds.ToString("G3") & " secs. See Session Log for further details. " & vbLf & entityCorrelationLogMessage
            EvvezoTaskDialog.EvvezoMsgBox(historicalDataString, MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")

            ' Hands over the raw coefficients of each level and their weighted means, any of which
            ' may be NaN.
            ShowPlot(weightedAverageWellsEntityRatesCorrelations, weightedAverageReservoirsFieldRatesCorrelations, aCorrCollection, wellsRatesCorrelation, reservoirsRatesCorrelation, weightedAverageFieldsRateCorrelations)

        Catch ex As Exception
            SetMicePointers(Cursors.Default)
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the chart modally. ShowDialog blocks until the user closes it, so the calling estimate
    ''' handler finishes only after that, and Using then disposes the chart.
    ''' </summary>
    Private Sub ShowPlot(wellCollection As IEnumerable(Of Double), resCollection As IEnumerable(Of Double), fieldCollection As IEnumerable(Of Double), wellsMean As Double, resMean As Double, fieldsMean As Double)
        Using aCorrelationChart As New CorrelationChart(wellCollection, resCollection, fieldCollection, wellsMean, resMean, fieldsMean)
            aCorrelationChart.ShowDialog()
        End Using
    End Sub

End Class
