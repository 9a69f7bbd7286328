' Stand-in for Syncfusion Spreadsheet (not available here): Spreadsheet is a TabControl with a tab per
' worksheet (tabs at the bottom); each tab holds an SfCellGrid, a DataGridView in virtual mode showing
' the sheet's formatted cell values (columns A, B, ... and numbered rows) and writing edits back. The
' workbook itself is read and saved by ClosedXML; an XlsIO workbook is copied in through a stream.
' Appearance and behaviour settings are plain properties.
Imports System.IO
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports Syncfusion.Windows.Forms.CellGrid

Namespace Syncfusion.Windows.Forms.CellGrid
    ''' <summary>A block of cells; rows and columns are one-based.</summary>
    Public Class GridRangeInfo
        Public ReadOnly Property Top As Integer
        Public ReadOnly Property Left As Integer
        Public ReadOnly Property Bottom As Integer
        Public ReadOnly Property Right As Integer
        Public Sub New(top As Integer, left As Integer, bottom As Integer, right As Integer)
            Me.Top = top : Me.Left = left : Me.Bottom = bottom : Me.Right = right
        End Sub
    End Class

    Public Class GridRangeInfoList
        Inherits List(Of GridRangeInfo)
        ''' <summary>The bounding block of the selected cells, or Nothing.</summary>
        Public ReadOnly Property ActiveRange As GridRangeInfo
            Get
                Return If(Count = 0, Nothing, Item(Count - 1))
            End Get
        End Property
    End Class

    ''' <summary>The cells of one worksheet.</summary>
    Public Class SfCellGrid
        Inherits DataGridView
        Friend ReadOnly Sheet As IXLWorksheet

        Friend Sub New(sheet As IXLWorksheet, minRows As Integer, minColumns As Integer)
            Me.Sheet = sheet
            Dock = DockStyle.Fill
            VirtualMode = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            SelectionMode = DataGridViewSelectionMode.CellSelect
            RowHeadersWidth = 60
            Dim cols = Math.Max(minColumns, If(sheet.LastColumnUsed()?.ColumnNumber(), 0))
            For c = 1 To cols
                Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = XLHelper.GetColumnLetterFromNumber(c), .SortMode = DataGridViewColumnSortMode.NotSortable})
            Next
            RowCount = Math.Max(minRows, If(sheet.LastRowUsed()?.RowNumber(), 0))
        End Sub

        Public ReadOnly Property SelectedRanges As GridRangeInfoList
            Get
                Dim list As New GridRangeInfoList
                If SelectedCells.Count > 0 Then
                    Dim cells = SelectedCells.Cast(Of DataGridViewCell)()
                    list.Add(New GridRangeInfo(cells.Min(Function(c) c.RowIndex) + 1, cells.Min(Function(c) c.ColumnIndex) + 1, cells.Max(Function(c) c.RowIndex) + 1, cells.Max(Function(c) c.ColumnIndex) + 1))
                End If
                Return list
            End Get
        End Property

        Protected Overrides Sub OnRowPostPaint(e As DataGridViewRowPostPaintEventArgs)
            MyBase.OnRowPostPaint(e)
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), Font, New Drawing.Rectangle(e.RowBounds.Left, e.RowBounds.Top, RowHeadersWidth - 4, e.RowBounds.Height), ForeColor, TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
        End Sub

        Protected Overrides Sub OnCellValueNeeded(e As DataGridViewCellValueEventArgs)
            e.Value = Sheet.Cell(e.RowIndex + 1, e.ColumnIndex + 1).GetFormattedString()
            MyBase.OnCellValueNeeded(e)
        End Sub

        Protected Overrides Sub OnCellValuePushed(e As DataGridViewCellValueEventArgs)
            Dim text = CStr(e.Value), number As Double
            Dim cell = Sheet.Cell(e.RowIndex + 1, e.ColumnIndex + 1)
            If String.IsNullOrEmpty(text) Then
                cell.Clear()
            ElseIf Double.TryParse(text, number) Then
                cell.Value = number
            Else
                ' Text that begins with = is stored as a literal string, so this stub never sets
                ' or computes a formula, unlike the Syncfusion spreadsheet, which evaluates such
                ' input as a formula.
                cell.Value = text
            End If
            MyBase.OnCellValuePushed(e)
        End Sub
    End Class
End Namespace

Namespace Syncfusion.Windows.Forms.Spreadsheet.Helpers
    Public Class GridExcelHelper
        ''' <summary>The range as an absolute reference naming its sheet, e.g. Sheet1!$A$1:$C$5; "" for Nothing.</summary>
        Public Shared Function ConvertToGlobalWorkbookRange(range As GridRangeInfo, grid As SfCellGrid) As String
            If range Is Nothing Then Return ""
            Dim name = grid.Sheet.Name
            If Not name.All(Function(ch) Char.IsLetterOrDigit(ch) OrElse ch = "_"c) Then name = "'" & name.Replace("'", "''") & "'"
            Return String.Format("{0}!{1}:{2}", name, Cell(range.Top, range.Left), Cell(range.Bottom, range.Right))
        End Function
        Private Shared Function Cell(row As Integer, column As Integer) As String
            Return "$" & XLHelper.GetColumnLetterFromNumber(column) & "$" & row
        End Function
    End Class
