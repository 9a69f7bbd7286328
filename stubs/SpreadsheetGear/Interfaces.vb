' Stand-in for SpreadsheetGear (not available here): the interfaces and enums the program calls, in the
' real namespaces SpreadsheetGear, SpreadsheetGear.Charts and SpreadsheetGear.Shapes. Colours are
' System.Drawing.Color (no SpreadsheetGear.Color type, which would hide System.Drawing.Color in files
' that import SpreadsheetGear).
Imports System.Drawing

Namespace SpreadsheetGear
    Public Enum FileFormat
        Excel8
        OpenXMLWorkbook
        OpenXMLWorkbookMacroEnabled
        CSV
        UnicodeText
    End Enum
    Public Enum Calculation
        Automatic
        Manual
        SemiAutomatic
    End Enum
    Public Enum ValueType
        Empty
        Number
        Text
        Logical
        [Error]
    End Enum
    Public Enum PageOrientation
        Portrait
        Landscape
    End Enum
    Public Enum UnderlineStyle
        None
        [Single]
        [Double]
    End Enum

    Public Interface IWorkbookSet
        ReadOnly Property Workbooks As IWorkbooks
        Property Calculation As Calculation
        Property CalculationOnDemand As Boolean
        Sub Calculate()
    End Interface
    Public Interface IWorkbooks
        Function Add() As IWorkbook
    End Interface
    Public Interface IWorkbook
        ReadOnly Property WorkbookSet As IWorkbookSet
        Property FullName As String
        ReadOnly Property Name As String
        ReadOnly Property FileFormat As FileFormat
        ReadOnly Property Worksheets As IWorksheets
        ReadOnly Property ActiveWorksheet As IWorksheet
        Sub Save()
        Sub SaveAs(fileName As String, fileFormat As FileFormat)
        Function SaveToMemory(fileFormat As FileFormat) As Byte()
        Sub Close()
        Function NumberToDateTime(serialDate As Double) As Date
    End Interface
    Public Interface IWorksheets
        Function Add() As IWorksheet
        Default ReadOnly Property Item(name As String) As IWorksheet
    End Interface
    Public Interface ISheet
        Property Name As String
        ReadOnly Property Workbook As IWorkbook
    End Interface
    Public Interface IWorksheet
        Inherits ISheet
        ReadOnly Property Cells As IRange
        ReadOnly Property Range As IRange
        ReadOnly Property UsedRange As IRange
        ReadOnly Property PageSetup As IPageSetup
        ReadOnly Property Shapes As Shapes.IShapes
    End Interface
    ''' <summary>Row and column indices are zero-based and relative to the range's top-left cell.</summary>
    Public Interface IRange
        ''' <summary>
        ''' Only a small part of SpreadsheetGear's IRange is declared in this stub; the real
        ''' interface has many more members, such as Rows, Columns and Interior.
        ''' </summary>
        Default ReadOnly Property Item(row As Integer, column As Integer) As IRange
        Default ReadOnly Property Item(row1 As Integer, column1 As Integer, row2 As Integer, column2 As Integer) As IRange
        Default ReadOnly Property Item(address As String) As IRange
        ReadOnly Property Cells As IRange
        Property Value As Object
        Property Formula As String
        Property NumberFormat As String
        Property ColumnWidth As Double
        ReadOnly Property RowCount As Integer
        ReadOnly Property ColumnCount As Integer
        ReadOnly Property Font As IFont
        ReadOnly Property Comment As IComment
        ReadOnly Property ValueType As ValueType
        ReadOnly Property Worksheet As IWorksheet
        Function Offset(rowOffset As Integer, columnOffset As Integer) As IRange
        Function AddComment(text As String) As IComment
        Sub Clear()
        Sub ClearContents()
        Sub ClearComments()
    End Interface
    Public Interface IFont
        Property Name As String
        Property Size As Double
        Property Bold As Boolean
        Property Strikethrough As Boolean
        Property Superscript As Boolean
        Property Subscript As Boolean
        Property OutlineFont As Boolean
        Property Shadow As Boolean
        Property Underline As UnderlineStyle
        Property Color As Color
    End Interface
    Public Interface IComment
        ReadOnly Property Shape As Shapes.IShape
    End Interface
    Public Interface IPageSetup
        Property Orientation As PageOrientation
        Property LeftHeader As String
        Property CenterHeader As String
        Property RightHeader As String
        Property LeftFooter As String
        Property CenterFooter As String
        Property RightFooter As String
    End Interface
End Namespace

Namespace SpreadsheetGear.Shapes
    Public Interface IShapes
        Inherits IEnumerable(Of IShape)
        Function AddChart(left As Double, top As Double, width As Double, height As Double) As IShape
    End Interface
    Public Interface IShape
        Property Name As String
        ReadOnly Property Chart As Charts.IChart
        Property Width As Double
        Property Height As Double
    End Interface
End Namespace

Namespace SpreadsheetGear.Charts
    ''' <summary>
    ''' Two chart types only; SpreadsheetGear's ChartType lists many more, such as ColumnClustered
    ''' and Pie.
    ''' </summary>
    Public Enum ChartType
        Line
        AreaStacked
    End Enum
    Public Enum AxisType
        Category
        Value
    End Enum
    Public Enum RowCol
        Rows
        Columns
    End Enum
    Public Enum TimeUnit
        Days
        Months
        Years
    End Enum
    ''' <summary>
    ''' This stub lacks the real enum's shaped markers, such as Circle and Square.
    ''' </summary>
    Public Enum MarkerStyle
        Automatic
        None
    End Enum

    Public Interface IChart
        Property ChartType As ChartType
        Property HasTitle As Boolean
        ReadOnly Property ChartTitle As IChartTitle
        ReadOnly Property Axes(type As AxisType) As IAxis
        ReadOnly Property SeriesCollection As ISeriesCollection
        ReadOnly Property ChartArea As IChartArea
        ReadOnly Property PlotArea As IPlotArea
        ReadOnly Property PageSetup As IPageSetup
        ReadOnly Property Sheet As ISheet
        Sub SetSourceData(source As IRange, plotBy As RowCol)
    End Interface
    Public Interface ISeriesCollection
        ReadOnly Property Count As Integer
        Function Add() As ISeries
    End Interface
    Public Interface ISeries
        Property Name As String
        ''' <summary>An IRange or an array, as in Excel.</summary>
        Property Values As Object
        Property XValues As Object
        Property MarkerStyle As MarkerStyle
        ReadOnly Property Format As IChartFormat
    End Interface
    Public Interface IAxis
        Property HasMajorGridlines As Boolean
        Property HasTitle As Boolean
        Property BaseUnit As TimeUnit
        Property TickLabelSpacing As Integer
        ReadOnly Property TickLabels As ITickLabels
        ReadOnly Property AxisTitle As IAxisTitle
    End Interface
    Public Interface ITickLabels
        ReadOnly Property Font As IFont
        Property NumberFormat As String
        Property Orientation As Integer
    End Interface
    Public Interface IChartTitle
        Property Text As String
        ReadOnly Property Font As IFont
    End Interface
    Public Interface IAxisTitle
        Property Text As String
        ReadOnly Property Font As IFont
    End Interface
    Public Interface IChartArea
        ReadOnly Property Format As IChartFormat
    End Interface
    Public Interface IPlotArea
        ReadOnly Property Format As IChartFormat
    End Interface
    Public Interface IChartFormat
        ReadOnly Property Fill As IFillFormat
        ReadOnly Property Line As ILineFormat
    End Interface
    Public Interface IFillFormat
        ReadOnly Property BackColor As IColorFormat
        Sub Solid()
    End Interface
    Public Interface ILineFormat
        ReadOnly Property ForeColor As IColorFormat
        Property Weight As Double
    End Interface
    Public Interface IColorFormat
        Property RGB As Color
    End Interface
End Namespace
