' Holds the form's mode enums, a helper that splits every forecast/entity combination into
' fixed-size batches, and the handlers that run or cancel the export work. The action handler
' checks the inputs and then starts one background task with a fresh cancellation source. It keeps
' both in fields so the closing handler can cancel that task, wait for it to finish and then close
' the form again.
Imports FUTURES.Core
Imports FUTURES.Core.Enums
Imports FUTURES.Core.Extensions
Imports FUTURESThemeWinForms
Imports MathNet.Numerics.Random
Imports SpreadsheetGear
Imports Syncfusion.XlsIO
Imports Syncfusion.XlsIO.Interfaces.AutoFilters
Imports Syncfusion.XlsIO.Parser.Biff_Records

Partial Public Class ResampleDataAndResultsForm
    Inherits FutureBaseModalForm

    Public Enum IncludedIndexMode
        IncludeAll
        ForReImport
        Rates
        Cumulatives
        UserSelected
    End Enum

    Public Enum ResamplingMode
        NoResampling
        DatesFromSpectre
        DatesSpecified
    End Enum

    Public Enum OutputMode
        SaveToExcel
        SaveToCSV
        ShowPreview
    End Enum

    ' === Helpers ===

    Public Enum DateFormatMode
        OADate
        Iso8601
        SystemFormat
    End Enum

    ''' <summary>
    ''' Walks the forecast × entity cross product in forecast-major order without building it in
    ''' full, yielding each batch as it fills. No batches come out when either collection is empty.
    ''' </summary>
    Public Shared Iterator Function GetBatchesOfForecastNamePairs(forecasts As List(Of DatabaseRun), entityNames As HashSet(Of String), batchSize As Integer) As IEnumerable(Of List(Of Tuple(Of DatabaseRun, String)))
        Dim totalForecasts = forecasts.Count
        Dim totalEntities = entityNames.Count
        Dim total = totalForecasts * totalEntities

        ' With 2 forecasts, 3 entities and a batchSize of 4, total is 6, so one batch covers
        ' indices 0–3 and a second covers 4–5.
        For start = 0 To total - 1 Step batchSize
            Dim batch As New List(Of Tuple(Of DatabaseRun, String))

            For i = start To Math.Min(start + batchSize - 1, total - 1)
                ' A flat index splits into a forecast and an entity, so index 4 gives forecast 4 \
                ' 3 = 1 and entity 4 Mod 3 = 1.
                Dim forecastIndex = i \ totalEntities
                Dim entityIndex = i Mod totalEntities

                batch.Add(Tuple.Create(forecasts(forecastIndex),
                                       entityNames(entityIndex)))
            Next

            Yield batch
        Next
    End Function
    Private Async Sub ActionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToExcelButton.Click, PreviewButton.Click, SaveToCSVButton.Click

        ' Which action?
        Dim actionMode As OutputMode

        ' The three buttons share this handler, so the sender's identity selects the output mode.
        If ReferenceEquals(sender, PreviewButton) Then
            actionMode = OutputMode.ShowPreview
        ElseIf ReferenceEquals(sender, SaveToExcelButton) Then
            actionMode = OutputMode.SaveToExcel
        ElseIf ReferenceEquals(sender, SaveToCSVButton) Then
            actionMode = OutputMode.SaveToCSV
        End If

        Try

            ' Re-validate what we have.
            UpdateStatus("Checking inputs...", -1)
            If Not GetInputsAndValidate(actionMode) Then
                Return
            End If

            Utilities.SetToWaitCursor()

            ' Each run gets a new token source, stored so that FormClosing can cancel the task
            ' that is running.
            m_cts = New Threading.CancellationTokenSource()
            Dim token = m_cts.Token

            ' Only CSV output uses the CSV routine, while preview and Excel output both go through
            ' the XLSX routine.
            If (actionMode = OutputMode.SaveToCSV) Then
                m_runningTask = Task.Run(Sub() ProcessDataForCSV(token), token)
            Else
                m_runningTask = Task.Run(Sub() ProcessDataForExcelViaLargeXLSX(token), token)
            End If

            ' Disable the close / cancel button while running.
            UpdateCloseCancelButtonState()

            Await m_runningTask

        Catch ex As OperationCanceledException
            EvvezoTaskDialog.ShowInformationMessage(Me, "Operation was cancelled.", "", "", "")
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' The Finally block also runs on the early return after failed validation, so the
            ' status and cursor are always restored.
            UpdateCloseCancelButtonState()
            UpdateStatus("Ready", -1)
            Utilities.SetToDefaultCursor()
        End Try

    End Sub

    Private Async Sub ResampleDataAndResultsForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try

            m_formValues.WriteToSettings(Me)

            If (m_runningTask IsNot Nothing AndAlso (Not m_runningTask.IsCompleted)) Then
                ' Closing is blocked first, so the form stays open if the user declines to cancel.
                e.Cancel = True
                If Not ConfirmCancellation() Then
                    Return
                End If

                m_cts?.Cancel()

                ' The handler waits for the task to wind down before it calls Close again. On that
                ' second pass the task has completed, so the handler goes on to clear the fields.
                Try
                    Await m_runningTask
                Catch ex As OperationCanceledException
                Catch ex As Exception
                    Utilities.ErrorsFromGUI(True, ex, "", Nothing)
                End Try

                ' Close AFTER task finishes.
                Me.Close()
                Return
            End If

            m_DbRun = Nothing
            m_ModelForWellInfo = Nothing

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Utilities.SetToDefaultCursor()
        End Try

    End Sub
End Class