End Namespace

Namespace Syncfusion.Windows.Forms.Spreadsheet

    Public Enum PasteOptions
        All
        Values
        Formulas
        Formatting
    End Enum
    Public Class SpreadsheetCopyPaste
        Public Property AllowPasteOptionPopup As Boolean
        Public Property DefaultPasteOption As PasteOptions
    End Class
    Public Class FormulaRangeSelectionController
        Public Property AllowMouseSelection As Boolean
        Public Property AllowSelectionOnEditing As Boolean
    End Class

    Public Class Spreadsheet
        Inherits TabControl
        Private m_Book As XLWorkbook
        Public Property AllowCellContextMenu As Boolean
        Public Property AllowExtendRowColumnCount As Boolean
        Public Property AllowFiltering As Boolean
        Public Property AllowFormulaRangeSelection As Boolean
        Public Property AllowTabItemContextMenu As Boolean
        Public Property AllowZooming As Boolean
        Public Property BaseThemeName As String
        Public Property CopyPaste As SpreadsheetCopyPaste
        Public Property DefaultColumnCount As Integer = 26
        Public Property DefaultRowCount As Integer = 100
        Public Property DisplayAlerts As Boolean
        Public Property FileName As String
        Public Property FormulaBarVisibility As Boolean
        Public Property FormulaRangeSelectionController As FormulaRangeSelectionController
        Public Property IsCustomTabItemContextMenuEnabled As Boolean
        Public Property SelectedTabItem As Object
        Public Property ShowBusyIndicator As Boolean
        Public Property TabItemContextMenu As ContextMenuStrip
        Public Property ThemeName As String

        Public Sub New()
            Alignment = TabAlignment.Bottom
        End Sub

        Public Property SelectedTabIndex As Integer
            Get
                Return SelectedIndex
            End Get
            Set(value As Integer)
                If value < TabCount Then SelectedIndex = value
            End Set
        End Property

        ''' <summary>The grid of the shown sheet (Nothing before a workbook is open).</summary>
        Public ReadOnly Property ActiveGrid As SfCellGrid
            Get
                Return If(SelectedTab Is Nothing, Nothing, DirectCast(SelectedTab.Controls(0), SfCellGrid))
            End Get
        End Property

        ''' <summary>Reads the .xlsx stream (to its end) and shows its sheets, on the active one.</summary>
        Public Sub Open(stream As Stream)
            Dim ms As New MemoryStream
            stream.CopyTo(ms)
            ms.Position = 0
            m_Book?.Dispose()
            m_Book = New XLWorkbook(ms)
            TabPages.Clear()
            For Each ws In m_Book.Worksheets
                Dim page As New TabPage(ws.Name)
                page.Controls.Add(New SfCellGrid(ws, DefaultRowCount, DefaultColumnCount))
                TabPages.Add(page)
                If ws.TabActive Then SelectedTab = page
            Next
        End Sub

        ''' <summary>Shows a copy of the XlsIO workbook.</summary>
        Public Sub Open(workbook As Syncfusion.XlsIO.IWorkbook)
            Using ms As New MemoryStream
                workbook.SaveAs(ms)
                ms.Position = 0
                Open(ms)
            End Using
        End Sub

        Public Sub SaveAs(fileName As String)
            m_Book.SaveAs(fileName)
            Me.FileName = fileName
        End Sub
    End Class

End Namespace
