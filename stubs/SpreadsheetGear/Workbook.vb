' Stand-in for SpreadsheetGear (not available here): Factory, workbook sets, workbooks, worksheets and
' ranges. Cells, formulas, number formats, comments and files are handed on to ClosedXML (.xlsx/.xlsm);
' CSV and Unicode text are read and written here (the active sheet, as Excel does); Excel 97-2003 (.xls)
' cannot be written. Dates read back as serial numbers, as in SpreadsheetGear. Page setup and charts are
' a plain data model and are not saved in the file.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports ClosedXML.Excel
Imports SpreadsheetGear.Shapes

Namespace SpreadsheetGear
    Public NotInheritable Class Factory
        Private Sub New()
        End Sub
        Public Shared Function GetWorkbookSet() As IWorkbookSet
            Return New WorkbookSet(New CultureInfo("en-US"))
        End Function
        Public Shared Function GetWorkbookSet(culture As CultureInfo) As IWorkbookSet
            Return New WorkbookSet(culture)
        End Function
        Public Shared Function GetWorkbook(fileName As String) As IWorkbook
            Return New Workbook(New WorkbookSet(New CultureInfo("en-US")), fileName)
        End Function
    End Class

    Friend Class WorkbookSet
        Implements IWorkbookSet, IWorkbooks
        Friend ReadOnly Culture As CultureInfo
        Friend ReadOnly Books As New List(Of Workbook)
        Friend Counter As Integer
        Public Sub New(culture As CultureInfo)
            Me.Culture = culture
        End Sub
        ''' <summary>
        ''' Calculation and CalculationOnDemand are only stored, and nothing in this file reads
        ''' them. In SpreadsheetGear they decide when formulas are recalculated. Here formulas are
        ''' recalculated by calling Calculate, which runs RecalculateAllFormulas on every workbook
        ''' in Books.
        ''' </summary>
        Public Property Calculation As Calculation Implements IWorkbookSet.Calculation
        Public Property CalculationOnDemand As Boolean Implements IWorkbookSet.CalculationOnDemand
        Public ReadOnly Property Workbooks As IWorkbooks Implements IWorkbookSet.Workbooks
            Get
                Return Me
            End Get
        End Property
        Public Function Add() As IWorkbook Implements IWorkbooks.Add
            Return New Workbook(Me, Nothing)
        End Function
        Public Sub Calculate() Implements IWorkbookSet.Calculate
            For Each b In Books
                b.X.RecalculateAllFormulas()
            Next
        End Sub
    End Class

    Friend Class Workbook
        Implements IWorkbook, IWorksheets
        Friend X As XLWorkbook
        Friend ReadOnly Sheets As New List(Of Worksheet)
        Private ReadOnly m_Set As WorkbookSet
        Private m_Format As FileFormat = FileFormat.OpenXMLWorkbook

        ''' <summary>A new workbook (one sheet, "Sheet1") when fileName is Nothing, else the file opened.</summary>
        Public Sub New(wbSet As WorkbookSet, fileName As String)
            m_Set = wbSet
            X = New XLWorkbook
            If fileName Is Nothing Then
                wbSet.Counter += 1
                FullName = "Book" & wbSet.Counter
                Add()
            Else
                FullName = Path.GetFullPath(fileName)
                m_Format = FormatOf(fileName)
                If m_Format = FileFormat.CSV OrElse m_Format = FileFormat.UnicodeText Then
                    ReadText(fileName)
                Else
                    ' Every extension other than .csv and .txt reaches this line. So an .xls file,
                    ' which FormatOf maps to Excel8, is handed to ClosedXML, which reads only Open
                    ' XML workbooks. SpreadsheetGear also opens Excel 97-2003 files.
                    X = New XLWorkbook(New MemoryStream(File.ReadAllBytes(fileName)))
                    For Each s In X.Worksheets
                        Sheets.Add(New Worksheet(Me, s))
                    Next
                End If
            End If
            wbSet.Books.Add(Me)
        End Sub

        Private Shared Function FormatOf(fileName As String) As FileFormat
            Select Case Path.GetExtension(fileName).ToLowerInvariant
                Case ".xlsx" : Return FileFormat.OpenXMLWorkbook
                Case ".xlsm" : Return FileFormat.OpenXMLWorkbookMacroEnabled
                Case ".csv" : Return FileFormat.CSV
                Case ".txt" : Return FileFormat.UnicodeText
                Case Else : Return FileFormat.Excel8
            End Select
        End Function

        Public Property FullName As String Implements IWorkbook.FullName
        Public ReadOnly Property Name As String Implements IWorkbook.Name
            Get
                Return Path.GetFileName(FullName)
            End Get
        End Property
        Public ReadOnly Property FileFormat As FileFormat Implements IWorkbook.FileFormat
            Get
                Return m_Format
            End Get
        End Property
        Public ReadOnly Property WorkbookSet As IWorkbookSet Implements IWorkbook.WorkbookSet
            Get
                Return m_Set
            End Get
        End Property
        Public ReadOnly Property Worksheets As IWorksheets Implements IWorkbook.Worksheets
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property ActiveWorksheet As IWorksheet Implements IWorkbook.ActiveWorksheet
            Get
                Return If(Sheets.Find(Function(s) s.X.TabActive), Sheets(0))
            End Get
        End Property
        ''' <summary>Nothing when no sheet has this name (compared without regard to case).</summary>
        Default Public ReadOnly Property Item(sheetName As String) As IWorksheet Implements IWorksheets.Item
            Get
                Return Sheets.Find(Function(s) String.Equals(s.X.Name, sheetName, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        ''' <summary>Adds a sheet at the end, named SheetN with the first free N.</summary>
        Public Function Add() As IWorksheet Implements IWorksheets.Add
            Dim n = 1
            While X.Worksheets.Contains("Sheet" & n)
                n += 1
            End While
            Dim ws As New Worksheet(Me, X.Worksheets.Add("Sheet" & n))
            Sheets.Add(ws)
            Return ws
        End Function

        Public Function NumberToDateTime(serialDate As Double) As Date Implements IWorkbook.NumberToDateTime
            ' Date.FromOADate counts from the 1900 date system only. SpreadsheetGear takes the
            ' workbook's 1904 date system into account. A 1904-system serial read here gives a
            ' date 1462 days too early: serial 0 means 1 Jan 1904 there but 30 Dec 1899 here.
            Return Date.FromOADate(serialDate)
        End Function
        Public Sub Save() Implements IWorkbook.Save
            SaveAs(FullName, m_Format)
        End Sub
        Public Sub SaveAs(fileName As String, fileFormat As FileFormat) Implements IWorkbook.SaveAs
            Using fs = File.Create(fileName)
                Write(fs, fileFormat)
            End Using
            FullName = Path.GetFullPath(fileName)
            m_Format = fileFormat
        End Sub
        Public Function SaveToMemory(fileFormat As FileFormat) As Byte() Implements IWorkbook.SaveToMemory
            Using ms As New MemoryStream
                Write(ms, fileFormat)
                Return ms.ToArray
            End Using
        End Function
        Public Sub Close() Implements IWorkbook.Close
            m_Set.Books.Remove(Me)
            X.Dispose()
        End Sub

        Private Sub Write(s As Stream, f As FileFormat)
            Select Case f
                Case FileFormat.CSV, FileFormat.UnicodeText
                    WriteText(s, f)
                Case FileFormat.Excel8
                    Throw New NotSupportedException("Excel 97-2003 (.xls) workbooks cannot be written here; save as .xlsx.")
                Case Else
                    ' ClosedXML keeps the stream it saved to and copies it on the next save, so it
                    ' gets a memory stream of its own.
                    Dim ms As New MemoryStream
                    X.SaveAs(ms)
                    ms.WriteTo(s)
            End Select
        End Sub

        ' CSV: comma-separated in UTF-8; Unicode text: tab-separated in UTF-16. The active sheet's used
        ' range is written as its cells display.
        Private Sub WriteText(s As Stream, f As FileFormat)
            Dim sep = If(f = FileFormat.CSV, ",", vbTab)
            Dim used = CType(ActiveWorksheet, Worksheet).X.RangeUsed
            Using w As New StreamWriter(s, If(f = FileFormat.CSV, New UTF8Encoding(False), Encoding.Unicode), 4096, True)
                If used Is Nothing Then Return
                For Each row In used.Rows
                    w.WriteLine(String.Join(sep, row.Cells.Select(Function(c) Quote(c.GetFormattedString(m_Set.Culture), sep))))
                Next
            End Using
        End Sub
        Private Shared Function Quote(t As String, sep As String) As String
            If t.Contains(sep) OrElse t.Contains("""") OrElse t.Contains(vbLf) Then Return """" & t.Replace("""", """""") & """"
            Return t
        End Function
        Private Sub ReadText(fileName As String)
            Dim ws = CType(Add(), Worksheet)
            ws.X.Name = Left(Path.GetFileNameWithoutExtension(fileName), 31)
            Using p As New FileIO.TextFieldParser(fileName, If(m_Format = FileFormat.CSV, Encoding.UTF8, Encoding.Unicode))
                p.SetDelimiters(If(m_Format = FileFormat.CSV, ",", vbTab))
                Dim r = 1
                While Not p.EndOfData
                    Dim fields = p.ReadFields
                    For c = 0 To fields.Length - 1
                        If fields(c) <> "" Then ws.X.Cell(r, c + 1).Value = Range.ParseText(fields(c), m_Set.Culture)
                    Next
                    r += 1
                End While
            End Using
        End Sub
    End Class

    Friend Class Worksheet
        Implements IWorksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly X As IXLWorksheet
        Private ReadOnly m_Shapes As ShapeList
        Public Sub New(book As Workbook, ws As IXLWorksheet)
            Me.Book = book
            X = ws
            m_Shapes = New ShapeList(Me)
        End Sub
        Public Property Name As String Implements ISheet.Name
            Get
                Return X.Name
            End Get
            Set(value As String)
                X.Name = value
            End Set
        End Property
        Public ReadOnly Property Workbook As IWorkbook Implements ISheet.Workbook
            Get
                Return Book
            End Get
        End Property
        Public ReadOnly Property Cells As IRange Implements IWorksheet.Cells, IWorksheet.Range
            Get
                Return New Range(Me, 0, 0, 1048576, 16384)
            End Get
        End Property
        Public ReadOnly Property UsedRange As IRange Implements IWorksheet.UsedRange
            Get
                Dim u = X.RangeUsed
                If u Is Nothing Then Return New Range(Me, 0, 0, 1, 1)
                Dim a = u.RangeAddress
                Return New Range(Me, a.FirstAddress.RowNumber - 1, a.FirstAddress.ColumnNumber - 1, u.RowCount, u.ColumnCount)
            End Get
        End Property
        Public ReadOnly Property PageSetup As IPageSetup = New PageSetup Implements IWorksheet.PageSetup
        Public ReadOnly Property Shapes As IShapes Implements IWorksheet.Shapes
            Get
                Return m_Shapes
            End Get
        End Property
    End Class

    ''' <summary>A block of NR rows by NC columns whose top-left cell is at zero-based (R, C).</summary>
    Friend Class Range
        Implements IRange
        Private ReadOnly S As Worksheet, R, C, NR, NC As Integer
        Public Sub New(sheet As Worksheet, row As Integer, col As Integer, rows As Integer, cols As Integer)
            S = sheet : R = row : C = col : NR = rows : NC = cols
        End Sub
        Private ReadOnly Property X As IXLRange
            Get
                Return S.X.Range(R + 1, C + 1, R + NR, C + NC)
            End Get
        End Property
        Private Function Cell(i As Integer, j As Integer) As IXLCell
            Return S.X.Cell(R + i + 1, C + j + 1)
        End Function

        Default Public ReadOnly Property Item(row As Integer, column As Integer) As IRange Implements IRange.Item
            Get
                Return New Range(S, R + row, C + column, 1, 1)
            End Get
        End Property
        Default Public ReadOnly Property Item(row1 As Integer, column1 As Integer, row2 As Integer, column2 As Integer) As IRange Implements IRange.Item
            Get
                Return New Range(S, R + row1, C + column1, row2 - row1 + 1, column2 - column1 + 1)
            End Get
        End Property
        Default Public ReadOnly Property Item(address As String) As IRange Implements IRange.Item
            Get
                Dim a = S.X.Range(address)
                Return New Range(S, R + a.RangeAddress.FirstAddress.RowNumber - 1, C + a.RangeAddress.FirstAddress.ColumnNumber - 1, a.RowCount, a.ColumnCount)
            End Get
        End Property
        Public ReadOnly Property Cells As IRange Implements IRange.Cells
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property RowCount As Integer Implements IRange.RowCount
            Get
                Return NR
            End Get
        End Property
        Public ReadOnly Property ColumnCount As Integer Implements IRange.ColumnCount
            Get
                Return NC
            End Get
        End Property
        Public ReadOnly Property Worksheet As IWorksheet Implements IRange.Worksheet
            Get
                Return S
            End Get
        End Property
        Public Function Offset(rowOffset As Integer, columnOffset As Integer) As IRange Implements IRange.Offset
            Return New Range(S, R + rowOffset, C + columnOffset, NR, NC)
        End Function

        ''' <summary>A single cell gives its value (numbers and dates as Double, text, Boolean, or Nothing
        ''' when blank), a block gives an Object(,). A 2-D array fills the block from its [0, 0] (cells
        ''' past the array are cleared); any other value goes into every cell.</summary>
        Public Property Value As Object Implements IRange.Value
            Get
                If NR = 1 AndAlso NC = 1 Then Return CellValue(Cell(0, 0))
                Dim a(NR - 1, NC - 1) As Object
                For i = 0 To NR - 1
                    For j = 0 To NC - 1
                        a(i, j) = CellValue(Cell(i, j))
                    Next
                Next
                Return a
            End Get
            Set(value As Object)
                Dim a = TryCast(value, Array)
                If a IsNot Nothing AndAlso a.Rank <> 2 Then a = Nothing
                For i = 0 To NR - 1
                    For j = 0 To NC - 1
                        If a Is Nothing Then
                            SetCell(Cell(i, j), value)
                        ElseIf i <= a.GetUpperBound(0) AndAlso j <= a.GetUpperBound(1) Then
                            SetCell(Cell(i, j), a.GetValue(i, j))
                        Else
                            SetCell(Cell(i, j), Nothing)
                        End If
                    Next
                Next
            End Set
        End Property
        Private Shared Function CellValue(c As IXLCell) As Object
            Dim v = c.Value
            Select Case v.Type
                Case XLDataType.Blank : Return Nothing
                Case XLDataType.Boolean : Return v.GetBoolean
                Case XLDataType.Text : Return v.GetText
                ' Error cells come back as text, the name of ClosedXML's XLError member.
                ' SpreadsheetGear's Value gives a ValueError enumeration value for them, so code
                ' that tests for ValueError finds no match here.
                Case XLDataType.Error : Return v.GetError.ToString
                Case Else : Return v.GetUnifiedNumber
            End Select
        End Function
        Private Shared Sub SetCell(c As IXLCell, v As Object)
            c.Value = If(v Is Nothing OrElse TypeOf v Is DBNull, Blank.Value, XLCellValue.FromObject(v))
        End Sub

        ''' <summary>Set: text starting with "=" is a formula, other text is parsed as a number, date or
        ''' Boolean where it reads as one (else kept as text), and "" clears the cell.</summary>
        Public Property Formula As String Implements IRange.Formula
            Get
                Dim c = Cell(0, 0)
                Return If(c.HasFormula, "=" & c.FormulaA1, c.GetFormattedString(CultureInfo.CurrentCulture))
            End Get
            Set(value As String)
                For Each cl In X.Cells(False)
                    If value IsNot Nothing AndAlso value.StartsWith("=") Then
                        cl.FormulaA1 = value.Substring(1)
                    Else
                        ' Entered text is parsed with the thread's current culture, not with the
                        ' workbook set's Culture that ReadText and WriteText use. SpreadsheetGear
                        ' reads entered text by the workbook set's culture. For example, with an
                        ' en-US set and a de-DE thread, "1,5" becomes 1.5 here but 15 under the
                        ' set's culture.
                        cl.Value = ParseText(value, CultureInfo.CurrentCulture)
                    End If
                Next
            End Set
        End Property
        Friend Shared Function ParseText(t As String, culture As CultureInfo) As XLCellValue
            Dim d As Double, b As Boolean, dt As Date
            If String.IsNullOrEmpty(t) Then Return Blank.Value
            If Double.TryParse(t, NumberStyles.Float Or NumberStyles.AllowThousands, culture, d) Then Return d
            If Boolean.TryParse(t, b) Then Return b
            If Date.TryParse(t, culture, DateTimeStyles.None, dt) Then Return dt
            Return t
        End Function
        Public ReadOnly Property ValueType As ValueType Implements IRange.ValueType
            Get
                Select Case Cell(0, 0).DataType
                    Case XLDataType.Blank : Return ValueType.Empty
                    Case XLDataType.Boolean : Return ValueType.Logical
                    Case XLDataType.Text : Return ValueType.Text
                    Case XLDataType.Error : Return ValueType.Error
                    Case Else : Return ValueType.Number
                End Select
            End Get
        End Property
        Public Property NumberFormat As String Implements IRange.NumberFormat
            Get
                Dim f = Cell(0, 0).Style.NumberFormat.Format
                Return If(f = "", "General", f)
            End Get
            Set(value As String)
                X.Style.NumberFormat.Format = value
            End Set
        End Property
        Public Property ColumnWidth As Double Implements IRange.ColumnWidth
            Get
                Return S.X.Column(C + 1).Width
            End Get
            Set(value As Double)
                S.X.Columns(C + 1, C + NC).Width = value
            End Set
        End Property
        Public ReadOnly Property Font As IFont Implements IRange.Font
            Get
                Return New Font With {.Target = X}
            End Get
        End Property
        Public ReadOnly Property Comment As IComment Implements IRange.Comment
            Get
                Return If(Cell(0, 0).HasComment, New CommentShape(Cell(0, 0).GetComment), Nothing)
            End Get
        End Property
        Public Function AddComment(text As String) As IComment Implements IRange.AddComment
            Dim cm = Cell(0, 0).CreateComment
            cm.AddText(text)
            Return New CommentShape(cm)
        End Function
        Public Sub Clear() Implements IRange.Clear
            X.Clear(XLClearOptions.All)
        End Sub
        Public Sub ClearContents() Implements IRange.ClearContents
            X.Clear(XLClearOptions.Contents)
        End Sub
        Public Sub ClearComments() Implements IRange.ClearComments
            X.Clear(XLClearOptions.Comments)
        End Sub
    End Class

    ''' <summary>A range's font (Bold is written to the cells) or a chart text's font (a plain model).</summary>
    Friend Class Font
        Implements IFont
        Friend Target As IXLRange
        Private m_Bold As Boolean
        Public Property Bold As Boolean Implements IFont.Bold
            Get
                Return If(Target Is Nothing, m_Bold, Target.FirstCell.Style.Font.Bold)
            End Get
            Set(value As Boolean)
                m_Bold = value
                If Target IsNot Nothing Then Target.Style.Font.Bold = value
            End Set
        End Property
        ''' <summary>
        ''' Only Bold reaches the cells. Name, Size, Color and the other properties below are kept
        ''' in this object alone, and Range.Font makes a new Font on every call. So a value set
        ''' through a range's Font is never written to the file and is gone on the next read.
        ''' SpreadsheetGear applies these properties to the range.
        ''' </summary>
        Public Property Name As String Implements IFont.Name
        Public Property Size As Double Implements IFont.Size
        Public Property Strikethrough As Boolean Implements IFont.Strikethrough
        Public Property Superscript As Boolean Implements IFont.Superscript
        Public Property Subscript As Boolean Implements IFont.Subscript
        Public Property OutlineFont As Boolean Implements IFont.OutlineFont
        Public Property Shadow As Boolean Implements IFont.Shadow
        Public Property Underline As UnderlineStyle Implements IFont.Underline
        Public Property Color As System.Drawing.Color Implements IFont.Color
    End Class

    ''' <summary>A cell comment and its shape; the shape's size (points) is written to the comment.</summary>
    Friend Class CommentShape
        Implements IComment, IShape
        Private ReadOnly m_C As IXLComment
        Public Sub New(comment As IXLComment)
            m_C = comment
        End Sub
        Public ReadOnly Property Shape As IShape Implements IComment.Shape
            Get
                Return Me
            End Get
        End Property
        Private m_Name As String
        Public Property Name As String Implements IShape.Name
            Get
                Return If(m_Name, "Comment " & m_C.ShapeId)
            End Get
            Set(value As String)
                ' The name is held only by this wrapper, and Range.Comment and AddComment make a
                ' new CommentShape each time. So a renamed comment reads back as "Comment " plus
                ' its shape id on the next lookup, whereas in SpreadsheetGear the name stays with
                ' the shape.
                m_Name = value
            End Set
        End Property
        Public ReadOnly Property Chart As Charts.IChart Implements IShape.Chart
            Get
                Return Nothing
            End Get
        End Property
        Public Property Height As Double Implements IShape.Height
            Get
                Return m_C.Style.Size.Height
            End Get
            Set(value As Double)
                m_C.Style.Size.AutomaticSize = False
                m_C.Style.Size.Height = value
            End Set
        End Property
        ' ClosedXML keeps a comment's width in units of 7.5 points.
        Public Property Width As Double Implements IShape.Width
            Get
                Return m_C.Style.Size.Width * 7.5
            End Get
            Set(value As Double)
                m_C.Style.Size.AutomaticSize = False
                m_C.Style.Size.Width = value / 7.5
            End Set
        End Property
    End Class

    Friend Class PageSetup
        Implements IPageSetup
        Public Property Orientation As PageOrientation Implements IPageSetup.Orientation
        Public Property LeftHeader As String Implements IPageSetup.LeftHeader
        Public Property CenterHeader As String Implements IPageSetup.CenterHeader
        Public Property RightHeader As String Implements IPageSetup.RightHeader
        Public Property LeftFooter As String Implements IPageSetup.LeftFooter
        Public Property CenterFooter As String Implements IPageSetup.CenterFooter
        Public Property RightFooter As String Implements IPageSetup.RightFooter
    End Class
End Namespace
