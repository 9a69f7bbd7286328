Option Infer Off
Option Explicit On
Imports FUTURES.Core
Imports Syncfusion.XlsIO

''' <summary>
''' Workbook, sheet and range helpers built on Syncfusion XlsIO. Failures are rethrown as
''' FUTUREException with the original as the inner exception.
''' </summary>
Module ExcelUtilities
    ''' <summary>
    ''' Either retrieves an IWorkbook instance corresponding to the file name, or
    ''' creates an IWorkbook with that filename and saves it.
    ''' </summary>
    ''' <param name="xlApp">A valid instance of the Syncfusion.XlsIO.IApplication interface</param>
    ''' <param name="xlFilename">The full path to the Excel file being opened, or a bare name of the file being created</param>
    ''' <param name="arrSheetNames">One or more names of Worksheets in the workbook.</param>
    Friend Function GetOrCreateXLSIOWorkbook(xlApp As IApplication, xlFilename As String, Optional arrSheetNames() As String = Nothing) As IWorkbook
        Try
            Dim xlWorkbook As IWorkbook
            ' The file is shared for read and write, so it can still be opened while another
            ' process holds it.
            If My.Computer.FileSystem.FileExists(xlFilename) Then
                Using myStream As New IO.FileStream(xlFilename, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
                    xlWorkbook = xlApp.Workbooks.Open(myStream)
                End Using
            ElseIf String.IsNullOrWhiteSpace(xlFilename) Then
                Throw New FUTUREException("File name not provided.")
            Else
                If arrSheetNames Is Nothing Then
                    xlWorkbook = xlApp.Workbooks.Create()
                Else
                    xlWorkbook = xlApp.Workbooks.Create(arrSheetNames)
                End If
                ' A new workbook is saved at once, so the file exists on disk before it is
                ' returned.
                xlWorkbook.SaveAs(xlFilename)
            End If
            Return xlWorkbook
        Catch ex As Exception
            Throw New FUTUREException(String.Format("Error encountered opening/creating Excel file '{0}'.", xlFilename), ex)
        End Try
    End Function

    Sub SaveXLSIOWorkbook(xlWorkbook As IWorkbook, Optional CloseBookOnCompletion As Boolean = True, Optional newFileName As String = "")
        Try
            ' When no new name is given, the workbook's own path is used, and FileMode.Create
            ' truncates any existing file there. The buffer is 262144 bytes, which is 256 KB.
            If String.IsNullOrWhiteSpace(newFileName) Then newFileName = xlWorkbook.FullFileName
            Using myStream As New IO.FileStream(newFileName, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None, 262144)
                xlWorkbook.SaveAs(myStream)
            End Using
        Catch ex As Exception
            ' On any failure, a copy is saved in the folder of the workbook's FullFileName, not in
            ' newFileName's folder. Names are tried in turn as "Copy of X", "Copy(1) of X",
            ' "Copy(2) of X" and so on, until one is free.
            With My.Computer.FileSystem.GetFileInfo(xlWorkbook.FullFileName)
                Dim DirectoryName As String = .DirectoryName, bareName As String = .Name
                Dim newBareName As String = String.Format("Copy of {0}", bareName)
                Dim append As Integer
                Do While My.Computer.FileSystem.FileExists(String.Format("{0}\{1}", DirectoryName, newBareName))
                    append = append + 1
                    newBareName = String.Format("Copy({0}) of {1}", append, bareName)
                Loop
                ' If this save also fails, the recursion tries the next free copy name; when the
                ' free name is the one that just failed, the error is rethrown.
                If String.Equals(newFileName, String.Format("{0}\{1}", DirectoryName, newBareName), StringComparison.OrdinalIgnoreCase) Then Throw
                SaveXLSIOWorkbook(xlWorkbook, CloseBookOnCompletion, String.Format("{0}\{1}", DirectoryName, newBareName))
                If frmMainV2.Instance IsNot Nothing Then
                    EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, String.Format("Because of sharing violation, the file has been saved as '{0}'", _
                                                              newBareName), "", "File Saved", "")
                End If
            End With
        End Try

        ' This runs after either the normal save or the copy save.
        If CloseBookOnCompletion Then xlWorkbook.Close()
    End Sub

    ''' <summary>
    ''' Locates a Syncfusion.XlsIO.IWorksheet in an Syncfusion.XlsIO.IWorkbook, or creates a new sheet.
    ''' </summary>
    ''' <param name="xlWorkbook">A valid Syncfusion.XlsIO.IWorkbook instance.</param>
    ''' <param name="sheetName">The name of the sheet to search for.</param>
    ''' <param name="overwriteExisting">If there is a sheet in the workbook with the same name as the requested sheet,
    ''' then a new sheet with a numbered suffix is created if this argument is False, otherwise the sheet is cleared and returned.</param>
    ''' <returns>An instance of Syncfusion.XlsIO.IWorksheet corresponding to the requested or newly created sheet.</returns>
    Friend Function FindOrCreateXLSIOWorkSheet(xlWorkbook As IWorkbook, sheetName As String, Optional overwriteExisting As Boolean = True) As IWorksheet
        Try
            'Determine (or create) which Worksheet should be used.
            Dim xlWorksheet As IWorksheet = xlWorkbook.Worksheets(sheetName), WkshtName As String
            ' When overwriteExisting is set, an existing sheet is cleared and reused. Otherwise
            ' _1, _2 and so on are appended until the name is unused.
            If overwriteExisting OrElse xlWorksheet Is Nothing Then
                WkshtName = sheetName
            Else
                Dim I As Integer = 0
                Do
                    I = I + 1
                    ' Truncating to 28 characters leaves room for "_" plus up to two digits within
                    ' Excel's 31-character sheet-name limit. For example, a 30-character name
                    ' becomes its first 28 characters followed by "_1".
                    If sheetName.Length > 28 Then
                        WkshtName = String.Concat(sheetName.Substring(0, 28), "_", CStr(I))
                    Else
                        WkshtName = String.Concat(sheetName, "_", CStr(I))
                    End If
                    xlWorksheet = xlWorkbook.Worksheets(WkshtName)
                Loop While xlWorksheet IsNot Nothing
            End If
            If xlWorksheet Is Nothing Then
                xlWorksheet = xlWorkbook.Worksheets.Create(WkshtName)
            Else
                xlWorksheet.Clear()
            End If
            Return xlWorksheet
        Catch ex As Exception
            Throw New FUTUREException(String.Format("Error encountered returning sheet '{0}' for Excel file '{1}'.", sheetName, xlWorkbook.FullFileName), ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads a range in an Excel file into a DataTable.
    ''' </summary>
    ''' <param name="ExcelFileName">The name of a valid Excel file.</param>
    ''' <param name="RangeText">The name of valid range in the workbook.</param>
    ''' <returns>A DatTable populated from the range.</returns>
    ''' <remarks>See "Handling incorrect data in XlsIO" in the Getting Started documentation for the logic
    ''' for verifying that the range is a consistent size.</remarks>
    Public Function GetDataTableFromXLSIORange(ExcelFileName As String, RangeText As String, Optional options As ExcelExportDataTableOptions = (ExcelExportDataTableOptions.ColumnNames Or ExcelExportDataTableOptions.ComputedFormulaValues)) As DataTable
        GetDataTableFromXLSIORange = Nothing
        Try
            Using xlEngine As New ExcelEngine
                With xlEngine.Excel
                    .DefaultVersion = ExcelVersion.Xlsx
                    Using xlStream As New IO.FileStream(ExcelFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                        ' The range is always resolved on the first worksheet, and charts are not
                        ' parsed. A workbook with no sheets fails here, and the error is wrapped
                        ' below.
                        Dim rngDataRange As IRange = .Workbooks.Open(xlStream, ExcelParseOptions.DoNotParseCharts).Worksheets.FirstOrDefault().Range(RangeText)
                        GetDataTableFromXLSIORange = rngDataRange.Worksheet.ExportDataTable(rngDataRange, options)
                    End Using
                End With
            End Using
        Catch ex As Exception
            Throw New FUTUREException(String.Format("An error was encountered in reading the range '{0}' from file '{1}'.", RangeText, ExcelFileName), ex)
        End Try
    End Function

    Public Function ShowSelectRangeDialog(excelFileName As String, ByRef returnRangeText As String) As DialogResult
        Try
            Utilities.SetMicePointers(Cursors.WaitCursor)
            If My.Computer.FileSystem.FileExists(excelFileName) Then
                ' returnRangeText is changed only when the dialog returns OK.
                Using xlEngine As New ExcelViewer(excelFileName, ExcelViewer.ViewMode.SelectRange)
                    ShowSelectRangeDialog = xlEngine.ShowDialog(frmMainV2.Instance)
                    If ShowSelectRangeDialog = Windows.Forms.DialogResult.OK Then
                        returnRangeText = xlEngine.SelectedRange
                    End If
                End Using
            Else
                Throw New FUTUREException(String.Format("Error encountered opening file '{0}'.", excelFileName))
            End If
        Catch ex As Exception
            ' The exception is rethrown, so callers see the exception and not Abort.
            ShowSelectRangeDialog = Windows.Forms.DialogResult.Abort
            Throw
        Finally
            ' The wait cursor is restored on every path, including errors.
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Function

    ''' <summary>
    ''' Writes through MigrantRange, one cell at a time. With Transpose set, the first index maps to
    ''' rows; otherwise it maps to columns. The return value is the number of rows written. For
    ''' example, a 2x3 array at row 5 fills rows 5-6 and returns 2 with Transpose set, and fills
    ''' rows 5-7 and returns 3 without it. An empty array writes nothing and returns 0.
    ''' </summary>
    Public Function ImportArray(targetSheet As IWorksheet, arrDouble(,) As Double, firstRow As Integer, firstColumn As Integer, Transpose As Boolean) As Integer
        With targetSheet.MigrantRange
            If Transpose Then
                For i As Integer = 0 To arrDouble.GetUpperBound(0)
                    For j As Integer = 0 To arrDouble.GetUpperBound(1)
                        .Item(i + firstRow, j + firstColumn).Number = arrDouble(i, j)
                    Next
                Next
                Return arrDouble.GetUpperBound(0) + 1
            Else
                For i As Integer = 0 To arrDouble.GetUpperBound(0)
                    For j As Integer = 0 To arrDouble.GetUpperBound(1)
                        .Item(j + firstRow, i + firstColumn).Number = arrDouble(i, j)
                    Next
                Next
                Return arrDouble.GetUpperBound(1) + 1
            End If
        End With
    End Function

End Module
