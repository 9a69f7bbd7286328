' Writes resampled production profiles out as CSV text, through a streaming LargeXlsx writer, or
' into a DataTable that is then flushed into Syncfusion XlsIO worksheets, and handles the browse
' controls that choose the source database, model and date source. Each profile becomes one output
' row per date, or one row per included variable when output is transposed. Columns 0 and 1 hold
' run and entity, column 2 holds the date or the variable label, values start at column 3, and
' optional well info follows the values. All export methods read m_formValues and
' m_includedFlowParameters, so MapIncludedIndices must have run for the current selection first.
' Batch methods dispose each profile right after writing it, and they open a new sheet when the
' next profile would pass the row limit.
Imports FUTURES.Core
Partial Public Class ResampleDataAndResultsForm
    Inherits FutureBaseModalForm


#Region "Exporting file batches"

    ''' <summary>
    ''' Writes one profile to the CSV stream as one line per output row, reusing sharedRowArray as
    ''' the row buffer. Each line is joined from the whole buffer, so the buffer's length fixes the
    ''' field count of every line. When well info is needed, the buffer must hold at least 9 + value
    ''' columns + category names slots.
    ''' </summary>
    Private Sub AppendSingleProfileToCSV(sw As IO.StreamWriter, sharedRowArray As PooledArray(Of String), resampledData As ProfileData)

        ' Example: 120 dates and 5 included indices give 120 rows of 5 values; transposed, they
        ' give 5 rows of 120 values.
        Dim numbersOfRows As Integer = If(m_formValues.isOutputTransposed, m_formValues.includedIndices.Count, resampledData.Dates.Length)
        Dim numbersOfCols As Integer = If(m_formValues.isOutputTransposed, resampledData.Dates.Length, m_formValues.includedIndices.Count)

        ' The buffer is cleared once per profile. Run, entity and well info are written once and
        ' stay in place for every row of this profile; only index 2 and the value block are
        ' rewritten per row.
        sharedRowArray.Clear()
        sharedRowArray(0) = Core.Utilities.EscapeCSV(resampledData.RunName)
        sharedRowArray(1) = Core.Utilities.EscapeCSV(resampledData.EntityName)


        If m_formValues.isWellInfoNeeded Then
            ' Well info sits after the value block. With 5 value columns, ParentField goes to
            ' index 8, the start date to 13, and category names start at 14.
            sharedRowArray(3 + numbersOfCols) = Core.Utilities.EscapeCSV(resampledData.ParentField)
            sharedRowArray(4 + numbersOfCols) = Core.Utilities.EscapeCSV(resampledData.ParentReservoir)
            sharedRowArray(5 + numbersOfCols) = Core.Utilities.EscapeCSV(resampledData.ParentNode)
            sharedRowArray(6 + numbersOfCols) = Core.Utilities.EscapeCSV(resampledData.ParentProject)
            sharedRowArray(7 + numbersOfCols) = Core.Utilities.EscapeCSV(resampledData.ParentProjectGroup)
            ' The start date uses the same three formats as the per-row dates: OA date number,
            ' stored date-time text, or the default conversion of the Date.
            Select Case m_formValues.outputDateFormat
                Case DateFormatMode.OADate
                    sharedRowArray(8 + numbersOfCols) = Core.Utilities.EscapeCSV(resampledData.StartDate.ToOADate())
                Case DateFormatMode.SystemFormat
                    sharedRowArray(8 + numbersOfCols) = Core.Utilities.EscapeCSV(resampledData.StartDate.ToFUTUREStoredDateAndTimeFormat)
                Case Else
                    sharedRowArray(8 + numbersOfCols) = Core.Utilities.EscapeCSV(resampledData.StartDate)
            End Select
            If (resampledData.CategoryNames IsNot Nothing) Then
                For j = 0 To resampledData.CategoryNames.Length - 1
                    sharedRowArray(9 + numbersOfCols + j) = Core.Utilities.EscapeCSV(resampledData.CategoryNames(j))
                Next j
            End If
        End If

        For i = 0 To numbersOfRows - 1
            ' Blanks the value block starting at index 3 before the row is refilled, so no value
            ' from the previous row carries over.
            sharedRowArray.Clear(3, numbersOfCols)
            If Not m_formValues.isOutputTransposed Then
                Select Case m_formValues.outputDateFormat
                    ' Not transposed: each row is one date, and outputDateFormat picks how index 2
                    ' is written.
                    Case DateFormatMode.OADate : sharedRowArray(2) = Core.Utilities.EscapeCSV(resampledData.OADates(i))
                    Case DateFormatMode.SystemFormat : sharedRowArray(2) = Core.Utilities.EscapeCSV(resampledData.Dates(i).ToFUTUREStoredDateAndTimeFormat)
                    Case Else : sharedRowArray(2) = Core.Utilities.EscapeCSV(resampledData.Dates(i))
                End Select
            Else
                ' Transposed: each row is one included variable. It is labelled from
                ' m_includedFlowParameters, which lines up with includedIndices by position.
                sharedRowArray(2) = Core.Utilities.EscapeCSV(m_includedFlowParameters(i))
            End If

            If m_formValues.isOutputTransposed Then
                For j = 0 To resampledData.Dates.Length - 1
                    ' Numbers is indexed as (variable index, date index), and includedIndices maps
                    ' output position to variable. Example: with includedIndices = {11, 13},
                    ' transposed row 1 reads Numbers(13, j) for every date j.
                    sharedRowArray(j + 3) = Core.Utilities.EscapeCSV(resampledData.Numbers(m_formValues.includedIndices(i), j))
                Next j
            Else
                For j = 0 To m_formValues.includedIndices.Count - 1
                    sharedRowArray(j + 3) = Core.Utilities.EscapeCSV(resampledData.Numbers(m_formValues.includedIndices(j), i))
                Next j
            End If

            ' Unused slots in the buffer still produce empty fields, so all lines of a file have
            ' equal width.
            sw.WriteLine(String.Join(","c, sharedRowArray.InternalBuffer))
        Next i

    End Sub

    ''' <summary>
    ''' Streams a batch to the XLSX writer, skipping empty slots. Each profile is disposed as soon
    ''' as it is written, so memory is released while the batch is still in progress.
    ''' </summary>
    Private Sub AppendBatchDataToXLSXWriterAndDisposeOfProfiles(xw As LargeXlsx.XlsxWriter, resampledProfiles As PooledArray(Of ProfileData))
        For k = 0 To resampledProfiles.Length - 1
            If resampledProfiles(k) IsNot Nothing Then
                Dim numbersOfRows As Integer = If(m_formValues.isOutputTransposed, m_formValues.includedIndices.Count, resampledProfiles(k).Dates.Length)

                'Need to add a new sheet if the current one is full
                If (xw.CurrentRowNumber + numbersOfRows) > 1048576 Then
                    ' The check adds the rows this profile will produce, so a profile is never
                    ' split across sheets; 1048576 is the Excel worksheet row limit. Example: a
                    ' current row of 1,048,000 plus 600 new rows exceeds the limit, so a fresh
                    ' sheet with headers is opened first.
                    AddWorkSheetWithHeaders(xw, GetDataHeaders)
                End If

                AppendSingleProfileToDataTable(xw, resampledProfiles(k))
                resampledProfiles(k).Dispose() 'Gets rid of held memory where possible, replacing with pooling arrays etc.
            End If
        Next
    End Sub

    ''' <summary>
    ''' XLSX overload: cells are placed purely by write order, giving run, entity, date or label,
    ''' values, then optional well info. Dates and the start date are passed as Date values here
    ''' rather than being formatted through outputDateFormat.
    ''' </summary>
    Private Sub AppendSingleProfileToDataTable(xw As LargeXlsx.XlsxWriter, resampledData As ProfileData)

        Dim numbersOfRows As Integer = If(m_formValues.isOutputTransposed, m_formValues.includedIndices.Count, resampledData.Dates.Length)
        Dim numbersOfCols As Integer = If(Not m_formValues.isOutputTransposed, m_formValues.includedIndices.Count, resampledData.Dates.Length)

        For i = 0 To numbersOfRows - 1
            ' A row must be opened with BeginRow before its cells are written, and each Write
            ' moves one cell to the right.
            xw.BeginRow()

            'Add fields that are common to all rows
            xw.Write(resampledData.RunName)
            xw.Write(resampledData.EntityName)

            'Add fields that differ from row to row
            If Not m_formValues.isOutputTransposed Then
                xw.Write(resampledData.Dates(i))
            Else
                xw.Write(m_includedFlowParameters(i))
            End If

            'Add data row by row, depending on whether table is transposed or not
            If m_formValues.isOutputTransposed Then
                ' Transposed: one cell per date for the variable at position i.
                For j = 0 To resampledData.OADates.Length - 1
                    xw.Write(resampledData.Numbers(m_formValues.includedIndices(i), j))
                Next j
            Else
                For j = 0 To m_formValues.includedIndices.Count - 1
                    xw.Write(resampledData.Numbers(m_formValues.includedIndices(j), i))
                Next j
            End If

            ' Well info is repeated on every row, after the value cells, so each row stands alone
            ' when filtered.
            If m_formValues.isWellInfoNeeded Then
                xw.Write(resampledData.ParentField)
                xw.Write(resampledData.ParentReservoir)
                xw.Write(resampledData.ParentNode)
                xw.Write(resampledData.ParentProject)
                xw.Write(resampledData.ParentProjectGroup)
                xw.Write(resampledData.StartDate)
                If (resampledData.CategoryNames IsNot Nothing) Then
                    For j = 0 To resampledData.CategoryNames.Length - 1
                        xw.Write(resampledData.CategoryNames(j))
                    Next j
                End If
            End If


        Next i

    End Sub

    ''' <summary>
    ''' Stages a batch in interimTable and flushes it into the current XlsIO sheet whenever the next
    ''' profile would overflow the workbook's row limit. currentSheet is ByRef, so after a rollover
    ''' the caller carries on with the newest sheet. BeginLoadData and EndLoadData wrap the batch so
    ''' that notifications, index upkeep and constraints are suspended while rows are added.
    ''' </summary>
    Private Sub AppendBatchDataToTableAndDisposeOfProfiles(ByRef currentSheet As Syncfusion.XlsIO.IWorksheet, interimTable As DataTable, resampledProfiles As PooledArray(Of ProfileData))

        interimTable.BeginLoadData()

        For k = 0 To resampledProfiles.Length - 1
            If resampledProfiles(k) IsNot Nothing Then
                Dim numbersOfRows As Integer = If(m_formValues.isOutputTransposed, m_formValues.includedIndices.Count, resampledProfiles(k).Dates.Length)

                'Need to add a new sheet if the current one is full
                If (interimTable.Rows.Count + numbersOfRows + 7) > currentSheet.Workbook.MaxRowCount Then
                    TransferDataTableToExcel(currentSheet, interimTable)
                    ' The transfer empties interimTable, so the row count starts again for the new
                    ' sheet, which is named from the current sheet's name.
                    Dim newName = Core.Utilities.NameIncrementedByOne(currentSheet.Name)
                    currentSheet = GetNewDestinationSheet(currentSheet.Workbook, newName)
                End If

                AppendSingleProfileToDataTable(interimTable, resampledProfiles(k))
                resampledProfiles(k).Dispose() 'Gets rid of held memory where possible, replacing with pooling arrays etc.
            End If
        Next

        interimTable.EndLoadData()
    End Sub

    ''' <summary>
    ''' DataTable overload: columns are addressed by index in the same layout as the CSV path. With
    ''' well info, the table needs at least 9 + value columns + category count columns. The default
    ''' date format here is ISO 8601 text.
    ''' </summary>
    Private Sub AppendSingleProfileToDataTable(targetTable As DataTable, resampledData As ProfileData)

        Dim numbersOfRows As Integer = If(m_formValues.isOutputTransposed, m_formValues.includedIndices.Count, resampledData.Dates.Length)
        Dim numbersOfCols As Integer = If(Not m_formValues.isOutputTransposed, m_formValues.includedIndices.Count, resampledData.Dates.Length)

        For i = 0 To numbersOfRows - 1
            ' NewRow gives a row with the table's schema, but it is not part of the table until
            ' Rows.Add.
            Dim newRow As DataRow = targetTable.NewRow()

            'Add fields that are common to all rows
            newRow(0) = resampledData.RunName
            newRow(1) = resampledData.EntityName

            'Add fields that differ from row to row
            If Not m_formValues.isOutputTransposed Then
                Select Case m_formValues.outputDateFormat
                    ' The date column type must accept whichever kind the format mode puts here: a
                    ' number for OA dates, text otherwise.
                    Case DateFormatMode.OADate : newRow(2) = resampledData.OADates(i)
                    Case DateFormatMode.SystemFormat : newRow(2) = resampledData.Dates(i).ToFUTUREStoredDateAndTimeFormat
                    Case Else : newRow(2) = resampledData.Dates(i).ToIso8601Format
                End Select
            Else
                newRow(2) = m_includedFlowParameters(i)
            End If

            'Add data row by row, depending on whether table is transposed or not
            If m_formValues.isOutputTransposed Then
                For j = 0 To resampledData.OADates.Length - 1
                    newRow(j + 3) = resampledData.Numbers(m_formValues.includedIndices(i), j)
                Next j
            Else
                For j = 0 To m_formValues.includedIndices.Count - 1
                    newRow(j + 3) = resampledData.Numbers(m_formValues.includedIndices(j), i)
                Next j
            End If

            If m_formValues.isWellInfoNeeded Then
                ' Example: 22 value columns put ParentField at index 25, the start date at 30, and
                ' the first category name at 31.
                newRow(numbersOfCols + 3) = resampledData.ParentField
                newRow(numbersOfCols + 4) = resampledData.ParentReservoir
                newRow(numbersOfCols + 5) = resampledData.ParentNode
                newRow(numbersOfCols + 6) = resampledData.ParentProject
                newRow(numbersOfCols + 7) = resampledData.ParentProjectGroup
                Select Case m_formValues.outputDateFormat
                    Case DateFormatMode.OADate : newRow(numbersOfCols + 8) = resampledData.StartDate.ToOADate()
                    Case DateFormatMode.SystemFormat : newRow(numbersOfCols + 8) = resampledData.StartDate.ToFUTUREStoredDateAndTimeFormat
                    Case Else : newRow(numbersOfCols + 8) = resampledData.StartDate.ToIso8601Format()
                End Select
                If (resampledData.CategoryNames IsNot Nothing) Then
                    For j = 0 To resampledData.CategoryNames.Length - 1
                        newRow(numbersOfCols + 9 + j) = resampledData.CategoryNames(j)
                    Next j
                End If
            End If

            targetTable.Rows.Add(newRow)
        Next i

    End Sub

    ''' <summary>
    ''' Copies the staged rows into the sheet, starting at row 7 when the model info header sits
    ''' above them and at row 1 otherwise. It then empties the table for reuse and forces a
    ''' collection to reclaim the released rows before the next batch.
    ''' </summary>
    Private Sub TransferDataTableToExcel(destinationWorkSheet As Syncfusion.XlsIO.IWorksheet, dtToSend As DataTable)
        Dim headerSize = If(m_formValues.isFileHeaderNeeded, 7, 1)
        destinationWorkSheet.ImportDataTable(dtToSend, headerSize, 1, False, True)
        dtToSend.Clear()
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Finds or creates the named sheet and turns off its calculations during bulk import. When a
    ''' file header is wanted, it writes the three model info lines stacked down from cell A1.
    ''' </summary>
    Private Function GetNewDestinationSheet(destinationWorkBook As Syncfusion.XlsIO.IWorkbook, sheetName As String) As Syncfusion.XlsIO.IWorksheet

        Dim newWorkSheet = ExcelUtilities.FindOrCreateXLSIOWorkSheet(destinationWorkBook, sheetName, True)
        newWorkSheet.DisableSheetCalculations()
        If m_formValues.isFileHeaderNeeded Then newWorkSheet.ImportArray(ModelInfoDataHeader, 1, 1, True)
        Return newWorkSheet
    End Function

#End Region


#Region "Accessory functions"

    ''' <summary>
    ''' Returns indices into the 85-entry label array for each preset; IncludeAll gives 0 to 84.
    ''' List order becomes column order, so 83 comes before 74 in the outputs. Any mode not listed
    ''' returns Nothing.
    ''' </summary>
    Private Function GetPresetIndices(selectedOption As IncludedIndexMode) As List(Of Integer)
        Select Case selectedOption
            Case IncludedIndexMode.ForReImport : Return {11, 13, 16, 17, 18, 19, 20, 34, 35}.ToList
            Case IncludedIndexMode.Rates : Return {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 50, 53, 54, 55, 56, 65, 68, 71, 83, 74, 77, 80}.ToList
            Case IncludedIndexMode.Cumulatives : Return {11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 51, 57, 58, 59, 60, 66, 69, 72, 84, 75, 78, 81}.ToList
            Case IncludedIndexMode.IncludeAll : Return Enumerable.Range(0, 85).ToList
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Default indexed property that takes the resampling dates from whichever radio option is
    ''' checked. The reference profile is read only for the dates-in-rows option, and the property
    ''' returns Nothing when no option is checked.
    ''' </summary>
    Default Friend ReadOnly Property DatesToBeUsedForResampling(referenceProfileForDatesInRows As DatabaseProductionProfile) As Date()
        Get
            If SpecifyDatesOption.Checked Then
                Return UcDateIntervalStep1.ActualSetOfTimespecification.DatesOfAllSteps
            ElseIf DatesFromSpectreOption.Checked Then
                Return GetDatesFromSpectre()
            ElseIf DatesInRowsOptions.Checked Then
                Return referenceProfileForDatesInRows.DatesArray
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' The three header lines are built from the current browse control texts and the time of the
    ''' call.
    ''' </summary>
    Private ReadOnly Property ModelInfoDataHeader As String()
        Get
            Return {$"Production profile for model {ModelBrowseControl.Text}",
                $"Exported by Evvezo FUTURES on {Now.ToFUTUREStoredDateAndTimeFormat}",
                $"Database address: {DatabaseBrowseControl.Text}"}
        End Get
    End Property

    ''' <summary>
    ''' Picks labels for the included indices in their listed order, so result(i) labels output
    ''' position i. Every index must lie in 0 to 84.
    ''' </summary>
    Private Function GetIncludedFlowParameters() As String()
        Dim allFlowParameters = GetProfileDataVarNamesAndUnitsArray()
        Dim result(m_formValues.includedIndices.Count - 1) As String

        For i = 0 To m_formValues.includedIndices.Count - 1
            result(i) = allFlowParameters(m_formValues.includedIndices(i))
        Next i

        Return result
    End Function

    ''' <summary>
    ''' Rebuilds the label array, the per-index inclusion flags and the group flags from
    ''' includedIndices. It must run after includedIndices changes and before any export. All group
    ''' flags are reset first, so groups from an earlier selection do not linger.
    ''' </summary>
    Private Sub MapIncludedIndices()
        m_includedFlowParameters = GetIncludedFlowParameters()
        ' New Boolean(84) has upper bound 84, giving one flag for each of the 85 variables.
        m_IsIncluded = New Boolean(84) {}
        includeWellCounts = False
        includeRates = False
        includeCumulatives = False
        includeCapacities = False
        includeUptime = False
        includePressures = False
        includeCompositions = False

        For Each i In m_formValues.includedIndices
            m_IsIncluded(i) = True
            ' The group comes from the shared per-index details; a group not listed here sets no
            ' flag.
            Select Case ProfileData.IndexVarDetailsDictionary(i).GroupType
                Case ProfileData.VarGroup.WellCount : includeWellCounts = True
                Case ProfileData.VarGroup.Rate : includeRates = True
                Case ProfileData.VarGroup.Cumulative : includeCumulatives = True
                Case ProfileData.VarGroup.Capacity : includeCapacities = True
                Case ProfileData.VarGroup.Pressure : includePressures = True
                Case ProfileData.VarGroup.Uptime : includeUptime = True
                Case ProfileData.VarGroup.Composition : includeCompositions = True
            End Select
        Next i
    End Sub

    ''' <summary>
    ''' Builds all 85 column labels as a variable name followed by its unit in parentheses.
    ''' UpdateConversionFactors is called first because the gas and liquid factors it sets are
    ''' copied into m_UdfConvFactor below, which is a side effect of building labels.
    ''' </summary>
    Private Function GetProfileDataVarNamesAndUnitsArray() As String()
        UpdateConversionFactors()

        Dim result(84) As String

        Dim powerUnit_s As String = "kW"
        Dim gwpUnit_s As String = "tonne CO₂e/day"
        Dim energyUnit_s As String = "kW-day"
        Dim gwpUnit_c As String = "tonne CO₂e"

        'These change with switch to metric on this form alone
        Dim liquid_s As String
        Dim gas_s As String
        Dim liquid_c As String
        Dim volume_c As String
        Dim gasMass_s As String
        Dim pressure_c As String
        Dim pressure_s As String

        ' The unit set follows isMetric on this form, with the user's prefix prepended; a prefix P
        ' gives "Psm³/day" for a metric liquid rate.
        If m_formValues.isMetric Then
            liquid_s = m_formValues.liquidUnitPrefix + "sm³/day"
            gas_s = m_formValues.gasUnitPrefix + "sm³/day"
            liquid_c = m_formValues.liquidUnitPrefix + "rm³/day"
            volume_c = m_formValues.liquidUnitPrefix + "sm³"
            gasMass_s = m_formValues.gasUnitPrefix + "sm³"
            pressure_c = m_formValues.liquidUnitPrefix + "rm³"
            pressure_s = "bara"
        Else
            liquid_s = m_formValues.liquidUnitPrefix + "stb/day"
            gas_s = m_formValues.gasUnitPrefix + "scf/day"
            liquid_c = m_formValues.liquidUnitPrefix + "rb/day"
            volume_c = m_formValues.liquidUnitPrefix + "stb"
            gasMass_s = m_formValues.gasUnitPrefix + "scf"
            pressure_c = m_formValues.liquidUnitPrefix + "rb"
            pressure_s = "psia"
        End If

        Dim oil_s As String = liquid_s
        Dim water_s As String = liquid_s
        Dim oil_c As String = volume_c
        Dim water_c As String = volume_c

        ' The UDF unit and factor follow UdfType: gas and liquid reuse those unit strings and
        ' factors, and Other uses factor 1 with generic units. Any other value leaves both strings
        ' Nothing, which concatenates as empty, and leaves m_UdfConvFactor as it was.
        Dim udf_c As String = Nothing
        Dim udfCumulative_c As String = Nothing
        Select Case m_formValues.UdfType
            Case UdfTypes.Gas
                m_UdfConvFactor = m_gasConvFactor
                udf_c = gas_s
                udfCumulative_c = gasMass_s
            Case UdfTypes.Liquid
                m_UdfConvFactor = m_liquidConvFactor
                udf_c = liquid_s
                udfCumulative_c = volume_c
            Case UdfTypes.Other
                m_UdfConvFactor = 1
                udf_c = "units/day"
                udfCumulative_c = "units"
        End Select


        ' The array position is the variable index used by Numbers, the presets and
        ' includedIndices, so every entry must keep its slot.
        result(0) = "Oil Rate (" + oil_s + ")"
        result(1) = "Condensate (part of oil) Rate (" + oil_s + ")"
        result(2) = "Total Gas Rate (" + gas_s + ")"
        result(3) = "Produced Gas Rate (" + gas_s + ")"
        result(4) = "Solution Gas Rate (" + gas_s + ")"
        result(5) = "Water Rate (" + water_s + ")"
        result(6) = "Lift Gas Rate (" + gas_s + ")"
        result(7) = "Gas Injection Rate (" + gas_s + ")"
        result(8) = "Water Injection Rate (" + water_s + ")"
        result(9) = "Uptime (fraction)"
        result(10) = "Active Wells"
        result(11) = "Oil Cumulative (" + oil_c + ")"
        result(12) = "Condensate (part of oil) Cumulative (" + oil_c + ")"
        result(13) = "Total Gas Cumulative (" + gasMass_s + ")"
        result(14) = "Produced Gas Cumulative (" + gasMass_s + ")"
        result(15) = "Solution Gas Cumulative (" + gasMass_s + ")"
        result(16) = "Water Cumulative (" + water_c + ")"
        result(17) = "Lift Gas Cumulative (" + gasMass_s + ")"
        result(18) = "Gas Injection Cumulative (" + gasMass_s + ")"
        result(19) = "Water Injection Cumulative (" + water_c + ")"
        result(20) = "Operating Days Cumulative (days)"
        result(21) = "Abandoned Wells"
        result(22) = "Flowing Wells"
        result(23) = "Producing Wells"
        result(24) = "Injecting Wells"
        result(25) = "Shut-in Wells"
        result(26) = "Oil Capacity (" + oil_s + ")"
        result(27) = "Total Gas Capacity (" + gas_s + ")"
        result(28) = "Produced Gas Capacity (" + gas_s + ")"
        result(29) = "Water Capacity (" + water_s + ")"
        result(30) = "Liquid Capacity (" + water_s + ")"
        result(31) = "Lift Gas Capacity (" + gas_s + ")"
        result(32) = "Gas Injection Capacity (" + gas_s + ")"
        result(33) = "Water Injection Capacity (" + water_s + ")"
        result(34) = "Manifold/BHP/Reservoir Pressure (" + pressure_s + ")"
        result(35) = "Pipe-End/THP Pressure (" + pressure_s + ")"
        result(36) = "Well Local Reservoir Pressure (" + pressure_s + ")"
        result(37) = "Gas Specific Gravity"
        result(38) = "Gas C1 (mole fraction)"
        result(39) = "Gas C2 (mole fraction)"
        result(40) = "Gas C3 (mole fraction)"
        result(41) = "Gas C4 (mole fraction)"
        result(42) = "Gas C5 (mole fraction)"
        result(43) = "Gas C6 (mole fraction)"
        result(44) = "Gas C7+ (mole fraction)"
        result(45) = "Gas CO2 (mole fraction)"
        result(46) = "Gas N2 (mole fraction)"
        result(47) = "Gas H2S (ppm)"
        result(48) = "Gas Other (mole fraction)"
        result(49) = "Oil Specific Gravity"
        result(50) = m_formValues.UdfName + " Rate (" + udf_c + ")"
        result(51) = m_formValues.UdfName + " Cumulative (" + udfCumulative_c + ")"
        result(52) = m_formValues.UdfName + " Capacity (" + udf_c + ")"
        result(53) = "Power Supplied (" + powerUnit_s + ")"
        result(54) = "Power Used (" + powerUnit_s + ")"
        result(55) = "Power Generated (" + powerUnit_s + ")"
        result(56) = "Greenhouse Gases Rate (" + gwpUnit_s + ")"
        result(57) = "Power Supplied Cumulative (" + energyUnit_s + ")"
        result(58) = "Power Used Cumulative (" + energyUnit_s + ")"
        result(59) = "Power Generated Cumulative (" + energyUnit_s + ")"
        result(60) = "Greenhouse Gases Cumulative (" + gwpUnit_c + ")"
        result(61) = "Power Supplied Capacity (" + powerUnit_s + ")"
        result(62) = "Power Used Capacity (" + powerUnit_s + ")"
        result(63) = "Power Generated Capacity (" + powerUnit_s + ")"
        result(64) = "Greenhouse Gases Capacity (" + gwpUnit_s + ")"
        result(65) = "Voidage Rate (" + liquid_c + ")"
        result(66) = "Voidage Cumulative (" + pressure_c + ")"
        result(67) = "Voidage Capacity (" + liquid_c + ")"
        result(68) = "Replacement Rate (" + liquid_c + ")"
        result(69) = "Replacement Cumulative (" + pressure_c + ")"
        result(70) = "Replacement Capacity (" + liquid_c + ")"
        result(71) = "LiftGas Used Rate (" + gas_s + ")"
        result(72) = "LiftGas Used Cumulative (" + gasMass_s + ")"
        result(73) = "LiftGas Used Capacity (" + gas_s + ")"
        result(74) = "Flare Rate (" + gas_s + ")"
        result(75) = "Flare Cumulative (" + gasMass_s + ")"
        result(76) = "Flare Capacity (" + gas_s + ")"
        result(77) = "Fuel Gas Rate (" + gas_s + ")"
        result(78) = "Fuel Gas Cumulative (" + gasMass_s + ")"
        result(79) = "Fuel Gas Capacity (" + gas_s + ")"
        result(80) = "Fuel Oil Rate (" + oil_s + ")"
        result(81) = "Fuel Oil Cumulative (" + oil_c + ")"
        result(82) = "Fuel Oil Capacity (" + oil_s + ")"
        result(83) = "Liquid Rate (" + water_s + ")"
        result(84) = "Liquid Cumulative (" + volume_c + ")"

        Return result
    End Function


#End Region


#Region "Event handlers"

    ''' <summary>
    ''' Resolves the typed address to a database and passes it to both the model and well info
    ''' browsers, enabling them only when a database was found. Any exception is reported and both
    ''' browsers are disabled.
    ''' </summary>
    Private Sub DatabaseBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DatabaseBrowseControl.EntryChanged
        Try
            Dim selectedDatabase As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)
            ModelBrowseControl.SetDatabase(selectedDatabase)
            WellInfoSrcBrowse.SetDatabase(selectedDatabase)
            If selectedDatabase Is Nothing Then
                ModelBrowseControl.Enabled = False
                WellInfoSrcBrowse.Enabled = False
            Else
                ModelBrowseControl.Enabled = True
                WellInfoSrcBrowse.Enabled = True
            End If
        Catch ex As Exception
            ' Disabling after the error stops the user from picking models against a database that
            ' failed to load.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            ModelBrowseControl.Enabled = False
            WellInfoSrcBrowse.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Does the same for the date source and also refreshes the dates array, so the date option
    ''' never keeps dates from the previous database.
    ''' </summary>
    Private Sub DateDBBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DateDBBrowseControl.EntryChanged
        Try
            Dim selectedDatabase As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DateDBBrowseControl.Text)
            DateModelBrowseControl.SetDatabase(selectedDatabase)
            If selectedDatabase Is Nothing Then
                DateModelBrowseControl.Enabled = False
            Else
                DateModelBrowseControl.Enabled = True
            End If
            UpdateDatesArrayFromDBRun()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            DateModelBrowseControl.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Forecasts are refreshed before the entity list and the warning, both of which read
    ''' m_ListOfProfileRuns. The warning appears only when a run is selected but offers no profiles.
    ''' </summary>
    Private Sub ModelBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles ModelBrowseControl.EntryChanged
        Try
            m_DbRun = TryCast(ModelBrowseControl.DBItem, DatabaseRun)
            UpdateForecastsList(m_DbRun, True)
            UpdateEntitiesSelection(m_DbRun)
            If m_ListOfProfileRuns.Count = 0 AndAlso m_DbRun IsNot Nothing Then
                EvvezoTaskDialog.ShowWarningMessage(Me, $"There are no available production profiles for '{m_DbRun.LongName}'.", "", "", "")
            End If
            ' With no run, m_DbRun?.IsSpectre is Nothing, which If treats as False, so the else
            ' branch runs. When the flag is set, dates in columns is forced because the
            ' dates-in-rows option is disabled.
            If m_DbRun?.IsSpectre Then
                WellInfoSrcBrowse.Enabled = True
                DatesInColumnsOption.Checked = True
                DatesInRowsOptions.Enabled = False
            Else
                WellInfoSrcBrowse.Enabled = False
                DatesInRowsOptions.Enabled = True
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the date entity list before the dates array, so the dates come from the newly
    ''' selected run.
    ''' </summary>
    Private Sub dateModelBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DateModelBrowseControl.EntryChanged
        Try
            UpdateDateEntitiesSelection(TryCast(DateModelBrowseControl.DBItem, DatabaseRun))
            UpdateDatesArrayFromDBRun()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lists entities that have profiles. The table is enabled only when profile runs exist and at
    ''' least one entity is listed; otherwise the selection is cleared so stale picks cannot reach
    ''' the export.
    ''' </summary>
    Private Sub UpdateEntitiesSelection(sourceDBRun As DatabaseRun)
        If sourceDBRun Is Nothing Then
            EntitiesListTable.ClearDataSource()
        Else
            EntitiesListTable.FillTable(sourceDBRun, Nothing, EvvezoFilteredSelectionEntities.ListTypes.EntitiesWithProfiles)
        End If

        If m_ListOfProfileRuns.Count > 0 AndAlso EntitiesListTable.TotalItemCount > 0 Then
            EntitiesListTable.Enabled = True
            EntityListLabel.Enabled = True
        Else
            EntitiesListTable.ClearSelection()
            EntitiesListTable.Enabled = False
            EntityListLabel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors UpdateEntitiesSelection for the date source table, but checks RowCount and clears
    ''' the table by setting DataSource to Nothing.
    ''' </summary>
    Private Sub UpdateDateEntitiesSelection(sourceDBRun As DatabaseRun)
        If sourceDBRun Is Nothing Then
            DateEntityListTable.DataSource = Nothing
        Else
            DateEntityListTable.FillTable(sourceDBRun, Nothing, EvvezoListTable.ListTypes.EntitiesWithProfiles)
        End If

        If m_ListOfProfileRuns.Count > 0 AndAlso DateEntityListTable.RowCount > 0 Then
            DateEntityListTable.Enabled = True
            DateEntityListLabel.Enabled = True
        Else
            DateEntityListTable.ClearSelection()
            DateEntityListTable.Enabled = False
            DateEntityListLabel.Enabled = False
        End If
    End Sub

#End Region

End Class
