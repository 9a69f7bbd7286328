' A user control that edits a chain of date intervals in a grid and builds a
' SetOfTimeStepsSpecifications from its rows. Each row holds a start date, an end date, a step
' length, a step unit and a number of substeps. Rows can be loaded from an existing set, and the
' built set is cached in a field until a user edit ends or the grid is reloaded. The grid handlers
' keep the intervals contiguous: a row's start is copied from the previous row's end, a later
' start pushes the end forward, and the date editor cannot go below the row's start.
Imports FUTURES.Core

Public Class ucDateIntervalStep

#Region "======================================================================================================= Property"
    ''' <summary>
    ''' Cached result of ActualSetOfTimespecification; Nothing means the next read rebuilds the set
    ''' from the grid rows.
    ''' </summary>
    Private m_ActualSetOfTimespecification As FUTURES.Core.SetOfTimeStepsSpecifications
#End Region 'Property -------------------------------------------------------------------------------------------------

#Region "======================================================================================================= Method"
    Public Sub PopulateFromExistingSetOfTimeSpecifications(ExistingSet As SetOfTimeStepsSpecifications)
        Me.dgvTimeStepCollection.Rows.Clear()
        ' Rows written by code raise no CellEndEdit, so the cache must be dropped here or the old
        ' set would still be returned.
        m_ActualSetOfTimespecification = Nothing
        For Each LoopSpec As SetOfTimeStepsSpecifications.TimeStepsSpecification In ExistingSet.Specifications

            Dim RowInd As Integer = dgvTimeStepCollection.Rows.Add
            With dgvTimeStepCollection.Rows(RowInd)

                .Cells(StartDate.Name).Value = LoopSpec.StartDate
                .Cells(EndDate.Name).Value = LoopSpec.EndDate
                .Cells(SamplingPeriod.Name).Value = LoopSpec.PrimaryStepLength
                ' The enum name (e.g. "Month") is stored as text, the same strings the Select Case
                ' in ActualSetOfTimespecification compares against when building the set again.
                .Cells(TimeUnit.Name).Value = LoopSpec.StepLengthUnit.ToString
                .Cells(CalcFrequency.Name).Value = LoopSpec.NumberOfSubstepsPerPrimaryStep
            End With
        Next
    End Sub

    Public ReadOnly Property ActualSetOfTimespecification As SetOfTimeStepsSpecifications
        Get
            ' The built set is cached and cleared only in CellEndEdit and when populating, so values
            ' written by code (chaining, defaults) do not clear it.
            If m_ActualSetOfTimespecification Is Nothing Then
                m_ActualSetOfTimespecification = New SetOfTimeStepsSpecifications
                ' The set's start date comes from row 0, so the grid must hold at least one row;
                ' the constructor guarantees one.
                m_ActualSetOfTimespecification.StartDate = dgvTimeStepCollection.Item(StartDate.Index, 0).Value

                For Each LoopRow As DataGridViewRow In dgvTimeStepCollection.Rows
                    ' The trailing new row holds no user data and is never turned into a
                    ' specification.
                    If LoopRow.IsNewRow Then Continue For

                    Dim intervalEndDate As Date = LoopRow.Cells(EndDate.Index).Value
                    ' Intervals whose end is not after their start are dropped, e.g. a row from 1
                    ' Jan to 1 Jan adds nothing.
                    If intervalEndDate <= CDate(LoopRow.Cells(StartDate.Index).Value) Then Continue For

                    ' actSpec is never added to the set explicitly; it is given the set through
                    ' its constructor, and the Count check below depends on that link.
                    Dim actSpec As New SetOfTimeStepsSpecifications.TimeStepsSpecification(m_ActualSetOfTimespecification)
                    actSpec.EndDate = intervalEndDate
                    actSpec.PrimaryStepLength = LoopRow.Cells(SamplingPeriod.Index).Value
                    actSpec.NumberOfSubstepsPerPrimaryStep = LoopRow.Cells(CalcFrequency.Index).Value

                    ' The displayed text of the unit cell is compared; any text other than the
                    ' three listed leaves StepLengthUnit unchanged.
                    Select Case LoopRow.Cells(TimeUnit.Index).FormattedValue.ToString
                        Case Is = "Year"
                            actSpec.StepLengthUnit = DateInterval.Year
                        Case Is = "Month"
                            actSpec.StepLengthUnit = DateInterval.Month
                        Case Is = "Day"
                            actSpec.StepLengthUnit = DateInterval.Day
                    End Select
                Next

                ' If every row was skipped, the cache is reset first so a later read tries again
                ' instead of returning an empty set.
                If m_ActualSetOfTimespecification.Specifications.Count = 0 Then
                    m_ActualSetOfTimespecification = Nothing
                    Throw New ApplicationException("Incorrect specification of dates - please ensure that the " &
                    "interval end date is later than the start date.")
                End If

                ' Step date arrays are computed once per build; later reads return the cached set
                ' until an edit clears it.
                m_ActualSetOfTimespecification.CreateArraysOfAllStepDates()

            End If

            Return m_ActualSetOfTimespecification
        End Get
    End Property
