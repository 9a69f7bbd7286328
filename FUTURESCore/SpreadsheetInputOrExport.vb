' Supplies values from a source entity's production profile to a spreadsheet range, as a constant,
' a single rate or cumulative figure, or a 24-value profile row. The input type sets the size of
' the array that GetValuesForExcel returns. The dated overload derives values over an interval,
' and the parameterless one reads the profile at the run's current step. WriteToSpreadsheet picks
' the overload from the parent calculation's read/write date option and lays the array into the
' range, dropping values that do not fit. SpreadsheetExport adds a parent forecast and a source
' note written to the range's top-left cell comment, SpreadsheetInput registers with its parent
' calculation when built, and both leave that calculation's list on deletion.
Partial Public MustInherit Class SpreadsheetInputOrExport
    Inherits SpreadsheetInOrOutPut

#Region " Enums "

    ''' <summary>
    ''' Selects what GetValuesForExcel returns. Constant gives the stored number, Profile gives a
    ''' 24-entry row, CashFlow always throws NotImplementedException, and every other member gives
    ''' one rate, cumulative or uptime value.
    ''' </summary>
    Public Enum InputTypes
        Constant
        Profile
        CashFlow
        OilPerCalendarDay
        OilCumulative
        TotalGasPerCalendarDay
        TotalGasCumulative
        ProdGasPerCalendarDay
        ProdGasCumulative
        WaterPerCalendarDay
        WaterCumulative
        LiftGasPerCalendarDay
        LiftGasCumulative
        InjectionGasPerCalendarDay
        InjectionGasCumulative
        InjectionWaterPerCalendarDay
        InjectionWaterCumulative
        UptimeFraction
        OperatingDaysCumulative
    End Enum

#End Region

#Region " Constructors etc "

    Public Sub New()

        MyBase.New()

    End Sub

    Protected Sub New(ByVal Parent_Model As Model, ByVal Entity_Name As String)

        MyBase.New(Parent_Model, Entity_Name)

    End Sub

    ''' <summary>
    ''' Registers this object in the parent calculation's SpreadsheetInputOrExports list, the same
    ''' list that Delete_EntitySpecific removes it from.
    ''' </summary>
    Protected Overrides Sub AddMeToCollectionOfParentCalculation()

        ParentCalculation.SpreadsheetInputOrExports.Add(Me)

    End Sub

#End Region

#Region " Non-overloaded Properties "

    ''' <summary>
    ''' Backing value for ValueForConstant; it is kept even while InputType is not Constant.
    ''' </summary>
    Private m_ValueForConstant As Double
    Private m_inputType As InputTypes
    ''' <summary>
    ''' Entity whose ResultsProfileForReporting feeds both GetValuesForExcel overloads; it is read
    ''' for every input type, Constant included.
    ''' </summary>
    Public Property SourceEntity As EntityInModelWithForecastProfile

    ''' <summary>
    ''' Name-based access to SourceEntity. An unset entity reads as an empty string.
    ''' </summary>
    Public Property SourceEntityName As String
        Get
            If SourceEntity IsNot Nothing Then
                Return SourceEntity.Name
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)

            ' Trimming first means a name such as "  Well A " matches an entity already named
            ' "Well A", and then nothing is looked up again.
            value = Trim(value)

            ' Trim and check whether value has changed.
            If SourceEntity IsNot Nothing Then
                If SourceEntity.Name = value Then
                    Exit Property
                Else
                    ' Clears the old link before the lookup, so SourceEntity ends up holding
                    ' whatever the model lookup returns for the new name.
                    SourceEntity = Nothing
                End If
            End If

            SourceEntity = ParentModel.EntityWithProfileFoundFromName(value)

        End Set
    End Property

    Public Property InputType As InputTypes
        Get
            Return m_inputType
        End Get
        Set(ByVal value As InputTypes)
            m_inputType = value
        End Set
    End Property

    ''' <summary>
    ''' Reads as 0 unless InputType is Constant, while the setter always stores the value. A value
    ''' set under another type therefore shows up again once the type is switched back to Constant.
    ''' </summary>
    Public Property ValueForConstant As Double
        Get
            If InputType = InputTypes.Constant Then
                Return m_ValueForConstant
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            m_ValueForConstant = value
        End Set
    End Property

#End Region

#Region " Thread Safe Implementations of Property Get "

    ''' <summary>
    ''' Derives values over the interval from StartOfTimeInterval to EndOfTimeInterval. Rates come
    ''' either from the stored average-rate series or from differences of the cumulative curves,
    ''' depending on the profile's RatesCalculatedFromCumulatives flag. Cumulative values are taken
    ''' at the interval start.
    ''' </summary>
    Public Function GetValuesForExcel(ByVal StartOfTimeInterval As Date, ByVal EndOfTimeInterval As Date) As Object()

        Dim ReturnArray As Object()
        ' Profile needs 24 slots and every single-value type needs one. CashFlow throws here,
        ' before the source profile is touched.
        If InputType = InputTypes.Profile Then
            ReturnArray = New Object(24 - 1) {}
        ElseIf InputType = InputTypes.CashFlow Then
            Throw New System.NotImplementedException("Please contact Evvezo - tel +44 00 0000 0000 or email support@vendor.example. ")
        Else
            ReturnArray = New Object(1 - 1) {}
        End If
        Dim DatabaseInputProfile As DatabaseProductionProfile = SourceEntity.ResultsProfileForReporting
        ' The cumulative curves are evaluated as functions of time through f, with time given as
        ' an OLE Automation date.
        Dim XYFns As SetOfCumulativesOrRatesAsXYFns = DatabaseInputProfile.CumulativesAsXYfnsOfTime
        ' OADate values count days, so the difference between the two curve points spans the same
        ' days as TimeIntervalInDays.
        Dim StartOfTimeIntervalAsTimeStep As Double = StartOfTimeInterval.ToOADate
        Dim EndOfTimeIntervalAsTimeStep As Double = EndOfTimeInterval.ToOADate
        Dim TimeIntervalInDays As Double = (EndOfTimeInterval - StartOfTimeInterval).TotalDays
        If Not DatabaseInputProfile.RatesCalculatedFromCumulatives Then
            Dim XYFnsOfTime As SetOfCumulativesOrRatesAsXYFns = DatabaseInputProfile.RatesAsXYfnsOfTime
        End If
        Select Case InputType
            Case InputTypes.Constant
                ReturnArray(0) = ValueForConstant
            Case InputTypes.Profile
                ' Profile layout: 0 is the model name and 1 is this object's name. 2 is the
                ' interval start, 3 to 11 are the oil, condensate, total, produced and solution
                ' gas, water, lift gas and injection gas and water rates, and 12 is uptime. 13 is
                ' active wells and 14 to 23 are the cumulatives in the same order, ending with
                ' operating days.
                ReturnArray(0) = ParentCalculation.ParentModel.Name
                ReturnArray(1) = Name
                If DatabaseInputProfile.RatesCalculatedFromCumulatives Then
                    ' A zero-length interval would divide by zero, so entries 2 to 12 stay Nothing
                    ' in that case and the rest of the row is still filled.
                    If TimeIntervalInDays <> 0 Then
                        ReturnArray(2) = StartOfTimeInterval
                        ' Average calendar-day rate as cumulative gain divided by elapsed days.
                        ' For example, oil cumulative 1000 on 1 January and 1600 on 31 January
                        ' over 30 days gives 20 per day.
                        ReturnArray(3) = (XYFns.Oil.f(EndOfTimeIntervalAsTimeStep) - XYFns.Oil.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                        ReturnArray(4) = (XYFns.Condensate.f(EndOfTimeIntervalAsTimeStep) - XYFns.Condensate.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                        ReturnArray(5) = (XYFns.TotalGas.f(EndOfTimeIntervalAsTimeStep) - XYFns.TotalGas.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                        ReturnArray(6) = (XYFns.ProducedGas.f(EndOfTimeIntervalAsTimeStep) - XYFns.ProducedGas.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                        ReturnArray(7) = (XYFns.SolutionGas.f(EndOfTimeIntervalAsTimeStep) - XYFns.SolutionGas.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                        ReturnArray(8) = (XYFns.Water.f(EndOfTimeIntervalAsTimeStep) - XYFns.Water.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                        ReturnArray(9) = (XYFns.LiftGas.f(EndOfTimeIntervalAsTimeStep) - XYFns.LiftGas.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                        ReturnArray(10) = (XYFns.InjectionGas.f(EndOfTimeIntervalAsTimeStep) - XYFns.InjectionGas.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                        ReturnArray(11) = (XYFns.InjectionWater.f(EndOfTimeIntervalAsTimeStep) - XYFns.InjectionWater.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                        ' Operating days gained per calendar day is the uptime fraction for the
                        ' interval. For example, going from 10 to 25 operating days over 30 days
                        ' gives 0.5.
                        ReturnArray(12) = (XYFns.OperatingDays.f(EndOfTimeIntervalAsTimeStep) - XYFns.OperatingDays.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                    End If
                Else
                    ' When rates are not derived from cumulatives, each series supplies its own
                    ' average calendar-day rate over the same dates, and uptime comes from the
                    ' profile's own average.
                    ReturnArray(2) = StartOfTimeInterval
                    ReturnArray(3) = DatabaseInputProfile.Oil.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                    ReturnArray(4) = DatabaseInputProfile.Condensate.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                    ReturnArray(5) = DatabaseInputProfile.TotalGas.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                    ReturnArray(6) = DatabaseInputProfile.ProdGas.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                    ReturnArray(7) = DatabaseInputProfile.SolutionGas.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                    ReturnArray(8) = DatabaseInputProfile.Water.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                    ReturnArray(9) = DatabaseInputProfile.LiftGas.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                    ReturnArray(10) = DatabaseInputProfile.InjectionGas.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                    ReturnArray(11) = DatabaseInputProfile.InjectionWater.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                    ReturnArray(12) = DatabaseInputProfile.AverageUptimeFractionInDateRange(StartOfTimeInterval, EndOfTimeInterval)
                End If
                ' Active wells and all cumulatives use only the interval start, not the end, in
                ' both rate branches.
                ReturnArray(13) = XYFns.ActiveWells.f(StartOfTimeIntervalAsTimeStep)
                ReturnArray(14) = XYFns.Oil.f(StartOfTimeIntervalAsTimeStep)
                ReturnArray(15) = XYFns.Condensate.f(StartOfTimeIntervalAsTimeStep)
                ReturnArray(16) = XYFns.TotalGas.f(StartOfTimeIntervalAsTimeStep)
                ReturnArray(17) = XYFns.ProducedGas.f(StartOfTimeIntervalAsTimeStep)
                ReturnArray(18) = XYFns.SolutionGas.f(StartOfTimeIntervalAsTimeStep)
                ReturnArray(19) = XYFns.Water.f(StartOfTimeIntervalAsTimeStep)
                ReturnArray(20) = XYFns.LiftGas.f(StartOfTimeIntervalAsTimeStep)
                ReturnArray(21) = XYFns.InjectionGas.f(StartOfTimeIntervalAsTimeStep)
                ReturnArray(22) = XYFns.InjectionWater.f(StartOfTimeIntervalAsTimeStep)
                ReturnArray(23) = XYFns.OperatingDays.f(StartOfTimeIntervalAsTimeStep)
            Case InputTypes.CashFlow
                Throw New System.NotImplementedException("Functionality under development. Please contact Evvezo - tel +44 00 0000 0000 or email support@vendor.example. ")
            Case InputTypes.LiftGasCumulative
                ' Single cumulative types read their curve at the interval start, for example
                ' cumulative lift gas as of StartOfTimeInterval.
                ReturnArray(0) = XYFns.LiftGas.f(StartOfTimeIntervalAsTimeStep)
            Case InputTypes.OilCumulative
                ReturnArray(0) = XYFns.Oil.f(StartOfTimeIntervalAsTimeStep)
            Case InputTypes.ProdGasCumulative
                ReturnArray(0) = XYFns.ProducedGas.f(StartOfTimeIntervalAsTimeStep)
            Case InputTypes.TotalGasCumulative
                ReturnArray(0) = XYFns.TotalGas.f(StartOfTimeIntervalAsTimeStep)
            Case InputTypes.WaterCumulative
                ReturnArray(0) = XYFns.Water.f(StartOfTimeIntervalAsTimeStep)
            Case InputTypes.InjectionGasCumulative
                ReturnArray(0) = XYFns.InjectionGas.f(StartOfTimeIntervalAsTimeStep)
            Case InputTypes.InjectionWaterCumulative
                ReturnArray(0) = XYFns.InjectionWater.f(StartOfTimeIntervalAsTimeStep)
            Case InputTypes.OperatingDaysCumulative
                ReturnArray(0) = XYFns.OperatingDays.f(StartOfTimeIntervalAsTimeStep)
            Case InputTypes.LiftGasPerCalendarDay
                ' Each per-calendar-day type uses the same two routes as the Profile row: the
                ' series' average rate, or the cumulative difference over the days, which leaves
                ' slot 0 as Nothing when the interval has zero length.
                If Not DatabaseInputProfile.RatesCalculatedFromCumulatives Then
                    ReturnArray(0) = DatabaseInputProfile.LiftGas.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                Else
                    If TimeIntervalInDays <> 0 Then
                        ReturnArray(0) = (XYFns.LiftGas.f(EndOfTimeIntervalAsTimeStep) - XYFns.LiftGas.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                    End If
                End If
            Case InputTypes.OilPerCalendarDay
                If Not DatabaseInputProfile.RatesCalculatedFromCumulatives Then
                    ReturnArray(0) = DatabaseInputProfile.Oil.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                Else
                    If TimeIntervalInDays <> 0 Then
                        ReturnArray(0) = (XYFns.Oil.f(EndOfTimeIntervalAsTimeStep) - XYFns.Oil.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                    End If
                End If
            Case InputTypes.ProdGasPerCalendarDay
                If Not DatabaseInputProfile.RatesCalculatedFromCumulatives Then
                    ReturnArray(0) = DatabaseInputProfile.ProdGas.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                Else
                    If TimeIntervalInDays <> 0 Then
                        ReturnArray(0) = (XYFns.ProducedGas.f(EndOfTimeIntervalAsTimeStep) - XYFns.ProducedGas.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                    End If
                End If
            Case InputTypes.TotalGasPerCalendarDay
                If Not DatabaseInputProfile.RatesCalculatedFromCumulatives Then
                    ReturnArray(0) = DatabaseInputProfile.TotalGas.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                Else
                    If TimeIntervalInDays <> 0 Then
                        ReturnArray(0) = (XYFns.TotalGas.f(EndOfTimeIntervalAsTimeStep) - XYFns.TotalGas.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                    End If
                End If
            Case InputTypes.WaterPerCalendarDay
                If Not DatabaseInputProfile.RatesCalculatedFromCumulatives Then
                    ReturnArray(0) = DatabaseInputProfile.Water.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                Else
                    If TimeIntervalInDays <> 0 Then
                        ReturnArray(0) = (XYFns.Water.f(EndOfTimeIntervalAsTimeStep) - XYFns.Water.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                    End If
                End If
            Case InputTypes.InjectionGasPerCalendarDay
                If Not DatabaseInputProfile.RatesCalculatedFromCumulatives Then
                    ReturnArray(0) = DatabaseInputProfile.InjectionGas.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                Else
                    If TimeIntervalInDays <> 0 Then
                        ReturnArray(0) = (XYFns.InjectionGas.f(EndOfTimeIntervalAsTimeStep) - XYFns.InjectionGas.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                    End If
                End If
            Case InputTypes.InjectionWaterPerCalendarDay
                If Not DatabaseInputProfile.RatesCalculatedFromCumulatives Then
                    ReturnArray(0) = DatabaseInputProfile.InjectionWater.AverageCalDayRateInDateRange(StartOfTimeInterval, EndOfTimeInterval, False)
                Else
                    If TimeIntervalInDays <> 0 Then
                        ReturnArray(0) = (XYFns.InjectionWater.f(EndOfTimeIntervalAsTimeStep) - XYFns.InjectionWater.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                    End If
                End If
            Case InputTypes.UptimeFraction
                If Not DatabaseInputProfile.RatesCalculatedFromCumulatives Then
                    ' UptimeFraction mirrors entry 12 of the Profile row: the profile's average
                    ' uptime, or operating days gained divided by calendar days.
                    ReturnArray(0) = DatabaseInputProfile.AverageUptimeFractionInDateRange(StartOfTimeInterval, EndOfTimeInterval)
                Else
                    If TimeIntervalInDays <> 0 Then
                        ReturnArray(0) = (XYFns.OperatingDays.f(EndOfTimeIntervalAsTimeStep) - XYFns.OperatingDays.f(StartOfTimeIntervalAsTimeStep)) / TimeIntervalInDays
                    End If
                End If
        End Select

        Return ReturnArray

    End Function


    ''' <summary>
    ''' Reads one stored entry per series at the current report step of the forecast run, instead of
    ''' averaging over an interval. The Profile row has the same 24-slot layout as the dated
    ''' overload.
    ''' </summary>
    Public Function GetValuesForExcel() As Object()

        Dim ReturnArray() As Object
        If InputType = InputTypes.Profile Then
            ReturnArray = New Object(24 - 1) {}
        ElseIf InputType <> InputTypes.CashFlow Then
            ReturnArray = New Object(1 - 1) {}
        End If
        Dim InputEntityProfile As DatabaseProductionProfile = SourceEntity.ResultsProfileForReporting
        ' Reads the entry one position below the run's CurrentTimeStepIndex. For example, a
        ' current index of 5 reads entry 4 of every series.
        Dim TimeStepIndex As Integer = ParentCalculation.ParentModel.MeAsForecastRun.CurrentTimeStepIndex - 1

        ' Inside this block, a leading dot refers to the source entity's reporting profile, so
        ' .Oil(i) is that series' value at step i and .Oil.Cumulative(i) is its running total.
        With InputEntityProfile
            Select Case InputType
                Case InputTypes.Constant
                    ReturnArray(0) = ValueForConstant
                Case InputTypes.Profile
                    ReturnArray(0) = ParentCalculation.ParentModel.Name
                    ReturnArray(1) = Name
                    ' Here slot 2 holds the stored date of the step, where the dated overload puts
                    ' the interval start.
                    ReturnArray(2) = .Dates(TimeStepIndex)
                    ReturnArray(3) = .Oil(TimeStepIndex)
                    ReturnArray(4) = .Condensate(TimeStepIndex)
                    ReturnArray(5) = .TotalGas(TimeStepIndex)
                    ReturnArray(6) = .ProdGas(TimeStepIndex)
                    ReturnArray(7) = .SolutionGas(TimeStepIndex)
                    ReturnArray(8) = .Water(TimeStepIndex)
                    ReturnArray(9) = .LiftGas(TimeStepIndex)
                    ReturnArray(10) = .InjectionGas(TimeStepIndex)
                    ReturnArray(11) = .InjectionWater(TimeStepIndex)
                    ' Slots 12 and 13 read the stored uptime and active-well counts for the step
                    ' directly.
                    ReturnArray(12) = .UptimeFraction(TimeStepIndex)
                    ReturnArray(13) = .ActiveWells(TimeStepIndex)
                    ReturnArray(14) = .Oil.Cumulative(TimeStepIndex)
                    ReturnArray(15) = .Condensate.Cumulative(TimeStepIndex)
                    ReturnArray(16) = .TotalGas.Cumulative(TimeStepIndex)
                    ReturnArray(17) = .ProdGas.Cumulative(TimeStepIndex)
                    ReturnArray(18) = .SolutionGas.Cumulative(TimeStepIndex)
                    ReturnArray(19) = .Water.Cumulative(TimeStepIndex)
                    ReturnArray(20) = .LiftGas.Cumulative(TimeStepIndex)
                    ReturnArray(21) = .InjectionGas.Cumulative(TimeStepIndex)
                    ReturnArray(22) = .InjectionWater.Cumulative(TimeStepIndex)
                    ' Operating days come from the profile's CumulativeOperatingDays series, not
                    ' from a .Cumulative member.
                    ReturnArray(23) = .CumulativeOperatingDays(TimeStepIndex)
                Case InputTypes.CashFlow
                    Throw New System.NotImplementedException("Functionality under development. Please contact Evvezo - tel +44 00 0000 0000 or email support@vendor.example. ")
                Case InputTypes.LiftGasCumulative
                    ReturnArray(0) = .LiftGas.Cumulative(TimeStepIndex)
                Case InputTypes.LiftGasPerCalendarDay
                    ' Per-calendar-day types return the series' own stored value at the step,
                    ' while the matching cumulative types read its Cumulative member.
                    ReturnArray(0) = .LiftGas(TimeStepIndex)
                Case InputTypes.OilCumulative
                    ReturnArray(0) = .Oil.Cumulative(TimeStepIndex)
                Case InputTypes.OilPerCalendarDay
                    ReturnArray(0) = .Oil(TimeStepIndex)
                Case InputTypes.ProdGasCumulative
                    ReturnArray(0) = .ProdGas.Cumulative(TimeStepIndex)
                Case InputTypes.ProdGasPerCalendarDay
                    ReturnArray(0) = .ProdGas(TimeStepIndex)
                Case InputTypes.TotalGasCumulative
                    ReturnArray(0) = .TotalGas.Cumulative(TimeStepIndex)
                Case InputTypes.TotalGasPerCalendarDay
                    ReturnArray(0) = .TotalGas(TimeStepIndex)
                Case InputTypes.WaterCumulative
                    ReturnArray(0) = .Water.Cumulative(TimeStepIndex)
                Case InputTypes.WaterPerCalendarDay
                    ReturnArray(0) = .Water(TimeStepIndex)
                Case InputTypes.InjectionGasCumulative
                    ReturnArray(0) = .InjectionGas.Cumulative(TimeStepIndex)
                Case InputTypes.InjectionGasPerCalendarDay
                    ReturnArray(0) = .InjectionGas(TimeStepIndex)
                Case InputTypes.InjectionWaterCumulative
                    ReturnArray(0) = .InjectionWater.Cumulative(TimeStepIndex)
                Case InputTypes.InjectionWaterPerCalendarDay
                    ReturnArray(0) = .InjectionWater(TimeStepIndex)
                Case InputTypes.OperatingDaysCumulative
                    ReturnArray(0) = .CumulativeOperatingDays(TimeStepIndex)
                Case InputTypes.UptimeFraction
                    ReturnArray(0) = .UptimeFraction(TimeStepIndex)
            End Select
        End With

        Return ReturnArray

    End Function

