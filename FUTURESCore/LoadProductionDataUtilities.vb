Public Module LoadProductionDataUtilities

    ''' <summary>
    ''' Input columns are read by position: name, gas cum, gas rate, then two values applied per
    ''' unit of gas. Rows are taken in table order with no sorting, so each well's rows must be
    ''' contiguous and in increasing gas cum. Output columns other than Name, DatePoint, Oil, Gas
    ''' and Water stay DBNull.
    ''' </summary>
    Public Function CreateDataTableFromGasCumRateTable(GasCumRateTable As System.Data.DataTable, startDate As Date) As System.Data.DataTable

        Dim dtOil As New System.Data.DataTable

        dtOil.Columns.Add("Name", GetType(String))
        dtOil.Columns.Add("DatePoint", GetType(DateTime))
        dtOil.Columns.Add("Oil", GetType(Double))
        dtOil.Columns.Add("Gas", GetType(Double))
        dtOil.Columns.Add("Water", GetType(Double))
        dtOil.Columns.Add("LiftGas", GetType(Double))
        dtOil.Columns.Add("InjectionGas", GetType(Double))
        dtOil.Columns.Add("InjectionWater", GetType(Double))
        dtOil.Columns.Add("OperatingDays", GetType(Double))
        dtOil.Columns.Add("ReservoirOrInPressure", GetType(Double))
        dtOil.Columns.Add("OutPressure", GetType(Double))

        Dim currentName As String = ""

        Dim prevDate As DateTime

        Dim prevGasCum As Double
        Dim prevGasRate As Double
        Dim prevOilCum As Double
        Dim prevWaterCum As Double

        Dim oilCum As Double = 0
        Dim waterCum As Double = 0

        For Each gasCumRateDataRow As System.Data.DataRow In GasCumRateTable.Rows

            ' we are looping thru Gas Cum Rate table now

            Dim newOilDataRow As System.Data.DataRow = dtOil.NewRow

            ' A DBNull name cell makes the CType to String throw InvalidCastException.
            Dim name As String = CType(gasCumRateDataRow.Item(0), String).Trim
            Dim gasCumNext As Double = RemoveNonNumericFromDouble(gasCumRateDataRow.Item(1), 0)
            newOilDataRow("Name") = name
            newOilDataRow("Gas") = gasCumNext

            Dim dateNext As DateTime
            Dim oilCumNext As Double
            Dim waterCumNext As Double

            ' A name that reappears after a different well starts again at startDate with zero oil
            ' and water. On this first row, gas keeps its input cum.
            If name <> currentName Then

                ' we have read notionally end of previous profile and are now starting a new one

                dateNext = startDate
                oilCumNext = 0
                waterCumNext = 0
                prevGasRate = RemoveNonNumericFromDouble(gasCumRateDataRow.Item(2), 0)
                prevOilCum = RemoveNonNumericFromDouble(gasCumRateDataRow.Item(3), 0)
                prevWaterCum = RemoveNonNumericFromDouble(gasCumRateDataRow.Item(4), 0)

            Else

                ' we are continuing with present New profile

                Dim deltaGasCum As Double = gasCumNext - prevGasCum

                Dim days As Double
                If prevGasRate > 0 Then
                    ' The interval uses the previous row's rate. For example, a gas cum rise of
                    ' 3000 at rate 100 gives 30 days.
                    days = deltaGasCum / prevGasRate
                Else
                    If deltaGasCum = 0 Then
                        ' don't set days = 0, as if used in dividing watercum by days (to get prev water rate) creates problems
                        days = 30
                    Else
                        ' A zero or negative rate with a nonzero increment gives the 10-year span,
                        ' 3652 days.
                        days = 10 * 365.2
                    End If
                End If

                ' Only an upper cap is applied.
                If days > 365.2 * 10 Then days = 365.2 * 10

                dateNext = prevDate.AddDays(days)

                ' Column 3 is multiplied by the gas increment, so it acts as oil per unit gas over
                ' the interval. For example, 1000 × 0.05 adds 50.
                oilCumNext = oilCum + deltaGasCum * prevOilCum
                waterCumNext = waterCum + deltaGasCum * prevWaterCum

                ' reset variables. NB do not reset prevOilCum and prevWaterCum until AFTER
                ' we have used their values to calculate spurt (oilCumNext and waterCumNext), as they
                ' continue in use and not reset until there is a change in entity name (above)

                prevGasRate = RemoveNonNumericFromDouble(gasCumRateDataRow.Item(2), 0)
                prevOilCum = RemoveNonNumericFromDouble(gasCumRateDataRow.Item(3), 0)
                prevWaterCum = RemoveNonNumericFromDouble(gasCumRateDataRow.Item(4), 0)

            End If

            newOilDataRow("DatePoint") = dateNext
            newOilDataRow("Oil") = oilCumNext
            newOilDataRow("Water") = waterCumNext

            currentName = name
            prevDate = dateNext
            prevGasCum = gasCumNext
            oilCum = oilCumNext
            waterCum = waterCumNext

            dtOil.Rows.Add(newOilDataRow)

        Next

        Return dtOil

    End Function

    ''' <summary>
    ''' This mirrors the gas version with oil as the driver. The same rules on grouping, row order
    ''' and the first row of each name apply.
    ''' </summary>
    Public Function CreateDataTableFromOilCumRateTable(OilCumRateTable As System.Data.DataTable, startDate As Date) As System.Data.DataTable

        Dim dtGas As New System.Data.DataTable

        dtGas.Columns.Add("Name", GetType(String))
        dtGas.Columns.Add("DatePoint", GetType(DateTime))
        dtGas.Columns.Add("Oil", GetType(Double))
        dtGas.Columns.Add("Gas", GetType(Double))
        dtGas.Columns.Add("Water", GetType(Double))
        dtGas.Columns.Add("LiftGas", GetType(Double))
        dtGas.Columns.Add("InjectionGas", GetType(Double))
        dtGas.Columns.Add("InjectionWater", GetType(Double))
        dtGas.Columns.Add("OperatingDays", GetType(Double))
        dtGas.Columns.Add("ReservoirOrInPressure", GetType(Double))
        dtGas.Columns.Add("OutPressure", GetType(Double))

        Dim currentName As String = ""

        Dim prevDate As DateTime

        Dim prevOilRate As Double
        Dim prevGasCum As Double
        Dim prevWaterCum As Double

        Dim oilCum As Double = 0
        Dim gasCum As Double = 0
        Dim waterCum As Double = 0

        For Each OilCumRateDataRow As System.Data.DataRow In OilCumRateTable.Rows

            Dim newGasDataRow As System.Data.DataRow = dtGas.NewRow

            Dim name As String = CType(OilCumRateDataRow.Item(0), String).Trim
            Dim oilCumNext As Double = RemoveNonNumericFromDouble(OilCumRateDataRow.Item(1), 0)
            newGasDataRow("Name") = name
            newGasDataRow("Oil") = oilCumNext

            Dim dateNext As DateTime
            Dim gasCumNext As Double
            Dim waterCumNext As Double

            If name <> currentName Then

                ' we have read notionally end of previous profile and are now starting a new one

                dateNext = startDate
                gasCumNext = 0
                waterCumNext = 0
                prevOilRate = RemoveNonNumericFromDouble(OilCumRateDataRow.Item(2), 0)
                prevGasCum = RemoveNonNumericFromDouble(OilCumRateDataRow.Item(3), 0)
                prevWaterCum = RemoveNonNumericFromDouble(OilCumRateDataRow.Item(4), 0)

            Else

                ' we are continuing with present New profile

                Dim deltaOilCum As Double = oilCumNext - oilCum

                Dim days As Double
                If prevOilRate > 0 Then
                    ' For example, an oil cum rise of 900 at a previous rate of 30 gives 30 days.
                    days = deltaOilCum / prevOilRate
                Else
                    If deltaOilCum = 0 Then
                        ' don't set days = 0, as if used in dividing watercum by days (to get prev water rate) creates problems
                        days = 30
                    Else
                        days = 10 * 365.2
                    End If
                End If

                If days > 365.2 * 10 Then days = 365.2 * 10

                dateNext = prevDate.AddDays(days)

                gasCumNext = gasCum + deltaOilCum * prevGasCum
                ' Column 4 is treated as a water fraction of liquid and turned into water per unit
                ' oil. For example, 0.2 gives 0.25, so 1000 oil adds 250 water. A value of 1 gives
                ' infinity, and values above 1 give negative water.
                waterCumNext = waterCum + deltaOilCum * (prevWaterCum / (1 - prevWaterCum))

                ' reset variables. NB do not reset prevGasCum and prevWaterCum until AFTER
                ' we have used their values to calculate spurt (gasCumNext and waterCumNext), as they
                ' continue in use and not reset until there is a change in entity name (above)

                prevOilRate = RemoveNonNumericFromDouble(OilCumRateDataRow.Item(2), 0)
                prevGasCum = RemoveNonNumericFromDouble(OilCumRateDataRow.Item(3), 0)
                prevWaterCum = RemoveNonNumericFromDouble(OilCumRateDataRow.Item(4), 0)

            End If

            newGasDataRow("DatePoint") = dateNext
            newGasDataRow("Gas") = gasCumNext
            newGasDataRow("Water") = waterCumNext

            currentName = name
            prevDate = dateNext
            gasCum = gasCumNext
            oilCum = oilCumNext
            waterCum = waterCumNext

            dtGas.Rows.Add(newGasDataRow)

        Next

        Return dtGas

    End Function

    Public Sub AssignColumnNames(dt As System.Data.DataTable)

        ' we assume that the database production data comprises 8 data columns (from Name to InjectionWater)
        ' plus optionally other ones in the order OperatingDays, ReservoirOrInPressure, OutPressure
        '
        '       Name
        '       DatePoint
        '       Oil
        '       Gas
        '       Water
        '       LiftGas
        '       InjectionGas
        '       InjectionWater
        '       OperatingDays
        '       ReservoirOrInPressure
        '       OutPressure

        ' Column names are case sensitive, so we must match case (upper/lower) in Excel input too

        If dt.Columns.Count < 8 Then Throw New System.ApplicationException("Import from Excel requires at least 8 columns.")

        ' Columns are renamed by position only. Columns past index 10 keep their source names, and
        ' indices 8 to 10 are optional.
        For j As Integer = 0 To dt.Columns.Count - 1

            Select Case j
                Case 0 : dt.Columns(j).ColumnName = "Name"
                Case 1 : dt.Columns(j).ColumnName = "DatePoint"
                Case 2 : dt.Columns(j).ColumnName = "Oil"
                Case 3 : dt.Columns(j).ColumnName = "Gas"
                Case 4 : dt.Columns(j).ColumnName = "Water"
                Case 5 : dt.Columns(j).ColumnName = "LiftGas"
                Case 6 : dt.Columns(j).ColumnName = "InjectionGas"
                Case 7 : dt.Columns(j).ColumnName = "InjectionWater"
                Case 8 : dt.Columns(j).ColumnName = "OperatingDays"
                Case 9 : dt.Columns(j).ColumnName = "ReservoirOrInPressure"
                Case 10 : dt.Columns(j).ColumnName = "OutPressure"
            End Select

        Next

    End Sub

    ''' <summary>
    ''' loads data from the data table (probably loaded from some external source) into profiles.
    ''' If missing column makes certain profile data arrayys remain Nothing
    ''' </summary>
    ''' <param name="dtFromSource">data table in defined column format of existing database</param>
    ''' <param name="listOfProfiles"></param>
    ''' <param name="productionDataType"></param>
    ''' <param name="isMetric"></param>
    ''' <param name="isNegativeRateAllowed"></param>
    ''' <param name="originalFileName"></param>
    ''' <remarks>Began just with code to load from Excel file (which is same code as originally
    ''' used to load from database, so this should be quite future-proof)</remarks>
    Public Sub ReadDataTableIntoProfiles(dtFromSource As System.Data.DataTable, listOfProfiles As System.Collections.Generic.List(Of DatabaseProductionProfile), productionDataType As ProductionDataTypes, isMetric As Boolean, isNegativeRateAllowed As Boolean, originalFileName As String)

        ' The conversion rewrites the caller's table in place and must run before any values are
        ' read. A table that is already converted would be scaled again. It matches exact column
        ' names, so the columns must already carry the names set by AssignColumnNames.
        If isMetric Then ConvertFromMetric(dtFromSource)

        Dim hasInPressureColumn As Boolean
        Dim hasOutPressureColumn As Boolean
        Dim hasOperatingDaysColumn As Boolean

        For Each column As System.Data.DataColumn In dtFromSource.Columns
            If column.ColumnName = "ReservoirOrInPressure" Then hasInPressureColumn = True
            If column.ColumnName = "OutPressure" Then hasOutPressureColumn = True
            If column.ColumnName = "OperatingDays" Then hasOperatingDaysColumn = True
        Next

        ' The view sort compares names with the table's CaseSensitive setting, which is off by
        ' default, so names differing only in case sort next to each other. Each well's rows are
        ' read in date order whatever the source order. Note that this changes the caller's
        ' DefaultView sort, and that string names in the caller's table are trimmed in place
        ' first, so that the sort groups them as the loop below does.
        For Each sourceRow As System.Data.DataRow In dtFromSource.Rows
            If sourceRow.RowState <> System.Data.DataRowState.Deleted AndAlso TypeOf sourceRow("Name") Is String Then
                Dim trimmedName As String = CStr(sourceRow("Name")).Trim
                If trimmedName <> CStr(sourceRow("Name")) Then sourceRow("Name") = trimmedName
            End If
        Next
        dtFromSource.DefaultView.Sort = "Name ASC, DatePoint ASC"

        Dim currentEntityName As String = ""
        Dim currentEntityNameUpper As String = ""
        Dim aEntityName As String

        Dim sizeToResizeDatesArrayFor As Integer = 2000
        Dim dateArray() As Date
        ReDim dateArray(2000)

        Dim singleEntityArrays(,) As Double
        ReDim singleEntityArrays(8, 2000)

        Dim currentDateViewIndex As Integer

        Dim lowestViewRowIndex As Integer

        Dim hasDuplicateNamesDifferingInCase As Boolean = False

        For Each dataRowView As System.Data.DataRowView In dtFromSource.DefaultView

            aEntityName = dataRowView("Name").ToString.Trim

            If Not String.IsNullOrWhiteSpace(aEntityName) Then

                ' Rows are grouped on the upper-case name. The first row of a group fixes
                ' currentEntityName, so later rows spelled with other case fall to the Else branch
                ' and are dropped.
                If aEntityName.ToUpper <> currentEntityNameUpper Then

                    ' we have a new entity name relative to previous row

                    If currentEntityName <> "" Then

                        ' we have just arrived at a different entity name, and already have some data
                        ' for the previous entity. First tidy up data arrays and create profile from
                        ' these arrays for the previous entity 

                        ReDim Preserve dateArray(currentDateViewIndex)
                        ' currentDateViewIndex is at least 0 here, because the first row of each
                        ' group also passes the same-name test below. After trimming, the upper
                        ' bound equals the last filled index, which becomes maxDateIndex in the
                        ' transfer.
                        ReDim Preserve singleEntityArrays(8, currentDateViewIndex)

                        Dim dbProfile As DatabaseProductionProfile = FindOrCreateDBProfile(currentEntityName, listOfProfiles)

                        TransferSingleEntityArraysToDBProfile(dateArray, singleEntityArrays, dbProfile, productionDataType, isNegativeRateAllowed)

                        If hasDuplicateNamesDifferingInCase Then
                            ' This counts wells that had case variants. Any nonzero count raises
                            ' one summary message after the loop, on top of the per-well log
                            ' entries.
                            lowestViewRowIndex += 1
                            LogEntry.WriteToLog("WARNING - In loading from '" & originalFileName & "', the well name '" & currentEntityName & "' has variants differing only in the use of upper/lower case. The data will be loaded for the first variant encountered i.e data using other variants is ignored.", False, Nothing, LogEntryTypes.Calculation_Warning)
                        End If

                    End If

                    ' Now set up for starting data file for the new production profile for the new entity name

                    currentDateViewIndex = -1
                    currentEntityName = aEntityName
                    currentEntityNameUpper = currentEntityName.ToUpper
                    hasDuplicateNamesDifferingInCase = False

                    ' Set up the 'incremental resizing issue lower bound to sizeToResizeDatesArrayFor 
                    ' so that if we need a larger initial allocation this can be set here

                    ReDim dateArray(2000)
                    ReDim singleEntityArrays(8, 2000)
                    sizeToResizeDatesArrayFor = 2000

                End If

                ' this routine is slow, in that is does separate exact fro variants of a name differing only
                ' in upper/lower case. To speed up we could rely on the sort to do the curIndex.ToUpper check
                ' first and in the vast majority of cases immediately pick up that we are unchanged at least
                ' to the upper case variant, although worst case maybe twice as slow. Get parity when there
                ' are about 12% duplicate names differing only in case
                '
                ' Note that we do not use IsSameAs to compare exactly because in the event that energyunitsof one database
                ' version differs from that of another (e.g. Oracle v. SQL Server) the comparison would always fail
                ' Instead we convert both names to uppercase to make compare (unless name actually is '' 

                If aEntityName = currentEntityName Then

                    ' We are continuing to extract data for the same (current) name

                    currentDateViewIndex += 1

                    ' increase array size (incrementally, this is memory efficient) if we have reached the end of available slots
                    If currentDateViewIndex > sizeToResizeDatesArrayFor Then
                        '	 we have moved up to the original size allocated (or original size reallocated)
                        '	beyond the array limit (index of array is less than 0 to sizeToResizeDateArray so we are out of bounds)
                        '	  so we increase available size for the next slots
                        sizeToResizeDatesArrayFor = sizeToResizeDatesArrayFor + 2000
                        ' The arrays start with 2001 slots (indices 0 to 2000). The 2002nd row, at
                        ' index 2001, grows them to 4001 slots, and so on in steps of 2000.
                        ReDim Preserve dateArray(sizeToResizeDatesArrayFor)
                        ReDim Preserve singleEntityArrays(8, sizeToResizeDatesArrayFor)
                    End If

                    Dim dateObject As Object = dataRowView("DatePoint")

                    If TypeOf dateObject Is DateTime Then
                        dateArray(currentDateViewIndex) = DirectCast(dateObject, DateTime)
                    ElseIf IsNumeric(dateObject) Then
                        ' A numeric date is read as an OLE Automation date, which matches Excel
                        ' serials, e.g. 43831 is 1 Jan 2020. A fractional part gives the time of
                        ' day.
                        dateArray(currentDateViewIndex) = Date.FromOADate(CDbl(dateObject))
                    Else
                        ' A DBNull cell reaches here, since it is neither DateTime nor numeric and
                        ' its ToString is empty.
                        If String.IsNullOrWhiteSpace(dateObject.ToString) Then
                            Throw New System.ApplicationException("For '" & currentEntityName & "', one or more of the date entries is blank. Please ensure all rows have valid dates (in Excel, this is a number, usually formatted to display as e.g. 01/01/2020)")
                        Else
                            Throw New System.ApplicationException("For '" & currentEntityName & "', the date '" & dateObject.ToString & "' is not valid . Please enter it as a valid date (in Excel, this is a number, usually formatted to display as e.g. 01/01/2020)")
                        End If
                    End If

                    singleEntityArrays(0, currentDateViewIndex) = RemoveNonNumericFromDouble(dataRowView("Oil"), 0)
                    singleEntityArrays(1, currentDateViewIndex) = RemoveNonNumericFromDouble(dataRowView("Gas"), 0)
                    singleEntityArrays(2, currentDateViewIndex) = RemoveNonNumericFromDouble(dataRowView("Water"), 0)
                    singleEntityArrays(3, currentDateViewIndex) = RemoveNonNumericFromDouble(dataRowView("LiftGas"), 0)
                    singleEntityArrays(4, currentDateViewIndex) = RemoveNonNumericFromDouble(dataRowView("InjectionGas"), 0)
                    singleEntityArrays(5, currentDateViewIndex) = RemoveNonNumericFromDouble(dataRowView("InjectionWater"), 0)

                    ' When an optional column is absent, its row stays at zero, because the arrays
                    ' are reallocated for each well.
                    If hasInPressureColumn Then singleEntityArrays(6, currentDateViewIndex) = RemoveNonNumericFromDouble(dataRowView("ReservoirOrInPressure"), 0)

                    If hasOutPressureColumn Then singleEntityArrays(7, currentDateViewIndex) = RemoveNonNumericFromDouble(dataRowView("OutPressure"), 0)

                    If hasOperatingDaysColumn Then singleEntityArrays(8, currentDateViewIndex) = RemoveNonNumericFromDouble(dataRowView("OperatingDays"), 0)

                Else
                    ' Name differs only in e.g. uppper/lower case to a previously encountered name e.g. "SAPIN-J38Z" and "sapin-J38Z"

                    hasDuplicateNamesDifferingInCase = True

                End If

            End If

        Next

        ' complete processing for last set of data for the last entity name

        ReDim Preserve dateArray(currentDateViewIndex)
        ReDim Preserve singleEntityArrays(8, currentDateViewIndex)

        ' If no row has a non-blank name, currentEntityName is still "" here and
        ' FindOrCreateDBProfile throws ArgumentException, so an empty or all-blank table always
        ' fails.
        Dim lastDBProfile As DatabaseProductionProfile = FindOrCreateDBProfile(currentEntityName, listOfProfiles)

        TransferSingleEntityArraysToDBProfile(dateArray, singleEntityArrays, lastDBProfile, productionDataType, isNegativeRateAllowed)

        If hasDuplicateNamesDifferingInCase Then
            lowestViewRowIndex += 1
            LogEntry.WriteToLog("WARNING - In loading from '" & originalFileName & "', the well name '" & currentEntityName & "' has variants differing only in the use of upper/lower case. The data will be loaded for the first variant encountered i.e data using other variants is ignored.", False, Nothing, LogEntryTypes.Calculation_Warning)
        End If

        If lowestViewRowIndex > 0 Then
            FUTUREApplication.RaiseMessage("Warning - Variations in well name capitalisation (upper case / lower case) were encountered. Such data has been loaded for the first variant encountered i.e. data using other variants is ignored. See Session Log for details.", FTR_MessageIcon.None)
        End If

    End Sub

    Public Sub ConvertFromMetric(dt As System.Data.DataTable)

        For j As Integer = 0 To dt.Columns.Count - 1

            Dim k As Double = 1

            Dim currentColumnName As String = dt.Columns(j).ColumnName

            Select Case currentColumnName
                ' 1 cubic metre is 6.2898224 barrels or 35.315 cubic feet, and 1 bar is 14.503774
                ' psi. For example, 10 in Oil becomes 62.898224. Name, DatePoint and OperatingDays
                ' are not scaled, and non-numeric cells are left as they are.
                Case "Oil", "Water", "InjectionWater" : k = ftM3toSTB
                Case "Gas", "LiftGas", "InjectionGas" : k = ftKM3toKSCF
                Case "ReservoirOrInPressure", "OutPressure" : k = ftBARtoPSI
            End Select

            If k <> 1 Then
                For i As Integer = 0 To dt.Rows.Count - 1
                    Dim newValue As Object = dt.Rows(i).Item(j)
                    If IsNumeric(newValue) Then
                        dt.Rows(i).Item(j) = k * CDbl(newValue)
                    End If
                Next
            End If
        Next

    End Sub

    Public Function FindOrCreateDBProfile(entityName As String, listOfProfiles As System.Collections.Generic.List(Of DatabaseProductionProfile)) As DatabaseProductionProfile

        ' A blank name throws. The name is trimmed before matching. An existing profile is
        ' returned as is, and the caller's transfer then replaces its arrays.
        If String.IsNullOrWhiteSpace(entityName) Then Throw New ArgumentException("The value cannot be empty.", NameOf(entityName))

        entityName = Trim(entityName)

        Dim newProfile As DatabaseProductionProfile

        For Each dbProfile As DatabaseProductionProfile In listOfProfiles
            If dbProfile.EntityName = entityName Then
                newProfile = dbProfile
                Return newProfile
            End If
        Next

        newProfile = New DatabaseProductionProfile With {.EntityName = entityName}
        listOfProfiles.Add(newProfile)
        Return newProfile

    End Function

    Public Sub TransferSingleEntityArraysToDBProfile(DateArray() As Date, SingleEntityArrays(,) As Double, dbProfile As DatabaseProductionProfile, productionDataType As ProductionDataTypes, isNegativeRateAllowed As Boolean)

        ' Set up the dbProfile (now either new, or newly reset) with its dates array and
        ' with the other production data arrays of the right size (i.e sameas dates array)
        ' The dbProfile constructor sets arrays off oil, gas etc to Nothing 

        Dim maxDateIndex As Integer = DateArray.GetUpperBound(0)

        ' Cumulative data needs one slot per date. Per-period and rate data need one extra closing
        ' date, because each value covers the span from its date to the next date.
        If productionDataType = ProductionDataTypes.Cumulative Then
            dbProfile.ReDimArrays(maxDateIndex, False)
        Else
            dbProfile.ReDimArrays(maxDateIndex + 1, False)
        End If

        For i As Integer = 0 To maxDateIndex
            dbProfile.Dates(i) = DateArray(i)
        Next

        If productionDataType <> ProductionDataTypes.Cumulative Then

            ' A single row gets a closing date one month after it.
            If maxDateIndex = 0 Then
                dbProfile.Dates(1) = dbProfile.Dates(0).AddMonths(1)
            Else

                Dim minMonthsBetweenDates As Double = Double.MaxValue
                Dim monthsBetweenDates As Double
                Dim minDaysBetweenDates As Double = Double.MaxValue
                Dim daysBetweenDates As Double

                For i As Integer = 1 To maxDateIndex

                    monthsBetweenDates = TotalMonthsBetweenTwoDateTimes(dbProfile.Dates(i - 1), dbProfile.Dates(i))
                    If minMonthsBetweenDates > monthsBetweenDates Then minMonthsBetweenDates = monthsBetweenDates

                    daysBetweenDates = (dbProfile.Dates(i) - dbProfile.Dates(i - 1)).TotalDays
                    If minDaysBetweenDates > daysBetweenDates Then minDaysBetweenDates = daysBetweenDates

                Next

                ' With a whole-month smallest gap, e.g. quarterly data at 3 months, the closing
                ' date is the last date plus 3 months. Otherwise the smallest day gap is used, at
                ' least 1 day. Duplicate dates (gap 0) still get a later closing date before the
                ' strictly-increasing check throws.
                If Int(minMonthsBetweenDates) = minMonthsBetweenDates And minMonthsBetweenDates > 0 Then
                    dbProfile.Dates(maxDateIndex + 1) = dbProfile.Dates(maxDateIndex).AddMonths(CInt(minMonthsBetweenDates))
                Else
                    If minDaysBetweenDates < 1 Then minDaysBetweenDates = 1
                    dbProfile.Dates(maxDateIndex + 1) = dbProfile.Dates(maxDateIndex).AddDays(minDaysBetweenDates)
                End If

            End If

        End If

        If dbProfile.DatesArrayNotStrictlyIncreasing Then Throw New System.ApplicationException(dbProfile.EntityName & " - Duplicate dates encounted. See Session Log for details")

        ' We may as well use the dbProfile arrays as working areas for previous and new values
        ' so we set up a single entity data array for each type of data to point to the appropriate
        ' database profile array (e.g dbProfile.Oil.CumArray)

        Dim singleEntityDataArrayForCategory() As Double

        ' Categories 0 to 8 must match the row order filled in ReadDataTableIntoProfiles. Category
        ' 8 (operating days) is accumulated like the volumes, while 6 and 7 are not.
        For currentDataCategory As Integer = 0 To 8

            Select Case currentDataCategory
                Case 0 : singleEntityDataArrayForCategory = dbProfile.Oil.GetCumArray(False)
                Case 1 : singleEntityDataArrayForCategory = dbProfile.TotalGas.GetCumArray(False)
                Case 2 : singleEntityDataArrayForCategory = dbProfile.Water.GetCumArray(False)
                Case 3 : singleEntityDataArrayForCategory = dbProfile.LiftGas.GetCumArray(False)
                Case 4 : singleEntityDataArrayForCategory = dbProfile.InjectionGas.GetCumArray(False)
                Case 5 : singleEntityDataArrayForCategory = dbProfile.InjectionWater.GetCumArray(False)
                Case 6 : singleEntityDataArrayForCategory = dbProfile.ReservoirOrInPressure
                Case 7 : singleEntityDataArrayForCategory = dbProfile.OutPressure
                Case 8 : singleEntityDataArrayForCategory = dbProfile.CumulativeOperatingDays
            End Select

            ' Pressures are point values, copied without accumulation or clamping. For
            ' non-cumulative types their closing slot is not written here.
            If currentDataCategory = 6 Or currentDataCategory = 7 Then
                ' we just copy in the array data for e.g InPressure
                For dateIndex As Integer = 0 To maxDateIndex
                    singleEntityDataArrayForCategory(dateIndex) = SingleEntityArrays(currentDataCategory, dateIndex)
                Next
            Else

                Dim previousEntry As Double = 0, newEntry As Double, dayDiff As Double

                For dateIndex As Integer = 0 To maxDateIndex
                    Select Case productionDataType
                        Case ProductionDataTypes.Cumulative
                            ' For example, with negatives not allowed, cum inputs 100, 150, 0, 180
                            ' are stored as 100, 150, 150, 180.
                            newEntry = RemoveNonNumericFromDouble(SingleEntityArrays(currentDataCategory, dateIndex), previousEntry)
                            ' if someone accidentally enters a (large) negative cum entry and then e.g. replaces it with 0
                            ' they would not expect the 0 entry to be ignored, and input replaced with the actual previous value
                            If newEntry < previousEntry AndAlso Not isNegativeRateAllowed Then newEntry = previousEntry
                            singleEntityDataArrayForCategory(dateIndex) = newEntry
                        Case ProductionDataTypes.ProductionInTimePeriod
                            ' The cum at each date is the total before that date's period.
                            ' Per-period values 10, 20, 30 give 0, 10, 30, and 60 goes into the
                            ' closing slot.
                            singleEntityDataArrayForCategory(dateIndex) = previousEntry
                            newEntry = previousEntry + RemoveNonNumericFromDouble(SingleEntityArrays(currentDataCategory, dateIndex), 0)
                            If newEntry < previousEntry AndAlso Not isNegativeRateAllowed Then newEntry = previousEntry
                        Case ProductionDataTypes.RatePerCalendarDay
                            singleEntityDataArrayForCategory(dateIndex) = previousEntry
                            ' Dates(dateIndex + 1) exists for every index only because
                            ' non-cumulative profiles got the extra closing date. For example, 100
                            ' per day over a 31-day gap adds 3100.
                            dayDiff = (dbProfile.Dates(dateIndex + 1) - dbProfile.Dates(dateIndex)).TotalDays
                            newEntry = previousEntry + dayDiff * RemoveNonNumericFromDouble(SingleEntityArrays(currentDataCategory, dateIndex), 0)
                            If newEntry < previousEntry AndAlso Not isNegativeRateAllowed Then newEntry = previousEntry

                        Case Else
                            Throw New System.ApplicationException("Production Data Type not recognized. Please contact Evvezo - tel +44 0000 000000 or email support@vendor.example. ")
                    End Select
                    previousEntry = newEntry
                Next
                ' to prevent crash in gas and liquid cum calculations arising, which would occur from start date if
                ' gas rate can be nonzero even when there are no dates after start date

                If productionDataType <> ProductionDataTypes.Cumulative Then
                    ' The closing slot receives the total after the last period, so the cum array
                    ' is one longer than the input rows.
                    singleEntityDataArrayForCategory(maxDateIndex + 1) = previousEntry
                End If

            End If

        Next

        ' Now create direct datafile profiles from cum data (this overwrites) and set unit well counts
        ' First reset the enddate data arrays after moving in cum data (they are used in EndDateDBProfile_SetUnitWellCounts

        dbProfile.CalculateProdGasCumAndLiquidFromOtherArrays()
        dbProfile.SetUnitWellCountsFromRates()

        ' The profile is already in listOfProfiles and filled at this point, so this exception
        ' leaves it in the list.
        If dbProfile.UptimeFractionsAppearToBeAnomalouslyLow Then Throw New System.ApplicationException(dbProfile.EntityName & " - Anomalously low uptime fractions, possibly because of mix-up between rate and production in time period (e.g. in month) data")

    End Sub

End Module
