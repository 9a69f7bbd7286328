' Stand-in for LargeXlsx (not available here): XlsxWriter writes worksheets row by row, cell by cell.
' The cells are handed on to ClosedXML and the .xlsx is written to the stream on Dispose (not streamed).
Imports System.IO
Imports ClosedXML.Excel

Namespace LargeXlsx
    Public Class XlsxWriter
        Implements IDisposable
        Private ReadOnly m_Stream As Stream
        Private ReadOnly m_Book As New XLWorkbook
        Private m_Sheet As IXLWorksheet
        Private m_Column As Integer

        Public Sub New(stream As Stream)
            m_Stream = stream
        End Sub

        ''' <summary>One-based number of the row being written; 0 before the sheet's first row.</summary>
        Public ReadOnly Property CurrentRowNumber As Integer

        Public Function BeginWorksheet(name As String) As XlsxWriter
            m_Sheet = m_Book.Worksheets.Add(name)
            _CurrentRowNumber = 0
            Return Me
        End Function

        Public Function BeginRow() As XlsxWriter
            _CurrentRowNumber += 1
            m_Column = 0
            Return Me
        End Function

        Public Function Write(value As String) As XlsxWriter
            Return Put(If(value Is Nothing, CType(Blank.Value, XLCellValue), value))
        End Function
        Public Function Write(value As Double) As XlsxWriter
            Return Put(If(Double.IsNaN(value) OrElse Double.IsInfinity(value), CType(XLError.NumberInvalid, XLCellValue), value)) ' #NUM! in the cell
        End Function
        Public Function Write(value As Date) As XlsxWriter
            Return Put(value)
        End Function

        ' Writes into the next cell of the current row (a row is begun if the sheet has none yet).
        Private Function Put(value As XLCellValue) As XlsxWriter
            If _CurrentRowNumber = 0 Then BeginRow()
            m_Column += 1
            m_Sheet.Cell(_CurrentRowNumber, m_Column).Value = value
            Return Me
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If m_Book.Worksheets.Count > 0 Then m_Book.SaveAs(m_Stream)
            m_Book.Dispose()
        End Sub
    End Class
End Namespace
