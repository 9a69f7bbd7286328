' Builds and navigates the forecast's time-step grid, and runs some end-of-run output tasks.
' FinishSetupOfTimeStepArray copies step dates and primary-step flags from the parent model,
' optionally inserts exact event dates through AddDateToTimeStepArray, and then derives the
' reporting-step array from the flags. The current-step date properties read that same
' TimeStepArray through m_CurrentTimeStepIndex, so they depend on setup having run first. Separate
' routines write uncompressed results, group enabled spreadsheet exports into shared calculations,
' and attach curbs to their entity's nodes when no node is named.
Imports FUTURES.Core.BiophysicalRateType
Imports FUTURES.Core.CalculationErrorCodesEnumeration
Imports FUTURES.Core.ConstrainedOptimizationConstants
Imports FUTURES.Core.FluidCompositionType
Imports FUTURES.Core.FluidVolumeType
Imports FUTURES.Core.ForecastCalcUnitDataTypes
Imports FUTURES.Core.ModelRunType
Imports FUTURES.Core.NodeCategory
Imports FUTURES.Core.ProductionTypeEnumeration
Imports MathNet.Numerics.Statistics
Imports System.ComponentModel
Partial Public Class ForecastRun
    Inherits Model
    Implements IForecastCalculation, IProductionProfileSource

#Region "Member variables and properties"

#Region "Member variables and properties relating to the solution process"

    Friend Overrides ReadOnly Property TotalDaysInCurrentTimeStep As Double
        Get
            Return m_TotalDaysInCurrentTimeStep
        End Get
    End Property

    ''' <summary>
    ''' Writes each forecast entity's own profile, skipping those whose profiles come from summing
    ''' wells, and returns how many entities were written.
    ''' </summary>
    Friend Function WriteResultsToDatabase_Uncompressed() As Integer
        Dim NumberOfEntitiesWithUncompressedForecasts As Integer
        For Each entInMM In AllEntityInModelWithForecastProfile
            If entInMM.UsesSumOfWellsForProfiles = False Then
                entInMM.WriteResultsToDatabase_Uncompressed()
                NumberOfEntitiesWithUncompressedForecasts += 1
            End If
        Next
        ' Submitted once after the loop, so the rows queued by every written entity go out as a
        ' single group.
        SqlInsertStringForProdProfile.SubmitGroup()

        Return NumberOfEntitiesWithUncompressedForecasts
    End Function

    Public ReadOnly Property NumberOfCalculationSteps As Integer
        Get
            ' Clamps an unset or negative count to zero. The count is the upper bound of
            ' TimeStepArray, so an array of N+1 dates gives N.
            If m_NumberOfCalculationSteps <= 0 Then
                Return 0
            Else
                Return m_NumberOfCalculationSteps
            End If
        End Get
    End Property

    Public Overridable ReadOnly Property NumberOfReportingSteps As Integer
        Get
            ' Returns the upper bound, not the length: three report dates give 2, and an empty
            ' report array gives -1.
            Return m_ReportStepArray.GetUpperBound(0)
        End Get
    End Property

    Friend ReadOnly Property PreviousReportStepIndex As Integer
        Get
            Return m_PreviousReportStepIndex
        End Get
    End Property

    Public ReadOnly Property CurrentTimeStepIndex As Integer
        Get
            Return m_CurrentTimeStepIndex
        End Get
    End Property

    Public ReadOnly Property LastCompletedTimeStepIndex As Integer
        Get
            Return m_LastCompletedTimeStepIndex
        End Get
    End Property

#End Region