#End Region 'Method ----------------------------------------------------------------------------------------------------

#Region "======================================================================================================= Events"
    ''' <summary>
    ''' Writes defaults of step 1, unit "Month" and 1 substep into the row at Count - 2, e.g. row 1
    ''' when the grid holds 3 rows.
    ''' </summary>
    Private Sub dgvTimeStepCollection_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles dgvTimeStepCollection.RowsAdded
        Try
            If Me.dgvTimeStepCollection.Rows.Count > 1 Then
                Dim previousRow As Integer = Me.dgvTimeStepCollection.Rows.Count - 2
                dgvTimeStepCollection.Item(SamplingPeriod.Index, previousRow).Value = 1
                dgvTimeStepCollection.Item(TimeUnit.Index, previousRow).Value = "Month"
                dgvTimeStepCollection.Item(CalcFrequency.Index, previousRow).Value = 1
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row 0 keeps an editable start date; later rows get a locked start copied from the previous
    ''' row's end, and the selection moves to the end date cell.
    ''' </summary>
    Private Sub dgvTimeStepCollection_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTimeStepCollection.RowEnter
        Try
            If e.RowIndex > 0 Then
                dgvTimeStepCollection.Item(Me.StartDate.Index, e.RowIndex).ReadOnly = True
                dgvTimeStepCollection.Item(Me.StartDate.Index, e.RowIndex).Value = dgvTimeStepCollection.Item(Me.EndDate.Index, e.RowIndex - 1).Value
                dgvTimeStepCollection.Item(Me.EndDate.Index, e.RowIndex).Selected = True
                dgvTimeStepCollection.Item(Me.StartDate.Index, e.RowIndex).Selected = False
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub dgvTimeStepCollection_RowLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTimeStepCollection.RowLeave
        Try
            'End edit to allow value parsing
            If dgvTimeStepCollection.Item(Me.EndDate.Index, e.RowIndex).IsInEditMode Then dgvTimeStepCollection.EndEdit()

            ' A blank end date also blanks the start date, so the row has no half-filled interval.
            If dgvTimeStepCollection.Item(Me.EndDate.Index, e.RowIndex).FormattedValue.ToString.Trim = "" Then
                dgvTimeStepCollection.Item(Me.StartDate.Index, e.RowIndex).Value = ""
                Exit Sub
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Empty cells always pass. Date cells go through Date.TryParse. The sampling period accepts
    ''' any Double, e.g. "0.5". The calculation frequency needs an Integer, so "2.5" is rejected.
    ''' Setting e.Cancel keeps the cell in edit mode.
    ''' </summary>
    Private Sub dgvTimeStepCollection_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvTimeStepCollection.CellValidating
        Try
            Dim strMsg As String = ""
            Dim IsValueCorrect As Boolean = True

            ' An invalid value brings up a message and e.Cancel is set, so the edit is
            ' blocked.
            If Not String.IsNullOrWhiteSpace(e.FormattedValue) Then
                Select Case e.ColumnIndex
                    Case StartDate.Index, EndDate.Index
                        Dim tempDate As Date
                        If Not Date.TryParse(e.FormattedValue, tempDate) Then
                            IsValueCorrect = False
                            strMsg = "The date format is invalid"
                        End If
                    Case SamplingPeriod.Index
                        Dim tempDouble As Double
                        If Not Double.TryParse(e.FormattedValue.ToString, tempDouble) Then
                            IsValueCorrect = False
                            strMsg = "The sample frequency must be a number"
                        End If
                    Case CalcFrequency.Index
                        Dim tempInt As Integer
                        If Not Integer.TryParse(e.FormattedValue.ToString, tempInt) Then
                            IsValueCorrect = False
                            strMsg = "The calculation frequency must be a whole number"
                        End If
                    Case Else
                        IsValueCorrect = True
                End Select

            Else
                IsValueCorrect = True
            End If

            If Not IsValueCorrect Then
                EvvezoTaskDialog.EvvezoMessageBox.Show(strMsg, "Error in entering value in the grid cell", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub dgvTimeStepCollection_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvTimeStepCollection.RowValidating
        Try
            ' The uncommitted new row is not checked, so the user can leave it empty.
            If dgvTimeStepCollection.Rows(e.RowIndex).IsNewRow Then Exit Sub

            For i As Integer = 0 To dgvTimeStepCollection.ColumnCount - 1
                If String.IsNullOrWhiteSpace(dgvTimeStepCollection.Item(i, e.RowIndex).Value) Then
                    ' The exception is caught just below and passed to ErrorsFromGUI; it does not
                    ' set e.Cancel.
                    Throw New FUTUREException("Not all columns in the list of time-steps are filled")
                End If
            Next

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region 'Event


    ''' <summary>
    ''' Starts with one row running from 1 January of the current year Y to 1 January of Y + 20,
    ''' with a step of 1 Year and 1 substep. Columns 0 and 1 are taken to be the start and end
    ''' dates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        dgvTimeStepCollection.Rows.Add()
        dgvTimeStepCollection.Item(0, 0).Value = New Date(Now.Year, 1, 1)
        dgvTimeStepCollection.Item(1, 0).Value = New Date(Now.Year + 20, 1, 1)
        dgvTimeStepCollection.Item(SamplingPeriod.Index, 0).Value = 1
        dgvTimeStepCollection.Item(CalcFrequency.Index, 0).Value = 1
        dgvTimeStepCollection.Item(TimeUnit.Index, 0).Value = "Year"

        dgvTimeStepCollection.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

        ' The stored date format is applied only when an application instance exists; otherwise
        ' the columns keep their own format.
        If FUTUREApplication.Instance IsNot Nothing Then
            StartDate.CustomFormatString = FUTUREApplication.Instance.StoredDateFormat
            EndDate.CustomFormatString = FUTUREApplication.Instance.StoredDateFormat
        End If
    End Sub

    Private Sub dgvTimeStepCollection_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTimeStepCollection.CellValidated
        Try
            ' Only rows below RowCount - 2 push their end date on. For example, with RowCount 4,
            ' rows 0 and 1 update the next row's start, but row 2, which sits just before the new
            ' row, does not.
            If (e.RowIndex < dgvTimeStepCollection.RowCount - 2) AndAlso e.ColumnIndex = EndDate.Index Then
                dgvTimeStepCollection.Item(StartDate.Index, e.RowIndex + 1).Value = dgvTimeStepCollection.Item(EndDate.Index, e.RowIndex).Value
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub dgvTimeStepCollection_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTimeStepCollection.CellEndEdit
        Try
            ' Any user edit drops the cached set, so the next read of ActualSetOfTimespecification
            ' rebuilds it.
            m_ActualSetOfTimespecification = Nothing

        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub dgvTimeStepCollection_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTimeStepCollection.CellValueChanged
        Try
            ' Header cells report index -1 and hold no interval data.
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

            Dim CheckDate1 As Date
            Dim CheckDate2 As Date

            ' Each assignment below raises CellValueChanged again, so a change can cascade down
            ' the rows. Suppose row 0's end moves to 1 Mar and row 1 runs from 1 Jan to 1 Feb. Row
            ' 1's start becomes 1 Mar, and then its end is pushed to 1 Mar as well.
            Select Case e.ColumnIndex
                Case StartDate.Index
                    If Not dgvTimeStepCollection.Rows(e.RowIndex).IsNewRow AndAlso
                       Date.TryParse(dgvTimeStepCollection(StartDate.Index, e.RowIndex).Value, CheckDate1) AndAlso
                       Date.TryParse(dgvTimeStepCollection(EndDate.Index, e.RowIndex).Value, CheckDate2) AndAlso
                       CheckDate2 < CheckDate1 Then
                        dgvTimeStepCollection(EndDate.Index, e.RowIndex).Value = CheckDate1
                    End If
                Case EndDate.Index
                    If e.RowIndex < (dgvTimeStepCollection.Rows.Count - 2) AndAlso
                        Date.TryParse(dgvTimeStepCollection(EndDate.Index, e.RowIndex).Value, CheckDate1) AndAlso
                        Date.TryParse(dgvTimeStepCollection(StartDate.Index, e.RowIndex + 1).Value, CheckDate2) AndAlso
                        CheckDate2 < CheckDate1 Then
                        dgvTimeStepCollection(StartDate.Index, e.RowIndex + 1).Value = CheckDate1
                    End If
            End Select
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub dgvTimeStepCollection_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvTimeStepCollection.EditingControlShowing
        Try
            ' The current cell is used because the event arguments carry only the editing control
            ' and no cell position.
            Dim currCol As Integer = dgvTimeStepCollection.CurrentCell.ColumnIndex
            Dim currRow As Integer = dgvTimeStepCollection.CurrentCell.RowIndex

            If currCol = EndDate.Index Then
                Dim StartValue As Date
                ' The cast assumes the end date column hosts a CalendarEditingControl; any other
                ' control would throw and be reported by ErrorsFromGUI.
                Dim CurrentControl As CalendarEditingControl = CType(e.Control, CalendarEditingControl)

                ' The picker's minimum is the row's start, so the user cannot choose an end before
                ' it; an unparsable start falls back to 1 Jan 1900.
                If Date.TryParse(dgvTimeStepCollection(StartDate.Index, currRow).Value, StartValue) Then
                    CurrentControl.MinDate = StartValue
                Else
                    CurrentControl.MinDate = New Date(1900, 1, 1)

                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub
End Class
