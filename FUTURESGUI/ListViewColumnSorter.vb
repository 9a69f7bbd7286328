''' <summary>
''' Orders the items of a ListView by the text of one column: as numbers when both texts are
''' numbers, as dates when both are dates, otherwise as text ignoring case. An Order of None
''' leaves the items as they are.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer

    Public Property SortColumn As Integer
    Public Property Order As SortOrder = SortOrder.None

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        If Order = SortOrder.None Then Return 0
        Dim a = ColumnText(CType(x, ListViewItem)), b = ColumnText(CType(y, ListViewItem))
        Dim na, nb As Double, da, db As Date, result As Integer
        If Double.TryParse(a, na) AndAlso Double.TryParse(b, nb) Then
            result = na.CompareTo(nb)
        ElseIf Date.TryParse(a, da) AndAlso Date.TryParse(b, db) Then
            result = da.CompareTo(db)
        Else
            result = String.Compare(a, b, StringComparison.CurrentCultureIgnoreCase)
        End If
        Return If(Order = SortOrder.Descending, -result, result)
    End Function

    Private Function ColumnText(item As ListViewItem) As String
        Return If(SortColumn < item.SubItems.Count, item.SubItems(SortColumn).Text, "")
    End Function

End Class