#End Region

#Region " Writing values to SpreadsheetRange "

    ''' <summary>
    ''' Pushes this object's current values into its spreadsheet range. The parent calculation's
    ''' DatesForWriteRead option decides whether values are the stored ones for the current report
    ''' step or averages over the calculation's current read/write interval.
    ''' </summary>
    Friend Sub WriteToSpreadsheet()

        ' Input Spreadsheets are read at the start of every time step.

        Dim ValuesForExcel As Object()
        If ParentCalculation.DatesForWriteRead = SpreadsheetCalculation.DatesForWriteReadOptions.EveryReportStep Then
            ValuesForExcel = GetValuesForExcel()
        Else
            ValuesForExcel = GetValuesForExcel(ParentCalculation.CurrentReadWriteStepStart, ParentCalculation.CurrentReadWriteStepEnd)
        End If
        ' Stops without touching the range when no array was produced.
        If ValuesForExcel Is Nothing Then Exit Sub

        ' ==== CODE FOR MULTIPLE CELLS ====
        Dim NumberOfValuesReturnedForRun As Integer = ValuesForExcel.GetUpperBound(0) + 1
        Dim WholeRange As SpreadsheetGear.IRange = SsgRange
        Dim NumberOfColumnsInRange As Integer = WholeRange.ColumnCount
        Dim NumberOfRowsInRange As Integer = WholeRange.RowCount
        ' In a single column, values run down the rows. For example, 24 profile values in a 10-row
        ' column keep only the first 10.
        If NumberOfColumnsInRange = 1 Then
            ' Range is single column (or single cell)
            If NumberOfRowsInRange < NumberOfValuesReturnedForRun Then
                ' If range block is not big enough then truncate values array.
                ReDim Preserve ValuesForExcel(NumberOfRowsInRange - 1)
            End If
            ' The values are written starting at array index 0.
            Utilities.FillRangeWithArray_1_DimObject(WholeRange, True, ValuesForExcel, 0)
        Else
            ' Range is more than 1 column
            Dim OneColumnToFill As SpreadsheetGear.IRange
            ' In a block of several columns, values fill row by row, left to right. For example,
            ' 24 values in a 6-row by 5-column block fill rows 0 to 3 with 5 values each and row 4
            ' with 4, and leave row 5 untouched.
            For ColNo As Integer = 0 To NumberOfRowsInRange - 1
                ' Loop through rows
                If ColNo * NumberOfColumnsInRange >= NumberOfValuesReturnedForRun Then Exit For
                ' Each row takes the next NumberOfColumnsInRange values, fewer in the last row; values
                ' beyond the block are left out.
                Dim ValuesForRow(Math.Min(NumberOfColumnsInRange, NumberOfValuesReturnedForRun - ColNo * NumberOfColumnsInRange) - 1) As Object
                ' Copies the slice for this row, starting at row × column count in the flat array.
                Array.Copy(ValuesForExcel, ColNo * NumberOfColumnsInRange, ValuesForRow, 0, ValuesForRow.Length)
                ' Sub-range covering the whole width of this one row of the block.
                OneColumnToFill = WholeRange(ColNo, 0, ColNo, NumberOfColumnsInRange - 1)
                Utilities.FillRangeWithArray_1_DimObject(OneColumnToFill, False, ValuesForRow, 0)
            Next
        End If

    End Sub

#End Region

#Region " Destructors "

    ''' <summary>
    ''' Detaches from the parent calculation by removing itself from its list and dropping the
    ''' reference. Once the reference is Nothing, any further call does nothing.
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()

        If m_ParentCalculation IsNot Nothing Then
            m_ParentCalculation.SpreadsheetInputOrExports.Remove(Me)
            m_ParentCalculation = Nothing
        End If

    End Sub

