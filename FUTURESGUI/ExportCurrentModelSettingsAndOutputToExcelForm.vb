' A dialog tied to the active model, with routines that turn the model's planned changes, nodes,
' reservoirs and well segments into worksheets of m_Workbook. Each routine clears or creates a
' named sheet, fills a table-edit form with entities from the active model, and hands the form to
' WriteTableContentsToWorksheetAndClose, which copies its grid and disposes it. The OK button
' raises and reports an exception and then closes the dialog. Cancel closes with a Cancel result,
' and the select button toggles every entry in the checked list.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports FUTURES.Core

Public Class ExportCurrentModelSettingsAndOutputToExcelForm

    ''' <summary>
    ''' Workbook that the sheet routines look up or add sheets in, so it must hold a workbook before
    ''' any of them runs.
    ''' </summary>
    Dim m_Workbook As SpreadsheetGear.IWorkbook
    Dim m_InputProfiles As List(Of FUTURES.Core.DatabaseProductionProfile)
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Throw New FUTUREException("This feature is no longer supported")
        Catch ex As Exception
            ' The exception thrown just above always lands here, so the OK button reports it and
            ' closes without exporting anything.
            ErrorsFromGUI(True, ex, "", Nothing)
            Me.Close()
        End Try
    End Sub

    Private Sub GetPlannedChangesProperties()

        Dim sheet As SpreadsheetGear.IWorksheet = ADONETUtilities.FindOrCreateExcelSheetSSG(m_Workbook, "PlannedChange_Settings", True)
        ' The sheet may already exist, so its old contents are cleared and a shorter table leaves
        ' no stale rows behind.
        sheet.UsedRange.Clear()


        Dim activemodel As Model = frmMainV2.Instance.GetActiveModel(True)
        Dim pcform As New TableEditPlannedChangeForm(activemodel)
        ' Only this form gets entities without scenarios.
        pcform.EntitiesCollection.AddRange(activemodel.PlannedChanges)

        pcform.PopulateRows()

        WriteTableContentsToWorksheetAndClose(pcform, sheet)

    End Sub

    Private Sub GetNodeProperties()

        Dim sheet As SpreadsheetGear.IWorksheet = ADONETUtilities.FindOrCreateExcelSheetSSG(m_Workbook, "Node_Settings", True)
        sheet.UsedRange.Clear()


        Dim activemodel As Model = frmMainV2.Instance.GetActiveModel(True)
        Dim nodeform As New TableEditNodeForm(activemodel)
        nodeform.ScenariosCollection.AddRange(activemodel.Scenarios)

        ' Nodes from every network go into one table.
        For Each network In activemodel.Networks
            For Each Node In network.Nodes
                nodeform.EntitiesCollection.Add(Node)
            Next
        Next

        nodeform.PopulateRows()

        WriteTableContentsToWorksheetAndClose(nodeform, sheet)

    End Sub

    Private Sub GetReservoirProperties()

        Dim sheet As SpreadsheetGear.IWorksheet = ADONETUtilities.FindOrCreateExcelSheetSSG(m_Workbook, "Reservoir_Settings", True)
        sheet.UsedRange.Clear()


        Dim activemodel As Model = frmMainV2.Instance.GetActiveModel(True)
        Dim resform As New TableEditReservoirForm(activemodel)
        resform.ScenariosCollection.AddRange(activemodel.Scenarios)

        For Each res In activemodel.Reservoirs
            resform.EntitiesCollection.Add(res)
        Next

        resform.PopulateRows()

        WriteTableContentsToWorksheetAndClose(resform, sheet)

    End Sub

    Private Sub GetWellProperties()

        Dim sheet As SpreadsheetGear.IWorksheet = ADONETUtilities.FindOrCreateExcelSheetSSG(m_Workbook, "Well_Settings", True)
        sheet.UsedRange.Clear()


        Dim activemodel As Model = frmMainV2.Instance.GetActiveModel(True)
        Dim wellform As New TableEditWellSegmentForm(activemodel)
        wellform.ScenariosCollection.AddRange(activemodel.Scenarios)

        For Each res In activemodel.Reservoirs
            For Each well In res.WellSegments
                ' Segments whose collective status is Dependent are left out of the export.
                If well.CollectiveStatus <> CollectiveNodeStates.Dependent Then
                    wellform.EntitiesCollection.Add(well)
                End If
            Next
        Next

        wellform.PopulateRows()

        WriteTableContentsToWorksheetAndClose(wellform, sheet)

    End Sub

    ''' <summary>
    ''' Writes grid headers to sheet row 0 and grid row r to sheet row r+1. For example, 3 columns
    ''' and 2 rows fill sheet cells (0..2, 0..2). The form is disposed at the end, so callers must
    ''' not use it afterwards.
    ''' </summary>
    Private Sub WriteTableContentsToWorksheetAndClose _
        (ByVal TableForm As ITableEditForm, ByVal WorkSheet As SpreadsheetGear.IWorksheet)

        For col As Integer = 0 To TableForm.DGVEditTable.ColumnCount - 1

            WorkSheet.Cells(0, col).Formula = TableForm.DGVEditTable.Columns(col).HeaderText

        Next

        ' Row counts from 1 because sheet row 0 holds the headers, hence the row - 1 grid index.
        For row As Integer = 1 To TableForm.DGVEditTable.RowCount


            For col As Integer = 0 To TableForm.DGVEditTable.ColumnCount - 1

                If TableForm.DGVEditTable.Rows(row - 1).Cells(col).Value IsNot Nothing Then

                    WorkSheet.Cells(row, col).Formula = TableForm.DGVEditTable.Rows(row - 1).Cells(col).Value.ToString

                Else
                    ' Cells with no value are written as empty text rather than left untouched.
                    WorkSheet.Cells(row, col).Formula = ""

                End If

            Next

        Next

        TableForm.Dispose()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' If any item is not checked, all become checked. Otherwise all become unchecked, so with
    ''' three items and one unchecked, all end up checked. An empty list changes nothing.
    ''' </summary>
    Private Sub SelectUnselectAllButton_Click(sender As Object, e As EventArgs) Handles SelectUnselectAllButton.Click
        Try
            Dim state As CheckState = CheckState.Unchecked

            For i = 0 To Me.EntitiesCheckedListBox.Items.Count - 1
                If Me.EntitiesCheckedListBox.GetItemCheckState(i) <> CheckState.Checked Then
                    state = CheckState.Checked
                    Exit For
                End If
            Next
            For i = 0 To Me.EntitiesCheckedListBox.Items.Count - 1
                Me.EntitiesCheckedListBox.SetItemCheckState(i, state)
            Next
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        FormTools.ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.
        Me.SelectUnselectAllButton_Click(Nothing, Nothing)
        ' The check comes after the list toggle but before the label is edited, so code that
        ' creates this form must handle the exception when no model is open.
        If frmMainV2.Instance.GetActiveModel(True) Is Nothing Then
            Throw New ApplicationException("You need to have a FUTURES model open in order to use this 'Export' functionality")

        End If
        ' The label text is extended with the active model's name rather than replaced.
        Me.Label1.Text &= " for " & frmMainV2.Instance.GetActiveModel(True).Name


    End Sub
End Class
