' Stand-in for MindFusion.Drawing (part of MindFusion.Common, not available here): brushes and pens that make GDI+ ones to paint with.
Namespace MindFusion.Drawing

    Public MustInherit Class Brush
        ''' <summary>A GDI+ brush for the area r; the caller disposes it.</summary>
        Public MustOverride Function CreateGdiBrush(r As RectangleF) As System.Drawing.Brush
    End Class

    Public Class SolidBrush
        Inherits Brush
        Public ReadOnly Property Color As Color
        Public Sub New(c As Color)
            Color = c
        End Sub
        Public Overrides Function CreateGdiBrush(r As RectangleF) As System.Drawing.Brush
            Return New System.Drawing.SolidBrush(Color)
        End Function
    End Class

    Public Class LinearGradientBrush
        Inherits Brush
        Public ReadOnly Property Color1 As Color
        Public ReadOnly Property Color2 As Color
        Public Sub New(c1 As Color, c2 As Color)
            Color1 = c1 : Color2 = c2
        End Sub
        Public Overrides Function CreateGdiBrush(r As RectangleF) As System.Drawing.Brush
            Return New System.Drawing.Drawing2D.LinearGradientBrush(New RectangleF(r.X, r.Y, Math.Max(r.Width, 1), Math.Max(r.Height, 1)), Color1, Color2, 0.0F)
        End Function
    End Class

    Public Class Pen
        Public Property Color As Color
        Public Property Width As Single
        Public Property Brush As Brush
        Public Sub New(c As Color, Optional w As Single = 0)
            Color = c : Width = w
        End Sub
        Public Sub New(b As Brush, w As Single)
            Brush = b : Width = w
            Color = If(TypeOf b Is SolidBrush, DirectCast(b, SolidBrush).Color, If(TypeOf b Is LinearGradientBrush, DirectCast(b, LinearGradientBrush).Color1, Color.Black))
        End Sub
        ''' <summary>A GDI+ pen for the area r; the caller disposes it.</summary>
        Public Function CreateGdiPen(r As RectangleF) As System.Drawing.Pen
            Return If(Brush Is Nothing, New System.Drawing.Pen(Color, Width), New System.Drawing.Pen(Brush.CreateGdiBrush(r), Width))
        End Function
    End Class

    ''' <summary>
    ''' Only Fit and Stretch exist in this stub, unlike the library's ImageAlign, which also has
    ''' placements such as Center and Tile.
    ''' </summary>
    Public Enum ImageAlign
        Fit
        Stretch
    End Enum

    Public Enum MeasureUnit
        Pixel
    End Enum

End Namespace