#End Region

End Class

Partial Public Class SpreadsheetExport : Inherits SpreadsheetInputOrExport

    ''' <summary>
    ''' Forecast this export belongs to, set by the forecast constructor or through ParentForecast
    ''' or ParentForecastName.
    ''' </summary>
    Private m_ParentForecast As ForecastDefinition
    Private m_SpreadsheetAddress As String = ""
    Private m_DateRange As String = ""

#Region " Constructors "

    Public Sub New() ' Empty constructor for LinqToSQL

        Enabled = True

    End Sub

    ''' <summary>
    ''' Passes the forecast's model to the base constructor, links the forecast and enables the
    ''' export; it does not add the export to any calculation's list.
    ''' </summary>
    Public Sub New(ByVal Parent_Forecast As ForecastDefinition, ByVal InputName As String)

        MyBase.New(Parent_Forecast.ParentModel, InputName)

        Enabled = True

        ' Make link to Parent
        m_ParentForecast = Parent_Forecast

        ' No need to add to Calculations collection in the Parent model as that is a Linq collection that is automatically updated when a new Calculation is submitted to the Database.

    End Sub

    ''' <summary>
    ''' Passes the run itself as the model argument and enables the export without linking a parent
    ''' forecast.
    ''' </summary>
    Public Sub New(ByVal Parent_ForecastRun As ForecastRun, ByVal InputName As String)

        MyBase.New(Parent_ForecastRun, InputName)

        ' This constructor only used when deciding what tests to run for this forecast.

        Enabled = True

    End Sub

