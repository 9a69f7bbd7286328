' Stand-in for Steema TeeChart for .NET (not available here): Steema.TeeChart.Drawing - pens, brushes, fonts and
' the shape property bags that the charts' Designer code fills, turned into GDI+ objects where the chart draws.
Imports System.Drawing

Namespace Steema.TeeChart.Drawing
    Public Enum DashStyle : Solid : Dash : Dot : DashDot : DashDotDot : End Enum
    Public Enum FontStyle : Regular = 0 : Bold = 1 : Italic = 2 : Underline = 4 : Strikeout = 8 : End Enum
    Public Enum Cursors : [Default] : Cross : Hand : End Enum
    Public Enum CursorType : [Default] : Hand : SizeWE : End Enum
    Public Enum BufferStyle : None : DoubleBuffer : End Enum
    Public Enum StringAlignment : Near : Center : Far : End Enum

    Public Interface IChartPen
        Property Color As Color
        Property Visible As Boolean
    End Interface

    Public Class ChartPen
        Implements IChartPen
        Public Property Color As Color = Color.Black Implements IChartPen.Color
        Public Property Visible As Boolean = True Implements IChartPen.Visible
        Public Property Width As Integer = 1
        Public Property Style As DashStyle
        Public Property Length As Integer = 4
        Public Property ZPosition As Double
        Public Property Transparency As Integer
        ''' <summary>A new GDI+ pen with these settings (transparency in percent); the caller disposes it.</summary>
        Public ReadOnly Property DrawingPen As Pen
            Get
                Return New Pen(Alpha(Color, Transparency), Math.Max(1, Width)) With {.DashStyle = CType(Style, Drawing2D.DashStyle)}
            End Get
        End Property
        Friend Shared Function Alpha(c As Color, transparency As Integer) As Color
            Return Color.FromArgb(CInt(c.A * (100 - Math.Min(100, Math.Max(0, transparency))) / 100), c)
        End Function
    End Class

    Public Class Gradient
        Public Property UseMiddle As Boolean
        Public Property Visible As Boolean
    End Class

    Public Class ChartBrush
        Public Property Color As Color = Color.White
        Public Property Solid As Boolean = True
        Public Property Visible As Boolean = True
        Public Property ForegroundColor As Color
        Public Property Gradient As New Gradient
        Public Property Transparency As Integer
        Public ReadOnly Property DrawingBrush As Brush
            Get
                ' Always a plain solid brush, so Gradient, Solid and ForegroundColor have no
                ' effect here, whereas TeeChart fills with a gradient when Gradient.Visible is
                ' True.
                Return New SolidBrush(ChartPen.Alpha(Color, Transparency))
            End Get
        End Property
    End Class

    Public Class Shadow
        Public Property Brush As New ChartBrush With {.Color = Color.DarkGray}
        Public Property Visible As Boolean
    End Class

    Public Class ImageBevel
        Public Property Brush As New ChartBrush
    End Class

    Public Class Bevel
        Public Property Width As Integer = 1
    End Class

    Public Class ChartFont
        Public Property Brush As New ChartBrush With {.Color = Color.Black}
        Public Property Shadow As New Shadow
        Public Property Name As String = "Microsoft Sans Serif"
        Public Property SizeFloat As Single = 8
        Public Property Style As FontStyle
        Public Property Size As Integer
            Get
                Return CInt(SizeFloat)
            End Get
            Set(value As Integer)
                SizeFloat = value
            End Set
        End Property
        Public Property Bold As Boolean
            Get
                Return (Style And FontStyle.Bold) <> 0
            End Get
            Set(value As Boolean)
                Style = If(value, Style Or FontStyle.Bold, Style And Not FontStyle.Bold)
            End Set
        End Property
        Public Property Color As Color
            Get
                Return Brush.Color
            End Get
            Set(value As Color)
                Brush.Color = value
            End Set
        End Property
        Friend Function DrawingFont() As Font
            Return New Font(Name, Math.Max(1.0F, SizeFloat), CType(Style, System.Drawing.FontStyle))
        End Function
    End Class

    ''' <summary>Common property bag of the framed, filled chart parts (titles, legend, walls, marks...).</summary>
    Public Class Shape
        Public Property Brush As New ChartBrush
        Public Property Pen As New ChartPen
        Public Property Font As New ChartFont
        Public Property Shadow As New Shadow
        Public Property ImageBevel As New ImageBevel
        Public Property Visible As Boolean = True
        Public Property Transparent As Boolean
    End Class

    Public Class Aspect
        Public Property View3D As Boolean
        Public Property ElevationFloat As Double
        Public Property RotationFloat As Double
    End Class

    Public Class Graphics3D
        Public Property BufferStyle As BufferStyle = BufferStyle.DoubleBuffer
    End Class

    Public Class Cursor
        Public Property CursorType As CursorType
    End Class

    ''' <summary>Mouse arguments of the series Click and chart ClickSeries events.</summary>
    Public Class MouseEventArgs
        Inherits System.Windows.Forms.MouseEventArgs
        Public Sub New(e As System.Windows.Forms.MouseEventArgs)
            MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        End Sub
    End Class
End Namespace
