' Supplies grid columns and cells that change how check boxes are painted. One column tints
' checked cells and its header with colours it stores. Another draws its check cells as radio
' buttons that exclude each other within a row. The coloured column installs its own cell template
' and header cell in its constructor, and both read BackgroundColorOnCheck and
' SelectionBackgroundColorOnCheck from OwningColumn at paint time, so new colours show on the next
' repaint. A radio cell set True clears the row's other radio cells of the same GroupIndex and
' locks itself read-only once checked; being cleared unlocks it again.
Imports System.Windows.Forms

Public Class DataGridViewCheckBoxDropDownHeaderCell
    Inherits DataGridViewColumnHeaderCell

    Private _vsRenderer As VisualStyles.VisualStyleRenderer

    Public ReadOnly Property vsRenderer() As VisualStyles.VisualStyleRenderer
        Get
            If _vsRenderer Is Nothing Then
                _vsRenderer = New VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Header.Item.Normal)
            End If
            Return _vsRenderer
        End Get
    End Property

    ''' <summary>
    ''' When the owning column has a non-empty BackgroundColorOnCheck, paints that colour as the
    ''' header background; otherwise paints as a normal column header.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal dataGridViewElementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        Dim dgvCol = CType(Me.OwningColumn, DataGridViewCheckBoxDropDownColumn)
        If dgvCol IsNot Nothing Then
            If Not dgvCol.BackgroundColorOnCheck.IsEmpty Then
                Using backBrush As New SolidBrush(dgvCol.BackgroundColorOnCheck)
                    graphics.FillRectangle(backBrush, clipBounds)
                End Using
                ' All Xor Background is every part except Background, whatever parts were asked
                ' for, so the base draws borders, text and glyphs over the fill without erasing
                ' it.
                paintParts = DataGridViewPaintParts.All Xor DataGridViewPaintParts.Background
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
                Exit Sub
            End If
        End If
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
    End Sub

End Class


Public Class DataGridViewColoredCheckBoxColumn
    Inherits DataGridViewCheckBoxColumn

    Private _BackgroundColorOnCheck As Color = Color.Empty

    Private _SelectionBackgroundColorOnCheck As Color = Color.Empty

    Public Sub New()
        ' Setting the templates here makes every new row's cell and the header the coloured types,
        ' and each reads its colours from this column when painting.
        CellTemplate = New DataGridViewColoredCheckBoxCell
        HeaderCell = New DataGridViewColoredCheckBoxHeaderCell
    End Sub

    Public Property BackgroundColorOnCheck() As Color
        Get
            Return _BackgroundColorOnCheck
        End Get
        Set(ByVal value As Color)
            _BackgroundColorOnCheck = value
        End Set
    End Property

    Public Property SelectionBackgroundColorOnCheck() As Color
        Get
            Return _SelectionBackgroundColorOnCheck
        End Get
        Set(ByVal value As Color)
            _SelectionBackgroundColorOnCheck = value
        End Set
    End Property

    ''' <summary>
    ''' The base clone makes a column of the same type with the standard settings; the two colours
    ''' are copied here so a cloned column paints the same.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim dataGridViewColumn As DataGridViewColoredCheckBoxColumn = MyBase.Clone
        dataGridViewColumn.BackgroundColorOnCheck = Me.BackgroundColorOnCheck
        dataGridViewColumn.SelectionBackgroundColorOnCheck = Me.SelectionBackgroundColorOnCheck
        Return dataGridViewColumn
    End Function

End Class

Public Class DataGridViewColoredCheckBoxCell
    Inherits DataGridViewCheckBoxCell

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)

        ' Only a cell whose formatted value is True gets the column colours; unchecked cells keep
        ' the style the grid passed in.
        If DirectCast(formattedValue, Boolean) Then
            Dim dgvCol = CType(Me.OwningColumn, DataGridViewColoredCheckBoxColumn)
            If dgvCol IsNot Nothing Then
                If Not dgvCol.BackgroundColorOnCheck.IsEmpty Then
                    ' The style's colours are replaced before the base paints, so the base fills
                    ' the background with them in the normal and selected states respectively.
                    cellStyle.BackColor = dgvCol.BackgroundColorOnCheck
                End If
                If Not dgvCol.SelectionBackgroundColorOnCheck.IsEmpty Then
                    cellStyle.SelectionBackColor = dgvCol.SelectionBackgroundColorOnCheck
                End If
            End If
        End If

        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
    End Sub

End Class