#End Region

#Region " Non-overloaded Properties "

    Public Property DateRange As String
        Get
            Return m_DateRange
        End Get
        Set(ByVal value As String)
            m_DateRange = value
        End Set
    End Property

#End Region

#Region " Linked properties "

#Region " All table links "

    Public Property ParentForecast As ForecastDefinition
        Get
            Return m_ParentForecast
        End Get
        Set(ByVal value As ForecastDefinition)
            m_ParentForecast = value
        End Set
    End Property

    ''' <summary>
    ''' The setter looks the forecast up by name only when none is linked or the name differs, so
    ''' setting the current name again keeps the existing object.
    ''' </summary>
    Public Property ParentForecastName As String
        Get
            Return ParentForecast.Name
        End Get
        Set(ByVal value As String)
            If ParentForecast Is Nothing OrElse ParentForecast.Name <> value Then ParentForecast = ParentModel.ForecastFoundFromName(value)
        End Set
    End Property

#End Region ' All table links

#End Region ' Linked properties

#Region " Non-Linked properties "

    Public Property SpreadsheetAddress As String
        Get
            Return m_SpreadsheetAddress
        End Get
        Set(ByVal value As String)
            m_SpreadsheetAddress = value
        End Set
    End Property

#End Region ' Non-Linked properties

