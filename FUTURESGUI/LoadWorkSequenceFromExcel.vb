Imports FUTURES.Core
Imports Syncfusion.XlsIO

''' <summary>
''' Reads a work sequence from an Excel workbook: a range of activity names, with their costs in MM
''' in a second column when given, and a range of durations, start dates or finish dates, one row
''' for each item. The caller reads the arrays once DataLoaded is set.
''' </summary>
Public Class LoadWorkSequenceFromExcel
    Inherits FutureBaseModalForm

    Friend ReadOnly WorkbookTextBox As New TextBox With {.Width = 300}
    Friend ReadOnly WorkItemRangeTextBox As New TextBox With {.Width = 300, .Text = "Sheet1!A2:B50"}
    Friend ReadOnly ScheduleRangeTextBox As New TextBox With {.Width = 300, .Text = "Sheet1!C2:C50"}
    Friend ReadOnly ScheduleTypeComboBox As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend ReadOnly SequenceAnchorDate As New DateTimePicker
    Friend ReadOnly optionDeleteAll As New RadioButton With {.Text = "Replace the existing items", .AutoSize = True, .Checked = True}
    Friend ReadOnly optionAppend As New RadioButton With {.Text = "Add to the existing items", .AutoSize = True}
    Private WithEvents BrowseButton As New Button With {.Text = "Browse..."}
    Private WithEvents OKButton As New Button With {.Text = "OK"}
    Private ReadOnly CancelDialogButton As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    ''' <summary> Set once both ranges have been read. </summary>
    Friend DataLoaded As Boolean
    ''' <summary> Column 0: activity names; column 1, when present: costs in MM. </summary>
    Friend WorkItemArray As Object(,)
    ''' <summary> Column 0: the duration, start date or finish date of each item. </summary>
    Friend ScheduleArray As Object(,)
    ''' <summary> Rows present in both ranges. </summary>
    Friend RowCount As Integer

    Public Sub New()
        Text = "Load Work Sequence from Excel"
        ScheduleTypeComboBox.Items.AddRange({"Durations", "Start Dates", "Finish Dates"})
        ScheduleTypeComboBox.SelectedIndex = 0
        Dim table As New TableLayoutPanel With {.ColumnCount = 3, .AutoSize = True, .Padding = New Padding(8)}
        Dim options As New FlowLayoutPanel With {.AutoSize = True}
        options.Controls.AddRange({optionDeleteAll, optionAppend})
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Fill}
        buttons.Controls.AddRange({CancelDialogButton, OKButton})
        AddRow(table, "Excel workbook", WorkbookTextBox, BrowseButton)
        AddRow(table, "Range of activity names (and costs, MM)", WorkItemRangeTextBox)
        AddRow(table, "Range of the schedule", ScheduleRangeTextBox)
        AddRow(table, "The schedule holds", ScheduleTypeComboBox)
        AddRow(table, "Sequence start (for start dates: finish of the last item)", SequenceAnchorDate)
        AddRow(table, "Existing items", options)
        table.Controls.Add(buttons, 0, table.RowCount)
        table.SetColumnSpan(buttons, 3)
        Controls.Add(table)
        AcceptButton = OKButton
        CancelButton = CancelDialogButton
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
    End Sub

    Private Shared Sub AddRow(table As TableLayoutPanel, caption As String, ParamArray ctrls As Control())
        Dim row = table.RowCount
        table.RowCount += 1
        table.Controls.Add(New Label With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, row)
        For i = 0 To ctrls.Length - 1
            table.Controls.Add(ctrls(i), i + 1, row)
        Next
    End Sub

    Private Sub BrowseButton_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click
        Try
            Dim fileName = FileUtilities.ShowOpenFileDialog("Excel workbook holding the work sequence", WorkbookTextBox.Text, frmMainV2.Instance.MyFutureUserSettings.GetMRU("ExcelImportFiles"), False)
            If Not String.IsNullOrWhiteSpace(fileName) Then WorkbookTextBox.Text = fileName
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Try
            WorkItemArray = ReadRange(WorkItemRangeTextBox.Text)
            ScheduleArray = ReadRange(ScheduleRangeTextBox.Text)
            RowCount = Math.Min(WorkItemArray.GetLength(0), ScheduleArray.GetLength(0))
            DataLoaded = True
            DialogResult = DialogResult.OK
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary> Cell values of the range, formulas computed and dates as dates. </summary>
    Private Function ReadRange(rangeText As String) As Object(,)
        Return ExcelUtilities.GetDataTableFromXLSIORange(WorkbookTextBox.Text, rangeText, ExcelExportDataTableOptions.ComputedFormulaValues).To2DArray()
    End Function

End Class
