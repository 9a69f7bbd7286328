' Stand-in for Steema TeeChart for .NET (not available here): Steema.TeeChart.Export / .Import - the chart as a
' JPEG or a one-page PDF of the set size, and chart templates (series, their format and data) as XML files.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Xml.Linq
Imports Steema.TeeChart.Styles

Namespace Steema.TeeChart.Export
    Public Class Exports
        Public ReadOnly Property Image As ImageExport
        Public ReadOnly Property Template As TemplateExport
        Friend Sub New(c As Chart)
            Image = New ImageExport(c) : Template = New TemplateExport(c)
        End Sub
    End Class

    Public Class ImageExport
        Public ReadOnly Property JPEG As JPEGFormat
        Public ReadOnly Property PDF As PDFFormat
        Friend Sub New(c As Chart)
            JPEG = New JPEGFormat(c) : PDF = New PDFFormat(c)
        End Sub
    End Class

    ''' <summary>Size of the exported picture (0: the chart control's size).</summary>
    Public MustInherit Class ExportFormat
        Protected ReadOnly Chart As Chart
        Public Property Width As Integer
        Public Property Height As Integer
        Friend Sub New(c As Chart)
            Chart = c
        End Sub
        Protected Function Render() As Bitmap
            Dim ctl = TryCast(Chart.Parent, System.Windows.Forms.Control)
            Return Chart.Bitmap(If(Width > 0, Width, If(ctl?.Width, 400)), If(Height > 0, Height, If(ctl?.Height, 300)))
        End Function
        Friend Shared Sub WriteJpeg(bmp As Bitmap, s As Stream, quality As Integer)
            Dim enc = ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
            Using ps As New EncoderParameters(1)
                ps.Param(0) = New EncoderParameter(Encoder.Quality, CLng(Math.Max(1, Math.Min(100, quality))))
                bmp.Save(s, enc, ps)
            End Using
        End Sub
    End Class

    Public Class JPEGFormat
        Inherits ExportFormat
        Public Property Quality As Integer = 95
        Friend Sub New(c As Chart)
            MyBase.New(c)
        End Sub
        Public Sub Save(stream As Stream)
            Using bmp = Render()
                WriteJpeg(bmp, stream, Quality)
            End Using
        End Sub
        Public Sub Save(fileName As String)
            Using fs = File.Create(fileName)
                Save(fs)
            End Using
        End Sub
    End Class

    ''' <summary>A one-page PDF holding the chart picture (as a JPEG image) at Width x Height points.</summary>
    Public Class PDFFormat
        Inherits ExportFormat
        Friend Sub New(c As Chart)
            MyBase.New(c)
        End Sub
        Public Sub Save(fileName As String)
            Dim jpg As Byte(), w, h As Integer
            Using bmp = Render(), ms As New MemoryStream
                WriteJpeg(bmp, ms, 90) : jpg = ms.ToArray() : w = bmp.Width : h = bmp.Height
            End Using
            Dim content = $"q {w} 0 0 {h} 0 0 cm /Im0 Do Q"
            Dim objs = {"<< /Type /Catalog /Pages 2 0 R >>", "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
                $"<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {w} {h}] /Resources << /XObject << /Im0 4 0 R >> >> /Contents 5 0 R >>",
                $"<< /Type /XObject /Subtype /Image /Width {w} /Height {h} /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length {jpg.Length} >>" & vbLf & "stream" & vbLf,
                $"<< /Length {content.Length} >>" & vbLf & "stream" & vbLf & content & vbLf & "endstream"}
            Using fs = File.Create(fileName)
                Dim put = Sub(t As String)
                              Dim b = System.Text.Encoding.ASCII.GetBytes(t) : fs.Write(b, 0, b.Length)
                          End Sub
                Dim offsets As New List(Of Long)
                put("%PDF-1.4" & vbLf)
                For i = 0 To objs.Length - 1
                    offsets.Add(fs.Position)
                    put($"{i + 1} 0 obj" & vbLf & objs(i))
                    If i = 3 Then fs.Write(jpg, 0, jpg.Length) : put(vbLf & "endstream")
                    put(vbLf & "endobj" & vbLf)
                Next
                Dim xref = fs.Position
                put($"xref" & vbLf & $"0 {objs.Length + 1}" & vbLf & "0000000000 65535 f " & vbLf & String.Concat(offsets.Select(Function(o) o.ToString("0000000000") & " 00000 n " & vbLf)))
                put($"trailer" & vbLf & $"<< /Size {objs.Length + 1} /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            End Using
        End Sub
    End Class

    ''' <summary>Saves the header, the axes' scaling and each series (type, title, visibility, format and, with
    ''' IncludeData, its values) as XML.</summary>
    Public Class TemplateExport
        Private ReadOnly m_Chart As Chart
        Public Property IncludeData As Boolean
        Friend Sub New(c As Chart)
            m_Chart = c
        End Sub
        Public Sub Save(fileName As String)
            ' Writes an XML layout of this stub's own, which TemplateImport.Load below reads back;
            ' TeeChart itself saves templates as .ten files.
            Dim root As New XElement("Chart", New XAttribute("Header", m_Chart.Header.Text))
            For Each a In m_Chart.Axes.All
                root.Add(New XElement("Axis", New XAttribute("State", String.Join(" ", a.State().Select(Function(v) v.ToString("R", CultureInfo.InvariantCulture)))), New XAttribute("Log", a.Logarithmic)))
            Next
            For Each s In m_Chart.Series
                Dim e As New XElement("Series", New XAttribute("Type", s.GetType().FullName), New XAttribute("Title", If(s.Title, "")), New XAttribute("Visible", s.Visible), New XAttribute("DateTime", s.XValues.DateTime))
                For Each p In s.FormatPaths() : e.Add(New XElement("Format", New XAttribute("Path", p), Series.GetPath(s, p))) : Next
                If IncludeData Then
                    For Each l In s.ValueLists() : e.Add(New XElement("Values", String.Join(" ", l.Items.Select(Function(v) v.ToString("R", CultureInfo.InvariantCulture))))) : Next
                End If
                root.Add(e)
            Next
            root.Save(fileName)
        End Sub
    End Class
