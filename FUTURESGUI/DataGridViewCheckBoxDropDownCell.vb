' Provides a DataGridView combo-box cell that is drawn and clicked like a checkbox. It moves
' between the owning column's CheckedValue and UncheckedValue. IsChecked and IsUnchecked compare
' the stored value with those two column values, and SetValue turns True and False into them.
' Paint hides the combo text and draws a centred checkbox glyph for those two states.
' GetContentBounds shrinks the content area to that glyph, so OnContentClick toggles the value
' only when the glyph is clicked. Any other stored value is painted as ordinary combo text.
Imports System.Windows.Forms.VisualStyles

''' <summary>
''' Inside datagridview to get a checkbox based dropdown cell. Use DataGridViewCheckBoxDropDownColumn
''' to create columns of this type.
''' </summary>
Public Class DataGridViewCheckBoxDropDownCell
    Inherits DataGridViewComboBoxCell

    ''' <summary>
    ''' CType fails with an exception if the cell sits in any column type other than
    ''' DataGridViewCheckBoxDropDownColumn.
    ''' </summary>
    Private ReadOnly Property OwningCheckboxDropDownColumn As DataGridViewCheckBoxDropDownColumn
        Get
            Return CType(Me.OwningColumn, DataGridViewCheckBoxDropDownColumn)
        End Get
    End Property

    ''' <summary>
    ''' Passing True or False to SetValue lets the override below store CheckedValue or
    ''' UncheckedValue instead of the Boolean.
    ''' </summary>
    Public Property IsChecked() As Boolean
        Get
            Return Object.Equals(GetValue(MyBase.RowIndex), OwningCheckboxDropDownColumn.CheckedValue)
        End Get
        Set(ByVal value As Boolean)
            Me.SetValue(RowIndex, value)
        End Set
    End Property

    Public Property IsUnchecked() As Boolean
        Get
            ' A Nothing value counts as unchecked, so cells in new rows show an empty box.
            If GetValue(RowIndex) Is Nothing Then Return True
            Return Object.Equals(GetValue(RowIndex), OwningCheckboxDropDownColumn.UncheckedValue)
        End Get
        Set(ByVal value As Boolean)
            ' Setting IsUnchecked to True passes False, which SetValue maps to UncheckedValue.
            Me.SetValue(RowIndex, Not value)
        End Set
    End Property

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle,
                                  ByVal rowIndex As Integer,
                                  ByVal elementState As DataGridViewElementStates, ByVal value As Object,
                                  ByVal formattedValue As Object,
                                  ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle,
                                  ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
                                  ByVal paintParts As DataGridViewPaintParts)

        ' Figure out if you need to show a combo box and if you need to
        ' show a checkbox
        Dim paintComboBox As Boolean
        Dim paintCheckBox As Boolean

        Dim glyphState As CheckBoxState

        ' There are three states. Unchecked and checked both draw the glyph and remove
        ' ContentForeground so the combo text is hidden. Any other value keeps the normal text and
        ' draws no glyph.
        If IsUnchecked Then
            paintCheckBox = False
            paintComboBox = True
            glyphState = CheckBoxState.UncheckedNormal
            paintParts = paintParts And Not DataGridViewPaintParts.ContentForeground
        ElseIf Me.IsChecked Then
            ' In this method paintCheckBox controls the check background colours, and
            ' paintComboBox controls whether the glyph is drawn.
            paintCheckBox = True
            paintComboBox = True
            glyphState = CheckBoxState.CheckedNormal
            paintParts = paintParts And Not DataGridViewPaintParts.ContentForeground
        Else
            ' A value that is neither checked nor unchecked still takes the check background
            ' colours, but glyphState stays unused.
            paintCheckBox = True
            paintComboBox = False
        End If

        If paintCheckBox Then
            Dim dc = CType(Me.OwningColumn, DataGridViewCheckBoxDropDownColumn)
            If dc IsNot Nothing Then
                ' Change the background color based on the current state of the check box.
                If Not dc.BackgroundColorOnCheck.IsEmpty Then
                    cellStyle.BackColor = dc.BackgroundColorOnCheck
                End If

                If Not dc.SelectionBackgroundColorOnCheck.IsEmpty Then
                    cellStyle.SelectionBackColor = dc.SelectionBackgroundColorOnCheck
                End If
            End If
        End If

        'BACKGROUND Paint the background
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, (paintParts))

        'Paint the checkbox (if we need to)
        If paintComboBox Then
            Dim supportsVisualStyles As Boolean = ComboBoxRenderer.IsSupported
            Dim pos = New Point(0, 0)
            Dim squareVisualStyleCheckBoxSize = New Size(0, 0)

            ' The glyph size comes from the renderer for the current state and is used to centre
            ' the box.
            squareVisualStyleCheckBoxSize = CheckBoxRenderer.GetGlyphSize(graphics, glyphState)

            ' Example: a 100 by 22 cell with a 13 by 13 glyph gives offsets CInt(43.5) = 44 and
            ' CInt(4.5) = 4. VB rounds halves to the even number.
            Dim contentPoint = New Point(cellBounds.X + CInt((cellBounds.Width - squareVisualStyleCheckBoxSize.Width) / 2),
                        cellBounds.Y + CInt((cellBounds.Height - squareVisualStyleCheckBoxSize.Height) / 2))
            pos = contentPoint

            CheckBoxRenderer.DrawCheckBox(graphics, pos, glyphState)
        End If
    End Sub

    ''' <summary>
    ''' The returned rectangle is relative to the cell, not the grid. It uses the checked glyph size
    ''' for both states, which matches the centring done in Paint.
    ''' </summary>
    Protected Overrides Function GetContentBounds(ByVal graphics As Graphics, ByVal cellStyle As DataGridViewCellStyle, ByVal rowIndex As Integer) As Rectangle
        ' If we aren't unchecked, then we should paint the whole cell...
        If IsChecked OrElse IsUnchecked Then
            Dim cellSize As Size = Me.GetSize(rowIndex)
            Dim pos = New Point(0, 0)
            Dim squareVisualStyleCheckBoxSize = New Size(0, 0)

            squareVisualStyleCheckBoxSize = CheckBoxRenderer.GetGlyphSize(graphics, CheckBoxState.CheckedNormal)
            Dim contentPoint = New Point(CInt((cellSize.Width - squareVisualStyleCheckBoxSize.Width) / 2),
                        CInt((cellSize.Height - squareVisualStyleCheckBoxSize.Height) / 2))
            pos = contentPoint

            Return New Rectangle(pos, squareVisualStyleCheckBoxSize)
        Else
            ' Other values keep the base combo-box content area.
            Return MyBase.GetContentBounds(graphics, cellStyle, rowIndex)
        End If
    End Function

    Protected Overrides Sub OnContentClick(ByVal e As DataGridViewCellEventArgs)
        Try
            ' A click swaps between the two column values, and EndEdit commits the change at once.
            ' Any other value is left as it is, but the base click handling still runs.
            If Me.IsUnchecked Then
                Me.SetValue(e.RowIndex, OwningCheckboxDropDownColumn.CheckedValue)
                Me.DataGridView.EndEdit()
            ElseIf Me.IsChecked Then
                Me.SetValue(e.RowIndex, OwningCheckboxDropDownColumn.UncheckedValue)
                Me.DataGridView.EndEdit()
            End If
            MyBase.OnContentClick(e)
        Catch ex As Exception
            ' Exceptions from the toggle or the base handler are reported through ErrorsFromGUI,
            ' so they do not propagate out of the grid's click handling.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Protected Overrides Function SetValue(ByVal rowIndex As Integer, ByVal value As Object) As Boolean
        ' Only Boolean True and False are converted. Any other object, such as an item picked from
        ' the drop-down, is stored unchanged.
        If Object.Equals(value, True) Then
            value = OwningCheckboxDropDownColumn.CheckedValue
        End If
        If Object.Equals(value, False) Then
            value = OwningCheckboxDropDownColumn.UncheckedValue
        End If

        Return MyBase.SetValue(rowIndex, value)
    End Function
End Class
