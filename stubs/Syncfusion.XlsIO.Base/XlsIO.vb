' Stand-in for Syncfusion XlsIO (not available here): ExcelEngine, application, workbooks, worksheets and
' ranges as the program calls them. Files (.xlsx) are read and written by ClosedXML; a worksheet range
' is exported to a DataTable (columns of type Object) and a DataTable or an array is imported into cells.
Imports System.IO
Imports ClosedXML.Excel

Namespace Syncfusion.XlsIO
    Public Enum ExcelVersion
        Excel97to2003
        Excel2007
        Excel2010
        Excel2013
        Excel2016
        Xlsx
    End Enum
    Public Enum ExcelParseOptions
        [Default]
        DoNotParseCharts
    End Enum
    <Flags>
    Public Enum ExcelExportDataTableOptions
        None = 0
        ColumnNames = 1
        ComputedFormulaValues = 2
        PreserveOleDate = 4
    End Enum

    Public Interface IApplication
        ReadOnly Property Workbooks As IWorkbooks
        Property DefaultVersion As ExcelVersion
    End Interface
    Public Interface IWorkbooks
        Function Create() As IWorkbook
        Function Create(names As String()) As IWorkbook
        Function Open(stream As Stream) As IWorkbook
        Function Open(stream As Stream, options As ExcelParseOptions) As IWorkbook
    End Interface
    Public Interface IWorkbook
        ReadOnly Property FullFileName As String
        ReadOnly Property Worksheets As IWorksheets
        ReadOnly Property MaxRowCount As Integer
        ReadOnly Property MaxColumnCount As Integer
        Sub SaveAs(fileName As String)
        Sub SaveAs(stream As Stream)
        Sub Close()
    End Interface
    Public Interface IWorksheets
        Inherits IEnumerable(Of IWorksheet)
        Default ReadOnly Property Item(name As String) As IWorksheet
        Function Create(name As String) As IWorksheet
    End Interface
    Public Interface IWorksheet
        ReadOnly Property Name As String
        ReadOnly Property Workbook As IWorkbook
        ReadOnly Property Range(address As String) As IRange
        ReadOnly Property MigrantRange As IMigrantRange
        Sub Clear()
        Sub DisableSheetCalculations()
        Function ExportDataTable(range As IRange, options As ExcelExportDataTableOptions) As DataTable
        Function ImportDataTable(dataTable As DataTable, firstRow As Integer, firstColumn As Integer, importOnSave As Boolean, includeHeader As Boolean) As Integer
        Function ImportArray(values As Object(), firstRow As Integer, firstColumn As Integer, isVertical As Boolean) As Integer
    End Interface
    ''' <summary>Row and column numbers are one-based, on the sheet.</summary>
    Public Interface IRange
        ReadOnly Property Worksheet As IWorksheet
        Default ReadOnly Property Item(row As Integer, column As Integer) As IRange
        Property Number As Double
    End Interface
    Public Interface IMigrantRange
        Inherits IRange
    End Interface

    Public Class ExcelEngine
        Implements IDisposable
        Public ReadOnly Property Excel As IApplication = New Application
        Public Sub Dispose() Implements IDisposable.Dispose
            For Each b In CType(Excel, Application).Books.ToArray
                b.Close()
            Next
        End Sub
    End Class

    Friend Class Application
        Implements IApplication, IWorkbooks
        Friend ReadOnly Books As New List(Of Workbook)
        ''' <summary>
        ''' Stored but never read in this stub: new workbooks and saved files are always .xlsx
        ''' through ClosedXML, while XlsIO uses this version as the format of the workbooks it
        ''' creates.
        ''' </summary>
        Public Property DefaultVersion As ExcelVersion = ExcelVersion.Xlsx Implements IApplication.DefaultVersion
        Public ReadOnly Property Workbooks As IWorkbooks Implements IApplication.Workbooks
            Get
                Return Me
            End Get
        End Property
        Public Function Create() As IWorkbook Implements IWorkbooks.Create
            Return Create({"Sheet1", "Sheet2", "Sheet3"})
        End Function
        Public Function Create(names As String()) As IWorkbook Implements IWorkbooks.Create
            Dim wb As New Workbook(Me, New XLWorkbook, Nothing)
            For Each n In names
                wb.Create(n)
            Next
            Return wb
        End Function
        ''' <summary>The stream is read to its end; a file stream gives the workbook its file name.</summary>
        Public Function Open(stream As Stream) As IWorkbook Implements IWorkbooks.Open
            Dim ms As New MemoryStream
            stream.CopyTo(ms)
            ms.Position = 0
            Return New Workbook(Me, New XLWorkbook(ms), TryCast(stream, FileStream)?.Name)
        End Function
        ''' <summary>
        ''' The parse options are ignored in this stub, so charts are read like the rest of the
        ''' file; XlsIO skips parsing charts when given DoNotParseCharts.
        ''' </summary>
        Public Function Open(stream As Stream, options As ExcelParseOptions) As IWorkbook Implements IWorkbooks.Open
            Return Open(stream)
        End Function
    End Class

    Friend Class Workbook
        Implements IWorkbook, IWorksheets
        Private ReadOnly m_App As Application
        Friend ReadOnly X As XLWorkbook
        Private ReadOnly m_Sheets As New List(Of IWorksheet)
        Public Sub New(app As Application, book As XLWorkbook, fileName As String)
            m_App = app : X = book : FullFileName = fileName
            For Each s In X.Worksheets
                m_Sheets.Add(New Worksheet(Me, s))
            Next
            app.Books.Add(Me)
        End Sub
        Public ReadOnly Property FullFileName As String Implements IWorkbook.FullFileName
        ''' <summary>
        ''' These are fixed .xlsx limits in this stub; XlsIO gives 65536 rows and 256 columns for an
        ''' Excel97to2003 workbook.
        ''' </summary>
        Public ReadOnly Property MaxRowCount As Integer = 1048576 Implements IWorkbook.MaxRowCount
        Public ReadOnly Property MaxColumnCount As Integer = 16384 Implements IWorkbook.MaxColumnCount
        Public ReadOnly Property Worksheets As IWorksheets Implements IWorkbook.Worksheets
            Get
                Return Me
            End Get
        End Property
        ''' <summary>Nothing when no sheet has this name.</summary>
        Default Public ReadOnly Property Item(name As String) As IWorksheet Implements IWorksheets.Item
            Get
                Return m_Sheets.Find(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Public Function Create(name As String) As IWorksheet Implements IWorksheets.Create
            Dim ws As New Worksheet(Me, X.Worksheets.Add(name))
            m_Sheets.Add(ws)
            Return ws
        End Function
        Public Function GetEnumerator() As IEnumerator(Of IWorksheet) Implements IEnumerable(Of IWorksheet).GetEnumerator
            Return m_Sheets.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Sheets.GetEnumerator
        End Function
        ''' <summary>
        ''' The file is written as .xlsx whatever its extension, while XlsIO writes the format of
        ''' the workbook's version.
        ''' </summary>
        Public Sub SaveAs(fileName As String) Implements IWorkbook.SaveAs
            Using fs = File.Create(fileName)
                SaveAs(fs)
            End Using
            _FullFileName = Path.GetFullPath(fileName)
        End Sub
        ''' <summary>ClosedXML keeps the stream it saved to and copies it on the next save, so it gets a
        ''' memory stream of its own.</summary>
        Public Sub SaveAs(stream As Stream) Implements IWorkbook.SaveAs
            Dim ms As New MemoryStream
            X.SaveAs(ms)
            ms.WriteTo(stream)
        End Sub
        Public Sub Close() Implements IWorkbook.Close
            m_App.Books.Remove(Me)
            X.Dispose()
        End Sub
    End Class

    Friend Class Worksheet
        Implements IWorksheet
        Private ReadOnly m_Book As Workbook
        Friend ReadOnly X As IXLWorksheet
        Public Sub New(book As Workbook, ws As IXLWorksheet)
            m_Book = book : X = ws
        End Sub
        Public ReadOnly Property Name As String Implements IWorksheet.Name
            Get
                Return X.Name
            End Get
        End Property
        Public ReadOnly Property Workbook As IWorkbook Implements IWorksheet.Workbook
            Get
                Return m_Book
            End Get
        End Property
        ''' <summary>An A1 address ("$" allowed) or a defined name; "Sheet!A1:B2" names another sheet.</summary>
        Public ReadOnly Property Range(address As String) As IRange Implements IWorksheet.Range
            Get
                Dim ws = X, i = address.LastIndexOf("!"c)
                If i > 0 Then
                    ws = m_Book.X.Worksheet(address.Substring(0, i).Trim("'"c))
                    address = address.Substring(i + 1)
                End If
                Dim r = ws.Range(address)
                Return New Range(If(ws Is X, Me, m_Book(ws.Name)), r)
            End Get
        End Property
        Public ReadOnly Property MigrantRange As IMigrantRange Implements IWorksheet.MigrantRange
            Get
                Return New Range(Me, X.Range(1, 1, 1, 1))
            End Get
        End Property
        Public Sub Clear() Implements IWorksheet.Clear
            X.Clear()
        End Sub
        ''' <summary>ClosedXML calculates formulas only when their values are read.</summary>
        Public Sub DisableSheetCalculations() Implements IWorksheet.DisableSheetCalculations
        End Sub

        ''' <summary>With ColumnNames the range's first row names the columns (blank or repeated names
        ''' become ColumnN). Numbers are Double, text String, blanks DBNull; dates are DateTime, or OLE
        ''' numbers with PreserveOleDate; formula cells give their text unless ComputedFormulaValues.</summary>
        Public Function ExportDataTable(range As IRange, options As ExcelExportDataTableOptions) As DataTable Implements IWorksheet.ExportDataTable
            Dim r = CType(range, Range).X, dt As New DataTable(Name)
            Dim heads = options.HasFlag(ExcelExportDataTableOptions.ColumnNames)
            For j = 1 To r.ColumnCount
                Dim n = If(heads, r.Cell(1, j).GetFormattedString, "")
                If n = "" OrElse dt.Columns.Contains(n) Then n = "Column" & j
                dt.Columns.Add(n, GetType(Object))
            Next
            For i = If(heads, 2, 1) To r.RowCount
                Dim row = dt.NewRow
                For j = 1 To r.ColumnCount
                    Dim c = r.Cell(i, j), v = c.Value
                    If c.HasFormula AndAlso Not options.HasFlag(ExcelExportDataTableOptions.ComputedFormulaValues) Then
                        row(j - 1) = "=" & c.FormulaA1
                    ElseIf v.IsBlank Then
                        row(j - 1) = DBNull.Value
                    ElseIf v.IsDateTime Then
                        row(j - 1) = If(options.HasFlag(ExcelExportDataTableOptions.PreserveOleDate), CObj(v.GetDateTime.ToOADate), v.GetDateTime)
                    ElseIf v.IsText Then
                        row(j - 1) = v.GetText
                    ElseIf v.IsBoolean Then
                        row(j - 1) = v.GetBoolean
                    ElseIf v.IsError Then
                        row(j - 1) = v.ToString
                    Else
                        row(j - 1) = v.GetUnifiedNumber
                    End If
                Next
                dt.Rows.Add(row)
            Next
            ' A column whose non-blank values are all of one type (text, number, date) takes that type.
            Dim typed = dt.Clone
            For j = 0 To dt.Columns.Count - 1
                Dim ts = dt.Rows.Cast(Of DataRow).Where(Function(x) Not x.IsNull(j)).Select(Function(x) x(j).GetType).Distinct.ToList
                If ts.Count = 1 Then typed.Columns(j).DataType = ts(0)
            Next
            For Each dr As DataRow In dt.Rows
                typed.ImportRow(dr)
            Next
            Return typed
        End Function

        ''' <summary>Writes the table (with its column names first when includeHeader) from the one-based
        ''' cell (firstRow, firstColumn); returns the number of data rows.</summary>
        Public Function ImportDataTable(dataTable As DataTable, firstRow As Integer, firstColumn As Integer, importOnSave As Boolean, includeHeader As Boolean) As Integer Implements IWorksheet.ImportDataTable
            ' importOnSave is ignored in this stub and the cells are always written at once,
            ' whereas XlsIO with it set keeps the table and writes it only when the workbook is
            ' saved.
            Dim r = firstRow
            If includeHeader Then
                For j = 0 To dataTable.Columns.Count - 1
                    X.Cell(r, firstColumn + j).Value = dataTable.Columns(j).ColumnName
                Next
                r += 1
            End If
            For Each dr As DataRow In dataTable.Rows
                For j = 0 To dataTable.Columns.Count - 1
                    X.Cell(r, firstColumn + j).Value = If(dr.IsNull(j), Blank.Value, XLCellValue.FromObject(dr(j)))
                Next
                r += 1
            Next
            Return dataTable.Rows.Count
        End Function

        Public Function ImportArray(values As Object(), firstRow As Integer, firstColumn As Integer, isVertical As Boolean) As Integer Implements IWorksheet.ImportArray
            For i = 0 To values.Length - 1
                X.Cell(firstRow + If(isVertical, i, 0), firstColumn + If(isVertical, 0, i)).Value = If(values(i) Is Nothing, Blank.Value, XLCellValue.FromObject(values(i)))
            Next
            Return values.Length
        End Function
    End Class

    Friend Class Range
        Implements IMigrantRange
        Private ReadOnly m_Sheet As Worksheet
        Friend ReadOnly X As IXLRange
        Public Sub New(sheet As Worksheet, r As IXLRange)
            m_Sheet = sheet : X = r
        End Sub
        Public ReadOnly Property Worksheet As IWorksheet Implements IRange.Worksheet
            Get
                Return m_Sheet
            End Get
        End Property
        Default Public ReadOnly Property Item(row As Integer, column As Integer) As IRange Implements IRange.Item
            Get
                Return New Range(m_Sheet, m_Sheet.X.Range(row, column, row, column))
            End Get
        End Property
        Public Property Number As Double Implements IRange.Number
            Get
                Return X.FirstCell.Value.GetUnifiedNumber
            End Get
            Set(value As Double)
                X.FirstCell.Value = value
            End Set
        End Property
    End Class
End Namespace
