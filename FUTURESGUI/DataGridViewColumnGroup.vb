' Groups several grid columns under one shared caption that is drawn across the upper part of
' their column headers. The constructor adjusts the parent grid's header settings and registers
' the group in the parent's ColumnGroups collection. Columns are added or removed freely.
' GetGroupHeaderDisplayRectangle sorts them by display order, then builds a band from the header
' cell of the first displayed column. paintGroupHeader fills and labels that band, using a lazily
' created visual-style renderer when themed headers are active and plain brushes otherwise.
' Painting happens only when a caller passes in its PaintEventArgs.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Public Class DataGridViewColumnGroup
    Private _parentDGV As EvvezoDataGridView
    Private _columns As List(Of DataGridViewColumn)
    Private _headerText As String
    Private _Name As String
    Private _fracHeaderHeight As Double
    Private _columnIsNotSorted As Boolean
    Private _vsRenderer As System.Windows.Forms.VisualStyles.VisualStyleRenderer

    Public Sub New(ByVal parentDGV As EvvezoDataGridView)
        _parentDGV = parentDGV
        _columns = New List(Of DataGridViewColumn)()
        ' By default the group band takes half of the column header height.
        _fracHeaderHeight = 0.5

        With _parentDGV
            .DoubleBuffered(True)
            .AllowUserToOrderColumns = False
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter
            ' Bottom alignment keeps column captions in the lower part of the header, leaving the
            ' upper part for the group band. AutoSize is swapped for EnableResizing so the header
            ' height is not sized to the captions alone.
            If .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize Then .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
            .ColumnGroups.Add(Me)
        End With
    End Sub

    ' The fraction of the group header height to the column header height.
    Public Property FractionOfHeaderHeight() As Double
        Get
            Return _fracHeaderHeight
        End Get
        Set(ByVal fracHeaderHeight As Double)
            ' Values outside 0 to 1 are ignored and the previous fraction is kept.
            If fracHeaderHeight >= 0 AndAlso fracHeaderHeight <= 1 Then
                _fracHeaderHeight = fracHeaderHeight
            End If
        End Set
    End Property

    ' The parent DataGridView.
    Public ReadOnly Property Parent() As EvvezoDataGridView
        Get
            Return _parentDGV
        End Get
    End Property

    ' Returns the number of columns in this group.
    Public ReadOnly Property ColumnCount() As Integer
        Get
            Return _columns.Count
        End Get
    End Property

    ' Returns the column at the specified index.
    Default Public ReadOnly Property ColumnItem(ByVal columnIndex As Integer) As DataGridViewColumn
        Get
            Return _columns(columnIndex)
        End Get
    End Property

    ' Adds columns to this group assuming they haven't been set up as column groups.
    Public Sub AddColumn(ByVal ColumnToAdd As DataGridViewColumn)
        _columns.Add(ColumnToAdd)
        ' Marks the list for re-sorting by DisplayIndex the next time the header rectangle is
        ' requested.
        _columnIsNotSorted = True
        ' Only header cells that already own a style are realigned; cells without one inherit the
        ' parent default that the constructor set to BottomCenter.
        If ColumnToAdd.HeaderCell.HasStyle Then ColumnToAdd.HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
    End Sub

    ' Removes columns from this group.
    Public Sub RemoveColumn(ByVal ColumnToRemove As DataGridViewColumn)
        _columns.Remove(ColumnToRemove)
    End Sub

    '' Indicates whether the specified column is in this group.
    Public Function ContainsColumn(ByVal columnToFind As DataGridViewColumn) As Boolean
        Return _columns.Contains(columnToFind)
    End Function

    Public Property HeaderText() As String
        Get
            Return _headerText
        End Get
        Set(ByVal value As String)
            _headerText = value
        End Set
    End Property

    'Name of the column group for later reference.
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    ' Returns the combined width of the columns in this group.
    Public ReadOnly Property TotalWidth() As Integer
        Get
            Dim width As Integer = 0
            For Each column As DataGridViewColumn In _columns
                width += column.Width
            Next
            Return width
        End Get
    End Property

    ' Returns the combined width of the visible columns in this group.
    Public ReadOnly Property DisplayedWidth() As Integer
        Get
            Dim width As Integer = 0
            For Each column As DataGridViewColumn In _columns
                ' Displayed is true for partly scrolled columns too, so their full width is
                ' counted; GetGroupHeaderDisplayRectangle subtracts the hidden part of the first
                ' one.
                If column.Displayed Then width += column.Width
            Next
            Return width
        End Get
    End Property

    ' Returns the visible column in this group with the lowest index or -1 if no columns are visible.
    Public ReadOnly Property FirstDisplayedColumnIndex() As Integer
        Get
            ' Returns the column's Index, not its DisplayIndex, because the caller passes it to
            ' the parent's GetCellDisplayRectangle and Columns lookups.
            For index As Integer = 0 To ColumnCount - 1
                If _columns(index).Displayed Then Return _columns(index).Index
            Next
            Return -1
        End Get
    End Property

    ' Returns the DisplayRectangle for the group header.
    Public Function GetGroupHeaderDisplayRectangle() As Rectangle
        ' Sorting by DisplayIndex makes FirstDisplayedColumnIndex find the leftmost shown column
        ' rather than the first one added.
        If _columnIsNotSorted Then _columns.Sort(Function(x, y) x.DisplayIndex.CompareTo(y.DisplayIndex))
        Dim firstColumnIndex As Integer = Me.FirstDisplayedColumnIndex
        If firstColumnIndex > -1 Then
            ' Row -1 addresses the column header cell; True clips the rectangle to the visible
            ' part of the cell.
            Dim groupRectangle As Rectangle = Me.Parent.GetCellDisplayRectangle(firstColumnIndex, -1, True)
            ' This is the hidden part of a first column scrolled partly off view. For example, a
            ' width of 100 with 60 visible gives a margin of 40, so the band spans DisplayedWidth
            ' - 40 - 2.
            Dim margin As Integer = Me.Parent.Columns(firstColumnIndex).Width - groupRectangle.Width
            ' Insetting by 1 pixel on each side keeps the header cell borders visible around the
            ' band.
            groupRectangle.X += 1
            groupRectangle.Y += 1
            groupRectangle.Width = Me.DisplayedWidth - margin - 2
            ' For example, a 40-pixel header with fraction 0.5 gives 0.5 * 40 - 2 = 18 pixels.
            groupRectangle.Height = CType(_fracHeaderHeight * groupRectangle.Height - 2, Integer)
            Return groupRectangle
        End If
        ' An empty rectangle means no grouped column is on screen; paintGroupHeader checks IsEmpty
        ' and draws nothing.
        Return New Rectangle()
    End Function

    ' Paints the header for this group.
    Public Sub paintGroupHeader(ByVal e As PaintEventArgs)
        Dim groupRectangle As Rectangle = Me.GetGroupHeaderDisplayRectangle()
        If groupRectangle.IsEmpty = False Then
            ' The themed path is used only when the grid asks for header visual styles and the
            ' application renders with them. Otherwise the grid's own header colors and font are
            ' used.
            If (Me.Parent.EnableHeadersVisualStyles And Application.RenderWithVisualStyles) Then
                vsRenderer.DrawBackground(e.Graphics, groupRectangle)
                vsRenderer.DrawEdge(e.Graphics, groupRectangle, VisualStyles.Edges.Bottom, VisualStyles.EdgeStyle.Sunken, VisualStyles.EdgeEffects.None)
                vsRenderer.DrawText(e.Graphics, groupRectangle, Me.HeaderText, False, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.ExpandTabs)
            Else
                Using backColorBrush As SolidBrush = New SolidBrush(Me.Parent.ColumnHeadersDefaultCellStyle.BackColor)
                    Using foreColorBrush As SolidBrush = New SolidBrush(Me.Parent.ColumnHeadersDefaultCellStyle.ForeColor)
                        Using sf As StringFormat = New StringFormat()

                            sf.Alignment = StringAlignment.Center
                            sf.LineAlignment = StringAlignment.Center

                            e.Graphics.FillRectangle(backColorBrush, groupRectangle)
                            e.Graphics.DrawString(Me.HeaderText, Me.Parent.ColumnHeadersDefaultCellStyle.Font, foreColorBrush, groupRectangle, sf)
                        End Using
                    End Using
                End Using
            End If
        End If
    End Sub

    Public ReadOnly Property vsRenderer() As System.Windows.Forms.VisualStyles.VisualStyleRenderer
        Get
            If _vsRenderer Is Nothing Then
                ' The renderer is built once on first use and then reused. Only the themed branch
                ' of paintGroupHeader reads it, so it is never built while visual styles are off.
                _vsRenderer = New System.Windows.Forms.VisualStyles.VisualStyleRenderer(Header.Item.Normal)
            End If
            Return _vsRenderer
        End Get
    End Property

End Class