#Region " Collections of other objects "

    ''' <summary>
    ''' Model-level list for exports; SpreadsheetInput returns the model's SpreadsheetInputs list
    ''' instead.
    ''' </summary>
    Friend Overrides ReadOnly Property CollectionOfParentModel As System.Collections.IList
        Get
            Return Me.ParentModel.SpreadsheetExports
        End Get
    End Property

#End Region ' Collections of other objects

#Region " Thread Safe Implementations of Property Get "

    Public Property Enabled() As Boolean

    ''' <summary>
    ''' Builds a multi-line note: a fixed header with the current time, the source entity name, the
    ''' forecast definition name with the model ID, the parent model's long name and the database
    ''' address. Sections are separated by blank lines made of vbLf pairs. It reads the model
    ''' through MeAsForecastRun, so the parent model has to be a forecast run.
    ''' </summary>
    Public ReadOnly Property SourceInformation As String
        Get
            ' Reads ParentModel once into a local so every part of the note comes from the same
            ' model object.
            Dim ParentModelProtected As Model = Me.ParentModel

            Return "Evvezo FUTURES data - " & Now.ToFUTUREStoredDateAndTimeFormat & vbLf & vbLf & _
        "Entity = " & SourceEntityName & vbLf & _
        "Forecast = " & ParentModelProtected.MeAsForecastRun.ForecastDefinition.Name & " (" & ParentModelProtected.ID & ")" & vbLf & vbLf & _
        "Model = " & ParentModelProtected.MeAsForecastRun.ParentModel.LongName & vbLf & vbLf & _
        "Database = " & ParentModelProtected.Database.Address
        End Get
    End Property

