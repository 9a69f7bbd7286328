' Tracks the largest width and height of text measured over any number of Examine calls, so a
' control can be sized to fit its widest and tallest string; Width and Height add the margin on
' both sides.
Namespace Charting
Public Class MeasureString

    Private m_Size As New Size
    Private ReadOnly m_HeightMargin As Integer
    Private ReadOnly m_WidthMargin As Integer

    Public Sub New(Optional widthMargin As Integer = 0,
                   Optional heightMargin As Integer = 0)

        m_HeightMargin = heightMargin
        m_WidthMargin = widthMargin

    End Sub

    ''' <summary>
    ''' For example, a widest measurement of 37.2 is stored as 38, and a width margin of 5 gives 38
    ''' + 10 = 48.
    ''' </summary>
    Public ReadOnly Property Width As Integer
        Get
            Return CInt(Math.Ceiling(m_Size.Width)) + 2 * m_WidthMargin
        End Get
    End Property

    Public ReadOnly Property Height As Integer
        Get
            Return CInt(Math.Ceiling(m_Size.Height)) + 2 * m_HeightMargin
        End Get
    End Property

    Public Sub Examine(control As Control)
        Examine(control, control.Text, control.Font)
    End Sub

    Public Sub Examine(control As Control,
                       text As String,
                       font As Font
                    )

        ' Each call only grows the stored size, so examining several texts keeps the maximum of
        ' each dimension separately.
        Using g As Graphics = control.CreateGraphics()
            Dim sizeF As SizeF = g.MeasureString(text, font)
            If sizeF.Height > m_Size.Height Then
                m_Size.Height = CInt(Math.Ceiling(sizeF.Height))
            End If
            If sizeF.Width > m_Size.Width Then
                m_Size.Width = CInt(Math.Ceiling(sizeF.Width))
            End If
        End Using

    End Sub

End Class
End Namespace