End Namespace

Namespace Steema.TeeChart.Import
    Public Class [Imports]
        Public ReadOnly Property Template As TemplateImport
        Friend Sub New(c As Chart)
            Template = New TemplateImport(c)
        End Sub
    End Class

    ''' <summary>Replaces the chart's series and scaling by those of a saved template.</summary>
    Public Class TemplateImport
        Private ReadOnly m_Chart As Chart
        Friend Sub New(c As Chart)
            m_Chart = c
        End Sub
        Public Sub Load(fileName As String)
            Dim root = XElement.Load(fileName)
            m_Chart.Header.Text = CStr(root.Attribute("Header"))
            Dim axs = m_Chart.Axes.All
            For Each ae In root.Elements("Axis").Take(axs.Count).Select(Function(x, i) New With {x, i})
                axs(ae.i).State(CStr(ae.x.Attribute("State")).Split(" "c).Select(Function(v) Double.Parse(v, CultureInfo.InvariantCulture)).ToArray())
                axs(ae.i).Logarithmic = CBool(ae.x.Attribute("Log"))
            Next
            For Each s In m_Chart.Series.ToArray() : s.Dispose() : Next
            For Each e In root.Elements("Series")
                Dim s = Series.NewFromType(GetType(Series).Assembly.GetType(CStr(e.Attribute("Type")), True))
                s.Title = CStr(e.Attribute("Title")) : s.Visible = CBool(e.Attribute("Visible")) : s.XValues.DateTime = CBool(e.Attribute("DateTime"))
                For Each f In e.Elements("Format") : Series.SetPath(s, CStr(f.Attribute("Path")), f.Value) : Next
                Dim vals = e.Elements("Values").Select(Function(v) v.Value.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(t) Double.Parse(t, CultureInfo.InvariantCulture)).ToArray()).ToArray()
                If vals.Length = s.ValueLists().Length Then
                    For i = 0 To vals(0).Length - 1 : Dim k = i : s.AddPoint("", Color.Empty, vals.Select(Function(v) v(k)).ToArray()) : Next
                End If
                s.Chart = m_Chart
            Next
        End Sub
    End Class
End Namespace