#End Region

#Region " Wrte to Cell comment "

    ''' <summary>
    ''' Cells(0, 0) is the first cell of the target range, whatever its position on the sheet.
    ''' </summary>
    Friend Sub WriteSourceInformationToCellComment()

        ' Write the current source of data (e.g. Model and database name) to the comment field in the top left hand corner cell

        Dim StartCell As SpreadsheetGear.IRange = SsgRange.Cells(0, 0)

        ' Removes any existing comment first, so the new note replaces an earlier one instead of
        ' being added alongside it.
        StartCell.ClearComments()
        StartCell.AddComment(SourceInformation)

        ' Sets a fixed comment box size whatever the length of the text.
        StartCell.Comment.Shape.Height = 120
        StartCell.Comment.Shape.Width = 500

    End Sub


#End Region

#Region " Destructors "

    ''' <summary>
    ''' Clears the forecast link first, then the base class removes this object from its parent
    ''' calculation.
    ''' </summary>
    Protected Overrides Sub Delete_EntitySpecific()

        ' Explicitly set references to parent objects to nothing to prevent stale links from remaining
        m_ParentForecast = Nothing

        MyBase.Delete_EntitySpecific()

    End Sub

#End Region

End Class

Partial Public Class SpreadsheetInput : Inherits SpreadsheetInputOrExport

#Region " Constructors "

    Public Sub New()

        MyBase.New() ' Empty constructor for LinqToSQL 

    End Sub

    ''' <summary>
    ''' Unlike the export constructors, this one links to a SpreadsheetCalculation and adds itself
    ''' straight away to that calculation's SpreadsheetInputOrExports list.
    ''' </summary>
    Public Sub New(ByVal Parent_Calculation As SpreadsheetCalculation, ByVal InputName As String)

        MyBase.New(Parent_Calculation.ParentModel, InputName)

        ' Make link to Parent
        m_ParentCalculation = Parent_Calculation

        ' No need to add to Calculations collection in the Parent model as that is a Linq collection that is automatically updated when a new Calculation is submitted to the Database.
        AddMeToCollectionOfParentCalculation()

    End Sub

#End Region

#Region " Linked properties "

#Region " All table links "

    ''' <summary>
    ''' The setter looks up a calculation only when the name differs from the current one, so
    ''' assigning the same name keeps the existing object.
    ''' </summary>
    Public Property ParentCalculationName As String
        Get
            Return ParentCalculation.Name
        End Get
        Set(ByVal value As String)
            If ParentCalculation.Name <> value Then ParentCalculation = ParentModel.SpreadsheetCalculationFoundFromName(value, True)
        End Set
    End Property

#End Region ' All table links

#End Region ' Linked properties

#Region " Collections of other objects "

    Friend Overrides ReadOnly Property CollectionOfParentModel As System.Collections.IList
        Get
            Return Me.ParentModel.SpreadsheetInputs
        End Get
    End Property

#End Region ' Collections of other objects

End Class