Public Class DataGridViewColoredCheckBoxHeaderCell
    Inherits DataGridViewColumnHeaderCell

    Private _vsRenderer As VisualStyles.VisualStyleRenderer

    Public ReadOnly Property vsRenderer() As VisualStyles.VisualStyleRenderer
        Get
            If _vsRenderer Is Nothing Then
                _vsRenderer = New VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Header.Item.Normal)
            End If
            Return _vsRenderer
        End Get
    End Property

    ''' <summary>
    ''' Unlike the cells, the header takes the colour whenever BackgroundColorOnCheck is set,
    ''' whatever the checked state of any cell.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal dataGridViewElementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        Dim dgvCol = CType(Me.OwningColumn, DataGridViewColoredCheckBoxColumn)
        If dgvCol IsNot Nothing Then
            If Not dgvCol.BackgroundColorOnCheck.IsEmpty Then
                Using backBrush As New SolidBrush(dgvCol.BackgroundColorOnCheck)
                    graphics.FillRectangle(backBrush, clipBounds)
                    paintParts = DataGridViewPaintParts.All Xor DataGridViewPaintParts.Background
                    MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
                End Using
                Exit Sub
            End If
        End If
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
    End Sub

End Class

''' <summary>
''' GroupIndex splits radio columns into sets: within a row, checking one column of a set clears the
''' others, as enforced in the cell's SetValue.
''' </summary>
Public Class DataGridViewRadioButtonColumn
    Inherits DataGridViewCheckBoxColumn

    Private _groupIndex As Integer = 0

    Public Sub New()
        CellTemplate = New DataGridViewRadioButtonCell
    End Sub

    Public Property GroupIndex() As Integer
        Get
            GroupIndex = _groupIndex
        End Get
        Set(ByVal Value As Integer)
            _groupIndex = Value
        End Set
    End Property

    Public Overrides Function Clone() As Object
        Dim dataGridViewColumn As DataGridViewRadioButtonColumn = MyBase.Clone()
        dataGridViewColumn.GroupIndex = Me.GroupIndex
        Return dataGridViewColumn
    End Function

    ''' <summary>
    ''' Setting ReadOnly at column level is refused with NotSupportedException; the cells manage
    ''' their own ReadOnly flag to lock the checked button.
    ''' </summary>
    Public Overrides Property [ReadOnly]() As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Throw New NotSupportedException
        End Set
    End Property

End Class

Public Class DataGridViewRadioButtonCell
    Inherits DataGridViewCheckBoxCell

    Public Sub New()
        MyBase.New()

    End Sub

    Public Overrides Property [ReadOnly]() As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            MyBase.ReadOnly = Value
        End Set
    End Property

    Protected Overrides Sub Paint(ByVal graphics As Graphics, _
            ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, _
            ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates, _
            ByVal value As Object, ByVal formattedValue As Object, _
            ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, _
            ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
            ByVal paintParts As DataGridViewPaintParts)


        ' Xor flips the two content flags; with the usual All request this removes them, so the
        ' base paints background, borders and selection but no check box, leaving room for the
        ' radio glyph drawn below.
        paintParts = paintParts Xor DataGridViewPaintParts.ContentBackground
        paintParts = paintParts Xor DataGridViewPaintParts.ContentForeground
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, _
        value, formattedValue, errorText, cellStyle, _
        advancedBorderStyle, paintParts)

        Dim pnt As Point = New Point
        Dim radioButtonSize As Size = New Size
        Dim radiobuttonState As System.Windows.Forms.VisualStyles.RadioButtonState

        If CBool(formattedValue) Then
            radiobuttonState = Windows.Forms.VisualStyles.RadioButtonState.CheckedNormal
        Else
            radiobuttonState = Windows.Forms.VisualStyles.RadioButtonState.UncheckedNormal
        End If
        radioButtonSize = RadioButtonRenderer.GetGlyphSize(Graphics, _
                            radiobuttonState)

        ' Centres the glyph: for a cell at X 0 that is 100 wide and a 13-pixel glyph, (100 - 13) *
        ' 0.5 = 43.5, which becomes the Integer 44 under banker's rounding.
        pnt.X = cellBounds.X + ((cellBounds.Width - radioButtonSize.Width) * 0.5)
        pnt.Y = cellBounds.Y + ((cellBounds.Height - radioButtonSize.Height) * 0.5)
        RadioButtonRenderer.DrawRadioButton(Graphics, pnt, radiobuttonState)
        formattedValue = radiobuttonState
    End Sub


    ''' <summary>
    ''' Setting True clears every other radio column of the same GroupIndex in this row before
    ''' storing the value; setting False only stores it.
    ''' </summary>
    Protected Overrides Function SetValue(ByVal rowIndex As Integer, ByVal value As Object) As Boolean

        If CBool(value) AndAlso Me.DataGridView IsNot Nothing Then
            For Each col As DataGridViewColumn In Me.DataGridView.Columns
                ' Exact type match: a column class derived from DataGridViewRadioButtonColumn is
                ' not counted in any group.
                If col.GetType Is GetType(DataGridViewRadioButtonColumn) Then
                    If col IsNot Me.OwningColumn Then
                        If CType(col, DataGridViewRadioButtonColumn).GroupIndex = CType(Me.OwningColumn, DataGridViewRadioButtonColumn).GroupIndex Then
                            ' Assigning False goes back through SetValue on that cell, which stops
                            ' at once because the value is False; ReadOnly is lifted so the
                            ' cleared button can be picked again.
                            Me.OwningRow.Cells.Item(col.Index).Value = False
                            Me.OwningRow.Cells.Item(col.Index).[ReadOnly] = False
                        End If
                    End If
                End If
            Next
        End If
        Return MyBase.SetValue(rowIndex, value)
    End Function

    Public Overrides Sub PrepareEditingCellForEdit(ByVal selectAll As Boolean)

        ' A checked button becomes read-only before editing starts, so clicking it cannot uncheck
        ' it; it becomes editable again only when another button in its group is checked.
        If CBool(Me.Value) AndAlso Not Me.ReadOnly Then
            Me.ReadOnly = True
        End If
        MyBase.PrepareEditingCellForEdit(selectAll)

    End Sub

End Class
