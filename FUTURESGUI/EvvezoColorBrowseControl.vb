' Turns a drop-down-plus-button control into a color picker. Its combo box lists a blank entry and
' then ColorUtilities' color names, each drawn with a swatch. A color can come from the list, from
' the extended color dialog behind the button, or from code through SelectedColor or
' SelectedColorName. Any change ends in AddToDropDownAndSelect. The m_updating flag stops that
' programmatic selection from re-entering the name setter through SelectedIndexChanged.
Imports FUTURES.Core

Public Class EvvezoColorBrowseControl
    Inherits EvvezoDropDownBrowseButtonControl
    Implements System.ComponentModel.INotifyPropertyChanged
    Private m_SelectedColor As Color = Color.Empty
    Private m_updating As Boolean = False ' avoid re-entrant event handling

    Public Event SelectedColorChanged(sender As Object, e As EventArgs)
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler _
       Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Private Sub NotifyPropertyChanged(<System.Runtime.CompilerServices.CallerMemberName> Optional propertyName As String = "")
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub

    Public Sub New()
        With ComboBoxControl
            .DropDownStyle = ComboBoxStyle.DropDownList
            .DrawMode = DrawMode.OwnerDrawFixed
            ' The blank entry sits at index 0 and DrawItem paints only its background. Custom
            ' colors are inserted right after it.
            .Items.Add("")
            .Items.AddRange(ColorUtilities.ColorNamesList.ToArray)
        End With
        SetButtonToolTip("Click for more colors")
    End Sub

    Private Sub ColorComboBox_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ComboBoxControl.DrawItem
        Try

            e.DrawBackground()
            If e.Index = -1 Then Exit Sub 'nothing to draw
            Dim itemTxt As String = CType(ComboBoxControl.Items(e.Index), String)
            If String.IsNullOrWhiteSpace(itemTxt) Then Exit Sub
            ' The outline spans 30 pixels from left+2 and the fill sits one pixel inside it, so
            ' the text at left+35 clears the swatch.
            Using usedBrush As Brush = New SolidBrush(ColorUtilities.TryGetColor(itemTxt))
                'indent box from item's topleft
                e.Graphics.DrawRectangle(Pens.Black, e.Bounds.Left + 2, e.Bounds.Top + 2, 30, e.Bounds.Height - 5)
                e.Graphics.FillRectangle(usedBrush, e.Bounds.Left + 3, e.Bounds.Top + 3, 29, e.Bounds.Height - 6)
            End Using
            'draw text 5 pixels to the right of the swatch
            Using textBrush As Brush = New SolidBrush(Me.ForeColor)
                e.Graphics.DrawString(itemTxt, Me.Font, textBrush, e.Bounds.Left + 30 + 5, e.Bounds.Top + 2)
            End Using
            e.DrawFocusRectangle()

        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub AddToDropDownAndSelect(newColor As Color)
        ' Add rgb text to dropdown list unless it is there
        Dim rgbTxt As String = System.Drawing.ColorTranslator.ToHtml(newColor)
        ' ToHtml gives a known color's name and #RRGGBB otherwise. Named colors therefore match
        ' their existing entries, and custom ones are inserted at index 1.
        If Not ComboBoxControl.Items.Contains(rgbTxt) Then
            ComboBoxControl.Items.Insert(1, rgbTxt)
        End If
        m_SelectedColor = newColor
        ' prevent reentrant event handling
        m_updating = True
        ComboBoxControl.SelectedItem = rgbTxt
        SetComboBoxToolTip(rgbTxt)
        m_updating = False
    End Sub

    ' when SelectedColor is updated, put it into the dropdown combobox. 
    Public Property SelectedColor As Color
        Get
            Return m_SelectedColor
        End Get
        Set(value As Color)
            ' Assigning the current color does nothing and raises no event.
            If value <> m_SelectedColor Then
                AddToDropDownAndSelect(value)
                RaiseEvent SelectedColorChanged(Me, New System.EventArgs)
            End If
        End Set
    End Property

    Public Property SelectedColorName As String
        Get
            Return System.Drawing.ColorTranslator.ToHtml(SelectedColor)
        End Get
        Set(value As String)
            SelectedColor = ColorUtilities.TryGetColor(value)
            ' Raised on every assignment, even when the color did not change.
            NotifyPropertyChanged("SelectedColorName")
        End Set
    End Property

    Private Sub ButtonControl_Click(sender As Object, e As EventArgs) Handles ButtonControl.Click
        Try
            Using newColorDlg As New EvvezoExtendedColorDialog(SelectedColor)
                ' Only OK applies the choice, through SelectedColorName, so PropertyChanged also
                ' fires.
                Select Case newColorDlg.ShowDialog(frmMainV2.Instance)
                    Case DialogResult.OK
                        SelectedColorName = newColorDlg.SelectedColorName
                End Select
            End Using

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ComboBoxControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxControl.SelectedIndexChanged
        Try

            ' Skips selections made by AddToDropDownAndSelect. User picks go back through the name
            ' setter.
            If m_updating Then Exit Sub
            SelectedColorName = CStr(ComboBoxControl.SelectedItem)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
