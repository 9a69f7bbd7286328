' The GUI's chart export: CorrelationChart, given two sets of correlations (two histograms), sized and saved the way
' JPEGDeclinePlots.ExportChart saves a chart (form 1000 x 707, the JPEG given the chart's width and height).
Imports System.Drawing
Imports System.Drawing.Imaging
Imports FUTURES.GUI

Public Class ChartTests

    <Fact>
    Public Sub CorrelationChartSavesAJpegOfTheSizeSetShowingBothHistograms()
        ' Wells left of zero, reservoirs right of it, so that the two histograms' bars do not overlap.
        Dim wells = Enumerable.Range(0, 120).Select(Function(i) -0.85 + 0.7 * (i Mod 17) / 16).ToArray()
        Dim reservoirs = Enumerable.Range(0, 40).Select(Function(i) 0.15 + 0.7 * (i Mod 9) / 8).ToArray()
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".jpg")
        Using form As New CorrelationChart(wells, reservoirs, Nothing, wells.Average(), reservoirs.Average(), Double.NaN)
            form.Width = 1000 : form.Height = 34 + 673
            With form.EvvezoTeeChart1
                Dim w = .Series(0) : Assert.Equal(wells.Length, CInt(Enumerable.Range(0, w.Count).Sum(Function(i) w.YValues(i))))
                .SubHeader.Visible = True : .SetSubHeaderLocation()
                .Export.Image.JPEG.Width = .Width : .Export.Image.JPEG.Height = .Height : .Export.Image.JPEG.Quality = 95
                .Export.Image.JPEG.Save(file)
                Using img As New Bitmap(file)
                    Assert.Equal(ImageFormat.Jpeg.Guid, img.RawFormat.Guid)
                    Assert.Equal(New Size(.Width, .Height), img.Size)
                    ' Each histogram's bars: its colour at its transparency over the white back wall.
                    For Each s In {.Series(0), .Series(1)}
                        Dim a = 1 - s.Transparency / 100, c = s.Color
                        Dim near = Function(p As Color) Math.Abs(p.R - (c.R * a + 255 * (1 - a))) < 40 AndAlso Math.Abs(p.G - (c.G * a + 255 * (1 - a))) < 40 AndAlso Math.Abs(p.B - (c.B * a + 255 * (1 - a))) < 40
                        Dim n = Aggregate y In Enumerable.Range(0, img.Height \ 2), x In Enumerable.Range(0, img.Width \ 2) Where near(img.GetPixel(2 * x, 2 * y)) Into Count()
                        Assert.True(n > 200, s.Title & " is not in the picture")
                    Next
                End Using
            End With
        End Using
        IO.File.Delete(file)
    End Sub

End Class
