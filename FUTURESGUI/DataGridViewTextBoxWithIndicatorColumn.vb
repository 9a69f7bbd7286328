' Adds a text column whose cells can overlay small markers on their normal painting: a red
' triangle in the top-right corner and a blue square in the top-left. Each cell holds its own
' DrawTriangle and DrawSquare flags, which other code sets per cell. Paint lets the base draw the
' text first and then draws the markers on top, so the text never covers them.
Imports System.Windows.Forms
Imports FUTURES.Core


Public Class DataGridViewTextBoxWithIndicatorColumn
    Inherits DataGridViewTextBoxColumn


    Public Sub New()
        ' Every new row gets the indicator cell from this template, with both flags False.
        Me.CellTemplate() = New DataGridViewTextBoxWithIndicatorCell
    End Sub

End Class

Public Class DataGridViewTextBoxWithIndicatorCell
    Inherits DataGridViewTextBoxCell

    Private _drawTriangle As Boolean
    Private _drawSquare As Boolean

    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Changing a flag does not repaint the cell; the marker appears or disappears at the next
    ''' paint.
    ''' </summary>
    Public Property DrawTriangle() As Boolean
        Get
            DrawTriangle = Me._drawTriangle
        End Get
        Set(ByVal Value As Boolean)
            _drawTriangle = Value
        End Set
    End Property


    Public Property DrawSquare() As Boolean
        Get
            DrawSquare = Me._drawSquare
        End Get
        Set(ByVal Value As Boolean)
            _drawSquare = Value
        End Set
    End Property


    Protected Overrides Sub Paint(ByVal graphics As Graphics, _
    ByVal clipBounds As Rectangle, _
    ByVal cellBounds As Rectangle, _
    ByVal rowIndex As Integer, _
    ByVal cellState As DataGridViewElementStates, _
    ByVal value As Object, _
    ByVal formattedValue As Object, _
    ByVal errorText As String, _
    ByVal cellStyle As DataGridViewCellStyle, _
    ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
    ByVal paintParts As DataGridViewPaintParts)


        MyBase.Paint(graphics, clipBounds, cellBounds, _
                     rowIndex, cellState, value, formattedValue, _
                     errorText, cellStyle, advancedBorderStyle, paintParts)

        If Me.DrawTriangle Then
            PaintTriangle(10, Color.Red, graphics, cellBounds)
        End If


        If Me.DrawSquare Then
            PaintSquare(5, Color.Blue, graphics, cellBounds)
        End If

    End Sub

    ''' <summary>
    ''' A shapeLength of 10 gives the points (Right - 10, Top), (Right, Top) and (Right, Top + 10):
    ''' a right triangle whose square corner sits on the cell's top-right corner.
    ''' </summary>
    Private Sub PaintTriangle(ByVal shapeLength As Integer, ByVal shapeColor As Color, ByVal graphics As Graphics, ByVal cellBounds As Rectangle)
        'Draw Red Triangle at top right of cell
        Dim notificationPoints() As Point = {New Point(cellBounds.Right - shapeLength, cellBounds.Top), _
                                            New Point(cellBounds.Right, cellBounds.Top), _
                                            New Point(cellBounds.Right, cellBounds.Top + shapeLength)}
        Using p As New Pen(shapeColor), sb As New SolidBrush(shapeColor)
            graphics.DrawPolygon(p, notificationPoints)
            graphics.FillPolygon(sb, notificationPoints)
        End Using
    End Sub

    ''' <summary>
    ''' Outlining and then filling in one colour gives a solid square from (Left, Top) to (Left + 5,
    ''' Top + 5) when shapeLength is 5.
    ''' </summary>
    Private Sub PaintSquare(ByVal shapeLength As Integer, ByVal shapeColor As Color, ByVal graphics As Graphics, ByVal cellBounds As Rectangle)
        'Draw Blue Square at top left of cell
        Dim notificationPoints() As Point = {New Point(cellBounds.Left, cellBounds.Top), _
                                            New Point(cellBounds.Left + shapeLength, cellBounds.Top), _
                                            New Point(cellBounds.Left + shapeLength, cellBounds.Top + shapeLength), _
                                            New Point(cellBounds.Left, cellBounds.Top + shapeLength)}
        Using p As New Pen(shapeColor), sb As New SolidBrush(shapeColor)
            graphics.DrawPolygon(p, notificationPoints)
            graphics.FillPolygon(sb, notificationPoints)
        End Using
    End Sub
End Class