#End Region

    Friend Sub FinishSetupOfTimeStepArray()
        Dim ReportStepIndex As Integer
        With ParentModel.TimeSteps
            ' NumberOfAllSteps is an upper index, which is why each array is sized to it and each
            ' copy takes NumberOfAllSteps+1 entries.
            ReDim m_TimeStepArray(.NumberOfAllSteps)
            Array.Copy(.DatesOfAllSteps, TimeStepArray, .NumberOfAllSteps + 1)
            ReDim m_ReportStepFlags(.NumberOfAllSteps)
            Array.Copy(.ThisStepInAllStepsIsPrimary, m_ReportStepFlags, .NumberOfAllSteps + 1)
            ' OriginalReportStepFlags keeps the flags as the parent model supplied them. Inserted
            ' dates always get False here, while m_ReportStepFlags may mark them as report steps.
            ReDim OriginalReportStepFlags(.NumberOfAllSteps)
            Array.Copy(.ThisStepInAllStepsIsPrimary, OriginalReportStepFlags, .NumberOfAllSteps + 1)
        End With
        ' This must be set before any insertion, because AddDateToTimeStepArray searches up to
        ' this bound and increments it.
        m_NumberOfCalculationSteps = TimeStepArray.GetUpperBound(0)

        ' Exact dates are inserted one at a time, and each insertion keeps the array sorted so the
        ' next binary search stays valid.
        If UseExactDatesForNewWellsEtc Then
            For Each res As Reservoir In Reservoirs
                For Each wel As Well In res.WellSegments
                    If wel.IsIncludedInForecast Then
                        AddDateToTimeStepArray(wel.ForecastProperties.TerminationDate)
                    End If
                Next
            Next
            For Each chg As PlannedChange In PlannedChanges
                If chg.IsIncludedInForecast Then
                    AddDateToTimeStepArray(chg.ForecastProperties.TerminationDate)
                End If
            Next
            For Each crb As Curb In Curbs
                If crb.IsIncludedInForecast Then
                    With crb.ForecastProperties
                        AddDateToTimeStepArray(.ImplementationDate)
                        AddDateToTimeStepArray(.TerminationDate)
                    End With
                End If
            Next
        End If

        ' Compacts the flagged dates into the front of m_ReportStepArray and then trims it. If no
        ' step is flagged, the trim to -1 leaves an empty array.
        ReportStepIndex = -1
        ReDim m_ReportStepArray(m_NumberOfCalculationSteps)
        For i As Integer = 0 To m_NumberOfCalculationSteps
            If m_ReportStepFlags(i) Then
                ReportStepIndex += 1
                m_ReportStepArray(ReportStepIndex) = TimeStepArray(i)
            End If
        Next
        ReDim Preserve m_ReportStepArray(ReportStepIndex)
    End Sub

    ''' <summary>
    ''' Inserts a date in sorted position only if it lies strictly between the first step date and
    ''' EndDate and is at least MinimumTimeStep from both neighbours. The three parallel arrays are
    ''' shifted together so their indices stay aligned.
    ''' </summary>
    Friend Sub AddDateToTimeStepArray(ByRef DateToAdd As Date)
        Dim UpperIndex, MidIndex, LowerIndex, i As Integer
        If DateToAdd > TimeStepArray(0) AndAlso DateToAdd < EndDate Then
            LowerIndex = 0
            UpperIndex = NumberOfCalculationSteps
            ' The search keeps TimeStepArray(LowerIndex) <= DateToAdd < TimeStepArray(UpperIndex).
            ' For example, if indices 0..3 hold the starts of four consecutive months and the date
            ' falls mid second month, mid 1 sets Lower=1 and mid 2 sets Upper=2, so the date is
            ' inserted at index 2.
            Do While UpperIndex > LowerIndex + 1
                MidIndex = Int((UpperIndex + LowerIndex) / 2)
                If TimeStepArray(MidIndex) > DateToAdd Then
                    UpperIndex = MidIndex
                Else
                    LowerIndex = MidIndex
                End If
            Loop
            ' Duration makes each gap absolute, so a date equal or very close to an existing step
            ' is dropped rather than creating a near-zero-length step.
            If Not ((TimeStepArray(LowerIndex) - DateToAdd).Duration < MinimumTimeStep Or (TimeStepArray(UpperIndex) - DateToAdd).Duration < MinimumTimeStep) Then
                ' The property reads the incremented field, so each ReDim below grows its array by
                ' exactly one slot.
                m_NumberOfCalculationSteps += 1
                ReDim Preserve m_TimeStepArray(NumberOfCalculationSteps)
                ReDim Preserve m_ReportStepFlags(NumberOfCalculationSteps)
                ReDim Preserve OriginalReportStepFlags(NumberOfCalculationSteps)
                ' Shifts from the top down so that no entry is overwritten before it has been
                ' moved.
                For i = NumberOfCalculationSteps - 1 To LowerIndex + 1 Step -1
                    TimeStepArray(i + 1) = TimeStepArray(i)
                    m_ReportStepFlags(i + 1) = m_ReportStepFlags(i)
                    OriginalReportStepFlags(i + 1) = OriginalReportStepFlags(i)
                Next
                TimeStepArray(LowerIndex + 1) = DateToAdd
                m_ReportStepFlags(LowerIndex + 1) = UseReportStepsForNewWellsEtc
                OriginalReportStepFlags(LowerIndex + 1) = False
            End If
        End If
    End Sub

    Public ReadOnly Property Date_StartOfCurrentReportingYear As Date
        Get
            ' Builds the reporting-year start in the calendar year of the step start, and steps
            ' back a year if that date lies after the step start. For example, a July start with a
            ' step beginning in March yields July of the previous year.
            Dim StartOfReportingYear As Date = DateSerial(Date_StartOfCurrentTimeStep.Year, ReportingYearStartMonth, ReportingYearStartDayInMonth)
            If StartOfReportingYear > Date_StartOfCurrentTimeStep Then
                StartOfReportingYear = StartOfReportingYear.AddYears(-1)
            End If
            Return StartOfReportingYear
        End Get
    End Property

    Public ReadOnly Property Date_EndOfCurrentTimeStep As Date
        Get
            Return TimeStepArray(m_CurrentTimeStepIndex)
        End Get
    End Property

    Public ReadOnly Property Date_StartOfCurrentTimeStep As Date
        Get
            ' Step 0 has no earlier entry, so it starts at StartDate. Every later step starts
            ' where the previous one ended.
            If m_CurrentTimeStepIndex > 0 Then
                Return TimeStepArray(m_CurrentTimeStepIndex - 1)
            Else
                Return StartDate
            End If
        End Get
    End Property

    Public ReadOnly Property LengthOfCurrentTimeStep As TimeSpan
        Get
            Return Date_EndOfCurrentTimeStep - Date_StartOfCurrentTimeStep
        End Get
    End Property

    Private Sub ExecuteSpreadsheetExports()
        ' Holding the parent model's lock serializes export runs that share that model.
        SyncLock ParentModel.SpreadsheetExportsLock
            Dim ExportsToDo As New List(Of SpreadsheetExport)
            Dim NewCalculations As New List(Of SpreadsheetCalculation)
            For Each ssExport As SpreadsheetExport In SpreadsheetExports
                If ssExport.Enabled Then
                    ExportsToDo.Add(ssExport)
                End If
            Next

            ' Each pass takes the first remaining export as the leader of a new calculation and
            ' pulls in every other export with the same file address and date range. As a result,
            ' each address-and-range pair is handled by one calculation.
            Do While ExportsToDo.Count > 0
                Dim FirstExport As SpreadsheetExport = ExportsToDo(0)
                ExportsToDo.RemoveAt(0)
                Dim NewCalculation As New SpreadsheetCalculation(Me, "FUTURE-generated Spreadsheet Calculation for " & FirstExport.Name & " etc " & Now.ToShortTimeString)
                NewCalculations.Add(NewCalculation)
                FirstExport.ParentCalculation = NewCalculation
                With NewCalculation
                    .SpreadsheetInputOrExports.Add(FirstExport)
                    .DatesForWriteRead = SpreadsheetCalculation.DatesForWriteReadOptions.FromExcelRange
                    .DateRange = FirstExport.DateRange
                    .UsesSuccessiveRowsOrColumns = True
                    .SetFileAddress(FirstExport.SpreadsheetAddress)
                    .SaveAtEndOfCalculationFlag = True
                End With

                Dim ExportsWithSameFileAndRange As New List(Of SpreadsheetExport)
                For Each otherExport As SpreadsheetExport In ExportsToDo
                    If otherExport.SpreadsheetAddress = FirstExport.SpreadsheetAddress And FirstExport.DateRange = otherExport.DateRange Then
                        ExportsWithSameFileAndRange.Add(otherExport)
                        NewCalculation.SpreadsheetInputOrExports.Add(otherExport)
                        otherExport.ParentCalculation = NewCalculation
                    End If
                Next
                ' Matches are removed after the scan because removing items from ExportsToDo
                ' inside its own For Each would invalidate the enumerator.
                For Each doneExport As SpreadsheetExport In ExportsWithSameFileAndRange
                    ExportsToDo.Remove(doneExport)
                Next
            Loop

            For Each ssCalc As SpreadsheetCalculation In NewCalculations
                ssCalc.DisposeOfSsgWorkbook()
                Dim DateCells As SpreadsheetGear.IRange = ssCalc.SsgRange(ssCalc.DateRange, False)
                ' A single cell or any multi-row range is treated as a column of dates. Only a
                ' one-row range wider than one column counts as a row of dates.
                If DateCells.RowCount > 1 Or DateCells.ColumnCount = 1 Then
                    ssCalc.Uses_A_RowOfDates = False
                Else
                    ssCalc.Uses_A_RowOfDates = True
                End If
                ssCalc.WriteAndReadForAllDates()
                ssCalc.SaveSpreadsheet()
                ssCalc.DisposeOfSsgWorkbook()
            Next
        End SyncLock
    End Sub

    Private Sub SetUpNodeListsOfCurbsIndirectlySpecified()
        ' Curbs that name an explicit node are skipped. The rest are added to every node weighted
        ' in their entity, so node-level code can find curbs that were specified at entity level.
        For Each crb As Curb In Curbs
            If crb.NodeForModification Is Nothing Then
                For Each weightedNode As KeyValuePair(Of Node, DoubleFluidSet) In crb.EntityForModification.WeightedNodes.InternalDictionary
                    weightedNode.Key.CurbsIndirectlySpecified.Add(crb)
                Next
            End If
        Next
    End Sub

End Class
