' Stand-in for SpreadsheetGear (not available here): charts and shapes as a plain data model (chart
' type, titles, axes, series and their source ranges, fills and lines). ClosedXML cannot write charts,
' so a saved workbook keeps the chart's sheet but not the chart. Also SpreadsheetGear.Drawing.Color.
Imports System.Drawing
Imports SpreadsheetGear.Charts

Namespace SpreadsheetGear.Shapes
    Friend Class ShapeList
        Implements IShapes
        Private ReadOnly m_Sheet As Worksheet
        Private ReadOnly m_List As New List(Of IShape)
        Public Sub New(sheet As Worksheet)
            m_Sheet = sheet
        End Sub
        Public Function AddChart(left As Double, top As Double, width As Double, height As Double) As IShape Implements IShapes.AddChart
            Dim s As New ChartShape With {.Name = "Chart " & (m_List.Count + 1), .Chart = New Chart(m_Sheet), .Left = left, .Top = top, .Width = width, .Height = height}
            m_List.Add(s)
            Return s
        End Function
        Public Function GetEnumerator() As IEnumerator(Of IShape) Implements IEnumerable(Of IShape).GetEnumerator
            Return m_List.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.GetEnumerator
        End Function
    End Class

    Friend Class ChartShape
        Implements IShape
        Public Property Name As String Implements IShape.Name
        Public Property Chart As IChart Implements IShape.Chart
        Public Property Left As Double
        Public Property Top As Double
        Public Property Width As Double Implements IShape.Width
        Public Property Height As Double Implements IShape.Height
    End Class
End Namespace

Namespace SpreadsheetGear.Charts
    Friend Class Chart
        Implements IChart, ISeriesCollection
        Private ReadOnly m_Sheet As ISheet
        Private ReadOnly m_Axes As Axis() = {New Axis, New Axis}
        Friend ReadOnly Series As New List(Of ISeries)
        Public Sub New(sheet As ISheet)
            m_Sheet = sheet
        End Sub
        Public Property ChartType As ChartType Implements IChart.ChartType
        Public Property HasTitle As Boolean Implements IChart.HasTitle
        Public ReadOnly Property ChartTitle As IChartTitle = New ChartText Implements IChart.ChartTitle
        Public ReadOnly Property ChartArea As IChartArea = New ChartFormat Implements IChart.ChartArea
        Public ReadOnly Property PlotArea As IPlotArea = New ChartFormat Implements IChart.PlotArea
        Public ReadOnly Property PageSetup As IPageSetup = New PageSetup Implements IChart.PageSetup
        Public ReadOnly Property Sheet As ISheet Implements IChart.Sheet
            Get
                Return m_Sheet
            End Get
        End Property
        Public ReadOnly Property Axes(type As AxisType) As IAxis Implements IChart.Axes
            Get
                Return m_Axes(type)
            End Get
        End Property
        Public ReadOnly Property SeriesCollection As ISeriesCollection Implements IChart.SeriesCollection
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property Count As Integer Implements ISeriesCollection.Count
            Get
                Return Series.Count
            End Get
        End Property
        Public Function Add() As ISeries Implements ISeriesCollection.Add
            Dim s As New Series With {.Name = "Series" & (Series.Count + 1)}
            Series.Add(s)
            Return s
        End Function
        ''' <summary>Replaces the series by one per row (or column) of the source range.</summary>
        Public Sub SetSourceData(source As IRange, plotBy As RowCol) Implements IChart.SetSourceData
            Series.Clear()
            Dim n = If(plotBy = RowCol.Rows, source.RowCount, source.ColumnCount)
            For i = 0 To n - 1
                Add().Values = If(plotBy = RowCol.Rows, source(i, 0, i, source.ColumnCount - 1), source(0, i, source.RowCount - 1, i))
            Next
        End Sub
    End Class

    Friend Class Series
        Implements ISeries
        Public Property Name As String Implements ISeries.Name
        Public Property Values As Object Implements ISeries.Values
        Public Property XValues As Object Implements ISeries.XValues
        Public Property MarkerStyle As MarkerStyle Implements ISeries.MarkerStyle
        Public ReadOnly Property Format As IChartFormat = New ChartFormat Implements ISeries.Format
    End Class

    ''' <summary>An axis with its tick labels.</summary>
    Friend Class Axis
        Implements IAxis, ITickLabels
        Public Property HasMajorGridlines As Boolean Implements IAxis.HasMajorGridlines
        Public Property HasTitle As Boolean Implements IAxis.HasTitle
        Public Property BaseUnit As TimeUnit Implements IAxis.BaseUnit
        Public Property TickLabelSpacing As Integer Implements IAxis.TickLabelSpacing
        Public ReadOnly Property AxisTitle As IAxisTitle = New ChartText Implements IAxis.AxisTitle
        Public ReadOnly Property TickLabels As ITickLabels Implements IAxis.TickLabels
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property Font As IFont = New Font Implements ITickLabels.Font
        Public Property NumberFormat As String = "General" Implements ITickLabels.NumberFormat
        Public Property Orientation As Integer Implements ITickLabels.Orientation
    End Class

    Friend Class ChartText
        Implements IChartTitle, IAxisTitle
        Public Property Text As String Implements IChartTitle.Text, IAxisTitle.Text
        Public ReadOnly Property Font As IFont = New Font Implements IChartTitle.Font, IAxisTitle.Font
    End Class

    ''' <summary>The format of a chart area, plot area or series: its fill and its line.</summary>
    Friend Class ChartFormat
        Implements IChartArea, IPlotArea, IChartFormat, IFillFormat, ILineFormat
        Public ReadOnly Property Format As IChartFormat Implements IChartArea.Format, IPlotArea.Format
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property Fill As IFillFormat Implements IChartFormat.Fill
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property Line As ILineFormat Implements IChartFormat.Line
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property BackColor As IColorFormat = New ColorFormat Implements IFillFormat.BackColor
        Public ReadOnly Property ForeColor As IColorFormat = New ColorFormat Implements ILineFormat.ForeColor
        Public Property Weight As Double Implements ILineFormat.Weight
        Public Property IsSolidFill As Boolean
        Public Sub Solid() Implements IFillFormat.Solid
            IsSolidFill = True
        End Sub
    End Class

    Friend Class ColorFormat
        Implements IColorFormat
        Public Property RGB As Color Implements IColorFormat.RGB
    End Class
End Namespace

Namespace SpreadsheetGear.Drawing
    ''' <summary>Colours are System.Drawing.Color in this stand-in, so the conversion keeps the colour.</summary>
    Public NotInheritable Class Color
        Private Sub New()
        End Sub
        Public Shared Function GetSpreadsheetGearColor(color As System.Drawing.Color) As System.Drawing.Color
            ' SpreadsheetGear's own GetSpreadsheetGearColor turns the System.Drawing.Color it is
            ' given into a SpreadsheetGear.Color, but this stub returns the argument unchanged as
            ' a System.Drawing.Color, with no conversion.
            Return color
        End Function
    End Class
End Namespace
